' Projects a set of points into a rotated, scaled view and renders it to the picture box, to a GIF
' file or to a print preview. display builds the rotation matrix R1 from AXI(1) to AXI(3) and R2
' from AXI(4) and AXI(5), and rotates the points XC and the direction vectors through both. It
' calls SUB_NORMALIZE for the scale SC, then sends a Graphics object to SUB_DRAW. SUB_DRAW picks a
' drawing routine from UNFOLD_MODE, TWIN and VMODE_3D, then writes a text block of the current
' settings. pd_PrintPage prints either the list box lines across several pages or the drawing on
' one page.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Partial Public Class Graphic
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets SC so that the widest extent among D0(k) + GR(k) * TM fits the view. For example,
    ''' values 2 and 3 give PMIN = -3 and PMAX = 3, so DP0 = 6 and SC = SC0 * 10 / 6.
    ''' </summary>
    Sub SUB_NORMALIZE()

        Dim i As Object
        Dim k As Object
        Dim D1 As Object
        Dim DP0 As Object
        Dim DPX As Object
        Dim PMIN(3) As Single
        Dim PMAX(3) As Single

        For i = 1 To 3

            ' Values beyond these starting bounds replace them; any value strictly between -100
            ' and 100 leaves them in place.
            PMIN(i) = 100
            PMAX(i) = -100

        Next i

        For k = 1 To NP

            D1 = D0(k) + GR(k) * TM

            For i = 1 To 3

                ' D1 does not depend on i, so all three axes get the same bounds and the same
                ' span.
                If PMIN(i) > (-D1) Then

                    PMIN(i) = -D1

                End If

                If PMAX(i) < D1 Then

                    PMAX(i) = D1

                End If

            Next i


        Next k

        ' With NP of zero, each span is -200, so DP0 stays 0.
        DP0 = 0

        For i = 1 To 3

            DPX = PMAX(i) - PMIN(i)

            If DP0 < DPX Then

                DP0 = DPX

            End If

        Next i


        SC = SC0 * 10 / DP0

    End Sub

    ''' <summary>
    ''' Recomputes the view from the AXI angles and draws it; the steps must run in order, since SXC
    ''' needs XCG and SC.
    ''' </summary>
    Sub display()

        Dim K As Integer
        Dim I As Integer
        Dim II As Integer


        If KAN3_EXIST = 0 Then Exit Sub

        If FIRST_FLG = 0 Then
            FIRST_FLG = 1


        End If



        ON_DRAW = 1

        ' Angles are in degrees; every sine is negated, and the Z angle is taken as 270 minus
        ' AXI(3).
        XRANG = AXI(1) * 3.14159265 / 180
        XCOS = Math.Cos(XRANG)
        XSIN = -Math.Sin(XRANG)
        YRANG = AXI(2) * 3.14159265 / 180
        YCOS = Math.Cos(YRANG)
        YSIN = -Math.Sin(YRANG)
        ZRANG = (270 - AXI(3)) * 3.14159265 / 180

        ZCOS = Math.Cos(ZRANG)
        ZSIN = -Math.Sin(ZRANG)


        ' With AXI(1) to AXI(3) all zero, ZCOS = 0 and ZSIN = 1, so R1 maps (x, y, z) to (y, -x,
        ' z).
        R1(1, 1) = YCOS * ZCOS
        R1(1, 2) = XCOS * ZSIN + XSIN * YSIN * ZCOS
        R1(1, 3) = XSIN * ZSIN - XCOS * YSIN * ZCOS
        R1(2, 1) = -YCOS * ZSIN
        R1(2, 2) = XCOS * ZCOS - XSIN * YSIN * ZSIN
        R1(2, 3) = XSIN * ZCOS + XCOS * YSIN * ZSIN
        R1(3, 1) = YSIN
        R1(3, 2) = -XSIN * YCOS
        R1(3, 3) = XCOS * YCOS


        ' XCG(K) = R1 times XC(K) for each of the NC points, summed over the three components.
        For K = 1 To NC

            For I = 1 To 3

                XCG(K, I) = 0

                For II = 1 To 3

                    XCG(K, I) = R1(I, II) * XC(K, II) + XCG(K, I)

                Next II
            Next I

        Next K


        ' With AXI(4) and AXI(5) zero, PSIN = 1, PCOS = 0, RCOS = 1 and RSIN = 0, so R2 maps (x,
        ' y, z) to (x, -z, y).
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
        ' SC must be set here, before it multiplies the screen coordinates below.
        SUB_NORMALIZE()
        ' ZMI and ZMA start at ±1000 and close in on the third screen coordinate, giving the depth
        ' range DZ.
        ZMI = 1000
        ZMA = -1000

        For K = 1 To NC

            For I = 1 To 3

                SXC(K, I) = 0

                For II = 1 To 3

                    SXC(K, I) = R2(I, II) * (XCG(K, II)) + SXC(K, I)

                Next II

                SXC(K, I) = SC * SXC(K, I)

            Next I

            If ZMI > SXC(K, 3) Then

                ZMI = SXC(K, 3)

            End If

            If ZMA < SXC(K, 3) Then

                ZMA = SXC(K, 3)

            End If

        Next K


        DZ = ZMA - ZMI

        For I = 1 To 3

            ' The axis vectors XGZ, YGZ and ZGZ go through R1 first, then through R2 in the next
            ' loop.
            XG(I) = 0
            YG(I) = 0
            ZG(I) = 0

            For II = 1 To 3

                XG(I) = R1(I, II) * XGZ(II) + XG(I)
                YG(I) = R1(I, II) * YGZ(II) + YG(I)
                ZG(I) = R1(I, II) * ZGZ(II) + ZG(I)

            Next II

        Next I


        ' Temporary vectors hold the R2 products; XG and the others are inputs to that product, so
        ' they cannot be overwritten while it is computed.
        Dim xx2(3) As Single
        Dim yy2(3) As Single
        Dim zz2(3) As Single
        Dim tt2(3) As Single

        For I = 1 To 3

            XX2(I) = 0
            YY2(I) = 0
            ZZ2(I) = 0

            For II = 1 To 3

                XX2(I) = R2(I, II) * XG(II) + XX2(I)
                YY2(I) = R2(I, II) * YG(II) + YY2(I)
                ZZ2(I) = R2(I, II) * ZG(II) + ZZ2(I)

            Next II

        Next I
        For I = 1 To 3

            XG(I) = XX2(I)
            YG(I) = YY2(I)
            ZG(I) = ZZ2(I)
        Next I


        For I = 1 To 3

            AG(I) = 0
            BG(I) = 0
            CG(I) = 0
            KG(I) = 0


            For II = 1 To 3

                ' The same two-step rotation is applied to AGZ, BGZ, CGZ and KGZ.
                AG(I) = R1(I, II) * AGZ(II) + AG(I)
                BG(I) = R1(I, II) * BGZ(II) + BG(I)
                CG(I) = R1(I, II) * CGZ(II) + CG(I)
                KG(I) = R1(I, II) * KGZ(II) + KG(I)

            Next II

        Next I
        For I = 1 To 3

            XX2(I) = 0
            YY2(I) = 0
            ZZ2(I) = 0
            TT2(I) = 0

            For II = 1 To 3

                XX2(I) = R2(I, II) * AG(II) + XX2(I)
                YY2(I) = R2(I, II) * BG(II) + YY2(I)
                ZZ2(I) = R2(I, II) * CG(II) + ZZ2(I)
                TT2(I) = R2(I, II) * KG(II) + TT2(I)

            Next II

        Next I

        For I = 1 To 3

            AG(I) = XX2(I)
            BG(I) = YY2(I)
            ' Only the third rotated vector is shortened, to 70 percent.
            CG(I) = ZZ2(I) * 0.7
            KG(I) = TT2(I)

        Next I

        For I = 1 To 3

            ' Axis vectors are scaled by 18 after both rotations, independently of SC.
            XG(I) = XG(I) * 18
            YG(I) = YG(I) * 18
            ZG(I) = ZG(I) * 18

        Next I


        If KAN3_EXIST = 0 Then Exit Sub

        Dim MyGraphics As Graphics

        If INSATU = 0 Then

            ' The drawing centre C_X, C_Y is the middle of the picture box on screen, or of the
            ' page when printing.
            C_X = PictureBox1.Width / 2
            C_Y = PictureBox1.Height / 2
            If GIF_SW = 0 Then
                ' A Graphics from CreateGraphics draws straight onto the control; the control does
                ' not keep what is drawn, so a repaint can erase it.
                MyGraphics = PictureBox1.CreateGraphics()
                SUB_DRAW(MyGraphics)
                MyGraphics.Dispose()
            Else

                ' For a GIF, the picture is drawn on a white bitmap, saved to FDN and then shown
                ' through Invalidate.
                PictureBox1.Image = New Bitmap(PictureBox1.Width, PictureBox1.Height)

                MyGraphics = Graphics.FromImage(PictureBox1.Image)
                MyGraphics.FillRectangle(Brushes.White, 0, 0, PictureBox1.Width, PictureBox1.Height)

                SUB_DRAW(MyGraphics)
                PictureBox1.Image.Save(FDN, System.Drawing.Imaging.ImageFormat.Gif)
                PictureBox1.Invalidate()

            End If

        Else

            ' Resets the print counters, so the preview starts at the first list line.
            CurrentPage = 0
            CurrentGyo = 0
            Dim PD As New PrintDocument()
            AddHandler PD.PrintPage, AddressOf pd_PrintPage

            Dim PPD As New PrintPreviewDialog

            With PPD
                .Document = PD
                .StartPosition = FormStartPosition.Manual
                .Location = New Point(400, 10)
                .Size = New Size(600, 700)
                .PrintPreviewControl.Zoom = 0.5
                .ShowDialog()

            End With

        End If

    End Sub


    ''' <summary>
    ''' Called once per page by the PrintDocument; it prints the list box text when that control is
    ''' visible, otherwise the drawing.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        C_X = e.PageBounds.Width / 2
        C_Y = e.PageBounds.Height / 2

        Dim H As Object
        Dim YY As Object

        Dim PPoint As PointF


        If ListBox1.Visible Then

            Dim font As New Font("ＭＳ ゴシック", 10)

            PPoint.X = 50
            PPoint.Y = 40
            H = font.GetHeight(e.Graphics)

            YY = 0

            ' CurrentGyo carries over between calls, so each page resumes where the last one
            ' stopped.
            For i As Object = CurrentGyo To ListBox1.Items.Count - 1

                e.Graphics.DrawString(CStr(ListBox1.Items(i)), font, Brushes.Blue, PPoint)
                PPoint.Y += H
                CurrentGyo += 1
                YY += 1
                ' The check follows each line, so a page holds 76 lines; 200 items print as 76, 76
                ' and 48.
                If YY > 75 Then
                    CurrentPage += 1
                    e.HasMorePages = True
                    Exit Sub
                End If

            Next

            e.HasMorePages = False
            ' Resets so the next print job starts from the top.
            CurrentGyo = 0

        Else

            ' The drawing always fits on one page.
            SUB_DRAW(e.Graphics)

            e.HasMorePages = False
            Exit Sub

        End If


    End Sub


    ''' <summary>
    ''' Draws the view on the Graphics object it is given, then writes the text block. DRAWING is 1
    ''' while the figure is being drawn.
    ''' </summary>
    Sub SUB_DRAW(ByVal Obj As System.Drawing.Graphics)

        Dim i As Object
        Dim STR1 As Object
        Dim PPOINT As PointF

        If KAN3_EXIST = 0 Then Exit Sub

        Dim MyGraphics As Graphics

        MyGraphics = Obj

        DRAWING = 1


        If UNFOLD_MODE = 0 Then

            If TWIN = 0 Then

               If DEMO_PQ <> 0 Then FUNC_DRAW1_PQ_SUB()

                ' VMODE_3D values outside 0 to 16 draw no figure, but the text block still
                ' follows.
                Select Case VMODE_3D

                    Case 9 To 16

                        SUB_DRAW3(1, MyGraphics)

                    Case 1 To 8

                        SUB_DRAW2_A_R0(1, MyGraphics)

                    Case 0

                        SUB_DRAW2_R0(1, MyGraphics)


                End Select

            Else

                ' TWIN 1 and 2 use their own routines; other nonzero values draw nothing here.
                If TWIN = 1 Then

                    SUB_DRAW4(TWIN_NP, MyGraphics)

                End If

                If TWIN = 2 Then

                    SUB_DRAW5(MyGraphics)

                End If

            End If

        ElseIf UNFOLD_BUSY = 0 Then

            ' UNFOLD_BUSY keeps SUB_UNFOLD from running again while it is running; if it is
            ' already set, the unfold is skipped.
            UNFOLD_BUSY = 1

            ' A GIF is drawn into the image itself, so that image stays.
            If GIF_SW = 0 Then
                ' The old image is freed only when DEMO_PQ is 0; the new bitmap is sized to the
                ' client area.
                If DEMO_PQ = 0 And PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
                PictureBox1.Image = New Bitmap(PictureBox1.ClientSize.Width, PictureBox1.ClientSize.Height)
            End If
            SUB_UNFOLD(MyGraphics)

            UNFOLD_BUSY = 0

        End If

        DRAWING = 0

        ' In PQ mode, a graph replaces the text block and the font is never created.
        If DEMO_PQ <> 0 Then

            SUB_DRAW_PQ_GRAPH(MyGraphics)
            Exit Sub

        End If


        Dim font As New Font("ＭＳ ゴシック", 10)

        ' Printing moves the text origin to (30, 40) and uses 15 units per line instead of 12.
        If INSATU = 0 Then

            PPOINT.X = 0
            PPOINT.Y = 0

        Else

            PPOINT.X = 30
            PPOINT.Y = 40

        End If

        Dim hei As Object

        If INSATU = 1 Then

            hei = 15

        Else

            hei = 12

        End If

        If INSATU = 1 Then

            MyGraphics.DrawString(TITLE, font, Brushes.Blue, PPOINT)
            PPOINT.Y = PPOINT.Y + hei

        End If


        ' The two source lines are printed together, only when SOURCE0 is not empty.
        If INSATU = 1 And SOURCE0 <> "" Then

            MyGraphics.DrawString(SOURCE0, font, Brushes.Blue, PPOINT)
            PPOINT.Y = PPOINT.Y + hei
            MyGraphics.DrawString(SOURCE1, font, Brushes.Blue, PPOINT)
            PPOINT.Y = PPOINT.Y + hei

        End If


        STR1 = "CLASS = " & CCLASS & KAN1.CLASS_INF(CCLASS)
        MyGraphics.DrawString(STR1, font, Brushes.Blue, PPOINT)
        PPOINT.Y = PPOINT.Y + hei

        ' "##0.000" keeps three decimals, so 5.4 is shown as 5.400.
        STR1 = "ａｂｃ=" + "(" & Format(AD(1), "##0.000") & ", " & Format(AD(2), "##0.000") & ", " & Format(AD(3), "##0.000") & ")"
        MyGraphics.DrawString(STR1, font, Brushes.Blue, PPOINT)
        PPOINT.Y = PPOINT.Y + hei
        STR1 = "αβγ=" + "(" & Format(AD(4), "##0.000") & ", " & Format(AD(5), "##0.000") & ", " & Format(AD(6), "##0.000") & ")"

        MyGraphics.DrawString(STR1, font, Brushes.Blue, PPOINT)

        PPOINT.Y = PPOINT.Y + hei
        STR1 = "面データ数 = " & NP
        MyGraphics.DrawString(STR1, font, Brushes.Blue, PPOINT)

        PPOINT.Y = PPOINT.Y + hei
        ' Counts faces whose NOL_MAX is not zero; for example, NOL_MAX values 3, 0 and 5 give
        ' NP_SUM = 2.
        NP_SUM = 0
        For i = 1 To NP

            If NOL_MAX(i) <> 0 Then NP_SUM = NP_SUM + 1

        Next i

        STR1 = "有効面数 = " & NP_SUM
        MyGraphics.DrawString(STR1, font, Brushes.Blue, PPOINT)

        PPOINT.Y = PPOINT.Y + hei


        STR1 = "AXI(1) = " & AXI(1)
        MyGraphics.DrawString(STR1, font, Brushes.Blue, PPOINT)

        PPOINT.Y = PPOINT.Y + hei
        STR1 = "AXI(2) = " & AXI(2)
        MyGraphics.DrawString(STR1, font, Brushes.Blue, PPOINT)

        PPOINT.Y = PPOINT.Y + hei
        STR1 = "AXI(3) = " & AXI(3)
        MyGraphics.DrawString(STR1, font, Brushes.Blue, PPOINT)

        PPOINT.Y = PPOINT.Y + hei
        STR1 = "AXI(4) = " & AXI(4)
        MyGraphics.DrawString(STR1, font, Brushes.Blue, PPOINT)

        PPOINT.Y = PPOINT.Y + hei
        STR1 = "AXI(5) = " & AXI(5)
        MyGraphics.DrawString(STR1, font, Brushes.Blue, PPOINT)

        PPOINT.Y = PPOINT.Y + hei
        STR1 = "許容誤差 = " & EPS3
        MyGraphics.DrawString(STR1, font, Brushes.Blue, PPOINT)

        PPOINT.Y = PPOINT.Y + hei
        ' The reversal setting HANTEN is shown only in unfold mode.
        If UNFOLD_MODE = 1 Then

            If HANTEN = 1 Then
                STR1 = "反転モード = オン"
            Else
                STR1 = "反転モード = オフ"
            End If
            MyGraphics.DrawString(STR1, font, Brushes.Blue, PPOINT)
            PPOINT.Y = PPOINT.Y + hei

        End If
        font.Dispose()

    End Sub	

End Class
