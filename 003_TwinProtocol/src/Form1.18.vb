' Mirrors the whole model across the plane of a chosen face to build a twin. The face number is
' read from TextBox5, every vertex is reflected through the plane given by that face's point H1
' and normal H2, and the reflected vertices are appended as new triangular faces with their own
' lines, points and outward normals. Depending on CheckBox13, the original and mirrored face lists
' are either merged, dropping each face whose "[i]" appears in TextBox5, or the mirror replaces
' the original. Afterwards the shared tables are rebuilt through Make_LN_FLG and H2_make, the view
' angles in AXI are derived from CGZ, and the model is redrawn before Make_Twin or MenuItem5_Click
' runs and the handler re-enters itself.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim knum
        knum = 0
        Dim NP3
        ' TextBox5 is read as "[k]...". For "[12][5]" the first "]" is at position 4, and Mid of
        ' "[12" from 2 gives 12. A non-numeric entry leaves knum at 0.
        NP3 = InStr(TextBox5.Text, "]")
        If NP3 > 2 AndAlso IsNumeric(Mid(Microsoft.VisualBasic.Left(TextBox5.Text, NP3 - 1), 2)) Then
            knum = CInt(Mid(Microsoft.VisualBasic.Left(TextBox5.Text, NP3 - 1), 2))

        End If

        ' Stops with a beep unless knum names an existing face from 1 to NP; a missing or
        ' non-numeric entry gives 0 and ends here.
        If NP < 1 Or knum < 1 Or NP < knum Then
            BeepB()
            Exit Sub

        End If

        ' 平行移動をする

        Call H2_make()
        Dim XS, YS, RTT, dd2
        Dim i, j


        For i = 1 To NC
            For j = 1 To 3

                ' Shifts every vertex so that the point H1(knum) on the chosen plane becomes the
                ' origin, so the reflection can be taken through a plane passing through the
                ' origin.
                SXC_R(i, j) = XC(i, j) - H1(knum, j)
            Next j
        Next i


        ' RTT is the length of the normal's XY part; it is zero when the normal points along Z,
        ' and then both Z rotations are skipped.
        RTT = Math.Sqrt(H2(knum, 1) ^ 2 + H2(knum, 2) ^ 2) ' XY平面上に投影する

        If RTT > EPS Then
            For i = 1 To NC

                ' Rotates about Z so that the normal lands in the YZ plane: for H2 = (h1,h2,h3),
                ' XS = h1*h2 - h2*h1 = 0 and YS = (h1²+h2²)/RTT = RTT. For example, normal (3,4,0)
                ' gives RTT = 5 and becomes (0,5,0).
                XS = (SXC_R(i, 1) * H2(knum, 2) - SXC_R(i, 2) * H2(knum, 1)) / RTT
                YS = (SXC_R(i, 1) * H2(knum, 1) + SXC_R(i, 2) * H2(knum, 2)) / RTT
                SXC_R(i, 1) = XS
                SXC_R(i, 2) = YS
            Next i

        End If
        dd2 = Math.Sqrt(H2(knum, 1) ^ 2 + H2(knum, 2) ^ 2 + H2(knum, 3) ^ 2)
        'XY軸上への投影ができない(XY軸上にある)ときはXZ軸上に投影する
        If dd2 > EPS Then 'Rounddownはだめ

            For i = 1 To NC

                ' Rotates about X to bring the normal onto the Y axis: (0, RTT, h3) gives XS =
                ' (RTT²+h3²)/dd2 = dd2 and YS = 0, so the normal becomes (0, dd2, 0).
                XS = (SXC_R(i, 2) * RTT + SXC_R(i, 3) * H2(knum, 3)) / dd2
                YS = (-SXC_R(i, 2) * H2(knum, 3) + SXC_R(i, 3) * RTT) / dd2

                SXC_R(i, 2) = XS
                SXC_R(i, 3) = YS
            Next i
        End If

        '       これでできたかと思ったが違うらしい


        For i = 1 To NC
            ' With the plane normal on the Y axis, negating Y reflects each vertex through the
            ' plane; the rotations before and after only carry the plane to the XZ plane and back.
            SXC_R(i, 2) = -SXC_R(i, 2)
        Next i

        If dd2 > EPS Then
            For i = 1 To NC

                ' Undoes the X rotation above with the transposed matrix, which swaps the sign of
                ' the h3 terms.
                XS = (SXC_R(i, 2) * RTT - SXC_R(i, 3) * H2(knum, 3)) / dd2 'dd2に戻す←長さが0にならない
                YS = (SXC_R(i, 2) * H2(knum, 3) + SXC_R(i, 3) * RTT) / dd2

                SXC_R(i, 2) = XS
                SXC_R(i, 3) = YS
            Next i


        End If
        Dim NL2

        If RTT > EPS Then
            For i = 1 To NC

                ' Undoes the first Z rotation with its transposed matrix, restoring the original
                ' orientation before the shift is reversed.
                XS = (SXC_R(i, 1) * H2(knum, 2) + SXC_R(i, 2) * H2(knum, 1)) / RTT
                YS = (-SXC_R(i, 1) * H2(knum, 1) + SXC_R(i, 2) * H2(knum, 2)) / RTT
                SXC_R(i, 1) = XS
                SXC_R(i, 2) = YS
            Next i
        End If

        '平行移動をもとにもどす　符号反転
        For i = 1 To NC
            For j = 1 To 3
                SXC_R(i, j) = SXC_R(i, j) + H1(knum, j)
            Next j
        Next i

        ' New lines are numbered from NL + 1 and new vertices from NC + 1; NC2 holds the old
        ' count, so NC - NC2 walks SXC_R from 1 upward.
        NL2 = NL + 1
        Dim NC2
        Dim Ha
        NC2 = NC

        ' Each face i takes the next three reflected vertices a, b and c and gets lines a→b, b→c
        ' and c→a, stored in NOL(NP + i), so this loop reads 3*NP entries of SXC_R in order.
        For i = 1 To NP ' 頂点を追加する
            NC = NC + 1
            XC(NC, 1) = SXC_R(NC - NC2, 1)
            XC(NC, 2) = SXC_R(NC - NC2, 2)
            XC(NC, 3) = SXC_R(NC - NC2, 3)
            L1(NL2) = NC
            L2(NL2 + 2) = NC '追加した頂点
            NC = NC + 1
            XC(NC, 1) = SXC_R(NC - NC2, 1)
            XC(NC, 2) = SXC_R(NC - NC2, 2)
            XC(NC, 3) = SXC_R(NC - NC2, 3)
            L2(NL2) = NC
            L1(NL2 + 1) = NC

            NC = NC + 1
            XC(NC, 1) = SXC_R(NC - NC2, 1)
            XC(NC, 2) = SXC_R(NC - NC2, 2)
            XC(NC, 3) = SXC_R(NC - NC2, 3)
            L2(NL2 + 1) = NC
            L1(NL2 + 2) = NC
            NOL(NP + i, 1) = NL2
            NOL(NP + i, 2) = NL2 + 1
            NOL(NP + i, 3) = NL2 + 2

            NL2 = NL2 + 3
        Next i

        Dim KK
        Dim x3, y3, z3, X4, Y4, Z4
        Dim Z11

        For KK = 1 To NP 'Lineの直交軸を求める　分割していく

            Ha = NOL(NP + KK, 1) 'Lineに対応する頂点群

            Z11 = L1(Ha)
            Dim Z22
            Z22 = L2(Ha)

            X1 = XC(Z11, 1)
            Y1 = XC(Z11, 2)
            Z1 = XC(Z11, 3)
            X2 = XC(Z22, 1)
            Y2 = XC(Z22, 2)
            Z2 = XC(Z22, 3)

            For j = 2 To 3
                Ha = NOL(NP + KK, j) 'J_NO番目の追加するLineに対応する頂点群
                Dim Z11w
                Z11w = L1(Ha)
                Dim Z22w
                Z22w = L2(Ha)

                x3 = XC(Z11w, 1)
                y3 = XC(Z11w, 2)
                z3 = XC(Z11w, 3)
                X4 = XC(Z22w, 1)
                Y4 = XC(Z22w, 2)
                Z4 = XC(Z22w, 3)

                ' 2本のlineに共通の頂点があることを条件とする

                If Z11 = Z11w Then
                    H1(NP + KK, 1) = X1
                    H1(NP + KK, 2) = Y1
                    H1(NP + KK, 3) = Z1 '高さ
                    H2(NP + KK, 1) = (Y2 - Y1) * (Z4 - z3) - (Z2 - Z1) * (Y4 - y3)
                    H2(NP + KK, 2) = (Z2 - Z1) * (X4 - x3) - (X2 - X1) * (Z4 - z3)
                    H2(NP + KK, 3) = (X2 - X1) * (Y4 - y3) - (Y2 - Y1) * (X4 - x3)
                    Exit For
                End If

                If Z22 = Z11w Then
                    H1(NP + KK, 1) = X2
                    H1(NP + KK, 2) = Y2
                    H1(NP + KK, 3) = Z2 '高さ
                    H2(NP + KK, 1) = (Y1 - Y2) * (Z4 - z3) - (Z1 - Z2) * (Y4 - y3)
                    H2(NP + KK, 2) = (Z1 - Z2) * (X4 - x3) - (X1 - X2) * (Z4 - z3)
                    H2(NP + KK, 3) = (X1 - X2) * (Y4 - y3) - (Y1 - Y2) * (X4 - x3)
                    Exit For
                End If


                If Z11 = Z22w Then
                    H1(NP + KK, 1) = X1
                    H1(NP + KK, 2) = Y1
                    H1(NP + KK, 3) = Z1 '高さ
                    H2(NP + KK, 1) = (Y2 - Y1) * (z3 - Z4) - (Z2 - Z1) * (y3 - Y4)
                    H2(NP + KK, 2) = (Z2 - Z1) * (x3 - X4) - (X2 - X1) * (z3 - Z4)
                    H2(NP + KK, 3) = (X2 - X1) * (y3 - Y4) - (Y2 - Y1) * (x3 - X4)
                    Exit For
                End If


                If Z22 = Z22w Then
                    H1(NP + KK, 1) = X2
                    H1(NP + KK, 2) = Y2
                    H1(NP + KK, 3) = Z2 '高さ
                    H2(NP + KK, 1) = (Y1 - Y2) * (z3 - Z4) - (Z1 - Z2) * (y3 - Y4)
                    H2(NP + KK, 2) = (Z1 - Z2) * (x3 - X4) - (X1 - X2) * (z3 - Z4)
                    H2(NP + KK, 3) = (X1 - X2) * (y3 - Y4) - (Y1 - Y2) * (x3 - X4)
                    Exit For
                End If

            Next j

            Dim RR
            ' Scales the normal to length 100 when it is longer; a shorter normal keeps its length
            ' because RR is held at 1. For example, (0,0,300) gives RR = 3 and becomes (0,0,100),
            ' while (0,0,50) is left unchanged.
            RR = Math.Sqrt(H2(NP + KK, 1) ^ 2 + H2(NP + KK, 2) ^ 2 + H2(NP + KK, 3) ^ 2) / 100
            If RR < 1 Then
                RR = 1
            End If
            H2(NP + KK, 1) = H2(NP + KK, 1) / RR
            H2(NP + KK, 2) = H2(NP + KK, 2) / RR
            H2(NP + KK, 3) = H2(NP + KK, 3) / RR
            Dim d1, d2
            d1 = H1(NP + KK, 1) + H2(NP + KK, 1)
            d2 = H1(NP + KK, 2) + H2(NP + KK, 2)
            Dim d3
            d3 = H1(NP + KK, 3) + H2(NP + KK, 3)
            Dim ds, ds1, ds2
            ds1 = H1(NP + KK, 1) - H2(NP + KK, 1)
            ds2 = H1(NP + KK, 2) - H2(NP + KK, 2)
            Dim ds3
            ds3 = H1(NP + KK, 3) - H2(NP + KK, 3)
            ' ds - ds0 equals 4 times H1·H2, so the flip happens when the normal points back
            ' toward the origin side. For example, H1 = (0,0,10) and H2 = (0,0,-100) give ds =
            ' 8100 and ds0 = 12100, so H2 becomes (0,0,100).
            ds = d1 ^ 2 + d2 ^ 2 + d3 ^ 2
            Dim ds0
            ds0 = ds1 ^ 2 + ds2 ^ 2 + ds3 ^ 2
            If ds < ds0 Then
                H2(NP + KK, 3) = -H2(NP + KK, 3)
                H2(NP + KK, 2) = -H2(NP + KK, 2)
                H2(NP + KK, 1) = -H2(NP + KK, 1)
            End If
            VH(NP + KK, 1) = H2(NP + KK, 1)
            VH(NP + KK, 2) = H2(NP + KK, 2)
            VH(NP + KK, 3) = H2(NP + KK, 3)
        Next KK
        ' These scratch tables are Integer, so the CInt calls round every kept normal to whole
        ' numbers, the original normals as well as the mirrored ones.
        Dim NOLW(100000, 3) As Integer
        Dim N2Z(100000, 3) As Integer

        Dim VHZ(100000, 3) As Integer

        Dim NL22 'True Lineの数
        ' 四角錐をどちらも使う
        If CheckBox13.Checked = False Then

            NL22 = 0

            For i = 1 To NP
                ' A face is dropped when TextBox5 contains "[i]"; the brackets keep "[12]" from
                ' matching i = 1. The same test drops the mirror copies in the second pass, so
                ' "[3]" removes face 3 and its reflection.
                If InStr(TextBox5.Text, "[" & i & "]") = 0 Then

                    NL22 = NL22 + 1
                    NOLW(NL22, 1) = NOL(i, 1)
                    NOLW(NL22, 2) = NOL(i, 2)
                    NOLW(NL22, 3) = NOL(i, 3)
                    N2Z(NL22, 1) = CInt(H2(i, 1))
                    N2Z(NL22, 2) = CInt(H2(i, 2))
                    N2Z(NL22, 3) = CInt(H2(i, 3))
                    VHZ(NL22, 1) = CInt(VH(i, 1))
                    VHZ(NL22, 2) = CInt(VH(i, 2))
                    VHZ(NL22, 3) = CInt(VH(i, 3))

                End If
            Next i

            ' Copying back in place works because every kept original face was read into NOLW
            ' first, and NL22 never exceeds NP.
            For i = 1 To NL22
                NOL(i, 1) = NOLW(i, 1)
                NOL(i, 2) = NOLW(i, 2)
                NOL(i, 3) = NOLW(i, 3)
                H2(i, 1) = N2Z(i, 1)
                H2(i, 2) = N2Z(i, 2)

                H2(i, 3) = N2Z(i, 3)
                VH(i, 1) = VHZ(i, 1)
                VH(i, 2) = VHZ(i, 2)
                VH(i, 3) = VHZ(i, 3)
            Next i

            Dim NL3
            NL3 = 0
            For i = 1 To NP
                If InStr(TextBox5.Text, "[" & i & "]") = 0 Then

                    NL3 = NL3 + 1
                    NOLW(NL3, 1) = NOL(NP + i, 1)
                    NOLW(NL3, 2) = NOL(NP + i, 2)
                    NOLW(NL3, 3) = NOL(NP + i, 3)
                    N2Z(NL3, 1) = CInt(H2(NP + i, 1))
                    N2Z(NL3, 2) = CInt(H2(NP + i, 2))
                    N2Z(NL3, 3) = CInt(H2(NP + i, 3))
                    VHZ(NL3, 1) = CInt(VH(NP + i, 1))
                    VHZ(NL3, 2) = CInt(VH(NP + i, 2))
                    VHZ(NL3, 3) = CInt(VH(NP + i, 3))

                End If
            Next i

            ' Kept mirrored faces are packed directly after the NL22 kept originals.
            For i = 1 To NL3
                NOL(NL22 + i, 1) = NOLW(i, 1)
                NOL(NL22 + i, 2) = NOLW(i, 2)
                NOL(NL22 + i, 3) = NOLW(i, 3)
                H2(NL22 + i, 1) = N2Z(i, 1)
                H2(NL22 + i, 2) = N2Z(i, 2)
                H2(NL22 + i, 3) = N2Z(i, 3)
                VH(NL22 + i, 1) = VHZ(i, 1)
                VH(NL22 + i, 2) = VHZ(i, 2)
                VH(NL22 + i, 3) = VHZ(i, 3)
            Next i
            ' NP_NOW marks where the original faces end and the mirrored faces begin; NL is
            ' doubled to take in the appended lines.
            NP_NOW = NL22
            NP = NL22 + NL3
            NL = NL * 2

            ' 片方しか使わない
        Else
            ' Only the mirrored faces are kept: each overwrites the original face of the same
            ' number, so NP is unchanged and the TextBox5 selections are not applied.
            For i = 1 To NP
                NOL(i, 1) = NOL(NP + i, 1)
                NOL(i, 2) = NOL(NP + i, 2)
                NOL(i, 3) = NOL(NP + i, 3)
                H2(i, 1) = H2(NP + i, 1)
                H2(i, 2) = H2(NP + i, 2)
                H2(i, 3) = H2(NP + i, 3)
                VH(i, 1) = VH(NP + i, 1)
                VH(i, 2) = VH(NP + i, 2)
                VH(i, 3) = VH(NP + i, 3)
            Next i

        End If
        If CheckBox14.Checked <> True Then
            Button4_Click(sender, e)
        End If

        TextBox5.Text = ""
        Call Make_LN_FLG()
        Call H2_make()
        AXI(1) = 0
        AXI(2) = 0
        ' AXI(3) is the azimuth of CGZ in degrees minus 90, or 0 when CGZ(1) is 0, which avoids
        ' dividing by zero. For example, CGZ = (1,1,z) gives -45, which wraps to 315 below and
        ' becomes 405 after the +90.
        If CGZ(1) = 0 Then
            AXI(3) = 0
        Else
            AXI(3) = -90 + 180 / PI * Math.Atan(CGZ(2) / CGZ(1))
        End If

        If AXI(3) < 0 Then
            AXI(3) = 360 + AXI(3)
        End If

        ' AXI(4) is the elevation of CGZ in degrees, set to 90 whenever CGZ lies on the Z axis
        ' whatever the sign of Z; negative values are wrapped by adding 360.
        If CGZ(1) = 0 And CGZ(2) = 0 Then 'X=Y=0のとき(Z軸上にあるときzの有無で決定)
            AXI(4) = 90
        Else

            AXI(4) = 180 / PI * Math.Atan(CGZ(3) / Math.Sqrt(CGZ(1) ^ 2 + CGZ(2) ^ 2))
        End If

        If AXI(4) < 0 Then
            AXI(4) = 360 + AXI(4)

        End If
        AXI(3) = AXI(3) + 90 'Z軸中心の回転をX軸中心にかえる
        AXI(5) = 0

        Call display()
        If CheckBox13.Checked = False Then
            Call Make_Twin(sender, e)
        Else
            Call MenuItem5_Click(sender, e)
        End If
        ' The handler calls itself. TextBox5 was cleared above, so unless one of the calls in
        ' between puts text back, knum parses as 0 and the re-entry stops at the guard with a
        ' beep.
        Call Button3_Click(sender, e)
    End Sub

End Class
