' Draws a filled, shaded 2-D view of a solid's faces onto a Graphics surface and then labels them.
' For each face, the code first collects the edge lines whose two ends both sit on that face's
' corner points and averages their screen positions. It then builds a normal from two of those
' edges that share a vertex. Faces are ordered by depth in ZSORT. Three passes then walk that
' order up to its 0 terminator: one finds the spread of lighting values, one chains each face's
' lines into a polygon and fills it, and one writes index, name or number text.
Imports Microsoft.VisualBasic.FileIO.FileSystem

Imports Microsoft.VisualBasic
Imports System.Math
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D

Partial Public Class Graphic
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' asw controls both ends of the work: the form is refreshed first when asw=0 (or TWIN=0), and
    ''' axes are drawn last when asw is not 0. Obj is the surface that receives every fill, outline
    ''' and string.
    ''' </summary>
    Public Sub SUB_DRAW3(ByVal asw As Integer, ByVal Obj As System.Drawing.Graphics)
        ' These locals have no type, so they are Object and the arithmetic is late-bound; until
        ' assigned they are Nothing, which counts as zero in arithmetic.
        Dim p, r, L, N, NN
        Dim I1, I2, I3, J1, J2
        Dim X9, Y9, Z9
        Dim Xa, Ya, Za, Xb, Yb, Zb
        Dim SWC, H3
        Dim ZSW, ISW, t_flg
        Dim TEST, TEST_g, TEST_r
        Dim XNEA, YNEA, ZNEA, hsk, hst
        Dim IP2, p7, IPSORT2
        Dim hs1, hs2, hs3, hs5
        Dim XD, YD, ZD, uns, PV1
        Dim Cr, Cg, Cb
        Dim K, NA, IA, IB, M0, NX0, hsn, v1flg
        Dim N8, K_Font, NH, fa, p8
        Dim KALV() As Integer
        Dim cx() As Point

        If KAN3_EXIST = 0 Then Exit Sub

        Dim G As Graphics
        G = Obj

        For p = 1 To NP
            N = 0
            NOL_MAX(p) = 0
            XAVE(p) = 0.0
            YAVE(p) = 0.0
            For L = 1 To NL
                I1 = L1(L) : I2 = L2(L)
                X1 = SXC(I1, 1) : Y1 = SXC(I1, 2) : Z1 = SXC(I1, 3)
                X2 = SXC(I2, 1) : Y2 = SXC(I2, 2) : Z2 = SXC(I2, 3)
                SWC = 0
                For r = 1 To NNCP(p)
                    I3 = NOC(p, r)
                    X9 = SXC(I3, 1) : Y9 = SXC(I3, 2) : Z9 = SXC(I3, 3)
                    ' Each coordinate difference is squared and tested against EPS2 on its own, so
                    ' a corner matches an end when it lies inside a small box around it, not
                    ' within a distance.
                    If (X9 - X1) ^ 2 < EPS2 And (Y9 - Y1) ^ 2 < EPS2 And (Z9 - Z1) ^ 2 < EPS2 Then
                        SWC = SWC + 1
                    End If
                    If (X9 - X2) ^ 2 < EPS2 And (Y9 - Y2) ^ 2 < EPS2 And (Z9 - Z2) ^ 2 < EPS2 Then
                        SWC = SWC + 1
                    End If
                Next r
                ' A line belongs to face p when the corner list matched its ends twice in total.
                ' Both ends are summed, so the division by 2N gives the mean over all 2N ends,
                ' with a vertex shared by two lines counted twice.
                If SWC = 2 Then
                    N = N + 1
                    NOL(p, N) = L
                    NOL_MAX(p) = N
                    XAVE(p) = XAVE(p) + X1 + X2
                    YAVE(p) = YAVE(p) + Y1 + Y2
                End If
            Next L
            ' A face with no lines keeps XAVE and YAVE at 0, which avoids dividing by zero.
            If N <> 0 Then
                XAVE(p) = XAVE(p) / (2 * N)
                YAVE(p) = YAVE(p) / (2 * N)
            End If
        Next p

        ' The face's first line is paired with the first later line that shares an endpoint index.
        ' The cross product of the two edges, both taken from the shared vertex, becomes the
        ' normal H2, and that vertex becomes H1. The four cases differ only in which ends match,
        ' and they flip signs so that both edges point away from the shared vertex.
        For p = 1 To NP
            L = NOL(p, 1) : I1 = L1(L) : I2 = L2(L)
            X1 = SXC(I1, 1) : Y1 = SXC(I1, 2) : Z1 = SXC(I1, 3)
            X2 = SXC(I2, 1) : Y2 = SXC(I2, 2) : Z2 = SXC(I2, 3)
            For NN = 2 To NOL_MAX(p)
                L = NOL(p, NN) : J1 = L1(L) : J2 = L2(L)
                Xa = SXC(J1, 1) : Ya = SXC(J1, 2) : Za = SXC(J1, 3)
                Xb = SXC(J2, 1) : Yb = SXC(J2, 2) : Zb = SXC(J2, 3)
                If I1 = J1 Then
                    H1(p, 1) = X1 : H1(p, 2) = Y1 : H1(p, 3) = Z1
                    H2(p, 1) = (Y2 - Y1) * (Zb - Za) - (Z2 - Z1) * (Yb - Ya)
                    H2(p, 2) = (Z2 - Z1) * (Xb - Xa) - (X2 - X1) * (Zb - Za)
                    H2(p, 3) = (X2 - X1) * (Yb - Ya) - (Y2 - Y1) * (Xb - Xa)
                    GoTo 150
                End If
                If I2 = J1 Then
                    H1(p, 1) = X2 : H1(p, 2) = Y2 : H1(p, 3) = Z2
                    H2(p, 1) = (Y1 - Y2) * (Zb - Za) - (Z1 - Z2) * (Yb - Ya)
                    H2(p, 2) = (Z1 - Z2) * (Xb - Xa) - (X1 - X2) * (Zb - Za)
                    H2(p, 3) = (X1 - X2) * (Yb - Ya) - (Y1 - Y2) * (Xb - Xa)
                    GoTo 150
                End If
                If I1 = J2 Then
                    H1(p, 1) = X1 : H1(p, 2) = Y1 : H1(p, 3) = Z1
                    H2(p, 1) = (Y2 - Y1) * (Za - Zb) - (Z2 - Z1) * (Ya - Yb)
                    H2(p, 2) = (Z2 - Z1) * (Xa - Xb) - (X2 - X1) * (Za - Zb)
                    H2(p, 3) = (X2 - X1) * (Ya - Yb) - (Y2 - Y1) * (Xa - Xb)
                    GoTo 150
                End If
                If I2 = J2 Then
                    H1(p, 1) = X2 : H1(p, 2) = Y2 : H1(p, 3) = Z2
                    H2(p, 1) = (Y1 - Y2) * (Za - Zb) - (Z1 - Z2) * (Ya - Yb)
                    H2(p, 2) = (Z1 - Z2) * (Xa - Xb) - (X1 - X2) * (Za - Zb)
                    H2(p, 3) = (X1 - X2) * (Ya - Yb) - (Y1 - Y2) * (Xa - Xb)
                    GoTo 150
                End If
            Next NN
150:
            ' Normals longer than 100 are scaled to length 100, while shorter ones stay as they
            ' are because H3 is floored at 1. For example, length 250 gives H3=2.5 and a normal of
            ' length 100; length 40 gives H3=1.
            H3 = Sqrt(H2(p, 1) ^ 2 + H2(p, 2) ^ 2 + H2(p, 3) ^ 2) / 100
            If H3 < 1 Then H3 = 1
            H2(p, 1) = H2(p, 1) / H3 : H2(p, 2) = H2(p, 2) / H3 : H2(p, 3) = H2(p, 3) / H3
            ' Xb and Ya are reused as scratch. Xb<Ya happens exactly when H1·H2 is negative, so
            ' reversing H2 leaves the normal with a non-negative dot product with H1, pointing
            ' away from the origin.
            Xb = (H1(p, 1) + H2(p, 1)) ^ 2 + (H1(p, 2) + H2(p, 2)) ^ 2 + (H1(p, 3) + H2(p, 3)) ^ 2
            Ya = (H1(p, 1) - H2(p, 1)) ^ 2 + (H1(p, 2) - H2(p, 2)) ^ 2 + (H1(p, 3) - H2(p, 3)) ^ 2
            If Xb < Ya Then
                H2(p, 3) = -H2(p, 3)
                H2(p, 2) = -H2(p, 2)
                H2(p, 1) = -H2(p, 1)
            End If
        Next p

        ' Refresh repaints the form before anything is drawn on G.
        If asw = 0 Or TWIN = 0 Then Refresh()
        Dim MFont As New Font("ＭＳ ゴシック", 10)
        Dim point1 As PointF
        ' The red group-status text is drawn at this fixed point.
        point1.X = 350 : point1.Y = 0

        ' ZSORT starts as the identity order; the 0 stored after the last face is what ends every
        ' later pass.
        For p = 1 To NP
            ZSORT(p) = p
        Next p
        ZSORT(NP + 1) = 0 '終了コード
        ' Only slots whose face has a negative normal z and at least three lines act as the pivot.
        ' A pivot is swapped with any later slot that has a larger ZMAX, or an equal ZMAX (within
        ' EPS2) with a larger ZMIN. ZMAX and ZMIN move together with ZSORT, so afterwards they are
        ' indexed by position in the order, not by face number.
        For p = 1 To NP - 1
            If H2(ZSORT(p), 3) < 0 And NOL_MAX(ZSORT(p)) >= 3 Then
                For r = p + 1 To NP
                    If (ZMAX(p) - ZMAX(r)) ^ 2 < EPS2 Then
                        '奥行きの大小順に ZSORTを配置するためのデータ作り
                        If ZMIN(p) < ZMIN(r) Then
                            ZSW = ZMAX(p) : ZMAX(p) = ZMAX(r) : ZMAX(r) = ZSW
                            ZSW = ZMIN(p) : ZMIN(p) = ZMIN(r) : ZMIN(r) = ZSW
                            ISW = ZSORT(p) : ZSORT(p) = ZSORT(r) : ZSORT(r) = ISW
                        End If
                    Else
                        '端面と端面が交わる場合の処理
                        If ZMAX(p) < ZMAX(r) Then
                            ZSW = ZMAX(p) : ZMAX(p) = ZMAX(r) : ZMAX(r) = ZSW
                            ZSW = ZMIN(p) : ZMIN(p) = ZMIN(r) : ZMIN(r) = ZSW
                            ISW = ZSORT(p) : ZSORT(p) = ZSORT(r) : ZSORT(r) = ISW
                        End If
                    End If
                Next r
            End If
        Next p

        '＿＿＿（対象グループのフィルター）＿＿＿＿＿＿
        If FORM5_VISIBLE = 1 And GROUP_FIG_2D = 0 Then
            NP_SUM = 0
            ' NP_SUM counts the faces that matched at least one line.
            For N = 1 To NP : If NOL_MAX(N) <> 0 Then NP_SUM = NP_SUM + 1
            Next
            t_flg = 0
            ' The status message reports whether any face in the current group's range,
            ' GR_FROM(C_GR) to GR_TO(C_GR), matched lines.
            For N = GR_FROM(C_GR) To GR_TO(C_GR)
                If NOL_MAX(N) <> 0 Then t_flg = 1 : Exit For
            Next
            If t_flg Then
                G.DrawString("対象グループ：出現中", MFont, Brushes.Red, point1)
            Else
                G.DrawString("対象グループ：出現なし", MFont, Brushes.Red, point1)

            End If
        End If

        ''''"QUARTZ","Pyrite"用＿＿＿＿＿＿＿＿＿＿＿＿
        If DEMO > 0 Then
            ' UCase makes the title test case-insensitive; the face count must also match.
            If NP = 18 And InStr(UCase(TITLE), "QUARTZ") > 0 Then TEST = 1
            If NP = 26 And InStr(UCase(TITLE), "PYRITE") > 0 Then TEST = 1 : TEST_r = 0
        End If

        ' cx holds indices 0 to 100 and KALV 0 to 800, so a face's outline and its line list must
        ' fit these ranges.
        ReDim cx(100)
        ReDim KALV(800)
        If 13 <= VMODE_3D And VMODE_3D <= 16 Then
            ' The reference point is (0, -10000, -10000). hsk starts at 0 and hst at 999999, so
            ' the first qualifying face lowers hst to its own value.
            XNEA = 0 : YNEA = -10000 : ZNEA = -10000 : hsk = 0 : hst = 999999 'hsk近い順,hst遠い順
            IP2 = 0

