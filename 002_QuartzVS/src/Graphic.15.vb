' Clips each face's edges against the plane of every face, joins the cut points into new edges,
' rotates everything into view and hands the result to the drawing routines. For each plane J and
' face A, the parts of A's edges (listed in NOL) that lie on the positive side of plane J are
' kept. These are written as new nodes in SXC_L, edge ends in L1_L/L2_L and per-group edge lists
' in NOL_L, with NP_NP_Li/NP_NP_LL naming each group's face and plane. In some modes, groups of
' the same face that touch at two distinct points are then merged. The new nodes and the source
' nodes in SXC_R are rotated in place by two matrices built from AXI, and VMODE_3D picks which
' drawing routines paint GR.
Partial Public Class Graphic
    Inherits System.Windows.Forms.Form



    Sub SUB_DRAW5(ByVal Obj As System.Drawing.Graphics)


        Dim GR As Graphics = Obj

        ' Declared As Object, so arithmetic and comparisons on these locals are resolved at run
        ' time.
        Dim A, B, I, J, K, M, M1, M2, N, NN, NX, L, KK As Object
        Dim I1, I2, I3, I4, I5 As Object
        Dim E1, E2, W1, W2, W01, W02, WW, LL As Object
        Dim XXX, YYY, ZZZ, ZZ1, ZZ2, SS1, SS1_MIN As Object
        Dim Y1I, Y1J, Y1Z, Y1K, VMODE_3D0 As Object

        ' NODE0 keeps the cut points of each group, indexed by group, then point number, then
        ' coordinate.
        Dim NODE0(300, 300, 3) As Double
        Dim NODE01(300, 300, 3) As Double
        ' NN1 counts the cut points found in each group so far.
        Dim NN1(300) As Integer
        Dim MM1(300) As Integer
        ' Maps a cut point's number to the SXC_L node that holds it; it is reused by every group
        ' and read only while that group is being finished.
        Dim NODE01_A(300) As Integer
        Dim NODE0_X(300) As Integer
        ' Marks which edges of face J are already linked into the vertex loop, so face J may have
        ' at most 100 edges.
        Dim NODE00(100) As Integer
        Dim Q2(3) As Single

        Dim xx(3), yy(3) As Integer

        ' PR_INSATU is 1 only while SUB_DRAW2_A_R0 runs.
        PR_INSATU = 1
        SUB_DRAW2_A_R0(0, GR)
        PR_INSATU = 0

        SUB_DRAW5_SUB()


        ' Group, edge and node counters restart here, so SXC_L, L1_L, L2_L and NOL_L are refilled
        ' from index 1 on every call.
        NP_L = 1
        I = 0
        Node_NO = 0

        ' NOL_L_MAX_i(A) adds up over all planes, so it is cleared before the plane loop starts.
        For A = 1 To NP
            NOL_L_MAX_i(A) = 0
        Next A

        ' Each pair of plane J and face A is a candidate group; it becomes group NP_L only if at
        ' least one edge survives.
        For J = 1 To NP
            For A = 1 To NP
                NOL_L_MAX(NP_L) = 0
                NN1(NP_L) = 0
                MM1(NP_L) = 0
                For B = 1 To NOL_MAX(A)
                    M = NOL(A, B)
                    M1 = L1(M)
                    M2 = L2(M)

                    X1 = SXC_R(M1, 1)
                    Y1 = SXC_R(M1, 2)
                    Z1 = SXC_R(M1, 3)
                    X2 = SXC_R(M2, 1)
                    Y2 = SXC_R(M2, 2)
                    Z2 = SXC_R(M2, 3)

                    ' E is C·P − D for plane J, and a positive value means the kept side. Example:
                    ' C(J)=(0,0,1), D(J)=5, z1=8, z2=2 gives E1=3, E2=−3.
                    E1 = C(J, 1) * X1 + C(J, 2) * Y1 + C(J, 3) * Z1 - D(J)
                    E2 = C(J, 1) * X2 + C(J, 2) * Y2 + C(J, 3) * Z2 - D(J)
                    ' An edge with neither end strictly positive, including one lying on the
                    ' plane, is dropped.
                    If E1 > 0 Or E2 > 0 Then


                        If E1 * E2 > 0 Then


                            ' Both ends positive: the whole edge is copied as two fresh nodes, so
                            ' nodes are never shared between output edges.
                            If E1 > 0 And E2 > 0 Then
                                I = I + 1

                                NOL_L_MAX(NP_L) = NOL_L_MAX(NP_L) + 1

                                NOL_L_MAX_i(A) = NOL_L_MAX_i(A) + 1
                                NOL_L(NP_L, NOL_L_MAX(NP_L)) = I
                                NOL_L_i(A, NOL_L_MAX_i(A)) = I
                                Node_NO = Node_NO + 1
                                L1_L(I) = Node_NO
                                SXC_L(Node_NO, 1) = X1
                                SXC_L(Node_NO, 2) = Y1
                                SXC_L(Node_NO, 3) = Z1
                                Node_NO = Node_NO + 1
                                L2_L(I) = Node_NO
                                SXC_L(Node_NO, 1) = X2
                                SXC_L(Node_NO, 2) = Y2
                                SXC_L(Node_NO, 3) = Z2


                            End If
                        Else

                            ' Math.Sqrt(E^2) is |E|, so the cut lies at fraction |E1|/(|E1|+|E2|)
                            ' from point 1. With E1=3 and E2=−3 that gives 0.5, the point at z=5.
                            ' The sum cannot be zero here because one E is positive.
                            XXX = X1 + (Math.Sqrt(E1 ^ 2) / ((Math.Sqrt(E1 ^ 2) + Math.Sqrt(E2 ^ 2)))) * (X2 - X1)
                            YYY = Y1 + (Math.Sqrt(E1 ^ 2) / ((Math.Sqrt(E1 ^ 2) + Math.Sqrt(E2 ^ 2)))) * (Y2 - Y1)
                            ZZZ = Z1 + (Math.Sqrt(E1 ^ 2) / ((Math.Sqrt(E1 ^ 2) + Math.Sqrt(E2 ^ 2)))) * (Z2 - Z1)

                            NN1(NP_L) = NN1(NP_L) + 1
                            NODE0(NP_L, NN1(NP_L), 1) = XXX
                            NODE0(NP_L, NN1(NP_L), 2) = YYY
                            NODE0(NP_L, NN1(NP_L), 3) = ZZZ

                            I = I + 1

                            NOL_L_MAX(NP_L) = NOL_L_MAX(NP_L) + 1

                            NOL_L_MAX_i(A) = NOL_L_MAX_i(A) + 1

                            NOL_L(NP_L, NOL_L_MAX(NP_L)) = I

                            NOL_L_i(A, NOL_L_MAX_i(A)) = I
                            Node_NO = Node_NO + 1
                            L1_L(I) = Node_NO
                            SXC_L(Node_NO, 1) = XXX
                            SXC_L(Node_NO, 2) = YYY
                            SXC_L(Node_NO, 3) = ZZZ
                            ' Records which node holds this cut point, so joining reuses it
                            ' instead of adding a copy.
                            NODE01_A(NN1(NP_L)) = Node_NO
                            Node_NO = Node_NO + 1
                            L2_L(I) = Node_NO


                            ' The recomputed values are unchanged, and the end with the larger E
                            ' is the positive one, which becomes the far end of the clipped edge.
                            ' If E1=0 and E2=4, the cut is point 1 itself and the edge runs to
                            ' point 2.
                            E1 = C(J, 1) * X1 + C(J, 2) * Y1 + C(J, 3) * Z1 - D(J)
                            E2 = C(J, 1) * X2 + C(J, 2) * Y2 + C(J, 3) * Z2 - D(J)
                            If E2 < E1 Then
                                SXC_L(Node_NO, 1) = X1
                                SXC_L(Node_NO, 2) = Y1
                                SXC_L(Node_NO, 3) = Z1
                            Else
                                SXC_L(Node_NO, 1) = X2
                                SXC_L(Node_NO, 2) = Y2
                                SXC_L(Node_NO, 3) = Z2

                            End If

                        End If
                    End If
                Next B

                If NOL_L_MAX(NP_L) > 0 Then
                    If NN1(NP_L) > 0 Then
                        ' Each cut point B is paired with its nearest later cut point, and used
                        ' points are not excluded. So n cut points give n−1 candidate segments;
                        ' two cuts give one.
                        For B = 1 To NN1(NP_L) - 1
                            X1 = NODE0(NP_L, B, 1)
                            Y1 = NODE0(NP_L, B, 2)
                            Z1 = NODE0(NP_L, B, 3)
                            ' Starts far above any expected distance so that the first candidate L
                            ' always wins.
                            SS1_MIN = 99999999
                            I1 = 1
                            I2 = 2

                            For L = B + 1 To NN1(NP_L)
                                X2 = NODE0(NP_L, L, 1)
                                Y2 = NODE0(NP_L, L, 2)
                                Z2 = NODE0(NP_L, L, 3)
                                SS1 = Math.Sqrt((X2 - X1) ^ 2 + (Y2 - Y1) ^ 2 + (Z2 - Z1) ^ 2)

                                If SS1 < SS1_MIN Then SS1_MIN = SS1 : I1 = B : I2 = L

                            Next L

                            X2 = NODE0(NP_L, I2, 1)
                            Y2 = NODE0(NP_L, I2, 2)
                            Z2 = NODE0(NP_L, I2, 3)

                            For L = 1 To 100
                                NODE00(L) = 0
                            Next L

                            ' Builds face J's vertex loop in CN_MEM from its first edge, linking
                            ' in each pass any unused edge that shares the last vertex. A closed
                            ' 4-edge face ends as v0,v1,v2,v3,v0 with I4 at 5. The loop ends only
                            ' after every edge is linked, so the edges must form one connected
                            ' chain.
                            M = NOL(J, 1)
                            CN_MEM(0) = L1(M)
                            CN_MEM(1) = L2(M)

                            I4 = 2
                            NODE00(1) = 1

                            Do
                                For L = 2 To NOL_MAX(J)
                                    If NODE00(L) = 0 Then

                                        M = NOL(J, L)
                                        I3 = L1(M)
                                        I5 = L2(M)

                                        If I3 = CN_MEM(I4 - 1) Then
                                            CN_MEM(I4) = I5
                                            I4 = I4 + 1
                                            NODE00(L) = 1
                                        ElseIf I5 = CN_MEM(I4 - 1) Then
                                            CN_MEM(I4) = I3
                                            I4 = I4 + 1
                                            NODE00(L) = 1
                                        End If
                                    End If
                                Next L

                            Loop Until I4 > NOL_MAX(J)

                            ' I4 becomes the last filled index of CN_MEM, equal to NOL_MAX(J).
                            I4 = I4 - 1

                            ' SUB_DRAW5_ANGL scores each cut point against face J's vertex loop;
                            ' only a score above WW (357) counts as passing.
                            W1 = SUB_DRAW5_ANGL(I4, X1, Y1, Z1)
                            W2 = SUB_DRAW5_ANGL(I4, X2, Y2, Z2)

                            WW = 357

                            If W1 > WW Then W01 = 1 Else W01 = 0
                            If W2 > WW Then W02 = 1 Else W02 = 0


                            ' Both cut points pass: the segment joins their existing nodes and
                            ' adds no node.
                            If W01 = 1 And W02 = 1 Then

                                I = I + 1

                                NOL_L_MAX(NP_L) = NOL_L_MAX(NP_L) + 1

                                NOL_L_MAX_i(A) = NOL_L_MAX_i(A) + 1
                                NOL_L(NP_L, NOL_L_MAX(NP_L)) = I
                                NOL_L_i(A, NOL_L_MAX_i(A)) = I

                                L1_L(I) = NODE01_A(I1)
                                L2_L(I) = NODE01_A(I2)

                            Else

                                ' N is the probing step length along the segment.
                                N = 2

                                If W01 = 0 And W02 = 0 Then

                                    ' Neither cut point passes: with CARLSBAD = 1, each end
                                    ' searches inward for the first passing sample; otherwise the
                                    ' segment is dropped.
                                    If CARLSBAD = 1 Then
                                        W01 = 0

                                        ' LL is length/N rounded by CInt to the nearest even
                                        ' integer on ties. Length 7 gives 3.5 → 4, so samples fall
                                        ' at fractions 0, 0.25, … 1. LL is forced to at least 1 so
                                        ' the division below never uses zero.
                                        LL = CInt(Math.Sqrt((X1 - X2) ^ 2 + (Y1 - Y2) ^ 2 + (Z1 - Z2) ^ 2) / N)

                                        If LL = 0 Then LL = 1

                                        For NN = 0 To LL


                                            XX1 = X1 + NN * (X2 - X1) / LL
                                            YY1 = Y1 + NN * (Y2 - Y1) / LL
                                            ZZ1 = Z1 + NN * (Z2 - Z1) / LL

                                            W1 = SUB_DRAW5_ANGL(I4, XX1, YY1, ZZ1)

                                            ' The first passing sample from the point-1 end
                                            ' becomes XX1.
                                            If W1 > WW Then W01 = 1 : Exit For
                                        Next NN

                                        W02 = 0

                                        LL = CInt(Math.Sqrt((X1 - X2) ^ 2 + (Y1 - Y2) ^ 2 + (Z1 - Z2) ^ 2) / N)

                                        If LL = 0 Then LL = 1

                                        For NN = 0 To LL


                                            ' The same search runs from the point-2 end toward
                                            ' point 1.
                                            XX2 = X2 + NN * (X1 - X2) / LL
                                            YY2 = Y2 + NN * (Y1 - Y2) / LL
                                            ZZ2 = Z2 + NN * (Z1 - Z2) / LL

                                            W2 = SUB_DRAW5_ANGL(I4, XX2, YY2, ZZ2)

                                            If W2 > WW Then W02 = 1 : Exit For
                                        Next NN

                                        ' Only when both searches succeed is the inner part
                                        ' XX1–XX2 added, using two new nodes.
                                        If W01 = 1 And W02 = 1 Then

                                            I = I + 1

                                            NOL_L_MAX(NP_L) = NOL_L_MAX(NP_L) + 1

                                            NOL_L_MAX_i(A) = NOL_L_MAX_i(A) + 1
                                            NOL_L(NP_L, NOL_L_MAX(NP_L)) = I
                                            NOL_L_i(A, NOL_L_MAX_i(A)) = I

                                            Node_NO = Node_NO + 1
                                            SXC_L(Node_NO, 1) = XX1
                                            SXC_L(Node_NO, 2) = YY1

                                            SXC_L(Node_NO, 3) = ZZ1
                                            L1_L(I) = Node_NO

                                            Node_NO = Node_NO + 1
                                            SXC_L(Node_NO, 1) = XX2
                                            SXC_L(Node_NO, 2) = YY2
                                            SXC_L(Node_NO, 3) = ZZ2
                                            L2_L(I) = Node_NO
                                        End If
                                    End If
                                Else

                                    ' Exactly one cut point passes here. The edge starts at that
                                    ' cut node and ends at the first passing sample met on the way
                                    ' from the other end.
                                    I = I + 1

                                    NOL_L_MAX(NP_L) = NOL_L_MAX(NP_L) + 1

                                    NOL_L_MAX_i(A) = NOL_L_MAX_i(A) + 1
                                    NOL_L(NP_L, NOL_L_MAX(NP_L)) = I
                                    NOL_L_i(A, NOL_L_MAX_i(A)) = I
                                    If W01 = 1 Then
                                        L1_L(I) = NODE01_A(I1)

                                        LL = CInt(Math.Sqrt((X1 - X2) ^ 2 + (Y1 - Y2) ^ 2 + (Z1 - Z2) ^ 2) / N)

                                        If LL = 0 Then LL = 1

                                        ' Walks from the failing cut point toward the passing one,
                                        ' so the last sample is the passing point itself.
                                        For NN = 0 To LL

                                            XX1 = X2 + NN * (X1 - X2) / LL
                                            YY1 = Y2 + NN * (Y1 - Y2) / LL
                                            ZZ1 = Z2 + NN * (Z1 - Z2) / LL

                                            W1 = SUB_DRAW5_ANGL(I4, XX1, YY1, ZZ1)

                                            ' After the jump the W02 test is still reached, but it
                                            ' is false in this case.
                                            If W1 > WW Then GoTo 6000


                                        Next NN


                                    End If
