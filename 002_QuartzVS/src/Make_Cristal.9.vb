' Event handlers for six crystal-class check boxes, each one option in a set where only one can be
' checked. Checking a box does several things: it clears every other class box, stores the class
' symbol in CLASS_F8, calls CREATE_INF with a fixed index, lists example minerals in TextBox18,
' and reconciles the α, β and γ text boxes with the angles that class uses. Unchecking a box
' blanks CLASS_F8. The flags FORM8_LOAD, FORM8_DBLOAD and FORM8_KESSHOW_LOAD decide whether the
' angles are refilled from AD_F8, forced to fixed values, or checked one by one with yes/no
' prompts. Each handler ends by writing the current CLASS_F8 into Label41.
Imports System.Math
Imports VB = Microsoft.VisualBasic
Partial Public Class Make_Cristal
    Inherits System.Windows.Forms.Form

    'フラグ

    Private Sub CheckBox131_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox131.CheckedChanged
        ' Runs on both check and uncheck; only the checked state selects class 4/mmm, the other
        ' path blanks the class.
        If CheckBox131.Checked = True Then
            ' Setting a box to False raises its CheckedChanged only if it was checked; for the
            ' class boxes in this group that handler takes its Else path, blanks CLASS_F8 and
            ' rewrites Label41, so those side effects all happen before this handler sets its own
            ' class.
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
            CheckBox103.Checked = False
            CheckBox110.Checked = False
            CheckBox111.Checked = False
            CheckBox112.Checked = False
            CheckBox113.Checked = False
            CheckBox121.Checked = False
            CheckBox122.Checked = False
            CheckBox132.Checked = False
            CheckBox1.Checked = False
            CheckBox2.Checked = False
            CheckBox3.Checked = False
            CheckBox4.Checked = False
            CheckBox6.Checked = False

            'αβγ関連
            If FORM8_LOAD = 1 Then
                ' While FORM8_LOAD is 1 the angle boxes are refilled from AD_F8 elements 4, 5 and
                ' 6 and the validation block below is skipped, so stored angles are shown as they
                ' are even if they are not 90.
                TextBox7.Text = AD_F8(4) : TextBox8.Text = AD_F8(5) : TextBox9.Text = AD_F8(6)
            Else
                ' FORM8_CHG is raised to 1 only when the class is picked outside a load.
                FORM8_CHG = 1
            End If

            ' Assigned after all other boxes were cleared, so none of their Else branches can
            ' blank it afterwards.
            CLASS_F8 = "4/mmm"
            ' CREATE_INF runs with index 15 once CLASS_F8 already holds 4/mmm.
            CREATE_INF(15)
            ' Example mineral names for this class, replacing whatever text the previously
            ' selected class left.
            TextBox18.Text = "ジルコン、魚眼石、ルチル、鋭錘石、錫石、ベスブ石"
            If FORM8_LOAD <> 1 Then
                ' With FORM8_DBLOAD at 1 all three angles are forced to 90 first, so none of the
                ' checks below shows a prompt.
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = 90 : TextBox8.Text = 90 : TextBox9.Text = 90
                End If
                ' Plain string comparison: an entry of 90.0 or 90 with a trailing space differs
                ' from "90" and triggers the prompt although the number is equal.
                If TextBox7.Text <> "90" Then
                    ' Answering No leaves the entry unchanged; each angle gets its own dialog, so
                    ' up to three prompts can appear in a row. The Integer 90 is stored as the
                    ' text 90, which passes this check on the next visit.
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
            ' Reached when the box becomes unchecked, either by the user or because another class
            ' handler cleared it.
            CLASS_F8 = ""
        End If
        ' Written on both paths, so after an uncheck the label shows the prefix with an empty
        ' class.
        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8

    End Sub
    ''' <summary>
    ''' Same sequence as the 4/mmm handler, but for class 6/mmm, where γ must be 120° instead of
    ''' 90°.
    ''' </summary>
    Private Sub CheckBox132_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox132.CheckedChanged
        If CheckBox132.Checked = True Then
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
            CheckBox103.Checked = False
            CheckBox110.Checked = False
            CheckBox111.Checked = False
            CheckBox112.Checked = False
            CheckBox113.Checked = False
            CheckBox121.Checked = False
            CheckBox122.Checked = False
            ' The 4/mmm box is cleared here too, so at most one of the two is left checked.
            CheckBox131.Checked = False
            CheckBox1.Checked = False
            CheckBox2.Checked = False
            CheckBox3.Checked = False
            CheckBox4.Checked = False
            CheckBox6.Checked = False

            'αβγ関連
            If FORM8_LOAD = 1 Then
                ' Load path restores the saved angles from AD_F8 unchanged, including any γ that
                ' is not 120.
                TextBox7.Text = AD_F8(4) : TextBox8.Text = AD_F8(5) : TextBox9.Text = AD_F8(6)
            Else
                FORM8_CHG = 1
            End If

            ' Set only after the clears above, whose uncheck handlers would otherwise overwrite it
            ' with an empty string.
            CLASS_F8 = "6/mmm"
            ' Index 27 is passed for this class.
            CREATE_INF(27)
            TextBox18.Text = "緑柱石、銅藍、グメリン沸石、インド石、大隅石、カコクセン石"
            If FORM8_LOAD <> 1 Then
                If FORM8_DBLOAD = 1 Then
                    ' Here γ is forced to 120 rather than 90, matching the test below so no dialog
                    ' follows.
                    TextBox7.Text = 90 : TextBox8.Text = 90 : TextBox9.Text = 120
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
                ' Example: γ entered as 90 fails this test, and answering Yes rewrites it to 120;
                ' answering No keeps 90.
                If TextBox9.Text <> "120" Then
                    If MsgBox("γが不正です。１２０°に修正しますか？", vbYesNo + vbQuestion, Text) = vbYes Then
                        TextBox9.Text = 120
                    End If
                End If
            End If
        Else
            ' Uncheck path; also runs when the 4/mmm handler or another class handler clears this
            ' box.
            CLASS_F8 = ""
        End If
        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8

    End Sub


    ''' <summary>
    ''' Class 23 handler; unlike the two above, its prompt block stays silent while either
    ''' FORM8_LOAD or FORM8_KESSHOW_LOAD is 1.
    ''' </summary>
    Private Sub CheckBox70_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox70.CheckedChanged
        If CheckBox70.Checked = True Then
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

            'αβγ関連
            If FORM8_LOAD = 1 Then
                ' During a load the angles come from AD_F8 elements 4 to 6 rather than the cubic
                ' 90/90/90.
                TextBox7.Text = AD_F8(4) : TextBox8.Text = AD_F8(5) : TextBox9.Text = AD_F8(6)
            Else
                FORM8_CHG = 1
            End If

            ' Class symbol for this box, read by Label41 at the end of the handler.
            CLASS_F8 = "23"
            ' Index 28 is passed for this class.
            CREATE_INF(28)
            TextBox18.Text = "ゲルスドルフ鉱、硫安ニッケル鉱"
            ' And evaluates both comparisons; the block runs only when neither flag is 1. Example:
            ' FORM8_LOAD 0 with FORM8_KESSHOW_LOAD 1 skips both the FORM8_DBLOAD forcing and every
            ' prompt, leaving the angles as typed.
            If FORM8_LOAD <> 1 And FORM8_KESSHOW_LOAD <> 1 Then
                If FORM8_DBLOAD = 1 Then
                    ' All three angles are forced to 90 for this class when FORM8_DBLOAD is 1.
                    TextBox7.Text = 90 : TextBox8.Text = 90 : TextBox9.Text = 90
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
                ' γ is tested against 90 here, unlike the 6/mmm, -6 and 3 handlers, which expect
                ' 120.
                If TextBox9.Text <> "90" Then
                    If MsgBox("γが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Text) = vbYes Then
                        TextBox9.Text = 90
                    End If
                End If
            End If
        Else
            ' Blanking CLASS_F8 on uncheck means no class is selected until another box is
            ' checked.
            CLASS_F8 = ""
        End If
        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8

    End Sub

    ''' <summary>
    ''' Class -4 handler, following the same order of clears, angle handling, class assignment and
    ''' prompts.
    ''' </summary>
    Private Sub CheckBox71_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox71.CheckedChanged
        If CheckBox71.Checked = True Then
            CheckBox70.Checked = False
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

            'αβγ関連
            If FORM8_LOAD = 1 Then
                ' Load path copies the saved angles without validating them.
                TextBox7.Text = AD_F8(4) : TextBox8.Text = AD_F8(5) : TextBox9.Text = AD_F8(6)
            Else
                FORM8_CHG = 1
            End If
            ' Assigned after the other boxes are cleared; if it were earlier, an uncheck handler
            ' fired by those clears could reset it to empty.
            CLASS_F8 = "-4"
            ' Index 10 is passed for this class.
            CREATE_INF(10)
            TextBox18.Text = "カーン石、ナジアグ鉱、トゥグトゥプ石"
            ' Prompts are suppressed while either load flag is 1.
            If FORM8_LOAD <> 1 And FORM8_KESSHOW_LOAD <> 1 Then
                If FORM8_DBLOAD = 1 Then
                    ' Forced angles for this class are 90, 90, 90, the same as class 23.
                    TextBox7.Text = 90 : TextBox8.Text = 90 : TextBox9.Text = 90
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
            ' Uncheck path, reached directly or through another class handler clearing this box.
            CLASS_F8 = ""
        End If
        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8

    End Sub

    ''' <summary>
    ''' Class -6 handler; the expected angle set is 90, 90, 120.
    ''' </summary>
    Private Sub CheckBox72_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox72.CheckedChanged
        If CheckBox72.Checked = True Then
            CheckBox70.Checked = False
            CheckBox71.Checked = False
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

            'αβγ関連
            If FORM8_LOAD = 1 Then
                ' Load path restores AD_F8 elements 4 to 6 as the α, β, γ texts.
                TextBox7.Text = AD_F8(4) : TextBox8.Text = AD_F8(5) : TextBox9.Text = AD_F8(6)
            Else
                FORM8_CHG = 1
            End If
            ' Class symbol stored after every other class box has been cleared.
            CLASS_F8 = "-6"
            ' Index 22 is passed for this class.
            CREATE_INF(22)
            TextBox18.Text = "ブリッツイ石、サジキーナ石"
            If FORM8_LOAD <> 1 And FORM8_KESSHOW_LOAD <> 1 Then
                If FORM8_DBLOAD = 1 Then
                    ' γ is set to 120 so the later γ test passes without a prompt.
                    TextBox7.Text = 90 : TextBox8.Text = 90 : TextBox9.Text = 120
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
                ' Example: γ text of 120.0 does not equal "120" and still raises the prompt.
                If TextBox9.Text <> "120" Then
                    If MsgBox("γが不正です。１２０°に修正しますか？", vbYesNo + vbQuestion, Text) = vbYes Then
                        TextBox9.Text = 120
                    End If
                End If
            End If
        Else
            ' Uncheck path leaves CLASS_F8 empty for Label41 below.
            CLASS_F8 = ""
        End If
        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8

    End Sub

    ''' <summary>
    ''' Class 3 handler, which uses the same 90, 90, 120 angle set as the -6 and 6/mmm handlers.
    ''' </summary>
    Private Sub CheckBox73_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox73.CheckedChanged
        If CheckBox73.Checked = True Then
            CheckBox70.Checked = False
            CheckBox71.Checked = False
            CheckBox72.Checked = False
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

            'αβγ関連
            If FORM8_LOAD = 1 Then
                ' Saved angles from AD_F8 are shown as they are while FORM8_LOAD is 1.
                TextBox7.Text = AD_F8(4) : TextBox8.Text = AD_F8(5) : TextBox9.Text = AD_F8(6)
            Else
                FORM8_CHG = 1
            End If
            ' Class symbol stored once the clears above have finished.
            CLASS_F8 = "3"
            ' Index 16 is passed for this class.
            CREATE_INF(16)
            TextBox18.Text = "鉄明礬石、フランシスカン石、メタボルタ石"
            If FORM8_LOAD <> 1 And FORM8_KESSHOW_LOAD <> 1 Then
                If FORM8_DBLOAD = 1 Then
                    ' FORM8_DBLOAD forces 90, 90, 120 here, not the 90, 90, 90 used for class 23
                    ' and -4.
                    TextBox7.Text = 90 : TextBox8.Text = 90 : TextBox9.Text = 120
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
                ' Only an exact "120" text passes; any other γ asks whether to rewrite it to 120.
                If TextBox9.Text <> "120" Then
                    If MsgBox("γが不正です。１２０°に修正しますか？", vbYesNo + vbQuestion, Text) = vbYes Then
                        TextBox9.Text = 120
                    End If
                End If
            End If
        Else
            ' Uncheck path blanks the class shown in Label41.
            CLASS_F8 = ""
        End If
        ' Label text reflects CLASS_F8 on both the check and the uncheck path.
        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8

    End Sub

End Class
