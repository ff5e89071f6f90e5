' Draws the current polyhedron's faces onto a supplied Graphics as filled polygons, then writes
' labels at their centres. A single routine runs stages that depend on each other in order. It
' rebuilds each face's edge list and centre from the vertex coordinates in SXC, derives a normal
' per face, orders faces by depth, measures the lighting range, fills and outlines each front face
' from back to front, and labels them. The stages pass results through form-level arrays such as
' NOL, NOL_MAX, XAVE, YAVE, H1, H2 and ZSORT. The paint and label passes are GoTo loops that walk
' ZSORT until its zero terminator.
Imports System.Math

Partial Public Class Graphic
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When asw is 0, or TWIN is 0, the form is refreshed before drawing. Axes are added at the end
    ''' only when asw is nonzero. Obj is drawn on but not disposed here.
    ''' </summary>
    Public Sub SUB_DRAW3_R0(ByVal asw As Integer, ByVal Obj As System.Drawing.Graphics)
        Dim JJ, AVE_NOL, P2, P1, S1, AVE_No, AVE_N, P3, XX, YY, ZZ As Object
        Dim N, K1, K2, G1, G2, G3, G4, G5, G6 As Object
        Dim KAI1, LL, MM, w, sx, JK As Object
        Dim NOL_Set_ONE As Object
        Dim Red_A, Green_A, Blue_A As Object
        Dim Red_B, Green_B, Blue_B As Object
        Dim Cam_XT, Cam_YT, Cam_ZT, zmax_MIN, zmax_MAX, NOL_Set As Object
        Dim DA, DX, X1_Cand, Y1_Cand, Z1_Cand, H_Cand As Object
        Dim Koutyou, Mout, i As Object
        Dim KOT_No, CN_P1, CN_P2, OPEN_POINT_NO, I2, P3Set, Kt As Object
        Dim AVE_i, GG, NOW_No, MID_NO3 As Object

        If KAN3_EXIST = 0 Then Exit Sub

        '********************
        Dim g As Graphics
        g = Obj
        '********************

        '変形後の重心計算
        For JJ = 1 To NP
            ' Per-face results are reset so faces that end up with no edges show NOL_MAX 0 and a
            ' centre of 0,0.
            AVE_NOL = 0
            NOL_MAX(JJ) = 0
            XAVE(JJ) = 0
            YAVE(JJ) = 0
            ' A line becomes an edge of face JJ only when both of its endpoints match points in
            ' the face's NOC list. Matching is by coordinates within EPS2 on every axis, not by
            ' point index.
            For P2 = 1 To NL
                P1 = L1(P2)
                S1 = L2(P2)
                X1 = SXC(P1, 1)
                Y1 = SXC(P1, 2)
                Z1 = SXC(P1, 3)
                X2 = SXC(S1, 1)
                Y2 = SXC(S1, 2)
                Z2 = SXC(S1, 3)
                AVE_No = 0
                For AVE_N = 1 To NNCP(JJ)
                    P3 = NOC(JJ, AVE_N)
                    XX = SXC(P3, 1)
                    YY = SXC(P3, 2)
                    ZZ = SXC(P3, 3)
                    If ((XX - X1) ^ 2 < EPS2 And (YY - Y1) ^ 2 < EPS2 And (ZZ - Z1) ^ 2 < EPS2) Then AVE_No = AVE_No + 1
                    If ((XX - X2) ^ 2 < EPS2 And (YY - Y2) ^ 2 < EPS2 And (ZZ - Z2) ^ 2 < EPS2) Then AVE_No = AVE_No + 1
                Next AVE_N
                'NOLの追加
                If AVE_No = 2 Then
                    ' AVE_No counts matches of both endpoints against all of the face's points,
                    ' and the edge is kept only when that total is exactly 2.
                    AVE_NOL = AVE_NOL + 1
                    NOL(JJ, AVE_NOL) = P2
                    NOL_MAX(JJ) = AVE_NOL
                    XAVE(JJ) = XAVE(JJ) + X1 + X2
                    YAVE(JJ) = YAVE(JJ) + Y1 + Y2
                End If
            Next P2
            If AVE_NOL <> 0 Then
                ' Each corner of a closed face is the endpoint of two edges, so dividing by twice
                ' the edge count gives the corner mean. For example, a triangle sums 6 endpoints,
                ' each corner twice, and divides by 6.
                XAVE(JJ) = XAVE(JJ) / (2 * AVE_NOL)
                YAVE(JJ) = YAVE(JJ) / (2 * AVE_NOL)
            End If
        Next JJ

        '面の法線計算
        For JJ = 1 To NP
            ' The normal uses the face's first edge and the first later edge that shares an
            ' endpoint with it, compared by index rather than coordinates.
            P2 = NOL(JJ, 1)
            P1 = L1(P2)
            S1 = L2(P2)
            X1 = SXC(P1, 1)
            Y1 = SXC(P1, 2)
            Z1 = SXC(P1, 3)
            X2 = SXC(S1, 1)
            Y2 = SXC(S1, 2)
            Z2 = SXC(S1, 3)
            For N = 2 To NOL_MAX(JJ)
                P2 = NOL(JJ, N)
                K1 = L1(P2)
                K2 = L2(P2)
                G1 = SXC(K1, 1)
                G2 = SXC(K1, 2)
                G3 = SXC(K1, 3)
                G4 = SXC(K2, 1)
                G5 = SXC(K2, 2)
                G6 = SXC(K2, 3)
                ' In all four cases both vectors leave the shared vertex, which is stored in H1,
                ' and H2 is the cross product of the first edge with the second. The branches
                ' differ only in which endpoints coincide.
                If P1 = K1 Then
                    H1(JJ, 1) = X1 : H1(JJ, 2) = Y1 : H1(JJ, 3) = Z1
                    H2(JJ, 1) = (Y2 - Y1) * (G6 - G3) - (Z2 - Z1) * (G5 - G2)
                    H2(JJ, 2) = (Z2 - Z1) * (G4 - G1) - (X2 - X1) * (G6 - G3)
                    H2(JJ, 3) = (X2 - X1) * (G5 - G2) - (Y2 - Y1) * (G4 - G1)
                    Exit For
                End If
                If S1 = K1 Then
                    H1(JJ, 1) = X2 : H1(JJ, 2) = Y2 : H1(JJ, 3) = Z2
                    H2(JJ, 1) = (Y1 - Y2) * (G6 - G3) - (Z1 - Z2) * (G5 - G2)
                    H2(JJ, 2) = (Z1 - Z2) * (G4 - G1) - (X1 - X2) * (G6 - G3)
                    H2(JJ, 3) = (X1 - X2) * (G5 - G2) - (Y1 - Y2) * (G4 - G1)
                    Exit For
                End If
                ' When the shared point is the second edge's K2, that edge's vector is reversed
                ' (G1-G4 and so on) so it still starts at the shared vertex.
                If P1 = K2 Then
                    H1(JJ, 1) = X1 : H1(JJ, 2) = Y1 : H1(JJ, 3) = Z1
                    H2(JJ, 1) = (Y2 - Y1) * (G3 - G6) - (Z2 - Z1) * (G2 - G5)
                    H2(JJ, 2) = (Z2 - Z1) * (G1 - G4) - (X2 - X1) * (G3 - G6)
                    H2(JJ, 3) = (X2 - X1) * (G2 - G5) - (Y2 - Y1) * (G1 - G4)
                    Exit For
                End If
                If S1 = K2 Then
                    H1(JJ, 1) = X2 : H1(JJ, 2) = Y2 : H1(JJ, 3) = Z2
                    H2(JJ, 1) = (Y1 - Y2) * (G3 - G6) - (Z1 - Z2) * (G2 - G5)
                    H2(JJ, 2) = (Z1 - Z2) * (G1 - G4) - (X1 - X2) * (G3 - G6)
                    H2(JJ, 3) = (X1 - X2) * (G2 - G5) - (Y1 - Y2) * (G1 - G4)
                    Exit For
                End If
            Next N
            ' This scales the normal to length 100, with KAI1 floored at 1 so shorter normals keep
            ' their length. For example, a cross product of length 250 gives KAI1 2.5 and becomes
            ' length 100, while one of length 40 stays 40.
            KAI1 = Sqrt(H2(JJ, 1) ^ 2 + H2(JJ, 2) ^ 2 + H2(JJ, 3) ^ 2) / 100.0
            If KAI1 < 1 Then KAI1 = 1
            H2(JJ, 1) = H2(JJ, 1) / KAI1 : H2(JJ, 2) = H2(JJ, 2) / KAI1 : H2(JJ, 3) = H2(JJ, 3) / KAI1
            ' LL minus MM equals 4 times the dot product of H1 and H2. The flip therefore happens
            ' exactly when the normal points back toward the origin, leaving it facing away from
            ' the origin.
            LL = ((H1(JJ, 1) + H2(JJ, 1)) ^ 2 + (H1(JJ, 2) + H2(JJ, 2)) ^ 2 + (H1(JJ, 3) + H2(JJ, 3)) ^ 2)
            MM = ((H1(JJ, 1) - H2(JJ, 1)) ^ 2 + (H1(JJ, 2) - H2(JJ, 2)) ^ 2 + (H1(JJ, 3) - H2(JJ, 3)) ^ 2)
            If LL < MM Then
                H2(JJ, 3) = -H2(JJ, 3) : H2(JJ, 2) = -H2(JJ, 2) : H2(JJ, 1) = -H2(JJ, 1)
            End If
        Next JJ

        ' Refresh repaints the form immediately, so the faces below are drawn over a fresh
        ' background.
        If asw = 0 Or TWIN = 0 Then
            Refresh()
        End If

        Dim FONT1 As New Font("ＭＳ ゴシック", 10)
        Dim POI As PointF
        POI.X = 350
        POI.Y = 0
        For JJ = 1 To NP
            ZSORT(JJ) = JJ
        Next JJ
        ' The zero after the last face is what stops the depth-order walks below, so ZSORT needs
        ' at least NP+1 entries.
        ZSORT(NP + 1) = 0
        '降順番号付け
        For JJ = 1 To NP - 1
            ' This is a selection-style sort into descending ZMAX, with ties within EPS2 ordered
            ' by descending ZMIN. Only positions currently holding a front face with at least
            ' three edges start a scan.
            If H2(ZSORT(JJ), 3) < 0 And NOL_MAX(ZSORT(JJ)) >= 3 Then
                For JK = JJ + 1 To NP
                    If (ZMAX(JJ) - ZMAX(JK)) ^ 2 < EPS2 Then
                        If ZMIN(JJ) < ZMIN(JK) Then
                            ' ZMAX and ZMIN are swapped along with ZSORT, so each position keeps
                            ' its face's depths. For example, ZMAX 2 at position 1 and ZMAX 5 at
                            ' position 2 swap, and the face with 5 is drawn first.
                            w = ZMAX(JJ) : ZMAX(JJ) = ZMAX(JK) : ZMAX(JK) = w
                            w = ZMIN(JJ) : ZMIN(JJ) = ZMIN(JK) : ZMIN(JK) = w
                            sx = ZSORT(JJ) : ZSORT(JJ) = ZSORT(JK) : ZSORT(JK) = sx
                        End If
                    Else
                        If ZMAX(JJ) < ZMAX(JK) Then
                            w = ZMAX(JJ) : ZMAX(JJ) = ZMAX(JK) : ZMAX(JK) = w
                            w = ZMIN(JJ) : ZMIN(JJ) = ZMIN(JK) : ZMIN(JK) = w
                            sx = ZSORT(JJ) : ZSORT(JJ) = ZSORT(JK) : ZSORT(JK) = sx
                        End If
                    End If
                Next JK
            End If
        Next JJ
        If FORM5_VISIBLE = 1 AndAlso GROUP_FIG_2D = 0 Then
            '---------------------------------------------------------
            '重心出現のグループがあるかをチェック
            NP_SUM = 0

            ' NP_SUM counts the faces that gained at least one edge.
            For AVE_NOL = 1 To NP
                If NOL_MAX(AVE_NOL) <> 0 Then NP_SUM = NP_SUM + 1
            Next AVE_NOL
            NOL_Set_ONE = 0
            ' NOL_Set_ONE becomes 1 as soon as any face in the current group's index range GR_FROM
            ' to GR_TO has edges.
            For AVE_NOL = GR_FROM(C_GR) To GR_TO(C_GR)
                If NOL_MAX(AVE_NOL) <> 0 Then
                    NOL_Set_ONE = 1 : Exit For
                End If
            Next AVE_NOL
            '重心出現のグループがあるかをチェック
            '---------------------------------------------------------
            If NOL_Set_ONE Then
                ' The status text is always drawn at the fixed point 350,0 in red.
                g.DrawString("対象グループ：出現中", FONT1, Brushes.Red, POI)
            Else
                g.DrawString("対象グループ：出現なし", FONT1, Brushes.Red, POI)
            End If
        End If

        If DEMO > 0 Then
            If NP = 18 And InStr(UCase(TITLE), "QUARTZ") > 0 Then
                Red_B = 1
            End If
            If NP = 26 And InStr(UCase(TITLE), "PYRITE") > 0 Then
                Red_B = 1
                Blue_B = 0
            End If
        End If
        ' These sizes limit a face outline to 101 points (indices 0 to 100) and its edge positions
        ' to 800.
        Dim POINT_TANKYU_KEN(100) As Point
        Dim CN_Memo_Renzoku_Set_Yes(800) As Integer

        If 13 <= VMODE_3D And VMODE_3D <= 16 Then '３段以下階調で背面非表示
            '-----------------------------------------------------------------
            'カメラ距離順に並べた後に、Obj順にOBJの色を反映
            '前準備---START
            'カメラからの一番遠い距離を記録
            Cam_XT = 0
            ' Shading in modes 13 to 16 uses the cosine between each face's unit normal and the
            ' unit direction from its centre to this fixed point.
            Cam_YT = -10000
            Cam_ZT = -10000
            ' Because negative cosines are clamped to 0, starting the maximum at 0 is enough. The
            ' minimum starts high so the first front face sets it.
            zmax_MAX = 0
            zmax_MIN = 999999
            NOL_Set = 0
            Do
                NOL_Set = NOL_Set + 1
                JJ = ZSORT(NOL_Set)
                If JJ = 0 Then Exit Do
                ' This is the same filter as the paint pass, so the range covers exactly the faces
                ' that will be shaded.
                If H2(JJ, 3) >= 0 Or NOL_MAX(JJ) < 3 Then GoTo zmax_minmax_print911
                XX = H2(JJ, 1) : YY = H2(JJ, 2) : ZZ = H2(JJ, 3)
                DA = Sqrt(XX ^ 2 + YY ^ 2 + ZZ ^ 2)
                XX = XX / DA : YY = YY / DA : ZZ = ZZ / DA
                ' ZAVE supplies the centre's z, since only XAVE and YAVE are computed in this
                ' routine.
                X1_Cand = Cam_XT - XAVE(JJ) : Y1_Cand = Cam_YT - YAVE(JJ) : Z1_Cand = Cam_ZT - ZAVE(JJ)
                DX = Sqrt(X1_Cand ^ 2 + Y1_Cand ^ 2 + Z1_Cand ^ 2)
                X1_Cand = X1_Cand / DX : Y1_Cand = Y1_Cand / DX : Z1_Cand = Z1_Cand / DX
                H_Cand = (XX * X1_Cand + YY * Y1_Cand + ZZ * Z1_Cand)

                ' Faces turned away from the light point all share the darkest value, 0.
                If H_Cand < 0 Then H_Cand = 0
                If H_Cand > zmax_MAX Then zmax_MAX = H_Cand
                If H_Cand < zmax_MIN Then zmax_MIN = H_Cand
