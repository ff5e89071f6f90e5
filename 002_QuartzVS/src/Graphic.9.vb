' Computes the visible outline of a polyhedron from shared vertex and edge tables and draws it on
' a Graphics surface, with a text label on each face. For each face it first collects the edges
' whose two endpoints both lie among that face's points and averages them into a face centre. It
' then takes a cross product to get a normal that points away from the overall centre. The sign of
' that normal's Z component decides whether the face is drawn as hidden (dashed) or front-facing
' (solid) and whether it gets a label. The results go into the shared arrays NOL, NOL_MAX,
' XAVE/YAVE/ZAVE, H1 and H2.
Partial Public Class Graphic
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' asw selects the calling context: when it is 0 the form is refreshed before drawing (also
    ''' whenever TWIN is 0), and when it is nonzero the axes are drawn at the end; Obj is the
    ''' surface that receives every line and label.
    ''' </summary>
    Public Sub SUB_DRAW2_A_R1(ByVal asw As Integer, ByVal Obj As System.Drawing.Graphics)
        Dim i, j, k, L, M, n2 As Object
        Dim G1, G9 As Object
        Dim m1, m2 As Object
        Dim za As Object
        Dim dc2 As System.Drawing.Graphics
        Dim P1 As System.Drawing.Pen
        Dim fnt As System.Drawing.Font
        Dim Poin1 As New System.Drawing.PointF
        Dim SUMX As Object
        Dim TRI1 As Object
        Dim TRI2 As Object
        Dim kk, LL As Object
        Dim x11, y11, z11, x21, y21, z21 As Object
        Dim Buf1 As Object
        Dim mozipoin As Object
        Dim WY As Object

        If KAN3_EXIST = 0 Then Exit Sub
        '======= 図形の図心を求める ============================================
        dc2 = Obj

        ' For face i, an edge belongs to the face when both of its endpoints coincide, within EPS2
        ' on each squared coordinate difference, with points listed in NOC(i, 1..NNCP(i)).
        For i = 1 To NP
            G1 = 0
            NOL_MAX(i) = 0
            XAVE(i) = 0
            YAVE(i) = 0
            ZAVE(i) = 0
            For j = 1 To NL
                k = L1(j)
                L = L2(j)
                X1 = SXC_R(k, 1)
                Y1 = SXC_R(k, 2)
                Z1 = SXC_R(k, 3)
                X2 = SXC_R(L, 1)
                Y2 = SXC_R(L, 2)
                Z2 = SXC_R(L, 3)
                G9 = 0
                For m1 = 1 To NNCP(i)
                    M = NOC(i, m1)
                    Dim XX1 As Object = SXC_R(M, 1)
                    Dim YY1 As Object = SXC_R(M, 2)
                    Dim ZZ1 As Object = SXC_R(M, 3)
                    ' G9 counts endpoint matches for this edge, so a value of 2 normally means
                    ' both ends lie on the face.
                    If (XX1 - X1) ^ 2 < EPS2 And (YY1 - Y1) ^ 2 < EPS2 And (ZZ1 - Z1) ^ 2 < EPS2 Then
                        G9 = G9 + 1
                    End If
                    If (XX1 - X2) ^ 2 < EPS2 And (YY1 - Y2) ^ 2 < EPS2 And (ZZ1 - Z2) ^ 2 < EPS2 Then
                        G9 = G9 + 1
                    End If
                Next
                If G9 = 2 Then
                    G1 = G1 + 1
                    NOL(i, G1) = j
                    NOL_MAX(i) = G1
                    ' Both endpoints are added for every accepted edge. In a closed loop of n
                    ' edges each vertex is added twice, so dividing by 2*G1 gives the plain vertex
                    ' average; a square with corners at x = 0 and 2 gives a sum of 8 over 4 edges
                    ' and 8/8 = 1.
                    XAVE(i) = XAVE(i) + X1 + X2
                    YAVE(i) = YAVE(i) + Y1 + Y2
                    ZAVE(i) = ZAVE(i) + Z1 + Z2
                End If
            Next
            ' A face with no matching edges keeps a centre of 0,0,0 and NOL_MAX of 0, which later
            ' excludes it from drawing.
            If G1 <> 0 Then
                XAVE(i) = XAVE(i) / (2 * G1)
                YAVE(i) = YAVE(i) / (2 * G1)
                ZAVE(i) = ZAVE(i) / (2 * G1)
            End If
        Next

        ' The overall centre is the mean of the face centres. It is used only as the reference
        ' point that decides which way each normal should point.
        SUMX = 0
        TRI1 = 0
        TRI2 = 0
        For i = 1 To NP
            SUMX = SUMX + XAVE(i)
            TRI1 = TRI1 + YAVE(i)
            TRI2 = TRI2 + ZAVE(i)
        Next
        SUMX = SUMX / NP
        TRI1 = TRI1 / NP
        TRI2 = TRI2 / NP

        '======= 面の法線ベクトルを求める ======================
        For i = 1 To NP
            ' The face's first edge (j,k) is paired with the first later edge that shares one of
            ' its vertices, and the shared vertex becomes the corner for the cross product.
            L = NOL(i, 1)
            j = L1(L)
            k = L2(L)
            X1 = SXC_R(j, 1)
            Y1 = SXC_R(j, 2)
            Z1 = SXC_R(j, 3)
            X2 = SXC_R(k, 1)
            Y2 = SXC_R(k, 2)
            Z2 = SXC_R(k, 3)
            For n2 = 2 To NOL_MAX(i)
                L = NOL(i, n2)
                kk = L1(L)
                LL = L2(L)
                x11 = SXC_R(kk, 1)
                y11 = SXC_R(kk, 2)
                z11 = SXC_R(kk, 3)
                x21 = SXC_R(LL, 1)
                y21 = SXC_R(LL, 2)
                z21 = SXC_R(LL, 3)
                ' In all four branches both edge vectors are taken pointing away from the shared
                ' vertex before crossing them, so the normal's direction depends only on which
                ' edge comes first in NOL. H1 is the shared vertex relative to the overall centre.
                If j = kk Then
                    H1(i, 1) = X1 - SUMX
                    H1(i, 2) = Y1 - TRI1
                    H1(i, 3) = Z1 - TRI2
                    H2(i, 1) = (Y2 - Y1) * (z21 - z11) - (Z2 - Z1) * (y21 - y11)
                    H2(i, 2) = (Z2 - Z1) * (x21 - x11) - (X2 - X1) * (z21 - z11)
                    H2(i, 3) = (X2 - X1) * (y21 - y11) - (Y2 - Y1) * (x21 - x11)
                    Exit For
                ElseIf k = kk Then
                    H1(i, 1) = X2 - SUMX
                    H1(i, 2) = Y2 - TRI1
                    H1(i, 3) = Z2 - TRI2
                    H2(i, 1) = (Y1 - Y2) * (z21 - z11) - (Z1 - Z2) * (y21 - y11)
                    H2(i, 2) = (Z1 - Z2) * (x21 - x11) - (X1 - X2) * (z21 - z11)
                    H2(i, 3) = (X1 - X2) * (y21 - y11) - (Y1 - Y2) * (x21 - x11)
                    Exit For
                ElseIf j = LL Then
                    H1(i, 1) = X1 - SUMX
                    H1(i, 2) = Y1 - TRI1
                    H1(i, 3) = Z1 - TRI2
                    H2(i, 1) = (Y2 - Y1) * (z11 - z21) - (Z2 - Z1) * (y11 - y21)
                    H2(i, 2) = (Z2 - Z1) * (x11 - x21) - (X2 - X1) * (z11 - z21)
                    H2(i, 3) = (X2 - X1) * (y11 - y21) - (Y2 - Y1) * (x11 - x21)
                    Exit For
                ElseIf k = LL Then
                    H1(i, 1) = X2 - SUMX
                    H1(i, 2) = Y2 - TRI1
                    H1(i, 3) = Z2 - TRI2
                    H2(i, 1) = (Y1 - Y2) * (z11 - z21) - (Z1 - Z2) * (y11 - y21)
                    H2(i, 2) = (Z1 - Z2) * (x11 - x21) - (X1 - X2) * (z11 - z21)
                    H2(i, 3) = (X1 - X2) * (y11 - y21) - (Y1 - Y2) * (x11 - x21)
                    Exit For
                End If
            Next

            ' |H1+H2|² − |H1−H2|² equals 4·(H1·H2), so m1 < m2 means the normal points back toward
            ' the centre. For example, H1 = (1,0,0) and H2 = (−2,0,0) give m1 = 1 and m2 = 9, and
            ' H2 is flipped to (2,0,0).
            m1 = (H1(i, 1) + H2(i, 1)) ^ 2 + (H1(i, 2) + H2(i, 2)) ^ 2 + (H1(i, 3) + H2(i, 3)) ^ 2
            m2 = (H1(i, 1) - H2(i, 1)) ^ 2 + (H1(i, 2) - H2(i, 2)) ^ 2 + (H1(i, 3) - H2(i, 3)) ^ 2
            If m1 < m2 Then
                H2(i, 3) = -H2(i, 3)
                H2(i, 2) = -H2(i, 2)
                H2(i, 1) = -H2(i, 1)
            End If
        Next

        If asw = 0 Or TWIN = 0 Then Me.Refresh()
        ' Only view modes 1 to 4 draw faces whose normal has a nonnegative Z, and they are drawn
        ' as dashed aqua lines beneath the solid ones.
        If VMODE_3D >= 1 And VMODE_3D <= 4 Then
            Dim P3 As System.Drawing.Pen
            P3 = New System.Drawing.Pen(System.Drawing.Color.Aqua, CSng(1))

            For i = 1 To NP
                If H2(i, 3) >= 0 And NOL_MAX(i) > 0 Then
                    For j = 1 To NOL_MAX(i)
                        L = NOL(i, j)
                        k = L1(L)
                        M = L2(L)
                        X1 = SXC_R(k, 1)
                        Y1 = SXC_R(k, 2)
                        Z1 = SXC_R(k, 3)
                        X2 = SXC_R(M, 1)
                        Y2 = SXC_R(M, 2)
                        Z2 = SXC_R(M, 3)
                        P3.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash

                        ' The projection drops Z; X and Y are offset by C_X and C_Y into screen
                        ' coordinates.
                        dc2.DrawLine(P3, C_X + X1, C_Y + Y1, C_X + X2, C_Y + Y2)

                    Next

                End If
            Next
            P3.Dispose()
        End If

        P1 = New System.Drawing.Pen(System.Drawing.Color.Green, CSng(1))
        For i = 1 To NP

            ' Faces whose normal has a negative Z are drawn in solid green. When TWIN is 1, the
            ' face numbered TWIN_NP is left out.
            If (H2(i, 3) < 0 And NOL_MAX(i) > 0 And (TWIN <> 1 Or TWIN_NP <> i)) Then
                For j = 1 To NOL_MAX(i)
                    L = NOL(i, j)
                    k = L1(L)
                    M = L2(L)
                    X1 = SXC_R(k, 1)
                    Y1 = SXC_R(k, 2)
                    Z1 = SXC_R(k, 3)
                    X2 = SXC_R(M, 1)
                    Y2 = SXC_R(M, 2)
                    Z2 = SXC_R(M, 3)
                    dc2.DrawLine(P1, C_X + X1, C_Y + Y1, C_X + X2, C_Y + Y2)
                Next
            End If
        Next
        P1.Dispose()

        '=========================================================================================
        '======= 部材番号を書く ================
        '=========================================================================================
        fnt = New System.Drawing.Font("ＭＳ ゴシック", CSng(10))
        ' WY scales the label offsets. Sign marks sit 11 pixels (220/20) above the face centre and
        ' the digits 5 pixels (100/20) above it, both shifted 10 pixels left, so the marks appear
        ' over the digits.
        WY = 20
        For i = 1 To NP
            ' Only front-facing faces with at least three edges receive a label.
            If H2(i, 3) >= 0 Or NOL_MAX(i) < 3 Then GoTo LST03
            If i = TWIN_NP And TWIN_NP_NOT_DRAW = 1 Then GoTo LST03
            ' With CheckBox3 checked, a face is labelled only when its name differs from the
            ' previous face's name, so consecutive faces sharing a name get one label; for i = 1
            ' this compares against NP_NAME(0).
            If KAN1.CheckBox3.Checked = False Or NP_NAME(i) <> NP_NAME(i - 1) Then
                Poin1.X = (C_X + XAVE(i)) - 200 / WY
                Poin1.Y = (C_Y + YAVE(i)) - 220 / WY
                ' When AD(4), AD(5) and AD(6) equal 90, 90 and 120, za is 1 and the label carries
                ' a third value derived from IHP(i,1)+IHP(i,2) between the second and fourth ones.
                If AD(4) = 90 And AD(5) = 90 And AD(6) = 120 Then
                    za = 1
                Else
                    za = 0
                End If
                If VMODE_3D = 2 Or VMODE_3D = 6 Then
                    ' Any value whose square exceeds 81, that is, an absolute value of 10 or more,
                    ' switches to the wide layout with two character slots per value.
                    If IHP(i, 1) ^ 2 > 81 Or IHP(i, 2) ^ 2 > 81 Or IHP(i, 3) ^ 2 > 81 Or (za = 1 And (IHP(i, 1) + IHP(i, 2)) ^ 2 > 81) Then
                        ' In the wide layout a negative two-digit value gets a full-width dash, a
                        ' negative one-digit value gets a plain dash, and a positive two-digit
                        ' value gets a full-width blank to keep the slots aligned.
                        Buf1 = "          "
                        mozipoin = 1
                        If IHP(i, 1) < 0 Then
                            If IHP(i, 1) ^ 2 > 81 Then
                                Mid(Buf1, mozipoin) = "－"
                            Else
                                Mid(Buf1, mozipoin) = "-"
                            End If
                        ElseIf IHP(i, 1) ^ 2 > 81 Then
                            Mid(Buf1, mozipoin) = "　"
                        End If
                        mozipoin = mozipoin + 2
                        If IHP(i, 2) < 0 Then
                            If IHP(i, 2) ^ 2 > 81 Then
                                Mid(Buf1, mozipoin) = "－"
                            Else
                                Mid(Buf1, mozipoin) = "-"
                            End If
                        ElseIf IHP(i, 2) ^ 2 > 81 Then
                            Mid(Buf1, mozipoin) = "　"
                        End If
                        If za = 1 Then
                            mozipoin = mozipoin + 2
                            ' The derived value is marked when the sum is positive, so the mark
                            ' shows the negated sum: IHP = (1, 2, …) gives the digit 3 with a mark
                            ' above it.
                            If IHP(i, 1) + IHP(i, 2) > 0.0 Then
                                If (IHP(i, 1) + IHP(i, 2)) ^ 2 > 81 Then
                                    Mid(Buf1, mozipoin) = "－"
                                Else
                                    Mid(Buf1, mozipoin) = "-"
                                End If
                            ElseIf (IHP(i, 1) + IHP(i, 2)) ^ 2 > 81 Then
                                Mid(Buf1, mozipoin) = "　"
                            End If
                        End If
                        mozipoin = mozipoin + 2
                        If IHP(i, 3) < 0 Then
                            If IHP(i, 3) ^ 2 > 81 Then
                                Mid(Buf1, mozipoin) = "－"
                            Else
                                Mid(Buf1, mozipoin) = "-"
                            End If
                        ElseIf IHP(i, 3) ^ 2 > 81 Then
                            Mid(Buf1, mozipoin) = "　"
                        End If
                        ' The buffer is cut just past the last slot. With za = 0 that is six
                        ' characters: for (−10, 2, 3) the result is a full-width dash followed by
                        ' blanks, over the digits "10･2･3".
                        mozipoin = mozipoin + 1
                        Buf1 = Strings.Left(Buf1, mozipoin)
                    Else
                        ' In the compact layout each value takes a single character position, and
                        ' the dash goes over the matching digit.
                        If za = 1 Then
                            Buf1 = "    "
                            If IHP(i, 1) < 0 Then Mid(Buf1, 1) = "-"
                            If IHP(i, 2) < 0 Then Mid(Buf1, 2) = "-"
                            If IHP(i, 1) + IHP(i, 2) > 0.0 Then Mid(Buf1, 3) = "-"
                            If IHP(i, 3) < 0 Then Mid(Buf1, 4) = "-"
                        Else
                            Buf1 = "   "
                            If IHP(i, 1) < 0 Then Mid(Buf1, 1) = "-"
                            If IHP(i, 2) < 0 Then Mid(Buf1, 2) = "-"
                            If IHP(i, 3) < 0 Then Mid(Buf1, 3) = "-"
                        End If
                    End If
                    dc2.DrawString(Buf1, fnt, System.Drawing.Brushes.Blue, Poin1)
                End If
                Poin1.X = (C_X + XAVE(i)) - 200 / WY
                Poin1.Y = (C_Y + YAVE(i)) - 100 / WY
                If VMODE_3D = 2 Or VMODE_3D = 6 Then
                    If IHP(i, 1) ^ 2 > 81 Or IHP(i, 2) ^ 2 > 81 Or IHP(i, 3) ^ 2 > 81 Or (za = 1 And (IHP(i, 1) + IHP(i, 2)) ^ 2 > 81) Then
                        If za = 1 Then
                            ' Math.Sqrt of a square gives the absolute value, so only magnitudes
                            ' are printed and the signs come from the marks line above. In the
                            ' wide layout the values are separated by "･".
                            Buf1 = Math.Sqrt(IHP(i, 1) ^ 2) & "･" & Math.Sqrt(IHP(i, 2) ^ 2) & "･" & Math.Sqrt((IHP(i, 1) + IHP(i, 2)) ^ 2) & "･" & Math.Sqrt(IHP(i, 3) ^ 2)
                        Else
                            Buf1 = Math.Sqrt(IHP(i, 1) ^ 2) & "･" & Math.Sqrt(IHP(i, 2) ^ 2) & "･" & Math.Sqrt(IHP(i, 3) ^ 2)
                        End If
                    Else
                        If za = 1 Then
                            Buf1 = Math.Sqrt(IHP(i, 1) ^ 2) & Math.Sqrt(IHP(i, 2) ^ 2) & Math.Sqrt((IHP(i, 1) + IHP(i, 2)) ^ 2) & Math.Sqrt(IHP(i, 3) ^ 2)
                        Else
                            Buf1 = Math.Sqrt(IHP(i, 1) ^ 2) & Math.Sqrt(IHP(i, 2) ^ 2) & Math.Sqrt(IHP(i, 3) ^ 2)
                        End If
                    End If
                    dc2.DrawString(Buf1, fnt, System.Drawing.Brushes.Blue, Poin1)
                End If
                ' Modes 3 and 7 print the face name at the digit position instead of values.
                If VMODE_3D = 3 Or VMODE_3D = 7 Then
                    dc2.DrawString(NP_NAME(i), fnt, System.Drawing.Brushes.Blue, Poin1)
                End If
            End If
            ' Modes 4 and 8 print the face's index. This runs outside the name check, so faces
            ' skipped because of a repeated name still get their number.
            If VMODE_3D = 4 Or VMODE_3D = 8 Then
                Poin1.X = (C_X + XAVE(i)) - 200 / WY
                Poin1.Y = (C_Y + YAVE(i)) - 100 / WY
                dc2.DrawString(CStr(i), fnt, System.Drawing.Brushes.Blue, Poin1)
            End If
LST03:
        Next

        fnt.Dispose()
        ' The axes are drawn last, so they are painted over the outline and labels.
        If asw <> 0 Then SUB_AXIS_DRAW(dc2)

    End Sub

End Class