6101:       IP2 = IP2 + 1
            p = ZSORT(IP2)
            If p = 0 Then GoTo 6102
            ' This uses the same filter as the fill pass, so the extremes cover exactly the faces
            ' that get shaded.
            If H2(p, 3) >= 0 Or NOL_MAX(p) < 3 Then GoTo 6101 '奥に向いた円錐台面を対象にする
            hs1 = H2(p, 1) : hs2 = H2(p, 2) : hs3 = H2(p, 3)
            hs5 = Sqrt(hs1 ^ 2 + hs2 ^ 2 + hs3 ^ 2)

            hs1 = hs1 / hs5 : hs2 = hs2 / hs5 : hs3 = hs3 / hs5
            ' PV1 is the cosine between the unit normal and the unit direction from the face
            ' centre to the reference point. Negative values are clamped to 0, so faces turned
            ' away all share the lowest value.
            XD = XNEA - XAVE(p) : YD = YNEA - YAVE(p) : ZD = ZNEA - ZAVE(p) '２点をつなぐベクトル
            uns = Sqrt(XD ^ 2 + YD ^ 2 + ZD ^ 2)
            XD = XD / uns : YD = YD / uns : ZD = ZD / uns
            PV1 = hs1 * XD + hs2 * YD + hs3 * ZD
            If PV1 < 0 Then PV1 = 0
            If PV1 > hsk Then hsk = PV1
            If PV1 < hst Then hst = PV1
            GoTo 6101

