''' <summary>
''' Dialog that asks for a size and returns it through Module1. Load sets KAN10_EXIST to 1. Confirm
''' converts TextBox1 with CSng into STL_SIZE and closes. Cancel, or any close that skips confirm,
''' stores -1. An empty box or an InvalidCastException leaves the dialog open. KAN10_EXIST is 0
''' after any close.
''' </summary>
Public Class STL

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If TextBox1.Text = "" Then

        Else
            Try
                STL_SIZE = CSng(TextBox1.Text)
            Catch ex As InvalidCastException
                Return
            End Try
            KAN10_EXIST = 0
            Me.Close()

        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        STL_SIZE = -1
        KAN10_EXIST = 0
        Me.Close()

    End Sub

    Private Sub STL_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        KAN10_EXIST = 1

    End Sub

    Private Sub STL_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If KAN10_EXIST = 1 Then
            STL_SIZE = -1
            KAN10_EXIST = 0
        End If
    End Sub
End Class
