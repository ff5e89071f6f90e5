' Makes the crystal-class check boxes of the form behave as a single-choice group. Checking a box
' clears every other class box listed in its handler, stores the class symbol in CLASS_F8, calls
' CREATE_INF with a number tied to that class and fills TextBox18 with example minerals. TextBox7,
' TextBox8 and TextBox9 hold α, β and γ. While FORM8_LOAD is 1 they are refilled from AD_F8(4) to
' AD_F8(6) and left alone; otherwise FORM8_CHG is raised and each angle is compared with the value
' the class demands, with an offer to correct it. Unchecking a box empties CLASS_F8, and every
' handler ends by writing the current class into Label41.
Partial Public Class Make_Cristal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Selects class -3, which demands α = β = 90° and γ = 120°.
    ''' </summary>
    Private Sub CheckBox83_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox83.CheckedChanged
        ' The other boxes must be cleared before CLASS_F8 is set below. Each box that goes from
        ' checked to unchecked raises its own handler, and that handler's Else branch sets
        ' CLASS_F8 to empty, so clearing them afterwards would wipe this class.
        If CheckBox83.Checked = True Then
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

            ' With FORM8_LOAD at 1 the angles are taken from AD_F8 entries 4 to 6 and the check
            ' further down is skipped. In any other state the selection counts as a change and
            ' FORM8_CHG is set to 1.
            If FORM8_LOAD = 1 Then
                TextBox7.Text = AD_F8(4)
                TextBox8.Text = AD_F8(5)
                TextBox9.Text = AD_F8(6)
            Else
                FORM8_CHG = 1
            End If

            CLASS_F8 = "-3"
            ' CREATE_INF gets a number that differs per class: 17 here, 6 for 222, 3 for 2, 2 for
            ' -1, 31 for -43m and 11 for 4/m.
            CREATE_INF(17)
            ' Overwrites whatever mineral list the previously selected class wrote into TextBox18.
            TextBox18.Text = "苦灰石、翠銅鉱、珪亜鉛鉱、チタン鉄鉱、フェナカイト"

            ' The angle check runs only when neither FORM8_LOAD nor FORM8_KESSHOW_LOAD is 1, so
            ' angles that come from either of those loads are kept without any prompt.
            If Not ((FORM8_LOAD = 1) Or (FORM8_KESSHOW_LOAD = 1)) Then
                ' Under FORM8_DBLOAD the required angles are written outright, which makes the
                ' three checks below pass without a dialog.
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = 90
                    TextBox8.Text = 90
                    TextBox9.Text = 120
                End If

                ' The test compares text, not numbers, so an entry of "90.0" or " 90" differs from
                ' "90" and still prompts. Assigning the Integer 90 to Text stores the string "90",
                ' which then matches. Answering No leaves the entry unchanged.
                If (TextBox7.Text <> "90") Then
                    If MsgBox("αが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox7.Text = 90
                    End If
                End If
                If (TextBox8.Text <> "90") Then
                    If MsgBox("βが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox8.Text = 90
                    End If
                End If
                ' γ for this class is 120, so this is the one handler here whose third check
                ' compares against "120" rather than "90".
                If (TextBox9.Text <> "120") Then
                    If MsgBox("γが不正です。１２０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox9.Text = 120
                    End If
                End If
            End If
        Else
            ' This branch also runs when another class box is checked and clears this one; that
            ' other handler then stores its own symbol after its clearing loop has finished.
            CLASS_F8 = ""
        End If
        ' Runs on both branches, so when the box is unchecked the label ends with an empty class
        ' after the equals sign.
        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8
    End Sub
    ''' <summary>
    ''' Selects class 222, which requires all three angles to be 90°.
    ''' </summary>
    Private Sub CheckBox84_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox84.CheckedChanged
        If CheckBox84.Checked = True Then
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
                ' FORM8_CHG is only ever set to 1 in these handlers; nothing here resets it.
                FORM8_CHG = 1
            End If

            CLASS_F8 = "222"
            CREATE_INF(6)
            TextBox18.Text = "水亜鉛銅鉱、青針銅鉱、コニカルコ石、ラムスデル鉱"

            If Not ((FORM8_LOAD = 1) Or (FORM8_KESSHOW_LOAD = 1)) Then
                ' Same forced setting as in the other handlers, with 90° for all three angles.
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = 90
                    TextBox8.Text = 90
                    TextBox9.Text = 90
                End If

                If (TextBox7.Text <> "90") Then
                    If MsgBox("αが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox7.Text = 90
                    End If
                End If
                If (TextBox8.Text <> "90") Then
                    If MsgBox("βが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox8.Text = 90
                    End If
                End If
                If (TextBox9.Text <> "90") Then
                    If MsgBox("γが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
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
    ''' Selects class 2. α and γ must be 90° while β is free, so β is emptied rather than fixed to a
    ''' number.
    ''' </summary>
    Private Sub CheckBox85_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox85.CheckedChanged
        If CheckBox85.Checked = True Then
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

            CLASS_F8 = "2"
            CREATE_INF(3)
            TextBox18.Text = "アルチニー石、グリーナ石、鉄明礬、ホアキン石、中沸石"

            If Not ((FORM8_LOAD = 1) Or (FORM8_KESSHOW_LOAD = 1)) Then
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = 90
                    ' β gets an empty string so that it is left for the user to enter.
                    TextBox8.Text = ""
                    TextBox9.Text = 90
                End If

                If (TextBox7.Text <> "90") Then
                    If MsgBox("αが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox7.Text = 90
                    End If
                End If
                ' A filled β is treated as only possibly wrong, not invalid, and the offered
                ' action is to clear it. For example, β = 105 prompts once, Yes empties the field
                ' and No keeps 105.
                If (TextBox8.Text <> "") Then
                    If MsgBox("βが間違っている可能性が有ります。クリアしますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox8.Text = ""
                    End If
                End If
                If (TextBox9.Text <> "90") Then
                    If MsgBox("γが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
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
    ''' Selects class -1, for which no angle is fixed. All three fields are handled the way β is
    ''' handled for class 2.
    ''' </summary>
    Private Sub CheckBox86_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox86.CheckedChanged
        If CheckBox86.Checked = True Then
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

            CLASS_F8 = "-1"
            CREATE_INF(2)
            TextBox18.Text = "中性長石、曹長石、灰長石、斧石、藍晶石、バラ輝石、逸見石、微斜長石、月長石"

            If Not ((FORM8_LOAD = 1) Or (FORM8_KESSHOW_LOAD = 1)) Then
                ' Under FORM8_DBLOAD all three angles become empty, so none of the prompts below
                ' appears.
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = ""
                    TextBox8.Text = ""
                    TextBox9.Text = ""
                End If

                ' Any filled angle triggers a clear-or-keep prompt, so a user who has set α, β and
                ' γ sees up to three dialogs in a row.
                If (TextBox7.Text <> "") Then
                    If MsgBox("αが間違っている可能性が有ります。クリアしますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox7.Text = ""
                    End If
                End If
                If (TextBox8.Text <> "") Then
                    If MsgBox("βが間違っている可能性が有ります。クリアしますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox8.Text = ""
                    End If
                End If
                If (TextBox9.Text <> "") Then
                    If MsgBox("γが間違っている可能性が有ります。クリアしますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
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
    ''' Selects class -43m with α = β = γ = 90°. Apart from the symbol, the CREATE_INF number and
    ''' the mineral list, it behaves like the 222 handler.
    ''' </summary>
    Private Sub CheckBox90_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox90.CheckedChanged
        If CheckBox90.Checked = True Then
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

            ' As in every handler, no angle check follows in the FORM8_LOAD state, so the AD_F8
            ' values are shown even when they are not 90.
            If FORM8_LOAD = 1 Then
                TextBox7.Text = AD_F8(4)
                TextBox8.Text = AD_F8(5)
                TextBox9.Text = AD_F8(6)
            Else
                FORM8_CHG = 1
            End If

            CLASS_F8 = "-43m"
            CREATE_INF(31)
            TextBox18.Text = "安四面銅鉱、閃亜鉛鉱、備中石、ズニ石、毒鉄鉱"

            If Not ((FORM8_LOAD = 1) Or (FORM8_KESSHOW_LOAD = 1)) Then
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = 90
                    TextBox8.Text = 90
                    TextBox9.Text = 90
                End If

                If (TextBox7.Text <> "90") Then
                    If MsgBox("αが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox7.Text = 90
                    End If
                End If
                If (TextBox8.Text <> "90") Then
                    If MsgBox("βが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox8.Text = 90
                    End If
                End If
                If (TextBox9.Text <> "90") Then
                    If MsgBox("γが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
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
    ''' Selects class 4/m, whose angle rules are the same as for 222 and -43m: all three must be
    ''' 90°.
    ''' </summary>
    Private Sub CheckBox91_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox91.CheckedChanged
        If CheckBox91.Checked = True Then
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

            CLASS_F8 = "4/m"
            CREATE_INF(11)
            TextBox18.Text = "灰重石、柱石、フェルグソン石、モリブデン鉛鉱"

            If Not ((FORM8_LOAD = 1) Or (FORM8_KESSHOW_LOAD = 1)) Then
                ' The forced values match the three comparisons below exactly, so no dialog can
                ' follow in the FORM8_DBLOAD state.
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = 90
                    TextBox8.Text = 90
                    TextBox9.Text = 90
                End If

                If (TextBox7.Text <> "90") Then
                    If MsgBox("αが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox7.Text = 90
                    End If
                End If
                If (TextBox8.Text <> "90") Then
                    If MsgBox("βが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox8.Text = 90
                    End If
                End If
                If (TextBox9.Text <> "90") Then
                    If MsgBox("γが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox9.Text = 90
                    End If
                End If
            End If
        Else
            CLASS_F8 = ""
        End If
        ' Label41 is refreshed last, after any dialogs above have closed, so it reflects the class
        ' even if the user answered No to every prompt.
        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8
    End Sub

End Class
