' Draws a polyhedron's faces and their index labels onto a supplied Graphics surface, projecting
' shared 3-D vertex coordinates onto the XY plane. For each face it first gathers the edges whose
' two endpoints both match the face's corner points, and averages those endpoints into a face
' centre. It then builds a normal from two edges that meet at a vertex, flipping it to point away
' from the mean of all face centres. The sign of that normal's Z component splits faces into those
' drawn dashed (view modes 1 to 4 only) and those drawn solid green, and only the solid ones get
' labels. Depending on the view mode, a label is index text with minus marks set above the digits,
' a face name or a face number, and the axes are drawn last when asw is nonzero.
Option Strict Off
Option Explicit On
Partial Public Class Graphic
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Obj is the surface drawn on; asw = 0 forces a form refresh and skips the axis drawing at the
	''' end.
	''' </summary>
	Public Sub SUB_DRAW2_A_R1X(ByVal asw As Integer, ByVal Obj As System.Drawing.Graphics)
		Dim NP3, NL3, NC3, NCC, L1P, L2P, L1N, L2N, NCP, NcN, IND As Object
		Dim X1N, X2N, Y1N, Y2N, Z1N, Z2N As Object
		Dim Nd As Object
		Dim AX, AY, AZ As Object
		Dim MRC As System.Drawing.Graphics
		Dim MPEN As System.Drawing.Pen
		Dim IHP_LEN2 As Object
		Dim MFonts As System.Drawing.Font
		Dim MV0 As System.Drawing.PointF
        Dim NP4, NC4, NC5, Str3 As Object
        Dim MPEN5 As System.Drawing.Pen

        ' Returns before recomputing NOL, XAVE and the normals, so those arrays keep whatever an
        ' earlier call left in them.
        If KAN3_EXIST = 0 Then Exit Sub

        MRC = Obj

        For NP3 = 1 To NP

            ' NOL_MAX and the centre sums are reset here because the arrays are shared and outlive
            ' each call.
            NC3 = 0
            NOL_MAX(NP3) = 0
            XAVE(NP3) = 0
            YAVE(NP3) = 0
            ZAVE(NP3) = 0

            For NL3 = 1 To NL
                L1P = L1(NL3)
                L2P = L2(NL3)

                '線分(L3)の座標値
                X1 = SXC_R(L1P, 1)
                Y1 = SXC_R(L1P, 2)
                Z1 = SXC_R(L1P, 3)
                X2 = SXC_R(L2P, 1)
                Y2 = SXC_R(L2P, 2)
                Z2 = SXC_R(L2P, 3)

                ' NCP counts how many of this edge's two endpoints coincide with a corner of the
                ' face, each coordinate compared by squared difference against EPS2.
                NCP = 0
                For NCC = 1 To NNCP(NP3)

                    NcN = NOC(NP3, NCC)
                    X1N = SXC_R(NcN, 1)
                    Y1N = SXC_R(NcN, 2)
                    Z1N = SXC_R(NcN, 3)

                    If ((X1N - X1) ^ 2 < EPS2 And (Y1N - Y1) ^ 2 < EPS2 And (Z1N - Z1) ^ 2 < EPS2) Then
                        NCP = NCP + 1
                    End If
                    If ((X1N - X2) ^ 2 < EPS2 And (Y1N - Y2) ^ 2 < EPS2 And (Z1N - Z2) ^ 2 < EPS2) Then
                        NCP = NCP + 1
                    End If

                Next NCC

                ' Exactly two matches assigns the edge to the face; its endpoints are added to the
                ' centre sums.
                If (NCP = 2) Then
                    NC3 = NC3 + 1
                    NOL(NP3, NC3) = NL3
                    NOL_MAX(NP3) = NC3
                    XAVE(NP3) = XAVE(NP3) + X1 + X2
                    YAVE(NP3) = YAVE(NP3) + Y1 + Y2
                    ZAVE(NP3) = ZAVE(NP3) + Z1 + Z2
                End If

            Next NL3

            ' Each edge adds two endpoints, so the sum is divided by 2*NC3; a square face with 4
            ' edges adds 8 endpoints, each corner twice, giving the corner mean. A face with no
            ' edges keeps the centre (0,0,0).
            If (NC3 <> 0) Then
                XAVE(NP3) = XAVE(NP3) / (2 * NC3)
                YAVE(NP3) = YAVE(NP3) / (2 * NC3)
                ZAVE(NP3) = ZAVE(NP3) / (2 * NC3)
            End If
        Next NP3

        ' The reference point is the mean of the face centres; faces without edges still count in
        ' NP and pull it toward the origin.
        AX = 0
        AY = 0
        AZ = 0
        For NP3 = 1 To NP
            AX = AX + XAVE(NP3)
            AY = AY + YAVE(NP3)
            AZ = AZ + ZAVE(NP3)
        Next NP3
        AX = AX / NP
        AY = AY / NP
        AZ = AZ / NP

        ' Starts from the face's first edge and looks for a later edge sharing one of its endpoint
        ' indices (matched by index, not by coordinates).
        For NP3 = 1 To NP
            Nd = NOL(NP3, 1)
            L1P = L1(Nd)
            L2P = L2(Nd)
            X1 = SXC_R(L1P, 1)
            Y1 = SXC_R(L1P, 2)
            Z1 = SXC_R(L1P, 3)
            X2 = SXC_R(L2P, 1)
            Y2 = SXC_R(L2P, 2)
            Z2 = SXC_R(L2P, 3)

            For NC3 = 2 To NOL_MAX(NP3)
                Nd = NOL(NP3, NC3)
                L1N = L1(Nd)
                L2N = L2(Nd)
                X1N = SXC_R(L1N, 1)
                Y1N = SXC_R(L1N, 2)
                Z1N = SXC_R(L1N, 3)
                X2N = SXC_R(L2N, 1)
                Y2N = SXC_R(L2N, 2)
                Z2N = SXC_R(L2N, 3)
                ' H1 is the shared vertex relative to the reference point; H2 is the cross product
                ' of the two edges, each taken as pointing away from the shared vertex. The four
                ' branches differ only in which endpoints are shared, which decides how each edge
                ' vector is reversed.
                If (L1P = L1N) Then
                    H1(NP3, 1) = X1 - AX
                    H1(NP3, 2) = Y1 - AY
                    H1(NP3, 3) = Z1 - AZ
                    H2(NP3, 1) = (Y2 - Y1) * (Z2N - Z1N) - (Z2 - Z1) * (Y2N - Y1N)
                    H2(NP3, 2) = (Z2 - Z1) * (X2N - X1N) - (X2 - X1) * (Z2N - Z1N)
                    H2(NP3, 3) = (X2 - X1) * (Y2N - Y1N) - (Y2 - Y1) * (X2N - X1N)
                    Exit For
                ElseIf (L2P = L1N) Then
                    H1(NP3, 1) = X2 - AX
                    H1(NP3, 2) = Y2 - AY
                    H1(NP3, 3) = Z2 - AZ
                    H2(NP3, 1) = (Y1 - Y2) * (Z2N - Z1N) - (Z1 - Z2) * (Y2N - Y1N)
                    H2(NP3, 2) = (Z1 - Z2) * (X2N - X1N) - (X1 - X2) * (Z2N - Z1N)
                    H2(NP3, 3) = (X1 - X2) * (Y2N - Y1N) - (Y1 - Y2) * (X2N - X1N)
                    Exit For
                ElseIf (L1P = L2N) Then
                    H1(NP3, 1) = X1 - AX
                    H1(NP3, 2) = Y1 - AY
                    H1(NP3, 3) = Z1 - AZ
                    H2(NP3, 1) = (Y2 - Y1) * (Z1N - Z2N) - (Z2 - Z1) * (Y1N - Y2N)
                    H2(NP3, 2) = (Z2 - Z1) * (X1N - X2N) - (X2 - X1) * (Z1N - Z2N)
                    H2(NP3, 3) = (X2 - X1) * (Y1N - Y2N) - (Y2 - Y1) * (X1N - X2N)
                    Exit For
                ElseIf (L2P = L2N) Then
                    H1(NP3, 1) = X2 - AX
                    H1(NP3, 2) = Y2 - AY
                    H1(NP3, 3) = Z2 - AZ
                    H2(NP3, 1) = (Y1 - Y2) * (Z1N - Z2N) - (Z1 - Z2) * (Y1N - Y2N)
                    H2(NP3, 2) = (Z1 - Z2) * (X1N - X2N) - (X1 - X2) * (Z1N - Z2N)
                    H2(NP3, 3) = (X1 - X2) * (Y1N - Y2N) - (Y1 - Y2) * (X1N - X2N)
                    Exit For
                End If
            Next NC3

            ' |H1+H2|² − |H1−H2|² equals 4·(H1·H2), so IND < IHP_LEN2 means the normal points back
            ' toward the reference point. For example, H1=(1,0,0) and H2=(−2,0,0) give 1 < 9, and
            ' H2 becomes (2,0,0).
            IND = (H1(NP3, 1) + H2(NP3, 1)) ^ 2 + _
                  (H1(NP3, 2) + H2(NP3, 2)) ^ 2 + _
                  (H1(NP3, 3) + H2(NP3, 3)) ^ 2
            IHP_LEN2 = (H1(NP3, 1) - H2(NP3, 1)) ^ 2 + _
                       (H1(NP3, 2) - H2(NP3, 2)) ^ 2 + _
                       (H1(NP3, 3) - H2(NP3, 3)) ^ 2

            If (IND < IHP_LEN2) Then
                H2(NP3, 3) = -H2(NP3, 3)
                H2(NP3, 2) = -H2(NP3, 2)
                H2(NP3, 1) = -H2(NP3, 1)
            End If
        Next NP3

        If (asw = 0 Or TWIN = 0) Then Me.Refresh()

        ' Faces whose normal has Z ≥ 0 are drawn dashed in aqua, and only in view modes 1 to 4.
        If (1 <= VMODE_3D And VMODE_3D <= 4) Then
            MPEN5 = New System.Drawing.Pen(System.Drawing.Color.Aqua, 1.0!)
            For NP3 = 1 To NP
                If Not (H2(NP3, 3) >= 0 And NOL_MAX(NP3) > 0) Then GoTo Cont_6
                For NC3 = 1 To NOL_MAX(NP3)
                    Nd = NOL(NP3, NC3)
                    L1P = L1(Nd)
                    L2P = L2(Nd)
                    X1 = SXC_R(L1P, 1)
                    Y1 = SXC_R(L1P, 2)
                    Z1 = SXC_R(L1P, 3)
                    X2 = SXC_R(L2P, 1)
                    Y2 = SXC_R(L2P, 2)
                    Z2 = SXC_R(L2P, 3)
                    MPEN5.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
                    ' Z is dropped; C_X and C_Y shift the projected points to the drawing origin.
                    MRC.DrawLine(MPEN5, C_X + X1, C_Y + Y1, C_X + X2, C_Y + Y2)
                Next NC3
