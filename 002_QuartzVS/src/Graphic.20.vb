' Rotates a set of crystal points about the outward normal of one chosen face, where the face is
' given as a Miller index string held in Module1. SUB_DRAW5_SUB first parses that string into
' three integers. It then gets the face normal in one of two ways: from the corners and edges of
' the solid bounded by the six axis planes and the chosen plane, or directly from three Module1
' vectors. The normal is turned onto +Y by a rotation about Z and then one about X. The points are
' spun about Y by TWIN_K degrees, and the two alignment rotations are undone in reverse order.
' Inputs such as V, XC, NC, SC, TWIN_SC and TWIN_K, the scratch values and the results SXC_R, KGZ,
' H1 and H2 all live in Module1.
Partial Public Class Graphic
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scratch scalars in Module1 such as B, BSQ, DET, SUM and X1 to Z2 are overwritten on each
    ''' call, so any other reader sees this routine's last values. The routine beeps and exits on an
    ''' empty or unparseable index string. It leaves KGZ and SXC_R untouched when no pair of corners
    ''' shares two planes.
    ''' </summary>
    Sub SUB_DRAW5_SUB()
        '***************************************************
        '*                                                 *
        '* Subroutine orients the desired crystal drawing  *
        '*                                                 *
        '*          Version: June 4, 1997                  *
        '*                                                 *
        '***************************************************
        '... Setup Working Variables

        '... Input Variables
        Dim TST As Object
        Dim UNP As Object
        Dim A1 As Object
        Dim B1 As Object
        Dim C1 As Object
        ' Corner table: AXV holds each distinct corner's coordinates, TRC holds up to 16 indices
        ' of the planes meeting there, and NMV holds how many TRC entries are filled.
        Dim AXV(100, 3) As Single
        Dim TRC(100, 16) As Single
        Dim NMV(100) As Single
        ' Edge list: edge n runs from corner NGL(n) to corner NGH(n), and NGT counts the edges.
        Dim NGL(100) As Single
        Dim NGH(100) As Single
        ' Per face, CMN counts the distinct corners lying on it and JST lists their AXV indices.
        ' AST is scratch for the duplicate test while one face's list is built.
        Dim CMN(100) As Single
        Dim JST(100, 20) As Single
        Dim AST(20, 3) As Single
        ' NGR(face, i) holds the i-th edge lying on that face, and NGRT(face) holds how many there
        ' are.
        Dim NGR(50, 50) As Integer
        Dim NGRT(50) As Integer
        Dim NGT As Integer
        ' XMIL rows 1 to 6 are the index vectors (1,0,0), (0,1,0), (0,0,1) and their negatives;
        ' row 7 is the parsed face. RXYZ holds the same seven rows as unit vectors.
        Dim XMIL(7, 3) As Integer
        Dim RXYZ(7, 3) As Single
        Dim VRED(3) As Single
        Dim VECX As Single
        Dim VECY As Single
        Dim IVIS As String
        Dim I, J, N, K, KK, IFACE, JJ, NN As Object
        Dim L, M, NCNT, NPT, XP, YP, ZP, L1, L2 As Object
        Dim X1T, Y1T, Z1T, X2T, Y2T, Z2T, NORT, NORTX As Object
        Dim XPR, YPR, ZPR, FHGX, XNEW, YNEW, FHGXYZ, LX As Object

        '... Parse Miller Indices
        If Module1.TWIN_KNP <> "" Then
            ' TWIN_KNP wins when both fields are filled. Its being non-blank also selects the
            ' corner-based normal below; otherwise TWIN_KJK leads to the direct vector formula.
            TST = Trim(Module1.TWIN_KNP)
        Else
            TST = Trim(Module1.TWIN_KJK)
        End If
        If TST = "" Then
            Module1.BeepB()
            Exit Sub
        End If
        ' Separated forms such as "1.-1.0" or "1 -1 0" are split at the first separator and then
        ' at the next one, and the remainder is the third index. A string with only one separator
        ' beeps and exits.
        If InStr(1, TST, ".") Or InStr(1, TST, " ") Then
            If InStr(1, TST, ".") Then
                UNP = InStr(1, TST, ".")
                If UNP > 0 Then
                    A1 = Mid(TST, 1, UNP - 1)
                Else
                    Module1.BeepB()
                    Exit Sub
                End If
                ' TST is cut to the text after the first separator, so the next InStr finds the
                ' second one.
                TST = Mid(TST, UNP + 1)
                UNP = InStr(1, TST, ".")
                If UNP > 0 Then
                    B1 = Mid(TST, 1, UNP - 1)
                Else
                    Module1.BeepB()
                    Exit Sub
                End If
                C1 = Mid(TST, UNP + 1)
            End If
            If InStr(1, TST, " ") Then
                UNP = InStr(1, TST, " ")
                If UNP > 0 Then
                    A1 = Mid(TST, 1, UNP - 1)
                Else
                    Module1.BeepB()
                    Exit Sub
                End If
                TST = Mid(TST, UNP + 1)
                UNP = InStr(1, TST, " ")
                If UNP > 0 Then
                    B1 = Mid(TST, 1, UNP - 1)
                Else
                    Module1.BeepB()
                    Exit Sub
                End If
                C1 = Mid(TST, UNP + 1)
            End If
        Else
            ' In the compact form each index is one digit, optionally led by '-'. Length 3 means
            ' three unsigned digits, and lengths 4 to 6 place the minus signs by position.
            ' Example: "1-10" has its '-' at position 2, giving A1 "1", B1 "-1", C1 "0".
            Select Case Len(TST)
                Case 3
                    A1 = Mid(TST, 1, 1)
                    B1 = Mid(TST, 2, 1)
                    C1 = Mid(TST, 3, 1)
                Case 4
                    UNP = InStr(1, TST, "-")
                    If UNP = 1 Then
                        A1 = Mid(TST, 1, 2)
                        B1 = Mid(TST, 3, 1)
                        C1 = Mid(TST, 4, 1)
                    End If
                    If UNP = 2 Then
                        A1 = Mid(TST, 1, 1)
                        B1 = Mid(TST, 2, 2)
                        C1 = Mid(TST, 4, 1)
                    End If
                    If UNP = 3 Then
                        A1 = Mid(TST, 1, 1)
                        B1 = Mid(TST, 2, 1)
                        C1 = Mid(TST, 3, 2)
                    End If
                ' Five characters carry two minus signs, and the three tests cover the sign pairs
                ' a-b, a-c and b-c. Example: "-11-1" has signs at positions 1 and 4, giving -1, 1,
                ' -1.
                Case 5
                    If Mid(TST, 1, 1) = "-" And Mid(TST, 3, 1) = "-" Then
                        A1 = Mid(TST, 1, 2)
                        B1 = Mid(TST, 3, 2)
                        C1 = Mid(TST, 5, 1)
                    End If
                    If Mid(TST, 1, 1) = "-" And Mid(TST, 4, 1) = "-" Then
                        A1 = Mid(TST, 1, 2)
                        B1 = Mid(TST, 3, 1)
                        C1 = Mid(TST, 4, 2)
                    End If
                    If Mid(TST, 2, 1) = "-" And Mid(TST, 4, 1) = "-" Then
                        A1 = Mid(TST, 1, 1)
                        B1 = Mid(TST, 2, 2)
                        C1 = Mid(TST, 4, 2)
                    End If
                Case 6
                    If Mid(TST, 1, 1) = "-" And Mid(TST, 3, 1) = "-" And Mid(TST, 5, 1) = "-" Then
                        A1 = Mid(TST, 1, 2)
                        B1 = Mid(TST, 3, 2)
                        C1 = Mid(TST, 5, 2)
                    End If
            End Select
            ' A length of 4 whose string holds no '-' (UNP 0) also arrives here with A1 unset.
            If A1 Is Nothing Then
                Module1.BeepB()
                Exit Sub
            End If
        End If

        '... Set Mill Indeces
        XMIL(1, 1) = 1
        XMIL(1, 2) = 0
        XMIL(1, 3) = 0
        XMIL(2, 1) = 0
        XMIL(2, 2) = 1
        XMIL(2, 3) = 0
        XMIL(3, 1) = 0
        XMIL(3, 2) = 0
        XMIL(3, 3) = 1
        XMIL(4, 1) = -1
        XMIL(4, 2) = 0
        XMIL(4, 3) = 0
        XMIL(5, 1) = 0
        XMIL(5, 2) = -1
        XMIL(5, 3) = 0
        XMIL(6, 1) = 0
        XMIL(6, 2) = 0
        XMIL(6, 3) = -1
        ' A layout matched by no Case above has already beeped and left. Text
        ' that is not a number throws here.
        XMIL(7, 1) = CType(A1, Integer)
        XMIL(7, 2) = CType(B1, Integer)
        XMIL(7, 3) = CType(C1, Integer)

        '... Convert Miller Indeces from real to reciprocal axes

        For I = 1 To 7
            ' Each index row is multiplied by the 3x3 matrix Module1.V and divided by its length,
            ' so every RXYZ row has length 1. The plane RXYZ(i)·x = 1 then lies at unit distance
            ' from the origin. Example: with V the identity, (1,1,0) becomes (0.7071, 0.7071, 0).
            Module1.BSQ = 0
            For J = 1 To 3
                Module1.B(J) = 0
                For N = 1 To 3
                    Module1.B(J) = Module1.B(J) + Module1.V(J, N) * XMIL(I, N)
                Next N
                Module1.BSQ = Module1.BSQ + Module1.B(J) ^ 2
            Next J
            Module1.BSQRT = Math.Sqrt(Module1.BSQ)
            For J = 1 To 3
                RXYZ(I, J) = Module1.B(J) / Module1.BSQRT
            Next J
        Next I

        '... Calculate Intersections
        If Module1.TWIN_KNP <> "" Then 'Is TWIN_KNP <> blank space?

            '... Find Normal Face Set
            K = 0
            ' K counts distinct corners found. Every triple I < J < N of the seven planes, 35 in
            ' all, is solved for the point lying on all three.
            For I = 1 To 5
                Module1.R11 = RXYZ(I, 1)
                Module1.R12 = RXYZ(I, 2)
                Module1.R13 = RXYZ(I, 3)
                For J = I + 1 To 6
                    Module1.R21 = RXYZ(J, 1)
                    Module1.R22 = RXYZ(J, 2)
                    Module1.R23 = RXYZ(J, 3)
                    For N = J + 1 To 7
                        Module1.R31 = RXYZ(N, 1)
                        Module1.R32 = RXYZ(N, 2)
                        Module1.R33 = RXYZ(N, 3)
                        ' DET is the determinant of the 3x3 matrix whose rows are the three unit
                        ' normals.
                        Module1.DET = Module1.R11 * Module1.R22 * Module1.R33 + Module1.R12 * Module1.R23 * Module1.R31 + Module1.R13 * Module1.R21 * Module1.R32 - Module1.R11 * Module1.R23 * Module1.R32 - Module1.R12 * Module1.R21 * Module1.R33 - Module1.R13 * Module1.R22 * Module1.R31

                        ' Near-parallel triples, whose DET squared is not above EPS2, have no
                        ' single meeting point and are skipped.
                        If Module1.DET ^ 2 > Module1.EPS2 Then
                            ' S is the inverse of that matrix, formed as cofactors divided by DET.
                            Module1.S11 = (Module1.R22 * Module1.R33 - Module1.R23 * Module1.R32) / Module1.DET
                            Module1.S12 = (Module1.R13 * Module1.R32 - Module1.R12 * Module1.R33) / Module1.DET
                            Module1.S13 = (Module1.R12 * Module1.R23 - Module1.R13 * Module1.R22) / Module1.DET
                            Module1.S21 = (Module1.R23 * Module1.R31 - Module1.R21 * Module1.R33) / Module1.DET
                            Module1.S22 = (Module1.R33 * Module1.R11 - Module1.R31 * Module1.R13) / Module1.DET
                            Module1.S23 = (Module1.R21 * Module1.R13 - Module1.R23 * Module1.R11) / Module1.DET
                            Module1.S31 = (Module1.R32 * Module1.R21 - Module1.R31 * Module1.R22) / Module1.DET
                            Module1.S32 = (Module1.R31 * Module1.R12 - Module1.R32 * Module1.R11) / Module1.DET
                            Module1.S33 = (Module1.R11 * Module1.R22 - Module1.R12 * Module1.R21) / Module1.DET
                            ' XT1 to XT3 are the row sums of S, that is S times (1,1,1). This
                            ' gives the point x with r·x = 1 for each of the three planes.
                            Module1.XT1 = Module1.S11 + Module1.S12 + Module1.S13
                            Module1.XT2 = Module1.S21 + Module1.S22 + Module1.S23
                            Module1.XT3 = Module1.S31 + Module1.S32 + Module1.S33

                            ' The point is kept only if it lies inside every one of the seven
                            ' half-spaces r·x ≤ 1, with EPS slack, which makes it a corner of the
                            ' solid they bound.
                            For KK = 1 To 7
                                Module1.SUM = RXYZ(KK, 1) * Module1.XT1 + RXYZ(KK, 2) * Module1.XT2 + RXYZ(KK, 3) * Module1.XT3
                                If Module1.SUM > 1 + Module1.EPS Then GoTo vnxt
                            Next KK

                            If K <> 0 Then
                                For KK = 1 To K
                                    Module1.SUM = (AXV(KK, 1) - Module1.XT1) ^ 2 + (AXV(KK, 2) - Module1.XT2) ^ 2 + (AXV(KK, 3) - Module1.XT3) ^ 2
                                    If Module1.SUM <= Module1.EPS Then
                                        Module1.LMX = NMV(KK)
                                        Module1.LT = Module1.LMX   'Change made.  LT was underestimated.
