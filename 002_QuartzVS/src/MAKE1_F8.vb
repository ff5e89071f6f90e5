' Provides a form where a numbered list of entries, each with three IHP values, a name, D0 and GR,
' plus six lattice boxes, a title, source text and twin settings, is edited in working "_F8"
' copies. Text edits and Button13 set the FORM8_CHG flag; when the form closes, that flag decides
' whether to ask before anything is copied. After a Yes and a numeric check of the lattice boxes,
' every working value is copied into the shared globals. KAN1's boxes and scroll bar are then
' refreshed, KAN1.SUB_INF_PLANE(0) is called and D0Gr is shown. ListViewItemComparer sorts
' ListView1 rows by one column as text, integers or dates.
Imports System.Math
Imports System.Object
Imports System.Drawing.Color
Imports System.IO.File
Imports VB = Microsoft.VisualBasic
Partial Public Class Make_Cristal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' On an applied close, these five values are written into KAN1.TextBox15, 18, 21, 20 and 22,
    ''' and AXI(1) to AXI(5) are then read back from those boxes.
    ''' </summary>
    Dim X_F8 As Single
    Dim Y_F8 As Single
    Dim Z_F8 As Single
    Dim R_F8 As Single
    Dim P_F8 As Single
    ''' <summary>
    ''' While this is nonzero, text changes in the title and lattice boxes do not set FORM8_CHG, so
    ''' text set during that time is not counted as an edit.
    ''' </summary>
    Dim FORM8_LOAD As Integer
    ''' <summary>
    ''' When this is 1, closing the form shows the Yes/No prompt before any data is copied to the
    ''' shared globals.
    ''' </summary>
    Dim FORM8_CHG As Integer
    ''' <summary>
    ''' When this is 1, an applied close also sets KAN1's title to show that no file is loaded and
    ''' empties OPEN_FDN.
    ''' </summary>
    Dim LOAD_FILE_CLR As Integer
    ''' <summary>
    ''' While this is Nothing, header clicks on ListView1 do nothing.
    ''' </summary>
    Private listViewItemSorter As ListViewItemComparer

    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox28 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox26 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Sets D0_F8 and GR_F8 to 1 for entries 1 to NP_F8 and marks the form changed; when NP_F8 is 0
    ''' only the flag is set.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button13.Click
        Dim NP_F8_OLD As Object
        FORM8_CHG = 1
        For NP_F8_OLD = 1 To NP_F8
            D0_F8(NP_F8_OLD) = 1
            GR_F8(NP_F8_OLD) = 1
        Next
    End Sub

    Private Sub TextBox10_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox10.TextChanged
        If FORM8_LOAD = 0 Then FORM8_CHG = 1
    End Sub

    Private Sub TextBox11_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox11.TextChanged
        If FORM8_LOAD = 0 Then FORM8_CHG = 1
    End Sub

    Private Sub TextBox12_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox12.TextChanged
        If FORM8_LOAD = 0 Then FORM8_CHG = 1
    End Sub

    ''' <summary>
    ''' Enter here moves focus to TextBox20, where a second Enter runs Button1_Click.
    ''' </summary>
    Private Sub TextBox13_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox13.KeyDown
        If e.KeyCode = Keys.Enter Then
            TextBox20.Focus()
        End If
    End Sub


    Private Sub TextBox14_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox14.TextChanged
        If FORM8_LOAD = 0 Then FORM8_CHG = 1
    End Sub


    ''' <summary>
    ''' TextBox19, TextBox25 and TextBox27 all treat Enter as a press of Button4, passing along
    ''' their KeyEventArgs.
    ''' </summary>
    Private Sub TextBox19_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox19.KeyDown
        If e.KeyCode = Keys.Enter Then
            Button4_Click(sender, e)
        End If
    End Sub

    Private Sub TextBox20_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox20.KeyDown
        If e.KeyCode = Keys.Enter Then
            Button1_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the lattice and title boxes, the two source boxes set the flag even while FORM8_LOAD
    ''' is nonzero; on close their text goes to SOURCE0 and SOURCE1.
    ''' </summary>
    Private Sub TextBox23_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox23.TextChanged
        FORM8_CHG = 1
    End Sub

    Private Sub TextBox24_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox24.TextChanged
        FORM8_CHG = 1
    End Sub

    Private Sub TextBox25_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox25.KeyDown
        If e.KeyCode = Keys.Enter Then
            Button4_Click(sender, e)
        End If
    End Sub

    Private Sub TextBox27_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox27.KeyDown
        If e.KeyCode = Keys.Enter Then
            Button4_Click(sender, e)
        End If

    End Sub

    Private Sub TextBox7_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox7.TextChanged
        If FORM8_LOAD = 0 Then FORM8_CHG = 1
    End Sub

    Private Sub TextBox8_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox8.TextChanged
        If FORM8_LOAD = 0 Then FORM8_CHG = 1
    End Sub

    Private Sub TextBox9_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox9.TextChanged
        If FORM8_LOAD = 0 Then FORM8_CHG = 1
    End Sub

    Private Sub Make_Cristal_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        FORM8_VISIBLE = 0
        ' MsgBox returns 6 for Yes and 7 for No. Starting at 6 means that when nothing changed,
        ' the data is applied without asking.
        Dim KEY_OK As Object = 6
        Dim LOAD_APP_END As Object
        Dim k As Object
        If FORM8_CHG = 1 And LOAD_APP_END = 0 Then
            KEY_OK = MsgBox("作成したデータを制御パネルに反映しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Text)
        End If
        ' A lattice box whose text before the first "-" is not a number (empty, or starting with
        ' "-") has no value to copy, so nothing is copied.
        If KEY_OK = 6 Then
            ' All six boxes are checked before anything is copied, so the CSng calls below see
            ' only numeric prefixes and no global is overwritten when a box would fail.
            For Each box As TextBox In {TextBox10, TextBox11, TextBox12, TextBox7, TextBox8, TextBox9}
                If Not IsNumeric(Split(box.Text, "-")(0)) Then KEY_OK = 7
            Next
            If KEY_OK <> 6 Then MsgBox("格子定数が数字ではないため、制御パネルに反映しませんでした。", MsgBoxStyle.OkOnly, Text)
        End If
        If KEY_OK = 6 Then
            If LOAD_FILE_CLR = 1 Then
                KAN1.Text = "制御パネル（LOAD中FILE = なし）"
                OPEN_FDN = ""
            End If
            ' Copying happens only after a Yes and a passed lattice check; a No leaves every
            ' shared global as it was.
            SOURCE0 = TextBox23.Text
            SOURCE1 = TextBox24.Text
            SC0 = SC0_F8
            TWIN = TWIN_F8
            TWIN_NP = TWIN_NP_F8
            TWIN_KNP = TWIN_KNP_F8
            TWIN_KJK = TWIN_KJK_F8
            TWIN_K = TWIN_K_F8
            TWIN_SC = TWIN_SC_F8
            TWIN_ALD = TWIN_ALD_F8
            TWIN_HOKAKU = TWIN_HOK_F8
            CARLSBAD = CARLSBAD_F8
            FILE_SAVE = 1
            ' NP is set before the loop, and only entries 1 to NP_F8 are copied; shared array
            ' slots above NP_F8 keep their old values.
            NP = NP_F8
            For k = 1 To NP_F8
                IHP(k, 1) = IHP_F8(k, 1)
                IHP(k, 2) = IHP_F8(k, 2)
                IHP(k, 3) = IHP_F8(k, 3)
                D0(k) = D0_F8(k)
                GR(k) = GR_F8(k)
                NP_NAME(k) = NP_NAME_F8(k)
            Next


            ' Only the text before the first "-" is kept, so "4.913-5.405" stores 4.913.
            k = InStr(TextBox10.Text, "-")
            If k = 0 Then AD(1) = CSng(TextBox10.Text) Else AD(1) = CSng(Microsoft.VisualBasic.Left(TextBox10.Text, k - 1))
            k = InStr(TextBox11.Text, "-")
            If k = 0 Then AD(2) = CSng(TextBox11.Text) Else AD(2) = CSng(Microsoft.VisualBasic.Left(TextBox11.Text, k - 1))
            k = InStr(TextBox12.Text, "-")
            If k = 0 Then AD(3) = CSng(TextBox12.Text) Else AD(3) = CSng(Microsoft.VisualBasic.Left(TextBox12.Text, k - 1))
            k = InStr(TextBox7.Text, "-")
            If k = 0 Then AD(4) = CSng(TextBox7.Text) Else AD(4) = CSng(Microsoft.VisualBasic.Left(TextBox7.Text, k - 1))
            k = InStr(TextBox8.Text, "-")
            If k = 0 Then AD(5) = CSng(TextBox8.Text) Else AD(5) = CSng(Microsoft.VisualBasic.Left(TextBox8.Text, k - 1))
            k = InStr(TextBox9.Text, "-")
            If k = 0 Then AD(6) = CSng(TextBox9.Text) Else AD(6) = CSng(Microsoft.VisualBasic.Left(TextBox9.Text, k - 1))
            CCLASS = CLASS_F8
            TITLE = TextBox14.Text

            ' KAN1 is positioned on the last entry, NP, so its entry boxes show that entry's name,
            ' IHP values and D0/GR at four decimals.
            CURRENT_N = NP
            KAN1.TextBox2.Text = NP
            KAN1.TextBox24.Text = NP
            KAN1.TextBox23.Text = CCLASS
            KAN1.TextBox17.Text = NP_NAME(NP)
            KAN1.TextBox11.Text = IHP(NP, 1)
            KAN1.TextBox12.Text = IHP(NP, 2)
            KAN1.TextBox13.Text = IHP(NP, 3)
            KAN1.TextBox10.Text = Format(D0(NP), "##0.0000")
            KAN1.TextBox14.Text = Format(GR(NP), "##0.0000")
            KAN1.TextBox3.Text = TITLE
            KAN1.TextBox4.Text = AD(1)
            KAN1.TextBox5.Text = AD(2)
            KAN1.TextBox6.Text = AD(3)
            KAN1.TextBox7.Text = AD(4)
            KAN1.TextBox8.Text = AD(5)
            KAN1.TextBox9.Text = AD(6)
            KAN1.TextBox15.Text = X_F8
            AXI(1) = KAN1.TextBox15.Text
            KAN1.TextBox18.Text = Y_F8
            AXI(2) = KAN1.TextBox18.Text
            KAN1.TextBox21.Text = Z_F8
            AXI(3) = KAN1.TextBox21.Text
            KAN1.TextBox20.Text = R_F8
            AXI(4) = KAN1.TextBox20.Text
            KAN1.TextBox22.Text = P_F8
            AXI(5) = KAN1.TextBox22.Text
            ' TWIN 0, 1 and 2 show no twin, contact twin and penetration twin; any other value
            ' leaves TextBox28 unchanged.
            Select Case TWIN
                Case 0 : KAN1.TextBox28.Text = "双晶なし"
                Case 1 : KAN1.TextBox28.Text = "接触双晶"
                Case 2 : KAN1.TextBox28.Text = "貫入双晶"
            End Select

            ' For NP = 12 the scroll bar gets Maximum 21 and Value 12; with a LargeChange of 10,
            ' the highest value a user can reach is then 12. An empty list uses 1 for both.
            If NP = 0 Then
                KAN1.VScrollBar1.Maximum = 1
                KAN1.VScrollBar1.Value = 1
            Else
                KAN1.VScrollBar1.Maximum = NP + 9
                KAN1.VScrollBar1.Value = NP
            End If
            KAN1.SUB_INF_PLANE(0)

            ' D0Gr is closed first when FORM5_VISIBLE says it is open, then shown, so it always
            ' ends up visible after an applied close.
            If FORM5_VISIBLE = 1 Then D0Gr.Close()
            D0Gr.Show()
        End If
        LOAD_APP_END = 0

    End Sub

    ''' <summary>
    ''' Escape closes DBSg, drops the DBEg reference and then closes this form, which runs the
    ''' FormClosed handler and its prompt.
    ''' </summary>
    Private Sub Make_Cristal_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                DBSg.Close()
                DBEg = Nothing
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Setting Column to the column already in use flips the sort order, so clicking the same
    ''' header twice reverses the rows.
    ''' </summary>
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles ListView1.ColumnClick
        If Not IsNothing(listViewItemSorter) Then
            listViewItemSorter.Column = e.Column
            ListView1.Sort()
        End If
    End Sub

    ''' <summary>
    ''' An item such as "  3 : abc" puts "3", the trimmed text before the first colon, into both
    ''' TextBox21 and TextBox26; an item with no colon only beeps.
    ''' </summary>
    Private Sub ListBox1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ListBox1.Click
        Dim K As Object
        Dim ZST As Object
        ' Clicking with no item selected gives SelectedIndex -1, and the click is ignored.
        If ListBox1.SelectedIndex < 0 Then Exit Sub
        ZST = ListBox1.Items(ListBox1.SelectedIndex)
        If InStr(ZST, ":") <> 0 Then
            K = InStr(ZST, ":")
            TextBox21.Text = Trim$(Microsoft.VisualBasic.Left(ZST, K - 1))
            TextBox26.Text = Trim$(Microsoft.VisualBasic.Left(ZST, K - 1))
        Else
            Beep()
        End If
    End Sub
End Class

''' <summary>
''' Compares two ListViewItems by the text of one subitem column, in the mode for that column and
''' the current order.
''' </summary>
Public Class ListViewItemComparer
    Implements System.Collections.IComparer
    Private _column As Integer
    Private _order As SortOrder
    Private _mode As ComparerMode
    ''' <summary>
    ''' Optional mode for each column index; when set, it overrides _mode for the column being
    ''' sorted.
    ''' </summary>
    Private _columnModes As ComparerMode()
    Public Enum ComparerMode
        [String] 'アルファベット順に並べかえ
        [Integer] '数値に直してから並べかえ
        [DateTime] '日付に直してから並べかえ
    End Enum
    Public Property Column() As Integer
        Get
            Return _column
        End Get
        Set(ByVal value As Integer)
            ' Ascending and Descending swap when the same column is set again; None stays None.
            If _column = value Then
                If _order = SortOrder.Ascending Then
                    _order = SortOrder.Descending
                ElseIf _order = SortOrder.Descending Then
                    _order = SortOrder.Ascending
                End If
            End If
            _column = value
        End Set
    End Property
    Public Property Order() As SortOrder
        Get
            Return _order
        End Get
        Set(ByVal value As SortOrder)
            _order = value
        End Set
    End Property
    Public Property Mode() As ComparerMode
        Get
            Return _mode
        End Get
        Set(ByVal value As ComparerMode)
            _mode = value
        End Set
    End Property
    Public WriteOnly Property ColumnModes() As ComparerMode()
        Set(ByVal value As ComparerMode())
            _columnModes = value
        End Set
    End Property
    ''' <summary>
    ''' Sets column, order and default mode directly; ColumnModes can still override the mode per
    ''' column.
    ''' </summary>
    Public Sub New(ByVal col As Integer, _
                   ByVal ord As SortOrder, _
                   ByVal cmod As ComparerMode)
        _column = col
        _order = ord
        _mode = cmod
    End Sub
    ''' <summary>
    ''' Defaults to column 0, ascending, compared as text.
    ''' </summary>
    Public Sub New()
        _column = 0
        _order = SortOrder.Ascending
        _mode = ComparerMode.String
    End Sub
    ''' <summary>
    ''' Parse failures in the Integer or DateTime modes are not caught, so they propagate out of
    ''' ListView.Sort.
    ''' </summary>
    Public Function Compare(ByVal x As Object, _
                            ByVal y As Object) As Integer _
        Implements System.Collections.IComparer.Compare
        Dim result As Integer = 0
        'xとyをListViewItemに変換する
        Dim itemx As ListViewItem = DirectCast(x, ListViewItem)
        Dim itemy As ListViewItem = DirectCast(y, ListViewItem)
        'どの列の値で並べ替えるか選択する
        If _columnModes IsNot Nothing AndAlso _
                _columnModes.Length > _column Then
            _mode = _columnModes(_column)
        End If
        Select Case _mode
            Case ComparerMode.String
                '通常の比較(アルファベット順で比較)
                result = [String].Compare(itemx.SubItems(_column).Text, _
                    itemy.SubItems(_column).Text)
            ' For "10" and "3" this returns 7, so 3 sorts before 10, which a text comparison would
            ' reverse.
            Case ComparerMode.[Integer]
                '文字列を数値と見なして比較する
                result = Integer.Parse(itemx.SubItems(_column).Text) _
                    - Integer.Parse(itemy.SubItems(_column).Text)
            Case ComparerMode.[DateTime]
                '日付に直し,DateTime.Compareを使用して比較する
                result = DateTime.Compare( _
                    DateTime.Parse(itemx.SubItems(_column).Text), _
                    DateTime.Parse(itemy.SubItems(_column).Text))
        End Select
        '比較結果を返す
        If _order = SortOrder.Descending Then
            '降順ならば結果を-1倍する
            result = -result
        ElseIf _order = SortOrder.None Then
            ' With SortOrder.None every pair compares equal, so sorting imposes no order.
            result = 0
        End If
        Return result
    End Function
End Class
