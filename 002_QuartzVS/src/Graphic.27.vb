' Builds a flat layout of a shape's faces and passes it to SUB_UNFOLD4 with the supplied Graphics.
' First the vertices XC are turned by two rotation matrices built from fixed view angles, then
' scaled into SXC. Next, reciprocal-cell terms AW, AR and V are derived from the cell values in
' AD. The method then either reuses the previous layout, turning and rescaling it (UNFOLD_SKIP =
' 1), or builds a new one: edges are matched to each face's vertex list, neighbours are found
' through shared edges, and SUB_UNFOLD1 is called once per face in a connected order. The layout
' is centred before drawing, and AXI is overwritten only for the duration of the call.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports Microsoft.VisualBasic.Compatibility.VB6
Partial Public Class Graphic
    Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Needs XC, the edge ends L1/L2 and the face vertex lists NOC/NNCP filled beforehand; with
	''' UNFOLD_SKIP = 1 it also relies on ADD_SXC1, ADD_SXC2 and NOL_MAX left by an earlier full
	''' run.
	''' </summary>
	Sub SUB_UNFOLD(ByVal Obj As System.Drawing.Graphics)

        Dim G As Graphics = Obj
        Dim k, j, i As Integer
        Dim ii, jj, kk, l, m, n, nn As Integer
        Dim xx1, yy1 As Double
        Dim xx2, yy2 As Double
        Dim XX0, YY0, ZZ0 As Double
        Dim NN_UNFOLD, draw_count As Integer
        Dim add_np_status, NP1, NP2 As Integer
        Dim EXIST_NP1, air_NP1, air_NP2 As Integer
        Dim xmin, xmax, ymin, ymax As Double
        Dim CO, SI As Double

        Dim FLAG_UNFOLD As Integer

        Dim SCS_D As Double '###063

        ' Holds AXI(1..5) so the fixed unfold view set below can be put back at the end of the
        ' method.
        Dim AXI_TEMP(5) As Integer ' backside

        For ii = 1 To 5 ' backside

            AXI_TEMP(ii) = AXI(ii) ' backside
            AXI(ii) = 0.0 ' backside

        Next ii ' backside

        AXI(3) = 18.67 ' backside ???
        AXI(4) = 8.98 ' backside ???

        ' Angles are converted from degrees with pi/180 and the sines are negated; the Z angle is
        ' taken as 270 - AXI(3), not AXI(3).
        XRANG = (AXI(1) + 0) * 3.14159265 / 180 ' backside
        XCOS = Cos(XRANG)
        XSIN = -Sin(XRANG)

        YRANG = (AXI(2) + 0) * 3.14159265 / 180
        YCOS = Cos(YRANG)
        YSIN = -Sin(YRANG)

        ZRANG = (270 - AXI(3)) * 3.14159265 / 180
        ZCOS = Cos(ZRANG)
        ZSIN = -Sin(ZRANG)

        ' R1 combines the X, Y and Z turns; each vertex row of XC is multiplied by it into XYG.
        R1(1, 1) = YCOS * ZCOS
        R1(1, 2) = XCOS * ZSIN + XSIN * YSIN * ZCOS
        R1(1, 3) = XSIN * ZSIN - XCOS * YSIN * ZCOS
        R1(2, 1) = -YCOS * ZSIN
        R1(2, 2) = XCOS * ZCOS - XSIN * YSIN * ZSIN
        R1(2, 3) = XSIN * ZCOS + XCOS * YSIN * ZSIN
        R1(3, 1) = YSIN
        R1(3, 2) = -XSIN * YCOS
        R1(3, 3) = XCOS * YCOS

        For k = 1 To NC
            For i = 1 To 3
                XYG(k, i) = 0
                For j = 1 To 3
                    XYG(k, i) = R1(i, j) * XC(k, j) + XYG(k, i)
                Next
            Next
        Next

        ' With AXI(5) = 0, PRANG is 90 degrees, so PSIN = 1 and PCOS = 0, and the first row of R2
        ' reduces to (1, 0, 0).
        RRANG = ((-AXI(4)) + 0) * 3.14159265 / 180 ' ! backside
        RCOS = Cos(RRANG)
        RSIN = Sin(RRANG)

        PRANG = (AXI(5) + 90) * 3.14159265 / 180
        PCOS = Cos(PRANG)
        PSIN = Sin(PRANG)

        R2(1, 1) = PSIN
        R2(1, 2) = 0
        R2(1, 3) = -PCOS
        R2(2, 1) = -PCOS * RCOS
        R2(2, 2) = RSIN
        R2(2, 3) = -PSIN * RCOS
        R2(3, 1) = PCOS * RSIN
        R2(3, 2) = RCOS
        R2(3, 3) = PSIN * RSIN

        ' XYW buffers one rotated vertex so row k of XYG is not overwritten while it is still
        ' being read.
        Dim XYW(3) As Single

        For k = 1 To NC
            For i = 1 To 3
                XYW(i) = 0
                For j = 1 To 3
                    XYW(i) = R2(i, j) * XYG(k, j) + XYW(i)
                Next
            Next
            For i = 1 To 3
                XYG(k, i) = XYW(i)
            Next
        Next

        ' SC scales the rotated coordinates into SXC, which the edge matching below compares.
        For k = 1 To NC

            For i = 1 To 3
                SXC(k, i) = SC * XYG(k, i)
            Next
        Next

        For i = 1 To 3
            AW(i) = Cos(0.017453292500000002 * AD(i + 3))
            SAW(i) = Sqrt(1 - AW(i) ^ 2)
        Next

        ' Reciprocal-angle cosines: with all three cell angles at 90 degrees, AW = 0 and SAW = 1,
        ' so AR(4..6) = 0 and SAWR = 1.
        AR(4) = (AW(2) * AW(3) - AW(1)) / (SAW(2) * SAW(3))
        AR(5) = (AW(3) * AW(1) - AW(2)) / (SAW(3) * SAW(1))
        AR(6) = (AW(1) * AW(2) - AW(3)) / (SAW(1) * SAW(2))

        For i = 1 To 3
            SAWR(i) = Sqrt(1 - AR(i + 3) ^ 2)
        Next

        ' Reciprocal lengths; for a right-angled cell, AR(1) reduces to 1/AD(1). A zero length, or
        ' an angle of 0 or 180 degrees, divides by zero.
        AR(1) = 1 / (AD(1) * SAW(2) * SAWR(3))
        AR(2) = 1 / (AD(2) * SAW(3) * SAWR(1))
        AR(3) = 1 / (AD(3) * SAW(1) * SAWR(2))

        ' V is upper-triangular and is not read again in this method.
        V(1, 1) = AR(1)
        V(1, 2) = AR(2) * AR(6)
        V(1, 3) = AR(3) * AR(5)
        V(2, 1) = 0
        V(2, 2) = AR(2) * SAWR(3)
        V(2, 3) = -AR(3) * SAWR(2) * AW(1)
        V(3, 1) = 0
        V(3, 2) = 0
        V(3, 3) = 1 / AD(3)

        ' Reuses the earlier layout instead of rebuilding it; for example, SC_2D = 100 and
        ' SC_2D_DELTA = 20 give SCS_D = 100/80 = 1.25.
        If UNFOLD_SKIP = 1 Then
            CO = Cos(RT_2D_DELTA * 3.14159265 / 180.0)
            SI = Sin(RT_2D_DELTA * 3.14159265 / 180.0)
            '### SIDEのone_wayで張り付け位置をシフトした場合の補正 ###
            SCS_D = SC_2D / (SC_2D - SC_2D_DELTA) '### 062 670bc_2d
            For j = 1 To np
                ' Faces with no matched edges have no layout points and are skipped; np and NP are
                ' one variable, since VB names ignore case.
                If NOL_MAX(j) = 0 Then GoTo 1050
                For i = 1 To NOL_MAX(j)
                    XX1 = ADD_SXC1(j, i, 1) * CO - ADD_SXC1(j, i, 2) * SI
                    YY1 = ADD_SXC1(j, i, 1) * SI + ADD_SXC1(j, i, 2) * CO
                    ADD_SXC1(j, i, 1) = XX1 * SCS_D
                    ADD_SXC1(j, i, 2) = YY1 * SCS_D
                    XX2 = ADD_SXC2(j, i, 1) * CO - ADD_SXC2(j, i, 2) * SI
                    YY2 = ADD_SXC2(j, i, 1) * SI + ADD_SXC2(j, i, 2) * CO
                    ADD_SXC2(j, i, 1) = XX2 * SCS_D
                    ADD_SXC2(j, i, 2) = YY2 * SCS_D
                Next i
1050:       Next j

        Else

            ' Clears placement flags, draw order and neighbour tables up to NP_MAX, so entries
            ' from an earlier shape do not carry over.
            For i = 1 To NP_MAX
                ADD_NP(i) = 0
                UNFOLD_DRAW_NO(i) = 0
                For j = 1 To NP_MAX ' 2001.02.27
                    NEI_NP(i, j) = 0
                    NEI_NL(i, j) = 0
                Next j ' 2001.02.27
            Next i

            ' For each face j, collects into NOL(j, 1..NOL_MAX(j)) the edge numbers k whose end
            ' points coincide with vertices of face j.
            For j = 1 To NP
                i = 0
                NOL_MAX(j) = 0
                For k = 1 To NL
                    l = L1(k)
                    m = L2(k) ' 2002.08.09
                    X1 = SXC(l, 1)
                    Y1 = SXC(l, 2)
                    Z1 = SXC(l, 3)
                    X2 = SXC(m, 1)
                    Y2 = SXC(m, 2)
                    Z2 = SXC(m, 3)
                    nn = 0
                    For kk = 1 To NNCP(j)
                        n = NOC(j, kk)
                        XX0 = SXC(n, 1) ' 2002.08.09
                        YY0 = SXC(n, 2) ' 2002.08.09
                        ZZ0 = SXC(n, 3) ' 2002.08.09
                        ' Points match only when every coordinate differs by less than the square
                        ' root of EPS2, since each squared difference is compared with EPS2.
                        If (XX0 - X1) ^ 2 < EPS2 And (YY0 - Y1) ^ 2 < EPS2 And (ZZ0 - Z1) ^ 2 < EPS2 Then nn = nn + 1
                        If (XX0 - X2) ^ 2 < EPS2 And (YY0 - Y2) ^ 2 < EPS2 And (ZZ0 - Z2) ^ 2 < EPS2 Then nn = nn + 1
                    Next
                    ' Only a match count of exactly 2 accepts the edge.
                    If nn = 2 Then
                        i = i + 1
                        NOL(j, i) = k
                        NOL_MAX(j) = i
                    End If
                Next
            Next

            ' Links edge slot k of face j to the first other face jj listing the same edge number;
            ' NEI_NL(j, jj) records the slot, and slots with no partner keep 0.
            For j = 1 To NP
                For k = 1 To NOL_MAX(j)
                    n = NOL(j, k)
                    NN_UNFOLD = 0
                    For jj = 1 To NP
                        If j <> jj Then
                            For kk = 1 To NOL_MAX(jj)
                                nn = NOL(jj, kk)
                                If n = nn Then
                                    NEI_NP(j, k) = jj
                                    NEI_NL(j, jj) = k ' 2001.02.27
                                    NN_UNFOLD = 1
                                    Exit For
                                End If
                            Next kk
                            If NN_UNFOLD = 1 Then Exit For
                        End If
                    Next jj
                Next k
            Next j

            ' The default start face is the one with the most edges; the strict < keeps the lowest
            ' index on ties, so counts 4, 6, 6 pick face 2. NP_SUM counts faces with at least one
            ' edge.
            NP1 = 1
            NP2 = 1
            NP_SUM = 0
            FLAG_UNFOLD = 0
            EXIST_NP1 = 1
            draw_count = 1
            For j = 1 To NP
                If NOL_MAX(j) <> 0 Then
                    NP_SUM = NP_SUM + 1
                    If NOL_MAX(NP1) < NOL_MAX(j) Then NP1 = j
                End If
            Next j

            ' With no manual order the search is automatic; otherwise, the first face of the first
            ' manual pair becomes the start, provided it does not exceed NP.
            If UNFOLD_MAN_NP_MAX = 0 Then
                FLAG_UNFOLD = 1
            Else
                If NP >= UNFOLD_MAN_NP(1, 0) Then
                    NP1 = UNFOLD_MAN_NP(1, 0)
                End If
            End If
            Do

                ' Places face NP1 attached through edge slot NP2, with EXIST_NP1 = 1 only on the
                ' first call. Each pass marks one new face in ADD_NP and appends it to
                ' UNFOLD_DRAW_NO, so the loop runs at most once per face.
                SUB_UNFOLD1(EXIST_NP1, NP1, NP2)
                ADD_NP(NP1) = 1
                EXIST_NP1 = 0
                UNFOLD_DRAW_NO(draw_count) = NP1
                UNFOLD_DRAW_NO_MAX = draw_count
                draw_count = draw_count + 1
                add_np_status = 0
                ' In manual mode, the next face comes from the first listed pair whose first face
                ' is placed, whose second face is not, and which share an edge.
                If FLAG_UNFOLD = 0 Then
                    For jj = 1 To UNFOLD_MAN_NP_MAX
                        air_NP1 = UNFOLD_MAN_NP(jj, 0)
                        air_NP2 = UNFOLD_MAN_NP(jj, 1)
                        If ADD_NP(air_NP1) = 1 And ADD_NP(air_NP2) = 0 Then
                            For k = 1 To NOL_MAX(air_NP2)
                                If air_NP1 = NEI_NP(air_NP2, k) Then
                                    NP1 = air_NP2
                                    NP2 = k
                                    add_np_status = 1
                                    Exit For
                                End If
                            Next k
                        End If
                        If add_np_status = 1 Then Exit For
                    Next jj
                End If

                ' Otherwise the next face is the lowest-numbered unplaced face that borders a
                ' placed face; when none is left the loop ends, and faces not joined through
                ' shared edges stay unplaced.
                If add_np_status = 0 Then
                    For j = 1 To NP
                        If ADD_NP(j) = 0 Then
                            For k = 1 To NOL_MAX(j)
                                If ADD_NP(NEI_NP(j, k)) = 1 Then
                                    NP1 = j
                                    NP2 = k
                                    add_np_status = 1
                                    Exit For
                                End If
                            Next k
                        End If
                        If add_np_status = 1 Then Exit For
                    Next j
                End If
            Loop While add_np_status = 1

            ' The finished layout is turned by RT_2D degrees and scaled by SC_2D.
            CO = Cos(RT_2D * 3.14159265 / 180.0)
            SI = Sin(RT_2D * 3.14159265 / 180.0)

            For j = 1 To np
                If NOL_MAX(j) = 0 Then GoTo 2900
                For i = 1 To NOL_MAX(j)
                    XX1 = ADD_SXC1(j, i, 1) * CO - ADD_SXC1(j, i, 2) * SI
                    YY1 = ADD_SXC1(j, i, 1) * SI + ADD_SXC1(j, i, 2) * CO
                    ADD_SXC1(j, i, 1) = XX1 * SC_2D ' !!!
                    ADD_SXC1(j, i, 2) = YY1 * SC_2D
                    XX2 = ADD_SXC2(j, i, 1) * CO - ADD_SXC2(j, i, 2) * SI
                    YY2 = ADD_SXC2(j, i, 1) * SI + ADD_SXC2(j, i, 2) * CO
                    ADD_SXC2(j, i, 1) = XX2 * SC_2D
                    ADD_SXC2(j, i, 2) = YY2 * SC_2D
                Next i
2900:       Next j

        End If
        ' Despite their names, xmin ends as the largest ADD_SXC1 coordinate and xmax as the
        ' smallest ADD_SXC2 coordinate; the same holds for y.
        xmin = -999999
        ymin = -999999
        xmax = 999999
        ymax = 999999
        For j = 1 To np
            If NOL_MAX(j) = 0 Then GoTo 3000
            For i = 1 To NOL_MAX(j)
                If xmin < ADD_SXC1(j, i, 1) Then xmin = ADD_SXC1(j, i, 1)
                If ymin < ADD_SXC1(j, i, 2) Then ymin = ADD_SXC1(j, i, 2)
                If xmax > ADD_SXC2(j, i, 1) Then xmax = ADD_SXC2(j, i, 1)
                If ymax > ADD_SXC2(j, i, 2) Then ymax = ADD_SXC2(j, i, 2)
            Next
3000:   Next j
        ' The two shifts together subtract (xmin + xmax) / 2. For example, xmin = 40 and xmax =
        ' -10 give shifts of -10 and then 25, so the points span -25 to 25.
        For j = 1 To np
            If NOL_MAX(j) = 0 Then GoTo 3100
            For i = 1 To NOL_MAX(j)
                ADD_SXC1(j, i, 1) = ADD_SXC1(j, i, 1) - xmax
                ADD_SXC1(j, i, 2) = ADD_SXC1(j, i, 2) - ymax
                ADD_SXC2(j, i, 1) = ADD_SXC2(j, i, 1) - xmax
                ADD_SXC2(j, i, 2) = ADD_SXC2(j, i, 2) - ymax
            Next
3100:   Next j
        For j = 1 To np
            If NOL_MAX(j) = 0 Then GoTo 3200
            For i = 1 To NOL_MAX(j)
                ADD_SXC1(j, i, 1) = ADD_SXC1(j, i, 1) - (xmin - xmax) / 2
                ADD_SXC1(j, i, 2) = ADD_SXC1(j, i, 2) - (ymin - ymax) / 2
                ADD_SXC2(j, i, 1) = ADD_SXC2(j, i, 1) - (xmin - xmax) / 2
                ADD_SXC2(j, i, 2) = ADD_SXC2(j, i, 2) - (ymin - ymax) / 2
            Next
3200:   Next j
        ' Lets the form handle pending messages around the drawing call.
        Application.DoEvents()

        ' Passes the Graphics to SUB_UNFOLD4 once the layout is centred.
        SUB_UNFOLD4(G)
        Application.DoEvents()

        ' Puts back the caller's view angles saved in AXI_TEMP.
        For i = 1 To 5 ' backside
            AXI(i) = AXI_TEMP(i) ' backside
        Next ' backside


    End Sub

End Class
