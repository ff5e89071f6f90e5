' Draws outline graphs and double-line drawings on the Graphic form, and adjusts a range of GR
' values. Six SUB_DRAW_PQ_GRAPH_ variants each join the origin and four points a to d in a
' different pattern, and drop guide lines from some of those points to the coordinate 2. All of
' them draw through SUB_DRAW_PQ_GRAPH0, which turns model coordinates into form coordinates using
' START_X/START_Y, BBX/BBY and IX/IY. SUB_PQ_CHANGE raises or lowers a block of GR entries by a
' step chosen from DEMO, NP and the ctldown and shiftdown flags. SUB_DRAW2_R0 and SUB_DRAW2_R1
' draw NL segments from SXC or SXC_R, passing point values through the shared fields X1 to Z2.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class Graphic
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Joins the origin to a and to b, closes the shape through a–c–d and b–d, and adds guides from
    ''' a and d across to x = 2 and up to y = 2. Every segment goes through SUB_DRAW_PQ_GRAPH0, so
    ''' nothing appears while KAN3_EXIST is 0.
    ''' </summary>
    Public Sub SUB_DRAW_PQ_GRAPH_A(ByVal Obj As System.Drawing.Graphics, ByVal ax As Single, ByVal ay As Single, ByVal bx As Single, ByVal by As Single, ByVal cx As Single, ByVal cy As Single, ByVal dx As Single, ByVal dy As Single)
        Dim i As Integer
        With Obj
            SUB_DRAW_PQ_GRAPH0(Obj, 0, 0, ax, ay)
            SUB_DRAW_PQ_GRAPH0(Obj, 0, 0, bx, by)
            SUB_DRAW_PQ_GRAPH0(Obj, ax, ay, cx, cy)
            SUB_DRAW_PQ_GRAPH0(Obj, cx, cy, dx, dy)
            SUB_DRAW_PQ_GRAPH0(Obj, bx, by, dx, dy)
            SUB_DRAW_PQ_GRAPH0(Obj, ax, ay, 2, ay)
            SUB_DRAW_PQ_GRAPH0(Obj, ax, ay, ax, 2)
            SUB_DRAW_PQ_GRAPH0(Obj, dx, dy, 2, dy)
            SUB_DRAW_PQ_GRAPH0(Obj, dx, dy, dx, 2)
        End With
    End Sub
    ''' <summary>
    ''' Uses the same origin spokes and guides as the A variant, but the outline runs a–d, b–c and
    ''' c–d.
    ''' </summary>
    Public Sub SUB_DRAW_PQ_GRAPH_B(ByVal Obj As System.Drawing.Graphics, ByVal ax As Single, ByVal ay As Single, ByVal bx As Single, ByVal by As Single, ByVal cx As Single, ByVal cy As Single, ByVal dx As Single, ByVal dy As Single)
        Dim i As Integer
        With Obj
            SUB_DRAW_PQ_GRAPH0(Obj, 0, 0, ax, ay)
            SUB_DRAW_PQ_GRAPH0(Obj, 0, 0, bx, by)
            SUB_DRAW_PQ_GRAPH0(Obj, ax, ay, dx, dy)
            SUB_DRAW_PQ_GRAPH0(Obj, bx, by, cx, cy)
            SUB_DRAW_PQ_GRAPH0(Obj, cx, cy, dx, dy)
            SUB_DRAW_PQ_GRAPH0(Obj, ax, ay, 2, ay)
            SUB_DRAW_PQ_GRAPH0(Obj, ax, ay, ax, 2)
            SUB_DRAW_PQ_GRAPH0(Obj, dx, dy, 2, dy)
            SUB_DRAW_PQ_GRAPH0(Obj, dx, dy, dx, 2)
        End With
    End Sub
    ''' <summary>
    ''' Draws only the triangle origin–d–c, and still adds guides from both a and d.
    ''' </summary>
    Public Sub SUB_DRAW_PQ_GRAPH_C(ByVal Obj As System.Drawing.Graphics, ByVal ax As Single, ByVal ay As Single, ByVal bx As Single, ByVal by As Single, ByVal cx As Single, ByVal cy As Single, ByVal dx As Single, ByVal dy As Single)
        Dim i As Integer
        With Obj
            SUB_DRAW_PQ_GRAPH0(Obj, 0, 0, dx, dy)
            SUB_DRAW_PQ_GRAPH0(Obj, 0, 0, cx, cy)
            SUB_DRAW_PQ_GRAPH0(Obj, cx, cy, dx, dy)
            SUB_DRAW_PQ_GRAPH0(Obj, ax, ay, 2, ay)
            SUB_DRAW_PQ_GRAPH0(Obj, ax, ay, ax, 2)
            SUB_DRAW_PQ_GRAPH0(Obj, dx, dy, 2, dy)
            SUB_DRAW_PQ_GRAPH0(Obj, dx, dy, dx, 2)
        End With
    End Sub
    ''' <summary>
    ''' Links a and b each to the origin, to d and to c. The horizontal guide is taken at b's
    ''' height, while the vertical guide comes from a.
    ''' </summary>
    Public Sub SUB_DRAW_PQ_GRAPH_D(ByVal Obj As System.Drawing.Graphics, ByVal ax As Single, ByVal ay As Single, ByVal bx As Single, ByVal by As Single, ByVal cx As Single, ByVal cy As Single, ByVal dx As Single, ByVal dy As Single)
        Dim i As Integer
        With Obj
            SUB_DRAW_PQ_GRAPH0(Obj, 0, 0, ax, ay)
            SUB_DRAW_PQ_GRAPH0(Obj, 0, 0, bx, by)
            SUB_DRAW_PQ_GRAPH0(Obj, ax, ay, dx, dy)
            SUB_DRAW_PQ_GRAPH0(Obj, bx, by, dx, dy)
            SUB_DRAW_PQ_GRAPH0(Obj, ax, ay, cx, cy)
            SUB_DRAW_PQ_GRAPH0(Obj, bx, by, cx, cy)
            SUB_DRAW_PQ_GRAPH0(Obj, bx, by, 2, by)
            SUB_DRAW_PQ_GRAPH0(Obj, ax, ay, ax, 2)
            SUB_DRAW_PQ_GRAPH0(Obj, dx, dy, 2, dy)
            SUB_DRAW_PQ_GRAPH0(Obj, dx, dy, dx, 2)
        End With
    End Sub
    ''' <summary>
    ''' Works like the D variant, but a direct a–b segment replaces the two links to c, so no
    ''' segment passes through c.
    ''' </summary>
    Public Sub SUB_DRAW_PQ_GRAPH_E(ByVal Obj As System.Drawing.Graphics, ByVal ax As Single, ByVal ay As Single, ByVal bx As Single, ByVal by As Single, ByVal cx As Single, ByVal cy As Single, ByVal dx As Single, ByVal dy As Single)
        Dim i As Integer
        With Obj
            SUB_DRAW_PQ_GRAPH0(Obj, 0, 0, ax, ay)
            SUB_DRAW_PQ_GRAPH0(Obj, 0, 0, bx, by)
            SUB_DRAW_PQ_GRAPH0(Obj, ax, ay, dx, dy)
            SUB_DRAW_PQ_GRAPH0(Obj, bx, by, dx, dy)
            SUB_DRAW_PQ_GRAPH0(Obj, ax, ay, bx, by)
            SUB_DRAW_PQ_GRAPH0(Obj, bx, by, 2, by)
            SUB_DRAW_PQ_GRAPH0(Obj, ax, ay, ax, 2)
            SUB_DRAW_PQ_GRAPH0(Obj, dx, dy, 2, dy)
            SUB_DRAW_PQ_GRAPH0(Obj, dx, dy, dx, 2)
        End With
    End Sub
    ''' <summary>
    ''' Gives two routes from the origin to d, origin–a–b–d and origin–c–d, with guides from a and
    ''' d.
    ''' </summary>
    Public Sub SUB_DRAW_PQ_GRAPH_F(ByVal Obj As System.Drawing.Graphics, ByVal ax As Single, ByVal ay As Single, ByVal bx As Single, ByVal by As Single, ByVal cx As Single, ByVal cy As Single, ByVal dx As Single, ByVal dy As Single)
        Dim i As Integer
        With Obj
            SUB_DRAW_PQ_GRAPH0(Obj, 0, 0, ax, ay)
            SUB_DRAW_PQ_GRAPH0(Obj, 0, 0, cx, cy)
            SUB_DRAW_PQ_GRAPH0(Obj, ax, ay, bx, by)
            SUB_DRAW_PQ_GRAPH0(Obj, bx, by, dx, dy)
            SUB_DRAW_PQ_GRAPH0(Obj, cx, cy, dx, dy)
            SUB_DRAW_PQ_GRAPH0(Obj, ax, ay, 2, ay)
            SUB_DRAW_PQ_GRAPH0(Obj, ax, ay, ax, 2)
            SUB_DRAW_PQ_GRAPH0(Obj, dx, dy, 2, dy)
            SUB_DRAW_PQ_GRAPH0(Obj, dx, dy, dx, 2)
        End With
    End Sub
    ''' <summary>
    ''' Maps a point as X = START_X + (BBX + x)·IX and Y = START_Y + (BBY + 2 − y)·IY, which flips
    ''' y. For example, with BBY = 0, IY = 50 and START_Y = 20, y = 2 maps to 20 and y = 0 maps to
    ''' 120.
    ''' </summary>
    Public Sub SUB_DRAW_PQ_GRAPH0(ByVal Obj As System.Drawing.Graphics, ByVal xx0 As Single, ByVal yy0 As Single, ByVal xx1 As Single, ByVal yy1 As Single)
        ' While KAN3_EXIST is 0, every graph variant draws nothing without needing a check of its
        ' own.
        If KAN3_EXIST = 0 Then Exit Sub
        Obj.DrawLine(Pens.Blue, _
                        START_X + (BBX + xx0) * IX, _
                        START_Y + (BBY + 2 - yy0) * IY, _
                        START_X + (BBX + xx1) * IX, _
                        START_Y + (BBY + 2 - yy1) * IY)
    End Sub

    ''' <summary>
    ''' P = 1 steps GR(P_FROM..P_TO) and P = 0 steps GR(Q_FROM..Q_TO); any other P changes nothing.
    ''' </summary>
    Public Sub SUB_PQ_CHANGE(ByVal P As Integer)
        Dim ADD, i As Object
        ' The step is 0.01 when DEMO is 0. Otherwise it is 0.08 when NP exceeds 30 and 0.04 when
        ' it does not. ctldown then multiplies it by ten, so 0.04 becomes 0.4.
        If DEMO = 0 Then
            ADD = 0.01
        ElseIf NP > 30 Then
            ADD = 0.08
        Else
            ADD = 0.04
        End If
        If ctldown Then ADD = ADD * 10
        If P = 1 Then '//P
            For i = P_FROM To P_TO
                ' A shiftdown of 0 adds the step; any other value subtracts it.
                If shiftdown = 0 Then
                    GR(i) = GR(i) + ADD
                Else
                    GR(i) = GR(i) - ADD
                End If
                ' A value at or below zero is reset to the step itself. For example, 0.03 − 0.04 =
                ' −0.01, which becomes 0.04.
                If GR(i) <= 0 Then GR(i) = ADD
                ' Format rounds the value to two decimals and yields a string, which is stored
                ' back into GR(i).
                GR(i) = Format(GR(i), "0.00")
            Next i
        End If
        If P = 0 Then 'Q
            For i = Q_FROM To Q_TO
                If shiftdown = 0 Then
                    GR(i) = GR(i) + ADD
                Else
                    GR(i) = GR(i) - ADD
                End If
                ' Applies the same floor and rounding as the P branch.
                If GR(i) <= 0 Then GR(i) = ADD
                GR(i) = Format(GR(i), "0.00")
            Next i
        End If
    End Sub

    ''' <summary>
    ''' For each of the NL segments, L1(i) and L2(i) index rows of SXC whose columns 1 to 3 hold x,
    ''' y and z. The segment is drawn as two blue lines, one on each side of it, shifted by C_X and
    ''' C_Y.
    ''' </summary>
    Public Sub SUB_DRAW2_R0(ByVal asw As Integer, ByVal Obj As System.Drawing.Graphics)
        Dim i, j, k As Object
        Dim dx, dy, d, ka, kb, kc, kd, ke, kf As Object
        With Obj
            If KAN3_EXIST = 0 Then Exit Sub
            ' Refresh repaints the form first, clearing earlier drawing, unless both asw and TWIN
            ' are nonzero.
            If asw = 0 Or TWIN = 0 Then Me.Refresh()
            For i = 1 To NL
                j = L1(i) : X1 = SXC(j, 1) : Y1 = SXC(j, 2) : Z1 = SXC(j, 3)
                k = L2(i) : X2 = SXC(k, 1) : Y2 = SXC(k, 2) : Z2 = SXC(k, 3)
                dx = X2 - X1
                dy = Y2 - Y1
                d = Math.Sqrt(dx ^ 2 + dy ^ 2)
                ' When the endpoints coincide in x and y, the segment has no direction for a
                ' perpendicular, so it is skipped instead of dividing by a zero d.
                If d <> 0 Then
                    ' ka and kb grow as z falls below ZMA, scaled by DZ·8. This gives each end its
                    ' own spread, so the pair of lines tapers with depth.
                    ka = (ZMA - Z1) / (DZ * 8)
                    kb = (ZMA - Z2) / (DZ * 8)
                    ' (dy, −dx)/d is the unit normal, so the offsets have lengths KS·ka and KS·kb.
                    ' For example, dx = 3, dy = 4, KS = 5 and ka = 1 give d = 5, kc = 4 and kd =
                    ' −3, so the two lines sit 10 units apart at that end.
                    kc = KS * ka * dy / d
                    kd = -KS * ka * dx / d
                    ke = KS * kb * dy / d
                    kf = -KS * kb * dx / d
                    ' Each segment gets a new pen, which is disposed after its two lines are
                    ' drawn.
                    Dim myPen As New System.Drawing.Pen(System.Drawing.Color.Blue, 1)
                    .DrawLine(myPen, CSng(C_X + X1 + kc), C_Y + Y1 + kd, C_X + X2 + ke, C_Y + Y2 + kf)
                    .DrawLine(myPen, CSng(C_X + X1 - kc), C_Y + Y1 - kd, C_X + X2 - ke, C_Y + Y2 - kf)
                    myPen.Dispose()
                End If
            Next i
            ' The axes are drawn after the segments, so they lie on top.
            If asw <> 0 Then SUB_AXIS_DRAW(Obj)
        End With
    End Sub

    ''' <summary>
    ''' Follows the same steps as SUB_DRAW2_R0, but reads endpoint coordinates from SXC_R instead of
    ''' SXC.
    ''' </summary>
    Public Sub SUB_DRAW2_R1(ByVal asw As Integer, ByVal Obj As System.Drawing.Graphics)
        Dim i, j, k As Object
        Dim dx, dy, d, ka, kb, kc, kd, ke, kf As Object
        With Obj
            If KAN3_EXIST = 0 Then Exit Sub
            If asw = 0 Or TWIN = 0 Then Me.Refresh()
            For i = 1 To NL
                j = L1(i) : X1 = SXC_R(j, 1) : Y1 = SXC_R(j, 2) : Z1 = SXC_R(j, 3)
                k = L2(i) : X2 = SXC_R(k, 1) : Y2 = SXC_R(k, 2) : Z2 = SXC_R(k, 3)
                dx = X2 - X1
                dy = Y2 - Y1
                d = Math.Sqrt(dx ^ 2 + dy ^ 2)
                ' Skips coincident endpoints, for the same reason as in SUB_DRAW2_R0.
                If d <> 0 Then
                    ka = (ZMA - Z1) / (DZ * 8)
                    kb = (ZMA - Z2) / (DZ * 8)
                    kc = KS * ka * dy / d
                    kd = -KS * ka * dx / d
                    ke = KS * kb * dy / d
                    kf = -KS * kb * dx / d
                    Dim myPen As New System.Drawing.Pen(System.Drawing.Color.Blue, 1)
                    .DrawLine(myPen, CSng(C_X + X1 + kc), C_Y + Y1 + kd, C_X + X2 + ke, C_Y + Y2 + kf)
                    .DrawLine(myPen, CSng(C_X + X1 - kc), C_Y + Y1 - kd, C_X + X2 - ke, C_Y + Y2 - kf)
                    myPen.Dispose()
                End If
            Next i
            If asw <> 0 Then SUB_AXIS_DRAW(Obj)
        End With
    End Sub

End Class