6102:
        End If

        IP2 = 0
6201:   IP2 = IP2 + 1
        p = ZSORT(IP2)
        If p = 0 Then GoTo 6202
        If H2(p, 3) >= 0 Or NOL_MAX(p) < 3 Then GoTo 6201
        N = 0
        ' Modes 9 to 12 use six fixed colours instead of lighting.
        If 9 <= VMODE_3D And VMODE_3D <= 12 Then

            ' p Mod 6 picks one of six on/off channel patterns, none all off and none all on;
            ' faces p and p+6 share a pattern.
            p7 = p Mod 6
            Select Case p7
                Case 0
                    TEST = 0 : TEST_g = 0 : TEST_r = 1
                Case 1
                    TEST = 0 : TEST_g = 1 : TEST_r = 0
                Case 2
                    TEST = 0 : TEST_g = 1 : TEST_r = 1
                Case 3
                    TEST = 1 : TEST_g = 0 : TEST_r = 0
                Case 4
                    TEST = 1 : TEST_g = 0 : TEST_r = 1
                Case 5
                    TEST = 1 : TEST_g = 1 : TEST_r = 0
            End Select
            ' Brightness grows with draw position. With NP=18, CInt(200/18)-1=10, so IP2=1 gives
            ' 160, IP2=10 gives 250, and IP2=11 gives 260, which is later capped.
            IPSORT2 = 150 + IP2 * (CInt(200 / NP) - 1)
        Else        'kadai カラーマード１のとき
            ' With the preset constants, C_Ymin=&H12+&HAA=188 and C_Ymax=&HFA-0=250. The
            ' YCbCr-to-RGB coefficients then give about 182.4, 194.3 and 170.3.
            If KAN8_EXIST = 0 Then  'KAN8が存在しないとき
                C_Cr = -4 : C_Cb = -10
                C_Ymin_original = &H12
                C_Ymax_original = &HFA
                C_Ymax_hosei = &HFF
                C_Ymin_hosei = &HAA
                C_Ymax = C_Ymax_original - (&HFF - C_Ymax_hosei)
                C_Ymin = C_Ymin_original + C_Ymin_hosei
                Cr = C_Ymin + 1.402 * C_Cr '（青）（１８，２５０ @ -4,-10)
                Cg = C_Ymin - 0.34414 * C_Cb - 0.71414 * C_Cr '（黄）（１８，２５０ @ -4,-10)
                Cb = C_Ymin + 1.772 * C_Cb
            Else
                ' Here C_Ymin, C_Cr, C_Cb and C_Ymax keep whatever values they already hold.
                Cr = C_Ymin + 1.402 * C_Cr '（青）（１８，２５０ @ -4,-10)
                Cg = C_Ymin - 0.34414 * C_Cb - 0.71414 * C_Cr '（黄）（１８，２５０ @ -4,-10)
                Cb = C_Ymin + 1.772 * C_Cb
            End If

            hs1 = H2(p, 1) : hs2 = H2(p, 2) : hs3 = H2(p, 3)
            hs5 = Sqrt(hs1 ^ 2 + hs2 ^ 2 + hs3 ^ 2)

            hs1 = hs1 / hs5 : hs2 = hs2 / hs5 : hs3 = hs3 / hs5
            ' XNEA, YNEA and ZNEA are set only in modes 13 to 16; otherwise they are still
            ' Nothing, so the direction is taken toward the origin.
            XD = XNEA - XAVE(p) : YD = YNEA - YAVE(p) : ZD = ZNEA - ZAVE(p) '２点をつなぐベクトル
            uns = Sqrt(XD ^ 2 + YD ^ 2 + ZD ^ 2)
            XD = XD / uns : YD = YD / uns : ZD = ZD / uns
            PV1 = hs1 * XD + hs2 * YD + hs3 * ZD
            If PV1 < 0 Then PV1 = 0

            ' With no spread, the face gets the base colour. This includes the case where hsk
            ' and hst were never set and are both Empty.
            If hsk - hst = 0 Then
                IPSORT2 = 20
                TEST = Math.Min(255, Math.Max(0, CInt(Cr)))
                TEST_g = Math.Min(255, Math.Max(0, CInt(Cg)))
                TEST_r = Math.Min(255, Math.Max(0, CInt(Cb)))
            Else
                If KAN8_EXIST = 0 Then  'KAN8が存在しないとき
                    ' A face whose PV1 equals hsk gets 62 added to each channel, for example
                    ' red 182+62=244.
                    TEST = CInt(Cr + (PV1 - hst) / (hsk - hst) * (C_Ymax - C_Ymin))
                    ' The fraction runs from 0 at hst to 1 at hsk and scales the same offset onto
                    ' every channel, so faces differ only in brightness.
                    TEST_g = CInt(Cg + (PV1 - hst) / (hsk - hst) * (C_Ymax - C_Ymin))
                    TEST_r = CInt(Cb + (PV1 - hst) / (hsk - hst) * (C_Ymax - C_Ymin))
                Else
                    TEST = CInt(Cr + (PV1 - hst) / (hsk - hst) * (C_Ymax - C_Ymin))
                    TEST_g = CInt(Cg + (PV1 - hst) / (hsk - hst) * (C_Ymax - C_Ymin))
                    TEST_r = CInt(Cb + (PV1 - hst) / (hsk - hst) * (C_Ymax - C_Ymin))
                End If
                'マイナスや上限を超えたものは少ないので、ＳＲＣＣＯＰＹする前にすぐに補正する
                If TEST < 0 Then TEST = 0
                ' Color.FromArgb throws ArgumentException for a channel outside 0 to 255, so each
                ' channel is clamped before the brush is built.
                If TEST_g < 0 Then TEST_g = 0
                If TEST_r < 0 Then TEST_r = 0
                If TEST > &HFF Then TEST = &HFF
                If TEST_g > &HFF Then TEST_g = &HFF
                If TEST_r > &HFF Then TEST_r = &HFF

            End If

        End If
        ' Without this cap, a late position in modes 9 to 12 would give a channel value above 255.
        If IPSORT2 > &HFF Then IPSORT2 = &HFF  '最背面の輝度を下げる
        ' KALV marks which of the face's lines are already in the outline, so it is cleared for
        ' every face.
        For K = 1 To 800       '高速処理用 K=線の順番の配列
            KALV(K) = 0
        Next K
        ' The earlier filter already needs at least three lines and a negative normal z, so this
        ' test always passes here.
        If H2(p, 3) < 0 And NOL_MAX(p) > 0 Then

            NA = NOL(p, 1) : IA = L1(NA) : IB = L2(NA)
            ' The outline starts with both ends of the first line, and hsn is the loose end that
            ' the chain grows from.
            CN_MEM(0) = IA : CN_MEM(1) = IB

            M0 = 2 : KALV(1) = 1 : NX0 = 1 : hsn = IB

            'hsn=前のL

