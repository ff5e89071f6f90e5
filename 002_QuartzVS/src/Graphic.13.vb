' Renders polyhedron faces into a supplied Graphics surface when KAN3_EXIST is nonzero.
' SUB_DRAW3_R1 works through shared arrays in a fixed order. It matches lines to each face's
' corner points to build NOL and a face centroid, then derives an outward normal into H1/H2, then
' reorders face indices in ZSORT by depth. It then fills and outlines each face whose normal has
' negative z and that has at least three edges, and finally writes labels over them. Colour comes
' from six fixed hues in VMODE_3D 9 to 12, and otherwise from a YCbCr shade of a brightness ratio,
' which has a pre-pass in 13 to 16.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Public Class Graphic
	Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' asw nonzero adds the axes through SUB_AXIS_DRAW after everything else. asw zero, or TWIN
	''' zero, calls Refresh on the form before drawing. Obj receives every fill, outline and string.
	''' </summary>
	Sub SUB_DRAW3_R1(ByVal asw As Integer, ByVal Obj As System.Drawing.Graphics)
		Dim i, J, k As Object
		Dim AA As Object
		Dim BB As Object
		Dim CC As Object
		Dim DD, EE, FF As Object
		Dim II, II1, II2 As Object
		Dim IJ, JJ1, JJ2 As Object
		Dim S As Object
		Dim K1 As Object
		Dim k3 As Object
		Dim X, Y, Z As Object
		Dim V, W As Object
		Dim FR, FG, FB As Object
		Dim KB, B, K2 As Object
		Dim IY As Object
		Dim GG As System.Drawing.Graphics
		Dim ITEM As System.Drawing.Font
		Dim MP As PointF
		Dim PO() As Point
		Dim CHGY() As Integer
		Dim ZOBJ As Object

        Dim cr, cg, cb, mb, IMIN, COL As Object
        Dim XX, YY, ZZ, CX, CY, XC, YC, ZC, PP As Object
        Dim ELEMENT, III, YYY, ZZZ, FLG, ICUR As Object
        Dim IIII, SA, GR_FLG As Object
        Dim OBLIQUE, STR, CLM As Object
		
        If KAN3_EXIST <> 0 Then   'kanji3 exists

            GG = Obj


            For i = 1 To NP
                J = 0
                NOL_MAX(I) = 0
                XAVE(I) = 0
                YAVE(I) = 0
                For k = 1 To NL
                    II1 = L1(K) : II2 = L2(K)
                    X1 = SXC_R(II1, 1) : Y1 = SXC_R(II1, 2) : Z1 = SXC_R(II1, 3)
                    X2 = SXC_R(II2, 1) : Y2 = SXC_R(II2, 2) : Z2 = SXC_R(II2, 3)
                    'Find two edge of K
                    S = 0
                    For k1 = 1 To NNCP(I)
                        k3 = NOC(I, K1)
                        X = SXC_R(K3, 1) : Y = SXC_R(K3, 2) : Z = SXC_R(K3, 3)
                        ' S counts corner matches for either endpoint; exactly 2 is taken as both
                        ' ends lying on the face.
                        If ((X - X1) ^ 2 < EPS2) And ((Y - Y1) ^ 2 < EPS2) And ((Z - Z1) ^ 2 < EPS2) Then
                            S = S + 1
                        End If
                        If ((X - X2) ^ 2 < EPS2) And ((Y - Y2) ^ 2 < EPS2) And ((Z - Z2) ^ 2 < EPS2) Then
                            S = S + 1
                        End If
                    Next K1
                    If (S = 2) Then 'line k is an edge
                        J = J + 1
                        NOL(I, J) = K
                        NOL_MAX(I) = J
                        'ELEMENT COG 計算
                        XAVE(I) = XAVE(I) + X1 + X2
                        YAVE(I) = YAVE(I) + Y1 + Y2
                    End If
                Next K

                If (J <> 0) Then
                    ' In a closed outline each corner is an endpoint of two edges, so dividing by
                    ' 2 * J averages the corners. For a unit square with corners at x = 0, 1, 1,
                    ' 0, the four edges sum to 4, and 4 / 8 gives 0.5.
                    XAVE(I) = XAVE(I) / (2 * J)
                    YAVE(I) = YAVE(I) / (2 * J)
                End If
            Next I

            'NORMAL VECTOR
            For I = 1 To NP
                ' The normal uses the first edge and the first later edge in NOL that shares a
                ' point index with it. H1 becomes the shared point and H2 the cross product of the
                ' two edge vectors leaving that point. Points are matched by index here, not by
                ' coordinates.
                K = NOL(I, 1)
                II1 = L1(K) : II2 = L2(K)
                X1 = SXC_R(II1, 1) : Y1 = SXC_R(II1, 2) : Z1 = SXC_R(II1, 3)
                X2 = SXC_R(II2, 1) : Y2 = SXC_R(II2, 2) : Z2 = SXC_R(II2, 3)
                For IJ = 2 To NOL_MAX(I)
                    K = NOL(I, IJ)
                    JJ1 = L1(K) : JJ2 = L2(K)
                    AA = SXC_R(JJ1, 1) : BB = SXC_R(JJ1, 2) : CC = SXC_R(JJ1, 3)
                    DD = SXC_R(JJ2, 1) : EE = SXC_R(JJ2, 2) : FF = SXC_R(JJ2, 3)
                    ' In all four branches both vectors start at the shared point; only the
                    ' operand order of the subtractions differs.
                    If (II1 = JJ1) Then
                        H1(I, 1) = X1
                        H1(I, 2) = Y1
                        H1(I, 3) = Z1
                        H2(I, 1) = (Y2 - Y1) * (FF - CC) - (Z2 - Z1) * (EE - BB)
                        H2(I, 2) = (Z2 - Z1) * (DD - AA) - (X2 - X1) * (FF - CC)
                        H2(I, 3) = (X2 - X1) * (EE - BB) - (Y2 - Y1) * (DD - AA)
                        Exit For
                    ElseIf (II2 = JJ1) Then
                        H1(I, 1) = X2
                        H1(I, 2) = Y2
                        H1(I, 3) = Z2
                        H2(I, 1) = (Y1 - Y2) * (FF - CC) - (Z1 - Z2) * (EE - BB)
                        H2(I, 2) = (Z1 - Z2) * (DD - AA) - (X1 - X2) * (FF - CC)
                        H2(I, 3) = (X1 - X2) * (EE - BB) - (Y1 - Y2) * (DD - AA)
                        Exit For
                    ElseIf (II1 = JJ2) Then
                        H1(I, 1) = X1
                        H1(I, 2) = Y1
                        H1(I, 3) = Z1
                        H2(I, 1) = (Y2 - Y1) * (CC - FF) - (Z2 - Z1) * (BB - EE)
                        H2(I, 2) = (Z2 - Z1) * (AA - DD) - (X2 - X1) * (CC - FF)
                        H2(I, 3) = (X2 - X1) * (BB - EE) - (Y2 - Y1) * (AA - DD)
                        Exit For
                    ElseIf (II2 = JJ2) Then
                        H1(I, 1) = X2
                        H1(I, 2) = Y2
                        H1(I, 3) = Z2
                        H2(I, 1) = (Y1 - Y2) * (CC - FF) - (Z1 - Z2) * (BB - EE)
                        H2(I, 2) = (Z1 - Z2) * (AA - DD) - (X1 - X2) * (CC - FF)
                        H2(I, 3) = (X1 - X2) * (BB - EE) - (Y1 - Y2) * (AA - DD)
                        Exit For
                    End If
                Next IJ
                ' Rescales H2 to length 100 unless it is shorter. A length of 250 gives V = 2.5
                ' and a result of 100, while a length of 40 keeps V at 1 and stays 40.
                V = Math.Sqrt(H2(I, 1) ^ 2 + H2(I, 2) ^ 2 + H2(I, 3) ^ 2) / 100
                If (V < 1) Then V = 1
                H2(I, 1) = H2(I, 1) / V
                H2(I, 2) = H2(I, 2) / V
                H2(I, 3) = H2(I, 3) / V
                ' V - W equals four times the dot product of H1 and H2, so the flip happens
                ' exactly when the normal points back towards the origin. Afterwards H1 · H2 is
                ' never negative.
                V = (H1(I, 1) + H2(I, 1)) ^ 2 + (H1(I, 2) + H2(I, 2)) ^ 2 + (H1(I, 3) + H2(I, 3)) ^ 2
                W = (H1(I, 1) - H2(I, 1)) ^ 2 + (H1(I, 2) - H2(I, 2)) ^ 2 + (H1(I, 3) - H2(I, 3)) ^ 2
                If (V < W) Then
                    H2(I, 3) = -H2(I, 3)
                    H2(I, 2) = -H2(I, 2)
                    H2(I, 1) = -H2(I, 1)
                End If    'DIRECTION OF NORMAL VECTOR IS OUTER
            Next I

            ''VIEWPORT
            If (asw = 0 Or TWIN = 0) Then Refresh()

            ' One font serves every string drawn below and is disposed at the end.
            ITEM = New Font("ＭＳ ゴシック", 10)

            ' MP first places the group status text at (350, 0) and is reused later as each
            ' label's position.
            MP.X = 350 : MP.Y = 0


            ''''SORTING
            For I = 1 To NP
                ' ZSORT starts as the identity order; slot NP + 1 set to 0 is the terminator each
                ' later Do loop stops on.
                ZSORT(I) = I
            Next I

            'SORT ZSORT according to their ZMAX
            ZSORT(NP + 1) = 0
            ' Exchange sort into descending ZMAX, breaking ties within EPS2 by descending ZMIN.
            ' ZMAX and ZMIN are swapped together with ZSORT, so afterwards they are indexed by
            ' draw position, not by face. Only positions whose face passes the visibility test
            ' when the pass starts act as the outer slot, though other positions can still receive
            ' swaps from earlier ones. Faces later in ZSORT are painted over earlier ones.
            For I = 1 To NP - 1
                If ((H2(ZSORT(I), 3) < 0) And (NOL_MAX(ZSORT(I)) >= 3)) Then
                    For K1 = I + 1 To NP
                        If ((ZMAX(I) - ZMAX(K1)) ^ 2 < EPS2) Then 'IF same depth
                            If (ZMIN(I) < ZMIN(K1)) Then
                                ZOBJ = ZMAX(I) : ZMAX(I) = ZMAX(K1) : ZMAX(K1) = ZOBJ
                                ZOBJ = ZMIN(I) : ZMIN(I) = ZMIN(K1) : ZMIN(K1) = ZOBJ
                                ZOBJ = ZSORT(I) : ZSORT(I) = ZSORT(K1) : ZSORT(K1) = ZOBJ
                            End If
                        Else
                            If (ZMAX(I) < ZMAX(K1)) Then
                                ZOBJ = ZMAX(I) : ZMAX(I) = ZMAX(K1) : ZMAX(K1) = ZOBJ
                                ZOBJ = ZMIN(I) : ZMIN(I) = ZMIN(K1) : ZMIN(K1) = ZOBJ
                                ZOBJ = ZSORT(I) : ZSORT(I) = ZSORT(K1) : ZSORT(K1) = ZOBJ
                            End If
                        End If
                    Next K1
                End If
            Next I
            ''''''''''''''''''SORTING

            If (FORM5_VISIBLE = 1 And GROUP_FIG_2D = 0) Then
                ' NP_SUM counts faces with at least one edge. SA becomes 1 when any face between
                ' GR_FROM(C_GR) and GR_TO(C_GR) has edges, and that selects which red status
                ' message is written at MP.
                NP_SUM = 0
                For J = 1 To NP
                    If (NOL_MAX(J) <> 0) Then NP_SUM = NP_SUM + 1
                Next J
                SA = 0
                For J = GR_FROM(C_GR) To GR_TO(C_GR)
                    If (NOL_MAX(J) <> 0) Then : SA = 1 : Exit For : End If
                Next J
                If SA = 1 Then
                    GG.DrawString("対象グループ：出現中", ITEM, Brushes.Red, MP)
                Else
                    GG.DrawString("対象グループ：出現なし", ITEM, Brushes.Red, MP)
                End If
            End If


            ''''''''''''DEMO
            If (DEMO > 0) Then
                If (NP = 18 And InStr(UCase(TITLE), "QUARTZ") > 0) Then : FR = 1 : End If
                If (NP = 26 And InStr(UCase(TITLE), "PYRITE") > 0) Then : FR = 1 : FB = 0 : End If
            End If

            '''''''Draw parts
            ReDim PO(100)

            ' Each face must have at most 800 edges, and its chained outline at most 101 points,
            ' to fit these arrays.
            ReDim CHGY(800)

            ''''JUMPIN
            If (13 <= VMODE_3D And VMODE_3D <= 16) Then
                ' The reference point (0, -10000, -10000) is fixed. This pass finds the largest
                ' (mb) and smallest (IMIN) clamped cosine between a visible face's unit normal and
                ' the direction from its centroid to that point, so the draw loop can stretch
                ' shading across that range.
                cr = 0 : cg = -10000 : cb = -10000
                mb = 0 : IMIN = 999999
                III = 0
                Do 'LINE OF SIGHT CONCENTRATION
                    III = III + 1
                    I = ZSORT(III) : If (I = 0) Then Exit Do
                    If ((H2(I, 3) < 0 And NOL_MAX(I) >= 3)) Then
                        XX = H2(I, 1) : YY = H2(I, 2) : ZZ = H2(I, 3)
                        CX = Math.Sqrt(XX ^ 2 + YY ^ 2 + ZZ ^ 2)
                        XX = XX / CX : YY = YY / CX : ZZ = ZZ / CX
                        XC = cr - XAVE(I) : YC = cg - YAVE(I) : ZC = cb - ZAVE(I)
                        CY = Math.Sqrt(XC ^ 2 + YC ^ 2 + ZC ^ 2)
                        XC = XC / CY : YC = YC / CY : ZC = ZC / CY
                        ' PP is a cosine in -1 to 1. Negatives are clamped to 0, so all faces
                        ' turned away from the point share the lowest value.
                        PP = XX * XC + YY * YC + ZZ * ZC
                        If (PP < 0) Then : PP = 0 : End If
                        If PP > mb Then : mb = PP : End If
                        If PP < IMIN Then : IMIN = PP : End If
                    End If
                Loop
            End If

            ' Visits faces in ZSORT order up to the 0 terminator. Each visible face with three or
            ' more edges gets a colour, its edges are chained into a polygon, and the polygon is
            ' filled and outlined in gray.
            III = 0
            Do
                III = III + 1
                I = ZSORT(III) : If (I = 0) Then Exit Do
                If ((H2(I, 3) < 0 And NOL_MAX(I) >= 3)) Then

                    J = 0
                    If (9 <= VMODE_3D And VMODE_3D <= 12) Then
                        ' Hue cycles with the face index I. Remainders 0 to 5 give blue, green,
                        ' cyan, red, magenta and yellow, with each channel 0 or 1 and later
                        ' multiplied by FLG.
                        ELEMENT = I Mod 6
                        If (ELEMENT = 0) Then : FR = 0 : FG = 0 : FB = 1
                        ElseIf (ELEMENT = 1) Then : FR = 0 : FG = 1 : FB = 0
                        ElseIf (ELEMENT = 2) Then : FR = 0 : FG = 1 : FB = 1
                        ElseIf (ELEMENT = 3) Then : FR = 1 : FG = 0 : FB = 0
                        ElseIf (ELEMENT = 4) Then : FR = 1 : FG = 0 : FB = 1
                        ElseIf (ELEMENT = 5) Then : FR = 1 : FG = 1 : FB = 0
                        End If

                        ' FLG brightens with draw position III. For NP = 18, CInt(200 / 18) = 11,
                        ' so FLG = 150 + 10 * III: 160 for the first face, 250 for the tenth, and
                        ' 260 for the eleventh, which is clamped to 255 below.
                        FLG = 150 + III * (CInt(200 / NP) - 1)
                    Else
                        If (KAN8_EXIST = 0) Then
                            ' When KAN8_EXIST is 0, the shared C_ fields are reset to defaults
                            ' here, giving C_Ymax = 250 and C_Ymin = 188. Otherwise the values
                            ' already held are reused.
                            C_Cr = -4 : C_Cb = -10  'default
                            C_Ymin_original = 18           'default was 18
                            C_Ymax_original = 250       'default was 250
                            C_Ymax_hosei = 255          'default C_Ymax_hosei=255
                            C_Ymin_hosei = 170
                            C_Ymax = C_Ymax_original - (255 - C_Ymax_hosei)
                            C_Ymin = C_Ymin_original + C_Ymin_hosei
                            ' KB, B and K2 are the red, green and blue of a YCbCr colour with luma
                            ' C_Ymin and chroma C_Cb, C_Cr, using the standard conversion factors.
                            ' The defaults give about 182.392, 194.298 and 170.28.
                            KB = C_Ymin + 1.402 * C_Cr
                            B = C_Ymin - 0.34414 * C_Cb - 0.71414 * C_Cr
                            K2 = C_Ymin + 1.772 * C_Cb
                        Else
                            'USE PREVIOUS SETTING
                            KB = C_Ymin + 1.402 * C_Cr
                            B = C_Ymin - 0.34414 * C_Cb - 0.71414 * C_Cr
                            K2 = C_Ymin + 1.772 * C_Cb
                        End If

                        ''''JUMPIN
                        XX = H2(I, 1) : YY = H2(I, 2) : ZZ = H2(I, 3)
                        ' Same cosine as the pre-pass, so for faces the pre-pass visited, PP lies
                        ' between IMIN and mb.
                        CX = Math.Sqrt(XX ^ 2 + YY ^ 2 + ZZ ^ 2)
                        XX = XX / CX : YY = YY / CX : ZZ = ZZ / CX
                        XC = cr - XAVE(I) : YC = cg - YAVE(I) : ZC = cb - ZAVE(I)
                        CY = Math.Sqrt(XC ^ 2 + YC ^ 2 + ZC ^ 2)
                        XC = XC / CY : YC = YC / CY : ZC = ZC / CY
                        PP = XX * XC + YY * YC + ZZ * ZC
                        If (PP < 0) Then : PP = 0 : End If

                        ' If every visible face had the same PP, the ratio below would divide by
                        ' zero. Instead the face gets the base colour at luma C_Ymin, clamped to 0
                        ' to 255.
                        If (mb - IMIN = 0) Then
                            FLG = 20
                            FR = Math.Min(255, Math.Max(0, CInt(KB)))
                            FG = Math.Min(255, Math.Max(0, CInt(B)))
                            FB = Math.Min(255, Math.Max(0, CInt(K2)))
                        Else
                            If KAN8_EXIST = 0 Then
                                ' The same step ((PP - IMIN) / (mb - IMIN)) * (C_Ymax - C_Ymin) is added to
                                ' every channel. With defaults and a ratio of 1, red is
                                ' CInt(182.392 + 62) = 244.
                                FR = CInt(KB + ((PP - IMIN) / (mb - IMIN)) * (C_Ymax - C_Ymin))
                                FG = CInt(B + ((PP - IMIN) / (mb - IMIN)) * (C_Ymax - C_Ymin))
                                FB = CInt(K2 + ((PP - IMIN) / (mb - IMIN)) * (C_Ymax - C_Ymin))
                            Else
                                FR = CInt(KB + ((PP - IMIN) / (mb - IMIN)) * (C_Ymax - C_Ymin))
                                FG = CInt(B + ((PP - IMIN) / (mb - IMIN)) * (C_Ymax - C_Ymin))
                                FB = CInt(K2 + ((PP - IMIN) / (mb - IMIN)) * (C_Ymax - C_Ymin))
                            End If

                            ' The ratio maps IMIN to luma C_Ymin and mb to C_Ymax. With defaults,
                            ' green at ratio 0.5 is CInt(194.298 + 31) = 225. Clamping matters
                            ' because Color.FromArgb throws on channel values outside 0 to 255.
                            If FR < 0 Then : FR = 0 : End If
                            If FG < 0 Then : FG = 0 : End If
                            If FB < 0 Then : FB = 0 : End If
                            If FR > 255 Then : FR = 255 : End If
                            If FG > 255 Then : FG = 255 : End If
                            If FB > 255 Then : FB = 255 : End If
                        End If
                    End If
                    ' Only the 9 to 12 colours read FLG; this clamp keeps FLG * 1 within
                    ' FromArgb's range.
                    If FLG > 255 Then : FLG = 255 : End If

                    '''''JUMP line除去　rep2357
                    For IIII = 1 To 800
                        ' CHGY(n) = 1 marks edge NOL(I, n) as already placed in the outline, so it
                        ' is cleared for every face.
                        CHGY(IIII) = 0
                    Next IIII

                    ''''''''''''''''''''CHECKED LINE
                    If ((H2(I, 3) < 0) And NOL_MAX(I) > 0) Then
                        ' The first edge seeds CN_MEM with both endpoints, and ICUR holds the open
                        ' end. Each pass of the Do loop takes the first unused edge touching ICUR,
                        ' appends its far endpoint and moves ICUR there. The loop runs NOL_MAX - 1
                        ' passes, and a pass that finds no edge adds no point.
                        II = NOL(I, 1) : II1 = L1(II) : II2 = L2(II)
                        CN_MEM(0) = II1 : CN_MEM(1) = II2
                        YYY = 2 : CHGY(1) = 1
                        ZZZ = 1 : ICUR = II2
                        '''''''otherline
                        Do
                            For IIII = 2 To NOL_MAX(I)
                                If (CHGY(IIII) = 0) Then
                                    II = NOL(I, IIII) : II1 = L1(II) : II2 = L2(II)
                                    If ICUR = II1 Then
                                        CN_MEM(YYY) = II2 : YYY = YYY + 1 : CHGY(IIII) = 1 : ICUR = II2
                                        Exit For
                                    ElseIf ICUR = II2 Then
                                        CN_MEM(YYY) = II1 : YYY = YYY + 1 : CHGY(IIII) = 1 : ICUR = II1
                                        Exit For
                                    End If
                                End If
                            Next IIII
                            ZZZ = ZZZ + 1
                        Loop Until ZZZ >= NOL_MAX(I)
                        ' For a closed triangle CN_MEM ends as a, b, c, a with YYY = 4. YYY then
                        ' becomes 3, the last index written, whose point repeats the first.
                        YYY = YYY - 1
                        GR_FLG = 1
                        ' While FORM5_VISIBLE is set, faces outside the GR_FROM to GR_TO range of
                        ' group C_GR stay unfilled but are still outlined. GROUP_COLOR = 1
                        ' overrides this and fills every face.
                        If (FORM5_VISIBLE And ((Int(GR_FROM(C_GR)) > Int(I)) Or (Int(I) > Int(GR_TO(C_GR))))) Then
                            GR_FLG = 0
                        End If
                        If GROUP_COLOR = 1 Then
                            GR_FLG = 1
                        End If

                        ''''jumpin
                        If YYY > 1 Then

                            ' Only x and y are used, shifted by (C_X, C_Y). Cutting PO to YYY - 1
                            ' drops the repeated closing point, so the triangle keeps a, b, c.
                            For J = 0 To YYY
                                II2 = CN_MEM(J)
                                DD = SXC_R(II2, 1) : EE = SXC_R(II2, 2)
                                PO(J).X = (C_X + DD) : PO(J).Y = (C_Y + EE)
                            Next J
                            ReDim Preserve PO(YYY - 1)

                            If GR_FLG = 1 Then
                                If (9 <= VMODE_3D And VMODE_3D <= 12) Then
                                    ' Here each channel is FLG or 0, because FR, FG and FB are 0
                                    ' or 1 in these modes.
                                    COL = New SolidBrush(System.Drawing.Color.FromArgb(FLG * FR, FLG * FG, FLG * FB))
                                    GG.FillPolygon(COL, PO, Drawing2D.FillMode.Winding)
                                    COL.Dispose()
                                Else
                                    COL = New SolidBrush(System.Drawing.Color.FromArgb((FR), (FG), (FB)))
                                    GG.FillPolygon(COL, PO, Drawing2D.FillMode.Winding)
                                    COL.Dispose()
                                End If
                            End If

                            GG.DrawPolygon(Pens.Gray, PO)

                            ' Restores PO to 101 slots for the next face after the shrink above.
                            ReDim Preserve PO(100)
                        End If
                    End If
                End If
            Loop
            '''''''''''''''''''''NAME OR NUMBER
            IY = 20
            ' Labels use the same order and visibility test as the draw pass, so text lies over
            ' the faces. With IY = 20, the mark line sits 10 pixels left and 11 up from the
            ' centroid, and digits and names sit 10 left and 5 up.
            III = 0
            Do
                III = III + 1
                I = ZSORT(III) : If (I = 0) Then Exit Do
                If ((H2(I, 3) < 0 And NOL_MAX(I) >= 3)) Then
                    If KAN1.CheckBox3.Checked = True Then
                        ' With CheckBox3 checked, a face whose NP_NAME equals that of face I - 1
                        ' skips its index and name text. That is the previous index, not the
                        ' previous face drawn. The number for modes 12 and 16 after
                        ' next_NAME_LABEL is still written.
                        If (NP_NAME(I) = NP_NAME(I - 1)) Then : GoTo next_NAME_LABEL : End If
                    End If

                    MP.X = (C_X + XAVE(I)) - 200 / IY
                    MP.Y = (C_Y + YAVE(I)) - 220 / IY
                    ' AD(4), AD(5) and AD(6) equal to 90, 90 and 120 switch labels to four
                    ' indices. The third is IHP(I,1) + IHP(I,2) with its sign reversed, which is
                    ' why a mark goes over it when that sum is positive.
                    If (AD(4) = 90 And AD(5) = 90 And AD(6) = 120) Then : OBLIQUE = 1
                    Else : OBLIQUE = 0
                    End If

                    ''''''''''''POINT LABLE
                    If (VMODE_3D = 10 Or VMODE_3D = 14) Then
                        ' Modes 10 and 14 print a mark line above the digits, with a minus over
                        ' each negative index. If any index magnitude exceeds 9, the wide layout
                        ' is used: each index gets two columns and a full-width minus or
                        ' full-width space, matching the "･"-separated digits below.
                        If (((IHP(I, 1) ^ 2 > 81) Or (IHP(I, 2) ^ 2 > 81) Or _
                             (IHP(I, 3) ^ 2 > 81)) Or _
                          (OBLIQUE = 1 And ((IHP(I, 1) + IHP(I, 2)) ^ 2 > 81))) Then
                            'VAL
                            STR = "          "
                            CLM = 1
                            ''''''''''''X
                            If (IHP(I, 1) < 0) Then
                                ' The Mid statement overwrites characters from column CLM in place
                                ' and leaves the length of STR unchanged.
                                If (IHP(I, 1) ^ 2 > 81) Then : Mid(STR, CLM) = "－" : Else : Mid(STR, CLM) = "-" : End If
                            Else
                                If (IHP(I, 1) ^ 2 > 81) Then : Mid(STR, CLM) = "　" : End If
                            End If
                            CLM = CLM + 2

                            ''''''''''''Y
                            If (IHP(I, 2) < 0) Then
                                If (IHP(I, 2) ^ 2 > 81) Then : Mid(STR, CLM) = "－" : Else : Mid(STR, CLM) = "-" : End If
                            Else
                                If (IHP(I, 2) ^ 2 > 81) Then : Mid(STR, CLM) = "　" : End If
                            End If

                            '''''''''''''''OBLIQUE X+Y
                            If (OBLIQUE = 1) Then
                                CLM = CLM + 2
                                If (IHP(I, 1) + IHP(I, 2) > 0) Then
                                    If (IHP(I, 1) + IHP(I, 2)) ^ 2 > 81 Then : Mid(STR, CLM) = "－" : Else : Mid(STR, CLM) = "-" : End If
                                Else
                                    If (IHP(I, 1) + IHP(I, 2)) ^ 2 > 81 Then : Mid(STR, CLM) = "　" : End If
                                End If
                            End If

                            ''''''''''''Z
                            CLM = CLM + 2
                            If (IHP(I, 3) < 0) Then
                                If (IHP(I, 3) ^ 2 > 81) Then : Mid(STR, CLM) = "－" : Else : Mid(STR, CLM) = "-" : End If
                            Else
                                If (IHP(I, 3) ^ 2 > 81) Then : Mid(STR, CLM) = "　" : End If
                            End If
                            CLM = CLM + 1
                            ' Trailing columns are cut to CLM characters. For (10, -2, 1) without
                            ' four indices, STR holds a full-width space, then "-" at column 3,
                            ' nothing for Z, and is cut to 6 characters above the digits 10･2･1.
                            STR = VB.Left(STR, CLM) : GoTo PLABEL2
                        ElseIf (OBLIQUE = 1) Then
                            STR = "    "
                            If IHP(I, 1) < 0 Then : Mid(STR, 1) = "-" : End If
                            If IHP(I, 2) < 0 Then : Mid(STR, 2) = "-" : End If
                            If IHP(I, 1) + IHP(I, 2) > 0 Then : Mid(STR, 3) = "-" : End If
                            If IHP(I, 3) < 0 Then : Mid(STR, 4) = "-" : End If
                        Else
                            ' This is the narrow layout with one column per index: for (1, -1, 0)
                            ' the marks read " - " above the digits 110.
                            STR = "   "
                            If IHP(I, 1) < 0 Then : Mid(STR, 1) = "-" : End If
                            If IHP(I, 2) < 0 Then : Mid(STR, 2) = "-" : End If
                            If IHP(I, 3) < 0 Then : Mid(STR, 3) = "-" : End If
                        End If
PLABEL2:
                        GG.DrawString(STR, ITEM, Brushes.Blue, MP)
                    End If
                    ''''''''''''''''''''''''''''''NUMBER
                    MP.X = (C_X + XAVE(I)) - 200 / IY
                    MP.Y = (C_Y + YAVE(I)) - 100 / IY

                    If (VMODE_3D = 10 Or VMODE_3D = 14) Then
                        ' The digits follow the same wide or narrow choice as the mark line.
                        ' Math.Sqrt of a square is the absolute value, so signs appear only as the
                        ' marks above.
                        If ((IHP(I, 1) ^ 2 > 81) Or (IHP(I, 2) ^ 2 > 81) Or _
                            (IHP(I, 3) ^ 2 > 81) Or _
                             (OBLIQUE = 1 And (IHP(I, 1) + IHP(I, 2)) ^ 2 > 81)) Then
                            'NUMBER
                            If OBLIQUE = 1 Then
                                'NUMBER
                                STR = Math.Sqrt(IHP(I, 1) ^ 2) & "･" & Math.Sqrt(IHP(I, 2) ^ 2) & "･" & Math.Sqrt((IHP(I, 1) + IHP(I, 2)) ^ 2) & "･" & Math.Sqrt(IHP(I, 3) ^ 2)
                            Else
                                STR = Math.Sqrt(IHP(I, 1) ^ 2) & "･" & Math.Sqrt(IHP(I, 2) ^ 2) & "･" & Math.Sqrt(IHP(I, 3) ^ 2)
                            End If
                        ElseIf OBLIQUE = 1 Then
                            STR = Math.Sqrt(IHP(I, 1) ^ 2) & Math.Sqrt(IHP(I, 2) ^ 2) & Math.Sqrt((IHP(I, 1) + IHP(I, 2)) ^ 2) & Math.Sqrt(IHP(I, 3) ^ 2)
                        Else
                            'VAL
                            STR = Math.Sqrt(IHP(I, 1) ^ 2) & Math.Sqrt(IHP(I, 2) ^ 2) & Math.Sqrt(IHP(I, 3) ^ 2)
                        End If

                        GG.DrawString(STR, ITEM, Brushes.Blue, MP)
                    End If
                    ''''''''''''''''''''''''''''''NAME
                    MP.X = (C_X + XAVE(I)) - 200 / IY : MP.Y = (C_Y + YAVE(I)) - 100 / IY
                    If (VMODE_3D = 11 Or VMODE_3D = 15) Then
                        GG.DrawString(NP_NAME(I), ITEM, Brushes.Blue, MP)
                    End If
next_NAME_LABEL:
                    MP.X = (C_X + XAVE(I)) - 200 / IY : MP.Y = (C_Y + YAVE(I)) - 100 / IY
                    If (VMODE_3D = 12 Or VMODE_3D = 16) Then
                        GG.DrawString(I, ITEM, Brushes.Blue, MP)
                    End If
                End If
            Loop

            ' The font is released only after the last label, and then the axes are drawn on top
            ' when asw is nonzero.
            ITEM.Dispose()

            If (asw <> 0) Then SUB_AXIS_DRAW(GG)
        End If
	End Sub
End Class