Cont_6:
            Next NP3
            MPEN5.Dispose()
        End If

        MPEN = New System.Drawing.Pen(System.Drawing.Color.Green, 1.0!)
        For NP3 = 1 To NP
            ' Faces with normal Z < 0 are drawn solid, except face TWIN_NP while TWIN = 1.
            If ((H2(NP3, 3) < 0 And NOL_MAX(NP3) > 0) And (TWIN <> 1 Or TWIN_NP <> NP3)) Then
                For NC3 = 1 To NOL_MAX(NP3)
                    Nd = NOL(NP3, NC3)
                    L1P = L1(Nd)
                    L2P = L2(Nd)
                    X1 = SXC_R(L1P, 1)
                    Y1 = SXC_R(L1P, 2)
                    Z1 = SXC_R(L1P, 3)
                    X2 = SXC_R(L2P, 1)
                    Y2 = SXC_R(L2P, 2)
                    Z2 = SXC_R(L2P, 3)
                    MRC.DrawLine(MPEN, C_X + X1, C_Y + Y1, C_X + X2, C_Y + Y2)
                Next NC3
            End If
        Next NP3
        MPEN.Dispose()

        MFonts = New System.Drawing.Font("ＭＳ ゴシック", 10.0!)

        ' NC4 = 20 turns the offsets into 10, 11 and 5 pixels, so the mark line sits at (−10, −11)
        ' from the face centre and the digit line at (−10, −5).
        NC4 = 20
        For NP4 = 1 To NP

            ' Only solid-drawn faces with at least 3 edges are labelled; face TWIN_NP is skipped
            ' when TWIN_NP_NOT_DRAW = 1.
            If (H2(NP4, 3) >= 0 Or NOL_MAX(NP4) < 3) OrElse (NP4 = TWIN_NP And TWIN_NP_NOT_DRAW = 1) Then GoTo Cont_13

            ' While CheckBox3 is checked, a face whose name equals the previous face's name gets
            ' no index or name label; the first face compares against NP_NAME(0).
            If (KAN1.CheckBox3.Checked = False Or NP_NAME(NP4) <> NP_NAME(NP4 - 1)) Then

                MV0.X = CSng(C_X + XAVE(NP4) - 200 / NC4)
                MV0.Y = CSng(C_Y + YAVE(NP4) - 220 / NC4)

                ' With AD(4..6) equal to 90, 90 and 120, NC5 = 1 adds a third index derived from
                ' the sum of the first two.
                If (AD(4) = 90 And AD(5) = 90 And AD(6) = 120) Then
                    NC5 = 1
                Else
                    NC5 = 0
                End If

                If (VMODE_3D = 0 Or VMODE_3D = 2 Or VMODE_3D = 6) Then
                    ' This line holds only minus marks to sit over the digits below. If any shown
                    ' index exceeds 9 in magnitude (square > 81), each index gets two character
                    ' slots.
                    If (IHP(NP4, 1) ^ 2 > 81 Or IHP(NP4, 2) ^ 2 > 81 Or IHP(NP4, 3) ^ 2 > 81 Or _
                        (NC5 = 1 And (IHP(NP4, 1) + IHP(NP4, 2)) ^ 2 > 81)) Then
                        Str3 = "          "
                        Nd = 1
                        If (IHP(NP4, 1) < 0) Then
                            If (IHP(NP4, 1) ^ 2 > 81) Then
                                ' A full-width minus sits over a two-digit value and a half-width
                                ' one over a single digit. A full-width space pads a positive
                                ' two-digit value so the later marks stay aligned.
                                Mid(Str3, Nd) = "－"
                            Else
                                Mid(Str3, Nd) = "-"
                            End If
                        ElseIf (IHP(NP4, 1) ^ 2 > 81) Then
                            Mid(Str3, Nd) = "　"
                        End If
                        Nd = Nd + 2
                        If (IHP(NP4, 2) < 0) Then
                            If (IHP(NP4, 2) ^ 2 > 81) Then
                                Mid(Str3, Nd) = "－"
                            Else
                                Mid(Str3, Nd) = "-"
                            End If
                        ElseIf (IHP(NP4, 2) ^ 2 > 81) Then
                            Mid(Str3, Nd) = "　"
                        End If

                        If (NC5 = 1) Then
                            Nd = Nd + 2
                            ' The extra index is marked negative when the sum is positive, so it
                            ' stands for −(IHP1 + IHP2).
                            If (IHP(NP4, 1) + IHP(NP4, 2) > 0) Then
                                If ((IHP(NP4, 1) + IHP(NP4, 2)) ^ 2 > 81) Then
                                    Mid(Str3, Nd) = "－"
                                Else
                                    Mid(Str3, Nd) = "-"
                                End If
                            ElseIf ((IHP(NP4, 1) + IHP(NP4, 2)) ^ 2 > 81) Then
                                Mid(Str3, Nd) = "　"
                            End If
                        End If

                        Nd = Nd + 2
                        If (IHP(NP4, 3) < 0) Then
                            If (IHP(NP4, 3) ^ 2 > 81) Then
                                Mid(Str3, Nd) = "－"
                            Else
                                Mid(Str3, Nd) = "-"
                            End If
                        ElseIf (IHP(NP4, 3) ^ 2 > 81) Then
                            Mid(Str3, Nd) = "　"
                        End If

                        ' For example, indices (10, −2, 1) without NC5 put a full-width space at 1
                        ' and "-" at 3, leave 5 blank, and keep the first 6 characters.
                        Nd = Nd + 1
                        Str3 = Strings.Left(Str3, Nd)
                        MRC.DrawString(Str3, MFonts, System.Drawing.Brushes.Blue, MV0)
                    Else
                        ' With single-digit values there is one slot per index, so each mark lines
                        ' up over one digit in the line below.
                        If (NC5 = 1) Then
                            Str3 = "    "
                            If (IHP(NP4, 1) < 0) Then Mid(Str3, 1) = "-"
                            If (IHP(NP4, 2) < 0) Then Mid(Str3, 2) = "-"
                            If (IHP(NP4, 1) + IHP(NP4, 2) > 0) Then Mid(Str3, 3) = "-"
                            If (IHP(NP4, 3) < 0) Then Mid(Str3, 4) = "-"
                        Else
                            Str3 = "   "
                            If (IHP(NP4, 1) < 0) Then Mid(Str3, 1) = "-"
                            If (IHP(NP4, 2) < 0) Then Mid(Str3, 2) = "-"
                            If (IHP(NP4, 3) < 0) Then Mid(Str3, 3) = "-"
                        End If

                        MRC.DrawString(Str3, MFonts, System.Drawing.Brushes.Blue, MV0)
                    End If

                End If

                MV0.X = CSng(C_X + XAVE(NP4) - 200 / NC4)
                MV0.Y = CSng(C_Y + YAVE(NP4) - 100 / NC4)

                If (VMODE_3D = 0 Or VMODE_3D = 2 Or VMODE_3D = 6) Then
                    If (IHP(NP4, 1) ^ 2 > 81 Or IHP(NP4, 2) ^ 2 > 81 Or _
                        IHP(NP4, 3) ^ 2 > 81 Or _
                        (NC5 = 1 And (IHP(NP4, 1) + IHP(NP4, 2)) ^ 2 > 81)) Then
                        If (NC5 = 1) Then
                            ' Math.Sqrt of a square gives the absolute value; the signs come only
                            ' from the marks above. The "･" separators keep multi-digit values
                            ' apart, e.g. (10, −2, 1) gives "10･2･1".
                            Str3 = Math.Sqrt(IHP(NP4, 1) ^ 2) & "･" & Math.Sqrt(IHP(NP4, 2) ^ 2) & _
                            "･" & Math.Sqrt((IHP(NP4, 1) + IHP(NP4, 2)) ^ 2) & "･" & Math.Sqrt(IHP(NP4, 3) ^ 2)
                        Else
                            Str3 = Math.Sqrt(IHP(NP4, 1) ^ 2) & "･" & Math.Sqrt(IHP(NP4, 2) ^ 2) & _
                                   "･" & Math.Sqrt(IHP(NP4, 3) ^ 2)
                        End If
                    Else
                        ' Single digits are run together, e.g. (1, −1, 0) gives "110" under the
                        ' marks " - ".
                        If (NC5 = 1) Then
                            Str3 = Math.Sqrt(IHP(NP4, 1) ^ 2) & Math.Sqrt(IHP(NP4, 2) ^ 2) & _
                            Math.Sqrt((IHP(NP4, 1) + IHP(NP4, 2)) ^ 2) & Math.Sqrt(IHP(NP4, 3) ^ 2)
                        Else
                            Str3 = Math.Sqrt(IHP(NP4, 1) ^ 2) & Math.Sqrt(IHP(NP4, 2) ^ 2) & _
                                   Math.Sqrt(IHP(NP4, 3) ^ 2)
                        End If
                    End If

                    MRC.DrawString(Str3, MFonts, System.Drawing.Brushes.Blue, MV0)

                End If
                ' In view modes 3 and 7 the face name takes the digit-line position.
                If (VMODE_3D = 3 Or VMODE_3D = 7) Then MRC.DrawString(NP_NAME(NP4), MFonts, System.Drawing.Brushes.Blue, MV0)
            End If
            ' The face number is placed outside the CheckBox3 test, so in modes 4 and 8 it appears
            ' even for faces whose names repeat.
            MV0.X = CSng(C_X + XAVE(NP4) - 200 / NC4)
            MV0.Y = CSng(C_Y + YAVE(NP4) - 100 / NC4)
            If (VMODE_3D = 4 Or VMODE_3D = 8) Then MRC.DrawString(NP4, MFonts, System.Drawing.Brushes.Blue, MV0)
Cont_13:
        Next NP4

        MFonts.Dispose()

        ' Axes are drawn only when asw is nonzero.
        If (asw = 0) Then Exit Sub
        SUB_AXIS_DRAW(MRC)

    End Sub
End Class
