' Draws an unfolded net of polygon faces onto a Graphics surface, using the vertex table SXC, the
' line list L1/L2 and per-face 2D edge coordinates in ADD_SXC1/ADD_SXC2, all kept as shared form
' state. One routine works in stages: it finds the lines that bound each face, derives a normal
' for each face, reorders faces by depth, gathers each face's 2D vertices and centroid, and then
' draws every face listed in UNFOLD_DRAW_NO. VMODE_2D decides whether faces are outlined or
' filled, whether fills use group colours or a shade taken from the normal, and which text label
' goes on each face. When HANTEN0 differs from HANTEN the drawing is mirrored horizontally about
' C_X. The stages must run in this order, because later stages read NOL, NOL_MAX, H2, ZSORT, SXC2
' and the centroids that earlier stages write.
Option Strict Off
Option Explicit Off

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class Graphic
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' All drawing goes to Obj and nothing is returned. As side effects the routine overwrites NOL,
    ''' NOL_MAX, H1, H2, ZSORT, ZMAX, ZMIN and ADD_XAVE/YAVE/ZAVE, and it changes the X and Y of
    ''' matched points in SXC.
    ''' </summary>
    Sub SUB_UNFOLD4(ByVal Obj As System.Drawing.Graphics)
        'UNFOLD2と同等の機能を持つ
        'ハンテンに対応させる

        Dim Obj1 As System.Drawing.Graphics
        Obj1 = Obj

        ' These are declared As Object, which Option Strict Off allows. They hold the vertex
        ' indices of the current reference edge and are compared by value with E1 and E2 in the
        ' normal stage.
        Dim ELE1, ELE2 As Object

        ' For each face, K counts the lines whose two endpoints both coincide with points of that
        ' face. The results go to NOL(I,1..K) with NOL_MAX(I)=K, and a face with no such line
        ' keeps NOL_MAX(I)=0.
        For I = 1 To NP
            K = 0
            NOL_MAX(I) = 0
            For J1 = 1 To NL
                ELE1 = L1(J1)
                ELE2 = L2(J1)
                X1 = SXC(ELE1, 1) : Y1 = SXC(ELE1, 2) : Z1 = SXC(ELE1, 3)
                X2 = SXC(ELE2, 1) : Y2 = SXC(ELE2, 2) : Z2 = SXC(ELE2, 3)

                LCNT = 0
                For P = 1 To NNCP(I)
                    P1 = NOC(I, P)
                    PX = SXC(P1, 1) : PY = SXC(P1, 2) : PZ = SXC(P1, 3)
                    ' A point matches an endpoint when each coordinate differs by less than the
                    ' square root of EPS2, because squared differences are compared with EPS2. On
                    ' a match the point's X and Y are overwritten with the endpoint's so the two
                    ' agree exactly afterwards; Z is left unchanged.
                    If ((PX - X1) ^ 2 < EPS2 And (PY - Y1) ^ 2 < EPS2 And (PZ - Z1) ^ 2 < EPS2) Then
                        SXC(P1, 1) = SXC(ELE1, 1) : SXC(P1, 2) = SXC(ELE1, 2) : LCNT = LCNT + 1
                    End If
                    If ((PX - X2) ^ 2 < EPS2 And (PY - Y2) ^ 2 < EPS2 And (PZ - Z2) ^ 2 < EPS2) Then
                        SXC(P1, 1) = SXC(ELE2, 1) : SXC(P1, 2) = SXC(ELE2, 2) : LCNT = LCNT + 1
                    End If
                Next P
                ' Exactly two matches are required, one for each end. A line with only one end on
                ' the face is not recorded, and neither is a line whose ends are matched by three
                ' points.
                If (LCNT = 2) Then
                    K = K + 1 : NOL(I, K) = J1 : NOL_MAX(I) = K
                End If

            Next J1
        Next I

        'NOL_MAX=0の時もある


        For I = 1 To NP

            ' The first recorded edge is the reference edge; the loop below looks for a later edge
            ' that shares a vertex index with it.
            J1 = NOL(I, 1)
            ELE1 = L1(J1)
            ELE2 = L2(J1)
            X1 = SXC(ELE1, 1) : Y1 = SXC(ELE1, 2) : Z1 = SXC(ELE1, 3)
            X2 = SXC(ELE2, 1) : Y2 = SXC(ELE2, 2) : Z2 = SXC(ELE2, 3)

            For J = 2 To NOL_MAX(I)
                J1 = NOL(I, J)
                E1 = L1(J1)
                E2 = L2(J1)
                QX = SXC(E1, 1) : QY = SXC(E1, 2) : QZ = SXC(E1, 3)
                QX1 = SXC(E2, 1) : QY1 = SXC(E2, 2) : QZ1 = SXC(E2, 3)

                ' Each of the four cases takes the shared vertex as H1 and forms H2 as the cross
                ' product of the two edge vectors pointing away from it. The sign therefore
                ' depends on edge order, not on the direction in which each line is stored.
                ' Example: shared vertex at the origin, reference edge to (1,0,0) and other edge
                ' to (0,1,0) give H2 = (0,0,1). Only the first sharing edge is used.
                If (ELE1 = E1) Then
                    H1(I, 1) = X1 : H1(I, 2) = Y1 : H1(I, 3) = Z1
                    H2(I, 1) = (Y2 - Y1) * (QZ1 - QZ) - (Z2 - Z1) * (QY1 - QY)
                    H2(I, 2) = (Z2 - Z1) * (QX1 - QX) - (X2 - X1) * (QZ1 - QZ)
                    H2(I, 3) = (X2 - X1) * (QY1 - QY) - (Y2 - Y1) * (QX1 - QX)
                    Exit For
                End If

                If (ELE2 = E1) Then
                    H1(I, 1) = X2 : H1(I, 2) = Y2 : H1(I, 3) = Z2
                    H2(I, 1) = (Y1 - Y2) * (QZ1 - QZ) - (Z1 - Z2) * (QY1 - QY)
                    H2(I, 2) = (Z1 - Z2) * (QX1 - QX) - (X1 - X2) * (QZ1 - QZ)
                    H2(I, 3) = (X1 - X2) * (QY1 - QY) - (Y1 - Y2) * (QX1 - QX)
                    Exit For
                End If

                If (ELE1 = E2) Then
                    H1(I, 1) = X1 : H1(I, 2) = Y1 : H1(I, 3) = Z1
                    H2(I, 1) = (Y2 - Y1) * (QZ - QZ1) - (Z2 - Z1) * (QY - QY1)
                    H2(I, 2) = (Z2 - Z1) * (QX - QX1) - (X2 - X1) * (QZ - QZ1)
                    H2(I, 3) = (X2 - X1) * (QY - QY1) - (Y2 - Y1) * (QX - QX1)
                    Exit For
                End If

                If (ELE2 = E2) Then
                    H1(I, 1) = X2 : H1(I, 2) = Y2 : H1(I, 3) = Z2
                    H2(I, 1) = (Y1 - Y2) * (QZ - QZ1) - (Z1 - Z2) * (QY - QY1)
                    H2(I, 2) = (Z1 - Z2) * (QX - QX1) - (X1 - X2) * (QZ - QZ1)
                    H2(I, 3) = (X1 - X2) * (QY - QY1) - (Y1 - Y2) * (QX - QX1)
                    Exit For
                End If

            Next J
            ' Normals of length 1000 or more are scaled to exactly 1000, and shorter ones stay
            ' unchanged because RRR is raised to 1. Example: length 5000 gives RRR 5 and a normal
            ' of length 1000; length 300 gives RRR 0.3, which is raised to 1, so the length stays
            ' 300.
            RRR = Math.Sqrt(H2(I, 1) ^ 2 + H2(I, 2) ^ 2 + H2(I, 3) ^ 2) / 1000
            If (RRR < 1) Then RRR = 1
            H2(I, 1) = H2(I, 1) / RRR
            H2(I, 2) = H2(I, 2) / RRR
            H2(I, 3) = H2(I, 3) / RRR
            '視点の判定
            RRR = (H1(I, 1) + H2(I, 1)) ^ 2 + (H1(I, 2) + H2(I, 2)) ^ 2 + (H1(I, 3) + H2(I, 3)) ^ 2
            ' RRR and RRRR are the squared distances from the origin of H1 plus and H1 minus the
            ' normal. If stepping along the normal comes closer to the origin, the normal is
            ' negated, so afterwards it points to the side away from the origin.
            RRRR = (H1(I, 1) - H2(I, 1)) ^ 2 + (H1(I, 2) - H2(I, 2)) ^ 2 + (H1(I, 3) - H2(I, 3)) ^ 2
            If (RRR < RRRR) Then
                H2(I, 3) = -H2(I, 3) : H2(I, 2) = -H2(I, 2) : H2(I, 1) = -H2(I, 1)
            End If
        Next I


        ' ZSORT starts as the identity order. The 0 stored after the last face is the end marker
        ' that the shading pass below stops on.
        For I = 1 To NP
            ZSORT(I) = I
        Next I
        ZSORT(NP + 1) = 0

        ' Only positions whose face has a normal with negative Z and at least three edges are
        ' reordered. For each such position, any later position with a larger ZMAX (or, when the
        ' ZMAX values are within EPS, a larger ZMIN) is swapped in. ZMAX and ZMIN are indexed by
        ' position and swap together with ZSORT, so each stays paired with its face.
        For I = 1 To NP - 1
            If ((H2(ZSORT(I), 3) < 0 And NOL_MAX(ZSORT(I)) >= 3)) Then
                For P = I + 1 To NP
                    If (Math.Abs(ZMAX(I) - ZMAX(P)) < EPS) Then
                        If (ZMIN(I) < ZMIN(P)) Then
                            WZ = ZMAX(I) : ZMAX(I) = ZMAX(P) : ZMAX(P) = WZ
                            WZ = ZMIN(I) : ZMIN(I) = ZMIN(P) : ZMIN(P) = WZ
                            WI = ZSORT(I) : ZSORT(I) = ZSORT(P) : ZSORT(P) = WI
                        End If
                    Else
                        If (ZMAX(I) < ZMAX(P)) Then
                            WZ = ZMAX(I) : ZMAX(I) = ZMAX(P) : ZMAX(P) = WZ
                            WZ = ZMIN(I) : ZMIN(I) = ZMIN(P) : ZMIN(P) = WZ
                            WI = ZSORT(I) : ZSORT(I) = ZSORT(P) : ZSORT(P) = WI
                        End If
                    End If
                Next P
            End If
        Next I


        'SXC保存配列
        Dim SXC2(300, 150, 2) As Single
        ' SXC2 stores 2D coordinates by vertex index and by face, so a vertex shared by several
        ' faces can sit at a different place in each face of the net. Vertex indices must fit in
        ' 0..300 and face indices in 0..150.
        For I = 1 To NP
            ADD_XAVE(I) = 0 : ADD_YAVE(I) = 0 : ADD_ZAVE(I) = 0
            If (NOL_MAX(I) <> 0) Then
                For J = 1 To NOL_MAX(I)

                    X1 = ADD_SXC1(I, J, 1) : Y1 = ADD_SXC1(I, J, 2) : Z1 = ADD_SXC1(I, J, 3)
                    X2 = ADD_SXC2(I, J, 1) : Y2 = ADD_SXC2(I, J, 2) : Z2 = ADD_SXC2(I, J, 3)

                    J1 = NOL(I, J)
                    ELE1 = L1(J1) : ELE2 = L2(J1)
                    SXC2(ELE1, I, 1) = X1 : SXC2(ELE1, I, 2) = Y1
                    SXC2(ELE2, I, 1) = X2 : SXC2(ELE2, I, 2) = Y2

                    ADD_XAVE(I) = ADD_XAVE(I) + X1 + X2
                    ADD_YAVE(I) = ADD_YAVE(I) + Y1 + Y2
                    ADD_ZAVE(I) = ADD_ZAVE(I) + Z1 + Z2
                Next J
                ' Every edge adds both endpoints, so each vertex of a closed face is counted twice
                ' and the result equals the mean of its vertices. Example: a triangle has 3 edges
                ' and 6 endpoints, so the divisor is 6. Faces with no edges keep a centroid of
                ' zero.
                ADD_XAVE(I) = ADD_XAVE(I) / (2 * NOL_MAX(I))
                ADD_YAVE(I) = ADD_YAVE(I) / (2 * NOL_MAX(I))
                ADD_ZAVE(I) = ADD_ZAVE(I) / (2 * NOL_MAX(I))

            End If
        Next I


        'ここから

        Dim P1x(100) As Point   'グラフィックパス
        Dim USE_FLAG(800) As Integer


        '3次元制約---------------------------------------
        If ((8 <= VMODE_2D And VMODE_2D <= 11) Or (16 <= VMODE_2D And VMODE_2D <= 19)) Then
            ' The view point is fixed at (-10000,-10000,-10000). For each face that will be
            ' shaded, ARA is the cosine between the face's unit normal and the unit direction from
            ' its centroid to the view point, with negative values raised to 0. ZMAX2 and ZMIN2
            ' record the range of ARA, which is used to scale brightness below.
            VX = -10000 : VY = -10000 : VZ = -10000
            ZMAX2 = 0 : ZMIN2 = 999999
            L = 0
            Do
                L = L + 1
                I = ZSORT(L)
                ' The walk ends at the 0 marker stored in ZSORT(NP+1).
                If (I = 0) Then Exit Do
                If Not (H2(I, 3) >= 0 Or NOL_MAX(I) < 3) Then
                    A1 = H2(I, 1) : B1 = H2(I, 2) : C1 = H2(I, 3)
                    RR1 = Math.Sqrt(A1 ^ 2 + B1 ^ 2 + C1 ^ 2) : A1 = A1 / RR1 : B1 = B1 / RR1 : C1 = C1 / RR1
                    A2 = VX - ADD_XAVE(I) : B2 = VY - ADD_YAVE(I) : C2 = VZ - ADD_ZAVE(I)
                    RR2 = Math.Sqrt(A2 ^ 2 + B2 ^ 2 + C2 ^ 2) : A2 = A2 / RR2 : B2 = B2 / RR2 : C2 = C2 / RR2
                    ARA = A1 * A2 + B1 * B2 + C1 * C2
                    If (ARA < 0) Then ARA = 0
                    If (ARA > ZMAX2) Then ZMAX2 = ARA
                    If (ARA < ZMIN2) Then ZMIN2 = ARA
                End If
            Loop

        End If
        '-------------------------------------------------
        L = 0
        For K = 1 To UNFOLD_DRAW_NO_MAX
            I = UNFOLD_DRAW_NO(K)
            '3次元制約
            PVALUE_MODE = 0
            ' VMODE_2D 0 to 3 gives outlines only (mode 0). Values 4 to 7 and 12 to 15 fill with
            ' group colours (mode 1), and 8 to 11 and 16 to 19 fill with a shade from the normal
            ' (mode 2). GROUP_COLOR=1 always forces group colours.
            If ((4 <= VMODE_2D And VMODE_2D <= 7) Or (12 <= VMODE_2D And VMODE_2D <= 15)) Then PVALUE_MODE = 1
            If ((8 <= VMODE_2D And VMODE_2D <= 11) Or (16 <= VMODE_2D And VMODE_2D <= 19)) Then PVALUE_MODE = 2
            If (GROUP_COLOR = 1) Then PVALUE_MODE = 1
            If (PVALUE_MODE = 0) Then
                QCOLOR1 = RGB(255, 0, 0) 'フルオープン
            Else
                QCOLOR1 = RGB(0, 0, 255) '3次元モード
            End If

            If (NOL_MAX(I) <> 0) Then

                '【2】折鶴の表示_____________________

                'REAL
                If (VMODE_2D < 4) Then
                    For J = 1 To NOL_MAX(I)
                        X1 = ADD_SXC1(I, J, 1) : Y1 = ADD_SXC1(I, J, 2)
                        X2 = ADD_SXC2(I, J, 1) : Y2 = ADD_SXC2(I, J, 2)

                        Dim GP2 As New Pen(Color.Green, 1)

                        ' When HANTEN0 differs from HANTEN the X coordinate is negated about C_X,
                        ' mirroring the net. Every drawing step below uses the same test.
                        If (HANTEN0 = HANTEN) Then
                            Obj1.DrawLine(GP2, C_X + X1, C_Y + Y1, C_X + X2, C_Y + Y2)
                        Else
                            Obj1.DrawLine(GP2, C_X - X1, C_Y + Y1, C_X - X2, C_Y + Y2)
                        End If
                        GP2.Dispose()
                    Next J
                End If

                ' L counts the faces with edges drawn so far, so each successive face gets a
                ' different brightness in group colour mode.
                L = L + 1

                'COMPLETE
                '3次元制約
                If (PVALUE_MODE <> 0) Then

                    '塗る配色
                    If (PVALUE_MODE = 1) Then
                        ' I Mod 6 chooses which of the red, green and blue channels are on. It
                        ' never turns on all three or none, so neighbouring face numbers differ in
                        ' hue.
                        Select Case I Mod 6
                            Case 0
                                PVALUE1 = 0 : PVALUE2 = 0 : PVALUE3 = 1
                            Case 1
                                PVALUE1 = 0 : PVALUE2 = 1 : PVALUE3 = 0
                            Case 2
                                PVALUE1 = 0 : PVALUE2 = 1 : PVALUE3 = 1
                            Case 3
                                PVALUE1 = 1 : PVALUE2 = 0 : PVALUE3 = 0
                            Case 4
                                PVALUE1 = 1 : PVALUE2 = 0 : PVALUE3 = 1
                            Case 5
                                PVALUE1 = 1 : PVALUE2 = 1 : PVALUE3 = 0
                        End Select
                        ' Brightness starts at 150 and rises by CInt(200/NP)-1 for each drawn
                        ' face. Example: NP=20 gives a step of 9, so the third face gets 177.
                        ' NP=10 gives a step of 19, so the sixth face would reach 264, which is
                        ' cut to 255 below.
                        PVALUE = 150 + L * (CInt(200 / NP) - 1)
                    End If

                    ' Shade mode uses cyan. Its brightness comes from the same cosine as in the
                    ' range pass: 100 plus ARA divided by the range, times 100, or a flat 20 when
                    ' the range is zero. Example: ARA 0.5 with a range of 0.25 gives 300, which is
                    ' clamped to 255.
                    If (PVALUE_MODE = 2) Then
                        PVALUE1 = 0 : PVALUE2 = 1 : PVALUE3 = 1
                        A1 = H2(I, 1) : B1 = H2(I, 2) : C1 = H2(I, 3)
                        RR1 = Math.Sqrt(A1 ^ 2 + B1 ^ 2 + C1 ^ 2) : A1 = A1 / RR1 : B1 = B1 / RR1 : C1 = C1 / RR1
                        A2 = VX - ADD_XAVE(I) : B2 = VY - ADD_YAVE(I) : C2 = VZ - ADD_ZAVE(I)
                        RR2 = Math.Sqrt(A2 ^ 2 + B2 ^ 2 + C2 ^ 2) : A2 = A2 / RR2 : B2 = B2 / RR2 : C2 = C2 / RR2
                        ARA = A1 * A2 + B1 * B2 + C1 * C2
                        If (ARA < 0) Then ARA = 0
                        If (ZMAX2 - ZMIN2 = 0) Then
                            PVALUE = 20
                        Else
                            PVALUE = CInt(100 + ARA / (ZMAX2 - ZMIN2) * 100)
                        End If
                    End If

                    If (PVALUE > 255) Then PVALUE = 255

                    '面の塗りつぶし

                    If (VMODE_2D >= 4) Then
                        QCOLOR1 = RGB(PVALUE * PVALUE1, PVALUE * PVALUE2, PVALUE * PVALUE3)
                        ' In the fill modes the green edge lines are drawn here, with the same
                        ' mirroring, instead of in the outline-only block above.
                        For J = 1 To NOL_MAX(I)
                            X1 = ADD_SXC1(I, J, 1) : Y1 = ADD_SXC1(I, J, 2)
                            X2 = ADD_SXC2(I, J, 1) : Y2 = ADD_SXC2(I, J, 2)

                            Dim GP2 As New Pen(Color.Green, 1)

                            If (HANTEN0 = HANTEN) Then
                                Obj1.DrawLine(GP2, C_X + X1, C_Y + Y1, C_X + X2, C_Y + Y2)
                            Else
                                Obj1.DrawLine(GP2, C_X - X1, C_Y + Y1, C_X - X2, C_Y + Y2)
                            End If
                            GP2.Dispose()
                        Next J
                    End If


                    ' USE_FLAG is indexed by an edge's position in NOL for this face. It must be
                    ' cleared for every face, because marks left from the previous face would hide
                    ' edges from the chaining.
                    For M = 1 To 800
                        USE_FLAG(M) = 0
                    Next M

                    ' The first edge seeds the chain with both of its ends, and CNMZ is the
                    ' current open end. Each pass appends the far end of one unused edge that
                    ' touches CNMZ, and after NOL_MAX-1 passes a closed face is back at its start
                    ' vertex. Example: edges (a,b),(b,c),(c,a) give CN_MEM = a,b,c,a and CNL 4,
                    ' which is reduced to 3 after the loop. A pass that finds no touching edge
                    ' appends nothing.
                    E = NOL(I, 1)
                    EA = L1(E) : EB = L2(E)
                    CN_MEM(0) = EA : CN_MEM(1) = EB
                    CNL = 2 : USE_FLAG(1) = 1
                    CNL2 = 1 : CNMZ = EB
                    Do
                        For M = 2 To NOL_MAX(I)
                            If (USE_FLAG(M) = 0) Then
                                E = NOL(I, M)
                                EA = L1(E) : EB = L2(E)
                                If (CNMZ = EA) Then
                                    CN_MEM(CNL) = EB : CNL = CNL + 1 : USE_FLAG(M) = 1 : CNMZ = EB
                                    Exit For
                                ElseIf (CNMZ = EB) Then
                                    CN_MEM(CNL) = EA : CNL = CNL + 1 : USE_FLAG(M) = 1 : CNMZ = EA
                                    Exit For
                                End If
                            End If
                        Next M
                        CNL2 = CNL2 + 1
                    Loop Until CNL2 >= NOL_MAX(I)
                    CNL = CNL - 1

                    '3次元制約
                    PVALUE_MODE = 1
                    ' When FORM5_VISIBLE is nonzero, faces whose number lies outside
                    ' GR_FROM..GR_TO of the current group C_GR are outlined but not filled.
                    If (FORM5_VISIBLE <> 0) Then
                        If (Int(GR_FROM(C_GR)) > Int(I) Or Int(I) > Int(GR_TO(C_GR))) Then PVALUE_MODE = 0
                    End If
                    If (GROUP_COLOR = 1) Then PVALUE_MODE = 1

                    If (CNL > 1) Then
                        ' Points 0..CNL include the start vertex repeated at the end. The ReDim to
                        ' CNL-1 drops that copy, leaving exactly CNL corners, since FillPolygon
                        ' and DrawPolygon use the whole array.
                        For Q = 0 To CNL
                            EB = CN_MEM(Q)
                            QX1 = SXC2(EB, I, 1)
                            QY1 = SXC2(EB, I, 2)
                            If (HANTEN0 = HANTEN) Then
                                P1x(Q).X = C_X + QX1
                                P1x(Q).Y = C_Y + QY1
                            Else
                                P1x(Q).X = C_X - QX1
                                P1x(Q).Y = C_Y + QY1
                            End If

                        Next Q
                        ReDim Preserve P1x(CNL - 1)

                        '3次元制約
                        If (PVALUE_MODE = 1) Then
                            myBrush = New System.Drawing.SolidBrush(Color.FromArgb(PVALUE * PVALUE1, PVALUE * PVALUE2, PVALUE * PVALUE3))
                            Obj1.FillPolygon(myBrush, P1x, System.Drawing.Drawing2D.FillMode.Winding)
                            myBrush.Dispose()
                        End If

                        Obj1.DrawPolygon(Pens.Blue, P1x)
                        ' The array is resized back to 101 entries so the next face has room for
                        ' its corners; without this, the loop above would index past the shrunken
                        ' array.
                        ReDim Preserve P1x(100)

                    End If

                End If

                'END_________________________________


                '-------------------------------------------------------------------------------
                Dim GP As New Pen(Color.Green, 1)
                Dim myDrawFont As New Font("ＭＳ ゴシック", 10)


                Dim myPoint As New PointF


                LP = 20

                ' TRD3X switches to a four-number label when AD(4), AD(5) and AD(6) are 90, 90 and
                ' 120. The extra number shown is -(IHP(I,1)+IHP(I,2)).
                If (AD(4) = 90 And AD(5) = 90 And AD(6) = 120) Then
                    TRD3X = 1 'ステレオ表示
                Else
                    TRD3X = 0
                End If


                ' Labels are placed relative to the centroid, 10 pixels to the left (offsets are
                ' divided by LP=20). The sign line goes 11 pixels above, the digits 5 pixels
                ' above, and names or numbers at the centroid itself.
                If (HANTEN0 = HANTEN) Then
                    myPoint.X = (C_X + ADD_XAVE(I)) - 200 / LP
                    myPoint.Y = (C_Y + ADD_YAVE(I)) - 220 / LP
                Else
                    myPoint.X = (C_X - ADD_XAVE(I)) - 200 / LP
                    myPoint.Y = (C_Y + ADD_YAVE(I)) - 220 / LP
                End If

                ' For VMODE_2D of 1, 5, 9, 13 or 17 the numbers in IHP are drawn as absolute
                ' values, with their minus signs as a separate line of marks above the digits. If
                ' any value has two digits (its square is above 81) a wide layout is used. Each
                ' number then takes two characters: a two-digit negative gets a full-width minus,
                ' a two-digit positive gets a full-width space, and the digits line separates
                ' numbers with "･".
                If (VMODE_2D = 1 Or VMODE_2D = 5 Or VMODE_2D = 9 Or VMODE_2D = 13 Or VMODE_2D = 17) Then
                    If (IHP(I, 1) ^ 2 > 81 Or IHP(I, 2) ^ 2 > 81 Or IHP(I, 3) ^ 2 > 81 Or (TRD3X = 1 And (IHP(I, 1) + IHP(I, 2)) ^ 2 > 81)) Then
                        OUT0 = "          "
                        OUT0LP = 1
                        If (IHP(I, 1) < 0) Then
                            If (IHP(I, 1) ^ 2 > 81) Then Mid(OUT0, OUT0LP) = "－" Else Mid(OUT0, OUT0LP) = "-"
                        Else
                            If (IHP(I, 1) ^ 2 > 81) Then Mid(OUT0, OUT0LP) = "　"
                        End If
                        OUT0LP = OUT0LP + 2
                        If (IHP(I, 2) < 0) Then
                            If (IHP(I, 2) ^ 2 > 81) Then Mid(OUT0, OUT0LP) = "－" Else Mid(OUT0, OUT0LP) = "-"
                        Else
                            If (IHP(I, 2) ^ 2 > 81) Then Mid(OUT0, OUT0LP) = "　"
                        End If

                        If (TRD3X = 1) Then
                            OUT0LP = OUT0LP + 2
                            ' The inserted number is the negated sum, so its mark appears when the
                            ' sum is positive.
                            If (IHP(I, 1) + IHP(I, 2) > 0) Then
                                If ((IHP(I, 1) + IHP(I, 2)) ^ 2 > 81) Then Mid(OUT0, OUT0LP) = "－" Else Mid(OUT0, OUT0LP) = "-"
                            Else
                                If ((IHP(I, 1) + IHP(I, 2)) ^ 2 > 81) Then Mid(OUT0, OUT0LP) = "　"
                            End If
                        End If

                        OUT0LP = OUT0LP + 2
                        If (IHP(I, 3) < 0) Then
                            If (IHP(I, 3) ^ 2 > 81) Then Mid(OUT0, OUT0LP) = "－" Else Mid(OUT0, OUT0LP) = "-"
                        Else
                            If (IHP(I, 3) ^ 2 > 81) Then Mid(OUT0, OUT0LP) = "　"
                        End If
                        OUT0LP = OUT0LP + 1
                        ' OUT0LP ends one past the start of the last slot, and Left cuts the
                        ' ten-space buffer to that length.
                        OUT0 = VB.Left(OUT0, OUT0LP)
                    Else
                        ' The compact layout uses one character per number. Example: IHP (1,-1,0)
                        ' without TRD3X gives " - " above "110", putting the mark over the middle
                        ' digit.
                        If (TRD3X = 1) Then
                            OUT0 = "    "
                            If (IHP(I, 1) < 0) Then Mid(OUT0, 1) = "-"
                            If (IHP(I, 2) < 0) Then Mid(OUT0, 2) = "-"
                            If (IHP(I, 1) + IHP(I, 2) > 0) Then Mid(OUT0, 3) = "-"
                            If (IHP(I, 3) < 0) Then Mid(OUT0, 4) = "-"
                        Else
                            OUT0 = "   "
                            If (IHP(I, 1) < 0) Then Mid(OUT0, 1) = "-"
                            If (IHP(I, 2) < 0) Then Mid(OUT0, 2) = "-"
                            If (IHP(I, 3) < 0) Then Mid(OUT0, 3) = "-"
                        End If
                    End If
                    Obj1.DrawString(OUT0, myDrawFont, Brushes.Blue, myPoint)
                End If

                If (HANTEN0 = HANTEN) Then
                    myPoint.X = (C_X + ADD_XAVE(I)) - 200 / LP
                    myPoint.Y = (C_Y + ADD_YAVE(I)) - 100 / LP
                Else
                    myPoint.X = (C_X - ADD_XAVE(I)) - 200 / LP
                    myPoint.Y = (C_Y + ADD_YAVE(I)) - 100 / LP
                End If

                If (VMODE_2D = 1 Or VMODE_2D = 5 Or VMODE_2D = 9 Or VMODE_2D = 13 Or VMODE_2D = 17) Then
                    If (IHP(I, 1) ^ 2 > 81 Or IHP(I, 2) ^ 2 > 81 Or IHP(I, 3) ^ 2 > 81 Or (TRD3X = 1 And (IHP(I, 1) + IHP(I, 2)) ^ 2 > 81)) Then
                        If (TRD3X = 1) Then
                            ' Math.Sqrt of the square gives the absolute value, because the signs
                            ' are already shown on the line above.
                            OUT0 = Math.Sqrt(IHP(I, 1) ^ 2) & "･" & Math.Sqrt(IHP(I, 2) ^ 2) & "･" & Math.Sqrt((IHP(I, 1) + IHP(I, 2)) ^ 2) & "･" & Math.Sqrt(IHP(I, 3) ^ 2)
                        Else
                            OUT0 = Math.Sqrt(IHP(I, 1) ^ 2) & "･" & Math.Sqrt(IHP(I, 2) ^ 2) & "･" & Math.Sqrt(IHP(I, 3) ^ 2)
                        End If
                    Else
                        If (TRD3X = 1) Then
                            OUT0 = Math.Sqrt(IHP(I, 1) ^ 2) & Math.Sqrt(IHP(I, 2) ^ 2) & Math.Sqrt((IHP(I, 1) + IHP(I, 2)) ^ 2) & Math.Sqrt(IHP(I, 3) ^ 2)
                        Else
                            OUT0 = Math.Sqrt(IHP(I, 1) ^ 2) & Math.Sqrt(IHP(I, 2) ^ 2) & Math.Sqrt(IHP(I, 3) ^ 2)
                        End If
                    End If
                    Obj1.DrawString(OUT0, myDrawFont, Brushes.Blue, myPoint)
                End If

                If (HANTEN0 = HANTEN) Then
                    myPoint.X = (C_X + ADD_XAVE(I)) - 200 / LP
                    myPoint.Y = (C_Y + ADD_YAVE(I))
                Else
                    myPoint.X = (C_X - ADD_XAVE(I)) - 200 / LP
                    myPoint.Y = (C_Y + ADD_YAVE(I))
                End If


                ' VMODE_2D 2, 6, 10, 14 and 18 label each face with NP_NAME; 3, 7, 11, 15 and 19
                ' label it with the face number.
                If (VMODE_2D = 2 Or VMODE_2D = 6 Or VMODE_2D = 10 Or VMODE_2D = 14 Or VMODE_2D = 18) Then
                    Obj1.DrawString(NP_NAME(I), myDrawFont, Brushes.Blue, myPoint)
                End If

                If (VMODE_2D = 3 Or VMODE_2D = 7 Or VMODE_2D = 11 Or VMODE_2D = 15 Or VMODE_2D = 19) Then
                    Obj1.DrawString(I, myDrawFont, Brushes.Blue, myPoint)
                End If

                'Pen Obj
                GP.Dispose()

                ' オブジェクト後始末
                myDrawFont.Dispose()
                '------------------------------------------------------
            End If
        Next K

    End Sub
End Class