6001:       For K = 2 To NOL_MAX(p)  'K=線の要素　KALV=線IDのフラグ
                If KALV(K) = 0 Then
                    NA = NOL(p, K)  'Nol(円錐台,外周アドレス)=Ｌの順番の配列　Ｋ＝自由な順番で読まれている
                    IA = L1(NA) : IB = L2(NA)  'IA=Ｌ１の番号 IB=Ｌ２の番号
                    If hsn = IA Then
                        CN_MEM(M0) = IB
                        M0 = M0 + 1
                        KALV(K) = 1 : hsn = IB : Exit For
                    End If
                    If hsn = IB Then
                        CN_MEM(M0) = IA
                        M0 = M0 + 1
                        KALV(K) = 1 : hsn = IA  'hsn=残りの線
                        Exit For
                    End If
                End If
            Next K
            NX0 = NX0 + 1
            If NX0 < NOL_MAX(p) Then GoTo 6001

            ' M0 becomes the index of the last stored vertex, 3 in the triangle example, where the
            ' start vertex repeats.
            M0 = M0 - 1

            '２次元グループの軸線表示＿＿＿＿＿＿＿
            v1flg = 1

            ' When the group form is shown, faces outside the current group are outlined but not
            ' filled, unless GROUP_COLOR=1 fills everything.
            If FORM5_VISIBLE <> 0 Then
                If Int(GR_FROM(C_GR)) > Int(p) Or Int(p) > Int(GR_TO(C_GR)) Then v1flg = 0
            End If
            If GROUP_COLOR = 1 Then v1flg = 1   'グループ全体単色表示

            If M0 > 1 Then

                ' Only the x and y of each vertex are used, shifted by C_X and C_Y onto the
                ' screen.
                For N = 0 To M0
                    IB = CN_MEM(N)
                    Xb = SXC(IB, 1) : Yb = SXC(IB, 2)
                    cx(N).X = C_X + Xb : cx(N).Y = C_Y + Yb
                Next N
                ' Shrinking cx to M0-1 drops the repeated closing vertex, leaving a, b, c for the
                ' triangle.
                ReDim Preserve cx(M0 - 1)


                If v1flg = 1 Then
                    '２次元カラーの処理＿＿＿＿＿＿＿＿＿＿
                    If 9 <= VMODE_3D And VMODE_3D <= 12 Then
                        ' Each flag is 0 or 1, so every channel is either 0 or IPSORT2.
                        Dim Bx1 As SolidBrush = New SolidBrush(Color.FromArgb(IPSORT2 * TEST, IPSORT2 * TEST_g, IPSORT2 * TEST_r))
                        G.FillPolygon(Bx1, cx, FillMode.Winding)
                        Bx1.Dispose()

                    Else
                        Dim Bx1 As SolidBrush = New SolidBrush(Color.FromArgb(TEST, TEST_g, TEST_r))
                        G.FillPolygon(Bx1, cx, FillMode.Winding)
                        Bx1.Dispose()
                    End If

                End If
                ' The gray outline is drawn whether or not the fill ran.
                G.DrawPolygon(Pens.Gray, cx)
                ' cx goes back to 101 slots so the next face's vertices fit.
                ReDim Preserve cx(100)
            End If

        End If

        GoTo 6201
