' Builds the corner geometry of a parallelepiped cell from the shared 3x3 matrix V, and lets the
' user pick three mesh nodes by clicking on the picture. AXIS_INIT turns the columns of V and
' their negations into six unit plane normals. It intersects the planes three at a time to find
' the corners, lists the corners lying on each face, and derives three edge vectors from one
' corner. NodeSearch maps a click to the nearest projected node and writes it into one of three
' slots chosen by the radio buttons. It redraws markers for the chosen nodes and calls NPSearch
' once all three slots hold nodes.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' АФФИННОЕ ПРЕОБР
    ''' </summary>
    Sub AXIS_INIT()      '[DIMENSION XXX(300,50),IXXX(50),XXXY(300,3)]
        Dim II, I, J, I1, I2, I3, J1, K, KK, IT
        ' XXX(n,k) lists the plane numbers meeting at corner n, IXXX(n) says how many of them are
        ' stored, and XXXY(n,1..3) holds the corner's coordinates.
        Dim XXX(300, 50) As Double
        Dim IXXX(300) As Double
        Dim XXXY(300, 3) As Double
        ' Display axes of length 500: the X axis points along the negative second coordinate, Y
        ' along the positive first, and Z along the third.
        len_axis = 500    'Длина осей
        XGZ(1) = 0 : XGZ(2) = -len_axis : XGZ(3) = 0
        YGZ(1) = len_axis : YGZ(2) = 0 : YGZ(3) = 0
        ZGZ(1) = 0 : ZGZ(2) = 0 : ZGZ(3) = len_axis


        Dim NT As Integer
        Dim VV(6, 3) As Integer, N(6, 3) As Double
        VV(1, 1) = 1 : VV(1, 2) = 0 : VV(1, 3) = 0 '[DATA((V(M,N),N=1,3),M=1,6)/1,0,0,0,1,0,0,0,1,-1,0,0,0,-1,0,0,0,-1/]
        VV(2, 1) = 0 : VV(2, 2) = 1 : VV(2, 3) = 0
        VV(3, 1) = 0 : VV(3, 2) = 0 : VV(3, 3) = 1
        VV(4, 1) = -1 : VV(4, 2) = 0 : VV(4, 3) = 0
        VV(5, 1) = 0 : VV(5, 2) = -1 : VV(5, 3) = 0
        VV(6, 1) = 0 : VV(6, 2) = 0 : VV(6, 3) = -1
        ' With VV(II) a signed unit vector, B is column k of V or its negation, normalised into
        ' row II of N. N(4..6) are therefore the opposite normals of N(1..3).
        For II = 1 To 6 '[DO 20 II=1,6]
            BSQ = 0 '[BSQ=0]
            For I = 1 To 3 '[DO 100 I=1,3]
                B(I) = 0 '[B(I)=0]
                For J = 1 To 3 ' [DO 50 J=1,3]
                    B(I) = B(I) + V(I, J) * VV(II, J)  '50 B(I)=B(I)+V(I,J)*V(II,J)
                Next
                BSQ = BSQ + Math.Pow(B(I), 2) '100 BSQ=BSQ+B(I)**2
            Next
            BSQRT = Math.Sqrt(BSQ) '[BSQRT=SQRT(BSQ)]
            For J = 1 To 3 ' [DO 20 J=1,3]
                N(II, J) = B(J) / BSQRT   '20 N(II,J)=B(J)/BSQRT
            Next
        Next

        NT = 0   '[LT=0]
        ' Every triple of planes I1<I2<I3 is tried, and a candidate corner is the point X with N·X
        ' = 1 on all three planes.
        For I1 = 1 To 4  '[DO 200 I1=1,4]
            R11 = N(I1, 1) : R12 = N(I1, 2) : R13 = N(I1, 3) '[R11=N(I1,1)R12=N(I1,2)R13=N(I1,3)]
            For I2 = I1 + 1 To 5  '[DO 150 I2=I1+1,5]
                R21 = N(I2, 1) : R22 = N(I2, 2) : R23 = N(I2, 3) '[R21=N(i2,1)R22=N(i2,2)R23=N(i2,3)]
                For I3 = I2 + 1 To 6   '[DO 120 I3=I2+1,6]
                    R31 = N(I3, 1) : R32 = N(I3, 2) : R33 = N(I3, 3) '[R31=N(I3,1)R32=N(I3,2)R33=N(I3,3)]
                    DET = R11 * R22 * R33 + R12 * R23 * R31 + R13 * R21 * R32 - R11 * R23 * R32 - R12 * R21 * R33 - R13 * R22 * R31 '[DET=R11*R22*R33+R12*R23*R31+R13*R21*R32-R11*R23*R32-R12*R21*R33-R13*R22*R31]
                    ' Triples whose squared determinant is within EPS2 have no single intersection
                    ' point and are skipped, such as a triple containing two opposite parallel
                    ' planes.
                    If Math.Pow(DET, 2) > EPS2 Then '[IF(DET**2.GT.EPS2)GO TO 21]
                        ' S is the adjugate divided by DET, which is the inverse of the matrix
                        ' whose rows are the three normals. XT is then S times (1,1,1).
                        S11 = (R22 * R33 - R23 * R32) / DET : S12 = (R13 * R32 - R12 * R33) / DET : S13 = (R12 * R23 - R13 * R22) / DET
                        S21 = (R23 * R31 - R21 * R33) / DET : S22 = (R33 * R11 - R31 * R13) / DET : S23 = (R21 * R13 - R23 * R11) / DET
                        S31 = (R32 * R21 - R31 * R22) / DET : S32 = (R31 * R12 - R32 * R11) / DET : S33 = (R11 * R22 - R12 * R21) / DET
                        XT1 = S11 + S12 + S13 '[XT1=S11+S12+S13]
                        XT2 = S21 + S22 + S23 '[XT2=S21+S22+S23]
                        XT3 = S31 + S32 + S33 '[XT3=S31+S32+S33]
                        ' The point is a corner only if it satisfies all six half-spaces N(J)·X <=
                        ' 1 with EPS of slack; otherwise control moves to the next I3.
                        For J = 1 To 6 '[DO 71 J=1,6]
                            sum = N(J, 1) * XT1 + N(J, 2) * XT2 + N(J, 3) * XT3  '[SUM=N(J,1)*XT1+N(J,2)*XT2+N(J,3)*XT3]
                            If sum > 1 + EPS Then GoTo 170 '[GO TO 120]
                        Next
                        ' A stored corner within squared distance EPS is merged instead of
                        ' duplicated: the current plane numbers not already in its list are
                        ' appended, and IXXX is updated.
                        If NT <> 0 Then '[IF(LT.EQ.0)GO TO 70]
                            For J = 1 To NT '[DO 73 JLT,LT]
                                sum = Math.Pow(XXXY(J, 1) - XT1, 2) + Math.Pow(XXXY(J, 2) - XT2, 2) + Math.Pow(XXXY(J, 3) - XT3, 2) '[SUM=(XXX(J,1)-XT1)**2+(XXX(J,2)-XT2)**2+(XXX(J,3)-XT3)**2]
                                If sum <= EPS Then '[IF(SUM.LE.EPS)GO TO 72]
                                    LMX = IXXX(J) '[LMX=IXXX(J)]

                                    LT = LMX
                                    For LM = 1 To LMX  '[DO 74 LM=1,LMX]
                                        If I3 = XXX(J, LM) Then GoTo 190  '[IF(I3.EQ.XXX(J,LM))GO TO 75]
                                    Next
                                    LT = LT + 1   '[74 LT=LT+1]
                                    XXX(J, LT) = I3
190:                                For LM = 1 To LMX '[75 DO 76 LM=1,LMX]
                                        If I2 = XXX(J, LM) Then GoTo 200   '[IF(I2.EQ.XXX(J,LM))GO TO 77]
                                    Next
                                    LT = LT + 1   '[76 LT=LT+1]
                                    XXX(J, LT) = I2
200:                                For LM = 1 To LMX '[77 DO 78 LM=1,LMX]
                                        If I1 = XXX(J, LM) Then GoTo 210 '[IF(I1.EQ.XXX(J,LM))GO TO 79]
                                    Next
                                    LT = LT + 1 : If LT > 16 Then LT = 16 '[78 LT=LT+1]
                                    XXX(J, LT) = I1
210:                                IXXX(J) = LT '[79 IXXX(J)=LT]
                                    GoTo 170 '[GO TO 115]
                                End If
                            Next
                        End If
                        ' A new corner stores its three planes and coordinates. For example, with
                        ' V the identity, the surviving triples arrive as (1,2,3), (1,2,6),
                        ' (1,3,5), (1,5,6), (2,3,4), (2,4,6), (3,4,5), (4,5,6). Triple (1,2,3)
                        ' gives (1,1,1), and (4,5,6) gives (-1,-1,-1) as corner 8.
                        NT = NT + 1 ' [70 LT=LT+1]
                        XXX(NT, 1) = I1 : XXX(NT, 2) = I2 : XXX(NT, 3) = I3 '[XXX(LT,1)=I1XXX(LT,2)=I2XXX(LT,3)=I3]
                        IXXX(NT) = 3 '[IXXX(LT)=3]
                        XXXY(NT, 1) = XT1 : XXXY(NT, 2) = XT2 : XXXY(NT, 3) = XT3 '[XXXY(LT,1)=XT1XXXY(LT,2)=XT2XXXY(LT,3)=XT3]
                        ' IT records the index of the corner lying on planes 4, 5 and 6.
                        If I1 = 4 And I2 = 5 And I3 = 6 Then IT = NT '[IF(I1.EQ.4.AND.I2.EQ.5.AND.I3.EQ.6)IT=LT]
                    End If
170:            Next
            Next
        Next

        ' For each face I1, the corners whose plane list contains I1 are collected. NNCP(I1)
        ' counts them and NOC(I1,k) gives the k-th corner index. XNC holds their coordinates for
        ' the current face only and is overwritten by the next face.
        For I1 = 1 To 6 '[04 DO 150 I=1,6]
            NNCP(I1) = 0 '[NNCP(I)=0]
            J = 0 '[LT=0]
            For J1 = 1 To NT '[DO 85 J=1,LT]
                JM = IXXX(J1) '[JM=IXXX(J)]
                For K = 1 To JM '[DO 86 K=1,JM]
                    If XXX(J1, K) = I1 Then '[IF(XXX(J,K).EQ.I)GO TO 87]
                        NNCP(I1) = NNCP(I1) + 1 '[86 CONTINUE]
                        ' A corner within 0.0001 of one already listed for this face is undone,
                        ' and the search moves to the next corner. The distance is measured as the
                        ' sum of absolute coordinate differences.
                        J = NNCP(I1) : If J <> 1 Then
                            For II = 1 To J - 1
                                sum = 0 '[SUM=0.D0]
                                For KK = 1 To 3 : sum = sum + Math.Sqrt(Math.Pow(XNC(II, KK) - XXXY(J1, KK), 2)) : Next '[DO 88 K=1,3]
                                '[SUM=SUM+((XNC(II,K)-XXXY(J,K))**2)]
                                If sum <= 0.0001 Then '[IF(SUM.LE.EPS3)GO TO 99]
                                    NNCP(I1) = NNCP(I1) - 1 '[89 NNCP(I)=NNCP(I)-1]
                                    J = J - 1 : GoTo 260
                                End If
                            Next
                        End If
                        For KK = 1 To 3 : XNC(J, KK) = XXXY(J1, KK) : Next '[XNC(LT,K)=XXXY(J,K)]
                        NOC(I1, J) = J1 '[NOC(I,LT)=J]
                    End If
                Next
260:        Next
        Next
        Dim DD = 150
        ' These are the edge vectors from corner 8 to corners 4, 6 and 7, scaled by DD = 150. With
        ' V the identity, corner 4 on planes 1, 5 and 6 is (1,-1,-1), so AGZ = (300,0,0). Likewise
        ' BGZ = (0,300,0) and CGZ = (0,0,300).
        AGZ(1) = (XXXY(4, 1) - XXXY(8, 1)) * DD : AGZ(2) = (XXXY(4, 2) - XXXY(8, 2)) * DD : AGZ(3) = (XXXY(4, 3) - XXXY(8, 3)) * DD
        BGZ(1) = (XXXY(6, 1) - XXXY(8, 1)) * DD : BGZ(2) = (XXXY(6, 2) - XXXY(8, 2)) * DD : BGZ(3) = (XXXY(6, 3) - XXXY(8, 3)) * DD
        CGZ(1) = (XXXY(7, 1) - XXXY(8, 1)) * DD : CGZ(2) = (XXXY(7, 2) - XXXY(8, 2)) * DD : CGZ(3) = (XXXY(7, 3) - XXXY(8, 3)) * DD
    End Sub
    ''' <summary>
    ''' Searches only items whose H2(I,3) is negative for the edge endpoint nearest the click point
    ''' (X,Y) in picture coordinates.
    ''' </summary>
    Sub NodeSearch(ByVal X As Integer, ByVal Y As Integer)
        Dim I1 : Dim I2 : Dim M As Object = 999999 : Dim N As Object = 0
        Dim I, J As Integer
        ' Each item's three NOL entries index L1 and L2, which give an edge's two node numbers.
        ' Screen positions come from SXC offset by (C_X, C_Y). M starts at 999999 so the first
        ' distance wins, and the strict < keeps the earlier node on a tie. N stays 0 when no item
        ' qualifies.
        For I = 1 To NP
            If H2(I, 3) < 0 Then
                For J = 1 To 3
                    Dim I10 = NOL(I, J)
                    Dim Ii1 = L1(I10)
                    Dim Ii2 = L2(I10)
                    X1 = SXC(Ii1, 1) : Y1 = SXC(Ii1, 2)
                    X2 = SXC(Ii2, 1) : Y2 = SXC(Ii2, 2)

                    Dim tmp = Math.Sqrt(Math.Pow(X - (C_X + X1), 2) + Math.Pow(Y - (C_Y + Y1), 2))
                    If tmp < M Then M = tmp : N = Ii1

                    tmp = Math.Sqrt(Math.Pow(X - (C_X + X2), 2) + Math.Pow(Y - (C_Y + Y2), 2))
                    If tmp < M Then M = tmp : N = Ii2
                Next
            End If
        Next
        ' The checked button picks the slot: TextBox2, 3 or 4 receives the node number, and
        ' TextBox 8-10, 14-16 or 20-22 receive its XC coordinates to three decimals. Checking the
        ' next button in the ring 1→2→3→1 makes the next click fill the next slot.
        If RadioButton1.Checked = True Then
            RadioButton2.Checked = True
            TextBox2.Text = N
            TextBox8.Text = Format(XC(N, 1), "0.000")
            TextBox14.Text = Format(XC(N, 2), "0.000")
            TextBox20.Text = Format(XC(N, 3), "0.000")
        ElseIf RadioButton2.Checked = True Then
            RadioButton3.Checked = True
            TextBox3.Text = N
            TextBox9.Text = Format(XC(N, 1), "0.000")
            TextBox15.Text = Format(XC(N, 2), "0.000")
            TextBox21.Text = Format(XC(N, 3), "0.000")
        ElseIf RadioButton3.Checked = True Then
            RadioButton1.Checked = True
            TextBox4.Text = N
            TextBox10.Text = Format(XC(N, 1), "0.000")
            TextBox16.Text = Format(XC(N, 2), "0.000")
            TextBox22.Text = Format(XC(N, 3), "0.000")
        End If

        ' A fresh bitmap of the picture's size gets a 10-pixel red circle centred on each slot
        ' holding a node, using the same C_X, C_Y offset as the search. It then replaces
        ' pic0.Image.
        Dim bmp As New Bitmap(pic0.Width, pic0.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim RedPen As New Pen(Color.Red, 2)
        Dim BluePen As New Pen(Color.Blue, 2)

        If IsNode(TextBox2) Then
            ' The slot text serves directly as the node index into SXC, and the position is
            ' converted to Integer before drawing.
            I1 = CInt(SXC(TextBox2.Text, 1)) : I2 = CInt(SXC(TextBox2.Text, 2))
            g.DrawEllipse(RedPen, C_X + I1 - 5, C_Y + I2 - 5, 10!, 10)
        End If
        If IsNode(TextBox3) Then
            I1 = CInt(SXC(TextBox3.Text, 1)) : I2 = CInt(SXC(TextBox3.Text, 2))
            g.DrawEllipse(RedPen, C_X + I1 - 5, C_Y + I2 - 5, 10!, 10)
        End If
        If IsNode(TextBox4) Then
            I1 = CInt(SXC(TextBox4.Text, 1)) : I2 = CInt(SXC(TextBox4.Text, 2))
            g.DrawEllipse(RedPen, C_X + I1 - 5, C_Y + I2 - 5, 10!, 10)
        End If

        RedPen.Dispose()
        BluePen.Dispose()
        g.Dispose()
        pic0.Image = bmp : pic0.Refresh()
        ' The third click of a round first triggers NPSearch, and every later click, which
        ' refreshes one slot, triggers it again.
        If IsNode(TextBox2) And IsNode(TextBox3) And IsNode(TextBox4) Then Call NPSearch()
    End Sub

End Class