zmax_minmax_print911:
            Loop

            '前準備---END
        End If

        ' The paint pass walks ZSORT from the start, so faces are filled in descending ZMAX order
        ' and later faces overdraw earlier ones.
        NOL_Set = 0
        '---START:カメラからの遠い順にObj描画 一番奥のObjを探す---
        '---END:                  一番奥のObjを探す---
        ' 奥からObjを描いていく
PAINT_SHORI2:

        NOL_Set = NOL_Set + 1
        JJ = ZSORT(NOL_Set)
        If JJ = 0 Then GoTo PAINT_SHORI4 ' ポリゴンナンバーJJ=ゼロの時
        If H2(JJ, 3) >= 0 Or NOL_MAX(JJ) < 3 Then GoTo PAINT_SHORI2

        '------------------------------------------------------------------------------
        '          面の色と座標指定
        '
        AVE_NOL = 0
        If 9 <= VMODE_3D And VMODE_3D <= 12 Then
            ' The face index modulo 6 picks one of six colours whose channels are each 0 or 1. For
            ' example, JJ=7 gives 1, which is green only.
            Mout = JJ Mod 6
            If Mout = 0 Then Red_B = 0 : Green_B = 0 : Blue_B = 1
            If Mout = 1 Then Red_B = 0 : Green_B = 1 : Blue_B = 0
            If Mout = 2 Then Red_B = 0 : Green_B = 1 : Blue_B = 1
            If Mout = 3 Then Red_B = 1 : Green_B = 0 : Blue_B = 0
            If Mout = 4 Then Red_B = 1 : Green_B = 0 : Blue_B = 1
            If Mout = 5 Then Red_B = 1 : Green_B = 1 : Blue_B = 0
            ' Brightness grows with draw position. For example, NP=20 gives CInt(10)-1=9, so the
            ' third face drawn gets 150+3*9=177, and JJ=7 would be filled as 0,177,0.
            Koutyou = 150 + NOL_Set * (CInt(200 / NP) - 1)
        Else
            If KAN8_EXIST = 0 Then
                ' With these defaults C_Ymin is 18+170=188 and C_Ymax is 250-(255-255)=250,
                ' leaving a ramp of 62.
                C_Cr = -4 : C_Cb = -10
                C_Ymin_original = 18
                C_Ymax_original = 250
                C_Ymax_hosei = 255
                C_Ymin_hosei = 170
                C_Ymax = C_Ymax_original - (255 - C_Ymax_hosei)
                C_Ymin = C_Ymin_original + C_Ymin_hosei
                ' These are the standard YCbCr-to-RGB factors. With Y=188, Cr=-4 and Cb=-10 they
                ' give about 182.4, 194.3 and 170.3.
                Red_A = C_Ymin + 1.402 * C_Cr
                Green_A = C_Ymin - 0.34414 * C_Cb - 0.71414 * C_Cr
                Blue_A = C_Ymin + 1.772 * C_Cb
            Else
                ' Here the C_Ymin, C_Cr and C_Cb values already held are used unchanged.
                Red_A = C_Ymin + 1.402 * C_Cr
                Green_A = C_Ymin - 0.34414 * C_Cb - 0.71414 * C_Cr
                Blue_A = C_Ymin + 1.772 * C_Cb
            End If
            ' This repeats the preparation loop's cosine, so H_Cand lies between zmax_MIN and
            ' zmax_MAX in modes 13 to 16.
            XX = H2(JJ, 1) : YY = H2(JJ, 2) : ZZ = H2(JJ, 3)
            DA = Sqrt(XX ^ 2 + YY ^ 2 + ZZ ^ 2)
            XX = XX / DA : YY = YY / DA : ZZ = ZZ / DA
            X1_Cand = Cam_XT - XAVE(JJ) : Y1_Cand = Cam_YT - YAVE(JJ) : Z1_Cand = Cam_ZT - ZAVE(JJ)
            DX = Sqrt(X1_Cand ^ 2 + Y1_Cand ^ 2 + Z1_Cand ^ 2)
            X1_Cand = X1_Cand / DX : Y1_Cand = Y1_Cand / DX : Z1_Cand = Z1_Cand / DX
            H_Cand = (XX * X1_Cand + YY * Y1_Cand + ZZ * Z1_Cand)

            If H_Cand < 0 Then H_Cand = 0
            ' When every visible face has the same cosine, the ramp is skipped to avoid dividing
            ' by zero, and the face gets the base colour.
            If (zmax_MAX - zmax_MIN) = 0 Then
                Koutyou = 20
                Red_B = Math.Min(255, Math.Max(0, CInt(Red_A)))
                Green_B = Math.Min(255, Math.Max(0, CInt(Green_A)))
                Blue_B = Math.Min(255, Math.Max(0, CInt(Blue_A)))
                GoTo PAINT_SHORI3
            End If
            If KAN8_EXIST = 0 Then
                ' The brightness added is (H_Cand-zmax_MIN)/(range)*(C_Ymax-C_Ymin). Example:
                ' H_Cand=0.5 with a range of 0 to 0.5 adds the full 62.
                Red_B = CInt(Red_A + (H_Cand - zmax_MIN) / (zmax_MAX - zmax_MIN) * (C_Ymax - C_Ymin))
                Green_B = CInt(Green_A + (H_Cand - zmax_MIN) / (zmax_MAX - zmax_MIN) * (C_Ymax - C_Ymin))
                Blue_B = CInt(Blue_A + (H_Cand - zmax_MIN) / (zmax_MAX - zmax_MIN) * (C_Ymax - C_Ymin))
            Else
                ' This is the same ramp as the branch above, using the C_Ymax and C_Ymin already
                ' held.
                Red_B = CInt(Red_A + (H_Cand - zmax_MIN) / (zmax_MAX - zmax_MIN) * (C_Ymax - C_Ymin))
                Green_B = CInt(Green_A + (H_Cand - zmax_MIN) / (zmax_MAX - zmax_MIN) * (C_Ymax - C_Ymin))
                Blue_B = CInt(Blue_A + (H_Cand - zmax_MIN) / (zmax_MAX - zmax_MIN) * (C_Ymax - C_Ymin))
            End If
            ' Each channel is clamped to 0 to 255 before Color.FromArgb, which rejects values
            ' outside that range.
            If Red_B < 0 Then Red_B = 0
            If Green_B < 0 Then Green_B = 0
            If Blue_B < 0 Then Blue_B = 0
            If Red_B > 255 Then Red_B = 255
            If Green_B > 255 Then Green_B = 255
            If Blue_B > 255 Then Blue_B = 255
