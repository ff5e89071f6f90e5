' Computes and draws a convex crystal shape bounded by NP planes, one frame per time step. For
' each step it moves each plane outward by its nonnegative growth rate and turns the IHP rows into
' unit normals C through a cell matrix V built from AD. It then intersects every triple of planes
' and keeps the corners that lie inside all planes. Corners closer than EPS are merged and keep
' the list of planes meeting there (EN, ENN); two corners sharing two planes form an edge (L1,
' L2); each plane gets its own corner list (NOC, NNCP). These shared arrays are filled before
' display() is called for the frame.
Partial Public Class Graphic
    Inherits System.Windows.Forms.Form
    Sub SUB_DRAW_PQ()
        Dim I, J, K, L, M, N, IG, IP As Object
        Dim TIME, T, I1, J1, K1 As Object
        DRAWING = 1
        NGC = 1
        If DT <> 0 Then
            ' The 0.0001 keeps a ratio that should be whole from rounding down, e.g. TI=0, TM=10,
            ' DT=2 gives Fix(5.00005+1)=6 frames at times 0,2,4,6,8,10; with DT=0 only one frame
            ' at TI is drawn.
            NGC = CType(Fix((TM - TI + 0.0001) / DT + 1), Integer)
        End If
        For NG = 1 To NGC
            For NPG = 1 To NP
                TIME = TI + (NG - 1) * DT
                T = GR(NPG)
                If T <= 0 Then T = 0
                ' Negative growth rates are clamped to zero, so a plane never moves inward: D0=5,
                ' GR=0.5, TIME=4 gives D=7.
                D(NPG) = D0(NPG) + T * TIME
            Next NPG
            RTA = Math.PI / 180
            NC = 0
            NL = 0
            EPS = 1.0E-04
            EPS2 = EPS ^ 2
            ' CALCULATIONS OF DCM BETWEEN RESERVOIR AND TRUE LOCAL COORDINATES
            For I = 1 To 3
                ' AD(4..6) are angles in degrees converted to cosines; SAW holds their sines, so
                ' each angle must lie strictly between 0 and 180 for the divisions below.
                AW(I) = Math.Cos(0.0174532925 * AD(I + 3))
                SAW(I) = Math.Sqrt(1 - AW(I) ^ 2)
            Next I
            ' Standard reciprocal-cell angle cosines, e.g. cos of the first reciprocal angle is
            ' (cos2*cos3 - cos1)/(sin2*sin3).
            AR(4) = (AW(2) * AW(3) - AW(1)) / (SAW(2) * SAW(3))
            AR(5) = (AW(3) * AW(1) - AW(2)) / (SAW(3) * SAW(1))
            AR(6) = (AW(1) * AW(2) - AW(3)) / (SAW(1) * SAW(2))
            For I = 1 To 3
                SAWR(I) = Math.Sqrt(1 - AR(I + 3) ^ 2)
            Next I
            ' Reciprocal cell lengths from the direct lengths AD(1..3) and the sines computed
            ' above.
            AR(1) = 1 / (AD(1) * SAW(2) * SAWR(3))
            AR(2) = 1 / (AD(2) * SAW(3) * SAWR(1))
            AR(3) = 1 / (AD(3) * SAW(1) * SAWR(2))
            ' V is upper triangular and maps the three IHP entries of a plane to a Cartesian
            ' normal vector.
            V(1, 1) = AR(1)
            V(1, 2) = AR(2) * AR(6)
            V(1, 3) = AR(3) * AR(5)
            V(2, 1) = 0
            V(2, 2) = AR(2) * SAWR(3)
            V(2, 3) = -(AR(3) * SAWR(2) * AW(1))
            V(3, 1) = 0
            V(3, 2) = 0
            V(3, 3) = 1 / AD(3)
            ' ************************************************************
            For I = 1 To NP
                BSQ = 0
                For J = 1 To 3
                    B(J) = 0
                    For K = 1 To 3
                        B(J) += V(J, K) * IHP(I, K)
                    Next K
                    BSQ = BSQ + B(J) ^ 2
                Next J
                ' Normalising makes each plane read C(I,·)·x = D(I), so D is the plane's distance
                ' from the origin.
                BSQRT = Math.Sqrt(BSQ)
                For J = 1 To 3
                    C(I, J) = B(J) / BSQRT
                Next J
            Next I
            'SEARCHING FOR DIHEDRON VERTICES
            '**********************************
            AXIS_INIT()
            ' Each unordered triple of planes I<J<K is tried exactly once.
            For I = 1 To NP - 2
                R11 = C(I, 1)
                R12 = C(I, 2)
                R13 = C(I, 3)
                For J = I + 1 To NP - 1
                    R21 = C(J, 1)
                    R22 = C(J, 2)
                    R23 = C(J, 3)
                    For K = J + 1 To NP
                        R31 = C(K, 1)
                        R32 = C(K, 2)
                        R33 = C(K, 3)
                        DET = R11 * R22 * R33 + R12 * R23 * R31 + R13 * R21 * R32 _
                           - R11 * R23 * R32 - R12 * R21 * R33 - R13 * R22 * R31
                        ' Nearly parallel or coplanar normals give a near-zero determinant and are
                        ' skipped to avoid dividing by it.
                        If DET ^ 2 > EPS2 Then
                            'IF DET EQUAL 0 (BACKWARD CONDITION) _
                            'THERE ARE NO POINTS ON 3 FACES SIMULTANEOUSLY
                            S11 = (R22 * R33 - R23 * R32) / DET
                            S12 = (R13 * R32 - R12 * R33) / DET
                            S13 = (R12 * R23 - R13 * R22) / DET
                            S21 = (R23 * R31 - R21 * R33) / DET
                            S22 = (R33 * R11 - R31 * R13) / DET
                            S23 = (R21 * R13 - R23 * R11) / DET
                            S31 = (R32 * R21 - R31 * R22) / DET
                            S32 = (R31 * R12 - R32 * R11) / DET
                            S33 = (R11 * R22 - R12 * R21) / DET
                            ' S is the inverse of the normal matrix (adjugate over DET), so
                            ' X1,Y1,Z1 lie on all three planes at once.
                            X1 = S11 * D(I) + S12 * D(J) + S13 * D(K)
                            Y1 = S21 * D(I) + S22 * D(J) + S23 * D(K)
                            Z1 = S31 * D(I) + S32 * D(J) + S33 * D(K)
                            For IG = 1 To NP
                                ' A point beyond any plane by more than 0.001 is outside the
                                ' shape, so GoTo 20 drops it and moves to the next K.
                                If C(IG, 1) * X1 + C(IG, 2) * Y1 + C(IG, 3) * Z1 > D(IG) + 0.001 Then GoTo 20
                            Next IG
                            'CHECK FOR ORIGIN VISIBILITY
                            IP = 0
                            If NC <> 0 Then
                                For IG = 1 To NC
                                    ' Squared distance within EPS2 (distance 1E-4) means the same
                                    ' corner already found from another triple.
                                    If ((XC(IG, 1) - X1) ^ 2 + (XC(IG, 2) - Y1) ^ 2 + (XC(IG, 3) - Z1) ^ 2) <= EPS2 Then
                                        IP = IG
                                        Exit For
                                    End If
                                Next IG
                            End If
                            ' A new corner records its three planes; a repeated one gets only the
                            ' missing plane numbers appended, e.g. corner with planes 1,2,3 hit by
                            ' triple 1,2,5 gains 5 and ENN becomes 4.
                            If IP = 0 Then
                                'IF IP = 0 _
                                'INITIALIZATION OF AN INVISIBLE DIHEDRON VERTICE O
                                NC = NC + 1
                                EN(NC, 1) = I
                                EN(NC, 2) = J
                                EN(NC, 3) = K
                                ENN(NC) = 3
                                XC(NC, 1) = X1
                                XC(NC, 2) = Y1
                                XC(NC, 3) = Z1
                            Else
                                'INITIALIZATION OF VISIBLE DIHEDRON
                                IG = IP
                                I1 = 0
                                J1 = 0
                                K1 = 0
                                LT = ENN(IG)
                                For LM = 1 To ENN(IG)
                                    If I = EN(IG, LM) Then I1 = 1
                                    If J = EN(IG, LM) Then J1 = 1
                                    If K = EN(IG, LM) Then K1 = 1
                                Next LM
                                If I1 = 0 Then
                                    LT = LT + 1
                                    EN(IG, LT) = I
                                End If
                                If J1 = 0 Then
                                    LT = LT + 1
                                    EN(IG, LT) = J
                                End If
                                If K1 = 0 Then
                                    LT = LT + 1
                                    EN(IG, LT) = K
                                End If
                                ENN(IG) = LT
                            End If
                        End If
