' Draws a set of faces and lines, given as 3-D points in shared arrays, onto a screen Graphics,
' and onto a second print Graphics when INSATU is 1. Faces are first matched to their boundary
' lines. Each face then gets a normal from two edges meeting at a shared vertex, computed once
' from SXC and once from SXC_R. Faces whose SXC normal has negative Z and at least three lines are
' filled light green. A copy of the PictureBox1 image is then sampled pixel by pixel to find which
' part of each line in the NP_L groups is not light green, and those parts are drawn in blue. When
' CARLSBAD is 1, a further pass collects the points where visible parts end, joins pairs of them,
' and may route the join through a shared face corner. The method reads and writes class-wide
' arrays (SXC corner snapping, NOL, H1, H2, COI, ii0, ii1, A_X, A_Y, A_CHK, CC_X, CC_Y, C_CHK), so
' these results stay available after it returns.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Partial Public Class Graphic
    Inherits System.Windows.Forms.Form
    Public Sub SUB_DRAW5_A_R1(ByVal Obj As System.Drawing.Graphics, ByVal Obja As System.Drawing.Graphics)

        ' Every local here is Object, so with Option Strict Off the arithmetic and comparisons on
        ' them are late-bound and resolved at run time from whatever numeric values the shared
        ' arrays hold.
        Dim i, ii, k, kk, e As Object
        Dim Il1, il2, K1 As Object
        Dim Med_Y1, Med_z1 As Object
        Dim COU, COU_ As Object
        Dim CENTER_X2, CENTER_Y2 As Object
        Dim HHH As Object
        Dim XC, YC, Z_ As Object
        Dim X_SEC_AREA1, Y_SEC_AREA1, Z_SEC_AREA1, X_SEC_AREA2, Y_SEC_AREA2, Z_SEC_AREA2 As Object
        Dim ZZZ1, ZZZ2 As Object
        Dim AL_ As Object
        Dim x1_, Y1_, x2_, y2_ As Object
        Dim XX1, YY1, XX2, YY2 As Object
        Dim point_, point2_ As Object
        Dim XXX1, XXX2, YYY1, YYY2 As Object
        Dim AFA, AFAXY, AFA_ As Object
        Dim ICOUNT As Object
        Dim ERR_CHK, bunpu, COL, CHK_BB, cou1, cou2 As Object
        Dim CC1, CC2, CC As Color
        Dim S_XC_wk1 As Single(,)

        Dim gpp As System.Drawing.Graphics
        gpp = Obj

        Dim ggg As System.Drawing.Graphics
        ggg = Obja


        gpp.Clear(PictureBox1.BackColor)

        ' Throughout the method, the print surface ggg is cleared and drawn on only when INSATU is
        ' 1.
        If INSATU = 1 Then
            ggg.Clear(PictureBox1.BackColor)
        End If

        ' Half the picture box size is the origin for the print lines and for every pixel lookup.
        ' Screen drawing, and the polygon fill on both surfaces, use the C_X and C_Y offsets
        ' instead.
        CENTER_X2 = CInt(PictureBox1.Width / 2)
        CENTER_Y2 = CInt(PictureBox1.Height / 2)


        ' First pass: for each face i, collect into NOL(i, 1..NOL_MAX(i)) the lines whose
        ' endpoints coincide with that face's corners, and record the mean X and Y of those
        ' endpoints and their Z range.
        For i = 1 To NP  'INSATU面毎ループ
            COU = 0
            NOL_MAX(i) = 0
            XAVE(i) = 0
            YAVE(i) = 0
            ' Sentinels, so the first accepted endpoint replaces them; a face with no accepted
            ' line keeps ZMIN 99999 and ZMAX -99999.
            ZMIN(i) = 99999
            ZMAX(i) = -99999


            For k = 1 To NL
                Il1 = L1(k)
                il2 = L2(k)
                ' X1 through Z2 are not declared in this method, so these writes go to members
                ' declared elsewhere and keep their last values after the call returns.
                X1 = SXC(Il1, 1)
                Y1 = SXC(Il1, 2)
                Z1 = SXC(Il1, 3)
                X2 = SXC(il2, 1)
                Y2 = SXC(il2, 2)
                Z2 = SXC(il2, 3)


                COU_ = 0
                For kk = 1 To NNCP(i)
                    K1 = NOC(i, kk)
                    Dim Med_X1 As Object = SXC(K1, 1)
                    Med_Y1 = SXC(K1, 2)
                    Med_z1 = SXC(K1, 3)


                    ' A corner counts as lying on endpoint 1 when the squared difference on each
                    ' axis is below EPS2. Its X and Y, but not its Z, are then overwritten with
                    ' the endpoint's values, so SXC is changed in place and every later pass sees
                    ' the snapped values.
                    If ((Med_X1 - X1) ^ 2 < EPS2 And (Med_Y1 - Y1) ^ 2 < EPS2 And (Med_z1 - Z1) ^ 2 < EPS2) Then
                        SXC(K1, 1) = SXC(Il1, 1)
                        SXC(K1, 2) = SXC(Il1, 2)
                        COU_ = COU_ + 1
                    End If
                    If ((Med_X1 - X2) ^ 2 < EPS2 And (Med_Y1 - Y2) ^ 2 < EPS2 And (Med_z1 - Z2) ^ 2 < EPS2) Then
                        SXC(K1, 1) = SXC(il2, 1)
                        SXC(K1, 2) = SXC(il2, 2)
                        COU_ = COU_ + 1
                    End If
                Next kk
                ' A line is accepted only when the match total is exactly two. XAVE and YAVE add
                ' both endpoints of each accepted line, which is why the average divides by 2 *
                ' COU; for example, three accepted lines give six X values divided by 6.
                If COU_ = 2 Then
                    COU = COU + 1
                    NOL(i, COU) = k
                    NOL_MAX(i) = COU
                    XAVE(i) = XAVE(i) + X1 + X2
                    YAVE(i) = YAVE(i) + Y1 + Y2

                    If ZMAX(i) < Z1 Then
                        ZMAX(i) = Z1
                    End If
                    If ZMAX(i) < Z2 Then
                        ZMAX(i) = Z2
                    End If

                    If ZMIN(i) > Z1 Then
                        ZMIN(i) = Z1
                    End If
                    If ZMIN(i) > Z2 Then
                        ZMIN(i) = Z2
                    End If
                End If
            Next k
            ' Guards the division for faces with no accepted line; their averages stay 0.
            If COU <> 0 Then
                XAVE(i) = XAVE(i) / (2 * COU)
                YAVE(i) = YAVE(i) / (2 * COU)
            End If
        Next i


        ' Second pass: pair the face's first line with the first later line that shares an
        ' endpoint with it. H1 takes the shared vertex and H2 the cross product of the two edge
        ' vectors leaving that vertex.
        For i = 1 To NP
            k = NOL(i, 1)
            Il1 = L1(k)
            il2 = L2(k)
            X1 = SXC(Il1, 1)
            Y1 = SXC(Il1, 2)
            Z1 = SXC(Il1, 3)

            X2 = SXC(il2, 1)
            Y2 = SXC(il2, 2)
            Z2 = SXC(il2, 3)

            ' If NOL_MAX(i) is below 2, or no later line shares an endpoint, H1 and H2 for this
            ' face keep whatever they held before.
            For kk = 2 To NOL_MAX(i)
                k = NOL(i, kk)
                ZZZ1 = L1(k)
                ZZZ2 = L2(k)

                X_SEC_AREA1 = SXC(ZZZ1, 1)
                Y_SEC_AREA1 = SXC(ZZZ1, 2)
                Z_SEC_AREA1 = SXC(ZZZ1, 3)

                X_SEC_AREA2 = SXC(ZZZ2, 1)
                Y_SEC_AREA2 = SXC(ZZZ2, 2)
                Z_SEC_AREA2 = SXC(ZZZ2, 3)

                ' Both lines start at the shared vertex P1, and H2 = (P2 - P1) x (S2 - S1).
                ' Example: P1 = (0,0,0), P2 = (1,0,0) and other end (0,1,0) give H2 = (0,0,1).
                If Il1 = ZZZ1 Then
                    H1(i, 1) = X1
                    H1(i, 2) = Y1
                    H1(i, 3) = Z1
                    H2(i, 1) = (Y2 - Y1) * (Z_SEC_AREA2 - Z_SEC_AREA1) - (Z2 - Z1) * (Y_SEC_AREA2 - Y_SEC_AREA1)
                    H2(i, 2) = (Z2 - Z1) * (X_SEC_AREA2 - X_SEC_AREA1) - (X2 - X1) * (Z_SEC_AREA2 - Z_SEC_AREA1)
                    H2(i, 3) = (X2 - X1) * (Y_SEC_AREA2 - Y_SEC_AREA1) - (Y2 - Y1) * (X_SEC_AREA2 - X_SEC_AREA1)
                    Exit For
                ElseIf il2 = ZZZ1 Then
                    H1(i, 1) = X2
                    H1(i, 2) = Y2
                    H1(i, 3) = Z2
                    H2(i, 1) = (Y1 - Y2) * (Z_SEC_AREA2 - Z_SEC_AREA1) - (Z1 - Z2) * (Y_SEC_AREA2 - Y_SEC_AREA1)
                    H2(i, 2) = (Z1 - Z2) * (X_SEC_AREA2 - X_SEC_AREA1) - (X1 - X2) * (Z_SEC_AREA2 - Z_SEC_AREA1)
                    H2(i, 3) = (X1 - X2) * (Y_SEC_AREA2 - Y_SEC_AREA1) - (Y1 - Y2) * (X_SEC_AREA2 - X_SEC_AREA1)
                    Exit For
                ElseIf Il1 = ZZZ2 Then
                    H1(i, 1) = X1
                    H1(i, 2) = Y1
                    H1(i, 3) = Z1
                    H2(i, 1) = (Y2 - Y1) * (Z_SEC_AREA1 - Z_SEC_AREA2) - (Z2 - Z1) * (Y_SEC_AREA1 - Y_SEC_AREA2)
                    H2(i, 2) = (Z2 - Z1) * (X_SEC_AREA1 - X_SEC_AREA2) - (X2 - X1) * (Z_SEC_AREA1 - Z_SEC_AREA2)
                    H2(i, 3) = (X2 - X1) * (Y_SEC_AREA1 - Y_SEC_AREA2) - (Y2 - Y1) * (X_SEC_AREA1 - X_SEC_AREA2)
                    Exit For
                ElseIf il2 = ZZZ2 Then
                    H1(i, 1) = X2
                    H1(i, 2) = Y2
                    H1(i, 3) = Z2
                    H2(i, 1) = (Y1 - Y2) * (Z_SEC_AREA1 - Z_SEC_AREA2) - (Z1 - Z2) * (Y_SEC_AREA1 - Y_SEC_AREA2)
                    H2(i, 2) = (Z1 - Z2) * (X_SEC_AREA1 - X_SEC_AREA2) - (X1 - X2) * (Z_SEC_AREA1 - Z_SEC_AREA2)
                    H2(i, 3) = (X1 - X2) * (Y_SEC_AREA1 - Y_SEC_AREA2) - (Y1 - Y2) * (X_SEC_AREA1 - X_SEC_AREA2)
                    Exit For
                End If
            Next kk

            ' |H1 + H2|² minus |H1 - H2|² equals four times the dot product of H1 and H2, so the
            ' test below holds exactly when that dot product is negative. Example: H1 = (1,0,0)
            ' and H2 = (-2,0,0) give 1 < 9, so H2 is flipped to (2,0,0).
            Dim SUM_HH As Object = (H1(i, 1) + H2(i, 1)) ^ 2 + (H1(i, 2) + H2(i, 2)) ^ 2 + (H1(i, 3) + H2(i, 3)) ^ 2
            HHH = (H1(i, 1) - H2(i, 1)) ^ 2 + (H1(i, 2) - H2(i, 2)) ^ 2 + (H1(i, 3) - H2(i, 3)) ^ 2

            ' After this step, H1·H2 is zero or positive. The sign of H2(i, 3) used later
            ' therefore does not depend on the order in which the face's lines were listed.
            If SUM_HH < HHH Then
                H2(i, 3) = -H2(i, 3)
                H2(i, 2) = -H2(i, 2)
                H2(i, 1) = -H2(i, 1)
            End If

        Next i


        ' PPOP holds up to 101 polygon points for FillPolygon. IIPOP marks which of the face's
        ' lines have already been chained, and entry 1 is the first line.
        Dim PPOP(100) As Point
        Dim IIPOP(100) As Integer


        ' Third pass: each face with negative normal Z and at least three lines is chained into
        ' one vertex loop and filled light green.
        For i = 1 To NP
            If H2(i, 3) < 0 And NOL_MAX(i) > 2 Then
                For ii = 1 To 100
                    IIPOP(ii) = 0
                Next ii
                k = NOL(i, 1)

                CN_MEM(0) = L1(k)   '面の境界線一本目
                CN_MEM(1) = L2(k)   '面の境界線一本目


                ICOUNT = 2    '面の境界数カウンタ
                IIPOP(1) = 1    '0=まだ入れていない 1以上=もう入れている
                ' Each sweep appends every unused line that touches the last vertex in CN_MEM by
                ' adding its other endpoint. Sweeps repeat until ICOUNT passes NOL_MAX(i).
                ' Example: a four-line face ends with CN_MEM(0..4) and ICOUNT = 5, and CN_MEM(4)
                ' returns to CN_MEM(0) when the lines close.
                Do
                    For ii = 2 To NOL_MAX(i)
                        If IIPOP(ii) = 0 Then   '0=まだ入れていない
                            k = NOL(i, ii)
                            Il1 = L1(k)
                            il2 = L2(k)
                            If Il1 = CN_MEM(ICOUNT - 1) Then
                                CN_MEM(ICOUNT) = il2
                                ICOUNT = ICOUNT + 1
                                IIPOP(ii) = 1
                            ElseIf il2 = CN_MEM(ICOUNT - 1) Then
                                CN_MEM(ICOUNT) = Il1
                                ICOUNT = ICOUNT + 1
                                IIPOP(ii) = 1
                            End If
                        End If
                    Next ii
                Loop Until ICOUNT > NOL_MAX(i)

                ' ICOUNT now indexes the last filled CN_MEM entry, so the copy below covers
                ' CN_MEM(0) through CN_MEM(ICOUNT).
                ICOUNT = ICOUNT - 1

                For ii = 0 To ICOUNT


                    kk = CN_MEM(ii)
                    XC = SXC(kk, 1)
                    YC = SXC(kk, 2)
                    Z_ = SXC(kk, 3)


                    ' Point members are Integer, so the offset coordinate is rounded on
                    ' assignment.
                    PPOP(ii).X = C_X + XC
                    PPOP(ii).Y = C_Y + YC


                Next ii

                ' All remaining slots repeat the last vertex, so the full 101-point array can be
                ' passed to FillPolygon while the padding adds only zero-length edges.
                For ii = ICOUNT + 1 To 100
                    PPOP(ii).X = C_X + XC
                    PPOP(ii).Y = C_Y + YC
                Next ii


                ' The print surface is filled from the same PPOP points, so its fill uses C_X and
                ' C_Y rather than the half-size origin used by its lines.
                gpp.FillPolygon(Brushes.LightGreen, PPOP, FillMode.Winding)
                If INSATU = 1 Then
                    ggg.FillPolygon(Brushes.LightGreen, PPOP, FillMode.Winding)
                End If
            End If
        Next i



        ' S_XC_wk1 holds a second normal per face. ReDim sizes it for face indices up to 200 and
        ' clears it on every call.
        ReDim S_XC_wk1(200, 3)

        ' Fourth pass: repeats the normal calculation on SXC_R with the same four shared-vertex
        ' cases and the same sign rule. H1 is overwritten with the SXC_R vertex, while H2 from the
        ' SXC pass is kept.
        For i = 1 To NP
            k = NOL(i, 1)
            Il1 = L1(k)
            il2 = L2(k)
            X1 = SXC_R(Il1, 1)
            Y1 = SXC_R(Il1, 2)
            Z1 = SXC_R(Il1, 3)

            X2 = SXC_R(il2, 1)
            Y2 = SXC_R(il2, 2)
            Z2 = SXC_R(il2, 3)

            For kk = 2 To NOL_MAX(i)
                k = NOL(i, kk)
                ZZZ1 = L1(k)
                ZZZ2 = L2(k)


                X_SEC_AREA1 = SXC_R(ZZZ1, 1)
                Y_SEC_AREA1 = SXC_R(ZZZ1, 2)
                Z_SEC_AREA1 = SXC_R(ZZZ1, 3)

                X_SEC_AREA2 = SXC_R(ZZZ2, 1)
                Y_SEC_AREA2 = SXC_R(ZZZ2, 2)
                Z_SEC_AREA2 = SXC_R(ZZZ2, 3)


                If Il1 = ZZZ1 Then
                    H1(i, 1) = X1
                    H1(i, 2) = Y1
                    H1(i, 3) = Z1
                    S_XC_wk1(i, 1) = (Y2 - Y1) * (Z_SEC_AREA2 - Z_SEC_AREA1) - (Z2 - Z1) * (Y_SEC_AREA2 - Y_SEC_AREA1)
                    S_XC_wk1(i, 2) = (Z2 - Z1) * (X_SEC_AREA2 - X_SEC_AREA1) - (X2 - X1) * (Z_SEC_AREA2 - Z_SEC_AREA1)
                    S_XC_wk1(i, 3) = (X2 - X1) * (Y_SEC_AREA2 - Y_SEC_AREA1) - (Y2 - Y1) * (X_SEC_AREA2 - X_SEC_AREA1)
                    Exit For
                ElseIf il2 = ZZZ1 Then
                    H1(i, 1) = X2
                    H1(i, 2) = Y2
                    H1(i, 3) = Z2
                    S_XC_wk1(i, 1) = (Y1 - Y2) * (Z_SEC_AREA2 - Z_SEC_AREA1) - (Z1 - Z2) * (Y_SEC_AREA2 - Y_SEC_AREA1)
                    S_XC_wk1(i, 2) = (Z1 - Z2) * (X_SEC_AREA2 - X_SEC_AREA1) - (X1 - X2) * (Z_SEC_AREA2 - Z_SEC_AREA1)
                    S_XC_wk1(i, 3) = (X1 - X2) * (Y_SEC_AREA2 - Y_SEC_AREA1) - (Y1 - Y2) * (X_SEC_AREA2 - X_SEC_AREA1)
                    Exit For
                ElseIf Il1 = ZZZ2 Then
                    H1(i, 1) = X1
                    H1(i, 2) = Y1
                    H1(i, 3) = Z1
                    S_XC_wk1(i, 1) = (Y2 - Y1) * (Z_SEC_AREA1 - Z_SEC_AREA2) - (Z2 - Z1) * (Y_SEC_AREA1 - Y_SEC_AREA2)
                    S_XC_wk1(i, 2) = (Z2 - Z1) * (X_SEC_AREA1 - X_SEC_AREA2) - (X2 - X1) * (Z_SEC_AREA1 - Z_SEC_AREA2)
                    S_XC_wk1(i, 3) = (X2 - X1) * (Y_SEC_AREA1 - Y_SEC_AREA2) - (Y2 - Y1) * (X_SEC_AREA1 - X_SEC_AREA2)
                    Exit For
                ElseIf il2 = ZZZ2 Then
                    H1(i, 1) = X2
                    H1(i, 2) = Y2
                    H1(i, 3) = Z2
                    S_XC_wk1(i, 1) = (Y1 - Y2) * (Z_SEC_AREA1 - Z_SEC_AREA2) - (Z1 - Z2) * (Y_SEC_AREA1 - Y_SEC_AREA2)
                    S_XC_wk1(i, 2) = (Z1 - Z2) * (X_SEC_AREA1 - X_SEC_AREA2) - (X1 - X2) * (Z_SEC_AREA1 - Z_SEC_AREA2)
                    S_XC_wk1(i, 3) = (X1 - X2) * (Y_SEC_AREA1 - Y_SEC_AREA2) - (Y1 - Y2) * (X_SEC_AREA1 - X_SEC_AREA2)
                    Exit For
                End If
            Next kk

            Dim SUM_HH As Object = (H1(i, 1) + S_XC_wk1(i, 1)) ^ 2 + (H1(i, 2) + S_XC_wk1(i, 2)) ^ 2 + (H1(i, 3) + S_XC_wk1(i, 3)) ^ 2
            HHH = (H1(i, 1) - S_XC_wk1(i, 1)) ^ 2 + (H1(i, 2) - S_XC_wk1(i, 2)) ^ 2 + (H1(i, 3) - S_XC_wk1(i, 3)) ^ 2

            If SUM_HH < HHH Then
                S_XC_wk1(i, 3) = -S_XC_wk1(i, 3)
                S_XC_wk1(i, 2) = -S_XC_wk1(i, 2)
                S_XC_wk1(i, 1) = -S_XC_wk1(i, 1)
            End If
        Next i

        ' Pixel lookups read a copy of the picture box image as it stands at this point.
        Dim Objj3 As Bitmap = New Bitmap(CType(PictureBox1.Image, Bitmap))


        Dim NEWMURASAKI As Color = Color.LightGreen

        ' For each group whose H2 Z is at least 0 and whose S_XC_wk1 Z is below 0, find along each
        ' line the first and last sample step whose pixel is not light green. These are stored as
        ' ii0 and ii1, with one step per unit of 2-D length.
        For i = 1 To NP_L
            If H2(NP_NP_LL(i), 3) >= 0 And (S_XC_wk1(NP_NP_Li(i), 3)) < 0 And NOL_L_MAX(NP_NP_Li(i)) > 0 Then
                For kk = 1 To NOL_L_MAX(i)
                    k = NOL_L(i, kk)
                    Il1 = L1_L(k)
                    il2 = L2_L(k)
                    X1 = SXC_L(Il1, 1)
                    Y1 = SXC_L(Il1, 2)
                    Z1 = SXC_L(Il1, 3)

                    X2 = SXC_L(il2, 1)
                    Y2 = SXC_L(il2, 2)
                    Z2 = SXC_L(il2, 3)
                    ' COI is the 2-D length truncated to an integer and clamped to at least 1, so
                    ' it can serve as the divisor below.
                    COI(i, kk) = Int(Math.Sqrt((X2 - X1) ^ 2 + (Y2 - Y1) ^ 2))
                    If COI(i, kk) = 0 Then COI(i, kk) = 1
                    AL_ = COI(i, kk)
                    ' ii0 = -1 with ii1 = 0 means no sample outside the fill was found. These
                    ' values remain when an endpoint lies outside the bitmap, because GetPixel
                    ' then throws ArgumentException and ERR_CHK skips the line.
                    ii0(i, kk) = -1
                    ii1(i, kk) = 0
                    ERR_CHK = 0
                    Try
                        CC1 = Objj3.GetPixel(CENTER_X2 + CInt(X1), CENTER_Y2 + CInt(Y1))
                        CC2 = Objj3.GetPixel(CENTER_X2 + X2, CENTER_Y2 + Y2)
                    Catch ex As ArgumentException
                        ERR_CHK = 1
                    End Try
                    If ERR_CHK = 0 Then    '正常
                        ' When neither endpoint pixel is light green, the whole line is taken as
                        ' uncovered (steps 0 to AL_) without sampling its middle.
                        If (CC1.R <> NEWMURASAKI.R Or CC1.G <> NEWMURASAKI.G Or CC1.B <> NEWMURASAKI.B) And (CC2.R <> NEWMURASAKI.R Or CC2.G <> NEWMURASAKI.G Or CC2.B <> NEWMURASAKI.B) Then
                            ii0(i, kk) = 0
                            ii1(i, kk) = AL_
                        Else
                            ' Samples AL_ + 1 evenly spaced points. Example: AL_ = 10 with steps 0
                            ' to 3 light green gives ii0 = 4 and ii1 = 10. Light-green samples
                            ' between two other samples do not split the span.
                            For e = 0 To AL_
                                CC = Objj3.GetPixel(CENTER_X2 + X1 + e * (X2 - X1) / AL_, CENTER_Y2 + Y1 + e * (Y2 - Y1) / AL_)

                                If CC.R <> NEWMURASAKI.R Or CC.G <> NEWMURASAKI.G Or CC.B <> NEWMURASAKI.B Then


                                    If ii0(i, kk) = -1 Then
                                        ii0(i, kk) = e
                                    End If

                                    ii1(i, kk) = e
                                End If

                            Next e
                        End If
                    End If

                Next kk
            End If
        Next i



        ' The first image copy is released once ii0 and ii1 are stored.
        Objj3.Dispose()

        Dim mp As System.Drawing.Pen = New Pen(Color.Green, 1)

        NEWMURASAKI = Color.LightGreen

        ' In VMODE_3D modes 1 to 4, every line of a group where either normal's Z is at least 0 is
        ' drawn in full as a dashed green line.
        If 1 <= VMODE_3D And VMODE_3D <= 4 Then

            For i = 1 To NP_L
                If (H2(NP_NP_LL(i), 3) >= 0 Or (S_XC_wk1(NP_NP_Li(i), 3)) >= 0) And NOL_L_MAX(NP_NP_Li(i)) > 0 Then
                    For kk = 1 To NOL_L_MAX(i)
                        k = NOL_L(i, kk)
                        Il1 = L1_L(k)
                        il2 = L2_L(k)
                        X1 = SXC_L(Il1, 1)
                        Y1 = SXC_L(Il1, 2)
                        Z1 = SXC_L(Il1, 3)

                        X2 = SXC_L(il2, 1)
                        Y2 = SXC_L(il2, 2)
                        Z2 = SXC_L(il2, 3)

                        mp.DashStyle = Drawing2D.DashStyle.Dash
                        gpp.DrawLine(mp, C_X + X1, C_Y + Y1, C_X + X2, C_Y + Y2)

                        If (INSATU = 1) Then
                            ggg.DrawLine(mp, CENTER_X2 + X1, CENTER_Y2 + Y1, CENTER_X2 + X2, CENTER_Y2 + Y2)
                        End If

                    Next kk
                End If

            Next i
        End If
        mp.Dispose()

        Dim maul As System.Drawing.Pen = New Pen(Color.Blue, 1)

        ' Blue is now the fallback colour for failed pixel lookups in the later passes.
        NEWMURASAKI = Color.Blue

        ' Draws the span from ii0 to ii1 of each sampled line in blue, mapping a step s back to X1
        ' + s * (X2 - X1) / AL_.
        For i = 1 To NP_L
            If H2(NP_NP_LL(i), 3) >= 0 And (S_XC_wk1(NP_NP_Li(i), 3)) < 0 And NOL_L_MAX(NP_NP_Li(i)) > 0 Then
                For kk = 1 To NOL_L_MAX(i)
                    k = NOL_L(i, kk)
                    Il1 = L1_L(k)
                    il2 = L2_L(k)
                    X1 = SXC_L(Il1, 1)
                    Y1 = SXC_L(Il1, 2)
                    Z1 = SXC_L(Il1, 3)

                    X2 = SXC_L(il2, 1)
                    Y2 = SXC_L(il2, 2)
                    Z2 = SXC_L(il2, 3)


                    AL_ = COI(i, kk)

                    If PR_INSATU = 0 Or VMODE_3D = 0 Or VMODE_3D >= 9 Then
                        ' Skipped when no sample was uncovered (ii1 = 0) or only a single step was
                        ' (ii0 = ii1). Example: line (0,0)-(20,0) with AL_ = 20, ii0 = 8 and ii1 =
                        ' 20 draws from x = 8 to x = 20, shifted by C_X.
                        If ((ii1(i, kk) <> 0 And ii0(i, kk) <> ii1(i, kk))) Then
                            gpp.DrawLine(maul, C_X + X1 + (ii0(i, kk) * (X2 - X1) / AL_), C_Y + Y1 + (ii0(i, kk) * (Y2 - Y1) / AL_), C_X + X1 + (ii1(i, kk) * (X2 - X1) / AL_), C_Y + Y1 + (ii1(i, kk) * (Y2 - Y1) / AL_))


                            If (INSATU = 1) Then
                                ggg.DrawLine(maul, CENTER_X2 + X1 + (ii0(i, kk) * (X2 - X1) / AL_), CENTER_Y2 + Y1 + (ii0(i, kk) * (Y2 - Y1) / AL_), CENTER_X2 + X1 + (ii1(i, kk) * (X2 - X1) / AL_), CENTER_Y2 + Y1 + (ii1(i, kk) * (Y2 - Y1) / AL_))
                            End If
                        End If
                    End If
                Next kk
            End If
        Next i


        For i = 1 To NP_L
            ' Groups where both normals have negative Z are drawn in full blue with no sampling,
            ' and only when PR_INSATU is 0.
            If H2(NP_NP_LL(i), 3) < 0 And (S_XC_wk1(NP_NP_Li(i), 3)) < 0 And NOL_L_MAX(NP_NP_Li(i)) > 0 Then
                For kk = 1 To NOL_L_MAX(i)
                    k = NOL_L(i, kk)
                    Il1 = L1_L(k)
                    il2 = L2_L(k)
                    X1 = SXC_L(Il1, 1)
                    Y1 = SXC_L(Il1, 2)
                    Z1 = SXC_L(Il1, 3)

                    X2 = SXC_L(il2, 1)
                    Y2 = SXC_L(il2, 2)
                    Z2 = SXC_L(il2, 3)


                    If PR_INSATU = 0 Then
                        gpp.DrawLine(maul, C_X + X1, C_Y + Y1, C_X + X2, C_Y + Y2)


                        If (INSATU = 1) Then
                            ggg.DrawLine(maul, CENTER_X2 + X1, CENTER_Y2 + Y1, CENTER_X2 + X2, CENTER_Y2 + Y2)
                        End If
                    End If
                Next kk
            End If
        Next i
        maul.Dispose()


        ' A fresh image copy for the corner pass; it is disposed whether or not CARLSBAD is 1.
        Dim Objj4 As Bitmap = New Bitmap(CType(PictureBox1.Image, Bitmap))
        If CARLSBAD = 1 Then

            ' A_CHK(n) counts the points stored in A_X(n, ...) and A_Y(n, ...). Resetting it
            ' discards points left from earlier calls.
            For e = 1 To NP_L
                A_CHK(e) = 0

            Next e

            For i = 1 To NP_L
                ' For each partly uncovered line, store the point where its uncovered span stops.
                ' The point is keyed by the face index NP_NP_Li(i).
                If H2(NP_NP_LL(i), 3) >= 0 And (S_XC_wk1(NP_NP_Li(i), 3)) < 0 And NOL_L_MAX(NP_NP_Li(i)) > 0 Then
                    For kk = 1 To NOL_L_MAX(i)
                        k = NOL_L(i, kk)
                        Il1 = L1_L(k)
                        il2 = L2_L(k)
                        X1 = SXC_L(Il1, 1)
                        Y1 = SXC_L(Il1, 2)
                        Z1 = SXC_L(Il1, 3)

                        X2 = SXC_L(il2, 1)
                        Y2 = SXC_L(il2, 2)
                        Z2 = SXC_L(il2, 3)


                        AL_ = COI(i, kk)

                        If PR_INSATU = 0 Or VMODE_3D = 0 Or VMODE_3D >= 9 Then

                            ' Excludes empty spans, single-step spans and fully uncovered lines (0
                            ' to AL_). VB evaluates And before Or, so the middle test reads as ii0
                            ' = -1 And ii1 = 0.
                            If Not (((ii0(i, kk) = ii1(i, kk) Or ii0(i, kk) = -1 And ii1(i, kk) = 0)) Or (ii0(i, kk) = 0 And ii1(i, kk) = AL_)) Then

                                ' A span that starts at step 0 ends at ii1, so the probe goes a
                                ' tenth of the line past ii1. Otherwise the probe goes a tenth
                                ' before ii0. Example: AL_ = 10, ii0 = 0 and ii1 = 6 probe step 7
                                ' and store the point at step 6.
                                If (ii0(i, kk) = 0) Then

                                    bunpu = ii1(i, kk) + 0.1 * AL_
                                    Try
                                        COL = Objj4.GetPixel(CENTER_X2 + X1 + bunpu * (X2 - X1) / AL_, CENTER_Y2 + Y1 + bunpu * (Y2 - Y1) / AL_)
                                    Catch ex As ArgumentException
                                        COL = NEWMURASAKI
                                    End Try
                                    bunpu = ii1(i, kk)
                                    '色付いていれば
                                Else
                                    bunpu = ii0(i, kk) - 0.1 * AL_
                                    Try
                                        COL = Objj4.GetPixel(CENTER_X2 + X1 + bunpu * (X2 - X1) / AL_, CENTER_Y2 + Y1 + bunpu * (Y2 - Y1) / AL_)
                                    Catch ex As ArgumentException
                                        COL = NEWMURASAKI
                                    End Try
                                    bunpu = ii0(i, kk)

                                End If

                                ' The point is kept only when the probe pixel is not blue, so a
                                ' probe outside the bitmap, which falls back to blue, drops it.
                                If COL.R <> NEWMURASAKI.R Or COL.G <> NEWMURASAKI.G Or COL.B <> NEWMURASAKI.B Then

                                    CHK_BB = 0
                                    ' A candidate closer than 1 unit to a point already stored for
                                    ' the same face is not added again.
                                    If (A_CHK(NP_NP_Li(i)) > 0) Then

                                        For e = 0 To A_CHK(NP_NP_Li(i)) - 1
                                            If Math.Sqrt((A_X(NP_NP_Li(i), e) - (X1 + bunpu * (X2 - X1) / AL_)) ^ 2 + (A_Y(NP_NP_Li(i), e) - (Y1 + bunpu * (Y2 - Y1) / AL_)) ^ 2) < 1 Then
                                                CHK_BB = 1
                                                Exit For
                                            End If
                                        Next e

                                    End If
                                    If (CHK_BB = 0) Then
                                        A_X(NP_NP_Li(i), A_CHK(NP_NP_Li(i))) = X1 + bunpu * (X2 - X1) / AL_
                                        A_Y(NP_NP_Li(i), A_CHK(NP_NP_Li(i))) = Y1 + bunpu * (Y2 - Y1) / AL_

                                        A_CHK(NP_NP_Li(i)) = A_CHK(NP_NP_Li(i)) + 1
                                    End If

                                End If
                            End If
                        End If
                    Next kk
                End If
            Next i

            For i = 1 To NP_L
                ' For groups where both normals have negative Z, store each endpoint that no other
                ' line of the group shares and beyond which the image is white.
                If H2(NP_NP_LL(i), 3) < 0 And (S_XC_wk1(NP_NP_Li(i), 3)) < 0 And NOL_L_MAX(NP_NP_Li(i)) > 0 Then
                    For kk = 1 To NOL_L_MAX(i)
                        k = NOL_L(i, kk)
                        Il1 = L1_L(k)
                        il2 = L2_L(k)
                        X1 = SXC_L(Il1, 1)
                        Y1 = SXC_L(Il1, 2)

                        X2 = SXC_L(il2, 1)
                        Y2 = SXC_L(il2, 2)



                        ' cou1 or cou2 becomes 1 when endpoint 1 or endpoint 2 lies within squared
                        ' distance EPS of either end of another line in the group. k, Il1 and il2
                        ' are reused inside this loop, but X1 to Y2 keep the current line.
                        cou1 = 0
                        cou2 = 0
                        For e = 1 To NOL_L_MAX(i)
                            If e <> kk Then
                                k = NOL_L(i, e)
                                Il1 = L1_L(k)
                                il2 = L2_L(k)
                                x1_ = SXC_L(Il1, 1)
                                Y1_ = SXC_L(Il1, 2)
                                x2_ = SXC_L(il2, 1)
                                y2_ = SXC_L(il2, 2)



                                If (X1 - x1_) ^ 2 + (Y1 - Y1_) ^ 2 < EPS Then
                                    cou1 = 1
                                End If
                                If (X1 - x2_) ^ 2 + (Y1 - y2_) ^ 2 < EPS Then
                                    cou1 = 1
                                End If

                                If (X2 - x1_) ^ 2 + (Y2 - Y1_) ^ 2 < EPS Then
                                    cou2 = 1
                                End If
                                If (X2 - x2_) ^ 2 + (Y2 - y2_) ^ 2 < EPS Then
                                    cou2 = 1
                                End If

                            End If
                        Next e

                        ' A free endpoint 1 is probed a fifth of the line's length beyond it, away
                        ' from endpoint 2. Example: X1 = 10 and X2 = 20 sample at x = 8.
                        If cou1 = 0 Then
                            AL_ = 5
                            Try
                                COL = Objj4.GetPixel(CENTER_X2 + X1 - ((X2 - X1) / AL_), CENTER_Y2 + Y1 - ((Y2 - Y1) / AL_))
                            Catch ex As ArgumentException
                                COL = NEWMURASAKI
                            End Try
                            ' Only pure white (255, 255, 255) counts, so the blue fallback never
                            ' qualifies. The duplicate radius here is 2, wider than the 1 used for
                            ' span ends.
                            If COL.R = 255 And COL.G = 255 And COL.B = 255 Then   '白だったら


                                CHK_BB = 0

                                If (A_CHK(NP_NP_Li(i)) > 0) Then
                                    For e = 0 To A_CHK(NP_NP_Li(i)) - 1
                                        If Math.Sqrt((A_X(NP_NP_Li(i), e) - X1) ^ 2 + (A_Y(NP_NP_Li(i), e) - Y1) ^ 2) < 2 Then
                                            CHK_BB = 1
                                            Exit For
                                        End If
                                    Next e
                                End If

                                If (CHK_BB = 0) Then

                                    A_X(NP_NP_Li(i), A_CHK(NP_NP_Li(i))) = X1
                                    A_Y(NP_NP_Li(i), A_CHK(NP_NP_Li(i))) = Y1

                                    A_CHK(NP_NP_Li(i)) = A_CHK(NP_NP_Li(i)) + 1

                                End If


                            End If

                        End If


                        ' Same test for endpoint 2, probing beyond it away from endpoint 1.
                        If cou2 = 0 Then
                            AL_ = 5
                            Try
                                COL = Objj4.GetPixel(CENTER_X2 + X2 - ((X1 - X2) / AL_), CENTER_Y2 + Y2 - ((Y1 - Y2) / AL_))
                            Catch ex As ArgumentException
                                COL = NEWMURASAKI
                            End Try
                            If COL.R = 255 And COL.G = 255 And COL.B = 255 Then   '白だったら
                                CHK_BB = 0
                                If (A_CHK(NP_NP_Li(i)) > 0) Then
                                    For e = 0 To A_CHK(NP_NP_Li(i)) - 1
                                        If Math.Sqrt((A_X(NP_NP_Li(i), e) - X2) ^ 2 + (A_Y(NP_NP_Li(i), e) - Y2) ^ 2) < 2 Then
                                            CHK_BB = 1
                                            Exit For
                                        End If
                                    Next e
                                End If

                                If (CHK_BB = 0) Then
                                    A_X(NP_NP_Li(i), A_CHK(NP_NP_Li(i))) = X2
                                    A_Y(NP_NP_Li(i), A_CHK(NP_NP_Li(i))) = Y2

                                    A_CHK(NP_NP_Li(i)) = A_CHK(NP_NP_Li(i)) + 1

                                End If
                            End If
                        End If

                    Next kk
                End If
            Next i

            Dim cp As System.Drawing.Pen = New Pen(Color.Magenta, 2)
            Dim cpr As System.Drawing.Pen = New Pen(Color.Red, 2)
            Dim NAW_H As Integer

            ' For each group with exactly two stored points, count hits: lines of faces with
            ' negative H2 Z that pass within 5 units of a stored point. NAW_H adds up hits for
            ' both points across all such faces.
            For i = 1 To NP_L
                If A_CHK(i) = 2 Then

                    NAW_H = 0

                    C_CHK(i) = 0
                    XX1 = A_X(i, 0)
                    YY1 = A_Y(i, 0)
                    XX2 = A_X(i, 1)
                    YY2 = A_Y(i, 1)

                    For ii = 1 To NP
                        If H2(ii, 3) < 0 And NOL_MAX(ii) > 0 Then
                            For kk = 1 To NOL_MAX(ii)
                                k = NOL(ii, kk)
                                Il1 = L1(k)
                                il2 = L2(k)
                                X1 = SXC(Il1, 1)
                                Y1 = SXC(Il1, 2)

                                X2 = SXC(il2, 1)
                                Y2 = SXC(il2, 2)

                                ' Each line is written as AFA_ * x - y + AFAXY = 0, with AFA_ its
                                ' slope, so the test below is the point-to-line distance |a x + b
                                ' y + c| / sqrt(a² + b²) with b = -1. Example: line y = x and
                                ' point (2,0) give 2 / sqrt(2) ≈ 1.41, which is within 5.
                                AFA_ = (Y2 - Y1) / (X2 - X1)
                                AFA = -1
                                AFAXY = Y1 - (X1 * AFA_)

                                If Math.Sqrt((AFA_ * XX1 + AFA * YY1 + AFAXY) ^ 2) / Math.Sqrt(AFA_ ^ 2 + AFA ^ 2) < 5 Then
                                    ' The point must also lie strictly inside the line's bounding
                                    ' box; the four tests cover the four orderings of the
                                    ' endpoints.
                                    If (X1 < XX1 And XX1 < X2 And Y1 < YY1 And YY1 < Y2) Then
                                        NAW_H = NAW_H + 1
                                    End If


                                    If (X1 < XX1 And XX1 < X2 And Y2 < YY1 And YY1 < Y1) Then
                                        NAW_H = NAW_H + 1
                                    End If

                                    If X2 < XX1 And XX1 < X1 And Y1 < YY1 And YY1 < Y2 Then
                                        NAW_H = NAW_H + 1
                                    End If
                                    If X2 < XX1 And XX1 < X1 And Y2 < YY1 And YY1 < Y1 Then
                                        NAW_H = NAW_H + 1
                                    End If

                                    ' The first hit records the line's endpoints in XXX1 and XXX2
                                    ' and its index in point_; the second hit fills YYY1, YYY2 and
                                    ' point2_.
                                    If NAW_H = 1 Then
                                        XXX1 = Il1
                                        XXX2 = il2
                                        point_ = k
                                    End If
                                    If NAW_H = 2 Then
                                        YYY1 = Il1
                                        YYY2 = il2
                                        point2_ = k
                                    End If
                                End If

                                If Math.Sqrt((AFA_ * XX2 + AFA * YY2 + AFAXY) ^ 2) / Math.Sqrt(AFA_ ^ 2 + AFA ^ 2) < 5 Then
                                    If (X1 < XX2 And XX2 < X2 And Y1 < YY2 And YY2 < Y2) Then
                                        NAW_H = NAW_H + 1
                                    End If


                                    If (X1 < XX2 And XX2 < X2 And Y2 < YY2 And YY2 < Y1) Then
                                        NAW_H = NAW_H + 1
                                    End If

                                    If X2 < XX2 And XX2 < X1 And Y1 < YY2 And YY2 < Y2 Then
                                        NAW_H = NAW_H + 1
                                    End If
                                    If X2 < XX2 And XX2 < X1 And Y2 < YY2 And YY2 < Y1 Then
                                        NAW_H = NAW_H + 1
                                    End If

                                    If NAW_H = 1 Then
                                        XXX1 = Il1
                                        XXX2 = il2
                                        point_ = k
                                    End If
                                    If NAW_H = 2 Then
                                        YYY1 = Il1
                                        YYY2 = il2
                                        point2_ = k
                                    End If
                                End If
                            Next kk
                        End If
                    Next ii

                    ' A corner is set only for exactly two hits on different lines. CC_X and CC_Y
                    ' take the X and Y of the vertex both lines share. Example: endpoints (3, 7)
                    ' and (7, 9) share vertex 7.
                    If NAW_H = 2 Then


                        If point_ <> point2_ Then
                            If XXX1 = YYY1 Then
                                CC_X(i) = SXC(XXX1, 1)
                                CC_Y(i) = SXC(XXX1, 2)
                                C_CHK(i) = 1
                            End If
                            If XXX1 = YYY2 Then
                                CC_X(i) = SXC(XXX1, 1)
                                CC_Y(i) = SXC(XXX1, 2)
                                C_CHK(i) = 1
                            End If
                            If XXX2 = YYY1 Then
                                CC_X(i) = SXC(XXX2, 1)
                                CC_Y(i) = SXC(XXX2, 2)
                                C_CHK(i) = 1
                            End If

                            If XXX2 = YYY2 Then
                                CC_X(i) = SXC(XXX2, 1)
                                CC_Y(i) = SXC(XXX2, 2)
                                C_CHK(i) = 1
                            End If
                        End If
                    End If
                End If
            Next i
            cp.Dispose()
            cpr.Dispose()

            Dim maul2 As System.Drawing.Pen = New Pen(Color.Blue, 1)
            ' With a corner, each stored point is joined to it by a red line; without one, the two
            ' stored points are joined by a blue line.
            For i = 1 To NP_L
                If A_CHK(i) = 2 Then
                    If C_CHK(i) = 1 Then
                        gpp.DrawLine(Pens.Red, C_X + A_X(i, 0), C_Y + A_Y(i, 0), C_X + CC_X(i), C_Y + CC_Y(i))
                        gpp.DrawLine(Pens.Red, C_X + A_X(i, 1), C_Y + A_Y(i, 1), C_X + CC_X(i), C_Y + CC_Y(i))
                        If (INSATU = 1) Then
                            ggg.DrawLine(Pens.Red, CENTER_X2 + A_X(i, 0), CENTER_Y2 + A_Y(i, 0), CENTER_X2 + CC_X(i), CENTER_Y2 + CC_Y(i))
                        End If
                        If (INSATU = 1) Then
                            ggg.DrawLine(Pens.Red, CENTER_X2 + A_X(i, 1), CENTER_Y2 + A_Y(i, 1), CENTER_X2 + CC_X(i), CENTER_Y2 + CC_Y(i))
                        End If
                    Else
                        gpp.DrawLine(maul2, C_X + A_X(i, 0), C_Y + A_Y(i, 0), C_X + A_X(i, 1), C_Y + A_Y(i, 1))

                        If (INSATU = 1) Then
                            ggg.DrawLine(maul2, CENTER_X2 + A_X(i, 0), CENTER_Y2 + A_Y(i, 0), CENTER_X2 + A_X(i, 1), CENTER_Y2 + A_Y(i, 1))
                        End If
                    End If
                End If
                ' With three stored points, only points 1 and 2 are joined.
                If A_CHK(i) = 3 Then
                    gpp.DrawLine(maul2, C_X + A_X(i, 2), C_Y + A_Y(i, 2), C_X + A_X(i, 1), C_Y + A_Y(i, 1))
                    If (INSATU = 1) Then
                        ggg.DrawLine(maul2, CENTER_X2 + A_X(i, 2), CENTER_Y2 + A_Y(i, 2), CENTER_X2 + A_X(i, 1), CENTER_Y2 + A_Y(i, 1))
                    End If
                End If
            Next i
            maul2.Dispose()
        End If
        Objj4.Dispose()
    End Sub

End Class