PAINT_SHORI3:
        End If
        ' The cap keeps Koutyou times a 0 or 1 channel within 255. For example, NP=4 gives
        ' 150+4*49=346 for the fourth face, which becomes 255.
        If Koutyou > 255 Then Koutyou = 255
        ' The used-edge flags are cleared for every face, because they are indexed by edge
        ' position within the face.
        For i = 1 To 800
            CN_Memo_Renzoku_Set_Yes(i) = 0
        Next i

        If H2(JJ, 3) < 0 And NOL_MAX(JJ) > 0 Then
            ' The outline starts with both endpoints of the first edge in CN_MEM(0) and CN_MEM(1).
            ' P3Set tracks the open end of the chain.
            KOT_No = NOL(JJ, 1)
            CN_P1 = L1(KOT_No) : CN_P2 = L2(KOT_No) : CN_MEM(0) = CN_P1 : CN_MEM(1) = CN_P2
            OPEN_POINT_NO = 2 : CN_Memo_Renzoku_Set_Yes(1) = 1 : I2 = 1
            P3Set = CN_P2      'P3Set:主な線の端の点。これがどんどん移っていく。
            Do
                ' Each scan appends the far endpoint of the first unused edge that touches P3Set,
                ' using index equality, and then moves P3Set there.
                For i = 2 To NOL_MAX(JJ)
                    If CN_Memo_Renzoku_Set_Yes(i) = 0 Then
                        KOT_No = NOL(JJ, i)
                        CN_P1 = L1(KOT_No) : CN_P2 = L2(KOT_No)
                        If P3Set = CN_P1 Then
                            CN_MEM(OPEN_POINT_NO) = CN_P2 : OPEN_POINT_NO = OPEN_POINT_NO + 1 : CN_Memo_Renzoku_Set_Yes(i) = 1 : P3Set = CN_P2 : Exit For
                        ElseIf P3Set = CN_P2 Then
                            CN_MEM(OPEN_POINT_NO) = CN_P1 : OPEN_POINT_NO = OPEN_POINT_NO + 1 : CN_Memo_Renzoku_Set_Yes(i) = 1 : P3Set = CN_P1 : Exit For
                        End If
                    End If
                Next i
                ' The loop body runs NOL_MAX-1 times, adding at most one point per run.
                I2 = I2 + 1
            Loop Until I2 >= NOL_MAX(JJ)
            ' For a triangle, CN_MEM ends as corners a, b, c, a with OPEN_POINT_NO 3. The repeated
            ' closing corner is then cut by the ReDim below.
            OPEN_POINT_NO = OPEN_POINT_NO - 1
            Kt = 1
            If FORM5_VISIBLE <> 0 Then
                ' While the group form is shown, only faces inside the current group's range are
                ' filled. GROUP_COLOR=1 overrides this and fills every face.
                If Int(GR_FROM(C_GR)) > Int(JJ) Or Int(JJ) > Int(GR_TO(C_GR)) Then Kt = 0
            End If
            If GROUP_COLOR = 1 Then Kt = 1
            ' At least two chained points are needed before anything is drawn.
            If OPEN_POINT_NO > 1 Then
                For AVE_NOL = 0 To OPEN_POINT_NO
                    CN_P2 = CN_MEM(AVE_NOL)
                    G4 = SXC(CN_P2, 1) : G5 = SXC(CN_P2, 2)
                    ' Only x and y are used, so the face is projected straight onto the screen and
                    ' offset by C_X and C_Y.
                    POINT_TANKYU_KEN(AVE_NOL).X = C_X + G4
                    POINT_TANKYU_KEN(AVE_NOL).Y = C_Y + G5
                Next AVE_NOL
                ' Shrinking to OPEN_POINT_NO points drops the repeated first point and the unused
                ' tail entries, so the polygon closes on its own corners.
                ReDim Preserve POINT_TANKYU_KEN(OPEN_POINT_NO - 1)

                If Kt = 1 Then
                    If 9 <= VMODE_3D And VMODE_3D <= 12 Then
                        ' Each channel is either 0 or Koutyou, depending on the colour chosen from
                        ' JJ modulo 6.
                        Dim mybrush As SolidBrush = New SolidBrush(Color.FromArgb(Koutyou * Red_B, Koutyou * Green_B, Koutyou * Blue_B))
                        g.FillPolygon(mybrush, POINT_TANKYU_KEN, System.Drawing.Drawing2D.FillMode.Winding)
                        mybrush.Dispose()
                    Else
                        Dim mybrush As SolidBrush = New SolidBrush(Color.FromArgb(Red_B, Green_B, Blue_B))

                        g.FillPolygon(mybrush, POINT_TANKYU_KEN, System.Drawing.Drawing2D.FillMode.Winding)
                        mybrush.Dispose()
                    End If
                End If

                ' The gray outline is drawn even when the fill is skipped because Kt is 0.
                g.DrawPolygon(Pens.Gray, POINT_TANKYU_KEN)
                ' The buffer is restored to 101 entries for the next face.
                ReDim Preserve POINT_TANKYU_KEN(100)
            End If
        End If
        GoTo PAINT_SHORI2