6000:
                                    If W02 = 1 Then
                                        L1_L(I) = NODE01_A(I2)


                                        LL = CInt(Math.Sqrt((X1 - X2) ^ 2 + (Y1 - Y2) ^ 2 + (Z1 - Z2) ^ 2) / N)

                                        If LL = 0 Then LL = 1

                                        For NN = 0 To LL

                                            XX1 = X1 + NN * (X2 - X1) / LL
                                            YY1 = Y1 + NN * (Y2 - Y1) / LL
                                            ZZ1 = Z1 + NN * (Z2 - Z1) / LL

                                            W1 = SUB_DRAW5_ANGL(I4, XX1, YY1, ZZ1)

                                            If W1 > WW Then GoTo 6001

                                        Next NN

                                    End If
6001:
                                    ' XX1 holds the sample found by whichever search ran and
                                    ' becomes the new end node.
                                    Node_NO = Node_NO + 1


                                    SXC_L(Node_NO, 1) = XX1
                                    SXC_L(Node_NO, 2) = YY1
                                    SXC_L(Node_NO, 3) = ZZ1
                                    L2_L(I) = Node_NO

                                End If
                            End If
                        Next B
                    End If

                    ' Stores the face and the plane that produced this group; the merge step finds
                    ' groups by face through NP_NP_Li.
                    NP_NP_Li(NP_L) = A
                    NP_NP_LL(NP_L) = J


                    NP_L = NP_L + 1
                End If
            Next A

        Next J

        ' NP_L was left one past the last group, so stepping back gives the group count, which is
        ' 0 when nothing survived.
        NP_L = NP_L - 1


        If (VMODE_3D0 <> VMODE_3D0 And (9 <= VMODE_3D And VMODE_3D <= 16)) Or VMODE_3D = 0 Then
            ' N1/N2 take a copy of the group edge lists, so merges append each group's own edges
            ' even after NOL_L(A,·) grows. Setting N2(K) to 0 later marks group K as absorbed.
            Dim N1(300, 300), N2(300) As Integer
            For J = 1 To NP_L
                N2(J) = NOL_L_MAX(J)
                For A = 1 To NOL_L_MAX(J)
                    N1(J, A) = NOL_L(J, A)
                Next A
            Next J

            For J = 1 To NP
                For A = 1 To NP_L - 1

                    ' Only groups of the same face J are compared, each one against later groups.
                    If NP_NP_Li(A) = J Then
                        ' Y1J/Y1I/Y1Z store the first endpoint found shared with a later group,
                        ' where each coordinate difference squared is below EPS2. Y1K turns 1 on a
                        ' second, different shared point, and a stored point of (0,0,0) counts as
                        ' none yet.
                        Y1K = 0
                        Y1J = 0
                        Y1I = 0
                        Y1Z = 0
                        For B = 1 To N2(A)

                            M = N1(A, B)
                            M1 = L1_L(M)
                            M2 = L2_L(M)
                            X1 = SXC_L(M1, 1)
                            Y1 = SXC_L(M1, 2)

                            Z1 = SXC_L(M1, 3)
                            X2 = SXC_L(M2, 1)
                            Y2 = SXC_L(M2, 2)

                            Z2 = SXC_L(M2, 3)

                            For K = A + 1 To NP_L

                                If NP_NP_Li(K) = J Then
                                    For KK = 1 To NOL_L_MAX(K)
                                        If A <> K Then
                                            M = NOL_L(K, KK)
                                            M1 = L1_L(M)
                                            M2 = L2_L(M)
                                            XX1 = SXC_L(M1, 1)
                                            YY1 = SXC_L(M1, 2)

                                            ZZ1 = SXC_L(M1, 3)
                                            XX2 = SXC_L(M2, 1)
                                            YY2 = SXC_L(M2, 2)

                                            ZZ2 = SXC_L(M2, 3)

                                            ' The four tests cover every pairing of this edge's
                                            ' ends with the other edge's ends.
                                            If (X1 - XX1) ^ 2 < EPS2 And (Y1 - YY1) ^ 2 < EPS2 And (Z1 - ZZ1) ^ 2 < EPS2 Then
                                                If Y1J = 0 And Y1I = 0 And Y1Z = 0 Then
                                                    Y1J = X1 : Y1I = Y1 : Y1Z = Z1
                                                ElseIf (Y1J - X1) ^ 2 > EPS2 _
                                                    Or (Y1I - Y1) ^ 2 > EPS2 _
                                                    Or (Y1Z - Z1) ^ 2 > EPS2 Then
                                                    Y1K = 1
                                                End If
                                            End If
                                            If (X1 - XX2) ^ 2 < EPS2 And (Y1 - YY2) ^ 2 < EPS2 And (Z1 - ZZ2) ^ 2 < EPS2 Then
                                                If Y1J = 0 And Y1I = 0 And Y1Z = 0 Then
                                                    Y1J = X1 : Y1I = Y1 : Y1Z = Z1
                                                ElseIf (Y1J - X1) ^ 2 > EPS2 _
                                                    Or (Y1I - Y1) ^ 2 > EPS2 _
                                                    Or (Y1Z - Z1) ^ 2 > EPS2 Then
                                                    Y1K = 1
                                                End If
                                            End If

                                            If (X2 - XX1) ^ 2 < EPS2 And (Y2 - YY1) ^ 2 < EPS2 And (Z2 - ZZ1) ^ 2 < EPS2 Then
                                                If Y1J = 0 And Y1I = 0 And Y1Z = 0 Then
                                                    Y1J = X2 : Y1I = Y2 : Y1Z = Z2
                                                ElseIf (Y1J - X2) ^ 2 > EPS2 _
                                                    Or (Y1I - Y2) ^ 2 > EPS2 _
                                                    Or (Y1Z - Z2) ^ 2 > EPS2 Then
                                                    Y1K = 1
                                                End If
                                            End If

                                            If (X2 - XX2) ^ 2 < EPS2 And (Y2 - YY2) ^ 2 < EPS2 And (Z2 - ZZ2) ^ 2 < EPS2 Then
                                                If Y1J = 0 And Y1I = 0 And Y1Z = 0 Then
                                                    Y1J = X2 : Y1I = Y2 : Y1Z = Z2
                                                ElseIf (Y1J - X2) ^ 2 > EPS2 _
                                                    Or (Y1I - Y2) ^ 2 > EPS2 _
                                                    Or (Y1Z - Z2) ^ 2 > EPS2 Then
                                                    Y1K = 1
                                                End If
                                            End If

                                        End If
                                    Next KK


                                    ' Two distinct contacts: group K's copied edges are appended
                                    ' to group A and its copy count is zeroed, then group A is
                                    ' done. The contact state is not reset between edges or
                                    ' groups, so the two contacts may come from different ones.
                                    If Y1K = 1 Then

                                        For KK = 1 To N2(K)
                                            NOL_L_MAX(A) = NOL_L_MAX(A) + 1
                                            NOL_L(A, NOL_L_MAX(A)) = N1(K, KK)
                                        Next KK
                                        N2(K) = 0
                                        GoTo 1000

                                    End If

                                End If


                            Next K
                        Next B
