' Manages the Make_Cristal form's list of face entries, held in the shared NP_F8 count and the
' parallel IHP_F8, D0_F8, GR_F8 and NP_NAME_F8 arrays. show_data_ListView copies the selected
' ListView row into the lattice and CLASS inputs. Button7 rebuilds the entries through
' Button1_Click, and Button8 resets everything to defaults. Each of these ends by calling
' Button9_Click, which turns the arrays into a summary in ListBox1.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Partial Public Class Make_Cristal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the focused row by fixed column: 2 is the name, 3 the display name, 5 the CLASS, 7 to
    ''' 9 the three lengths and 10 to 12 the three angles. It needs a focused item, or FocusedItem
    ''' is Nothing and the reads fail.
    ''' </summary>
    Sub show_data_ListView(ByVal ListView1 As Object, Optional ByVal PP As Object = "")
        Dim j, snd, k As Object
        Dim MT, TL, haika As String

        CheckBox70.Checked = False : CheckBox71.Checked = False : CheckBox72.Checked = False : CheckBox73.Checked = False : CheckBox74.Checked = False
        CheckBox75.Checked = False : CheckBox76.Checked = False
        CheckBox80.Checked = False : CheckBox81.Checked = False : CheckBox82.Checked = False : CheckBox83.Checked = False : CheckBox84.Checked = False
        CheckBox85.Checked = False : CheckBox86.Checked = False
        CheckBox90.Checked = False : CheckBox91.Checked = False : CheckBox92.Checked = False : CheckBox93.Checked = False : CheckBox94.Checked = False
        CheckBox95.Checked = False
        CheckBox100.Checked = False : CheckBox101.Checked = False : CheckBox102.Checked = False : CheckBox103.Checked = False
        CheckBox110.Checked = False : CheckBox111.Checked = False : CheckBox112.Checked = False : CheckBox113.Checked = False
        CheckBox121.Checked = False : CheckBox122.Checked = False
        CheckBox131.Checked = False : CheckBox132.Checked = False
        CheckBox1.Checked = False : CheckBox2.Checked = False

        TL = Trim(ListView1.FocusedItem.SubItems.Item(2).Text)
        If NP_F8 > 0 Then
            ' MsgBox returns 6 for Yes, so existing entries are kept unless the user confirms.
            ' Only slots 1 to NP_F8 are blanked.
            If VB.MsgBox("現在の面データを削除しますか？", MsgBoxStyle.YesNo, Me.Text) = 6 Then
                For j = 1 To NP_F8
                    IHP_F8(j, 1) = ""
                    IHP_F8(j, 2) = ""
                    IHP_F8(j, 3) = ""
                    D0_F8(j) = ""
                    GR_F8(j) = ""
                    NP_NAME_F8(j) = ""
                Next j
                NP_F8 = 0
                TextBox6.Text = "0"
            End If
        End If
        CLASS_F8 = VB.Trim(ListView1.FocusedItem.SubItems.Item(5).Text)
        ' The class is wrapped in parentheses to match the Select Case labels below. An empty
        ' class gives "()" and skips class_check.
        MT = "(" & CLASS_F8 & ")"
        If CLASS_F8 = "" Then
            VB.MsgBox(TL & " の格子定数とCLASSは未登録です。" & vbCr & "面データ生成時には手動で登録してください。", , Me.Text)
        Else
            class_check(MT)
        End If
        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8
        TextBox10.Text = Trim(ListView1.FocusedItem.SubItems.Item(7).Text)
        haika = Trim(ListView1.FocusedItem.SubItems.Item(8).Text)
        ' A "-" in the second or third length column means the value equals the first length, as
        ' in a cubic or tetragonal cell.
        If haika = "-" Then
            TextBox11.Text = TextBox10.Text
        Else
            TextBox11.Text = haika
        End If
        haika = Trim(ListView1.FocusedItem.SubItems.Item(9).Text)
        If haika = "-" Then
            TextBox12.Text = TextBox10.Text
        Else
            TextBox12.Text = haika
        End If
        haika = Trim(ListView1.FocusedItem.SubItems.Item(10).Text)
        If haika <> "-" Then
            TextBox7.Text = haika
        Else
            TextBox7.Text = "90"
        End If
        haika = Trim(ListView1.FocusedItem.SubItems.Item(11).Text)
        If haika <> "-" Then
            TextBox8.Text = haika
        Else
            TextBox8.Text = "90"
        End If
        haika = Trim(ListView1.FocusedItem.SubItems.Item(12).Text)
        If haika <> "-" Then
            TextBox9.Text = haika
        Else
            ' The hexagonal and trigonal point groups default the third angle to 120; every other
            ' class, and an empty one, gets 90.
            Select Case MT
                Case "(-6)", "(6)", "(6/m)", "(-6m2)", "(6mm)", "(622)", "(6/mmm)", "(3)", "(-3)", "(3m)", "(32)", "(-3m)"
                    TextBox9.Text = "120"
                Case Else
                    TextBox9.Text = "90"
            End Select
        End If
        ' Only one leading zero is removed, so "090" becomes "90", but a bare "0" becomes an empty
        ' string.
        If VB.Left(TextBox7.Text, 1) = "0" Then TextBox7.Text = Mid(TextBox7.Text, 2)
        If VB.Left(TextBox8.Text, 1) = "0" Then TextBox8.Text = Mid(TextBox8.Text, 2)
        If VB.Left(TextBox9.Text, 1) = "0" Then TextBox9.Text = Mid(TextBox9.Text, 2)

        TextBox14.Text = Trim(ListView1.FocusedItem.SubItems.Item(3).Text)
        If (TextBox14.Text = "") Then TextBox14.Text = Trim(ListView1.FocusedItem.SubItems.Item(2).Text)
        TextBox17.Text = VB.Trim(ListView1.FocusedItem.SubItems.Item(3).Text)
        TextBox22.Text = Trim(ListView1.FocusedItem.SubItems.Item(2).Text)
        ' MT is reused to join all six lattice values, so any "-" still present in any of them
        ' triggers the warning.
        MT = TextBox7.Text & TextBox8.Text & TextBox9.Text & TextBox10.Text & TextBox11.Text & TextBox12.Text
        If InStr(MT, "-") > 0 Then VB.MsgBox(TL & " の格子定数には数字以外の文字が含まれています。" & vbCr & "数字のみに修正してください。", , Me.Text)

        ' snd and k are never assigned, so Button9_Click gets Nothing for both arguments.
        Call Button9_Click(snd, k)
        BeepA()

    End Sub

    Private Sub Button6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button6.Click
        ' DoEvents lets pending window messages run while stop_flg is 1, before the input boxes
        ' are cleared.
        stop_flg = 1
        System.Windows.Forms.Application.DoEvents()
        TextBox13.Text = ""
        TextBox1.Text = "" : TextBox2.Text = "" : TextBox3.Text = "" : TextBox20.Text = ""
        TextBox13.Focus()
    End Sub

    ''' <summary>
    ''' Replays the stored entries by loading each one into the input boxes and calling
    ''' Button1_Click. The local buffers have 151 slots, so NP_F8 above 150 raises an index error.
    ''' </summary>
    Private Sub Button7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button7.Click
        Dim a As Object
        Dim j As Object
        Dim hnkm(150) As Object
        Dim hihn(150, 3) As Object
        Dim hond(150) As Object
        Dim hong(150) As Object
        Dim ZT As Object
        FORM8_CHG = 1
        ' FORM8_CHG is already set when this early exit is taken.
        If CLASS_F8 = "" Then VB.MsgBox("ＣＬＡＳＳが正しくありません。", MsgBoxStyle.Information, Me.Text) : Exit Sub
        For j = 1 To NP_F8
            hnkm(j) = NP_NAME_F8(j)
            hihn(j, 1) = IHP_F8(j, 1) : hihn(j, 2) = IHP_F8(j, 2) : hihn(j, 3) = IHP_F8(j, 3)
            hond(j) = D0_F8(j) : hong(j) = GR_F8(j)
        Next j
        ' The arrays are copied into local buffers before NP_F8 is zeroed, so the loop reads a
        ' fixed snapshot whatever Button1_Click does to them.
        a = NP_F8 : NP_F8 = 0
        CheckBox14.Checked = False
        ZT = ""
        For j = 1 To a
            ' Only the first entry of each run of consecutive equal names is replayed. For names
            ' A, A, B, Button1_Click runs twice, for the first A and for B.
            If hnkm(j) <> ZT Then
                TextBox13.Text = hnkm(j) : TextBox20.Text = hihn(j, 1) & " " & hihn(j, 2) & " " & hihn(j, 3)
                TextBox4.Text = hond(j) : TextBox5.Text = hong(j)
                Call Button1_Click(eventSender, eventArgs)
                ZT = hnkm(j)
            End If
        Next j
    End Sub
    Private Sub Button8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button8.Click
        Dim a As Object
        Dim t As Object
        FORM8_CHG = 1
        a = VB.MsgBox("全てのデータを本当に削除しますか？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Me.Text)
        If a = MsgBoxResult.Yes Then
            NP_F8 = 0 : TextBox14.Text = "" : TextBox23.Text = "" : TextBox24.Text = ""
            SC0_F8 = SC0
            TWIN_F8 = 0 : TWIN_NP_F8 = 0 : TWIN_KNP_F8 = "" : TWIN_KJK_F8 = "" : TWIN_K_F8 = 0 : TWIN_SC_F8 = 1 : TWIN_ALD_F8 = 0 : TWIN_HOK_F8 = 0 : CARLSBAD_F8 = 0
            ' AD_F8 is zeroed and then set to the default cell of 1, 1, 1 for lengths and 90, 90,
            ' 90 for angles, which the text boxes below copy.
            For t = 1 To 6
                AD_F8(t) = 0
            Next
            CheckBox70.Checked = False : CheckBox71.Checked = False : CheckBox72.Checked = False : CheckBox73.Checked = False : CheckBox74.Checked = False
            CheckBox75.Checked = False : CheckBox76.Checked = False
            CheckBox80.Checked = False : CheckBox81.Checked = False : CheckBox82.Checked = False : CheckBox83.Checked = False : CheckBox84.Checked = False
            CheckBox85.Checked = False : CheckBox86.Checked = False
            CheckBox90.Checked = False : CheckBox91.Checked = False : CheckBox92.Checked = False : CheckBox93.Checked = False : CheckBox94.Checked = False
            CheckBox95.Checked = False
            CheckBox100.Checked = False : CheckBox101.Checked = False : CheckBox102.Checked = False : CheckBox103.Checked = False
            CheckBox110.Checked = False : CheckBox111.Checked = False : CheckBox112.Checked = False : CheckBox113.Checked = False
            CheckBox121.Checked = False : CheckBox122.Checked = False
            CheckBox131.Checked = False : CheckBox132.Checked = False
            CheckBox1.Checked = False : CheckBox2.Checked = False : CheckBox3.Checked = False : CheckBox4.Checked = False : CheckBox6.Checked = False
            CLASS_F8 = ""
            AD_F8(1) = 1 : AD_F8(2) = 1 : AD_F8(3) = 1 : AD_F8(4) = 90 : AD_F8(5) = 90 : AD_F8(6) = 90
            TextBox1.Text = "" : TextBox2.Text = "" : TextBox3.Text = "" : TextBox4.Text = "1" : TextBox5.Text = "1"
            TextBox13.Text = "" : TextBox18.Text = "" : TextBox20.Text = "" : TextBox21.Text = ""
            TextBox6.Text = NP_F8 : TextBox15.Text = 0
            TextBox10.Text = AD_F8(1) : TextBox11.Text = AD_F8(2) : TextBox12.Text = AD_F8(3)
            TextBox7.Text = AD_F8(4) : TextBox8.Text = AD_F8(5) : TextBox9.Text = AD_F8(6)
            Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8
        End If
        ' The list is redrawn even when the user answers No.
        Call Button9_Click(eventSender, eventArgs)
    End Sub
    ''' <summary>
    ''' Writes one ListBox1 line per run of consecutive equal names, giving the run length and the
    ''' first entry's joined IHP_F8 values. If the same name appears again after a different one, it
    ''' gets a separate line.
    ''' </summary>
    Private Sub Button9_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button9.Click
        Dim j As Object
        Dim NM As Object
        Dim hk As Object
        Dim hk0 As Object
        ListBox1.Items.Clear()
        ListBox1.Items.Add(TextBox14.Text) : ListBox1.Items.Add("")
        ' With Option Strict Off, + on Object joins the three values as text when they hold
        ' strings.
        NM = NP_NAME_F8(1) : hk = 1 : hk0 = IHP_F8(1, 1) + IHP_F8(1, 2) + IHP_F8(1, 3)
        For j = 2 To NP_F8
            If NP_NAME_F8(j) <> NM Then
                ' A run closes at the first differing name, so its length is j - hk. For names A,
                ' A, B, it closes at j = 3 with 3 - 1 = 2. Right pads the count to three
                ' characters.
                ListBox1.Items.Add(NM + "   : " + VB.Right("   " & j - hk, 3) + "面" + " / 代表面 = " + hk0)
                hk0 = IHP_F8(j, 1) + IHP_F8(j, 2) + IHP_F8(j, 3)
                NM = NP_NAME_F8(j) : hk = j
            End If
        Next j
        ' When NP_F8 is 0 no form line is added, only the blank line.
        If NP_F8 > 0 Then ListBox1.Items.Add(NM + "   : " + VB.Right("   " & (NP_F8 - hk) + 1, 3) + "面" + " / 代表面 = " + hk0)
        ListBox1.Items.Add("")
    End Sub


End Class
