Imports System.Drawing.Bitmap
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Partial Public Class Graphic
    Inherits System.Windows.Forms.Form

    Sub AXIS_INIT() ' USED EXCLUSIVELY BY THE ELLIPSE

        ''"   selection of three non-linear reference hides
        ''"   used exclusively to construct a 3d coordinate system
        ''"   ( note : a valid 3d coordinate must be constructed before
        ''"    subroutine "abs3d" can be used )
        ''"Called by SUB  size_to_set
        ''"*****************************************************
        Dim L, kk, m, k, j, t3, t2, aa, S2 As Object
        Dim NC, NL As Integer ' its own counters: the crystal's corners and edges stay in the globals
        Dim NT(300, 50) As Single
        Dim JCON(300) As Single
        Dim XCON(300, 3) As Single

        len_axis = 500

        XGZ(1) = 0
        XGZ(2) = -len_axis
        XGZ(3) = 0

        YGZ(1) = len_axis
        YGZ(2) = 0
        YGZ(3) = 0

        ZGZ(1) = 0
        ZGZ(2) = 0
        ZGZ(3) = len_axis


        '" ( set-up table of chosen reference hides )
        '"    choose number large enough that all different
        '"    directions of reference hides included
        '"   (minimum total number must be 4 )
        Dim indh(6, 3) As Integer ' max dim of total #ref hides
        Dim ref1(6, 3) As Single ' max dim ->3 or above
        indh(1, 1) = 1
        indh(1, 2) = 0
        indh(1, 3) = 0
        indh(2, 1) = 0
        indh(2, 2) = 1
        indh(2, 3) = 0
        indh(3, 1) = 0
        indh(3, 2) = 0
        indh(3, 3) = 1
        indh(4, 1) = -1
        indh(4, 2) = 0
        indh(4, 3) = 0
        indh(5, 1) = 0
        indh(5, 2) = -1 ' <--- LINES ADDED (THIS AND NEXT LINE) BECAUSE OTHER WAYS GAVE SAME RESULTS.
        indh(5, 3) = 0 '      MAY BE IN GENERAL MORE FLEXIBLE
        indh(6, 1) = 0
        indh(6, 2) = 0
        indh(6, 3) = -1
        For L = 1 To 6
            BSQ = 0
            For m = 1 To 3
                B(m) = 0
                For k = 1 To 3
                    B(m) = B(m) + V(m, k) * indh(L, k)
                Next k
                BSQ = BSQ + B(m) ^ 2
            Next m
            BSQRT = Math.Sqrt(BSQ)
            For m = 1 To 3
                ref1(L, m) = B(m) / BSQRT
            Next m
        Next L

        '" (select valid combinations of 3 reference hides from list
        '"    derived above and check that they form a valid 3-d coordinate
        '"    system )
        '" (find a unique normalized hide normal for each of the triplets
        '" and store it in ref1)
        NC = 0
        For L = 1 To 4 ' <--- ">= 4" CHANGED FROM "<= 5"
            R11 = ref1(L, 1)
            R12 = ref1(L, 2)
            R13 = ref1(L, 3)
            For k = L + 1 To 5 ' <--- ">= 5" CHANGED FROM "<= 6"
                R21 = ref1(k, 1)
                R22 = ref1(k, 2)
                R23 = ref1(k, 3)
                For j = k + 1 To 6
                    R31 = ref1(j, 1)
                    R32 = ref1(j, 2)
                    R33 = ref1(j, 3)
                    ' DET is the determinant of the three unit normals; a near-zero value means
                    ' two faces are parallel (opposite pairs such as 1 and 4) and the triple has
                    ' no single intersection point.
                    DET = R11 * R22 * R33 + R12 * R23 * R31 + R13 * R21 * R32 - R11 * R23 * R32 - R12 * R21 * R33 - R13 * R22 * R31
                    If DET ^ 2 > EPS2 Then
                        ' S is the inverse of the normal matrix, so XT = S·(1,1,1) is the point
                        ' lying on all three planes n·x = 1.
                        S11 = (R22 * R33 - R23 * R32) / DET
                        S12 = (R13 * R32 - R12 * R33) / DET
                        S13 = (R12 * R23 - R13 * R22) / DET
                        S21 = (R23 * R31 - R21 * R33) / DET
                        S22 = (R33 * R11 - R31 * R13) / DET
                        S23 = (R21 * R13 - R23 * R11) / DET
                        S31 = (R32 * R21 - R31 * R22) / DET
                        S32 = (R31 * R12 - R32 * R11) / DET
                        S33 = (R11 * R22 - R12 * R21) / DET
                        XT1 = S11 + S12 + S13
                        XT2 = S21 + S22 + S23
                        XT3 = S31 + S32 + S33
                        ' The point is a corner only if no other face plane is crossed; sum > 1 +
                        ' EPS puts it outside face kk.
                        For kk = 1 To 6
                            sum = ref1(kk, 1) * XT1 + ref1(kk, 2) * XT2 + ref1(kk, 3) * XT3
                            If sum > 1 + EPS Then GoTo 751
                        Next kk
                        ' A point within EPS (squared distance) of a stored node is the same
                        ' corner; its face list is extended instead of adding a node.
                        If NC <> 0 Then
                            For m = 1 To NC
                                sum = (XCON(m, 1) - XT1) ^ 2 + (XCON(m, 2) - XT2) ^ 2 + (XCON(m, 3) - XT3) ^ 2
                                If sum <= EPS Then
                                    LMX = JCON(m)
                                    LT = LMX
                                    For LM = 1 To LMX
                                        If j = NT(m, LM) Then GoTo 748
                                    Next LM
                                    LT = LT + 1
                                    NT(m, LT) = j
