' Builds a text table of the angle between pairs of crystal faces and shows it in a list box in
' place of the drawing. The faces are paired either within the crystal or against the twin's
' faces. A call made while the table is showing switches back to the drawing instead. When the
' table is built, MENKAKU first marks which faces share an edge, then rebuilds each face's edge
' list from corner coordinates, then works out each angle. Each angle comes from rows of C or from
' face normals recomputed from SXC and SXC_R, and every row is formatted and filtered by the four
' arguments. The method reads and writes class-level arrays such as NOL, NOL_MAX, SXC, H1 and H2,
' so their contents change as a side effect.
Option Explicit On


Imports VB = Microsoft.VisualBasic
Partial Public Class Graphic
    Inherits Form

    Sub MENKAKU(ByVal sosyo As Integer, ByVal dofun As Integer, ByVal rins As Integer, ByVal shiftdown As Integer)

        Dim I As Object, J As Object, J1 As Object, J2 As Object
        Dim N As Object, N1 As Object, N2 As Object, S As Object
        Dim LN1 As Object, LN2 As Object, HIT As Object, IP2 As Object, I_MAX As Object, J_START As Object
        Dim EM As Object, F1 As Object, F2 As Object, K As Object, K2 As Object, I2 As Object
        Dim M1 As Object, M2 As Object
        Dim F As Object, FF As Object, G As Object, FR As Object, FS As Object, FT As Object
        Dim GAI As Double, NAI As Double
        Dim T1(3) As Single, T_R(3) As Single

        Dim KAKUDO As Double
        Dim KDO As Object
        Dim KDOF As Object
        Dim TX, TY, TZ, tmpMen1, tmpMen2, X1W
        Dim MEN1, MEN2 As Object
        Dim MEN_LEN As Object
        Dim TP As Object

        ListBox1.BackColor = System.Drawing.Color.PaleGreen
        ' Each call flips the view. The table is rebuilt only on the call that hides the picture.
        ' The other call redraws through display() and returns without touching the list.
        If PictureBox1.Visible = True Then
            PictureBox1.Visible = False
            ListBox1.Visible = True
        Else
            PictureBox1.Visible = True
            ListBox1.Visible = False
            Application.DoEvents()
            display()
            Exit Sub
        End If


        ListBox1.Items.Clear()
        ' The list box is laid over the picture area, reaching down to Label4 and across almost
        ' the full form width.
        ListBox1.Top = PictureBox1.Top
        ListBox1.Left = PictureBox1.Left - 4
        ListBox1.Height = Label4.Top - PictureBox1.Top
        ListBox1.Width = Me.Width - 10
        ListBox1.Visible = True
        Button1.Visible = False

        ListBox1.Items.Add(TITLE)
        ListBox1.Items.Add("CLASS = " & CCLASS)
        ListBox1.Items.Add("NO. OF PLANES = " & NP)
        ListBox1.Items.Add("有効面数 = " & NP_SUM)
        ListBox1.Items.Add("NO. OF CORNERS =" & NC)
        ListBox1.Items.Add("NO. OF EDGES =" & NL)

        ListBox1.Items.Add("    a        b        c           α        β        γ")

        ' Each of AD(1) to AD(6) gets three decimals and is right-aligned to 7 characters by
        ' padding on the left and keeping the rightmost 7. For example, 4.913 becomes "  4.913".
        TX = VB.Right("      " & Format(AD(1), "##0.000"), 7)
        TY = VB.Right("      " & Format(AD(2), "##0.000"), 7)
        TZ = VB.Right("      " & Format(AD(3), "##0.000"), 7)
        tmpMen1 = VB.Right("      " & Format(AD(4), "##0.000"), 7)
        tmpMen2 = VB.Right("      " & Format(AD(5), "##0.000"), 7)
        X1W = VB.Right("      " & Format(AD(6), "##0.000"), 7)
        S = TX + "  " + TY + "  " + TZ + "      " + tmpMen1 + "   " + tmpMen2 + "   " + X1W

        ListBox1.Items.Add(S)
        ListBox1.Items.Add("")
        ListBox1.Items.Add("")
        ListBox1.Items.Add("-------- 面と面の相対角度一覧表 -----------------------------------------")
        If sosyo = 0 Then

            ListBox1.Items.Add("面NO 名称(  h  k  l)   ∧   面NO 名称(  h  k  l)  ＝     角度     <-----(*)はどちらかが無効面")

        Else
            ListBox1.Items.Add("面NO 名称(  h  k  l)   ∧ 双晶面NO 名称(  h  k  l)  ＝     角度     <-----(*)はどちらかが無効面")
        End If
        ListBox1.Items.Add(" ")

        Dim HEIKOU_MM(150, 150) As Integer

        For I = 1 To NP_MAX
            For J = 1 To NP_MAX
                HEIKOU_MM(I, J) = 0
            Next
        Next

        If sosyo >= 1 Then
            ' In twin mode every pair counts as adjacent, so the adjacency filter further down
            ' never removes a row.
            For I = 1 To NP_MAX
                For J = 1 To NP_MAX
                    HEIKOU_MM(I, J) = 1
                Next
            Next
        Else
            ' This uses NOL and NOL_MAX as they are on entry, before the loop below rebuilds them.
            ' For each edge of face I, only the first other face listing the same edge index is
            ' recorded, in NEI_NP(I, J) and HEIKOU_MM. The search then stops, so later faces
            ' sharing that edge are not marked.
            For I = 1 To NP
                For J = 1 To NOL_MAX(I)
                    LN1 = NOL(I, J)
                    HIT = 0
                    For IP2 = 1 To NP
                        If I <> IP2 Then
                            For J2 = 1 To NOL_MAX(IP2)
                                LN2 = NOL(IP2, J2)
                                If LN1 = LN2 Then
                                    NEI_NP(I, J) = IP2
                                    HEIKOU_MM(I, IP2) = 1
                                    HIT = 1
                                    Exit For
                                End If
                            Next
                            If HIT = 1 Then Exit For
                        End If
                    Next
                Next
            Next
        End If

        ' An edge is put on face N when exactly two of N's corners lie within EPS2, squared per
        ' axis, of the edge's end corners. If a face touches only one end, F2 is 1 and the edge is
        ' skipped; a duplicated corner can push F2 to 3, which also skips it.
        For N = 1 To NP
            I = 0
            ' Only the count is reset. Entries of NOL beyond the new count keep old values but are
            ' not read through NOL_MAX.
            NOL_MAX(N) = 0
            For EM = 1 To NL
                N1 = L1(EM)
                N2 = L2(EM)
                ' X1 to Z2 are not declared in this method, so these assignments change state that
                ' outlives the call.
                X1 = SXC(N1, 1)
                Y1 = SXC(N1, 2)
                Z1 = SXC(N1, 3)
                X2 = SXC(N2, 1)
                Y2 = SXC(N2, 2)
                Z2 = SXC(N2, 3)

                '
                'NOL_MAX(N), NOL(N,NOL_MAX(N))を作製する
                '
                F2 = 0
                For F1 = 1 To NNCP(N)
                    K = NOC(N, F1)
                    F = SXC(K, 1)
                    FF = SXC(K, 2)
                    G = SXC(K, 3)
                    If ((F - X1) ^ 2 < EPS2 And (FF - Y1) ^ 2 < EPS2 And (G - Z1) ^ 2 < EPS2) Then
                        ' A matching corner has its x and y snapped to the edge end's exact
                        ' values. Its z is left as it was.
                        SXC(K, 1) = SXC(N1, 1)
                        SXC(K, 2) = SXC(N1, 2)
                        F2 = F2 + 1
                    End If
                    If ((F - X2) ^ 2 < EPS2 And (FF - Y2) ^ 2 < EPS2 And (G - Z2) ^ 2 < EPS2) Then
                        SXC(K, 1) = SXC(N2, 1)
                        SXC(K, 2) = SXC(N2, 2)
                        F2 = F2 + 1
                    End If
                Next F1
                If F2 = 2 Then
                    I = I + 1
                    NOL(N, I) = EM
                    NOL_MAX(N) = I
                End If
            Next EM
        Next N

        If sosyo = 0 Then
            I_MAX = NP - 1
        Else
            I_MAX = NP
        End If

        For I = 1 To I_MAX
            If sosyo >= 1 Then
                N = I
                ' This takes the face's first edge and searches its later edges for one sharing an
                ' end corner. The cross product of the two edge vectors, both taken from the
                ' shared corner, becomes H2 and the shared corner becomes H1. The four branches
                ' differ only in which ends meet. If no later edge shares a corner, H1 and H2 keep
                ' their earlier values.
                EM = NOL(N, 1)
                N1 = L1(EM)
                N2 = L2(EM)
                X1 = SXC(N1, 1)
                Y1 = SXC(N1, 2)
                Z1 = SXC(N1, 3)
                X2 = SXC(N2, 1)
                Y2 = SXC(N2, 2)
                Z2 = SXC(N2, 3)

                For J1 = 2 To NOL_MAX(N)
                    EM = NOL(N, J1)
                    M1 = L1(EM)
                    M2 = L2(EM)
                    F = SXC(M1, 1)
                    FF = SXC(M1, 2)
                    G = SXC(M1, 3)
                    FR = SXC(M2, 1)
                    FS = SXC(M2, 2)
                    FT = SXC(M2, 3)
                    '面の単位ベクトルを求める
                    If N1 = M1 Then
                        H1(N, 1) = X1
                        H1(N, 2) = Y1
                        H1(N, 3) = Z1
                        H2(N, 1) = (Y2 - Y1) * (FT - G) - (Z2 - Z1) * (FS - FF)
                        H2(N, 2) = (Z2 - Z1) * (FR - F) - (X2 - X1) * (FT - G)
                        H2(N, 3) = (X2 - X1) * (FS - FF) - (Y2 - Y1) * (FR - F)
                        Exit For
                    ElseIf N2 = M1 Then
                        H1(N, 1) = X2
                        H1(N, 2) = Y2
                        H1(N, 3) = Z2
                        H2(N, 1) = (Y1 - Y2) * (FT - G) - (Z1 - Z2) * (FS - FF)
                        H2(N, 2) = (Z1 - Z2) * (FR - F) - (X1 - X2) * (FT - G)
                        H2(N, 3) = (X1 - X2) * (FS - FF) - (Y1 - Y2) * (FR - F)
                        Exit For
                    ElseIf N1 = M2 Then
                        H1(N, 1) = X1
                        H1(N, 2) = Y1
                        H1(N, 3) = Z1
                        H2(N, 1) = (Y2 - Y1) * (G - FT) - (Z2 - Z1) * (FF - FS)
                        H2(N, 2) = (Z2 - Z1) * (F - FR) - (X2 - X1) * (G - FT)
                        H2(N, 3) = (X2 - X1) * (FF - FS) - (Y2 - Y1) * (F - FR)
                        Exit For
                    ElseIf N2 = M2 Then
                        H1(N, 1) = X2
                        H1(N, 2) = Y2
                        H1(N, 3) = Z2
                        H2(N, 1) = (Y1 - Y2) * (G - FT) - (Z1 - Z2) * (FF - FS)
                        H2(N, 2) = (Z1 - Z2) * (F - FR) - (X1 - X2) * (G - FT)
                        H2(N, 3) = (X1 - X2) * (FF - FS) - (Y1 - Y2) * (F - FR)
                        Exit For
                    End If

                Next J1

                'NAI: 表示面の1/1000の値
                NAI = ((Math.Sqrt((H2(N, 1) ^ 2 + H2(N, 2) ^ 2 + H2(N, 3) ^ 2))) / 1000)
                ' Dividing by a tenth-percent of the length, floored at 1, brings a long normal
                ' down to length 1000 but leaves a short one unscaled. Length 5000 gives NAI 5 and
                ' a result of 1000; length 400 gives NAI 1 and stays 400. Only the direction feeds
                ' the angle.
                If NAI < 1 Then NAI = 1
                H2(N, 1) = H2(N, 1) / NAI
                H2(N, 2) = H2(N, 2) / NAI
                H2(N, 3) = H2(N, 3) / NAI

                'K1((XS,YS,ZS)からK2(X2,Y2,Z2)までの距離
                'K2((XS,YS,ZS)からK3(X2,Y2,Z2)までの距離

                'クオーツを外側に向ける

                NAI = (H1(N, 1) + H2(N, 1)) ^ 2 + (H1(N, 2) + H2(N, 2)) ^ 2 + (H1(N, 3) + H2(N, 3)) ^ 2
                ' H2 is flipped when the corner plus H2 lies closer to the origin than the corner
                ' minus H2, so the normal points away from the origin. With corner (10,0,0) and H2
                ' (-1000,0,0), the sum has squared length 990² and the difference 1010², so H2
                ' becomes (1000,0,0).
                K2 = (H1(N, 1) - H2(N, 1)) ^ 2 + (H1(N, 2) - H2(N, 2)) ^ 2 + (H1(N, 3) - H2(N, 3)) ^ 2
                If NAI < K2 Then
                    H2(N, 3) = -H2(N, 3)
                    H2(N, 2) = -H2(N, 2)
                    H2(N, 1) = -H2(N, 1)
                End If

                '
                'クオーツの方向角を求める
                '

                For I2 = 1 To 3
                    ' T1 and T_R are Single arrays, so the normals are narrowed to single
                    ' precision before the angle is taken.
                    T1(I2) = H2(N, I2)
                Next I2
            End If

            If sosyo = 0 Then
                J_START = I + 1
            Else
                J_START = 1
            End If

            For J = J_START To NP
                If sosyo = 0 Then
                    GAI = Math.Sqrt((C(I, 2) * C(J, 3) - C(J, 2) * C(I, 3)) ^ 2 + (C(I, 3) * C(J, 1) - C(J, 3) * C(I, 1)) ^ 2 + (C(I, 1) * C(J, 2) - C(J, 1) * C(I, 2)) ^ 2)
                    NAI = C(I, 1) * C(J, 1) + C(I, 2) * C(J, 2) + C(I, 3) * C(J, 3)
                Else
                    ' The twin face's normal is rebuilt with the same steps from SXC_R. This
                    ' overwrites row J of H1 and H2, and the result goes into T_R.
                    N = J
                    EM = NOL(N, 1)
                    N1 = L1(EM)
                    N2 = L2(EM)
                    X1 = SXC_R(N1, 1)
                    Y1 = SXC_R(N1, 2)
                    Z1 = SXC_R(N1, 3)
                    X2 = SXC_R(N2, 1)
                    Y2 = SXC_R(N2, 2)
                    Z2 = SXC_R(N2, 3)


                    For J1 = 2 To NOL_MAX(N)
                        EM = NOL(N, J1)
                        M1 = L1(EM)
                        M2 = L2(EM)
                        F = SXC_R(M1, 1)
                        FF = SXC_R(M1, 2)
                        G = SXC_R(M1, 3)
                        FR = SXC_R(M2, 1)
                        FS = SXC_R(M2, 2)
                        FT = SXC_R(M2, 3)
                        '面の単位ベクトルを求める
                        If N1 = M1 Then
                            H1(N, 1) = X1
                            H1(N, 2) = Y1
                            H1(N, 3) = Z1
                            H2(N, 1) = (Y2 - Y1) * (FT - G) - (Z2 - Z1) * (FS - FF)
                            H2(N, 2) = (Z2 - Z1) * (FR - F) - (X2 - X1) * (FT - G)
                            H2(N, 3) = (X2 - X1) * (FS - FF) - (Y2 - Y1) * (FR - F)
                            Exit For
                        ElseIf N2 = M1 Then
                            H1(N, 1) = X2
                            H1(N, 2) = Y2
                            H1(N, 3) = Z2
                            H2(N, 1) = (Y1 - Y2) * (FT - G) - (Z1 - Z2) * (FS - FF)
                            H2(N, 2) = (Z1 - Z2) * (FR - F) - (X1 - X2) * (FT - G)
                            H2(N, 3) = (X1 - X2) * (FS - FF) - (Y1 - Y2) * (FR - F)
                            Exit For
                        ElseIf N1 = M2 Then
                            H1(N, 1) = X1
                            H1(N, 2) = Y1
                            H1(N, 3) = Z1
                            H2(N, 1) = (Y2 - Y1) * (G - FT) - (Z2 - Z1) * (FF - FS)
                            H2(N, 2) = (Z2 - Z1) * (F - FR) - (X2 - X1) * (G - FT)
                            H2(N, 3) = (X2 - X1) * (FF - FS) - (Y2 - Y1) * (F - FR)
                            Exit For
                        ElseIf N2 = M2 Then
                            H1(N, 1) = X2
                            H1(N, 2) = Y2
                            H1(N, 3) = Z2
                            H2(N, 1) = (Y1 - Y2) * (G - FT) - (Z1 - Z2) * (FF - FS)
                            H2(N, 2) = (Z1 - Z2) * (F - FR) - (X1 - X2) * (G - FT)
                            H2(N, 3) = (X1 - X2) * (FF - FS) - (Y1 - Y2) * (F - FR)
                            Exit For
                        End If

                    Next J1

                    'NAI: 表示面の1/1000の値
                    NAI = ((Math.Sqrt((H2(N, 1) ^ 2 + H2(N, 2) ^ 2 + H2(N, 3) ^ 2))) / 1000)
                    If NAI < 1 Then NAI = 1
                    H2(N, 1) = H2(N, 1) / NAI
                    H2(N, 2) = H2(N, 2) / NAI
                    H2(N, 3) = H2(N, 3) / NAI

                    'K1((XS,YS,ZS)からK2(X2,Y2,Z2)までの距離
                    'K2((XS,YS,ZS)からK3(X2,Y2,Z2)までの距離

                    'クオーツを外側に向ける

                    NAI = (H1(N, 1) + H2(N, 1)) ^ 2 + (H1(N, 2) + H2(N, 2)) ^ 2 + (H1(N, 3) + H2(N, 3)) ^ 2
                    K2 = (H1(N, 1) - H2(N, 1)) ^ 2 + (H1(N, 2) - H2(N, 2)) ^ 2 + (H1(N, 3) - H2(N, 3)) ^ 2
                    If NAI < K2 Then
                        H2(N, 3) = -H2(N, 3)
                        H2(N, 2) = -H2(N, 2)
                        H2(N, 1) = -H2(N, 1)
                    End If

                    '
                    'クオーツの方向角を求める
                    '

                    For I2 = 1 To 3
                        T_R(I2) = H2(N, I2)
                    Next I2

                    ' This is the same cross and dot product as in plain mode, here between face
                    ' I's normal and twin face J's normal.
                    GAI = Math.Sqrt((T1(2) * T_R(3) - T_R(2) * T1(3)) ^ 2 + (T1(3) * T_R(1) - T_R(3) * T1(1)) ^ 2 + (T1(1) * T_R(2) - T_R(1) * T1(2)) ^ 2)
                    NAI = T1(1) * T_R(1) + T1(2) * T_R(2) + T1(3) * T_R(3)

                End If

                ' GAI is never negative, so the arctangent takes the sign of NAI, and an obtuse
                ' angle is recovered as 180 minus the result. For example, NAI = -1 and GAI = 1
                ' give -45°, so KAKUDO becomes 135. A zero dot product is set to 90 directly,
                ' which also covers GAI and NAI both being zero.
                If NAI = 0 Then
                    KAKUDO = 90
                Else
                    ' Dividing by RTA puts the arctangent on the degree scale the 90 and 180 cases
                    ' use.
                    KAKUDO = Math.Abs(Math.Atan(GAI / NAI) / RTA)
                    If Math.Atan(GAI / NAI) < 0 Then KAKUDO = 180 - KAKUDO
                End If
                ' Minutes that would format as 60.0 roll into the next degree, so 60.0′ is not shown. For
                ' example, 35.9999° gives 35° and 59.994′, which becomes 36° 00.0′.
                KDO = Int(KAKUDO)
                KDOF = (KAKUDO - KDO) * 60
                If Format(KDOF, "##00.0") = "60.0" Then
                    KDO = KDO + 1
                    KDOF = 0
                End If
                ' Each IHP value is right-aligned in 3 characters, so 1, 0 and -1 give "(  1  0
                ' -1)".
                MEN1 = "     (" & VB.Right("  " & IHP(I, 1), 3) & VB.Right("  " & IHP(I, 2), 3) & VB.Right("  " & IHP(I, 3), 3) & ")"
                MEN2 = "     (" & VB.Right("  " & IHP(J, 1), 3) & VB.Right("  " & IHP(J, 2), 3) & VB.Right("  " & IHP(J, 3), 3) & ")"

                ' The face name is left-padded to a column at least 5 bytes wide as counted by
                ' Module1.AnsiLenB. A 1-byte name gets 4 spaces, while a 6-byte name gets none.
                ' Trim then drops the five leading spaces before "(".
                If Module1.AnsiLenB(NP_NAME(I)) > 4 Then
                    MEN_LEN = Module1.AnsiLenB(NP_NAME(I))
                Else
                    MEN_LEN = 5
                End If

                MEN1 = VB.Left("                    ", MEN_LEN - Module1.AnsiLenB(NP_NAME(I))) & NP_NAME(I) & Trim(MEN1)

                If sosyo = 0 Then

                    If Module1.AnsiLenB(NP_NAME(J)) > 4 Then
                        MEN_LEN = Module1.AnsiLenB(NP_NAME(J))
                    Else
                        MEN_LEN = 5
                    End If

                    MEN2 = VB.Left("                    ", MEN_LEN - Module1.AnsiLenB(NP_NAME(J))) & NP_NAME(J) & Trim(MEN2)

                Else

                    If Module1.AnsiLenB(NP_NAME(J) & "~") > 5 Then
                        MEN_LEN = Module1.AnsiLenB(NP_NAME(J) & "~")
                    Else
                        MEN_LEN = 5
                    End If

                    ' The "~" is counted in the padding, and in MEN_LEN only for long names, so a
                    ' short twin name plus "~" still fills the 5-unit column.
                    MEN2 = VB.Left("                    ", MEN_LEN - Module1.AnsiLenB(NP_NAME(J) & "~")) & NP_NAME(J) & "~" & Trim(MEN2)

                End If

                ' A face whose rebuilt edge list is empty makes the row carry the invalid-face
                ' marker that the header explains.
                If NOL_MAX(I) = 0 Or NOL_MAX(J) = 0 Then
                    TP = " <-----(*)"
                Else
                    TP = ""
                End If

                If sosyo = 0 Then
                    ' Row numbers are left-aligned in 4 characters. Decimal output is 7 wide with
                    ' three decimals. Degree-minute output uses a 3-wide degree field and "##00.0"
                    ' minutes, so 5.5 minutes prints as "05.5".
                    If dofun = 0 Then
                        S = VB.Left(Format(I, "##0") & "    ", 4) + MEN1 + "   ∧   " + VB.Left(Format(J, "##0") & "    ", 4) + MEN2 + "  ＝  " + VB.Right("   " & Format(KAKUDO, "##0.000"), 7) + "°" + TP
                    Else
                        S = VB.Left(Format(I, "##0") & "    ", 4) + MEN1 + "   ∧   " + VB.Left(Format(J, "##0") & "    ", 4) + MEN2 + "  ＝  " + VB.Right("   " & Format(KDO, "##0"), 3) + "°" + Format(KDOF, "##00.0") + "′" + TP
                    End If
                Else
                    If dofun = 0 Then
                        S = VB.Left(Format(I, "##0") & "    ", 4) + MEN1 + "   ∧ 　  " + VB.Left(Format(J, "##0") & "    ", 4) + MEN2 + "  ＝  " + VB.Right("   " & Format(KAKUDO, "##0.000"), 7) + "°" + TP
                    Else
                        S = VB.Left(Format(I, "##0") & "    ", 4) + MEN1 + "   ∧ 　  " + VB.Left(Format(J, "##0") & "    ", 4) + MEN2 + "  ＝  " + VB.Right("   " & Format(KDO, "##0"), 3) + "°" + Format(KDOF, "##00.0") + "′" + TP
                    End If
                    ' A twin pair whose angle lies within the square root of EPS2 of 0 or 180
                    ' degrees is tagged as parallel.
                    If Math.Pow(KAKUDO - 0, 2) < EPS2 Or Math.Pow(KAKUDO - 180, 2) < EPS2 Then S = S + " <-----(平行)"
                End If


                ' And binds tighter than Or here. A row passes when sosyo is 1, when rins is 0, or
                ' when rins is 1 and HEIKOU_MM(I, J) is nonzero. In that last case the Boolean
                ' True becomes -1, and -1 And 1 is 1.
                If (sosyo = 1 Or rins = 0) Or (rins = 1) And HEIKOU_MM(I, J) Then
                    ' In twin mode a row with an invalid face is dropped outright, so the marker
                    ' check below only affects plain mode.
                    If sosyo = 0 Or TP = "" Then
                        ' A nonzero shiftdown hides any row whose text contains the invalid-face
                        ' marker.
                        If shiftdown = 0 Or InStr(S, " <-----(*)") = 0 Then
                            ListBox1.Items.Add(S)
                        End If
                    End If
                End If
            Next J  '面の指標
        Next I  '面の指標

        ' A blank line closes the table after the last pair.
        ListBox1.Items.Add(" ")
    End Sub
End Class