Loop1:
                                        For Module1.LM = 1 To Module1.LMX
                                            If N = TRC(KK, Module1.LM) Then GoTo Loop2
                                        Next Module1.LM
                                        Module1.LT = Module1.LT + 1
                                        TRC(KK, Module1.LT) = N
Loop2:
                                        For Module1.LM = 1 To Module1.LMX
                                            If J = TRC(KK, Module1.LM) Then GoTo Loop3
                                        Next Module1.LM
                                        Module1.LT = Module1.LT + 1
                                        TRC(KK, Module1.LT) = J
Loop3:
                                        For Module1.LM = 1 To Module1.LMX
                                            If I = TRC(KK, Module1.LM) Then GoTo Loop4
                                        Next Module1.LM
                                        Module1.LT = Module1.LT + 1
                                        ' TRC has 16 columns, and LT is held to that width at this
                                        ' step.
                                        If Module1.LT > 16 Then Module1.LT = 16
                                        TRC(KK, Module1.LT) = I
Loop4:
                                        NMV(KK) = Module1.LT
                                        GoTo vnxt
                                    End If
                                Next KK
                            End If

                            ' A new corner is stored with its three defining planes.
                            K = K + 1
                            TRC(K, 1) = I
                            TRC(K, 2) = J
                            TRC(K, 3) = N
                            NMV(K) = 3
                            AXV(K, 1) = Module1.XT1
                            AXV(K, 2) = Module1.XT2
                            AXV(K, 3) = Module1.XT3
                            If I = 4 And J = 5 And N = 6 Then
                                LX = K
                            End If
                        End If
