' Draws a rotated and scaled 3D view, either onto a fresh bitmap in PictureBox1 or onto printed
' pages shown in a preview. display builds rotation matrix R1 from AXI(1..3) and R2 from
' AXI(4..5), applies R1 and then R2 to the NC points in XC and the NP vectors in VH, and scales
' the points by SC. It also turns the XGZ/YGZ/ZGZ and AGZ..KGZ vectors by both matrices. INSATU
' chooses the screen or print path; both set the centre C_X, C_Y and then call SUB_DRAW.
' crystal_size runs after drawing.
Imports System.Drawing.Printing

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "da -描画"
    Sub display()
        '描画
        Dim SI As Integer
        Dim SJ As Integer
        Dim SK As Integer
        Dim GX(3) As Double
        Dim GY(3) As Double
        Dim GZ(3) As Double
        Dim GK(3) As Double

        ' Returns at once if LOAD_BUSY is 1, or if ON_DRAW is 1, so a nested call made while a
        ' draw is running does nothing.
        If LOAD_BUSY = 1 Then Exit Sub
        If ON_DRAW = 1 Then Exit Sub

        ON_DRAW = 1

        '----- CALC_MAT_1    XG = ax * x + bx * y + cx * z
        '      X, Y, Z AXIS ROTATE MATRIX
        'CALC COS SIN
        XRANG = AXI(1) * 3.14159265 / 180.0
        ' Degrees are turned into radians, and each sine is negated. The third angle is taken as
        ' 270 minus AXI(3); for example, AXI(3)=270 gives ZCOS=1 and ZSIN=0.
        XCOS = Math.Cos(XRANG)
        XSIN = -Math.Sin(XRANG)
        YRANG = AXI(2) * 3.14159265 / 180.0
        YCOS = Math.Cos(YRANG)
        YSIN = -Math.Sin(YRANG)
        ZRANG = (270.0 - AXI(3)) * 3.14159265 / 180.0
        ZCOS = Math.Cos(ZRANG)
        ZSIN = -Math.Sin(ZRANG)

        ' With AXI(1)=AXI(2)=0 and AXI(3)=270, all sines are 0 and all cosines are 1, so R1 is the
        ' identity matrix.
        R1(1, 1) = YCOS * ZCOS
        R1(1, 2) = (XCOS * ZSIN) + (XSIN * YSIN * ZCOS)
        R1(1, 3) = (XSIN * ZSIN) - (XCOS * YSIN * ZCOS)

        R1(2, 1) = -YCOS * ZSIN
        R1(2, 2) = (XCOS * ZCOS) - (XSIN * YSIN * ZSIN)
        R1(2, 3) = (XSIN * ZCOS) + (XCOS * YSIN * ZSIN)

        R1(3, 1) = YSIN
        R1(3, 2) = -XSIN * YCOS
        R1(3, 3) = XCOS * YCOS

        '      CALC XCG
        For SI = 1 To NC
            ' Each XCG row is R1 times that XC row, using 1-based indices. The accumulator is
            ' zeroed first because these arrays keep their values between calls.
            For SJ = 1 To 3
                XCG(SI, SJ) = 0
                For SK = 1 To 3
                    XCG(SI, SJ) = R1(SJ, SK) * XC(SI, SK) + XCG(SI, SJ)
                Next SK
            Next SJ
        Next SI

        'CALC VHG2
        For SI = 1 To NP
            ' VH rows are rotated into VHG in the same way. Unlike the points, they are not scaled
            ' by SC.
            For SJ = 1 To 3
                VHG(SI, SJ) = 0
                For SK = 1 To 3
                    VHG(SI, SJ) = R1(SJ, SK) * VH(SI, SK) + VHG(SI, SJ)
                Next SK
            Next SJ
        Next SI

        ' Calc Cos Sins
        RRANG = (-AXI(4) + 0.0) * 3.14159265 / 180.0
        ' With AXI(4)=AXI(5)=0, R2 has rows (1,0,0), (0,0,-1) and (0,1,0), so y becomes -z and z
        ' becomes y.
        RCOS = Math.Cos(RRANG)
        RSIN = Math.Sin(RRANG)
        PRANG = (AXI(5) + 90.0) * 3.14159265 / 180.0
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

        'CALC SXC
        For SI = 1 To NC
            For SJ = 1 To 3
                SXC(SI, SJ) = 0
                For SK = 1 To 3
                    SXC(SI, SJ) = R2(SJ, SK) * XCG(SI, SK) + SXC(SI, SJ)
                Next SK
                ' SC scales only the point coordinates, and only after both rotations are done.
                SXC(SI, SJ) = SC * SXC(SI, SJ)
            Next SJ
        Next SI

        'CALC HE2
        For SI = 1 To NP
            For SJ = 1 To 3
                H2(SI, SJ) = 0
                For SK = 1 To 3
                    H2(SI, SJ) = R2(SJ, SK) * VHG(SI, SK) + H2(SI, SJ)
                Next SK
            Next SJ
        Next SI

        'CALC V, UKEN
        For SI = 1 To 3
            XG(SI) = 0
            YG(SI) = 0
            ZG(SI) = 0
            For SJ = 1 To 3
                ' R1 is applied first; R2 is applied in the next loop, using GX/GY/GZ as
                ' temporaries because XG, YG and ZG are both the source and the result.
                XG(SI) = R1(SI, SJ) * XGZ(SJ) + XG(SI)
                YG(SI) = R1(SI, SJ) * YGZ(SJ) + YG(SI)
                ZG(SI) = R1(SI, SJ) * ZGZ(SJ) + ZG(SI)
            Next SJ
        Next SI

        For SI = 1 To 3
            GX(SI) = 0.0
            GY(SI) = 0.0
            GZ(SI) = 0.0
            For SJ = 1 To 3
                GX(SI) = R2(SI, SJ) * XG(SJ) + GX(SI)
                GY(SI) = R2(SI, SJ) * YG(SJ) + GY(SI)
                GZ(SI) = R2(SI, SJ) * ZG(SJ) + GZ(SI)
            Next SJ
        Next SI

        For SI = 1 To 3
            XG(SI) = GX(SI)
            YG(SI) = GY(SI)
            ZG(SI) = GZ(SI)
        Next SI

        'CALC UKEN
        For SI = 1 To 3
            AG(SI) = 0.0
            BG(SI) = 0.0
            CG(SI) = 0.0
            KG(SI) = 0.0
            For SJ = 1 To 3
                ' The four vectors AGZ, BGZ, CGZ and KGZ go through the same two steps: first R1,
                ' then R2 through GX, GY, GZ and GK.
                AG(SI) = R1(SI, SJ) * AGZ(SJ) + AG(SI)
                BG(SI) = R1(SI, SJ) * BGZ(SJ) + BG(SI)
                CG(SI) = R1(SI, SJ) * CGZ(SJ) + CG(SI)
                KG(SI) = R1(SI, SJ) * KGZ(SJ) + KG(SI)
            Next SJ
        Next SI

        For SI = 1 To 3
            GX(SI) = 0.0
            GY(SI) = 0.0
            GZ(SI) = 0.0
            GK(SI) = 0.0
            For SJ = 1 To 3
                GX(SI) = R2(SI, SJ) * AG(SJ) + GX(SI)
                GY(SI) = R2(SI, SJ) * BG(SJ) + GY(SI)
                GZ(SI) = R2(SI, SJ) * CG(SJ) + GZ(SI)
                GK(SI) = R2(SI, SJ) * KG(SJ) + GK(SI)
            Next SJ
        Next SI

        For SI = 1 To 3
            AG(SI) = GX(SI)
            BG(SI) = GY(SI)
            ' Only the CG result is shortened to 0.7 of its length.
            CG(SI) = GZ(SI) * 0.7
            KG(SI) = GK(SI)
        Next SI
        For SI = 1 To 3
            ' XG, YG and ZG are scaled by 18 after both rotations.
            XG(SI) = XG(SI) * 18
            YG(SI) = YG(SI) * 18
            ZG(SI) = ZG(SI) * 18
        Next SI
        '
        '       BOX DRAWING
        STOP_FLG = 0
        ' On the screen path, the old image is disposed only after the new bitmap has been
        ' assigned. This way PictureBox1 never holds a disposed image.
        If INSATU = 0 Then
            C_X = PictureBox1.Width / 2
            C_Y = PictureBox1.Height / 2

            Dim oldImage As Image = PictureBox1.Image
            PictureBox1.Image = New Bitmap(PictureBox1.Width, PictureBox1.Height)
            If oldImage IsNot Nothing Then oldImage.Dispose()
            ' The background is painted white before SUB_DRAW. Using disposes the Graphics, and
            ' Invalidate then repaints the box.
            Using g As Graphics = Graphics.FromImage(PictureBox1.Image)
                g.FillRectangle(Brushes.White, 0, 0, PictureBox1.Width, PictureBox1.Height)
                SUB_DRAW(g)
            End Using
            PictureBox1.Invalidate()
        Else
            'INSATU
            CurrentPage = 0 ' 現在のページ ( 初期値 = 0 )
            CurrentGyo = 0 ' 現在の行 ( 初期値 = 0 )
            ' ShowDialog blocks until the preview closes, and pd_PrintPage does the drawing.
            ' CurrentPage and CurrentGyo are reset before the document is created.
            Dim Doc As PrintDocument = New PrintDocument
            AddHandler Doc.PrintPage, AddressOf pd_PrintPage
            ' プレビューフォーム
            Dim PreviewForm As PrintPreviewDialog = New PrintPreviewDialog
            ' プレビューフォームの設定
            PreviewForm.Document = Doc
            PreviewForm.StartPosition = FormStartPosition.Manual

            PreviewForm.Location = New Point(400, 10)
            PreviewForm.Size = New Size(600, 700)
            PreviewForm.PrintPreviewControl.Zoom = 0.5
            PreviewForm.ShowDialog()
            PreviewForm.Dispose()
            Doc.Dispose()
        End If

        ' ON_DRAW is cleared on both paths, and crystal_size runs after either one.
        ON_DRAW = 0

        '------- LWIDTH
        Call crystal_size()
    End Sub

    '
    ' ====== PrintPage イベント ======
    '
    Private Sub pd_PrintPage _
         (ByVal sender As System.Object, _
          ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' Each page is centred on its page bounds, and only one page is ever produced.
        C_X = e.PageBounds.Width / 2
        C_Y = e.PageBounds.Height / 2

        SUB_DRAW(e.Graphics)

        ' プレビューフォームで表示 / または印刷する行がなくなった場合は
        ' e.HasMorePages = False を設定しなければならない
        e.HasMorePages = False

    End Sub

    ''' <summary>
    ''' SUB_DRAW is the shared draw step for the screen and the printer. It passes the given
    ''' Graphics on to SUB_DRAW2_A_R0.
    ''' </summary>
    Sub SUB_DRAW(ByVal Obj As Graphics)

        SUB_DRAW2_A_R0(Obj)

    End Sub

#End Region
End Class
