' Six CheckedChanged handlers make a set of crystal-class check boxes act as a single-choice group
' and keep the cell angles α, β and γ (TextBox7, TextBox8, TextBox9) consistent with the chosen
' class. When its box becomes checked, each handler unchecks the other class boxes, stores the
' class symbol in the shared CLASS_F8, passes a code to CREATE_INF, and fills or clears TextBox18.
' The flags FORM8_LOAD, FORM8_KESSHOW_LOAD and FORM8_DBLOAD decide whether the angles are restored
' from AD_F8, forced to fixed values, or checked with a Yes/No prompt. Unchecking a box only
' empties CLASS_F8. In both cases Label41 is rebuilt from CLASS_F8 at the end.
Partial Public Class Make_Cristal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Selects class -42m, with the note about mirror planes on the a and b axes, and expects all
    ''' three angles to be 90°.
    ''' </summary>
    Private Sub CheckBox6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox6.CheckedChanged
        ' Only the change to checked does the real work. WinForms raises CheckedChanged only when
        ' the value actually changes, so the False assignments below run the handlers of boxes
        ' that were checked and do nothing for boxes that were already clear.
        If CheckBox6.Checked = True Then
            ' Deselection must come before CLASS_F8 is set. Clearing a checked box such as
            ' CheckBox102 runs that handler's unchecked branch, which empties CLASS_F8 and
            ' rewrites Label41, so reversing the order would wipe the class just chosen.
            CheckBox70.Checked = False
            CheckBox71.Checked = False
            CheckBox72.Checked = False
            CheckBox73.Checked = False
            CheckBox74.Checked = False
            CheckBox75.Checked = False
            CheckBox76.Checked = False
            CheckBox80.Checked = False
            CheckBox81.Checked = False
            CheckBox82.Checked = False
            CheckBox83.Checked = False
            CheckBox84.Checked = False
            CheckBox85.Checked = False
            CheckBox86.Checked = False
            CheckBox90.Checked = False
            CheckBox91.Checked = False
            CheckBox92.Checked = False
            CheckBox93.Checked = False
            CheckBox94.Checked = False
            CheckBox95.Checked = False
            CheckBox100.Checked = False
            CheckBox102.Checked = False
            CheckBox103.Checked = False
            CheckBox110.Checked = False
            CheckBox111.Checked = False
            CheckBox112.Checked = False
            CheckBox113.Checked = False
            CheckBox121.Checked = False
            CheckBox122.Checked = False
            CheckBox131.Checked = False
            CheckBox132.Checked = False
            CheckBox1.Checked = False
            CheckBox2.Checked = False
            CheckBox3.Checked = False
            CheckBox4.Checked = False
            CheckBox101.Checked = False

            ' While FORM8_LOAD is 1, AD_F8 elements 4, 5 and 6 are copied back into the α, β and γ
            ' boxes. Otherwise the handler sets FORM8_CHG to 1 and leaves the boxes as typed.
            If FORM8_LOAD = 1 Then
                TextBox7.Text = AD_F8(4)
                TextBox8.Text = AD_F8(5)
                TextBox9.Text = AD_F8(6)
            Else
                FORM8_CHG = 1
            End If
            ' Chr(45) is the ASCII hyphen-minus, so the stored symbol is "-42m". The Japanese text
            ' after the two spaces is a note that appears with the symbol in Label41.
            CLASS_F8 = Chr(45) + "42m  ab軸上に鏡面"
            ' CREATE_INF receives the class code as a string built by CStr, here "114". Each
            ' handler passes its own number.
            CREATE_INF(CStr(114))
            ' No example minerals are given for this class, so the box is emptied rather than left
            ' showing the list from an earlier choice.
            TextBox18.Text = ""
            ' The angle step is skipped when FORM8_LOAD is 1 and when FORM8_KESSHOW_LOAD is 1, so
            ' angles set on those paths are never questioned or overwritten here.
            If (FORM8_LOAD <> 1 And FORM8_KESSHOW_LOAD <> 1) Then
                ' With FORM8_DBLOAD at 1, the angles are forced to 90, 90, 90 before the checks,
                ' so all three comparisons below pass and no dialog appears.
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = CStr(90)
                    TextBox8.Text = CStr(90)
                    TextBox9.Text = CStr(90)
                End If
                ' The test compares text, not numbers, so "90.0" or " 90" counts as different and
                ' triggers the prompt even though its value is 90.
                If TextBox7.Text <> "90" Then
                    Dim Response As Integer
                    Response = MsgBox("αが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Text)
                    ' 6 is the value MsgBox returns for Yes. On No, the typed α stays as it is
                    ' while the class remains selected, so the class and the angles can disagree.
                    If Response = 6 Then
                        TextBox7.Text = CStr(90)
                    End If
                End If
                If TextBox8.Text <> "90" Then
                    Dim Response As Integer
                    Response = MsgBox("βが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Text)
                    If Response = 6 Then
                        TextBox8.Text = CStr(90)
                    End If
                End If
                If TextBox9.Text <> "90" Then
                    Dim Response As Integer
                    Response = MsgBox("γが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Text)
                    If Response = 6 Then
                        TextBox9.Text = CStr(90)
                    End If
                End If
            End If
        Else
            ' Unchecking empties only the class. The angles, TextBox18, FORM8_CHG and whatever
            ' CREATE_INF set earlier all keep their values.
            CLASS_F8 = ""
        End If
        ' This line runs in both branches, so the label follows CLASS_F8. When nothing is chosen
        ' it shows just the fixed prefix text.
        Label41.Text = "　面生成条件：　CLASS指定 =  " + CLASS_F8
    End Sub
    ''' <summary>
    ''' Selects class -62m. It follows the same sequence as the CheckBox6 handler, but γ is expected
    ''' to be 120° instead of 90°, and no minerals are listed.
    ''' </summary>
    Private Sub CheckBox102_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox102.CheckedChanged
        If CheckBox102.Checked = True Then
            CheckBox70.Checked = False
            CheckBox71.Checked = False
            CheckBox72.Checked = False
            CheckBox73.Checked = False
            CheckBox74.Checked = False
            CheckBox75.Checked = False
            CheckBox76.Checked = False
            CheckBox80.Checked = False
            CheckBox81.Checked = False
            CheckBox82.Checked = False
            CheckBox83.Checked = False
            CheckBox84.Checked = False
            CheckBox85.Checked = False
            CheckBox86.Checked = False
            CheckBox90.Checked = False
            CheckBox91.Checked = False
            CheckBox92.Checked = False
            CheckBox93.Checked = False
            CheckBox94.Checked = False
            CheckBox95.Checked = False
            CheckBox100.Checked = False
            CheckBox101.Checked = False
            CheckBox103.Checked = False
            CheckBox110.Checked = False
            CheckBox111.Checked = False
            CheckBox112.Checked = False
            CheckBox113.Checked = False
            CheckBox121.Checked = False
            CheckBox122.Checked = False
            CheckBox131.Checked = False
            CheckBox132.Checked = False
            CheckBox1.Checked = False
            CheckBox2.Checked = False
            CheckBox3.Checked = False
            CheckBox4.Checked = False
            ' If CheckBox6 was checked, clearing it runs its handler, which empties CLASS_F8. That
            ' happens before this handler assigns "-62m" below, so the new value survives.
            CheckBox6.Checked = False

            If FORM8_LOAD = 1 Then
                TextBox7.Text = AD_F8(4)
                TextBox8.Text = AD_F8(5)
                TextBox9.Text = AD_F8(6)
            Else
                FORM8_CHG = 1
            End If
            CLASS_F8 = Chr(45) + "62m"
            CREATE_INF(CStr(26))
            TextBox18.Text = ""
            If (FORM8_LOAD <> 1 And FORM8_KESSHOW_LOAD <> 1) Then

                ' Worked case: with FORM8_DBLOAD at 1, the boxes become 90, 90, 120, every
                ' comparison below matches, and no prompt appears.
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = CStr(90)
                    TextBox8.Text = CStr(90)
                    TextBox9.Text = CStr(120)
                End If

                If TextBox7.Text <> "90" Then
                    Dim Response As Integer
                    Response = MsgBox("αが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Text)
                    If Response = 6 Then
                        TextBox7.Text = CStr(90)
                    End If
                End If
                If TextBox8.Text <> "90" Then
                    Dim Response As Integer
                    Response = MsgBox("βが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Text)
                    If Response = 6 Then
                        TextBox8.Text = CStr(90)
                    End If
                End If
                ' Example: if γ still reads "90" from an earlier 90° class, the user is asked to
                ' change it to 120. Answering No keeps 90 alongside -62m.
                If TextBox9.Text <> "120" Then
                    Dim Response As Integer
                    Response = MsgBox("γが不正です。１２０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Text)
                    If Response = 6 Then
                        TextBox9.Text = CStr(120)
                    End If
                End If
            End If
        Else
            CLASS_F8 = ""
        End If
        Label41.Text = "　面生成条件：　CLASS指定 =  " + CLASS_F8
    End Sub
    ''' <summary>
    ''' Selects -6m2, with the note about a 2-fold axis and mirror plane between a1 and a3. The
    ''' angle rule is 90, 90, 120, and this handler also fills TextBox18 with example minerals.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            CheckBox70.Checked = False
            CheckBox71.Checked = False
            CheckBox72.Checked = False
            CheckBox73.Checked = False
            CheckBox74.Checked = False
            CheckBox75.Checked = False
            CheckBox76.Checked = False
            CheckBox80.Checked = False
            CheckBox81.Checked = False
            CheckBox82.Checked = False
            CheckBox83.Checked = False
            CheckBox84.Checked = False
            CheckBox85.Checked = False
            CheckBox86.Checked = False
            CheckBox90.Checked = False
            CheckBox91.Checked = False
            CheckBox92.Checked = False
            CheckBox93.Checked = False
            CheckBox94.Checked = False
            CheckBox95.Checked = False
            CheckBox100.Checked = False
            CheckBox101.Checked = False
            CheckBox103.Checked = False
            CheckBox110.Checked = False
            CheckBox111.Checked = False
            CheckBox112.Checked = False
            CheckBox113.Checked = False
            CheckBox121.Checked = False
            CheckBox122.Checked = False
            CheckBox131.Checked = False
            CheckBox132.Checked = False
            CheckBox2.Checked = False
            CheckBox102.Checked = False
            CheckBox3.Checked = False
            CheckBox4.Checked = False
            CheckBox6.Checked = False

            If FORM8_LOAD = 1 Then
                TextBox7.Text = AD_F8(4)
                TextBox8.Text = AD_F8(5)
                TextBox9.Text = AD_F8(6)
            Else
                FORM8_CHG = 1
            End If
            ' The "-" prefix again comes from Chr(45), giving "-6m2" followed by its note. Label41
            ' shows the whole string.
            CLASS_F8 = Chr(45) + "6m2  a1-3軸間に2回軸･鏡面"
            CREATE_INF(CStr(126))
            ' TextBox18 is overwritten on every selection, so this list replaces whatever names or
            ' blank an earlier class left there.
            TextBox18.Text = "ベニト石、バストネス石、コンネル石、オフレ沸石"
            If (FORM8_LOAD <> 1 And FORM8_KESSHOW_LOAD <> 1) Then

                ' Forcing 120 for γ here matches the "120" comparison below, so a database-driven
                ' selection never prompts.
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = CStr(90)
                    TextBox8.Text = CStr(90)
                    TextBox9.Text = CStr(120)
                End If

                If TextBox7.Text <> "90" Then
                    Dim Response As Integer
                    Response = MsgBox("αが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Text)
                    If Response = 6 Then
                        TextBox7.Text = CStr(90)
                    End If
                End If
                If TextBox8.Text <> "90" Then
                    Dim Response As Integer
                    Response = MsgBox("βが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Text)
                    If Response = 6 Then
                        TextBox8.Text = CStr(90)
                    End If
                End If
                ' γ must read exactly "120" as text. Any other entry, including "120.0", leads to
                ' the correction dialog.
                If TextBox9.Text <> "120" Then
                    Dim Response As Integer
                    Response = MsgBox("γが不正です。１２０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Text)
                    If Response = 6 Then
                        TextBox9.Text = CStr(120)
                    End If
                End If
            End If
        Else
            CLASS_F8 = ""
        End If
        Label41.Text = "　面生成条件：　CLASS指定 =  " + CLASS_F8
    End Sub
    ''' <summary>
    ''' Selects class "32" with no extra note. CREATE_INF receives "18", and TextBox18 shows example
    ''' minerals. The expected angles are 90, 90, 120.
    ''' </summary>
    Private Sub CheckBox103_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox103.CheckedChanged
        If CheckBox103.Checked = True Then
            CheckBox70.Checked = False
            CheckBox71.Checked = False
            CheckBox72.Checked = False
            CheckBox73.Checked = False
            CheckBox74.Checked = False
            CheckBox75.Checked = False
            CheckBox76.Checked = False
            CheckBox80.Checked = False
            CheckBox81.Checked = False
            CheckBox82.Checked = False
            CheckBox83.Checked = False
            CheckBox84.Checked = False
            CheckBox85.Checked = False
            CheckBox86.Checked = False
            CheckBox90.Checked = False
            CheckBox91.Checked = False
            CheckBox92.Checked = False
            CheckBox93.Checked = False
            CheckBox94.Checked = False
            CheckBox95.Checked = False
            CheckBox100.Checked = False
            CheckBox101.Checked = False
            CheckBox102.Checked = False
            CheckBox110.Checked = False
            CheckBox111.Checked = False
            CheckBox112.Checked = False
            CheckBox113.Checked = False
            CheckBox121.Checked = False
            CheckBox122.Checked = False
            CheckBox131.Checked = False
            CheckBox132.Checked = False
            CheckBox1.Checked = False
            CheckBox2.Checked = False
            CheckBox3.Checked = False
            CheckBox4.Checked = False
            ' The clearing list includes CheckBox3, the other "32" choice. Because each of the two
            ' handlers clears the other, only one "32" box can stay checked.
            CheckBox6.Checked = False

            If FORM8_LOAD = 1 Then
                TextBox7.Text = AD_F8(4)
                TextBox8.Text = AD_F8(5)
                TextBox9.Text = AD_F8(6)
            Else
                FORM8_CHG = 1
            End If
            ' There is no Chr(45) prefix here, so Label41 shows the plain symbol "32".
            CLASS_F8 = "32"
            CREATE_INF(CStr(18))
            TextBox18.Text = "水晶、辰砂、自然テルル"
            If (FORM8_LOAD <> 1 And FORM8_KESSHOW_LOAD <> 1) Then

                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = CStr(90)
                    TextBox8.Text = CStr(90)
                    TextBox9.Text = CStr(120)
                End If

                If TextBox7.Text <> "90" Then
                    Dim Response As Integer
                    Response = MsgBox("αが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Text)
                    If Response = 6 Then
                        TextBox7.Text = CStr(90)
                    End If
                End If
                If TextBox8.Text <> "90" Then
                    Dim Response As Integer
                    Response = MsgBox("βが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Text)
                    If Response = 6 Then
                        TextBox8.Text = CStr(90)
                    End If
                End If
                ' The γ rule and prompt text are the same as in the -62m and -6m2 handlers, so all
                ' three classes share the 90, 90, 120 target.
                If TextBox9.Text <> "120" Then
                    Dim Response As Integer
                    Response = MsgBox("γが不正です。１２０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Text)
                    If Response = 6 Then
                        TextBox9.Text = CStr(120)
                    End If
                End If
            End If
        Else
            CLASS_F8 = ""
        End If
        Label41.Text = "　面生成条件：　CLASS指定 =  " + CLASS_F8
    End Sub
    ''' <summary>
    ''' Also class 32, but CLASS_F8 carries the note about 2-fold axes between a1 and a3, and
    ''' CREATE_INF receives "118". Those two values and the empty TextBox18 are what distinguish
    ''' this choice from CheckBox103.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            CheckBox70.Checked = False
            CheckBox71.Checked = False
            CheckBox72.Checked = False
            CheckBox73.Checked = False
            CheckBox74.Checked = False
            CheckBox75.Checked = False
            CheckBox76.Checked = False
            CheckBox80.Checked = False
            CheckBox81.Checked = False
            CheckBox82.Checked = False
            CheckBox83.Checked = False
            CheckBox84.Checked = False
            CheckBox85.Checked = False
            CheckBox86.Checked = False
            CheckBox90.Checked = False
            CheckBox91.Checked = False
            CheckBox92.Checked = False
            CheckBox93.Checked = False
            CheckBox94.Checked = False
            CheckBox95.Checked = False
            CheckBox100.Checked = False
            CheckBox101.Checked = False
            CheckBox102.Checked = False
            CheckBox110.Checked = False
            CheckBox111.Checked = False
            CheckBox112.Checked = False
            CheckBox113.Checked = False
            CheckBox121.Checked = False
            CheckBox122.Checked = False
            CheckBox131.Checked = False
            CheckBox132.Checked = False
            CheckBox1.Checked = False
            CheckBox2.Checked = False
            CheckBox103.Checked = False
            CheckBox4.Checked = False
            CheckBox6.Checked = False

            If FORM8_LOAD = 1 Then
                TextBox7.Text = AD_F8(4)
                TextBox8.Text = AD_F8(5)
                TextBox9.Text = AD_F8(6)
            Else
                FORM8_CHG = 1
            End If
            ' The note is part of CLASS_F8, so anything else that reads CLASS_F8 gets "32"
            ' followed by the spaces and the note, not just the symbol.
            CLASS_F8 = "32  a1-3軸間に2回軸"
            CREATE_INF(CStr(118))
            ' Unlike the CheckBox103 choice, this variant lists no minerals, so selecting it after
            ' CheckBox103 blanks that list.
            TextBox18.Text = ""
            If (FORM8_LOAD <> 1 And FORM8_KESSHOW_LOAD <> 1) Then

                ' With FORM8_DBLOAD at 1 the angles become 90, 90, 120, which is the same target
                ' as CheckBox103's.
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = CStr(90)
                    TextBox8.Text = CStr(90)
                    TextBox9.Text = CStr(120)
                End If

                If TextBox7.Text <> "90" Then
                    Dim Response As Integer
                    Response = MsgBox("αが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Text)
                    If Response = 6 Then
                        TextBox7.Text = CStr(90)
                    End If
                End If
                If TextBox8.Text <> "90" Then
                    Dim Response As Integer
                    Response = MsgBox("βが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Text)
                    If Response = 6 Then
                        TextBox8.Text = CStr(90)
                    End If
                End If
                If TextBox9.Text <> "120" Then
                    Dim Response As Integer
                    Response = MsgBox("γが不正です。１２０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Text)
                    If Response = 6 Then
                        TextBox9.Text = CStr(120)
                    End If
                End If
            End If
        Else
            CLASS_F8 = ""
        End If
        Label41.Text = "　面生成条件：　CLASS指定 =  " + CLASS_F8
    End Sub
    ''' <summary>
    ''' Selects class m3m. All three angles are expected to be 90°, which matches the CheckBox6
    ''' handler's rule rather than the 120° one.
    ''' </summary>
    Private Sub CheckBox110_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox110.CheckedChanged
        If CheckBox110.Checked = True Then
            CheckBox70.Checked = False
            CheckBox71.Checked = False
            CheckBox72.Checked = False
            CheckBox73.Checked = False
            CheckBox74.Checked = False
            CheckBox75.Checked = False
            CheckBox76.Checked = False
            CheckBox80.Checked = False
            CheckBox81.Checked = False
            CheckBox82.Checked = False
            CheckBox83.Checked = False
            CheckBox84.Checked = False
            CheckBox85.Checked = False
            CheckBox86.Checked = False
            CheckBox90.Checked = False
            CheckBox91.Checked = False
            CheckBox92.Checked = False
            CheckBox93.Checked = False
            CheckBox94.Checked = False
            CheckBox95.Checked = False
            CheckBox100.Checked = False
            CheckBox101.Checked = False
            CheckBox102.Checked = False
            ' CheckBox103 is cleared along with the rest. If it was checked, its handler empties
            ' CLASS_F8 first, before "m3m" is assigned below.
            CheckBox103.Checked = False
            CheckBox111.Checked = False
            CheckBox112.Checked = False
            CheckBox113.Checked = False
            CheckBox121.Checked = False
            CheckBox122.Checked = False
            CheckBox131.Checked = False
            CheckBox132.Checked = False
            CheckBox1.Checked = False
            CheckBox2.Checked = False
            CheckBox3.Checked = False
            CheckBox4.Checked = False
            CheckBox6.Checked = False

            If FORM8_LOAD = 1 Then
                TextBox7.Text = AD_F8(4)
                TextBox8.Text = AD_F8(5)
                TextBox9.Text = AD_F8(6)
            Else
                FORM8_CHG = 1
            End If
            ' "m3m" has no prefix and no note, so Label41 ends with the bare symbol.
            CLASS_F8 = "m3m"
            ' CREATE_INF receives "32" here. It is called on every selection, including while
            ' loading, because it comes before the FORM8_LOAD test.
            CREATE_INF(CStr(32))
            ' Example minerals for this class replace any earlier TextBox18 content.
            TextBox18.Text = "閃マンガン鉱、方沸石、柘榴石、方鉛鉱、ほたる石"
            If (FORM8_LOAD <> 1 And FORM8_KESSHOW_LOAD <> 1) Then

                ' Worked case: with FORM8_DBLOAD at 1, a γ of 120 left by a previous class becomes
                ' 90, so the γ check below stays silent.
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = CStr(90)
                    TextBox8.Text = CStr(90)
                    TextBox9.Text = CStr(90)
                End If

                If TextBox7.Text <> "90" Then
                    Dim Response As Integer
                    Response = MsgBox("αが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Text)
                    If Response = 6 Then
                        TextBox7.Text = CStr(90)
                    End If
                End If
                If TextBox8.Text <> "90" Then
                    Dim Response As Integer
                    Response = MsgBox("βが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Text)
                    If Response = 6 Then
                        TextBox8.Text = CStr(90)
                    End If
                End If
                ' γ is expected to be 90 here. A leftover "120" therefore prompts unless
                ' FORM8_DBLOAD forced it above.
                If TextBox9.Text <> "90" Then
                    Dim Response As Integer
                    Response = MsgBox("γが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Text)
                    If Response = 6 Then
                        TextBox9.Text = CStr(90)
                    End If
                End If
            End If
        Else
            CLASS_F8 = ""
        End If
        ' As in the other handlers, the label is refreshed whether the box was just checked or
        ' unchecked, so it never shows a stale class.
        Label41.Text = "　面生成条件：　CLASS指定 =  " + CLASS_F8
    End Sub
End Class