PAINT_SHORI4:
        '-----------------------------------------------------------------
        'カメラ距離順に並べた後に、OBJのナンバーを書く
        '重心へのナンバー書き込み
        AVE_i = 20
        ' The label pass walks the same depth order and skips the same faces, so labels land on
        ' top of every fill.
        NOL_Set = 0
PAINT_SHORI51:

        NOL_Set = NOL_Set + 1
        JJ = ZSORT(NOL_Set)
        If JJ = 0 Then GoTo PAINT_SHORI53 ' ポリゴンナンバーJJ=ゼロの時
        If H2(JJ, 3) >= 0 Or NOL_MAX(JJ) < 3 Then GoTo PAINT_SHORI51
        ' When CheckBox3 is ticked, a face whose NP_NAME equals that of face JJ-1 gets no index or
        ' name label. Comparison is by face number, not draw order.
        If Not KAN1.CheckBox3.Checked Or NP_NAME(JJ) <> NP_NAME(JJ - 1) Then
            ' With AVE_i at 20 the offsets are 10 and 11 pixels, putting this sign row just above
            ' the number row placed 5 pixels up.
            POI.X = C_X + XAVE(JJ) - 200 / AVE_i
            POI.Y = C_Y + YAVE(JJ) - 220 / AVE_i
            ' GG=1 adds a fourth term equal to the negative of the sum of the first two indices.
            If AD(4) = 90 And AD(5) = 90 And AD(6) = 120 Then
                GG = 1
            Else
                GG = 0
            End If
            If VMODE_3D = 10 Or VMODE_3D = 14 Then
                ' If any shown term is beyond ±9, every term gets a two-character slot. Sign marks
                ' go at columns 1, 3, 5 and possibly 7.
                If (IHP(JJ, 1) ^ 2 > 9 ^ 2 Or (IHP(JJ, 2)) ^ 2 > 9 ^ 2 Or IHP(JJ, 3) ^ 2 > 9 ^ 2) Or GG = 1 And (IHP(JJ, 1) + IHP(JJ, 2)) ^ 2 > 9 ^ 2 Then
                    NOW_No = "          "
                    MID_NO3 = 1
                    If IHP(JJ, 1) < 0 Then
                        ' A two-digit negative term gets the full-width minus over its slot, and a
                        ' one-digit negative term gets a plain hyphen.
                        If IHP(JJ, 1) ^ 2 > 9 ^ 2 Then Mid(NOW_No, MID_NO3) = "－" Else Mid(NOW_No, MID_NO3) = "-"
                    ElseIf IHP(JJ, 1) ^ 2 > 9 ^ 2 Then
                        ' A positive two-digit term gets a full-width space so later marks stay
                        ' aligned.
                        Mid(NOW_No, MID_NO3) = "　"
                    End If
                    MID_NO3 = MID_NO3 + 2
                    If IHP(JJ, 2) < 0 Then
                        If IHP(JJ, 2) ^ 2 > 9 ^ 2 Then Mid(NOW_No, MID_NO3) = "－" Else Mid(NOW_No, MID_NO3) = "-"
                    ElseIf IHP(JJ, 2) ^ 2 > 9 ^ 2 Then
                        Mid(NOW_No, MID_NO3) = "　"
                    End If
                    If GG = 1 Then
                        MID_NO3 = MID_NO3 + 2
                        ' The shown fourth value is minus the sum, so its mark appears when the
                        ' sum is positive.
                        If IHP(JJ, 1) + IHP(JJ, 2) > 0 Then
                            If (IHP(JJ, 1) + IHP(JJ, 2)) ^ 2 > 9 ^ 2 Then Mid(NOW_No, MID_NO3) = "－" Else Mid(NOW_No, MID_NO3) = "-"
                        ElseIf (IHP(JJ, 1) + IHP(JJ, 2)) ^ 2 > 9 ^ 2 Then
                            Mid(NOW_No, MID_NO3) = "　"
                        End If
                    End If
                    MID_NO3 = MID_NO3 + 2
                    If IHP(JJ, 3) < 0 Then
                        If IHP(JJ, 3) ^ 2 > 9 ^ 2 Then Mid(NOW_No, MID_NO3) = "－" Else Mid(NOW_No, MID_NO3) = "-"
                    ElseIf IHP(JJ, 3) ^ 2 > 9 ^ 2 Then
                        Mid(NOW_No, MID_NO3) = "　"
                    End If
                    MID_NO3 = MID_NO3 + 1
                    ' The row is cut just past the last slot, which is 6 characters for three
                    ' terms.
                    NOW_No = Strings.Left(NOW_No, MID_NO3)
                ElseIf GG = 1 Then
                    NOW_No = "    "
                    If IHP(JJ, 1) < 0 Then Mid(NOW_No, 1) = "-"
                    If IHP(JJ, 2) < 0 Then Mid(NOW_No, 2) = "-"
                    If IHP(JJ, 1) + IHP(JJ, 2) > 0 Then Mid(NOW_No, 3) = "-"
                    If IHP(JJ, 3) < 0 Then Mid(NOW_No, 4) = "-"
                Else
                    ' One column per digit. For example, IHP=(1,-1,0) gives the sign row " - "
                    ' above the number row "110", so the mark sits over the negative digit.
                    NOW_No = "   "
                    If IHP(JJ, 1) < 0 Then Mid(NOW_No, 1) = "-"
                    If IHP(JJ, 2) < 0 Then Mid(NOW_No, 2) = "-"
                    If IHP(JJ, 3) < 0 Then Mid(NOW_No, 3) = "-"
                End If
                g.DrawString(NOW_No, FONT1, Brushes.Blue, POI)
            End If

            POI.X = C_X + XAVE(JJ) - 200 / AVE_i
            POI.Y = C_Y + YAVE(JJ) - 100 / AVE_i
            If VMODE_3D = 10 Or VMODE_3D = 14 Then
                If (IHP(JJ, 1) ^ 2 > 9 ^ 2 Or (IHP(JJ, 2)) ^ 2 > 9 ^ 2 Or IHP(JJ, 3) ^ 2 > 9 ^ 2) Or GG = 1 And (IHP(JJ, 1) + IHP(JJ, 2)) ^ 2 > 9 ^ 2 Then
                    ' Sqrt of a square is the absolute value, so numbers appear without signs and
                    ' separated by "･". For example, (-10,2,3) prints "10･2･3" under a "－" mark.
                    If GG = 1 Then NOW_No = Sqrt(IHP(JJ, 1) ^ 2) & "･" & Sqrt(IHP(JJ, 2) ^ 2) & "･" & Sqrt((IHP(JJ, 1) + IHP(JJ, 2)) ^ 2) & "･" & Sqrt(IHP(JJ, 3) ^ 2) Else NOW_No = Sqrt(IHP(JJ, 1) ^ 2) & "･" & Sqrt(IHP(JJ, 2) ^ 2) & "･" & Sqrt(IHP(JJ, 3) ^ 2)
                ElseIf GG = 1 Then
                    NOW_No = Sqrt(IHP(JJ, 1) ^ 2) & Sqrt(IHP(JJ, 2) ^ 2) & Sqrt((IHP(JJ, 1) + IHP(JJ, 2)) ^ 2) & Sqrt(IHP(JJ, 3) ^ 2)
                Else
                    NOW_No = Sqrt(IHP(JJ, 1) ^ 2) & Sqrt(IHP(JJ, 2) ^ 2) & Sqrt(IHP(JJ, 3) ^ 2)
                End If
                g.DrawString(NOW_No, FONT1, Brushes.Blue, POI)
            End If
            '重心の出力(グループ)
            POI.X = C_X + XAVE(JJ) - 200 / AVE_i
            POI.Y = C_Y + YAVE(JJ) - 100 / AVE_i
            ' Modes 11 and 15 write the face name where the number row would go.
            If VMODE_3D = 11 Or VMODE_3D = 15 Then
                g.DrawString(NP_NAME(JJ), FONT1, Brushes.Blue, POI)
            End If
        End If

        ' The face number in modes 12 and 16 is written regardless of the CheckBox3 name filter.
        POI.X = C_X + XAVE(JJ) - 200 / AVE_i
        POI.Y = C_Y + YAVE(JJ) - 100 / AVE_i
        If VMODE_3D = 12 Or VMODE_3D = 16 Then
            g.DrawString(CStr(JJ), FONT1, Brushes.Blue, POI)
        End If

        GoTo PAINT_SHORI51

PAINT_SHORI53:
        '-----------------------------------------------------------------
        FONT1.Dispose()
        ' The axes are drawn last so they sit over all faces and labels.
        If asw <> 0 Then
            SUB_AXIS_DRAW(g)
        End If

    End Sub
End Class
