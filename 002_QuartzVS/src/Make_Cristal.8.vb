' Handlers for a set of check boxes that pick one crystal class for face generation. Each handler
' makes its box exclusive by unchecking the other class boxes it lists. When a box is checked, the
' handler does the following: it either restores the angle boxes TextBox7–9 from AD_F8 (when
' FORM8_LOAD is 1) or sets FORM8_CHG, stores the class symbol in the shared CLASS_F8, calls
' CREATE_INF with a per-class number and fills TextBox18 with example minerals. Outside the
' FORM8_LOAD and FORM8_KESSHOW_LOAD states it then checks α, β and γ against the values the class
' requires and offers to correct each one. Unchecking clears CLASS_F8, and both paths refresh
' Label41.
Option Strict Off
Option Explicit On

Partial Public Class Make_Cristal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Selects class "4mm", for which all three angles α, β and γ must be 90.
    ''' </summary>
    Private Sub CheckBox111_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox111.CheckedChanged
        If CheckBox111.Checked = True Then

            ' Setting a box to False raises its CheckedChanged only if that box was checked, and
            ' its Else branch then blanks CLASS_F8. These clears must therefore run before
            ' CLASS_F8 is assigned below, or the cascade would wipe the new class.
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
            ' While FORM8_LOAD is 1, the angles are taken from elements 4, 5 and 6 of AD_F8 rather
            ' than kept from the text boxes. Otherwise the selection counts as a user change and
            ' FORM8_CHG is set.
            If FORM8_LOAD = 1 Then
                TextBox7.Text = AD_F8(4)
                TextBox8.Text = AD_F8(5)
                TextBox9.Text = AD_F8(6)
            Else
                FORM8_CHG = 1
            End If

            ' CLASS_F8 is set after all the unchecking above, so it survives the other handlers'
            ' Else branches.
            CLASS_F8 = "4mm"
            CREATE_INF(13)
            TextBox18.Text = "ディアボレオ石、テトラソーダ沸石、フレスノ石"


            ' Validation and its prompts are skipped when either FORM8_LOAD or FORM8_KESSHOW_LOAD
            ' is 1, so restoring saved data never opens a dialog.
            If Not (FORM8_LOAD = 1 Or FORM8_KESSHOW_LOAD = 1) Then

                ' When FORM8_DBLOAD is 1, the angles are overwritten with the class values first,
                ' so the checks below pass without prompting. With Option Strict Off, the integer
                ' 90 becomes the text "90".
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = 90
                    TextBox8.Text = 90
                    TextBox9.Text = 90

                End If
                ' The test compares text, not numbers. For example, "90.0" or " 90" differs from
                ' "90" and triggers the prompt. Answering No leaves the entered value unchanged.
                If TextBox7.Text <> "90" Then
                    If MsgBox("αが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox7.Text = "90"
                    End If
                End If


                If TextBox8.Text <> "90" Then
                    If MsgBox("βが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox8.Text = "90"
                    End If
                End If


                If TextBox9.Text <> "90" Then
                    If MsgBox("γが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox9.Text = "90"
                    End If
                End If
            End If
        Else
            ' This branch also runs when another class handler unchecks this box, so CLASS_F8 is
            ' empty only until that handler assigns its own class.
            CLASS_F8 = ""
        End If
        ' Runs on both branches, so the label shows an empty class after unchecking.
        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8

    End Sub

    ''' <summary>
    ''' Selects class "6mm". Its angle rule is α = β = 90 and γ = 120, unlike the 90/90/90 classes.
    ''' </summary>
    Private Sub CheckBox112_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox112.CheckedChanged
        If CheckBox112.Checked = True Then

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

            ' The CREATE_INF argument differs per class: 25 here, 13 for "4mm".
            CLASS_F8 = "6mm"
            CREATE_INF(25)
            TextBox18.Text = "紅亜鉛鉱、ウルツ鉱、硫カドミウム鉱、沃化銀鉱"


            If Not (FORM8_LOAD = 1 Or FORM8_KESSHOW_LOAD = 1) Then

                ' γ is forced to 120 here rather than 90, matching the check on TextBox9 below.
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = 90
                    TextBox8.Text = 90
                    TextBox9.Text = 120

                End If
                If TextBox7.Text <> "90" Then
                    If MsgBox("αが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox7.Text = "90"
                    End If
                End If


                If TextBox8.Text <> "90" Then
                    If MsgBox("βが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox8.Text = "90"
                    End If
                End If
                ' For this class a γ of "90" is rejected and the prompt offers 120.
                If TextBox9.Text <> "120" Then
                    If MsgBox("γが不正です。１２０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox9.Text = "120"
                    End If
                End If
            End If
        Else
            CLASS_F8 = ""
        End If
        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8

    End Sub

    ''' <summary>
    ''' Selects class "-3m", which uses the same 90/90/120 angle rule as "6mm".
    ''' </summary>
    Private Sub CheckBox113_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox113.CheckedChanged
        If CheckBox113.Checked = True Then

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

            ' The plain "-3m" text is distinct from the longer CLASS_F8 string set by the
            ' CheckBox4 handler, so the two choices remain distinguishable.
            CLASS_F8 = "-3m"
            CREATE_INF(20)
            TextBox18.Text = "方解石、赤鉄鉱、菱沸石、菱鉄鉱、菱亜鉛鉱、菱マンガン鉱"


            If Not (FORM8_LOAD = 1 Or FORM8_KESSHOW_LOAD = 1) Then

                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = 90
                    TextBox8.Text = 90
                    TextBox9.Text = 120

                End If
                If TextBox7.Text <> "90" Then
                    If MsgBox("αが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox7.Text = "90"
                    End If
                End If


                If TextBox8.Text <> "90" Then
                    If MsgBox("βが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox8.Text = "90"
                    End If
                End If
                If TextBox9.Text <> "120" Then
                    If MsgBox("γが不正です。１２０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox9.Text = "120"
                    End If
                End If
            End If
        Else
            CLASS_F8 = ""
        End If
        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8

    End Sub

    ''' <summary>
    ''' A second "-3m" choice whose class text adds a note about mirror planes on the a1–a3 axes. It
    ''' unchecks CheckBox113 with the rest, so only one of the two "-3m" boxes can be checked.
    ''' </summary>
    Private Sub CheckBox4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked = True Then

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

            CheckBox121.Checked = False
            CheckBox122.Checked = False

            CheckBox131.Checked = False
            CheckBox132.Checked = False

            CheckBox1.Checked = False
            CheckBox2.Checked = False
            CheckBox3.Checked = False
            CheckBox113.Checked = False
            CheckBox6.Checked = False
            If FORM8_LOAD = 1 Then
                TextBox7.Text = AD_F8(4)
                TextBox8.Text = AD_F8(5)
                TextBox9.Text = AD_F8(6)
            Else
                FORM8_CHG = 1
            End If

            ' The extra note is stored in CLASS_F8 itself, so it also appears in Label41 after the
            ' "CLASS指定 =" prefix.
            CLASS_F8 = "-3m  a1-3軸上に鏡面"
            CREATE_INF(120)
            ' Emptying TextBox18 keeps minerals from a previous selection from staying on screen,
            ' since this choice has no example list.
            TextBox18.Text = ""


            If Not (FORM8_LOAD = 1 Or FORM8_KESSHOW_LOAD = 1) Then

                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = 90
                    TextBox8.Text = 90
                    TextBox9.Text = 120

                End If
                ' The angle rule is the same as for "-3m": α and β are 90 and γ is 120.
                If TextBox7.Text <> "90" Then
                    If MsgBox("αが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox7.Text = "90"
                    End If
                End If


                If TextBox8.Text <> "90" Then
                    If MsgBox("βが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox8.Text = "90"
                    End If
                End If
                If TextBox9.Text <> "120" Then
                    If MsgBox("γが不正です。１２０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox9.Text = "120"
                    End If
                End If
            End If
        Else
            CLASS_F8 = ""
        End If
        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8

    End Sub

    ''' <summary>
    ''' Selects class "422", with all three angles required to be 90.
    ''' </summary>
    Private Sub CheckBox121_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox121.CheckedChanged
        If CheckBox121.Checked = True Then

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
            ' This handler clears all four of CheckBox110–113, since none of them is its own box.
            CheckBox113.Checked = False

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

            ' Sets the symbol and calls CREATE_INF(12) before the angle checks, so the class stays
            ' selected even if the user declines every correction.
            CLASS_F8 = "422"
            CREATE_INF(12)
            TextBox18.Text = "方珪石、パラテルル石、カンポーグ石、ワード石"


            If Not (FORM8_LOAD = 1 Or FORM8_KESSHOW_LOAD = 1) Then

                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = 90
                    TextBox8.Text = 90
                    TextBox9.Text = 90

                End If
                If TextBox7.Text <> "90" Then
                    If MsgBox("αが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox7.Text = "90"
                    End If
                End If


                If TextBox8.Text <> "90" Then
                    If MsgBox("βが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox8.Text = "90"
                    End If
                End If
                ' As in the "4mm" handler, γ must be 90 here, not 120.
                If TextBox9.Text <> "90" Then
                    If MsgBox("γが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox9.Text = "90"
                    End If
                End If
            End If
        Else
            CLASS_F8 = ""
        End If
        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8

    End Sub

    ''' <summary>
    ''' Selects class "622", which uses the 90/90/120 angle rule like "6mm" and "-3m".
    ''' </summary>
    Private Sub CheckBox122_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox122.CheckedChanged
        If CheckBox122.Checked = True Then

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

            ' CheckBox121 is the only box from its row cleared here, so checking "622" deselects
            ' "422".
            CheckBox121.Checked = False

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

            ' Passes 24 to CREATE_INF; "6mm" passes 25.
            CLASS_F8 = "622"
            CREATE_INF(24)
            TextBox18.Text = "高温石英、ブロック石、グレイ石"


            If Not (FORM8_LOAD = 1 Or FORM8_KESSHOW_LOAD = 1) Then

                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = 90
                    TextBox8.Text = 90
                    TextBox9.Text = 120

                End If
                If TextBox7.Text <> "90" Then
                    If MsgBox("αが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox7.Text = "90"
                    End If
                End If


                If TextBox8.Text <> "90" Then
                    If MsgBox("βが不正です。９０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox8.Text = "90"
                    End If
                End If


                ' The correction applies only when the user answers Yes. Otherwise TextBox9 keeps
                ' its text while CLASS_F8 still reads "622".
                If TextBox9.Text <> "120" Then
                    If MsgBox("γが不正です。１２０°に修正しますか？", vbYesNo + vbQuestion, Me.Text) = vbYes Then
                        TextBox9.Text = "120"
                    End If
                End If
            End If
        Else
            ' Reached both when the user unchecks this box and when another class handler clears
            ' it.
            CLASS_F8 = ""
        End If
        ' The label text is rebuilt from CLASS_F8 on every change, so it always reflects the last
        ' assignment made above.
        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8

    End Sub

End Class
