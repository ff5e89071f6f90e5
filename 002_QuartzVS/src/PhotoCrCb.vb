''' <summary>
''' Opens a JPEG and samples its colour where the user clicks or left-drags over it. Each sample
''' averages a 3x3 block of pixels and converts it to Y, Cr and Cb. It then shows the averaged RGB
''' and those values in text boxes, names the colour and paints a swatch. Button2 copies the shown
''' Y, Cr and Cb into KAN8 and closes the form. Load registers the form in KAN9 and sets
''' PictureBox1.Image, so the mouse handlers always have a bitmap to read.
''' </summary>
Public Class PhotoCrCb
    Private Sub PhotoCrCb_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Places the form at the top-left corner each time it loads.
        Top = 0
        Left = 0
        ' Publishes this instance through KAN9 and marks it open; FormClosed sets the flag back to
        ' 0, so KAN9_EXIST is 1 only while this form exists.
        KAN9 = Me
        KAN9_EXIST = 1
        ' A blank bitmap keeps PictureBox1.Image from being Nothing before a photo is opened,
        ' since the mouse handlers read it.
        PictureBox1.Image = New Bitmap(PictureBox1.ClientSize.Width, PictureBox1.ClientSize.Height)
    End Sub
    Private Sub PhotoCrCb_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        KAN9_EXIST = 0
    End Sub
    ''' <summary>
    ''' Escape closes the form without sending any values to KAN8.
    ''' </summary>
    Private Sub PhotoCrCb_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim startDir
        If Microsoft.VisualBasic.Right(Application.StartupPath, 1) = IO.Path.DirectorySeparatorChar Then
            startDir = Application.StartupPath
        Else
            startDir = Application.StartupPath & IO.Path.DirectorySeparatorChar
        End If
        startDir = "C:\Users\Pelrevio\Desktop\_新企画\"

        Dim dlg As New OpenFileDialog
        Dim path As String
        '初期表示するディレクトリを指定する
        dlg.InitialDirectory = startDir
        dlg.Filter = "jpeg files (*.jpg)|*.jpg"
        dlg.FilterIndex = 2
        dlg.RestoreDirectory = True 'ダイアログは閉じるときに現在のディレクトリを復元
        If dlg.ShowDialog() = DialogResult.OK Then '空白でＯＫが押されたときの処理
            path = dlg.FileName
        End If

        ' A cancelled dialog leaves path as Nothing, so the form is shown again and the current
        ' image is kept.
        If path Is Nothing Then
            Visible = True
            Exit Sub
        End If
        ' A Bitmap copy: Mono's PictureBox leaves a JPEG straight from FromFile blank.
        PictureBox1.Image = New Bitmap(Image.FromFile(path))
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' With TextBox7 empty the form just closes and KAN8 is left unchanged.
        If TextBox7.Text <> "" Then
            Dim v2 As Object
            Dim v3 As Object
            ' Text that is not a number, like values outside -127..127 below, leaves this dialog
            ' open and sends nothing.
            If Not IsNumeric(TextBox7.Text) Or Not IsNumeric(TextBox8.Text) Then Exit Sub
            v2 = CInt(TextBox7.Text)
            v3 = CInt(TextBox8.Text)
            If v2 < -127 Or v3 < -127 Or v2 > 127 Or v3 > 127 Then Exit Sub
            ' Copies Cr, Cb and Y into KAN8, then redraws its PictureBox10 and starts its Timer1.
            ' The boxes hold whatever the last sample or a manual edit left; TextBox6 is not
            ' checked.
            KAN8.TextBox7.Text = v2
            KAN8.TextBox8.Text = v3
            KAN8.TextBox3.Text = TextBox6.Text
            KAN8.PictureBox10.Refresh()
            KAN8.Timer1.Enabled = True
        End If
        Me.Close()
    End Sub


    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        ' Samples only while the left button is held, so dragging updates the readout
        ' continuously.
        If e.Button = MouseButtons.Left Then '//左ボタンだったら
            ' Any error jumps to L0 and leaves the previous readout unchanged. This includes
            ' GetPixel on a neighbour outside the bitmap when the pointer is on the outermost row
            ' or column.
            On Error GoTo L0
            Dim bmp2 As Bitmap = PictureBox1.Image
            Dim x, y As Integer
            ' Scales client coordinates to bitmap pixels with integer division, assuming the image
            ' fills the client area: a 1000-pixel-wide image in a 500-wide box maps e.X = 250 to x
            ' = 500.
            x = e.X * bmp2.Width \ PictureBox1.ClientSize.Width
            y = e.Y * bmp2.Height \ PictureBox1.ClientSize.Height
            Dim px As System.Drawing.Color = bmp2.GetPixel(x, y)
            Dim R1 As Integer = px.R
            Dim G1 As Integer = px.G
            Dim B1 As Integer = px.B

            Dim pxmax As System.Drawing.Color = bmp2.GetPixel(x + 1, y)
            Dim pxmin As System.Drawing.Color = bmp2.GetPixel(x - 1, y)
            Dim pxmay As System.Drawing.Color = bmp2.GetPixel(x, y + 1)
            Dim pxmiy As System.Drawing.Color = bmp2.GetPixel(x, y - 1)
            Dim pxmxy As System.Drawing.Color = bmp2.GetPixel(x + 1, y - 1)
            Dim pxnxy As System.Drawing.Color = bmp2.GetPixel(x - 1, y - 1)
            Dim pxmxya As System.Drawing.Color = bmp2.GetPixel(x + 1, y + 1)
            Dim pxnxya As System.Drawing.Color = bmp2.GetPixel(x - 1, y + 1)

            ' Averages the centre pixel and its eight neighbours to damp single-pixel noise; each
            ' channel stays within 0..255.
            Dim R As Single = (R1 + pxmax.R + pxmin.R + pxmay.R + pxmiy.R + pxmxy.R + pxnxy.R + pxmxya.R + pxnxya.R) / 9
            Dim G As Single = (G1 + pxmax.G + pxmin.G + pxmay.G + pxmiy.G + pxmxy.G + pxnxy.G + pxmxya.G + pxnxya.G) / 9
            Dim B As Single = (B1 + pxmax.B + pxmin.B + pxmay.B + pxmiy.B + pxmxy.B + pxnxy.B + pxmxya.B + pxnxya.B) / 9

            ' These are BT.601 luma and colour differences: Y spans 0..255, while Cr (held in a)
            ' and Cb span about -127.5..127.5. Pure red, R=255 G=0 B=0, gives Y=76.2, Cr=127.5,
            ' Cb=-43.1.
            Dim y0 As Single = CType((0.299 * R + 0.587 * G + 0.114 * B), Object)
            Dim a As Object = CType((0.5 * R - 0.419 * G - 0.081 * B), Object)
            Dim cb As Object = CType((-0.169 * R - 0.332 * G + 0.5 * B), Object)

            TextBox3.Text = CType(R, Integer)
            TextBox4.Text = CType(G, Integer)
            TextBox5.Text = CType(B, Integer)

            Dim s As String

            ' Tests run in order and the first match wins, so each later, broader test only sees
            ' samples the earlier ones rejected. Pure red fails the green, blue and purple tests
            ' and stops at red (Cr>75, Cb<0).
            If a < -2 And cb < 0 Then
                s = "緑"
            ElseIf a < -5 And cb > 5 Then
                s = "青"
            ElseIf a > 5 And cb > 5 Then
                s = "紫"
            ElseIf a > 75 And cb < 0 Then
                s = "赤"
            ElseIf a > 15 And cb < -10 And cb > -50 Then
                s = "茶"
            ElseIf a > 50 And cb < -50 Then
                s = "橙"
            ElseIf a > 20 And a < 50 And cb > -10 Then
                s = "桃"
            ElseIf a < 50 And cb < -15 Then
                s = "黄"
            Else
                ' Near-neutral samples fall through to grey and are then split by luma: R=G=B=200
                ' gives Cr=0, Cb=-0.2 and Y=200, so the sample is named white.
                s = "灰"
                If y0 >= 190 Then s = "白"
                If y0 <= 60 Then s = "黒"
            End If

            ' CInt rounds to the nearest integer; these are the values Button2 later validates and
            ' sends.
            TextBox6.Text = CType(CInt(y0), String)
            TextBox7.Text = CType(CInt(a), String)
            TextBox8.Text = CType(CInt(cb), String)
            TextBox11.Text = s

            ' The swatch is painted directly on PictureBox2's surface rather than stored in its
            ' Image.
            Dim g2 As System.Drawing.Graphics = PictureBox2.CreateGraphics
            Dim myBrush As Object = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(R, G, B))
            g2.FillRectangle(myBrush, 0, 0, 100, 100)
            myBrush.Dispose()
        End If

