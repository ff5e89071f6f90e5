' Draws the faces of a projected solid onto a supplied Graphics and can label them. For each face
' it finds the lines lying on it, the mean screen position of their endpoints and a normal vector.
' It then draws the edges of faces whose normal has a non-negative z component as dashed aqua
' lines, and the edges of the others as solid green lines. Optionally, edges parallel to other
' lines are overdrawn in thick colours, one colour per parallel group. Inputs come from shared
' arrays (SXC coordinates, L1/L2 line endpoints, NOC/NNCP face points), and the results are kept
' in shared arrays (NOL, NOL_MAX, XAVE, YAVE, H1, H2, syotaichk*) that the later drawing steps
' read back. The parallel grouping persists between calls until a call made with SYOTAIJIKU = 0
' clears it.
Option Explicit On

Imports System.io
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.VisualBasic.DateAndTime

Partial Public Class Graphic
    Inherits System.Windows.Forms.Form

#Region "日本語系"
    '
    ' 立体軸表示　負の値のみに補助線
    '  2009/02/19

#End Region
#Region "English"
    'Render 3D axes Drawing:Remove positive side line
    '
#End Region
    ''' <summary>
    ''' The form is repainted first when asw or TWIN is 0, and a nonzero asw adds SUB_AXIS_DRAW on
    ''' the same Graphics at the end; PR_INSATU = 1 stops after the face data is computed, before
    ''' anything is drawn.
    ''' </summary>
    Public Sub SUB_DRAW2_A_R0(asw%, ByVal Obj As Graphics)
        Dim p1, q1, p1_S, q1_S, nop, p2, m1, m2, drc
        Dim HOKANKEN, XC, YC, ZC
        Dim K7, ik1, L1_A, L2_A, sssl
        Dim x3, y3, z3, x4, y4, z4, c, d, b, sc5
        Dim ZZ1, ZZ2, X11, X22, Y11, Y22, Z11, Z22, TgetX, TgetY, TgetZ, m2_a
        Dim NAKI, disptmp, hh
        Dim ppp As System.Drawing.PointF
        ' With no KAN3 data, nothing is computed or drawn and the shared face arrays keep their
        ' previous contents.
        If KAN3_EXIST = 0 Then Exit Sub
        Dim GR As Graphics = Obj
        '
        For p1 = 1 To NP
            ' Each face is rebuilt from scratch, so its edge list, edge count and endpoint sums
            ' start at zero before every line is tested against it.
            nop = 0
            NOL_MAX(p1) = 0
            XAVE(p1) = 0
            YAVE(p1) = 0
            For q1 = 1 To NL
                p1_S = L1(q1)
                q1_S = L2(q1)
                X1 = SXC(p1_S, 1)
                Y1 = SXC(p1_S, 2)
                Z1 = SXC(p1_S, 3)
                X2 = SXC(q1_S, 1)
                Y2 = SXC(q1_S, 2)
                Z2 = SXC(q1_S, 3)
                ' HOKANKEN counts how many of the face's NNCP(p1) points coincide with this line's
                ' endpoints, each axis compared within the squared tolerance EPS2; exactly two
                ' matches marks the line as lying on the face.
                HOKANKEN = 0
                For p2 = 1 To NNCP(p1)
                    m1 = NOC(p1, p2)
                    XC = SXC(m1, 1)
                    YC = SXC(m1, 2)
                    ZC = SXC(m1, 3)
                    If (XC - X1) ^ 2 < EPS2 And (YC - Y1) ^ 2 < EPS2 And (ZC - Z1) ^ 2 < EPS2 Then HOKANKEN = HOKANKEN + 1
                    If (XC - X2) ^ 2 < EPS2 And (YC - Y2) ^ 2 < EPS2 And (ZC - Z2) ^ 2 < EPS2 Then HOKANKEN = HOKANKEN + 1
                Next p2
                ' Matching lines are appended to NOL(p1, 1..nop), and both endpoints are added to
                ' the screen-position sums used to place labels.
                If HOKANKEN = 2 Then
                    nop = nop + 1
                    NOL(p1, nop) = q1
                    NOL_MAX(p1) = nop
                    XAVE(p1) = XAVE(p1) + X1 + X2
                    YAVE(p1) = YAVE(p1) + Y1 + Y2
                End If
            Next q1
            ' The mean is over 2*nop endpoints, so shared corners count twice: edges (0,0)-(10,0)
            ' and (10,0)-(10,10) give XAVE = 30/4 = 7.5 and YAVE = 10/4 = 2.5; a face with no
            ' lines keeps 0, 0.
            If nop <> 0 Then
                XAVE(p1) = XAVE(p1) / (2 * nop)
                YAVE(p1) = YAVE(p1) / (2 * nop)
            End If
        Next p1
        For p1 = 1 To NP
            ' The first edge of the face is the reference; its endpoints P1 and P2 are combined
            ' with the first later edge that shares one of them.
            q1 = NOL(p1, 1)
            p1_S = L1(q1)
            q1_S = L2(q1)
            X1 = SXC(p1_S, 1)
            Y1 = SXC(p1_S, 2)
            Z1 = SXC(p1_S, 3)
            X2 = SXC(q1_S, 1)
            Y2 = SXC(q1_S, 2)
            Z2 = SXC(q1_S, 3)
            ' In all four cases both vectors start at the shared corner (H1), and H2 is their
            ' cross product; Exit For keeps the first adjacent edge found.
            For p2 = 2 To NOL_MAX(p1)
                q1 = NOL(p1, p2)
                m1 = L1(q1)
                m2 = L2(q1)
                x3 = SXC(m1, 1)
                y3 = SXC(m1, 2)
                z3 = SXC(m1, 3)
                x4 = SXC(m2, 1)
                y4 = SXC(m2, 2)
                z4 = SXC(m2, 3)
                If p1_S = m1 Then
                    H1(p1, 1) = X1
                    H1(p1, 2) = Y1
                    H1(p1, 3) = Z1
                    H2(p1, 1) = (Y2 - Y1) * (z4 - z3) - (Z2 - Z1) * (y4 - y3)
                    H2(p1, 2) = (Z2 - Z1) * (x4 - x3) - (X2 - X1) * (z4 - z3)
                    H2(p1, 3) = (X2 - X1) * (y4 - y3) - (Y2 - Y1) * (x4 - x3)
                    Exit For
                End If
                If q1_S = m1 Then
                    H1(p1, 1) = X2
                    H1(p1, 2) = Y2
                    H1(p1, 3) = Z2
                    H2(p1, 1) = (Y1 - Y2) * (z4 - z3) - (Z1 - Z2) * (y4 - y3)
                    H2(p1, 2) = (Z1 - Z2) * (x4 - x3) - (X1 - X2) * (z4 - z3)
                    H2(p1, 3) = (X1 - X2) * (y4 - y3) - (Y1 - Y2) * (x4 - x3)
                    Exit For
                End If
                If p1_S = m2 Then
                    H1(p1, 1) = X1
                    H1(p1, 2) = Y1
                    H1(p1, 3) = Z1
                    H2(p1, 1) = (Y2 - Y1) * (z3 - z4) - (Z2 - Z1) * (y3 - y4)
                    H2(p1, 2) = (Z2 - Z1) * (x3 - x4) - (X2 - X1) * (z3 - z4)
                    H2(p1, 3) = (X2 - X1) * (y3 - y4) - (Y2 - Y1) * (x3 - x4)
                    Exit For
                End If
                If q1_S = m2 Then
                    H1(p1, 1) = X2
                    H1(p1, 2) = Y2
                    H1(p1, 3) = Z2
                    H2(p1, 1) = (Y1 - Y2) * (z3 - z4) - (Z1 - Z2) * (y3 - y4)
                    H2(p1, 2) = (Z1 - Z2) * (x3 - x4) - (X1 - X2) * (z3 - z4)
                    H2(p1, 3) = (X1 - X2) * (y3 - y4) - (Y1 - Y2) * (x3 - x4)
                    Exit For
                End If
            Next p2
            ' Normals longer than 100 are scaled to length 100, and shorter ones are left
            ' unchanged because drc is clamped to 1: (0,0,300) becomes (0,0,100), while (0,0,50)
            ' stays as it is.
            drc = Math.Sqrt(H2(p1, 1) ^ 2 + H2(p1, 2) ^ 2 + H2(p1, 3) ^ 2) / 100
            If drc < 1 Then drc = 1
            H2(p1, 1) = H2(p1, 1) / drc
            H2(p1, 2) = H2(p1, 2) / drc
            H2(p1, 3) = H2(p1, 3) / drc
            ' The left side minus the right side equals 4·(H1·H2), so the normal is flipped
            ' whenever it points against the corner position vector; for example H1=(10,0,0) and
            ' H2=(-5,0,0) give 25 < 225, so H2 becomes (5,0,0).
            If (H1(p1, 1) + H2(p1, 1)) ^ 2 + (H1(p1, 2) + H2(p1, 2)) ^ 2 + (H1(p1, 3) + H2(p1, 3)) ^ 2 < (H1(p1, 1) - H2(p1, 1)) ^ 2 + (H1(p1, 2) - H2(p1, 2)) ^ 2 + (H1(p1, 3) - H2(p1, 3)) ^ 2 Then
                H2(p1, 3) = -H2(p1, 3)
                H2(p1, 2) = -H2(p1, 2)
                H2(p1, 1) = -H2(p1, 1)
            End If
        Next p1
        '
        If PR_INSATU = 1 Then Exit Sub
        '
        If (asw = 0 Or TWIN = 0) Then
            ' The repaint comes before any drawing on GR, so the lines below are drawn over
            ' freshly painted content.
            Me.Refresh()
        End If
        '
        If VMODE_3D >= 1 And VMODE_3D <= 4 Then

            ' Faces whose normal has a non-negative z get dashed aqua edges, but only in view
            ' modes 1 to 4.
            Dim p As New System.Drawing.Pen(Color.Aqua, 1)
            For p1 = 1 To NP
                ' The z component of the oriented normal decides which group a face's edges fall
                ' into; faces with no edges are skipped.
                If H2(p1, 3) >= 0 And NOL_MAX(p1) > 0 Then
                    For p2 = 1 To NOL_MAX(p1)
                        q1 = NOL(p1, p2)
                        p1_S = L1(q1)
                        q1_S = L2(q1)
                        X1 = SXC(p1_S, 1)
                        Y1 = SXC(p1_S, 2)
                        Z1 = SXC(p1_S, 3)
                        X2 = SXC(q1_S, 1)
                        Y2 = SXC(q1_S, 2)
                        Z2 = SXC(q1_S, 3)
                        p.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
                        GR.DrawLine(p, C_X + X1, C_Y + Y1, C_X + X2, C_Y + Y2)
                    Next p2
                End If
            Next p1
            p.Dispose()

        End If

        ' Faces whose normal has a negative z get solid green edges in every view mode, except
        ' face TWIN_NP while TWIN is 1.
        Dim p_neg As New System.Drawing.Pen(Color.Green, 1)
        For p1 = 1 To NP
            If (H2(p1, 3) < 0 And NOL_MAX(p1) > 0) And (TWIN <> 1 Or TWIN_NP <> p1) Then
                For p2 = 1 To NOL_MAX(p1)
                    q1 = NOL(p1, p2)
                    p1_S = L1(q1)
                    q1_S = L2(q1)
                    X1 = SXC(p1_S, 1)
                    Y1 = SXC(p1_S, 2)
                    Z1 = SXC(p1_S, 3)
                    X2 = SXC(q1_S, 1)
                    Y2 = SXC(q1_S, 2)
                    Z2 = SXC(q1_S, 3)
                    GR.DrawLine(p_neg, C_X + X1, C_Y + Y1, C_X + X2, C_Y + Y2)
                Next p2
            End If
        Next p1
        p_neg.Dispose()

        ' Turning the option off clears the group numbers, the same-face marks and the group
        ' counts, so the next enabled call rebuilds them.
        If SYOTAIJIKU = 0 Then
            For m2 = 1 To NL
                syotaichk(m2) = 0
                syotaichk_a(m2) = 0
                syotaichk_cnt(m2) = 0
            Next m2
        Else
            ' Any nonzero group number means the grouping was already built, so the search below
            ' runs only when all of syotaichk is still zero.
            K7 = 0
            For m2 = 1 To NL
                If syotaichk(m2) <> 0 Then K7 = 1 : Exit For
            Next m2
            If K7 = 0 Then
                ' ik1 numbers the groups 1, 2, … in the order the face edges are visited.
                ik1 = 0
                For p1 = 1 To NP
                    For p2 = 1 To NOL_MAX(p1)
                        q1 = NOL(p1, p2)
                        If syotaichk(q1) = 0 Then
                            p1_S = L1(q1)
                            q1_S = L2(q1)
                            X1 = SXC(p1_S, 1)
                            Y1 = SXC(p1_S, 2)
                            Z1 = SXC(p1_S, 3)
                            X2 = SXC(q1_S, 1)
                            Y2 = SXC(q1_S, 2)
                            Z2 = SXC(q1_S, 3)
                            ' K7 is reused here as "this edge has opened a group"; it is reset for
                            ' each edge.
                            K7 = 0
                            For m1 = 1 To NL
                                If m1 <> q1 Then
                                    L1_A = L1(m1)
                                    L2_A = L2(m1)
                                    XX1 = SXC(L1_A, 1)
                                    YY1 = SXC(L1_A, 2)
                                    ZZ1 = SXC(L1_A, 3)
                                    XX2 = SXC(L2_A, 1)
                                    YY2 = SXC(L2_A, 2)
                                    ZZ2 = SXC(L2_A, 3)
                                    ' These are the direction deltas of the two lines; a near-zero
                                    ' square marks an axis along which a line does not move.
                                    X11 = X1 - X2
                                    X22 = XX1 - XX2
                                    Y11 = Y1 - Y2
                                    Y22 = YY1 - YY2
                                    Z11 = Z1 - Z2
                                    Z22 = ZZ1 - ZZ2
                                    ' 妥協した
                                    '  これだと、y=0のTgetはXと認識するがZ座標を無視する
                                    TgetX = (X1 - X2) / (XX1 - XX2)
                                    ' Each Tget is the ratio of the two lines' extents along one
                                    ' axis; the lines are parallel when all three ratios agree.
                                    TgetY = (Y1 - Y2) / (YY1 - YY2)
                                    TgetZ = (Z1 - Z2) / (ZZ1 - ZZ2)
                                    ' Axes where both lines are flat are given the ratio of
                                    ' another axis. The chain X←Y, Y←Z, Z←X, then Y←Z and X←Y
                                    ' again fills even two flat axes: for (0,0,4) against (0,0,2),
                                    ' X and Y are flat, so all three ratios end up equal to TgetZ
                                    ' = 2.
                                    If X11 ^ 2 < EPS2 And X22 ^ 2 < EPS2 Then
                                        TgetX = TgetY
                                    End If
                                    If Y11 ^ 2 < EPS2 And Y22 ^ 2 < EPS2 Then
                                        TgetY = TgetZ
                                    End If
                                    If Z11 ^ 2 < EPS2 And Z22 ^ 2 < EPS2 Then
                                        TgetZ = TgetX
                                    End If
                                    If Y11 ^ 2 < EPS2 And Y22 ^ 2 < EPS2 Then
                                        TgetY = TgetZ
                                    End If
                                    If X11 ^ 2 < EPS2 And X22 ^ 2 < EPS2 Then
                                        TgetX = TgetY
                                    End If

                                    ' Opposite directions pass as well: (1,2,0) against (-2,-4,0)
                                    ' gives -0.5 on X and on Y, and the flat Z copies -0.5.
                                    If (TgetX - TgetY) ^ 2 < EPS2 And (TgetX - TgetZ) ^ 2 < EPS2 Then
                                        ' The first parallel line found opens a new group and is
                                        ' assigned to it even if it already had one; syotaichk_cnt
                                        ' counts the members other than the reference edge.
                                        If K7 = 0 Then
                                            K7 = 1
                                            ik1 = ik1 + 1
                                            syotaichk(m1) = ik1
                                            syotaichk_cnt(ik1) = syotaichk_cnt(ik1) + 1
                                        End If
                                        ' Later parallel lines join the group only if they are
                                        ' still unassigned, so no line is counted twice.
                                        If syotaichk(m1) = 0 Then
                                            syotaichk(m1) = ik1
                                            syotaichk_cnt(ik1) = syotaichk_cnt(ik1) + 1
                                        End If
                                    End If
                                End If
                            Next m1
                            ' The reference edge receives the group number only when some parallel
                            ' line was found; a line with no parallel partner stays at 0.
                            If K7 = 1 Then syotaichk(q1) = ik1
                        End If
                    Next p2
                Next p1
                '
                '　描画色決定
                '
                For p1 = 1 To NP
                    ' A second pass marks, in syotaichk_a, the edges that have a parallel partner
                    ' within the same face, using the same ratio test.
                    For p2 = 1 To NOL_MAX(p1)
                        q1 = NOL(p1, p2)
                        If syotaichk_a(q1) = 0 Then
                            p1_S = L1(q1)
                            q1_S = L2(q1)
                            X1 = SXC(p1_S, 1)
                            Y1 = SXC(p1_S, 2)
                            Z1 = SXC(p1_S, 3)
                            X2 = SXC(q1_S, 1)
                            Y2 = SXC(q1_S, 2)
                            Z2 = SXC(q1_S, 3)
                            K7 = 0
                            ' 面にぴったり重なっている線は近い方を手前とする
                            For m1 = 1 To NOL_MAX(p1)
                                m2_a = NOL(p1, m1)
                                If m2_a <> q1 Then
                                    L1_A = L1(m2_a)
                                    L2_A = L2(m2_a)
                                    XX1 = SXC(L1_A, 1)
                                    YY1 = SXC(L1_A, 2)
                                    ZZ1 = SXC(L1_A, 3)
                                    XX2 = SXC(L2_A, 1)
                                    YY2 = SXC(L2_A, 2)
                                    ZZ2 = SXC(L2_A, 3)
                                    X11 = X1 - X2
                                    X22 = XX1 - XX2
                                    Y11 = Y1 - Y2
                                    Y22 = YY1 - YY2
                                    Z11 = Z1 - Z2
                                    Z22 = ZZ1 - ZZ2
                                    TgetX = (X1 - X2) / (XX1 - XX2)
                                    TgetY = (Y1 - Y2) / (YY1 - YY2)
                                    TgetZ = (Z1 - Z2) / (ZZ1 - ZZ2)
                                    If X11 ^ 2 < EPS2 And X22 ^ 2 < EPS2 Then
                                        TgetX = TgetY
                                    End If
                                    If Y11 ^ 2 < EPS2 And Y22 ^ 2 < EPS2 Then
                                        TgetY = TgetZ
                                    End If
                                    If Z11 ^ 2 < EPS2 And Z22 ^ 2 < EPS2 Then
                                        TgetZ = TgetX
                                    End If
                                    If Y11 ^ 2 < EPS2 And Y22 ^ 2 < EPS2 Then
                                        TgetY = TgetZ
                                    End If
                                    If X11 ^ 2 < EPS2 And X22 ^ 2 < EPS2 Then
                                        TgetX = TgetY
                                    End If

                                    ' Both edges of a parallel pair are marked, so the partner is
                                    ' skipped when its own turn comes.
                                    If (TgetX - TgetY) ^ 2 < EPS2 And (TgetX - TgetZ) ^ 2 < EPS2 Then
                                        K7 = 1
                                        syotaichk_a(m2_a) = 1
                                    End If
                                End If
                            Next m1
                            If K7 = 1 Then syotaichk_a(q1) = 1
                        End If
                    Next p2
                Next p1
            End If

            ' 面にぴったり重なっている線は近い方を手前とする
            For p1 = 1 To NP
                For p2 = 1 To NOL_MAX(p1)
                    q1 = NOL(p1, p2)
                    ' Only edges that belong to a parallel group and also have a parallel partner
                    ' on their own face are coloured.
                    If syotaichk(q1) > 0 And syotaichk_a(q1) > 0 Then
                        p1_S = L1(q1)
                        q1_S = L2(q1)
                        X1 = SXC(p1_S, 1)
                        Y1 = SXC(p1_S, 2)
                        Z1 = SXC(p1_S, 3)
                        X2 = SXC(q1_S, 1)
                        Y2 = SXC(q1_S, 2)
                        Z2 = SXC(q1_S, 3)
                        ik1 = syotaichk(q1)
                        ' The group number mod 6 picks an on/off RGB mix: 0 blue, 1 green, 2 cyan,
                        ' 3 red, 4 magenta, 5 yellow.
                        Select Case ik1 Mod 6
                            Case 0
                                c = 0
                                d = 0
                                b = 1
                            Case 1
                                c = 0
                                d = 1
                                b = 0
                            Case 2
                                c = 0
                                d = 1
                                b = 1
                            Case 3
                                c = 1
                                d = 0
                                b = 0
                            Case 4
                                c = 1
                                d = 0
                                b = 1
                            Case 5
                                c = 1
                                d = 1
                                b = 0
                        End Select

                        ' Brightness rises by 10 per group number and is capped at 255: group 7
                        ' gives 7 mod 6 = 1 and 100 + 70 = 170, so the colour is RGB(0,170,0);
                        ' group 16 would give 260, which is clamped to 255.
                        sssl = 100 + syotaichk(q1) * 10
                        If sssl > 255 Then sssl = 255

                        ' The pen is three pixels wide, so the group colour covers the thinner
                        ' edge already drawn beneath it.
                        Dim p3 As New System.Drawing.Pen(
                            Color.FromArgb(sssl * c, sssl * d, sssl * b), 3)

                        ' Because the face's edges are being iterated, NOL_MAX(p1) > 0 holds here,
                        ' so this effectively limits colouring to faces whose normal has a
                        ' negative z, matching the green faces.
                        If Not (H2(p1, 3) >= 0 And NOL_MAX(p1) > 0) Then
                            If syotaichk_cnt(ik1) > 0 Then
                                ' 色のついた線描画
                                GR.DrawLine(p3, C_X + X1, C_Y + Y1, C_X + X2, C_Y + Y2)
                            End If
                        End If
                        p3.Dispose()
                    End If
                Next p2
            Next p1
        End If

        '
        ' Point Name display 
        '
        Dim p_font As New System.Drawing.Font("ＭＳ ゴシック", 10)

        ' With sc5 = 20, the label offsets work out to 10 pixels left, and 11 or 5 pixels up.
        sc5 = 20


        For p1 = 1 To NP


            ' Labels go only on faces whose normal has a negative z and that have at least three
            ' edges.
            If H2(p1, 3) >= 0 Or NOL_MAX(p1) < 3 Then GoTo NEXT_p1_sp1

            If p1 = TWIN_NP And TWIN_NP_NOT_DRAW = 1 Then GoTo NEXT_p1_sp1


            ' With CheckBox3 ticked, a face whose name equals the previous face's name gets no
            ' index or name label; the first face is compared with NP_NAME(0).
            If Not KAN1.CheckBox3.Checked Or NP_NAME(p1) <> NP_NAME(p1 - 1) Then

                ' The sign-mark row sits 6 pixels above the digit row drawn below, so each mark
                ' appears over its digit.
                ppp.X = C_X + XAVE(p1) - 200 / sc5
                ppp.Y = C_Y + YAVE(p1) - 220 / sc5

                '
                ' ２次元、３次元切り替え用
                If AD(4) = 90 And AD(5) = 90 And AD(6) = 120 Then
                    ' When AD(4), AD(5) and AD(6) are 90, 90 and 120, a fourth value based on
                    ' IHP1+IHP2 is inserted before the third index.
                    NAKI = 1
                Else
                    NAKI = 0
                End If
                '

                If VMODE_3D = 2 Or VMODE_3D = 6 Then
                    ' A square above 81 means the magnitude exceeds 9, so the value can need two
                    ' digits, and the wide layout with two-character slots and "･" separators is
                    ' used.
                    If IHP(p1, 1) ^ 2 > 81 Or IHP(p1, 2) ^ 2 > 81 Or IHP(p1, 3) ^ 2 > 81 _
                            Or (NAKI = 1 And (IHP(p1, 1) + IHP(p1, 2)) ^ 2 > 81) Then
                        ' In the wide layout each index gets a two-character slot: a full-width
                        ' minus over a two-digit negative value, a half-width minus over a
                        ' one-digit one, and a full-width space over a two-digit positive one.
                        disptmp = "          "
                        hh = 1
                        If IHP(p1, 1) < 0 Then
                            '
                            ' ３角の文字表示
                            If IHP(p1, 1) ^ 2 > 81 Then
                                Mid(disptmp, hh) = "－"
                            Else
                                Mid(disptmp, hh) = "-"
                            End If
                        Else
                            If IHP(p1, 1) ^ 2 > 81 Then
                                Mid(disptmp, hh) = "　"
                            End If
                        End If

                        hh = hh + 2

                        If IHP(p1, 2) < 0 Then
                            '
                            ' ３角の文字表示
                            If IHP(p1, 2) ^ 2 > 81 Then
                                Mid(disptmp, hh) = "－"
                            Else
                                Mid(disptmp, hh) = "-"
                            End If
                        Else
                            If IHP(p1, 2) ^ 2 > 81 Then
                                Mid(disptmp, hh) = "　"
                            End If
                        End If

                        If NAKI = 1 Then
                            hh = hh + 2
                            ' The mark for the inserted value appears when IHP1+IHP2 is positive,
                            ' so the value behaves as -(IHP1+IHP2): h=1, k=-2 gives a sum of -1,
                            ' so no mark.
                            If (IHP(p1, 1) + IHP(p1, 2)) > 0 Then
                                ' 
                                ' ３角の文字表示
                                If (IHP(p1, 1) + IHP(p1, 2)) ^ 2 > 81 Then
                                    Mid(disptmp, hh) = "－"
                                Else
                                    Mid(disptmp, hh) = "-"
                                End If
                            Else
                                If (IHP(p1, 1) + IHP(p1, 2)) ^ 2 > 81 Then
                                    Mid(disptmp, hh) = "　"
                                End If
                            End If

                        End If

                        hh = hh + 2

                        If IHP(p1, 3) < 0 Then
                            ' 
                            ' ３角の文字表示
                            If IHP(p1, 3) ^ 2 > 81 Then
                                Mid(disptmp, hh) = "－"
                            Else
                                Mid(disptmp, hh) = "-"
                            End If
                        Else
                            If IHP(p1, 3) ^ 2 > 81 Then
                                Mid(disptmp, hh) = "　"
                            End If
                        End If

                        ' The buffer is cut just past the last slot; for example, without the
                        ' fourth value, (-12,3,0) keeps 6 characters, with a full-width minus over
                        ' "12".
                        hh = hh + 1
                        disptmp = Strings.Left(disptmp, hh)
                    Else
                        ' The narrow layout uses one character per index, so "-" sits exactly
                        ' above a single digit; (-1,1,0) gives "-  " above "110".
                        If NAKI = 1 Then
                            disptmp = "    "
                            If IHP(p1, 1) < 0 Then Mid(disptmp, 1) = "-"
                            If IHP(p1, 2) < 0 Then Mid(disptmp, 2) = "-"
                            If (IHP(p1, 1) + IHP(p1, 2)) > 0 Then Mid(disptmp, 3) = "-"
                            If IHP(p1, 3) < 0 Then Mid(disptmp, 4) = "-"
                        Else
                            disptmp = "   "
                            If IHP(p1, 1) < 0 Then Mid(disptmp, 1) = "-"
                            If IHP(p1, 2) < 0 Then Mid(disptmp, 2) = "-"
                            If IHP(p1, 3) < 0 Then Mid(disptmp, 3) = "-"
                        End If
                    End If
                    GR.DrawString(disptmp, p_font, Brushes.Blue, ppp)
                End If
                ' 面配列  描く

                ppp.X = C_X + XAVE(p1) - 200 / sc5
                ' The digit row goes 5 pixels up, 6 pixels below the marks; the same spot is
                ' reused for names and numbers in the other modes.
                ppp.Y = C_Y + YAVE(p1) - 100 / sc5


                If VMODE_3D = 2 Or VMODE_3D = 6 Then
                    If IHP(p1, 1) ^ 2 > 81 Or IHP(p1, 2) ^ 2 > 81 Or IHP(p1, 3) ^ 2 > 81 _
                            Or (NAKI = 1 And (IHP(p1, 1) + IHP(p1, 2)) ^ 2 > 81) Then
                        If NAKI = 1 Then
                            ' Math.Sqrt of a square yields the absolute value, because the signs
                            ' are shown by the marks row; (-12,3,0) prints "12･3･0".
                            disptmp = Math.Sqrt(IHP(p1, 1) ^ 2) & "･" & Math.Sqrt(IHP(p1, 2) ^ 2) & "･" & Math.Sqrt((IHP(p1, 1) + IHP(p1, 2)) ^ 2) & "･" & Math.Sqrt(IHP(p1, 3) ^ 2)
                        Else
                            disptmp = Math.Sqrt(IHP(p1, 1) ^ 2) & "･" & Math.Sqrt(IHP(p1, 2) ^ 2) & "･" & Math.Sqrt(IHP(p1, 3) ^ 2)

                        End If

                    Else
                        If NAKI = 1 Then
                            ' Single-digit values are concatenated without separators so they line
                            ' up under the one-character marks.
                            disptmp = Math.Sqrt(IHP(p1, 1) ^ 2) & Math.Sqrt(IHP(p1, 2) ^ 2) & Math.Sqrt((IHP(p1, 1) + IHP(p1, 2)) ^ 2) & Math.Sqrt(IHP(p1, 3) ^ 2)
                        Else
                            disptmp = Math.Sqrt(IHP(p1, 1) ^ 2) & Math.Sqrt(IHP(p1, 2) ^ 2) & Math.Sqrt(IHP(p1, 3) ^ 2)
                        End If
                    End If
                    GR.DrawString(disptmp, p_font, Brushes.Blue, ppp)
                End If

                '１８０改良
                ' 面配列

                ppp.X = C_X + XAVE(p1) - 200 / sc5
                ppp.Y = C_Y + YAVE(p1) - 100 / sc5
                ' Modes 3 and 7 show the face name instead of its indices, in the same place.
                If VMODE_3D = 3 Or VMODE_3D = 7 Then GR.DrawString(NP_NAME(p1), p_font, Brushes.Blue, ppp)
            End If

            ' This step sits outside the name check, so in modes 4 and 8 the face number is drawn
            ' even when CheckBox3 suppresses repeated names.
            ppp.X = C_X + XAVE(p1) - 200 / sc5
            ppp.Y = C_Y + YAVE(p1) - 100 / sc5
            If VMODE_3D = 4 Or VMODE_3D = 8 Then GR.DrawString(CStr(p1), p_font, Brushes.Blue, ppp)
' The skip jumps above land here, so skipped faces get no label of any kind.
NEXT_p1_sp1:
        Next p1

        p_font.Dispose()


        ' The axes are drawn last, on top of the faces and labels.
        If asw <> 0 Then SUB_AXIS_DRAW(GR)

    End Sub
End Class
