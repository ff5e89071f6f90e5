' Edits the entries 1 to NP as groups of consecutive entries. On load, runs of entries that share
' a name are collapsed into the group arrays GR_NAME, GR_FROM, GR_TO, GR_D0, GR_GR and
' GR_H/GR_K/GR_L; for unnamed entries, runs with the same absolute IHP index triple are used
' instead. The vertical scroll bar picks group C_GR: its ValueChanged handler saves the text boxes
' into the old group and then shows the new one. Button1_Click writes the shown group back into
' D0, GR, NP_NAME and, for entries past NP, IHP, and then asks KAN1 and KAN3 to recompute. The
' hold-down buttons loop while GROUP_LOOP is 1, stepping a box value and reapplying on each pass
' until a MouseUp clears the flag. Renaming, swapping and removing entries all change the entry
' arrays first and then rebuild the groups by rerunning the load with FORM5_RELOAD = 1, which
' keeps the graph-mode backups taken on the first load.
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Math
Imports System.Environment

Public Class D0Gr
    ''' <summary>
    ''' SHIFT_KEY is 1 while Shift is held and makes the hold-down buttons step ten times larger.
    ''' BACKUP_TWIN keeps the TWIN value from before the form opened so that closing can put it
    ''' back.
    ''' </summary>
    Dim SHIFT_KEY, CTL_KEY, STOP_FLG, BACKUP_TWIN As Integer

    ''' <summary>
    ''' Runs when the form is first shown. It is also called directly with FORM5_RELOAD = 1 after
    ''' the entry arrays change. Each run rebuilds all groups from entry 1 to NP.
    ''' </summary>
    Private Sub D0Gr_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' フォームをプライマリスクリーンの右上に表示する
        Me.Top = 0
        With System.Windows.Forms.Screen.PrimaryScreen.Bounds
            Me.Left = .Width - Me.Width
        End With

        ' FORM5_1ST stays 1 until the end of this method, so the scroll handlers called below do
        ' not save stale box text over the freshly built groups.
        FORM5_VISIBLE = 1
        FORM5_1ST = 1
        ' TWIN is copied only on the first load or while it is still set. On a reload TWIN was
        ' already cleared by the previous run, so copying it then would lose the value that
        ' closing must restore.
        If FORM5_RELOAD = 0 Or TWIN <> 0 Then BACKUP_TWIN = TWIN
        If TWIN Then TWIN = 0
        ' A Graphic window is created only when KAN3_EXIST is 0; otherwise the existing KAN3 is
        ' shown again.
        If KAN3_EXIST = 0 Then KAN3 = New QuartzVS.Graphic
        KAN3.Show()

        ' Alpha 100 out of 255 makes the panel background partly transparent while keeping its RGB
        ' colour.
        Dim ALPHA
        ALPHA = 100
        Panel6.BackColor = Color.FromArgb(ALPHA, Panel6.BackColor)

        ' Backups are taken only on the first load. By a reload, VMODE_3D and VMODE_2D already
        ' hold 11 and 6, so copying them again would make closing restore these values instead of
        ' the earlier state.
        If FORM5_RELOAD = 0 Then
            'Ｄ0/Gr動作になる前のグラフ状態を保存
            GROUP_FIG_2D = 0
            VMODE_3D_BAK2 = VMODE_3D
            VMODE_2D_BAK2 = VMODE_2D
            VMODE_3D = 11
            VMODE_2D = 6
        End If

        Dim J, CNT, PNT
        ' C_GR = 1 shows the first group. CNT counts the groups found so far, and PNT is the first
        ' entry of the group being collected.
        C_GR = 1
        CNT = 1
        PNT = 1

        ' Indices are stored as absolute values, so entries such as (1,0,0) and (-1,0,0) count as
        ' the same triple.
        GR_H(1) = Abs(IHP(1, 1))
        GR_K(1) = Abs(IHP(1, 2))
        GR_L(1) = Abs(IHP(1, 3))

        For J = 2 To NP

            ' A new group starts at entry J in two cases: the previous entry has a name and J's
            ' name differs, or the previous entry is unnamed and any absolute index differs.
            ' Example: names A, A, B give groups 1–2 and 3. Three unnamed entries (1,1,0),
            ' (-1,1,0), (2,0,0) also give groups 1–2 and 3.
            If ((NP_NAME(J - 1) <> "" And NP_NAME(J) <> NP_NAME(J - 1)) Or (NP_NAME(J - 1) = "" And (Abs(IHP(J, 1)) <> Abs(IHP(J - 1, 1)) Or Abs(IHP(J, 2)) <> Abs(IHP(J - 1, 2)) Or Abs(IHP(J, 3)) <> Abs(IHP(J - 1, 3))))) Then
                GR_NAME(CNT) = NP_NAME(J - 1)
                GR_FROM(CNT) = PNT
                GR_TO(CNT) = J - 1
                ' The group's D0 and GR are taken from its last entry, J - 1, not its first.
                GR_D0(CNT) = D0(J - 1)

                GR_GR(CNT) = GR(J - 1)
                PNT = J
                CNT = CNT + 1
                ' The index values of the new group are seeded from its first entry, J.
                GR_H(CNT) = Abs(IHP(J, 1))
                GR_K(CNT) = Abs(IHP(J, 2))
                GR_L(CNT) = Abs(IHP(J, 3))
            Else
                ' Within one named group, an index that differs from the previous entry's becomes
                ' "*". Example: entries A (1,0,0) then A (0,1,0) leave the group with "*", "*", 0.
                ' Only neighbours are compared, and nothing resets a "*", so a value that changes
                ' and changes back still ends as "*".
                If Abs(IHP(J, 1)) <> Abs(IHP(J - 1, 1)) Then GR_H(CNT) = "*"
                If Abs(IHP(J, 2)) <> Abs(IHP(J - 1, 2)) Then GR_K(CNT) = "*"
                If Abs(IHP(J, 3)) <> Abs(IHP(J - 1, 3)) Then GR_L(CNT) = "*"
            End If
        Next J

        ' After the loop J is NP + 1, so J - 1 is the last entry and this closes the final group.
        ' With NP = 1 the loop does not run, J stays 2, and the single entry forms group 1.
        GR_NAME(CNT) = NP_NAME(J - 1)
        GR_FROM(CNT) = PNT
        GR_TO(CNT) = J - 1
        GR_D0(CNT) = D0(J - 1)
        GR_GR(CNT) = GR(J - 1)
        GR_SUM = CNT

        ' Maximum is GR_SUM + 9 because a scroll bar can only be moved to Maximum - LargeChange +
        ' 1, which with a LargeChange of 10 is GR_SUM.
        VScrollBar1.Minimum = 1
        VScrollBar1.Maximum = GR_SUM + 9
        VScrollBar1.Value = C_GR

        ' Called directly because assigning a Value equal to the current one raises no
        ' ValueChanged; this fills the boxes for group 1.
        VScrollBar1_ValueChanged(sender, e)

        ' On a reload the boxes are filled again for group C_GR, which is 1 at this point.
        If FORM5_RELOAD = 1 Then
            TextBox9.Text = C_GR & " /" & GR_SUM
            TextBox5.Text = GR_NAME(C_GR)
            TextBox1.Text = GR_FROM(C_GR)
            TextBox4.Text = GR_TO(C_GR)
            TextBox2.Text = Format(GR_D0(C_GR), "###0.0000")
            TextBox3.Text = Format(GR_GR(C_GR), "###0.0000")
        End If
        ' Both flags are cleared only now. Later scroll changes then save box edits again, and a
        ' later open runs as a first load.
        FORM5_RELOAD = 0
        FORM5_1ST = 0

        ' The same LargeChange reasoning as the vertical bar applies: TM + 9 lets the bar reach
        ' TM. The value is set and the handler called directly, so GROUP_TIME and the label match
        ' even when the value did not change.
        HScrollBar1.Minimum = TI
        HScrollBar1.Maximum = TM + 9
        GROUP_TIME = TM
        HScrollBar1.Value = GROUP_TIME
        HScrollBar1_ValueChanged(sender, e)

    End Sub

    ''' <summary>
    ''' Saves the shown group's boxes, with the same empty-box defaults as elsewhere, then restores
    ''' TWIN and the graph modes saved on the first load.
    ''' </summary>
    Private Sub D0Gr_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        TWIN = BACKUP_TWIN
        GR_NAME(C_GR) = TextBox5.Text

        If TextBox1.Text <> "" Then
            GR_FROM(C_GR) = TextBox1.Text
        Else
            GR_FROM(C_GR) = 0
        End If
        If TextBox4.Text <> "" Then
            GR_TO(C_GR) = TextBox4.Text
        Else
            GR_TO(C_GR) = 0
        End If

        If TextBox2.Text <> "" Then
            GR_D0(C_GR) = TextBox2.Text
        Else
            GR_D0(C_GR) = 0
        End If

        If TextBox3.Text <> "" Then
            GR_GR(C_GR) = TextBox3.Text
        Else
            GR_GR(C_GR) = 0
        End If

        If TextBox6.Text <> "" Then
            GR_H(C_GR) = TextBox6.Text
        Else
            GR_H(C_GR) = "*"
        End If

        If TextBox7.Text <> "" Then
            GR_K(C_GR) = TextBox7.Text
        Else
            GR_K(C_GR) = "*"
        End If

        If TextBox8.Text <> "" Then
            GR_L(C_GR) = TextBox8.Text
        Else
            GR_L(C_GR) = "*"
        End If

        'Ｄ0/Ｇｒ動作前のグラフ状態に戻す
        VMODE_3D = VMODE_3D_BAK2
        VMODE_2D = VMODE_2D_BAK2

        FORM5_VISIBLE = 0
        DRAWING = 0
    End Sub

    ''' <summary>
    ''' Escape closes the form, which runs the closing save. Shift and Control only raise flags; the
    ''' hold-down buttons read SHIFT_KEY at the moment they are pressed.
    ''' </summary>
    Private Sub D0Gr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape : Me.Close()
            Case Keys.ShiftKey : SHIFT_KEY = 1
            Case Keys.ControlKey : CTL_KEY = 1
        End Select
    End Sub

    ''' <summary>
    ''' Any key release clears both flags, not only a release of Shift or Control.
    ''' </summary>
    Private Sub D0Gr_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        SHIFT_KEY = 0
        CTL_KEY = 0
    End Sub

    ''' <summary>
    ''' Applies the shown group to its entries and recomputes. Callers read FMT_ERR afterwards: it
    ''' is 1 when there are no groups or FROM/TO is invalid, and in those cases nothing is written
    ''' to the entry arrays.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim CNT(80) As Integer

        If GR_SUM <= 0 Then
            MsgBox("グループデータが有りません。", MsgBoxStyle.OkOnly, Me.Text)
            FMT_ERR = 1
            Exit Sub
        End If

        ' The boxes are committed to group C_GR first, so the range check and the writes below use
        ' what is on screen.
        GR_NAME(C_GR) = TextBox5.Text

        If TextBox1.Text <> "" Then
            GR_FROM(C_GR) = TextBox1.Text
        Else
            GR_FROM(C_GR) = 0
        End If
        If TextBox4.Text <> "" Then
            GR_TO(C_GR) = TextBox4.Text
        Else
            GR_TO(C_GR) = 0
        End If

        If TextBox2.Text <> "" Then
            GR_D0(C_GR) = TextBox2.Text
        Else
            GR_D0(C_GR) = 0
        End If

        If TextBox3.Text <> "" Then
            GR_GR(C_GR) = TextBox3.Text
        Else
            GR_GR(C_GR) = 0
        End If

        If TextBox6.Text <> "" Then
            GR_H(C_GR) = TextBox6.Text
        Else
            GR_H(C_GR) = "*"
        End If

        If TextBox7.Text <> "" Then
            GR_K(C_GR) = TextBox7.Text
        Else
            GR_K(C_GR) = "*"
        End If

        If TextBox8.Text <> "" Then
            GR_L(C_GR) = TextBox8.Text
        Else
            GR_L(C_GR) = "*"
        End If

        ' FROM and TO must both be at least 1, with FROM <= TO. An empty box became 0 above and so
        ' fails. Example: FROM 5 with TO 3 is rejected.
        FMT_ERR = 0
        If GR_FROM(C_GR) < 1 Then FMT_ERR = 1
        If GR_TO(C_GR) < 1 Then FMT_ERR = 1
        If GR_FROM(C_GR) > GR_TO(C_GR) Then FMT_ERR = 1

        If FMT_ERR Then
            MsgBox("ＦＲＯＭ／ＴＯの範囲が間違っています。面グループ番号＝ " & C_GR, MsgBoxStyle.OkOnly, Me.Text)
            Exit Sub
        End If

        'グループデータのｈｋｌパラメータを元に、面データのｈｋｌパラメータを編集作り直しする
        If GR_TO(GR_SUM) > NP Then
            ' The check uses the last group's TO. Raising the KAN1 bar's maximum first lets that
            ' bar be set to entry numbers beyond NP in the loop below.
            KAN1.VScrollBar1.Maximum = GR_TO(GR_SUM) + 9
        End If

        Dim CUR_GR, C_NP, CV
        CUR_GR = C_GR
        CV = 0
        ' Every entry from FROM to TO gets the group's D0, GR and name. The KAN1 boxes and bar are
        ' updated on each pass, so they end up showing entry TO.
        For C_NP = GR_FROM(CUR_GR) To GR_TO(CUR_GR)

            D0(C_NP) = GR_D0(CUR_GR)

            KAN1.TextBox10.Text = GR_D0(CUR_GR)

            GR(C_NP) = GR_GR(CUR_GR)

            KAN1.TextBox14.Text = GR_GR(CUR_GR)

            NP_NAME(C_NP) = GR_NAME(CUR_GR)
            KAN1.TextBox17.Text = GR_NAME(CUR_GR)
            KAN1.TextBox24.Text = C_NP
            KAN1.VScrollBar1.Value = C_NP

            ' Index values are written only to entries past the current NP; entries up to NP keep
            ' theirs even when the group shows a value. Each of h, k and l is skipped when it is
            ' "*" or empty.
            If C_NP > NP Then

                If GR_H(CUR_GR) <> "" And GR_H(CUR_GR) <> "*" Then
                    IHP(C_NP, 1) = CInt(GR_H(CUR_GR))
                    KAN1.TextBox11.Text = CInt(GR_H(CUR_GR))
                End If
                If GR_K(CUR_GR) <> "" And GR_K(CUR_GR) <> "*" Then
                    IHP(C_NP, 2) = CInt(GR_K(CUR_GR))
                    KAN1.TextBox12.Text = CInt(GR_K(CUR_GR))
                End If
                If GR_L(CUR_GR) <> "" And GR_L(CUR_GR) <> "*" Then
                    IHP(C_NP, 3) = CInt(GR_L(CUR_GR))
                    KAN1.TextBox13.Text = CInt(GR_L(CUR_GR))
                End If

            End If

        Next C_NP

        ' When the last group reaches past NP, NP grows to that TO, the user is told to check the
        ' new index values, and the form is closed.
        If GR_TO(GR_SUM) > NP Then
            NP = GR_TO(GR_SUM)
            KAN1.TextBox2.Text = GR_TO(GR_SUM)
            MsgBox("面数が追加され、グループデータのｈｋｌパラメータを元に、面データのｈｋｌパラメータを作成しました。" & vbCrLf & "制御パネルに戻って、ｈｋｌパラメータをチェックしてください。", MsgBoxStyle.OkOnly, Me.Text)
            Me.Close()
        End If

        ' Recomputation runs after all entry writes, so KAN1.SUB_RECIP and KAN3.GetCD_CALC(2) see
        ' the new values.
        KAN1.SUB_RECIP()

        KAN3.GetCD_CALC(2)

        ' FILE_SAVE is set only on the success path; both error exits above leave it unchanged.
        FILE_SAVE = 1
    End Sub

    ''' <summary>
    ''' Reloads data from the last opened file and rebuilds the groups. Nothing happens when
    ''' OPEN_FDN is empty or SUB_LOAD_DATA(1) returns nonzero.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        If OPEN_FDN = "" Then
            MsgBox("まだ一度もファイルを開いていません", MsgBoxStyle.OkOnly, Me.Text)
            Exit Sub
        End If

        If KAN1.SUB_LOAD_DATA(1) = 0 Then
            VMODE_3D = 11 : VMODE_2D = 6 'GetCD_CALC(0) が初期化したＤ0/Ｇｒ動作のグラフ状態に戻す
            KAN1.SUB_RECIP()
            KAN1.SUB_INF_PLANE(1)
            ' FORM5_RELOAD = 1 makes the load keep the graph-mode backups from when the form first
            ' opened and refill the boxes.
            FORM5_RELOAD = 1
            D0Gr_Load(sender, e)
            ' The figure is redrawn only when KAN3 is visible, in the mode chosen by GROUP_FIG_2D:
            ' 0 gives UNFOLD_MODE 0, and 1 gives UNFOLD_MODE 1.
            If KAN3.Visible Then
                If GROUP_FIG_2D = 0 Then
                    UNFOLD_MODE = 0
                    KAN3.display()
                Else
                    UNFOLD_MODE = 1
                    KAN3.display()
                End If
                UNFOLD_BUSY = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles GROUP_FIG_2D between 0 and 1, applies the shown group, and redraws in the matching
    ''' UNFOLD_MODE. When the apply fails, the toggle stays but no redraw is made.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        If GROUP_FIG_2D = 1 Then GROUP_FIG_2D = 0 Else GROUP_FIG_2D = 1

        Button1_Click(sender, e)
        If FMT_ERR = 1 Then Exit Sub

        If GROUP_FIG_2D = 0 Then
            UNFOLD_MODE = 0
            KAN3.display()
        Else
            UNFOLD_MODE = 1
            KAN3.display()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Applies the shown group and then shows and redraws the graphic window, creating it when
    ''' KAN3_EXIST is 0.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Button1_Click(sender, e)
        If FMT_ERR = 1 Then Exit Sub

        If KAN3_EXIST = 0 Then KAN3 = New QuartzVS.Graphic
        KAN3.Show()
        If GROUP_FIG_2D = 0 Then
            UNFOLD_MODE = 0
            KAN3.display()
        Else
            UNFOLD_MODE = 1
            KAN3.display()
        End If
    End Sub

    ''' <summary>
    ''' Hold-down loop: while GROUP_LOOP is 1, it adds a step to GR of every group whose h is a
    ''' number other than 0, applies each one, and redraws once per pass. Shift at press time gives
    ''' a step of 0.1, otherwise 0.01. Example: with Gr 1.2000 and no Shift, the box reads 1.2300
    ''' after three passes.
    ''' </summary>
    Private Sub Button12_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button12.MouseDown
        Dim I, VAL1

        GROUP_LOOP = 1

        If SHIFT_KEY = 1 Then
            VAL1 = 0.1
        Else
            VAL1 = 0.01
        End If

        ' DoEvents lets the MouseUp handler run and set GROUP_LOOP to 0. The flag is checked at
        ' the start of each pass and again before each apply, and leaving through Exit Do still
        ' sets FILE_SAVE.
        Do
            Application.DoEvents()
            If GROUP_LOOP = 0 Then Exit Do
            For I = 1 To GR_SUM
                ' The "*" test is a separate outer If because VB's And does not short-circuit, and
                ' comparing "*" with 0 would try to convert "*" to a number.
                If GR_H(I) <> "*" Then
                    If GR_H(I) <> 0 Then
                        ' Moving the bar and calling ValueChanged saves the previous group's boxes
                        ' and loads group I, so the step is added to group I's own GR.
                        VScrollBar1.Value = I
                        VScrollBar1_ValueChanged(sender, e)
                        ' The box text is converted to a number before VAL1 is added, and Format
                        ' rounds the result back to four decimals.
                        TextBox3.Text = Format(TextBox3.Text + VAL1, "###0.0000")
                        Application.DoEvents()
                        If GROUP_LOOP = 0 Then Exit Do
                        Button1_Click(sender, e)
                        ' A failed apply ends the whole hold at once, with no redraw and no
                        ' FILE_SAVE.
                        If FMT_ERR = 1 Then Exit Sub
                    End If
                End If
            Next I
            If GROUP_FIG_2D = 0 Then
                UNFOLD_MODE = 0
                KAN3.display()
            Else
                UNFOLD_MODE = 1
                KAN3.display()
            End If

            Me.Focus()
            Application.DoEvents()

        Loop While GROUP_LOOP
        FILE_SAVE = 1
    End Sub

    Private Sub Button12_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button12.MouseUp
        GROUP_LOOP = 0
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Works like the h increase loop but subtracts the step. A result below 0 is set to 0.0000
    ''' with a beep, and that 0 is then applied.
    ''' </summary>
    Private Sub Button13_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button13.MouseDown

        Dim I, VAL1

        GROUP_LOOP = 1

        If SHIFT_KEY = 1 Then
            VAL1 = 0.1
        Else
            VAL1 = 0.01
        End If

        Do
            Application.DoEvents()
            If GROUP_LOOP = 0 Then Exit Do
            For I = 1 To GR_SUM
                If GR_H(I) <> "*" Then
                    If GR_H(I) <> 0 Then
                        VScrollBar1.Value = I
                        VScrollBar1_ValueChanged(sender, e)
                        TextBox3.Text = Format(TextBox3.Text - VAL1, "###0.0000")
                        ' Example: 0.0050 minus 0.01 gives -0.0050, which is replaced by 0.0000.
                        If TextBox3.Text < 0 Then
                            TextBox3.Text = Format(0, "###0.0000")
                            BeepB()
                        End If
                        Application.DoEvents()
                        If GROUP_LOOP = 0 Then Exit Do
                        Button1_Click(sender, e)
                        If FMT_ERR = 1 Then Exit Sub
                    End If
                End If
            Next I
            If GROUP_FIG_2D = 0 Then
                UNFOLD_MODE = 0
                KAN3.display()
            Else
                UNFOLD_MODE = 1
                KAN3.display()
            End If

            Me.Focus()
            Application.DoEvents()

        Loop While GROUP_LOOP
        FILE_SAVE = 1
    End Sub

    Private Sub Button13_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button13.MouseUp
        GROUP_LOOP = 0
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Same as the h increase loop, but groups are selected by k instead of h.
    ''' </summary>
    Private Sub Button14_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button14.MouseDown

        Dim I, VAL1

        GROUP_LOOP = 1

        If SHIFT_KEY = 1 Then
            VAL1 = 0.1
        Else
            VAL1 = 0.01
        End If

        Do
            Application.DoEvents()
            If GROUP_LOOP = 0 Then Exit Do
            For I = 1 To GR_SUM
                If GR_K(I) <> "*" Then
                    If GR_K(I) <> 0 Then
                        VScrollBar1.Value = I
                        VScrollBar1_ValueChanged(sender, e)
                        TextBox3.Text = Format(TextBox3.Text + VAL1, "###0.0000")
                        Application.DoEvents()
                        If GROUP_LOOP = 0 Then Exit Do
                        Button1_Click(sender, e)
                        If FMT_ERR = 1 Then Exit Sub
                    End If
                End If
            Next I

            If GROUP_FIG_2D = 0 Then
                UNFOLD_MODE = 0
                KAN3.display()
            Else
                UNFOLD_MODE = 1
                KAN3.display()
            End If

            Me.Focus()
            Application.DoEvents()

        Loop While GROUP_LOOP
        FILE_SAVE = 1
    End Sub

    Private Sub Button14_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button14.MouseUp
        GROUP_LOOP = 0
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Decreases GR for groups whose k is a number other than 0, clamping at 0.
    ''' </summary>
    Private Sub Button15_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button15.MouseDown

        Dim I, VAL1

        GROUP_LOOP = 1

        If SHIFT_KEY = 1 Then
            VAL1 = 0.1
        Else
            VAL1 = 0.01
        End If

        Do
            Application.DoEvents()
            If GROUP_LOOP = 0 Then Exit Do
            For I = 1 To GR_SUM
                If GR_K(I) <> "*" Then
                    If GR_K(I) <> 0 Then
                        VScrollBar1.Value = I
                        VScrollBar1_ValueChanged(sender, e)
                        TextBox3.Text = Format(TextBox3.Text - VAL1, "###0.0000")
                        If TextBox3.Text < 0 Then
                            TextBox3.Text = Format(0, "###0.0000")
                            BeepB()
                        End If
                        Application.DoEvents()
                        If GROUP_LOOP = 0 Then Exit Do
                        Button1_Click(sender, e)
                        If FMT_ERR = 1 Then Exit Sub
                    End If
                End If

            Next I
            If GROUP_FIG_2D = 0 Then
                UNFOLD_MODE = 0
                KAN3.display()
            Else
                UNFOLD_MODE = 1
                KAN3.display()
            End If

            Me.Focus()
            Application.DoEvents()

        Loop While GROUP_LOOP
        FILE_SAVE = 1
    End Sub

    Private Sub Button15_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button15.MouseUp
        GROUP_LOOP = 0
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Increases GR for groups whose l is a number other than 0.
    ''' </summary>
    Private Sub Button4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button4.MouseDown

        Dim I, VAL1

        GROUP_LOOP = 1

        If SHIFT_KEY = 1 Then
            VAL1 = 0.1
        Else
            VAL1 = 0.01
        End If

        Do
            Application.DoEvents()
            If GROUP_LOOP = 0 Then Exit Do
            For I = 1 To GR_SUM
                If GR_L(I) <> "*" Then
                    If GR_L(I) <> 0 Then
                        VScrollBar1.Value = I
                        VScrollBar1_ValueChanged(sender, e)
                        TextBox3.Text = Format(TextBox3.Text + VAL1, "###0.0000")
                        Application.DoEvents()
                        If GROUP_LOOP = 0 Then Exit Do
                        Button1_Click(sender, e)
                        If FMT_ERR = 1 Then Exit Sub
                    End If
                End If

            Next I
            If GROUP_FIG_2D = 0 Then
                UNFOLD_MODE = 0
                KAN3.display()
            Else
                UNFOLD_MODE = 1
                KAN3.display()

            End If

            Me.Focus()
            Application.DoEvents()

        Loop While GROUP_LOOP
        FILE_SAVE = 1
    End Sub

    Private Sub Button4_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button4.MouseUp
        GROUP_LOOP = 0
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Decreases GR for groups whose l is a number other than 0, clamping at 0.
    ''' </summary>
    Private Sub Button5_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button5.MouseDown

        Dim I, VAL1

        GROUP_LOOP = 1

        If SHIFT_KEY = 1 Then
            VAL1 = 0.1
        Else
            VAL1 = 0.01
        End If

        Do
            Application.DoEvents()
            If GROUP_LOOP = 0 Then Exit Do
            For I = 1 To GR_SUM
                If GR_L(I) <> "*" Then
                    If GR_L(I) <> 0 Then
                        VScrollBar1.Value = I
                        VScrollBar1_ValueChanged(sender, e)
                        TextBox3.Text = Format(TextBox3.Text - VAL1, "###0.0000")
                        If TextBox3.Text < 0 Then
                            TextBox3.Text = Format(0, "###0.0000")
                            BeepB()
                        End If
                        Application.DoEvents()
                        If GROUP_LOOP = 0 Then Exit Do
                        Button1_Click(sender, e)
                        If FMT_ERR = 1 Then Exit Sub
                    End If
                End If
            Next I
            If GROUP_FIG_2D = 0 Then
                UNFOLD_MODE = 0
                KAN3.display()
            Else
                KAN3.display()
                UNFOLD_MODE = 1
                KAN3.display()
            End If

            Me.Focus()
            Application.DoEvents()

        Loop While GROUP_LOOP
        FILE_SAVE = 1
    End Sub

    Private Sub Button5_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button5.MouseUp
        GROUP_LOOP = 0
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Steps only the shown group's GR down, with finer steps of 0.001, or 0.01 with Shift. It
    ''' clamps at 0 and applies on each pass.
    ''' </summary>
    Private Sub Button6_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button6.MouseDown

        Dim VAL1

        GROUP_LOOP = 1

        If SHIFT_KEY = 1 Then
            VAL1 = 0.01
        Else
            VAL1 = 0.001
        End If

        Do

            Application.DoEvents()
            If GROUP_LOOP = 0 Then Exit Do
            TextBox3.Text = Format(TextBox3.Text - VAL1, "###0.0000")
            If TextBox3.Text < 0 Then
                TextBox3.Text = Format(0, "###0.0000")
                BeepB()
            End If
            Button1_Click(sender, e)
            If FMT_ERR = 1 Then Exit Sub

            If GROUP_FIG_2D = 0 Then
                UNFOLD_MODE = 0
                KAN3.display()
            Else
                UNFOLD_MODE = 1
                KAN3.display()
            End If

            Me.Focus()
            Application.DoEvents()

        Loop While GROUP_LOOP
        FILE_SAVE = 1
    End Sub

    Private Sub Button6_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button6.MouseUp
        GROUP_LOOP = 0
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Fine increase of only the shown group's GR, by 0.001, or 0.01 with Shift.
    ''' </summary>
    Private Sub Button7_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button7.MouseDown
        Dim VAL1

        GROUP_LOOP = 1

        If SHIFT_KEY = 1 Then
            VAL1 = 0.01
        Else
            VAL1 = 0.001
        End If

        Do

            Application.DoEvents()
            If GROUP_LOOP = 0 Then Exit Do
            TextBox3.Text = Format(TextBox3.Text + VAL1, "###0.0000")

            Button1_Click(sender, e)
            If FMT_ERR = 1 Then Exit Sub

            If GROUP_FIG_2D = 0 Then
                UNFOLD_MODE = 0
                KAN3.display()
            Else
                UNFOLD_MODE = 1
                KAN3.display()
            End If

            Me.Focus()
            Application.DoEvents()

        Loop While GROUP_LOOP
        FILE_SAVE = 1
    End Sub

    Private Sub Button7_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button7.MouseUp
        GROUP_LOOP = 0
    End Sub

    ''' <summary>
    ''' Steps the shown group's D0 down by 0.01, or 0.1 with Shift, clamping at 0.
    ''' </summary>
    Private Sub Button8_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button8.MouseDown

        Dim VAL1

        GROUP_LOOP = 1

        If SHIFT_KEY = 1 Then
            VAL1 = 0.1
        Else
            VAL1 = 0.01
        End If

        Do

            Application.DoEvents()
            If GROUP_LOOP = 0 Then Exit Do
            TextBox2.Text = Format(TextBox2.Text - VAL1, "###0.0000")
            If TextBox2.Text < 0 Then
                TextBox2.Text = Format(0, "###0.0000")
                BeepB()
            End If

            Button1_Click(sender, e)
            If FMT_ERR = 1 Then Exit Sub

            If GROUP_FIG_2D = 0 Then
                UNFOLD_MODE = 0
                KAN3.display()
            Else
                UNFOLD_MODE = 1
                KAN3.display()
            End If

            Me.Focus()
            Application.DoEvents()

        Loop While GROUP_LOOP
        FILE_SAVE = 1
    End Sub

    Private Sub Button8_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button8.MouseUp
        GROUP_LOOP = 0
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Steps the shown group's D0 up by 0.01, or 0.1 with Shift.
    ''' </summary>
    Private Sub Button9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button9.MouseDown
        Dim VAL1

        GROUP_LOOP = 1

        If SHIFT_KEY = 1 Then
            VAL1 = 0.1
        Else
            VAL1 = 0.01
        End If

        Do

            Application.DoEvents()
            If GROUP_LOOP = 0 Then Exit Do
            TextBox2.Text = Format(TextBox2.Text + VAL1, "###0.0000")

            Button1_Click(sender, e)
            If FMT_ERR = 1 Then Exit Sub

            If GROUP_FIG_2D = 0 Then
                UNFOLD_MODE = 0
                KAN3.display()
            Else
                UNFOLD_MODE = 1
                KAN3.display()
            End If

            Me.Focus()
            Application.DoEvents()

        Loop While GROUP_LOOP
        FILE_SAVE = 1
    End Sub

    Private Sub Button9_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button9.MouseUp
        GROUP_LOOP = 0
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The order of steps matters: GetCD_CALC(1) runs first, then the shown group is applied and
    ''' drawn, then entries without matched lines are removed, and finally the KAN1 panel is
    ''' reinitialised.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        If KAN3_EXIST = 0 Then KAN3 = New QuartzVS.Graphic
        KAN3.Show()
        KAN3.GetCD_CALC(1)
        Button3_Click(sender, e)
        Delete_InactiveMenGr()
        KAN1.SUB_PANEL_INIT()
    End Sub
    ''' <summary>
    ''' Keeps only entries with at least one matched line. For each entry i, every line j is
    ''' checked: a line counts when its endpoints L1(j) and L2(j) together match two of the entry's
    ''' vertices NOC(i, 1..NNCP(i)), with each coordinate's squared difference below EPS2. Matched
    ''' line numbers go to NOL(i, ...), and their count goes to NOL_MAX(i).
    ''' </summary>
    Public Sub Delete_InactiveMenGr() '出現していない面グループの削除
        If NP = 0 Then
            MsgBox("面データが有りません。", MsgBoxStyle.OkOnly, Me.Text)
            Exit Sub
        End If

        Dim i, j, npz, k1, k2, m_krl, cnt_n, krl(,), len, k3, Y, Z,
            GR_D02(), GR_GR2(), GR_NAME2()

        Dim X

        '出現している面z_OK
        For i = 1 To NP
            ' NOL_MAX(i) is reset before counting, so an entry with no matched line ends at 0 and
            ' is dropped below.
            cnt_n = 0 : NOL_MAX(i) = 0
            For j = 1 To NL
                k1 = L1(j) : k2 = L2(j)
                X1 = SXC(k1, 1) : Y1 = SXC(k1, 2) : Z1 = SXC(k1, 3)
                X2 = SXC(k2, 1) : Y2 = SXC(k2, 2) : Z2 = SXC(k2, 3)
                m_krl = 0
                For k3 = 1 To NNCP(i)
                    npz = NOC(i, k3) : X = SXC(npz, 1) : Y = SXC(npz, 2) : Z = SXC(npz, 3)

                    ' A vertex that matches an endpoint has its X and Y set exactly to that
                    ' endpoint's values; Z is left as is. m_krl counts matches, so a line is
                    ' recorded only when exactly two matches occur across the vertices.
                    If ((X - X1) ^ 2 < EPS2 And (Y - Y1) ^ 2 < EPS2 And (Z - Z1) ^ 2 < EPS2) Then SXC(npz, 1) = SXC(k1, 1) : SXC(npz, 2) = SXC(k1, 2) : m_krl = m_krl + 1
                    If ((X - X2) ^ 2 < EPS2 And (Y - Y2) ^ 2 < EPS2 And (Z - Z2) ^ 2 < EPS2) Then SXC(npz, 1) = SXC(k2, 1) : SXC(npz, 2) = SXC(k2, 2) : m_krl = m_krl + 1

                Next k3

                If m_krl = 2 Then
                    cnt_n = cnt_n + 1 : NOL(i, cnt_n) = j : NOL_MAX(i) = cnt_n
                End If
            Next j
        Next i


        '出現していない面除外
        ReDim krl(150, 3), GR_D02(150), GR_GR2(150), GR_NAME2(150)

        ' Surviving entries are copied in order into scratch arrays sized 150, then back over
        ' entries 1 to len. Example: NOL_MAX values of 3, 0, 5, 2 keep entries 1, 3 and 4 as new
        ' entries 1, 2 and 3, and NP becomes 3.
        len = 0
        For i = 1 To NP
            If NOL_MAX(i) > 0 Then
                len = len + 1

                krl(len, 1) = IHP(i, 1) : krl(len, 2) = IHP(i, 2) : krl(len, 3) = IHP(i, 3)

                GR_D02(len) = D0(i) : GR_GR2(len) = GR(i) : GR_NAME2(len) = NP_NAME(i)

            End If
        Next i

        ' When nothing was dropped, the entry arrays are left untouched and a message is shown;
        ' the groups are still rebuilt below.
        If NP = len Then
            MsgBox("該当する面データが有りません。", MsgBoxStyle.Information, Me.Text)
        Else
            NP = len

            If NP > 0 Then
                For i = 1 To len
                    IHP(i, 1) = krl(i, 1) : IHP(i, 2) = krl(i, 2) : IHP(i, 3) = krl(i, 3)

                    D0(i) = GR_D02(i) : GR(i) = GR_GR2(i) : NP_NAME(i) = GR_NAME2(i)

                Next i
            End If

        End If


        ' Rebuilds the groups from the shortened entries, then applies group 1 and redraws.
        FORM5_RELOAD = 1

        D0Gr_Load(Nothing, Nothing)
        Button3_Click(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' GROUP_TIME follows the horizontal bar, and the label shows its value.
    ''' </summary>
    Private Sub HScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollBar1.ValueChanged
        GROUP_TIME = HScrollBar1.Value
        Label24.Text = GROUP_TIME
    End Sub

    ''' <summary>
    ''' Any key in the position box only beeps; its text is set by the scroll handler.
    ''' </summary>
    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        BeepB()
    End Sub

    Private Sub VScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar1.Scroll
        ' Scroll comes before the bar's value moves, so ValueChanged saves the boxes into the
        ' group still shown; the value change that follows then shows the group at the bar.
        VScrollBar1_ValueChanged(sender, e)
    End Sub

    Private Sub VScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrollBar1.ValueChanged

        ' Saves the boxes into the group C_GR still points at, before C_GR moves. Reversing the
        ' order would write one group's edits into another. Skipped during load, so box text from
        ' before a reload is not written over the rebuilt groups.
        ' As on closing, empty FROM, TO, D0 and Gr become 0 and empty indices "*".
        If FORM5_1ST = 0 And GR_SUM > 0 Then
            GR_NAME(C_GR) = TextBox5.Text
            If TextBox1.Text <> "" Then GR_FROM(C_GR) = TextBox1.Text Else GR_FROM(C_GR) = 0
            If TextBox4.Text <> "" Then GR_TO(C_GR) = TextBox4.Text Else GR_TO(C_GR) = 0
            If TextBox2.Text <> "" Then GR_D0(C_GR) = TextBox2.Text Else GR_D0(C_GR) = 0
            If TextBox3.Text <> "" Then GR_GR(C_GR) = TextBox3.Text Else GR_GR(C_GR) = 0
            If TextBox6.Text <> "" Then GR_H(C_GR) = TextBox6.Text Else GR_H(C_GR) = "*"
            If TextBox7.Text <> "" Then GR_K(C_GR) = TextBox7.Text Else GR_K(C_GR) = "*"
            If TextBox8.Text <> "" Then GR_L(C_GR) = TextBox8.Text Else GR_L(C_GR) = "*"
        End If

        C_GR = VScrollBar1.Value
        ' A bar value of 0 leaves C_GR at 0, and the Else branch blanks every box and shows 0 / 0.
        If C_GR > 0 Then
            TextBox9.Text = C_GR & " / " & GR_SUM

            TextBox5.Text = GR_NAME(C_GR)

            TextBox1.Text = GR_FROM(C_GR)

            TextBox4.Text = GR_TO(C_GR)

            TextBox2.Text = Format(GR_D0(C_GR), "###0.0000")

            TextBox3.Text = Format(GR_GR(C_GR), "###0.0000")

            TextBox6.Text = GR_H(C_GR)

            TextBox7.Text = GR_K(C_GR)

            TextBox8.Text = GR_L(C_GR)
        Else
            TextBox9.Text = "0 / 0"

            TextBox5.Text = ""

            TextBox1.Text = ""

            TextBox4.Text = ""

            TextBox2.Text = ""

            TextBox3.Text = ""

            TextBox6.Text = ""

            TextBox7.Text = ""

            TextBox8.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Stop button for the hold loops: clearing GROUP_LOOP ends whichever loop is running at its
    ''' next check.
    ''' </summary>
    Private Sub Button19_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button19.MouseDown

        GROUP_LOOP = 0
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Renames every entry whose name equals TextBox26 to the name in TextBox28, then rebuilds the
    ''' groups and applies group 1. Entries given a neighbour's name merge into that neighbour's
    ''' group on rebuild. Beeps and does nothing when either box is empty.
    ''' </summary>
    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        If TextBox26.Text = "" Or TextBox28.Text = "" Then Beep() : Exit Sub

        Dim C_NP
        For C_NP = 1 To NP
            If (NP_NAME(C_NP) = TextBox26.Text) Then NP_NAME(C_NP) = TextBox28.Text
        Next C_NP

        TextBox26.Text = ""
        TextBox28.Text = ""
        FORM5_RELOAD = 1

        D0Gr_Load(sender, e)
        Button3_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Swaps all fields of two entries that carry the name in TextBox12. A is where a run of that
    ''' name starts; B is the entry numbered by TextBox11, provided it has that name.
    ''' </summary>
    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        If TextBox12.Text = "" Or TextBox11.Text = "" Then Beep() : Exit Sub

        Dim I, A, B
        A = 0
        B = 0
        ' Entry 0 is blanked so that entry 1 counts as a run start when it has the name.
        NP_NAME(0) = ""
        For I = 1 To NP
            ' A is overwritten by each later run start, so with names X, X, Y, X it ends at 4.
            ' With names X, X, X and number 3, A = 1 and B = 3, and entries 1 and 3 swap.
            If (NP_NAME(I) = TextBox12.Text And NP_NAME(I - 1) <> TextBox12.Text) Then A = I
            If NP_NAME(I) = TextBox12.Text And I = CInt(TextBox11.Text) Then B = I

        Next I

        ' No match, or a number pointing at the run start itself, beeps and changes nothing.
        If A = 0 Or B = 0 Or B = A Then
            Beep()
            Exit Sub
        End If

        ' The IHP, D0, GR and name of A are held in temporaries while B's values are copied over
        ' A.
        Dim PH, PK, PL, PD0, PGR, PNAME
        PH = IHP(A, 1)
        PK = IHP(A, 2)
        PL = IHP(A, 3)
        PD0 = D0(A)
        PGR = GR(A)
        PNAME = NP_NAME(A)

        IHP(A, 1) = IHP(B, 1)
        IHP(A, 2) = IHP(B, 2)
        IHP(A, 3) = IHP(B, 3)
        D0(A) = D0(B)
        GR(A) = GR(B)
        NP_NAME(A) = NP_NAME(B)

        IHP(B, 1) = PH
        IHP(B, 2) = PK
        IHP(B, 3) = PL
        D0(B) = PD0
        GR(B) = PGR
        NP_NAME(B) = PNAME

        TextBox12.Text = ""
        TextBox11.Text = ""

        ' Rebuilds the groups from the swapped entries and applies group 1.
        FORM5_RELOAD = 1

        D0Gr_Load(sender, e)
        Button3_Click(sender, e)

    End Sub


End Class