748:
                                    For LM = 1 To LMX
                                        If k = NT(m, LM) Then GoTo 749
                                    Next LM
                                    LT = LT + 1
                                    NT(m, LT) = k
749:
                                    For LM = 1 To LMX
                                        If L = NT(m, LM) Then GoTo 750
                                    Next LM
                                    LT = LT + 1
                                    If LT > 16 Then LT = 16
                                    NT(m, LT) = L
750:
                                    JCON(m) = LT
                                    GoTo 751
                                End If
                            Next m
                        End If
                        NC = NC + 1
                        NT(NC, 1) = L
                        NT(NC, 2) = k
                        NT(NC, 3) = j
                        JCON(NC) = 3
                        XCON(NC, 1) = XT1
                        XCON(NC, 2) = XT2
                        XCON(NC, 3) = XT3
                        ' With six faces in opposite pairs and V nonsingular, eight nodes come out
                        ' in the order (1,2,3), (1,2,6), (1,3,5), (1,5,6), (2,3,4), (2,4,6),
                        ' (3,4,5), (4,5,6), so t3 ends as 8.
                        If L = 4 And k = 5 And j = 6 Then t3 = NC
                    End If
751:
                Next j
            Next k
        Next L


        ''" (set up to check for duplicate nodes )
        ''" (If NUMBER(n,1) is the number of connected nodes then
        ''" N(n,2) ==> N(n,NUMBER(n,1)+1)are the nodal numbers
        ''" and the counter (NUMBER(i,1)-1) is used to keep count)
        ''" (initialise with zero the counter in NUMBER(n,1))
        ''" (care is taken to copy only the non-duplicate nodes from NC onto
        ''        top of existing nodes)
        ''"setting nncp() and the node to node connectivity matrix noc(,)

        For L = 1 To 6
            ' For face L, NNCP(L) counts its distinct nodes and NOC(L, n) holds their node
            ' numbers; XNC is refilled for every face.
            NNCP(L) = 0
            aa = 0
            For m = 1 To NC
                JM = JCON(m)
                For k = 1 To JM
                    If NT(m, k) = L Then
                        NNCP(L) = NNCP(L) + 1
                        aa = NNCP(L)
                        If aa <> 1 Then
                            For t2 = 1 To aa - 1
                                sum = 0.0#
                                For j = 1 To 3
                                    ' Sqrt of a square is the absolute difference, so this is a
                                    ' summed per-axis distance.
                                    sum = sum + Math.Sqrt((XNC(t2, j) - XCON(m, j)) ^ 2)
                                Next j
                                If sum <= 0.0001 Then
                                    NNCP(L) = NNCP(L) - 1
                                    aa = aa - 1
                                    ' Jumping to the next node also skips the rest of its face
                                    ' list, since a face appears only once per node.
                                    GoTo 752
                                End If
                            Next t2
                        End If
                        For j = 1 To 3
                            XNC(aa, j) = XCON(m, j)
                        Next j
                        NOC(L, aa) = m
                    End If
                Next k
752:
            Next m
        Next L

        ''"establish direct node to node connectivity matrix jcon()
        ''" (ncl must be initialised to zero each time node to node connections
        ''" are redefined as it is used to identify the last free location in nl(,)
        ''" belonging to a specific node. (nsp is used to count the number of
        ''" identical nodal entries in nt(,) )

        NL = 0
        ' Two nodes share an edge when they have at least two faces in common; L1/L2 hold the end
        ' nodes of each of the NL edges.
        For L = 1 To NC - 1 ' changed from <= NC to < NC 05/12/05
            For m = L + 1 To NC
                NSP = 0
                JM = JCON(L)
                For k = 1 To JM
                    KM = JCON(m)
                    For j = 1 To KM
                        If NT(L, k) = NT(m, j) Then NSP = NSP + 1
                        If NSP = 2 Then
                            NL = NL + 1
                            L1(NL) = L
                            L2(NL) = m
                            GoTo 753
                        End If
                    Next j
                Next k
