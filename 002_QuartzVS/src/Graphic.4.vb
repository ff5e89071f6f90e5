' Counts how many faces of the current crystal outline are valid and shows that count with status
' captions on the form. A face counts when at least one edge, given by its endpoint indices L1/L2,
' has both endpoints among the face's vertices in NOC, compared by coordinates in SXC. The caption
' in Label3 is chosen by the shared value PQ. Label1 and Label2 report NP, the valid count and the
' growth-rate values GR(P_FROM) and GR(Q_FROM), so those shared arrays and indices must be filled
' before this is called.
Partial Public Class Graphic
    Inherits System.Windows.Forms.Form

    Function FUNC_DRAW1_PQ_SUB()
        Dim I1, J1, K1, M1, N1, I2, J2, Xq, Yq, Zq

        ' The counter is reset here because it is a shared field. Without the reset, repeated
        ' calls would add to the earlier total.
        NP_SUM = 0 '有効面数
        For I1 = 1 To NP
            For J1 = 1 To NL
                ' Edge J1 runs from vertex L1(J1) to vertex L2(J1). Its endpoint coordinates are
                ' copied out once, before the face's vertices are scanned.
                I2 = L1(J1) : J2 = L2(J1)
                X1 = SXC(I2, 1) : Y1 = SXC(I2, 2) : Z1 = SXC(I2, 3)
                X2 = SXC(J2, 1) : Y2 = SXC(J2, 2) : Z2 = SXC(J2, 3)
                ' M1 counts the matches between this face's vertices and the two edge endpoints.
                M1 = 0
                For K1 = 1 To NNCP(I1)
                    N1 = NOC(I1, K1)
                    Xq = SXC(N1, 1) : Yq = SXC(N1, 2) : Zq = SXC(N1, 3)
                    ' Points are matched by coordinates, not by index. Each axis difference
                    ' squared must be below EPS2, so the tolerance on each axis is the square root
                    ' of EPS2.
                    If (Xq - X1) ^ 2 < EPS2 And (Yq - Y1) ^ 2 < EPS2 And (Zq - Z1) ^ 2 < EPS2 Then M1 = M1 + 1
                    If (Xq - X2) ^ 2 < EPS2 And (Yq - Y2) ^ 2 < EPS2 And (Zq - Z2) ^ 2 < EPS2 Then M1 = M1 + 1
                Next K1
                ' Only exactly two matches qualify. A total of 1 means the face holds one
                ' endpoint. A total of 3 or more, for example a vertex that matches both
                ' endpoints, is not counted.
                If M1 = 2 Then
                    NP_SUM = NP_SUM + 1
                    ' This leaves only the edge loop. Each face therefore adds at most 1 to
                    ' NP_SUM.
                    Exit For '内側ＤＯステップを抜ける
                End If
            Next J1
        Next I1

        ' Values of PQ from 1 to 35 each pick one titled P-Q diagram. Any other value leaves
        ' Label3 unchanged.
        Select Case PQ
            Case 0 '現象の結果
                ' With PQ 0, the title depends on the face count. Only NP values of 18 and 26 set
                ' a caption.
                If NP = 18 Then Label3.Text = "［水晶の面成長速度変化による結晶外形変化］"
                If NP = 26 Then Label3.Text = "［黄鉄鉱の面成長速度変化による結晶外形変化］"
            Case 1
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 8 ］[ｄ－ａ－ｅ]"
            Case 2
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 3 ］[ｄ－ａ－ｅ+]"
            Case 3
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 9 ］[ｅ－ａ－ｅ+]"
            Case 4
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 10 ］[ｎ－ａ－ｅ+]"
            Case 5
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 23 ］[ｎ－ａ－ｅ]"
            Case 6
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 24 ］[ｊ－ａ－ｎ]"
            Case 7
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 5 ］[ｏ－ａ－ｊ]"
            Case 8
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 11 ］[ｊ－ａ－ｅ+]"
            Case 9
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 25 ］[ｊ－ａ－ｅ]"
            Case 10
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 6 ］[ｏ－ａ－ｅ]"
            Case 11
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 1 ］[ｏ－ａ－ｅ+]"
            Case 12
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 2 ］[ｏ－ａ－ｄ]"
            Case 13
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 13 ］[ｄ－ａ－ｎ]"
            Case 14
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 14 ］[ｄ－ｏ－ｊ]"
            Case 15
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 7 ］[ｏ－ａ－ｎ]"
            Case 16
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 4 ］[ｄ－ｏ－ｅ+]"
            Case 17
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 29 ］[ｄ－ｊ－ｅ]"
            Case 18
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 12 ］[ｄ－ａ－ｊ]"
            Case 19
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 20 ］[ｄ－ｎ－ｅ+]"
            Case 20
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 32 ］[ｄ－ｎ－ｊ]"
            Case 21
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 21 ］[ｄ－ｅ－ｅ+]"
            Case 22
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 22 ］[ｄ－ｅ+－ｊ]"
            Case 23
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 15 ］[ｄ－ｏ－ｎ]"
            Case 24
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 31 ］[ｄ－ｎ－ｅ]"
            Case 25
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 16 ］[ｏ－ｎ－ｅ+]"
            Case 26
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 17 ］[ｏ－ｅ+－ｊ]"
            Case 27
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 27 ］[ｏ－ｎ－ｊ]"
            Case 28
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 18 ］[ｏ－ｅ－ｅ+]"
            Case 29
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 26 ］[ｅ－ｏ－ｊ]"
            Case 30
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 30 ］[ｅ－ｎ－ｅ+]"
            Case 31
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 19 ］[ｅ－ｄ－ｏ]"
            Case 32
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 28 ］[ｅ－ｏ－ｎ]"
            Case 33
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 35 ］[ｅ－ｎ－ｊ]"
            Case 34
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 34 ］[ｅ+－ｎ－ｊ]"
            Case 35
                Label3.Text = "［立方晶系に属する結晶のＰ－Ｑダイアグラム　NO. 33 ］[ｅ+－ｅ－ｊ]"
        End Select

        Label1.Text = "  面データ数 = " & NP & "  有効面数 = " & NP_SUM
        ' The pattern "##0.0000" gives four decimals. For example, 1.5 is shown as "1.5000".
        Label2.Text = "  P = GR(z)/GR(r) = " & Format(GR(P_FROM), "##0.0000") & _
                    "  /    Q = GR(m)/GR(r) = " & Format(GR(Q_FROM), "##0.0000")

    End Function

End Class