vnxt:
                    Next N
                Next J
            Next I

            '...New Plotter For Collinear View (Gives Faces For Crystal)
            '***** Find Number of Initial Lines
            For IFACE = 1 To 7
                '... Initialize Further Working Variables
                CMN(IFACE) = 0
                KK = 0
                ' Every corner's plane list is scanned for IFACE. Each corner on the face is
                ' compared with those already collected, using the sum of absolute coordinate
                ' differences at most 0.0001, so coincident corners count once.
                For JJ = 1 To K
                    Module1.JM = NMV(JJ)
                    For J = 1 To Module1.JM
                        If TRC(JJ, J) = IFACE Then
                            CMN(IFACE) = CMN(IFACE) + 1
                            KK = CMN(IFACE)
                            If KK <> 1 Then
                                For NN = 1 To KK - 1
                                    Module1.SUM = 0
                                    For N = 1 To 3
                                        Module1.SUM = Module1.SUM + Math.Sqrt((AST(NN, N) - AXV(JJ, N)) ^ 2)
                                    Next N
                                    If Module1.SUM <= 0.0001 Then
                                        CMN(IFACE) = CMN(IFACE) - 1
                                        KK = KK - 1
                                        ' A duplicate is taken back out of the count, and the scan
                                        ' moves straight to the next corner.
                                        GoTo vnmin
                                    End If
                                Next NN
                            End If

                            '*** Make space for the point
                            For N = 1 To 3
                                AST(KK, N) = AXV(JJ, N)
                            Next N
                            ' JST keeps the AXV index, so later steps read coordinates back from
                            ' AXV.
                            JST(IFACE, KK) = JJ
                        End If
                    Next J