' Both normal completion and any failure during sampling end here.
L0:
    End Sub

    ''' <summary>
    ''' Runs the same sampling as MouseMove, once per press of any button, so a single click gives a
    ''' reading without dragging.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        ' Errors end the handler at L0 without touching the readout, as in MouseMove.
        On Error GoTo L0
        Dim bmp2 As Bitmap = PictureBox1.Image
        Dim x, y As Integer
        x = e.X * bmp2.Width \ PictureBox1.ClientSize.Width
        y = e.Y * bmp2.Height \ PictureBox1.ClientSize.Height
        Dim px As System.Drawing.Color = bmp2.GetPixel(x, y)
        Dim R1 As Integer = px.R
        Dim G1 As Integer = px.G
        Dim B1 As Integer = px.B

        Dim pxmax As System.Drawing.Color = bmp2.GetPixel(x + 1, y)
        Dim pxmin As System.Drawing.Color = bmp2.GetPixel(x - 1, y)
        Dim pxmay As System.Drawing.Color = bmp2.GetPixel(x, y + 1)
        Dim pxmiy As System.Drawing.Color = bmp2.GetPixel(x, y - 1)
        Dim pxmxy As System.Drawing.Color = bmp2.GetPixel(x + 1, y - 1)
        Dim pxnxy As System.Drawing.Color = bmp2.GetPixel(x - 1, y - 1)
        Dim pxmxya As System.Drawing.Color = bmp2.GetPixel(x + 1, y + 1)
        Dim pxnxya As System.Drawing.Color = bmp2.GetPixel(x - 1, y + 1)

        Dim R As Single = (R1 + pxmax.R + pxmin.R + pxmay.R + pxmiy.R + pxmxy.R + pxnxy.R + pxmxya.R + pxnxya.R) / 9
        Dim G As Single = (G1 + pxmax.G + pxmin.G + pxmay.G + pxmiy.G + pxmxy.G + pxnxy.G + pxmxya.G + pxnxya.G) / 9
        Dim B As Single = (B1 + pxmax.B + pxmin.B + pxmay.B + pxmiy.B + pxmxy.B + pxnxy.B + pxmxya.B + pxnxya.B) / 9

        Dim y0 As Single = CType((0.299 * R + 0.587 * G + 0.114 * B), Object)
        Dim a As Object = CType((0.5 * R - 0.419 * G - 0.081 * B), Object)
        Dim cb As Object = CType((-0.169 * R - 0.332 * G + 0.5 * B), Object)

        TextBox3.Text = CType(R, Integer)
        TextBox4.Text = CType(G, Integer)
        TextBox5.Text = CType(B, Integer)

        Dim s As String

        ' The same ordered classification as MouseMove, so a click and a drag over the same spot
        ' name the same colour.
        If a < -2 And cb < 0 Then
            s = "緑"
        ElseIf a < -5 And cb > 5 Then
            s = "青"
        ElseIf a > 5 And cb > 5 Then
            s = "紫"
        ElseIf a > 75 And cb < 0 Then
            s = "赤"
        ElseIf a > 15 And cb < -10 And cb > -50 Then
            s = "茶"
        ElseIf a > 50 And cb < -50 Then
            s = "橙"
        ElseIf a > 20 And a < 50 And cb > -10 Then
            s = "桃"
        ElseIf a < 50 And cb < -15 Then
            s = "黄"
        Else
            s = "灰"
            If y0 >= 190 Then s = "白"
            If y0 <= 60 Then s = "黒"
        End If

        ' These text boxes feed Button2 exactly as the MouseMove readout does.
        TextBox6.Text = CType(CInt(y0), String)
        TextBox7.Text = CType(CInt(a), String)
        TextBox8.Text = CType(CInt(cb), String)
        TextBox11.Text = s

        ' Paints the averaged colour into a 100x100 square of PictureBox2.
        Dim g2 As System.Drawing.Graphics = PictureBox2.CreateGraphics
        Dim myBrush As Object = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(R, G, B))
        g2.FillRectangle(myBrush, 0, 0, 100, 100)
        myBrush.Dispose()

L0:
    End Sub

End Class
