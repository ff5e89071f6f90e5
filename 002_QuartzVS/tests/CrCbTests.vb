Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Cr/Cb colour (CrCbKensaku, KAN8) and the photo pick (PhotoCrCb, KAN9), driven as the control
''' panel opens them.
''' </summary>
Public Class CrCbTests

    ''' <summary>
    ''' Timer1_Tick disables its timer as its first step, and WinForms timers tick only through the
    ''' message loop. So this pumps messages until the tick has run, or for 5 s at most.
    ''' </summary>
    Private Shared Sub WaitTimer(ByVal t As Timer)
        Dim limit As Date = Now.AddSeconds(5)
        While t.Enabled And Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>
    ''' Goes through the Enter key handler, which refreshes the swatch and arms the timer. It then
    ''' waits, so the tick has applied the boxes before the caller's asserts run.
    ''' </summary>
    Private Shared Sub Enter(ByVal box As TextBox, ByVal s As String)
        box.Text = s
        Handler(KAN8, "TextBox_KeyDown", Nothing, New KeyEventArgs(Keys.Enter))
        WaitTimer(KAN8.Timer1)
    End Sub

    ' Centre pixel of the last drawing; with GIF_SW set each redraw goes into PictureBox1.Image.
    Private Shared Function Centre() As Color
        ' Copied into a Bitmap so the pixel can be read. Integer division picks the centre, for
        ' example (100, 75) for a 200 × 150 image.
        Dim bmp As New Bitmap(KAN3.PictureBox1.Image)
        Return bmp.GetPixel(bmp.Width \ 2, bmp.Height \ 2)
    End Function

    <Fact>
    Public Sub HandEntrySetsShadedColour()
        QuartzVS.My.MyProject.Forms.Contorol.Show()
        OPEN_FDN = IO.Path.Combine(IO.Path.GetDirectoryName(New Uri(GetType(CrCbTests).Assembly.CodeBase).LocalPath), "data", "cube.txt")
        Assert.Equal(0, KAN1.SUB_LOAD_DATA(0))
        FDN = IO.Path.GetTempFileName()
        ' Each redraw from here on also writes to the temporary FDN, which is deleted in Finally.
        GIF_SW = 1
        Try
            Handler(KAN3, "Kantei3_KeyDown", Nothing, New KeyEventArgs(Keys.W))    ' shaded drawing
            Dim before As Color = Centre()

            KAN1.MenuItemt3.PerformClick()
            Assert.Equal(1, KAN8_EXIST)
            ' The first tick applies the boxes as they opened. The centre must not change, which
            ' shows the boxes start on the drawing's own values.
            WaitTimer(KAN8.Timer1)
            Assert.Equal(before, Centre())   ' the boxes open on the drawing's defaults

            ' Cb is typed first, because the tick reads all three boxes at once when Enter is
            ' pressed in the Cr box.
            KAN8.TextBox8.Text = "60"
            Enter(KAN8.TextBox7, "100")
            Assert.Equal(100, C_Cr)
            Assert.Equal(60, C_Cb)
            Dim after As Color = Centre()
            ' With Cr 100 and Cb 60: R = Y + 1.402·100 ≈ Y + 140, G = Y − 0.344·60 − 0.714·100 ≈ Y
            ' − 92, and B = Y + 1.772·60 ≈ Y + 106. So red and blue rise and green falls by more
            ' than 50.
            Assert.True(after.R > before.R And after.G < before.G - 50 And after.B > before.B, before.ToString() & after.ToString())

            ' 128 is above 127, so the tick writes C_Cr (100) back into the box and leaves the
            ' colour as it was.
            Enter(KAN8.TextBox7, "128")    ' outside ±127: refused, the box goes back
            Assert.Equal(100, C_Cr)
            Assert.Equal("100", KAN8.TextBox7.Text)
            Enter(KAN8.TextBox3, "100")
            Assert.Equal(100, C_Ymin)

            KAN8.Close()
            ' FormClosed clears KAN8_EXIST, so the next redraw uses the defaults again.
            Assert.Equal(0, KAN8_EXIST)
            KAN3.display()
            Assert.Equal(before, Centre())   ' closed: the drawing is back on its defaults
        Finally
            ' Runs even when an assert fails, so later tests do not keep writing GIFs and no
            ' temporary file is left behind.
            GIF_SW = 0
            IO.File.Delete(FDN)
        End Try
    End Sub

    <Fact>
    Public Sub PhotoPickReturnsCrCb()
        QuartzVS.My.MyProject.Forms.Contorol.Show()
        KAN1.MenuItemt3.PerformClick()
        KAN8.Button1.PerformClick()
        Assert.Equal(1, KAN9_EXIST)
        Dim bmp As New Bitmap(320, 240)
        ' For RGB (200, 100, 50): Y = 59.8 + 58.7 + 5.7 ≈ 124, Cr = 100 − 41.9 − 4.05 ≈ 54, and Cb
        ' = −33.8 − 33.2 + 25 ≈ −42. These are the values asserted below.
        Graphics.FromImage(bmp).Clear(Color.FromArgb(200, 100, 50))
        KAN9.PictureBox1.Image = bmp
        Handler(KAN9, "PictureBox1_MouseDown", Nothing, New MouseEventArgs(MouseButtons.Left, 1, 100, 100, 0))
        Dim cb As String = KAN9.TextBox8.Text
        ' With the Cb box empty, Button2 sends nothing and the photo form stays open.
        KAN9.TextBox8.Text = ""                                     ' no Cb: nothing is sent
        KAN9.Button2.PerformClick()
        Assert.Equal(1, KAN9_EXIST)
        KAN9.TextBox8.Text = cb
        KAN9.Button2.PerformClick()
        Assert.Equal(0, KAN9_EXIST)
        ' Sending arms KAN8's timer, so the test waits for it to store the values.
        WaitTimer(KAN8.Timer1)
        Assert.Equal(54, C_Cr)
        Assert.Equal(-42, C_Cb)
        Assert.Equal(124, C_Ymin)
        Assert.Equal("124", KAN8.TextBox3.Text)
        Dim sw As New Bitmap(KAN8.PictureBox10.Width, KAN8.PictureBox10.Height)
        KAN8.PictureBox10.DrawToBitmap(sw, New Rectangle(0, 0, sw.Width, sw.Height))
        ' Converting back gives R = 124 + 1.402·54 ≈ 200, G = 124 + 14.4 − 38.6 ≈ 100, and B = 124
        ' − 1.772·42 ≈ 50. So the round trip returns the photo's colour exactly.
        Assert.Equal(Color.FromArgb(200, 100, 50), sw.GetPixel(sw.Width \ 2, sw.Height \ 2))    ' the swatch shows the photo's colour
        KAN8.Close()
    End Sub

    ''' <summary>
    ''' Y = .299R+.587G+.114B, Cr = .5R-.419G-.081B, Cb = -.169R-.332G+.5B, the colour name, and a
    ''' Cr beyond 127 that is not sent.
    ''' </summary>
    <Theory>
    <InlineData(128, 128, 128, "128", "0", "0", "灰", True)>
    <InlineData(30, 30, 30, "30", "0", "0", "黒", True)>
    <InlineData(0, 200, 0, "117", "-84", "-66", "緑", True)>
    <InlineData(255, 0, 0, "76", "128", "-43", "赤", False)>
    Public Sub PhotoRgbToYCrCb(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer, ByVal y As String, ByVal cr As String, ByVal cb As String, ByVal name As String, ByVal sent As Boolean)
        Dim k8 As New CrCbKensaku
        k8.Show()
        ' "1" marks whether anything was sent. The box keeps it only when Button2 refuses.
        k8.TextBox7.Text = "1"
        Dim k9 As New PhotoCrCb
        k9.Show()
        Dim bmp As New Bitmap(32, 24)
        Graphics.FromImage(bmp).Clear(Color.FromArgb(r, g, b))
        k9.PictureBox1.Image = bmp
        Handler(k9, "PictureBox1_MouseDown", Nothing, New MouseEventArgs(MouseButtons.Left, 1, 100, 100, 0))
        Assert.Equal(New String() {y, cr, cb, name}, New String() {k9.TextBox6.Text, k9.TextBox7.Text, k9.TextBox8.Text, k9.TextBox11.Text})
        k9.Button2.PerformClick()
        ' A sent colour closes the photo form, so IsDisposed tells whether it was sent. For pure
        ' red, Cr = 0.5·255 = 127.5, shown as 128, which is above 127 and is not sent.
        Assert.Equal(sent, k9.IsDisposed)
        Assert.Equal(If(sent, cr, "1"), k8.TextBox7.Text)
        ' A refused photo form is still open and must be closed here.
        If Not sent Then k9.Close()
        k8.Close()
    End Sub

End Class
