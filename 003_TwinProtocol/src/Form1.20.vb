' Removes every entry whose NPflg is 3 from NOL and lets the user restore the previous set, and
' shifts all XC coordinates so that a chosen entry's selected axes become zero. Before removal,
' NP, NOL and NPflg are copied into the backup arrays, and the restore handler copies them back,
' so it returns to the state before the most recent removal. Each handler redraws through
' display() when it finishes.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        Dim i, j
        Dim NOLB(100000, 3) As Integer

        '原子群のバックアップ
        NP_BackUp = NP
        For i = 1 To NP
            For j = 1 To 3
                NOLB(i, j) = 0
                NOL_BackUp(i, j) = NOL(i, j)
                NPflg_BackUp(i) = NPflg(i)
            Next
        Next

        '原子群の修正　ディスプレイ削除
        Dim NPi As Object = 0
        ' Kept rows are packed to the front in their original order. For example, flags 0,3,0 move
        ' rows 1 and 3 to rows 1 and 2, and NP becomes 2.
        For i = 1 To NP
            If NPflg(i) <> 3 Then
                NPi = NPi + 1
                For j = 1 To 3
                    NOLB(NPi, j) = NOL(i, j)
                Next
            End If
        Next

        NP = NPi
        For i = 1 To NP
            For j = 1 To 3
                NOL(i, j) = NOLB(i, j)
            Next
        Next

        ' Flags are cleared after packing because the old flags no longer line up with the moved
        ' rows.
        For i = 1 To NP
            NPflg(i) = 0
        Next

        display()
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        Dim i, j

        'Delete Back
        '原子群を戻す
        NP = NP_BackUp
        For i = 1 To NP
            For j = 1 To 3
                NOL(i, j) = NOL_BackUp(i, j)
                NPflg(i) = NPflg_BackUp(i)
            Next
        Next
        display()
    End Sub
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        Dim i, mn, mn1, mn2, mn3

        If TextBox2.Text = "" Then
            Exit Sub
        End If

        Dim mnv As Integer
        ' The handler exits quietly unless the text is an integer from 1 to NC.
        If Not Integer.TryParse(TextBox2.Text, mnv) OrElse mnv < 1 OrElse mnv > NC Then
            Exit Sub
        End If
        mn = mnv
        ' An unchecked axis uses an offset of zero, so that axis is left unchanged.
        If CheckBox10.Checked = True Then
            mn1 = XC(mn, 1)
        Else
            mn1 = 0
        End If

        If CheckBox11.Checked = True Then
            mn2 = XC(mn, 2)
        Else
            mn2 = 0
        End If

        If CheckBox12.Checked = True Then
            mn3 = XC(mn, 3)
        Else
            mn3 = 0
        End If

        ' The offsets are read before the loop, so the shift is not affected when the loop
        ' rewrites entry mn. If XC(mn,1)=2.5, a value of 4 becomes 1.5 and entry mn becomes 0.
        For i = 1 To NC
            XC(i, 1) = XC(i, 1) - mn1
            XC(i, 2) = XC(i, 2) - mn2
            XC(i, 3) = XC(i, 3) - mn3
        Next
        display()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
    Friend WithEvents CheckBox10 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox11 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox12 As System.Windows.Forms.CheckBox
End Class