20:                 Next K
                Next J
            Next I
            NL = 0
            'SEARCHING FOR EDGES
            '***************************
            For L = 1 To NC - 1
                ' Two corners joined by an edge share at least two planes, since the edge is the
                ' line where those planes meet.
                For M = L + 1 To NC
                    NSP = 0
                    For J = 1 To ENN(L)
                        For K = 1 To ENN(M)
                            If EN(L, J) = EN(M, K) Then NSP = NSP + 1
                            ' GoTo 30 leaves as soon as the second shared plane is seen, so each
                            ' corner pair yields at most one edge.
                            If NSP = 2 Then
                                NL = NL + 1
                                L1(NL) = L
                                L2(NL) = M
                                GoTo 30
                            End If
                        Next K
                    Next J
30:             Next M
            Next L
            'EXTRACTION OF DATA CHARACTERIZING VISIBLE _
            'EDGES FROM XC AND EN TABLES

            For L = 1 To NP
                NNCP(L) = 0
                IG = 0
                ' Collects, for plane L, every corner whose plane list contains L; XNC is reused
                ' as scratch for each plane.
                For M = 1 To NC
                    JM = ENN(M)
                    For J = 1 To JM
                        If EN(M, J) = L Then
                            NNCP(L) = NNCP(L) + 1
                            IG = NNCP(L)
                            If IG <> 1 Then
                                For N = 1 To IG - 1
                                    SUM = 0
                                    For K = 1 To 3
                                        ' Sqrt of a square is the absolute difference, so SUM is
                                        ' the sum of coordinate differences; at most 0.0001 counts
                                        ' as a duplicate and GoTo 70 skips it.
                                        SUM = SUM + Math.Sqrt((XNC(N, K) - XC(M, K)) ^ 2)
                                    Next K
                                    If SUM <= 0.0001 Then
                                        NNCP(L) = NNCP(L) - 1
                                        IG = IG - 1
                                        GoTo 70
                                    End If
                                Next N
                            End If
                            For K = 1 To 3
                                XNC(IG, K) = XC(M, K)
                            Next K
                            ' NOC(L, IG) keeps the index of the corner in XC, not its coordinates.
                            NOC(L, IG) = M
                        End If
                    Next J
70:             Next M
            Next L
            ' With no edges there is nothing to draw, so the time loop ends without calling
            ' display for this or later steps.
            If NL = 0 Then Exit For
            display()
        Next NG
    End Sub


End Class