1000:
                    End If
                Next A
            Next J
        End If

        ' AXI(1..3) are degrees, converted with an eight-digit π. The sines are negated and the Z
        ' angle is taken as 270 − AXI(3).
        XRANG = AXI(1) * 3.14159265 / 180
        XCOS = Math.Cos(XRANG)
        XSIN = -(Math.Sin(XRANG))
        YRANG = AXI(2) * 3.14159265 / 180
        YCOS = Math.Cos(YRANG)
        YSIN = -(Math.Sin(YRANG))

        ZRANG = (270 - AXI(3)) * 3.14159265 / 180

        ZCOS = Math.Cos(ZRANG)
        ZSIN = -(Math.Sin(ZRANG))

        ' With all three angles 0, XCOS=YCOS=1, XSIN=YSIN=0, ZCOS≈0 and ZSIN=1, so R1 maps (x,y,z)
        ' to (y,−x,z).
        R1(1, 1) = YCOS * ZCOS
        R1(1, 2) = XCOS * ZSIN + XSIN * YSIN * ZCOS
        R1(1, 3) = XSIN * ZSIN - XCOS * YSIN * ZCOS

        R1(2, 1) = -YCOS * ZSIN
        R1(2, 2) = XCOS * ZCOS - XSIN * YSIN * ZSIN
        R1(2, 3) = XSIN * ZCOS + XCOS * YSIN * ZSIN

        R1(3, 1) = YSIN
        R1(3, 2) = -XSIN * YCOS
        R1(3, 3) = XCOS * YCOS

        ' Each product is built in Q2 before writing back, because overwriting SXC_L(I,·)
        ' mid-product would feed rotated values into later rows. The new nodes are also scaled by
        ' SC.
        For I = 1 To Node_NO
            For J = 1 To 3
                Q2(J) = 0
                For K = 1 To 3
                    Q2(J) = R1(J, K) * SXC_L(I, K) + Q2(J)
                Next K

            Next J
            For J = 1 To 3

                SXC_L(I, J) = SC * Q2(J)
            Next J
        Next I

        ' The source nodes are rotated and scaled in place as well, so their earlier coordinates
        ' are lost from here on; this is why the clipping above ran first.
        For I = 1 To NC
            For J = 1 To 3
                Q2(J) = 0
                For K = 1 To 3
                    Q2(J) = R1(J, K) * SXC_R(I, K) + Q2(J)
                Next K

            Next J
            For J = 1 To 3

                SXC_R(I, J) = SC * Q2(J)
            Next J
        Next I


        ' With AXI(4)=AXI(5)=0, RCOS=1, RSIN=0, PCOS≈0 and PSIN=1, so R2 maps (x,y,z) to (x,−z,y).
        RRANG = (-AXI(4) + 0) * 3.14159265 / 180
        RCOS = Math.Cos(RRANG)
        RSIN = Math.Sin(RRANG)

        PRANG = (AXI(5) + 90) * 3.14159265 / 180
        PCOS = Math.Cos(PRANG)
        PSIN = Math.Sin(PRANG)

        R2(1, 1) = PSIN
        R2(1, 2) = 0
        R2(1, 3) = -PCOS

        R2(2, 1) = -PCOS * RCOS
        R2(2, 2) = RSIN
        R2(2, 3) = -PSIN * RCOS

        R2(3, 1) = PCOS * RSIN
        R2(3, 2) = RCOS
        R2(3, 3) = PSIN * RSIN

        ' The second rotation is applied without scaling.
        For I = 1 To Node_NO
            For J = 1 To 3
                Q2(J) = 0
                For K = 1 To 3
                    Q2(J) = R2(J, K) * SXC_L(I, K) + Q2(J)
                Next K

            Next J
            For J = 1 To 3

                SXC_L(I, J) = Q2(J)
            Next J

        Next I


        For I = 1 To NC
            For J = 1 To 3
                Q2(J) = 0
                For K = 1 To 3
                    Q2(J) = R2(J, K) * SXC_R(I, K) + Q2(J)
                Next K

            Next J
            For J = 1 To 3

                SXC_R(I, J) = Q2(J)
            Next J

        Next I

        ' Mode 0 copies the rotated source nodes into SXC_L at the source edges' own node numbers,
        ' overwriting clipped nodes at those indices. It then clears GR to white, draws only
        ' through SUB_DRAW2_A_R1X and returns before the axes are drawn.
        If VMODE_3D = 0 Then

            For NX = 1 To NP
                For B = 1 To NOL_MAX(NX)

                    M = NOL(NX, B)
                    M1 = L1(M)
                    M2 = L2(M)
                    SXC_L(M1, 1) = SXC_R(M1, 1)
                    SXC_L(M1, 2) = SXC_R(M1, 2)
                    SXC_L(M1, 3) = SXC_R(M1, 3)
                    SXC_L(M2, 1) = SXC_R(M2, 1)
                    SXC_L(M2, 2) = SXC_R(M2, 2)
                    SXC_L(M2, 3) = SXC_R(M2, 3)
                Next B
            Next NX
            GR.Clear(Color.White)
            SUB_DRAW2_A_R1X(1, GR)

            Exit Sub

        End If

        ' Modes 1–8 and all other nonzero modes make the same calls, and the latter also add
        ' SUB_DRAW5_A_R2. Graphics.FromImage needs PictureBox1.Image to be set or it throws.
        If 1 <= VMODE_3D And VMODE_3D <= 8 Then
            SUB_DRAW5_A_R1(GR, Graphics.FromImage(PictureBox1.Image))
            SUB_DRAW5_A_R0(GR)
            If TWIN_ALD = 1 Then
                SUB_DRAW2_A_R1(1, GR)
            End If
        Else

            SUB_DRAW5_A_R1(GR, Graphics.FromImage(PictureBox1.Image))
            SUB_DRAW5_A_R0(GR)
            If TWIN_ALD = 1 Then
                SUB_DRAW2_A_R1(1, GR)
            End If

            SUB_DRAW5_A_R2(GR)
        End If
        ' The axes are drawn last, over everything else.
        SUB_AXIS_DRAW(GR)

    End Sub

End Class
