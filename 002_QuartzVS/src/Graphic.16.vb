' Draws the faces of a solid as 2D outlines on a Graphics surface. Each face is matched to the
' lines whose two ends lie on its nodes and given a normal whose Z sign decides whether it counts
' as facing the viewer; then it is filled, drawn solid or dashed, and labelled. SUB_DRAW5_A_R0
' works in passes that must run in this order, because each reads what an earlier one stored:
' lines go into NOL, NOL_MAX, XAVE and YAVE, normals into H1 and H2, then come filling, lines and
' labels. VMODE_3D picks which passes draw and what the label shows, and PR_INSATU can suppress
' line drawing. Screen position is C_X or C_Y plus a node's X or Y, so Z never affects where
' anything is drawn.
Partial Public Class Graphic
    Inherits System.Windows.Forms.Form

    Public Sub SUB_DRAW5_A_R0(ByVal Obj As System.Drawing.Graphics)
        Dim I, J, K, N1, N2, NCOUNT, IC, NC, XC, YC, ZC As Object
        Dim JL, M1, M2, XA, YA, ZA, XB, YB, ZB As Object
        Dim JV, KL, KKN, K1, K2 As Object
        Dim DDD, OUTLINE, DWC, J2 As Object
        Dim g As System.Drawing.Graphics = Obj
        ' Pass 1: for each face I, collect into NOL(I, 1..J) the lines whose both ends match its
        ' nodes, and sum their endpoints for a label position; NOL_MAX, XAVE and YAVE are reset
        ' first so a rerun does not add onto stale totals.
        For I = 1 To NP
            J = 0
            NOL_MAX(I) = 0
            XAVE(I) = 0
            YAVE(I) = 0
            For K = 1 To NL
                N1 = L1(K)      'node in surface
                N2 = L2(K)      'node in surface
                X1 = CSng(SXC(N1, 1))
                Y1 = CSng(SXC(N1, 2))
                Z1 = CSng(SXC(N1, 3))
                X2 = CSng(SXC(N2, 1))
                Y2 = CSng(SXC(N2, 2))
                Z2 = CSng(SXC(N2, 3))
                ' NCOUNT counts face nodes that coincide with either end of line K; a line is kept
                ' only when the count is exactly 2, so a line with one end off the face gives 1
                ' and is skipped.
                NCOUNT = 0
                For IC = 1 To NNCP(I)
                    NC = NOC(I, IC)
                    XC = SXC(NC, 1)
                    YC = SXC(NC, 2)
                    ZC = SXC(NC, 3)
                    ' Matching is by coordinates, not node number: every axis difference squared
                    ' must be under EPS2, so distinct nodes at the same point still match.
                    If (XC - X1) ^ 2 < EPS2 And (YC - Y1) ^ 2 < EPS2 And (ZC - Z1) ^ 2 < EPS2 Then
                        NCOUNT = NCOUNT + 1
                    End If
                    If (XC - X2) ^ 2 < EPS2 And (YC - Y2) ^ 2 < EPS2 And (ZC - Z2) ^ 2 < EPS2 Then
                        NCOUNT = NCOUNT + 1
                    End If
                Next IC
                If NCOUNT = 2 Then
                    J = J + 1
                    NOL(I, J) = K        'line numbers
                    NOL_MAX(I) = J
                    XAVE(I) = XAVE(I) + X1 + X2
                    YAVE(I) = YAVE(I) + Y1 + Y2
                End If
            Next K
            ' Each kept line adds two endpoints, hence the division by 2*J; on a closed outline
            ' every corner is counted twice, e.g. a square's four lines give eight endpoints and
            ' the plain mean of its four corners. A face with no lines keeps XAVE and YAVE at 0.
            If J <> 0 Then
                XAVE(I) = CSng(XAVE(I) / (2 * J))
                YAVE(I) = CSng(YAVE(I) / (2 * J))
            End If
        Next I

        ' Pass 2: build a normal for each face from its first line and the first later line
        ' sharing an end node, matched here by node number. H1 gets the shared node's position and
        ' H2 the cross product of the two edge vectors, both pointing away from that node.
        For I = 1 To NP
            K = NOL(I, 1)
            N1 = L1(K)      'node in surface
            N2 = L2(K)      'node in surface
            X1 = CSng(SXC(N1, 1))
            Y1 = CSng(SXC(N1, 2))
            Z1 = CSng(SXC(N1, 3))
            X2 = CSng(SXC(N2, 1))
            Y2 = CSng(SXC(N2, 2))
            Z2 = CSng(SXC(N2, 3))
            ' If NOL_MAX(I) is below 2 or no later line shares a node with the first, the loop
            ' ends without writing H1 or H2, so they keep their earlier values.
            For JL = 2 To NOL_MAX(I)
                K = NOL(I, JL)
                M1 = L1(K)      'node in surface
                M2 = L2(K)      'node in surface
                XA = SXC(M1, 1)
                YA = SXC(M1, 2)
                ZA = SXC(M1, 3)
                XB = SXC(M2, 1)
                YB = SXC(M2, 2)
                ZB = SXC(M2, 3)
                ' The four branches differ only in which ends are shared; each orders its
                ' subtractions so both vectors start at the shared node, giving the same normal
                ' sense whichever way the lines were stored.
                If N1 = M1 Then
                    H1(I, 1) = X1 : H1(I, 2) = Y1 : H1(I, 3) = Z1
                    H2(I, 1) = CSng((Y2 - Y1) * (ZB - ZA) - (Z2 - Z1) * (YB - YA))
                    H2(I, 2) = CSng((Z2 - Z1) * (XB - XA) - (X2 - X1) * (ZB - ZA))
                    H2(I, 3) = CSng((X2 - X1) * (YB - YA) - (Y2 - Y1) * (XB - XA))
                    Exit For
                End If
                If N2 = M1 Then
                    H1(I, 1) = X2 : H1(I, 2) = Y2 : H1(I, 3) = Z2
                    H2(I, 1) = CSng((Y1 - Y2) * (ZB - ZA) - (Z1 - Z2) * (YB - YA))
                    H2(I, 2) = CSng((Z1 - Z2) * (XB - XA) - (X1 - X2) * (ZB - ZA))
                    H2(I, 3) = CSng((X1 - X2) * (YB - YA) - (Y1 - Y2) * (XB - XA))
                    Exit For
                End If
                If N1 = M2 Then
                    H1(I, 1) = X1 : H1(I, 2) = Y1 : H1(I, 3) = Z1
                    H2(I, 1) = CSng((Y2 - Y1) * (ZA - ZB) - (Z2 - Z1) * (YA - YB))
                    H2(I, 2) = CSng((Z2 - Z1) * (XA - XB) - (X2 - X1) * (ZA - ZB))
                    H2(I, 3) = CSng((X2 - X1) * (YA - YB) - (Y2 - Y1) * (XA - XB))
                    Exit For
                End If
                If N2 = M2 Then
                    H1(I, 1) = X2 : H1(I, 2) = Y2 : H1(I, 3) = Z2
                    H2(I, 1) = CSng((Y1 - Y2) * (ZA - ZB) - (Z1 - Z2) * (YA - YB))
                    H2(I, 2) = CSng((Z1 - Z2) * (XA - XB) - (X1 - X2) * (ZA - ZB))
                    H2(I, 3) = CSng((X1 - X2) * (YA - YB) - (Y1 - Y2) * (XA - XB))
                    Exit For
                End If
            Next JL
            ' |H1+H2|² < |H1−H2|² holds exactly when H1·H2 is negative, so H2 is flipped to point
            ' the same general way as the shared node's position; e.g. H1 = (1,0,0), H2 = (−2,0,0)
            ' gives 1 < 9 and H2 becomes (2,0,0). Below, H2(I,3) < 0 is treated as visible and ≥ 0
            ' as hidden.
            If (H1(I, 1) + H2(I, 1)) ^ 2 + (H1(I, 2) + H2(I, 2)) ^ 2 + (H1(I, 3) + H2(I, 3)) ^ 2 <
               (H1(I, 1) - H2(I, 1)) ^ 2 + (H1(I, 2) - H2(I, 2)) ^ 2 + (H1(I, 3) - H2(I, 3)) ^ 2 Then
                H2(I, 3) = -H2(I, 3)
                H2(I, 2) = -H2(I, 2)
                H2(I, 1) = -H2(I, 1)
            End If
        Next I

        '
        '  VMODE < 1  MODELLING MODE
        '
        If Not (1 <= VMODE_3D And VMODE_3D <= 8) Then

            ' Both arrays have indexes 0..100; the chained outline uses 0..KKN and the rest of
            ' APoint is padded.
            Dim APoint(100) As System.Drawing.Point
            Dim CN(100) As Integer
            For K = 1 To NP
                If H2(K, 3) < 0 And NOL_MAX(K) > 2 Then
                    For JV = 1 To 100 : CN(JV) = 0 : Next JV
                    KL = NOL(K, 1)
                    CN_MEM(0) = L1(KL)
                    CN_MEM(1) = L2(KL)
                    KKN = 2
                    CN(1) = 1
                    ' Each sweep appends the far end of any unused line touching the last chained
                    ' node, until KKN, the count of stored nodes, exceeds NOL_MAX(K); a triangle
                    ' A–B, B–C, C–A gives CN_MEM = A, B, C, A and stops at KKN = 4.
                    Do
                        For JV = 2 To NOL_MAX(K)
                            If CN(JV) = 0 Then
                                KL = NOL(K, JV)      ' Line Number
                                K1 = L1(KL)    ' Bulk end Node 1
                                K2 = L2(KL)    ' Bulk end Node 2
                                If K1 = CN_MEM(KKN - 1) Then
                                    CN_MEM(KKN) = K2         ' moving to next point
                                    KKN = KKN + 1
                                    CN(JV) = 1
                                ElseIf K2 = CN_MEM(KKN - 1) Then
                                    CN_MEM(KKN) = K1
                                    KKN = KKN + 1
                                    CN(JV) = 1
                                End If
                            End If
                        Next JV
                    Loop While KKN <= NOL_MAX(K)

                    ' After the decrement KKN is the last filled index, so points 0..KKN are used
                    ' and for a closed outline the last repeats the first.
                    KKN = KKN - 1
                    For J = 0 To KKN
                        K2 = CN_MEM(J)
                        XB = SXC(K2, 1)
                        YB = SXC(K2, 2)
                        ZB = SXC(K2, 3)
                        APoint(J).X = CInt(C_X + XB)
                        APoint(J).Y = CInt(C_Y + YB)
                    Next J
                    ' FillPolygon receives all 101 points, so padding with the last point adds
                    ' only zero-area segments.
                    For JV = KKN + 1 To 100
                        APoint(JV).X = CInt(C_X + XB) : APoint(JV).Y = CInt(C_Y + YB)
                    Next JV
                    g.FillPolygon(Brushes.LightGreen, APoint, Drawing2D.FillMode.Winding)
                End If
            Next K

        End If

        '
        '   LINE ROUTINE
        '
        Dim pen1 As Pen
        ' Modes 1–4 first draw every line of hidden faces dashed in salmon, only when PR_INSATU is
        ' 0.
        If 1 <= VMODE_3D And VMODE_3D <= 4 Then 'HIDDEN-LINE
            pen1 = New Pen(Color.Salmon, 1)
            For I = 1 To NP
                If H2(I, 3) >= 0 And NOL_MAX(I) > 0 Then
                    For JL = 1 To NOL_MAX(I)
                        K = NOL(I, JL)      ' Line Number
                        N1 = L1(K)    ' Bulk end Node 1
                        N2 = L2(K)    ' Bulk end Node 2
                        X1 = CSng(SXC(N1, 1))
                        Y1 = CSng(SXC(N1, 2))
                        Z1 = CSng(SXC(N1, 3))
                        X2 = CSng(SXC(N2, 1))
                        Y2 = CSng(SXC(N2, 2))
                        Z2 = CSng(SXC(N2, 3))
                        If PR_INSATU = 0 Then
                            pen1.DashStyle = Drawing2D.DashStyle.Dash
                            g.DrawLine(pen1, C_X + X1, C_Y + Y1, C_X + X2, C_Y + Y2)
                        End If
                    Next JL
                End If
            Next I
            pen1.Dispose()
        End If

        ' Lines of visible faces are drawn solid black; with PR_INSATU nonzero this happens only
        ' when VMODE_3D is 0 or at least 9, so modes 1–8 then show no lines. A line shared by two
        ' visible faces is drawn once for each.
        Dim Pen2 As Pen = New Pen(Color.Black, 1)
        For I = 1 To NP
            If H2(I, 3) < 0 And NOL_MAX(I) > 0 Then
                For JL = 1 To NOL_MAX(I)
                    K = NOL(I, JL)      ' Line Number
                    N1 = L1(K)    ' Bulk end Node 1
                    N2 = L2(K)    ' Bulk end Node 2
                    X1 = CSng(SXC(N1, 1))
                    Y1 = CSng(SXC(N1, 2))
                    Z1 = CSng(SXC(N1, 3))
                    X2 = CSng(SXC(N2, 1))
                    Y2 = CSng(SXC(N2, 2))
                    Z2 = CSng(SXC(N2, 3))
                    If PR_INSATU = 0 Or VMODE_3D = 0 Or VMODE_3D >= 9 Then
                        g.DrawLine(Pen2, C_X + X1, C_Y + Y1, C_X + X2, C_Y + Y2)
                    End If
                Next JL
            End If
        Next I
        Pen2.Dispose()

        '
        'NUMBERING ROUTINE
        '
        Dim FN As New System.Drawing.Font("ＭＳ ゴシック", 10)
        Dim AXP As New PointF

        ' DDD scales label offsets: 200/20 = 10 pixels left and 220/20 = 11 or 100/20 = 5 pixels
        ' up, so the sign row sits 6 pixels above the value row.
        DDD = 20
        For I = 1 To NP
            ' Labels go only on visible faces with at least three lines, anchored at their
            ' endpoint mean.
            If Not (H2(I, 3) >= 0 Or NOL_MAX(I) < 3) Then
                AXP.X = C_X + XAVE(I) - 200 / DDD
                AXP.Y = C_Y + YAVE(I) - 220 / DDD
                ' OUTLINE selects a four-value label when AD(4), AD(5), AD(6) are exactly 90, 90
                ' and 120; the extra third value is the negation of IHP(I,1)+IHP(I,2), which is
                ' why its minus appears when that sum is positive.
                If AD(4) = 90 And AD(5) = 90 And AD(6) = 120 Then
                    OUTLINE = 1
                Else
                    OUTLINE = 0
                End If
                If VMODE_3D = 2 Or VMODE_3D = 6 Then
                    ' In modes 2 and 6 this row holds only minus signs placed over the digits of
                    ' the row below. If any value has two or more digits (square above 81), each
                    ' gets a two-character slot: full-width minus for a wide negative, ASCII minus
                    ' for a one-digit negative, full-width space to pad a wide non-negative.
                    If IHP(I, 1) ^ 2 > 81 Or IHP(I, 2) ^ 2 > 81 Or IHP(I, 3) ^ 2 > 81 Or
                       (OUTLINE = 1 And (IHP(I, 1) + IHP(I, 2)) ^ 2 > 81) Then
                        ' Mid overwrites one character in place at J2, so the length stays 10
                        ' until the Left cut; e.g. IHP = (−12, 3, 0) without OUTLINE fills slot 1
                        ' only and the row is a full-width minus then spaces.
                        DWC = "          "
                        J2 = 1
                        If IHP(I, 1) < 0 Then
                            If IHP(I, 1) ^ 2 > 81 Then
                                Mid(DWC, J2) = "－"
                            Else
                                Mid(DWC, J2) = "-"
                            End If
                        Else
                            If IHP(I, 1) ^ 2 > 81 Then
                                Mid(DWC, J2) = "　"
                            End If
                        End If
                        J2 = J2 + 2
                        If IHP(I, 2) < 0 Then
                            If IHP(I, 2) ^ 2 > 81 Then
                                Mid(DWC, J2) = "－"
                            Else
                                Mid(DWC, J2) = "-"
                            End If
                        Else
                            If IHP(I, 2) ^ 2 > 81 Then
                                Mid(DWC, J2) = "　"
                            End If
                        End If
                        If OUTLINE = 1 Then
                            J2 = J2 + 2
                            If IHP(I, 1) + IHP(I, 2) > 0 Then
                                If (IHP(I, 1) + IHP(I, 2)) ^ 2 > 81 Then
                                    Mid(DWC, J2) = "－"
                                Else
                                    Mid(DWC, J2) = "-"
                                End If
                            Else
                                If (IHP(I, 1) + IHP(I, 2)) ^ 2 > 81 Then
                                    Mid(DWC, J2) = "　"
                                End If
                            End If
                        End If
                        J2 = J2 + 2
                        If IHP(I, 3) < 0 Then
                            If IHP(I, 3) ^ 2 > 81 Then
                                Mid(DWC, J2) = "－"
                            Else
                                Mid(DWC, J2) = "-"
                            End If
                        Else
                            If IHP(I, 3) ^ 2 > 81 Then
                                Mid(DWC, J2) = "　"
                            End If
                        End If
                        ' J2 + 1 keeps the last slot whole, so Left leaves 6 characters without
                        ' OUTLINE or 8 with it.
                        J2 = J2 + 1
                        DWC = Strings.Left(DWC, J2)
                    Else
                        ' With all values single-digit there is one character per value, "-" over
                        ' negatives; e.g. IHP = (1, −1, 0) gives " - ".
                        If OUTLINE = 1 Then
                            DWC = "    "
                            If IHP(I, 1) < 0 Then Mid(DWC, 1) = "-"
                            If IHP(I, 2) < 0 Then Mid(DWC, 2) = "-"
                            If IHP(I, 1) + IHP(I, 2) > 0 Then Mid(DWC, 3) = "-"
                            If IHP(I, 3) < 0 Then Mid(DWC, 4) = "-"
                        Else
                            DWC = "   "
                            If IHP(I, 1) < 0 Then Mid(DWC, 1) = "-"
                            If IHP(I, 2) < 0 Then Mid(DWC, 2) = "-"
                            If IHP(I, 3) < 0 Then Mid(DWC, 3) = "-"
                        End If
                    End If
                    g.DrawString(DWC, FN, Brushes.Blue, AXP)
                End If
                AXP.X = C_X + XAVE(I) - 200 / DDD
                AXP.Y = C_Y + YAVE(I) - 100 / DDD
                If VMODE_3D = 2 Or VMODE_3D = 6 Then
                    If IHP(I, 1) ^ 2 > 81 Or IHP(I, 2) ^ 2 > 81 Or IHP(I, 3) ^ 2 > 81 Or
                        (OUTLINE = 1 And (IHP(I, 1) + IHP(I, 2)) ^ 2 > 81) Then
                        ' Math.Sqrt(x ^ 2) yields the absolute value, since the sign is already on
                        ' the row above; wide values are joined with "･" so neighbours don't run
                        ' together, e.g. (−12, 3, 0) gives "12･3･0".
                        If OUTLINE = 1 Then
                            DWC = "" & Math.Sqrt(IHP(I, 1) ^ 2) & "･" &
                                       Math.Sqrt(IHP(I, 2) ^ 2) & "･" &
                                       Math.Sqrt((IHP(I, 1) + IHP(I, 2)) ^ 2) & "･" &
                                       Math.Sqrt(IHP(I, 3) ^ 2)
                        Else
                            DWC = "" & Math.Sqrt(IHP(I, 1) ^ 2) & "･" &
                                       Math.Sqrt(IHP(I, 2) ^ 2) & "･" &
                                       Math.Sqrt(IHP(I, 3) ^ 2)
                        End If
                    Else
                        ' Single-digit values are concatenated without separator, e.g. (1, −1, 0)
                        ' gives "110" under the sign row " - ".
                        If OUTLINE = 1 Then
                            DWC = "" & Math.Sqrt(IHP(I, 1) ^ 2) & Math.Sqrt(IHP(I, 2) ^ 2) &
                                       Math.Sqrt((IHP(I, 1) + IHP(I, 2)) ^ 2) & Math.Sqrt(IHP(I, 3) ^ 2)
                        Else
                            DWC = "" & Math.Sqrt(IHP(I, 1) ^ 2) & Math.Sqrt(IHP(I, 2) ^ 2) &
                                       Math.Sqrt(IHP(I, 3) ^ 2)
                        End If
                    End If
                    g.DrawString(DWC, FN, Brushes.Blue, AXP)
                End If
                ' Modes 3/7 show the face's NP_NAME and modes 4/8 its index, both at the value-row
                ' position.
                If VMODE_3D = 3 Or VMODE_3D = 7 Then
                    g.DrawString(NP_NAME(I), FN, Brushes.Blue, AXP)
                End If
                If VMODE_3D = 4 Or VMODE_3D = 8 Then
                    g.DrawString(CStr(I), FN, Brushes.Blue, AXP)
                End If
            End If
        Next I
        ' FN is disposed after the last label, as each pen was after its own pass.
        FN.Dispose()


    End Sub

End Class
