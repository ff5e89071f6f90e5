' Selects items in the viewport with a mouse-drawn box, moves the whole model, and computes a
' plane normal from three points typed in by the user. NodeSelect draws the drag rectangle over
' pic0 and records which items have edges inside it in NPflg and TextBox5. It tests the screen
' coordinates SXC offset by C_X and C_Y. The move buttons add idou() to one column of XC for every
' point, then call display to redraw. Button32 and Button33 run Button31 first, then rescale the
' normal it leaves in Label18 to Label20.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox

    '節点マウス選択処理
    Sub NodeSelect(ByVal X As Integer, ByVal Y As Integer)
        Dim i, x_min, x_max, y_min, y_max, p1, p2, p3, LINENO As Object
        ' Nothing happens while C_X is zero, so selection needs the viewport offset set first.
        If C_X = 0 Then Exit Sub

        'ビューポートの内容を消す
        Dim q_bmp As Bitmap = New Bitmap(pic0.Width, pic0.Height)
        Dim q_g As Graphics = Graphics.FromImage(q_bmp)
        Dim q_p As Pen = New Pen(Color.Violet, CSng(2))
        ' Orders the drag corners so the rectangle has non-negative width and height whichever way
        ' the mouse moved.
        If MouseDown_X < X Then
            x_min = MouseDown_X
            x_max = X
        Else
            x_min = X
            x_max = MouseDown_X
        End If
        If MouseDown_Y < Y Then
            y_min = MouseDown_Y
            y_max = Y
        Else
            y_min = Y
            y_max = MouseDown_Y
        End If
        q_g.DrawRectangle(q_p, CSng(x_min), CSng(y_min), CSng(x_max - x_min), CSng(y_max - y_min))
        q_g.Dispose()
        ' The old image is swapped out before it is disposed, so pic0 never shows a disposed
        ' bitmap.
        Dim q_old As Image = pic0.Image
        pic0.Image = q_bmp
        If q_old IsNot Nothing Then q_old.Dispose()
        pic0.Refresh()
        q_p.Dispose()
        TextBox5.Text = ""
        For i = 1 To NP
            NPflg(i) = 0
            p1 = 0
            ' p1 is 1 in view modes below 3; from mode 3 on it needs CheckBox7 ticked or LN_FLG(i)
            ' set. In mode 1 every item is tested, otherwise only those with negative H2(i,3) and
            ' p1 set.
            If VMODE_3D < 3 Then p1 = 1 Else If CheckBox7.Checked = True Or LN_FLG(i) = 1 Then p1 = 1
            If VMODE_3D = 1 Or (H2(i, 3) < 0 And p1 = 1) Then
                For p2 = 1 To 3
                    LINENO = NOL(i, p2)
                    p3 = L1(LINENO)
                    X1 = SXC(p3, 1)
                    Y1 = SXC(p3, 2)
                    p3 = L2(LINENO)
                    X2 = SXC(p3, 1)
                    Y2 = SXC(p3, 2)
                    ' An edge counts only if both its ends lie inside the rectangle, borders
                    ' included, so NPflg(i) ends between 0 and 3 and "[i]" is appended once per
                    ' matching edge.
                    If x_min <= C_X + X1 And C_X + X1 <= x_max And y_min <= C_Y + Y1 And C_Y + Y1 <= y_max _
                        And x_min <= C_X + X2 And C_X + X2 <= x_max And y_min <= C_Y + Y2 And C_Y + Y2 <= y_max Then
                        NPflg(i) = NPflg(i) + 1
                        TextBox5.Text = TextBox5.Text + "[" & CStr(i) & "]"
                    End If
                Next p2
            End If
        Next i

        Call display()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        STOP_FLG = 1
    End Sub

    '構造物の移動処理
    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        ' With flg_en zero it beeps and reports no data; idou() is evaluated once per point and
        ' added to column 1 of XC, as Button23 and Button27 do for columns 3 and 2.
        If flg_en = 0 Then Call BeepB() : MsgBox("データが有りません") : Exit Sub
        Dim i As Object
        For i = 1 To NC
            XC(i, 1) = XC(i, 1) + idou()
        Next i
        Call display()
    End Sub

    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        If flg_en = 0 Then Call BeepB() : MsgBox("データが有りません") : Exit Sub
        Dim i As Object
        For i = 1 To NC
            XC(i, 3) = XC(i, 3) + idou()
        Next i
        Call display()
    End Sub

    Private Sub Button27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button27.Click
        If flg_en = 0 Then Call BeepB() : MsgBox("データが有りません") : Exit Sub
        Dim i As Object
        For i = 1 To NC
            XC(i, 2) = XC(i, 2) + idou()
        Next i
        Call display()
    End Sub

    Private Sub Button31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button31.Click
        If TextBox2.Text = "" Or TextBox3.Text = "" Or TextBox4.Text = "" Then
            Beep()
            Exit Sub
        End If
        Dim A, B, C, D, E1, F
        X1 = CDbl(TextBox8.Text)
        Y1 = CDbl(TextBox14.Text)
        Z1 = CDbl(TextBox20.Text)
        X2 = CDbl(TextBox9.Text)
        Y2 = CDbl(TextBox15.Text)
        Z2 = CDbl(TextBox21.Text)

        A = TextBox10.Text
        B = TextBox16.Text
        C = TextBox22.Text
        ' D, E1, F run from the first point to the second and a1 to a3 from the first to the
        ' third; A0, B0, C0 is their cross product, normal to the plane through all three.
        D = X2 - X1
        E1 = Y2 - Y1
        F = Z2 - Z1
        Dim a1, a2, a3, A0, B0, C0, L
        a1 = A - X1
        a2 = B - Y1
        a3 = C - Z1
        A0 = (E1 * a3 - F * a2)
        B0 = (F * a1 - D * a3)
        C0 = (D * a2 - E1 * a1)
        ' Normals longer than 100 are rescaled to length 100; the clamp leaves shorter ones
        ' unscaled and avoids dividing by zero for collinear points.
        L = Math.Sqrt(CDbl(A0 ^ 2 + B0 ^ 2 + C0 ^ 2)) / 100
        If L < 1 Then L = 1
        A0 = A0 / L
        B0 = B0 / L
        C0 = C0 / L
        Dim D1, D2
        D1 = (X1 + A0) ^ 2 + (Y1 + B0) ^ 2 + (Z1 + C0) ^ 2
        D2 = (X1 - A0) ^ 2 + (Y1 - B0) ^ 2 + (Z1 - C0) ^ 2
        ' Flips the normal so stepping along it from the first point moves away from the origin.
        ' Example: (0,0,10), (10,0,10), (0,10,10) give (0,0,100), D1 12100 and D2 8100, so no
        ' flip.
        If D1 < D2 Then
            A0 = -A0
            B0 = -B0
            C0 = -C0
        End If
        Label18.Text = A0
        Label19.Text = B0
        Label20.Text = C0
    End Sub

    ''' <summary>
    ''' Handles six checkboxes, but only CheckBox2 sets AXIS_DRAW; any of them triggers a redraw.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged, CheckBox1.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged
        If CheckBox2.Checked = True Then
            AXIS_DRAW = 1
        Else
            AXIS_DRAW = 0
        End If
        Call display()
    End Sub

    Private Sub Button32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button32.Click
        If TextBox2.Text = "" Or TextBox3.Text = "" Or TextBox4.Text = "" Then
            Beep()
            Exit Sub
        End If
        ' The normal is read back from the label text as Single and divided so its x part is 1,
        ' e.g. (2,4,6) becomes (1,2,3); a zero x part leaves it unscaled.
        Button31_Click(sender, e)
        Dim A, B, C
        A = CSng(Label18.Text)
        B = CSng(Label19.Text)
        C = CSng(Label20.Text)
        If A <> 0 Then
            Label18.Text = 1
            Label19.Text = B / A
            Label20.Text = C / A
        End If
    End Sub

    Private Sub Button33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button33.Click
        If TextBox2.Text = "" Or TextBox3.Text = "" Or TextBox4.Text = "" Then
            Beep()
            Exit Sub
        End If
        Button31_Click(sender, e)
        Dim A, B, C
        A = CSng(Label18.Text)
        B = CSng(Label19.Text)
        C = CSng(Label20.Text)
        ' Makes the y part 1 instead; a zero y part leaves the normal unscaled.
        If B <> 0 Then
            Label18.Text = A / B
            Label19.Text = 1
            Label20.Text = C / B
        End If
    End Sub

End Class
