''' <summary>
''' Cr/Cb colour of the shaded drawing (KAN8). While this form is open (KAN8_EXIST = 1) the shaded
''' modes take C_Cr, C_Cb, C_Ymin and C_Ymax from here instead of their defaults.
''' </summary>
Public Class CrCbKensaku
    Private Sub CrCbKensaku_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        KAN8 = Me
        KAN8_EXIST = 1
        Timer1.Enabled = True
    End Sub

    Private Sub CrCbKensaku_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        KAN8_EXIST = 0
    End Sub

    ''' <summary>
    ''' Applies the boxes to the drawing. Cr or Cb outside -127..127 is refused: the boxes go back
    ''' to the values in use and nothing changes.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        If Not IsNumeric(TextBox7.Text) Or Not IsNumeric(TextBox8.Text) Or Not IsNumeric(TextBox3.Text) Then Exit Sub
        Dim v2, v3 As Integer
        v2 = CInt(TextBox7.Text)
        v3 = CInt(TextBox8.Text)
        If v2 < -127 Or v3 < -127 Or v2 > 127 Or v3 > 127 Then
            TextBox7.Text = C_Cr
            TextBox8.Text = C_Cb
            PictureBox10.Refresh()
            Exit Sub
        End If
        C_Cr = v2
        C_Cb = v3
        ' Y is the luma of the darkest face; the lit faces rise from it to C_Ymax.
        C_Ymin = CInt(TextBox3.Text)
        C_Ymax = C_Ymax_original - (255 - C_Ymax_hosei)
        If KAN3_EXIST = 1 Then KAN3.display()
    End Sub

    ''' <summary>
    ''' Shows the colour of the boxes with the drawing's YCbCr-to-RGB coefficients.
    ''' </summary>
    Private Sub PictureBox10_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox10.Paint
        If Not IsNumeric(TextBox7.Text) Or Not IsNumeric(TextBox8.Text) Or Not IsNumeric(TextBox3.Text) Then Exit Sub
        Dim Y_A, Cr_A, Cb_A As Integer
        Y_A = CInt(TextBox3.Text)
        Cr_A = CInt(TextBox7.Text)
        Cb_A = CInt(TextBox8.Text)
        Dim Red_A, Green_A, Blue_A As Integer
        Red_A = CInt(Y_A + 1.402 * Cr_A)
        Green_A = CInt(Y_A - 0.34414 * Cb_A - 0.71414 * Cr_A)
        Blue_A = CInt(Y_A + 1.772 * Cb_A)
        Red_A = Math.Min(Math.Max(Red_A, 0), 255)
        Green_A = Math.Min(Math.Max(Green_A, 0), 255)
        Blue_A = Math.Min(Math.Max(Blue_A, 0), 255)
        e.Graphics.Clear(System.Drawing.Color.FromArgb(Red_A, Green_A, Blue_A))
    End Sub

    Private Sub TextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown, TextBox7.KeyDown, TextBox8.KeyDown
        If e.KeyCode = Keys.Enter Then
            PictureBox10.Refresh()
            Timer1.Enabled = True
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If KAN9_EXIST = 0 Then KAN9 = New PhotoCrCb
        KAN9.Show()
        KAN9.Activate()
    End Sub
End Class