vnmin:
                Next JJ
            Next IFACE

            ' Two corners form an edge when their plane lists share two planes. Each pair is
            ' recorded once, with the lower index in NGL.
            NGT = 0
            For IFACE = 1 To K - 1
                For JJ = IFACE + 1 To K
                    Module1.NSP = 0
                    Module1.JM = NMV(IFACE)
                    For J = 1 To Module1.JM
                        Module1.KM = NMV(JJ)
                        For N = 1 To Module1.KM
                            If TRC(IFACE, J) = TRC(JJ, N) Then Module1.NSP = Module1.NSP + 1
                            ' The test sits inside the inner loop, so the pair is recorded as soon
                            ' as the second common plane is seen, and the jump stops further
                            ' counting.
                            If Module1.NSP = 2 Then
                                NGT = NGT + 1
                                NGL(NGT) = IFACE
                                NGH(NGT) = JJ
                                GoTo vstot
                            End If
                        Next N
                    Next J
vstot:
                Next JJ
            Next IFACE
            ' With no edges there is no face outline to take a normal from, and the routine ends
            ' here.
            If NGT = 0 Then GoTo vrdone
            ' An edge belongs to a face when both of its ends match, each coordinate within EPS2
            ' squared, corners in that face's JST list. Example: an edge with only one end on the
            ' face gives NCNT 1 and is not listed.
            For IFACE = 1 To 7
                I = 0
                NGRT(IFACE) = 0
                For KK = 1 To NGT
                    L = NGL(KK)
                    M = NGH(KK)
                    Module1.X1 = AXV(L, 1)
                    Module1.Y1 = AXV(L, 2)
                    Module1.Z1 = AXV(L, 3)
                    Module1.X2 = AXV(M, 1)
                    Module1.Y2 = AXV(M, 2)
                    Module1.Z2 = AXV(M, 3)
                    NCNT = 0
                    For JJ = 1 To CMN(IFACE)
                        NPT = JST(IFACE, JJ)
                        XP = AXV(NPT, 1)
                        YP = AXV(NPT, 2)
                        ZP = AXV(NPT, 3)

                        If (XP - Module1.X1) ^ 2 < Module1.EPS2 And (YP - Module1.Y1) ^ 2 < Module1.EPS2 And (ZP - Module1.Z1) ^ 2 < Module1.EPS2 Then
                            NCNT = NCNT + 1
                        End If
                        If (XP - Module1.X2) ^ 2 < Module1.EPS2 And (YP - Module1.Y2) ^ 2 < Module1.EPS2 And (ZP - Module1.Z2) ^ 2 < Module1.EPS2 Then
                            NCNT = NCNT + 1
                        End If
                    Next JJ
                    If NCNT = 2 Then
                        I = I + 1
                        NGR(IFACE, I) = KK
                        NGRT(IFACE) = I
                    End If
                Next KK
            Next IFACE

            ' Only face 7, the parsed one, gets a normal. Its first edge is paired with the first
            ' later edge that shares an endpoint with it.
            For IFACE = 7 To 7
                KK = NGR(IFACE, 1)
                L = NGL(KK)
                M = NGH(KK)
                Module1.X1 = AXV(L, 1)
                Module1.Y1 = AXV(L, 2)
                Module1.Z1 = AXV(L, 3)
                Module1.X2 = AXV(M, 1)
                Module1.Y2 = AXV(M, 2)
                Module1.Z2 = AXV(M, 3)
                For N = 2 To NGRT(IFACE)
                    KK = NGR(IFACE, N)
                    L1 = NGL(KK)
                    L2 = NGH(KK)
                    X1T = AXV(L1, 1)
                    Y1T = AXV(L1, 2)
                    Z1T = AXV(L1, 3)
                    X2T = AXV(L2, 1)
                    Y2T = AXV(L2, 2)
                    Z2T = AXV(L2, 3)
                    ' Each of the four cases orients both edge vectors away from the shared
                    ' endpoint and puts that endpoint in H1. H2 is their cross product, which is
                    ' perpendicular to the face. Example: edges P→Q and P→T give H2 = (Q−P)×(T−P).
                    If L = L1 Then
                        Module1.H1(IFACE, 1) = Module1.X1
                        Module1.H1(IFACE, 2) = Module1.Y1
                        Module1.H1(IFACE, 3) = Module1.Z1
                        Module1.H2(IFACE, 1) = (Module1.Y2 - Module1.Y1) * (Z2T - Z1T) - (Module1.Z2 - Module1.Z1) * (Y2T - Y1T)
                        Module1.H2(IFACE, 2) = (Module1.Z2 - Module1.Z1) * (X2T - X1T) - (Module1.X2 - Module1.X1) * (Z2T - Z1T)
                        Module1.H2(IFACE, 3) = (Module1.X2 - Module1.X1) * (Y2T - Y1T) - (Module1.Y2 - Module1.Y1) * (X2T - X1T)
                        GoTo vIfound
                    End If
                    If M = L1 Then
                        Module1.H1(IFACE, 1) = Module1.X2
                        Module1.H1(IFACE, 2) = Module1.Y2
                        Module1.H1(IFACE, 3) = Module1.Z2
                        Module1.H2(IFACE, 1) = (Module1.Y1 - Module1.Y2) * (Z2T - Z1T) - (Module1.Z1 - Module1.Z2) * (Y2T - Y1T)
                        Module1.H2(IFACE, 2) = (Module1.Z1 - Module1.Z2) * (X2T - X1T) - (Module1.X1 - Module1.X2) * (Z2T - Z1T)
                        Module1.H2(IFACE, 3) = (Module1.X1 - Module1.X2) * (Y2T - Y1T) - (Module1.Y1 - Module1.Y2) * (X2T - X1T)
                        GoTo vIfound
                    End If
                    If L = L2 Then
                        Module1.H1(IFACE, 1) = Module1.X1
                        Module1.H1(IFACE, 2) = Module1.Y1
                        Module1.H1(IFACE, 3) = Module1.Z1
                        Module1.H2(IFACE, 1) = (Module1.Y2 - Module1.Y1) * (Z1T - Z2T) - (Module1.Z2 - Module1.Z1) * (Y1T - Y2T)
                        Module1.H2(IFACE, 2) = (Module1.Z2 - Module1.Z1) * (X1T - X2T) - (Module1.X2 - Module1.X1) * (Z1T - Z2T)
                        Module1.H2(IFACE, 3) = (Module1.X2 - Module1.X1) * (Y1T - Y2T) - (Module1.Y2 - Module1.Y1) * (X1T - X2T)
                        GoTo vIfound
                    End If
                    If M = L2 Then
                        Module1.H1(IFACE, 1) = Module1.X2
                        Module1.H1(IFACE, 2) = Module1.Y2
                        Module1.H1(IFACE, 3) = Module1.Z2
                        Module1.H2(IFACE, 1) = (Module1.Y1 - Module1.Y2) * (Z1T - Z2T) - (Module1.Z1 - Module1.Z2) * (Y1T - Y2T)
                        Module1.H2(IFACE, 2) = (Module1.Z1 - Module1.Z2) * (X1T - X2T) - (Module1.X1 - Module1.X2) * (Z1T - Z2T)
                        Module1.H2(IFACE, 3) = (Module1.X1 - Module1.X2) * (Y1T - Y2T) - (Module1.Y1 - Module1.Y2) * (X1T - X2T)
                        GoTo vIfound
                    End If
                Next N