6202:

        ' Because N8 is 1, the filter below never skips, so every face in ZSORT is labelled,
        ' including faces that were not filled.
        N8 = 1
        K_Font = 20
        IP2 = 0
6400:   IP2 = IP2 + 1
        p = ZSORT(IP2)
        If p = 0 Then GoTo 6402
        If (H2(p, 3) >= 0 Or NOL_MAX(p) < 3) And N8 = 0 Then GoTo 6400
        ' When CheckBox3 is checked, only the first of consecutive faces sharing an NP_NAME is
        ' labelled; for the first face, p-1 reads slot 0.
        If KAN1.CheckBox3.Checked = False Or NP_NAME(p) <> NP_NAME(p - 1) Then '2dabc対応
            ' With K_Font=20, text sits 10 pixels left of the face centre: 11 pixels up for the
            ' sign line and 5 pixels up for the digit line.
            point1.X = C_X + XAVE(p) - (200 / K_Font)
            point1.Y = C_Y + YAVE(p) - (220 / K_Font)
            ' NH=1 switches the labels to four indices, the extra one being IHP(p,1)+IHP(p,2).
            If AD(4) = 90 And AD(5) = 90 And AD(6) = 120 Then
                NH = 1
            Else
                NH = 0
            End If
            If VMODE_3D = 10 Or VMODE_3D = 14 Then
                ' The wide layout is used when any index, or the extra sum, has magnitude above 9.
                If (IHP(p, 1) ^ 2 > (9 * 9) Or IHP(p, 2) ^ 2 > (9 * 9) Or IHP(p, 3) ^ 2 > (9 * 9)) Or (NH = 1 And (IHP(p, 1) + IHP(p, 2)) ^ 2 > 9 * 9) Then
                    ' Slots are two characters apart. A two-digit negative gets a full-width
                    ' minus, a one-digit negative a half-width one, and a two-digit positive a
                    ' full-width space. Left then keeps 6 characters for three indices, or 8 for
                    ' four.
                    fa = "          " : p8 = 1
                    If IHP(p, 1) < 0 Then
                        If IHP(p, 1) ^ 2 > (9 * 9) Then
                            Mid(fa, p8) = "－"
                        Else
                            Mid(fa, p8) = "-"
                        End If
                    Else
                        If IHP(p, 1) ^ 2 > (9 * 9) Then Mid(fa, p8) = "　"
                    End If
                    p8 = p8 + 2
                    If IHP(p, 2) < 0 Then
                        If IHP(p, 2) ^ 2 > (9 * 9) Then
                            Mid(fa, p8) = "－"
                        Else
                            Mid(fa, p8) = "-"
                        End If
                    Else
                        If IHP(p, 2) ^ 2 > (9 * 9) Then Mid(fa, p8) = "　"
                    End If
                    If NH = 1 Then
                        p8 = p8 + 2
                        ' The extra index is shown with a minus when the sum is positive, so it
                        ' stands for -(IHP(p,1)+IHP(p,2)).
                        If IHP(p, 1) + IHP(p, 2) > 0 Then
                            If (IHP(p, 1) + IHP(p, 2)) ^ 2 > (9 * 9) Then
                                Mid(fa, p8) = "－"
                            Else
                                Mid(fa, p8) = "-"
                            End If
                        Else
                            If (IHP(p, 1) + IHP(p, 2)) ^ 2 > (9 * 9) Then Mid(fa, p8) = "　"
                        End If
                    End If
                    p8 = p8 + 2
                    If IHP(p, 3) < 0 Then
                        If IHP(p, 3) ^ 2 > (9 * 9) Then
                            Mid(fa, p8) = "－"
                        Else
                            Mid(fa, p8) = "-"
                        End If
                    Else
                        If IHP(p, 3) ^ 2 > (9 * 9) Then Mid(fa, p8) = "　"
                    End If
                    p8 = p8 + 1 : fa = Strings.Left(fa, p8)
                ElseIf NH = 1 Then
                    ' The compact sign line has one character per index, placed above the matching
                    ' digit.
                    fa = "    "
                    If IHP(p, 1) < 0 Then Mid(fa, 1) = "-"
                    If IHP(p, 2) < 0 Then Mid(fa, 2) = "-"
                    If IHP(p, 1) + IHP(p, 2) > 0 Then Mid(fa, 3) = "-"
                    If IHP(p, 3) < 0 Then Mid(fa, 4) = "-"
                Else
                    ' For example, indices (1, -1, 0) give " - " above the digit string "110".
                    fa = "   "
                    If IHP(p, 1) < 0 Then Mid(fa, 1) = "-"
                    If IHP(p, 2) < 0 Then Mid(fa, 2) = "-"
                    If IHP(p, 3) < 0 Then Mid(fa, 3) = "-"
                End If
                G.DrawString(fa, MFont, Brushes.Blue, point1)
            End If

            point1.X = C_X + XAVE(p) - (200 / K_Font)
            point1.Y = C_Y + YAVE(p) - (100 / K_Font)
            If VMODE_3D = 10 Or VMODE_3D = 14 Then
                If (IHP(p, 1) ^ 2 > (9 * 9) Or IHP(p, 2) ^ 2 > (9 * 9) Or IHP(p, 3) ^ 2 > (9 * 9)) Or (NH = 1 And (IHP(p, 1) + IHP(p, 2)) ^ 2 > 9 * 9) Then
                    If NH = 1 Then
                        ' Sqrt of a square gives the absolute value; the sign is carried by the
                        ' line above.
                        fa = Sqrt(IHP(p, 1) ^ 2) & "･" & Sqrt(IHP(p, 2) ^ 2) & "･" & Sqrt((IHP(p, 1) + IHP(p, 2)) ^ 2) & "･" & Sqrt(IHP(p, 3) ^ 2)
                    Else
                        fa = Sqrt(IHP(p, 1) ^ 2) & "･" & Sqrt(IHP(p, 2) ^ 2) & "･" & Sqrt(IHP(p, 3) ^ 2)
                    End If
                Else
                    If NH = 1 Then
                        fa = Sqrt(IHP(p, 1) ^ 2) & Sqrt(IHP(p, 2) ^ 2) & Sqrt((IHP(p, 1) + IHP(p, 2)) ^ 2) & Sqrt(IHP(p, 3) ^ 2)
                    Else
                        fa = Sqrt(IHP(p, 1) ^ 2) & Sqrt(IHP(p, 2) ^ 2) & Sqrt(IHP(p, 3) ^ 2)
                    End If
                End If
                G.DrawString(fa, MFont, Brushes.Blue, point1)
            End If

            point1.X = C_X + XAVE(p) - (200 / K_Font)
            point1.Y = C_Y + YAVE(p) - (100 / K_Font)
            ' Modes 11 and 15 label each face with its name instead of indices.
            If VMODE_3D = 11 Or VMODE_3D = 15 Then
                G.DrawString(NP_NAME(p), MFont, Brushes.Blue, point1)
            End If
        End If

        ' This position is set outside the CheckBox3 test, so in modes 12 and 16 every face gets
        ' its number.
        point1.X = C_X + XAVE(p) - (200 / K_Font)
        point1.Y = C_Y + YAVE(p) - (100 / K_Font)
        If VMODE_3D = 12 Or VMODE_3D = 16 Then
            G.DrawString(p, MFont, Brushes.Blue, point1)
        End If

        GoTo 6400
6402:

        ' After the font is released, axes are drawn over the faces when asw is not 0.
        MFont.Dispose()
        If asw <> 0 Then Call SUB_AXIS_DRAW(G)

    End Sub

End Class
