' Reflects the NC points of SXC across a mirror plane picked by index n, then draws on a Graphics
' in an order that depends on depth. SUB_DRAW4 first makes one SUB_DRAW2_A_R0 call and then checks
' n. It fills SXC_R with the reflected points, using H1(n) as a point on the plane and H2(n) as
' its normal. It then compares the highest z values to choose the call order of a routine pair
' selected by VMODE_3D.
Imports System
Imports System.Drawing
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices.Marshal
Imports System.Math

Partial Public Class Graphic
    Inherits System.Windows.Forms.Form
    Sub SUB_DRAW4(ByVal n As Integer, ByVal Obj As System.Drawing.Graphics)
        Dim i, j As Object
        Dim R_NEW As Object
        Dim X_NEW As Object
        Dim Y_NEW As Object
        Dim R_NEW2 As Object
        Dim SXC_HIGH As Object
        Dim SXC_LOW As Object
        Dim WORKG As Graphics
        If KAN3_EXIST = 0 Then Exit Sub
        WORKG = Obj
        ' PR_INSATU is 1 only during this first call, and the call runs even when n later fails
        ' validation.
        PR_INSATU = 1
        SUB_DRAW2_A_R0(0, WORKG) : PR_INSATU = 0
        ' n must lie in 1..NP and NOL_MAX(n) must be nonzero; otherwise the routine beeps and
        ' returns before SXC_R is touched.
        If (n < 1 Or NP < n Or NOL_MAX(n) = 0) Then BeepB() : Exit Sub



        For i = 1 To NC

            For j = 1 To 3
                SXC_R(i, j) = SXC(i, j) - H1(n, j)
            Next j
        Next i

        ' This rotation about z turns the xy part of H2 onto +y; for example, H2 = (3,4,h) makes
        ' R_NEW 5 and maps (3,4) to (0,5).
        R_NEW = Sqrt(H2(n, 1) ^ 2 + H2(n, 2) ^ 2)

        If (R_NEW > EPS) Then
            For i = 1 To NC
                X_NEW = (SXC_R(i, 1) * H2(n, 2) - SXC_R(i, 2) * H2(n, 1)) / R_NEW
                Y_NEW = (SXC_R(i, 1) * H2(n, 1) + SXC_R(i, 2) * H2(n, 2)) / R_NEW
                SXC_R(i, 1) = X_NEW
                SXC_R(i, 2) = Y_NEW
            Next i
        End If

        ' This y–z rotation carries H2 onto +y, so the mirror plane becomes y = 0.
        R_NEW2 = Sqrt(H2(n, 1) ^ 2 + H2(n, 2) ^ 2 + H2(n, 3) ^ 2)

        If (R_NEW2 > EPS) Then
            For i = 1 To NC
                X_NEW = (SXC_R(i, 2) * R_NEW + SXC_R(i, 3) * H2(n, 3)) / R_NEW2
                Y_NEW = (-SXC_R(i, 2) * H2(n, 3) + SXC_R(i, 3) * R_NEW) / R_NEW2

                SXC_R(i, 2) = X_NEW
                SXC_R(i, 3) = Y_NEW
            Next i
        End If

        ' Negating y is the reflection itself. The next two rotations undo the first two in
        ' reverse order. For H2 = (0,0,1), any point (x,y,z) ends as (x,y,-z).
        For i = 1 To NC
            SXC_R(i, 2) = -SXC_R(i, 2)
        Next i

        If (R_NEW2 > EPS) Then
            For i = 1 To NC
                X_NEW = (SXC_R(i, 2) * R_NEW - SXC_R(i, 3) * H2(n, 3)) / R_NEW2
                Y_NEW = (SXC_R(i, 2) * H2(n, 3) + SXC_R(i, 3) * R_NEW) / R_NEW2

                SXC_R(i, 2) = X_NEW
                SXC_R(i, 3) = Y_NEW
            Next i
        End If


        If (R_NEW > EPS) Then
            For i = 1 To NC
                X_NEW = (SXC_R(i, 1) * H2(n, 2) + SXC_R(i, 2) * H2(n, 1)) / R_NEW
                Y_NEW = (-SXC_R(i, 1) * H2(n, 1) + SXC_R(i, 2) * H2(n, 2)) / R_NEW
                SXC_R(i, 1) = X_NEW
                SXC_R(i, 2) = Y_NEW
            Next i
        End If

        ' Shifting back by H1(n) puts the plane through that point.
        For i = 1 To NC

            For j = 1 To 3
                SXC_R(i, j) = SXC_R(i, j) + H1(n, j)
            Next j
        Next i

        ' When TWIN_HOKAKU is 1, the reflected points are also inverted through the origin.
        If (TWIN_HOKAKU = 1) Then
            For i = 1 To NC
                For j = 1 To 3
                    SXC_R(i, j) = -SXC_R(i, j)
                Next j
            Next i
        End If

        ' Both maxima start below any z, so negative z values are compared correctly.
        SXC_HIGH = Double.NegativeInfinity : SXC_LOW = Double.NegativeInfinity
        For i = 1 To NC
            If (SXC_LOW < SXC_R(i, 3)) Then SXC_LOW = SXC_R(i, 3)
            If (SXC_HIGH < SXC(i, 3)) Then SXC_HIGH = SXC(i, 3)

        Next i
        ' Whichever z top is lower decides which routine of the pair runs first with argument 0; a
        ' VMODE_3D outside 0 to 16 draws nothing here.
        If (SXC_LOW < SXC_HIGH) Then

            Select Case (VMODE_3D)
                Case 0
                    SUB_DRAW2_R0(0, WORKG)
                    SUB_DRAW2_R1(1, WORKG)
                Case 1 To 8
                    SUB_DRAW2_A_R0(0, WORKG)
                    SUB_DRAW2_A_R1(1, WORKG)
                Case 9 To 16
                    SUB_DRAW3_R0(0, WORKG)
                    SUB_DRAW3_R1(1, WORKG)
                Case Else
                    Exit Sub
            End Select

        Else

            Select Case (VMODE_3D)
                Case 0
                    SUB_DRAW2_R1(0, WORKG)
                    SUB_DRAW2_R0(1, WORKG)
                Case 1 To 8
                    SUB_DRAW2_A_R1(0, WORKG)
                    SUB_DRAW2_A_R0(1, WORKG)
                Case 9 To 16
                    SUB_DRAW3_R1(0, WORKG)
                    SUB_DRAW3_R0(1, WORKG)
                Case Else
                    Exit Sub
            End Select

        End If


    End Sub

End Class