vIfound:
                ' Normals longer than 1000 are scaled down to length 1000, while shorter ones keep
                ' their length because NORT is held at 1. Example: length 5000 gives NORT 5 and H2
                ' of length 1000, and length 300 gives NORT 1.
                NORT = Math.Sqrt(Module1.H2(IFACE, 1) ^ 2 + Module1.H2(IFACE, 2) ^ 2 + Module1.H2(IFACE, 3) ^ 2) / 1000
                If NORT < 1 Then NORT = 1
                Module1.H2(IFACE, 1) = Module1.H2(IFACE, 1) / NORT
                Module1.H2(IFACE, 2) = Module1.H2(IFACE, 2) / NORT
                Module1.H2(IFACE, 3) = Module1.H2(IFACE, 3) / NORT
                ' NORT − NORTX equals 4·(H1·H2), so the flip happens exactly when H2 points from
                ' the face point H1 back toward the origin. Afterwards H2 points away from the
                ' origin.
                NORT = (Module1.H1(IFACE, 1) + Module1.H2(IFACE, 1)) ^ 2 + (Module1.H1(IFACE, 2) + Module1.H2(IFACE, 2)) ^ 2 + (Module1.H1(IFACE, 3) + Module1.H2(IFACE, 3)) ^ 2
                NORTX = (Module1.H1(IFACE, 1) - Module1.H2(IFACE, 1)) ^ 2 + (Module1.H1(IFACE, 2) - Module1.H2(IFACE, 2)) ^ 2 + (Module1.H1(IFACE, 3) - Module1.H2(IFACE, 3)) ^ 2
                If NORT < NORTX Then
                    Module1.H2(IFACE, 3) = -Module1.H2(IFACE, 3)
                    Module1.H2(IFACE, 2) = -Module1.H2(IFACE, 2)
                    Module1.H2(IFACE, 1) = -Module1.H2(IFACE, 1)
                End If
            Next IFACE
            ' The outward face normal becomes the rotation axis. It need not be unit length, since
            ' each use below divides by FHGX or FHGXYZ.
            XPR = Module1.H2(7, 1)
            YPR = Module1.H2(7, 2)
            ZPR = Module1.H2(7, 3)
        Else    'TWIN_KNP is blank.
            ' Without TWIN_KNP, the axis is the index-weighted sum of the Module1 vectors AGZ, BGZ
            ' and CGZ. The multiplication turns the parsed index strings into numbers.
            XPR = A1 * Module1.AGZ(1) + B1 * Module1.BGZ(1) + C1 * Module1.CGZ(1)
            YPR = A1 * Module1.AGZ(2) + B1 * Module1.BGZ(2) + C1 * Module1.CGZ(2)
            ZPR = A1 * Module1.AGZ(3) + B1 * Module1.BGZ(3) + C1 * Module1.CGZ(3)
        End If

        '***** Find Crystal Face Direction Cosines
        XP = 150
        ' KGZ receives the axis times 150, and nothing below reads it.
        Module1.KGZ(1) = XPR * XP
        Module1.KGZ(2) = YPR * XP
        Module1.KGZ(3) = ZPR * XP

        '***** Regenerate XC, YC and ZC at the New Scale
        For I = 1 To Module1.NC
            For J = 1 To 3
                Module1.SXC_R(I, J) = Module1.TWIN_SC * Module1.XC(I, J)
            Next J
        Next I
        ' The points are scaled by TWIN_SC and then by SC. The division by SC at the end cancels
        ' the second factor, so the result is XC times TWIN_SC, rotated. Example: TWIN_SC 2 and SC
        ' 3 multiply by 6 during the rotations and end at 2.
        For I = 1 To Module1.NC
            For J = 1 To 3
                Module1.SXC_R(I, J) = Module1.SC * Module1.SXC_R(I, J)
            Next J
        Next I

        '***** To find the rotation angle necessary for Z-axis to be 
        '***** aligned with the face. First normalize on a XY plane
        FHGX = Math.Sqrt(XPR ^ 2 + YPR ^ 2)

        '*****  Correction To XNEW and YNEW on Z-axis if Needed
        If FHGX > Module1.EPS Then
            ' This rotation about Z carries the axis's XY part (XPR, YPR) onto +Y, so the axis
            ' maps to (0, FHGX, ZPR). It is skipped when the axis lies almost along Z, where FHGX
            ' gives no direction.
            For I = 1 To Module1.NC
                XNEW = (Module1.SXC_R(I, 1) * YPR - Module1.SXC_R(I, 2) * XPR) / FHGX
                YNEW = (Module1.SXC_R(I, 1) * XPR + Module1.SXC_R(I, 2) * YPR) / FHGX
                Module1.SXC_R(I, 1) = XNEW
                Module1.SXC_R(I, 2) = YNEW
            Next I
        End If

        '*****  Correction on X-axis if Needed
        FHGXYZ = Math.Sqrt(XPR ^ 2 + YPR ^ 2 + ZPR ^ 2)
        ' This rotation about X turns (0, FHGX, ZPR) into (0, FHGXYZ, 0), so after both steps the
        ' face normal lies on +Y. Example: axis (0, 3, 4) is unchanged by the Z step and goes to
        ' (0, 5, 0) here.
        If FHGXYZ > Module1.EPS Then
            For I = 1 To Module1.NC
                XNEW = (Module1.SXC_R(I, 2) * FHGX + Module1.SXC_R(I, 3) * ZPR) / FHGXYZ
                YNEW = (-Module1.SXC_R(I, 2) * ZPR + Module1.SXC_R(I, 3) * FHGX) / FHGXYZ
                Module1.SXC_R(I, 2) = XNEW
                Module1.SXC_R(I, 3) = YNEW
            Next I
        End If

        '*****  STUFF TO FIT Y DIRECTION
        Module1.XRANG = 0.0F
        ' With the X and Z angles at zero, R1 reduces to a rotation about Y by TWIN_K degrees. Y
        ' is unchanged, x' = x·cos + z·sin and z' = −x·sin + z·cos. Since the normal now lies on
        ' Y, the points spin about the face normal. Example: TWIN_K 180 negates x and z.
        Module1.XCOS = Math.Cos(Module1.XRANG)
        Module1.XSIN = -Math.Sin(Module1.XRANG)
        Module1.YRANG = Module1.TWIN_K * 3.14159265 / 180.0#
        Module1.YCOS = Math.Cos(Module1.YRANG)
        Module1.YSIN = -Math.Sin(Module1.YRANG)
        Module1.ZRANG = 0.0F
        Module1.ZCOS = Math.Cos(Module1.ZRANG)
        Module1.ZSIN = -Math.Sin(Module1.ZRANG)
        Module1.R1(1, 1) = Module1.YCOS * Module1.ZCOS
        Module1.R1(1, 2) = Module1.XCOS * Module1.ZSIN + Module1.XSIN * Module1.YSIN * Module1.ZCOS
        Module1.R1(1, 3) = Module1.XSIN * Module1.ZSIN - Module1.XCOS * Module1.YSIN * Module1.ZCOS
        Module1.R1(2, 1) = -Module1.YCOS * Module1.ZSIN
        Module1.R1(2, 2) = Module1.XCOS * Module1.ZCOS - Module1.XSIN * Module1.YSIN * Module1.ZSIN
        Module1.R1(2, 3) = Module1.XSIN * Module1.ZCOS + Module1.XCOS * Module1.YSIN * Module1.ZSIN
        Module1.R1(3, 1) = Module1.YSIN
        Module1.R1(3, 2) = -Module1.XSIN * Module1.YCOS
        Module1.R1(3, 3) = Module1.XCOS * Module1.YCOS
        ' VRED holds the product until all three rows are done, since each new coordinate needs
        ' all three old ones.
        For KK = 1 To Module1.NC
            For J = 1 To 3
                VRED(J) = 0
                For N = 1 To 3
                    VRED(J) = Module1.R1(J, N) * Module1.SXC_R(KK, N) + VRED(J)
                Next N
            Next J
            For J = 1 To 3
                Module1.SXC_R(KK, J) = VRED(J)
            Next J
        Next KK

        '*****  How do we determine to rotate the figure so it looks at us?
        If FHGXYZ > Module1.EPS Then
            ' This step undoes the X rotation with its transposed matrix, and the next block
            ' undoes the Z rotation. Reverse order returns the normal to its own direction, so
            ' only the spin about it remains.
            For I = 1 To Module1.NC
                XNEW = (Module1.SXC_R(I, 2) * FHGX - Module1.SXC_R(I, 3) * ZPR) / FHGXYZ
                YNEW = (Module1.SXC_R(I, 2) * ZPR + Module1.SXC_R(I, 3) * FHGX) / FHGXYZ
                Module1.SXC_R(I, 2) = XNEW
                Module1.SXC_R(I, 3) = YNEW
            Next I
        End If

        '*****  Correction To XNEW & YNEW On Crystal X, Y-AXIS IF Needed
        '*****  This mimics any rotation the entire collection underwent
        If FHGX > Module1.EPS Then
            ' This is the inverse of the first Z rotation. The same FHGX test as before keeps the
            ' two Z steps matched.
            For I = 1 To Module1.NC
                XNEW = (Module1.SXC_R(I, 1) * YPR + Module1.SXC_R(I, 2) * XPR) / FHGX
                YNEW = (-Module1.SXC_R(I, 1) * XPR + Module1.SXC_R(I, 2) * YPR) / FHGX
                Module1.SXC_R(I, 1) = XNEW
                Module1.SXC_R(I, 2) = YNEW
            Next I
        End If

        ' This removes the SC factor applied before the rotations. Rotations are linear, so
        ' dividing afterwards gives the same result as never multiplying.
        For I = 1 To Module1.NC
            For J = 1 To 3
                Module1.SXC_R(I, J) = Module1.SXC_R(I, J) / Module1.SC
            Next J
        Next I

' Reached directly when no edges were found.
vrdone:
    End Sub

End Class
