' Six check boxes act as mutually exclusive class selectors. Ticking one unticks the rest of the
' group, stores a class string in CLASS_F8, calls CREATE_INF with a number fixed for that handler,
' and fills TextBox18 with example minerals. Each handler then brings the α, β and γ angle boxes
' (TextBox7 to TextBox9) into line with the class: it restores them from AD_F8 while FORM8_LOAD is
' 1, writes defaults when FORM8_DBLOAD is 1, and otherwise asks before replacing a value that does
' not match. Unticking one of these boxes blanks CLASS_F8, and every path ends by showing the
' current class on Label41.
Partial Public Class Make_Cristal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles the "mm2" selector. Ticked, it must end up the only active box in the group with all
    ''' three angles at 90°; unticked, it only clears the class.
    ''' </summary>
    Private Sub CheckBox74_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox74.CheckedChanged
        If CheckBox74.Checked = True Then
            ' Setting Checked to False raises CheckedChanged only on boxes that were ticked. For
            ' the boxes handled in this file that runs their Else branch, which blanks CLASS_F8
            ' and rewrites Label41. Doing this before CLASS_F8 is assigned below keeps that
            ' blanking from wiping out this box's class. The list leaves out CheckBox74 itself.
            CheckBox70.Checked = False
            CheckBox71.Checked = False
            CheckBox72.Checked = False
            CheckBox73.Checked = False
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
            CheckBox6.Checked = False

            ' While FORM8_LOAD is 1 the angles are taken from AD_F8 slots 4 to 6 instead of being
            ' left as typed. Outside loading, the new selection is marked as a change through
            ' FORM8_CHG.
            If FORM8_LOAD = 1 Then
                TextBox7.Text = AD_F8(4)
                TextBox8.Text = AD_F8(5)
                TextBox9.Text = AD_F8(6)
            Else
                FORM8_CHG = 1
            End If
            ' The class string is set only after the rest of the group has been cleared, for the
            ' reason given at the unticking list.
            CLASS_F8 = "mm2"
            ' The argument is fixed per handler: 7 here, 4 for "m", 1 for "1", 29 for "m3", 9 for
            ' "4" and 21 for "6".
            CREATE_INF(7)
            TextBox18.Text = "異極鉱、ソーダ沸石、モルデン沸石、硫砒銅鉱"
            ' Or-ing the two comparisons and testing for False means "neither flag is 1". Angles
            ' just restored from AD_F8, or set while FORM8_KESSHOW_LOAD is 1, are therefore never
            ' questioned or changed here.
            If (((FORM8_LOAD = 1) Or (FORM8_KESSHOW_LOAD = 1)) = False) Then
                ' With FORM8_DBLOAD at 1 the defaults are written without asking, so the three
                ' checks that follow find matches and show no dialog.
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = 90
                    TextBox8.Text = 90
                    TextBox9.Text = 90
                End If
                ' The test compares text, so "90.0" or " 90" counts as wrong and prompts even
                ' though it is numerically 90. The Integer 90 assigned to Text becomes "90", which
                ' passes. If the user answers No, the odd value simply stays and nothing blocks
                ' the selection.
                If TextBox7.Text <> "90" Then
                    If MsgBox("αが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Text) = vbYes Then
                        TextBox7.Text = 90
                    End If
                End If
                If TextBox8.Text <> "90" Then
                    If MsgBox("βが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Text) = vbYes Then
                        TextBox8.Text = 90
                    End If
                End If
                If TextBox9.Text <> "90" Then
                    If MsgBox("γが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Text) = vbYes Then
                        TextBox9.Text = 90
                    End If
                End If
            End If
        Else
            ' This branch also runs when another selector unticks this box, which is what keeps
            ' CLASS_F8 from holding a stale class.
            CLASS_F8 = ""
        End If
        ' Runs on both branches, so with no class chosen the label ends in an empty value after
        ' "=".
        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8

    End Sub

    ''' <summary>
    ''' Handles the "m" selector. α and γ must be 90°, and β is expected to be empty rather than a
    ''' fixed value.
    ''' </summary>
    Private Sub CheckBox75_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox75.CheckedChanged
        If CheckBox75.Checked = True Then
            CheckBox70.Checked = False
            CheckBox71.Checked = False
            CheckBox72.Checked = False
            CheckBox73.Checked = False
            CheckBox74.Checked = False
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
            CheckBox6.Checked = False

            ' As in the other handlers, the restore path and the FORM8_CHG flag are mutually
            ' exclusive: loading never counts as a user change.
            If FORM8_LOAD = 1 Then
                TextBox7.Text = AD_F8(4)
                TextBox8.Text = AD_F8(5)
                TextBox9.Text = AD_F8(6)
            Else
                FORM8_CHG = 1
            End If
            CLASS_F8 = "m"
            CREATE_INF(4)
            TextBox18.Text = "湯河原沸石、スコレス沸石、輝沸石、濁沸石"
            If (((FORM8_LOAD = 1) Or (FORM8_KESSHOW_LOAD = 1)) = False) Then
                ' The database-load default blanks β instead of setting it, which matches the
                ' emptiness test on β below.
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = 90
                    TextBox8.Text = ""
                    TextBox9.Text = 90
                End If
                If TextBox7.Text <> "90" Then
                    If MsgBox("αが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Text) = vbYes Then
                        TextBox7.Text = 90
                    End If
                End If
                ' β is tested against the empty string, so any entry at all triggers the offer.
                ' The message says the value "may be wrong" and offers to clear it, rather than
                ' calling it invalid and correcting it.
                If TextBox8.Text <> "" Then
                    If MsgBox("βが間違っている可能性が有ります。クリアしますか？", vbYesNo + vbQuestion, Text) = vbYes Then
                        TextBox8.Text = ""
                    End If
                End If
                If TextBox9.Text <> "90" Then
                    If MsgBox("γが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Text) = vbYes Then
                        TextBox9.Text = 90
                    End If
                End If
            End If
        Else
            ' Blanking here happens even when the uncheck came from another selector's clearing
            ' list; that selector then assigns its own class afterwards.
            CLASS_F8 = ""
        End If
        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8

    End Sub

    ''' <summary>
    ''' Handles the "1" selector. No angle is fixed, so the expected state of all three boxes is
    ''' empty.
    ''' </summary>
    Private Sub CheckBox76_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox76.CheckedChanged
        If CheckBox76.Checked = True Then
            CheckBox70.Checked = False
            CheckBox71.Checked = False
            CheckBox72.Checked = False
            CheckBox73.Checked = False
            CheckBox74.Checked = False
            CheckBox75.Checked = False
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
            CheckBox6.Checked = False

            If FORM8_LOAD = 1 Then
                TextBox7.Text = AD_F8(4)
                TextBox8.Text = AD_F8(5)
                TextBox9.Text = AD_F8(6)
            Else
                FORM8_CHG = 1
            End If
            CLASS_F8 = "1"
            ' Called with 1 after CLASS_F8 becomes "1", the same order every handler uses.
            CREATE_INF(1)
            TextBox18.Text = "カオリナイト、ネコ石、片山石"
            If (((FORM8_LOAD = 1) Or (FORM8_KESSHOW_LOAD = 1)) = False) Then
                If FORM8_DBLOAD = 1 Then
                    ' The database-load default clears all three angles, leaving nothing for the
                    ' checks below to ask about.
                    TextBox7.Text = ""
                    TextBox8.Text = ""
                    TextBox9.Text = ""
                End If
                ' Each non-empty box prompts on its own, so up to three dialogs can appear in a
                ' row. Answering No to one keeps that value while the remaining boxes are still
                ' checked.
                If TextBox7.Text <> "" Then
                    If MsgBox("αが間違っている可能性が有ります。クリアしますか？", vbYesNo + vbQuestion, Text) = vbYes Then
                        TextBox7.Text = ""
                    End If
                End If
                If TextBox8.Text <> "" Then
                    If MsgBox("βが間違っている可能性が有ります。クリアしますか？", vbYesNo + vbQuestion, Text) = vbYes Then
                        TextBox8.Text = ""
                    End If
                End If
                If TextBox9.Text <> "" Then
                    If MsgBox("γが間違っている可能性が有ります。クリアしますか？", vbYesNo + vbQuestion, Text) = vbYes Then
                        TextBox9.Text = ""
                    End If
                End If
            End If
        Else
            CLASS_F8 = ""
        End If
        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8

    End Sub

    ''' <summary>
    ''' Handles the "m3" selector. It uses the same all-90° rule as "mm2" and differs only in the
    ''' class string, the CREATE_INF argument and the example text.
    ''' </summary>
    Private Sub CheckBox80_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox80.CheckedChanged
        If CheckBox80.Checked = True Then
            CheckBox70.Checked = False
            CheckBox71.Checked = False
            CheckBox72.Checked = False
            CheckBox73.Checked = False
            CheckBox74.Checked = False
            CheckBox75.Checked = False
            CheckBox76.Checked = False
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
            CheckBox6.Checked = False

            ' In the restore path the AD_F8 values replace whatever the boxes held, even values
            ' that the check below would reject.
            If FORM8_LOAD = 1 Then
                TextBox7.Text = AD_F8(4)
                TextBox8.Text = AD_F8(5)
                TextBox9.Text = AD_F8(6)
            Else
                FORM8_CHG = 1
            End If
            CLASS_F8 = "m3"
            CREATE_INF(29)
            TextBox18.Text = "黄鉄鉱、ビクスビ石、スペリー鉱"
            ' Example: with FORM8_LOAD and FORM8_KESSHOW_LOAD both 0 and TextBox8 holding "85",
            ' only the β prompt appears. Answering Yes turns "85" into "90".
            If (((FORM8_LOAD = 1) Or (FORM8_KESSHOW_LOAD = 1)) = False) Then
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = 90
                    TextBox8.Text = 90
                    TextBox9.Text = 90
                End If
                If TextBox7.Text <> "90" Then
                    If MsgBox("αが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Text) = vbYes Then
                        TextBox7.Text = 90
                    End If
                End If
                If TextBox8.Text <> "90" Then
                    If MsgBox("βが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Text) = vbYes Then
                        TextBox8.Text = 90
                    End If
                End If
                If TextBox9.Text <> "90" Then
                    If MsgBox("γが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Text) = vbYes Then
                        TextBox9.Text = 90
                    End If
                End If
            End If
        Else
            CLASS_F8 = ""
        End If
        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8

    End Sub

    ''' <summary>
    ''' Handles the "4" selector. Its angle rule is again all three at 90°.
    ''' </summary>
    Private Sub CheckBox81_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox81.CheckedChanged
        If CheckBox81.Checked = True Then
            CheckBox70.Checked = False
            CheckBox71.Checked = False
            CheckBox72.Checked = False
            CheckBox73.Checked = False
            CheckBox74.Checked = False
            CheckBox75.Checked = False
            CheckBox76.Checked = False
            CheckBox80.Checked = False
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
            CheckBox6.Checked = False

            If FORM8_LOAD = 1 Then
                TextBox7.Text = AD_F8(4)
                TextBox8.Text = AD_F8(5)
                TextBox9.Text = AD_F8(6)
            Else
                FORM8_CHG = 1
            End If
            ' The class string "4" is what Label41 shows at the end of this handler.
            CLASS_F8 = "4"
            CREATE_INF(9)
            TextBox18.Text = "黄長石、ステンフッガー石"
            ' The checks run in α, β, γ order, so the dialogs appear in that order too.
            If (((FORM8_LOAD = 1) Or (FORM8_KESSHOW_LOAD = 1)) = False) Then
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = 90
                    TextBox8.Text = 90
                    TextBox9.Text = 90
                End If
                If TextBox7.Text <> "90" Then
                    If MsgBox("αが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Text) = vbYes Then
                        TextBox7.Text = 90
                    End If
                End If
                If TextBox8.Text <> "90" Then
                    If MsgBox("βが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Text) = vbYes Then
                        TextBox8.Text = 90
                    End If
                End If
                If TextBox9.Text <> "90" Then
                    If MsgBox("γが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Text) = vbYes Then
                        TextBox9.Text = 90
                    End If
                End If
            End If
        Else
            CLASS_F8 = ""
        End If
        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8

    End Sub

    ''' <summary>
    ''' Handles the "6" selector. α and β must be 90° and γ must be 120°, the only non-90 fixed
    ''' angle among these handlers.
    ''' </summary>
    Private Sub CheckBox82_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox82.CheckedChanged
        If CheckBox82.Checked = True Then
            CheckBox70.Checked = False
            CheckBox71.Checked = False
            CheckBox72.Checked = False
            CheckBox73.Checked = False
            CheckBox74.Checked = False
            CheckBox75.Checked = False
            CheckBox76.Checked = False
            CheckBox80.Checked = False
            CheckBox81.Checked = False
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
            CheckBox6.Checked = False

            If FORM8_LOAD = 1 Then
                TextBox7.Text = AD_F8(4)
                TextBox8.Text = AD_F8(5)
                TextBox9.Text = AD_F8(6)
            Else
                FORM8_CHG = 1
            End If
            ' Assigned after the clearing list, so a previously ticked "mm2" or "m3" box blanking
            ' CLASS_F8 on its way out does not override "6".
            CLASS_F8 = "6"
            CREATE_INF(21)
            TextBox18.Text = "かすみ石、ケリー石、エレンベルガー石"
            If (((FORM8_LOAD = 1) Or (FORM8_KESSHOW_LOAD = 1)) = False) Then
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = 90
                    TextBox8.Text = 90
                    ' The database-load default writes 120 for γ, so the γ test below passes
                    ' without a dialog.
                    TextBox9.Text = 120
                End If
                If TextBox7.Text <> "90" Then
                    If MsgBox("αが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Text) = vbYes Then
                        TextBox7.Text = 90
                    End If
                End If
                If TextBox8.Text <> "90" Then
                    If MsgBox("βが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Text) = vbYes Then
                        TextBox8.Text = 90
                    End If
                End If
                ' Compared as text against "120". For example, a γ of "90" left over from a
                ' previous all-90° class fails here and prompts for correction to 120.
                If TextBox9.Text <> "120" Then
                    If MsgBox("γが不正です。１２０°に修正しますか？", vbYesNo + vbQuestion, Text) = vbYes Then
                        TextBox9.Text = 120
                    End If
                End If
            End If
        Else
            ' Unticked, the class is blanked and the angle boxes keep whatever they held.
            CLASS_F8 = ""
        End If
        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8

    End Sub

End Class
