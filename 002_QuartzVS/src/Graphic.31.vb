Partial Public Class Graphic
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Any nonzero KANSEI counts as on and is reset to 0, so the flag only ever settles at 0 or 1,
    ''' with the button text showing the new state.
    ''' </summary>
    Public Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If KANSEI = 0 Then
            KANSEI = 1
            Button5.Text = "慣性オン中"
        Else
            KANSEI = 0
            Button5.Text = "慣性オフ中"
        End If
    End Sub
    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp

        ' Releasing any mouse button clears the MOUSEDOWN flag.
        MOUSEDOWN = 0

    End Sub
    Private Sub Graphic_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel

        ' A forward wheel notch shrinks the scale: SC0 drops by 1, floored at 0, or in unfold mode
        ' SC_2D drops by 0.2, floored at 0.5, so 0.6 becomes 0.5.
        If e.Delta > 0 Then '前方向にスクロールしました
            If UNFOLD_MODE = 0 Then
                SC0 -= 1
                If SC0 < 0 Then
                    SC0 = 0
                End If
            Else
                SC0_2D = SC_2D
                SC0_2D = SC0_2D - 0.2
                If SC0_2D <= 0.5 Then
                    SC0_2D = 0.5
                End If
                SC_2D = SC0_2D
            End If

            display()
            ' The scroll bar and text box always receive SC0, which stays unchanged in unfold
            ' mode.
            KAN1.HScrollBar2.Value = SC0
            KAN1.TextBoxScale.Text = SC0
        Else
            If UNFOLD_MODE = 0 Then
                SC0 += 1
                ' SC0 is capped at 200, but the 2D scale has no upper bound.
                If SC0 > 200 Then
                    SC0 = 200
                End If
            Else
                SC0_2D = SC_2D
                SC0_2D = SC0_2D + 0.2
                SC_2D = SC0_2D
            End If
            display()
            KAN1.HScrollBar2.Value = SC0
            KAN1.TextBoxScale.Text = SC0
        End If
        ' Every wheel event sets FILE_SAVE, even when clamping left the scale unchanged.
        FILE_SAVE = 1
    End Sub
End Class