753:
            Next m
        Next L
        ' With no edges, AGZ, BGZ and CGZ keep their previous values.
        If NL = 0 Then Exit Sub
        S2 = 150

        ' SETTING AGZ() BGZ() CGZ()  Picks 3 points and puts them in the AGZ BGZ and CGZ.


        AGZ(1) = (XCON(4, 1) - XCON(8, 1)) * S2
        ' Node 8 is the corner of faces 4, 5 and 6, and nodes 4, 6 and 7 each share two faces with
        ' it, so AGZ, BGZ and CGZ are the three edges leaving that corner, scaled by S2.
        AGZ(2) = (XCON(4, 2) - XCON(8, 2)) * S2
        AGZ(3) = (XCON(4, 3) - XCON(8, 3)) * S2

        BGZ(1) = (XCON(6, 1) - XCON(8, 1)) * S2
        BGZ(2) = (XCON(6, 2) - XCON(8, 2)) * S2
        BGZ(3) = (XCON(6, 3) - XCON(8, 3)) * S2

        CGZ(1) = (XCON(7, 1) - XCON(8, 1)) * S2
        CGZ(2) = (XCON(7, 2) - XCON(8, 2)) * S2
        CGZ(3) = (XCON(7, 3) - XCON(8, 3)) * S2

    End Sub


    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown

        ' Drag rotation in MouseMove runs only after this is set.
        MOUSEDOWN = 1

        MouseDown_X = e.X
        MouseDown_Y = e.Y
        DELTA_X = 0
        DELTA_Y = 0

        If e.Button = MouseButtons.Right Then
            UNFOLD_TIMER_SKIP = 1
            ' compute the total rotation
            Dim RT_X_TOTAL As Object = e.X - START_X
            Dim RT_Y_TOTAL As Object = e.Y - START_Y
            ' And binds tighter than Or: (DEMO > 0 And DEMO1 = 0) Or PQ_MODE = 1.
            If DEMO > 0 And DEMO1 = 0 Or PQ_MODE = 1 Then

                '  GOTO SETTING PQ - SCREEN !
                Application.DoEvents()
                IX = 70
                IY = 70
                BBX = 0
                BBY = 1

                Dim K5, K4 As Object
                Dim IP, IQ As Object
                ' 70 pixels per unit. Example: a click 140 right and 70 below the start gives K4 =
                ' 2 and K5 = 3 - 1 = 2.
                K5 = (BBY + 2) - RT_Y_TOTAL / IY
                K4 = (RT_X_TOTAL / IX - BBX)
                ' transfer data to TRANSFER -BUFFER:

                If NP = 18 Or NP = 26 Or Microsoft.VisualBasic.Left(UCase(TITLE), 3) = "PQ-" Then
                    For IP = P_FROM To P_TO
                        ' Parameters are stored as text with two decimals.
                        GR(IP) = Format(K5, "0.00")
                    Next IP
                    For IQ = Q_FROM To Q_TO
                        GR(IQ) = Format(K4, "0.00")
                    Next IQ

                End If

                ACD_KEY_ON = 1

                SUB_PQ_CHANGE(2)
                KAN1.SUB_RECIP()
                KAN1.SUB_PANEL_INIT()
                SUB_DRAW_PQ()

                ACD_KEY_ON = 0
            End If
        End If
    End Sub

    Private Sub PictureBox1_Mousemove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove

        Dim ScreenUpd

        If e.Button <> 0 Then
            If MOUSEDOWN <> 0 Then
                DELTA_X = MouseDown_X - e.X
                DELTA_Y = MouseDown_Y - e.Y
                ' Two pixels of drag turn the view by one degree.
                DELTA_X = DELTA_X / 2
                DELTA_Y = DELTA_Y / 2
                If DELTA_X = 0 And DELTA_Y = 0 Then Exit Sub
                If ScreenUpd = 1 Then Exit Sub
                ScreenUpd = 1
                ' Resetting the anchor makes each delta relative to the last event, not to the
                ' press point.
                MouseDown_X = e.X
                MouseDown_Y = e.Y
                DELTA_X = DELTA_X Mod 360
                DELTA_Y = DELTA_Y Mod 360

                If UNFOLD_MODE = 0 Then
                    AXI(3) = CInt(AXI(3) + DELTA_X) ' Horizontal rotation
                    ' One wrap suffices because the delta is below 360 and AXI stays in 0 to 359;
                    ' for example 10 - 20 gives 350.
                    If AXI(3) <= 0 Then AXI(3) += 360
                    If AXI(3) >= 360 Then AXI(3) -= 360
                    AXI(4) = CInt(AXI(4) - DELTA_Y) ' Vertical rotation
                    If AXI(4) <= 0 Then AXI(4) += 360
                    If AXI(4) >= 360 Then AXI(4) -= 360
                Else
                    ' In unfold mode both drag axes turn the flat layout about one angle.
                    RT_2D_DELTA = -DELTA_X - DELTA_Y ' up moves to left
                    RT_2D += RT_2D_DELTA
                End If

                display()

                ScreenUpd = 0

            End If
        End If


    End Sub

End Class
