' Handlers for a set of crystal-class check boxes on the Make_Cristal form, which act as a single
' choice among class symbols. Checking a box clears all the other class boxes and then handles the
' cell angles: it restores them from AD_F8 while FORM8_LOAD is 1, or otherwise sets FORM8_CHG. It
' then stores the symbol in CLASS_F8, calls CREATE_INF with a number tied to that class, and fills
' TextBox18 with example minerals. Outside of loading, it compares α, β and γ in TextBox7 to
' TextBox9 with the values the class expects and offers to correct each one. Unchecking a box only
' empties CLASS_F8, and both paths end by showing CLASS_F8 in Label41.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Public Class Make_Cristal
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Selects class "6/m", which expects α = β = 90 and γ = 120; unchecking the box only clears
	''' CLASS_F8 and refreshes the label.
	''' </summary>
	Private Sub CheckBox92_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBox92.CheckedChanged
		If CheckBox92.Checked Then
			' Clearing a box that was checked raises its CheckedChanged handler, and that
			' handler's Else branch sets CLASS_F8 to "". This is why CLASS_F8 is assigned further
			' down, after every box has been cleared; assigning it first would let that handler
			' wipe it.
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

            ' When FORM8_LOAD is 1, the angles are reloaded from AD_F8 entries 4, 5 and 6;
            ' otherwise FORM8_CHG is set to 1 to record a change made by hand.
            If FORM8_LOAD = 1 Then
                TextBox7.Text = AD_F8(4)
                TextBox8.Text = AD_F8(5)
                TextBox9.Text = AD_F8(6)
            Else
                FORM8_CHG = 1
            End If


            CLASS_F8 = "6/m"
            ' The number passed to CREATE_INF is different for each class (23 here, then 19, 119,
            ' 8 and 5 in the handlers below), so it must stay paired with the CLASS_F8 symbol when
            ' either one is edited.
            Call CREATE_INF(23)
            TextBox18.Text = "燐灰石、緑鉛鉱、ミメット鉱、バナジン鉛鉱、ゼーマン石"

            ' While either loading flag is 1, the angle checks are skipped entirely, so values
            ' that were restored or loaded are never questioned.
            If FORM8_LOAD = 1 Or FORM8_KESSHOW_LOAD = 1 Then
            Else
                ' With FORM8_DBLOAD set, the expected angles are written without asking, so the
                ' three checks below then pass without a prompt.
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = 90
                    TextBox8.Text = 90
                    TextBox9.Text = 120
                End If

                ' The test is an exact string match: "90.0" or " 90" fails and raises the prompt.
                ' Answering No leaves the text as it is and the handler carries on.
                If TextBox7.Text = "90" Then
                Else
                    ' ANSWER is declared as Object; with Option Strict Off, its comparison with
                    ' MsgBoxResult.Yes is resolved at run time.
                    Dim ANSWER As Object
                    ANSWER = MsgBox("αが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text)
                    If ANSWER = MsgBoxResult.Yes Then
                        ' The integer 90 is converted to the string "90" when assigned to Text, so
                        ' the value matches this same check the next time it runs.
                        TextBox7.Text = 90
                    End If
                End If

                If TextBox8.Text = "90" Then
                Else
                    Dim ANSWER As Object

                    ANSWER = MsgBox("βが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text) 'OK
                    If ANSWER = MsgBoxResult.Yes Then
                        TextBox8.Text = 90
                    End If
                End If

                ' Example: a γ of "90" left over from an orthorhombic class does not equal "120",
                ' so the user is asked; Yes writes 120, and No keeps 90.
                If TextBox9.Text = "120" Then
                Else
                    Dim ANSWER As Object

                    ANSWER = MsgBox("γが不正です。１２０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text) 'OK
                    If ANSWER = MsgBoxResult.Yes Then
                        TextBox9.Text = 120
                    End If
                End If
            End If
        Else
            ' This branch is also reached when another class handler unchecks this box, which is
            ' what lets the newly chosen class take CLASS_F8 alone.
            CLASS_F8 = ""
        End If

        ' This line runs on both branches, so after an uncheck the label shows an empty class.
        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8
	End Sub


	''' <summary>
	''' Selects class "31m", with the same angle targets as 6/m: α and β at 90, γ at 120.
	''' </summary>
	Private Sub CheckBox93_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBox93.CheckedChanged
		If CheckBox93.Checked Then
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


            CLASS_F8 = "31m"
            Call CREATE_INF(19)
            ' TextBox18 is emptied for this class, so example text from the previously selected
            ' class does not remain.
            TextBox18.Text() = ""

            If FORM8_LOAD = 1 Or FORM8_KESSHOW_LOAD = 1 Then
            Else
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = 90
                    TextBox8.Text = 90
                    TextBox9.Text = 120
                End If

                If TextBox7.Text = "90" Then
                Else
                    Dim ANSWER As Object

                    ' Same string test as in the other handlers; an α typed as "90.00" is still
                    ' reported as wrong.
                    ANSWER = MsgBox("αが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text) 'OK
                    If ANSWER = MsgBoxResult.Yes Then
                        TextBox7.Text = 90
                    End If
                End If

                If TextBox8.Text = "90" Then
                Else
                    Dim ANSWER As Object

                    ANSWER = MsgBox("βが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text) 'OK
                    If ANSWER = MsgBoxResult.Yes Then
                        TextBox8.Text = 90
                    End If
                End If

                If TextBox9.Text = "120" Then
                Else
                    Dim ANSWER As Object

                    ANSWER = MsgBox("γが不正です。１２０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text) 'OK
                    If ANSWER = MsgBoxResult.Yes Then
                        TextBox9.Text = 120
                    End If
                End If
            End If
        Else
            ' Clearing CLASS_F8 here is what lets the handler of a newly checked class own the
            ' value.
            CLASS_F8 = ""
        End If

        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8
	End Sub


	''' <summary>
	''' CheckBox2 belongs to the second group of boxes but carries the 3m1 class, so from that group
	''' it clears CheckBox93 in place of itself.
	''' </summary>
	Private Sub CheckBox2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBox2.CheckedChanged
		If CheckBox2.Checked Then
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
            CheckBox93.Checked = False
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


            ' This CLASS_F8 value holds a note after the symbol, and the whole string, note
            ' included, is what Label41 displays and what any reader of CLASS_F8 receives.
            CLASS_F8 = "3m1  a1-3軸間に鏡面"
            ' The CREATE_INF number for this class is 119, unlike the small numbers used by the
            ' other classes in this file.
            Call CREATE_INF(119)
            TextBox18.Text = "鉄電気石、濃紅銀鉱、淡紅銀鉱、尾去沢石、トルマリン、レビ沸石"

            If FORM8_LOAD = 1 Or FORM8_KESSHOW_LOAD = 1 Then
            Else
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = 90
                    TextBox8.Text = 90
                    TextBox9.Text = 120
                End If

                If TextBox7.Text = "90" Then
                Else
                    Dim ANSWER As Object

                    ANSWER = MsgBox("αが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text) 'OK
                    If ANSWER = MsgBoxResult.Yes Then
                        TextBox7.Text = 90
                    End If
                End If

                If TextBox8.Text = "90" Then
                Else
                    Dim ANSWER As Object

                    ANSWER = MsgBox("βが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text) 'OK
                    If ANSWER = MsgBoxResult.Yes Then
                        TextBox8.Text = 90
                    End If
                End If

                If TextBox9.Text = "120" Then
                Else
                    Dim ANSWER As Object

                    ANSWER = MsgBox("γが不正です。１２０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text) 'OK
                    If ANSWER = MsgBoxResult.Yes Then
                        TextBox9.Text = 120
                    End If
                End If
            End If
        Else
            ' Unchecking empties CLASS_F8 even if the user has changed the angles.
            CLASS_F8 = ""
        End If

        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8
	End Sub


	''' <summary>
	''' Selects class "mmm", which expects all three angles to be 90.
	''' </summary>
	Private Sub CheckBox94_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBox94.CheckedChanged
		If CheckBox94.Checked Then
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


            CLASS_F8 = "mmm"
            ' CREATE_INF is called with 8 for this class, after CLASS_F8 is set.
            Call CREATE_INF(8)
            TextBox18.Text = "黄玉、重晶石、輝安鉱、あられ石、紅柱石、菫青石、珪灰鉄鉱、スコロド石、ステラ沸石"

            If FORM8_LOAD = 1 Or FORM8_KESSHOW_LOAD = 1 Then
            Else
                ' Unlike the hexagonal handlers, γ is set to 90 here, so switching to mmm from 6/m
                ' with FORM8_DBLOAD set replaces 120 with 90 without a prompt.
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = 90
                    TextBox8.Text = 90
                    TextBox9.Text = 90
                End If

                If TextBox7.Text = "90" Then
                Else
                    Dim ANSWER As Object

                    ANSWER = MsgBox("αが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text) 'OK
                    If ANSWER = MsgBoxResult.Yes Then
                        TextBox7.Text = 90
                    End If
                End If

                If TextBox8.Text = "90" Then
                Else
                    Dim ANSWER As Object

                    ANSWER = MsgBox("βが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text) 'OK
                    If ANSWER = MsgBoxResult.Yes Then
                        TextBox8.Text = 90
                    End If
                End If

                ' Example: a γ of "120" left over from a hexagonal class fails this test, and Yes
                ' changes it to 90.
                If TextBox9.Text = "90" Then
                Else
                    Dim ANSWER As Object

                    ANSWER = MsgBox("γが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text) 'OK
                    If ANSWER = MsgBoxResult.Yes Then
                        TextBox9.Text = 90
                    End If
                End If
            End If
        Else
            ' Same uncheck path as the other class boxes.
            CLASS_F8 = ""
        End If

        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8
	End Sub


	''' <summary>
	''' Selects class "2/m", which expects α and γ to be 90 and β to be left empty instead of fixed.
	''' </summary>
	Private Sub CheckBox95_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBox95.CheckedChanged
		If CheckBox95.Checked Then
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


            CLASS_F8 = "2/m"
            Call CREATE_INF(5)
            TextBox18.Text = "正長石、透輝石、普通輝石、モナズ石、石膏、緑簾石"
            ' α and γ are written as "90" before the loading test, so they replace the AD_F8
            ' values restored above even while FORM8_LOAD is 1; β keeps its restored value.
            TextBox7.Text = "90" '90°
            TextBox9.Text = "90" '90°

            If FORM8_LOAD = 1 Or FORM8_KESSHOW_LOAD = 1 Then
            Else
                If FORM8_DBLOAD = 1 Then
                    TextBox7.Text = 90
                    ' For this class the expected β is an empty box, not a number, so the database
                    ' path clears it.
                    TextBox8.Text = ""
                    TextBox9.Text = 90
                End If

                If TextBox7.Text = "90" Then
                Else
                    Dim ANSWER As Object

                    ANSWER = MsgBox("αが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text) 'OK
                    If ANSWER = MsgBoxResult.Yes Then
                        TextBox7.Text = 90
                    End If
                End If

                ' β counts as correct only when it is empty. Any entry, for example "105", brings
                ' up a prompt offering to clear it; No keeps the entry.
                If TextBox8.Text = "" Then
                Else
                    Dim ANSWER As Object

                    ANSWER = MsgBox("βが間違っている可能性が有ります。クリアしますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text) 'OK
                    If ANSWER = MsgBoxResult.Yes Then

                        TextBox8.Text = ""
                    End If
                End If


                If TextBox9.Text = "90" Then
                Else
                    Dim ANSWER As Object

                    ANSWER = MsgBox("γが不正です。９０°に修正しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text) 'OK
                    If ANSWER = MsgBoxResult.Yes Then
                        ' With the earlier forced assignment, γ is already "90" when this check is
                        ' reached, so this correction is the same value.
                        TextBox9.Text = 90
                    End If
                End If
            End If
        Else
            ' Reached whenever CheckBox95 is cleared, including when another class handler
            ' unchecks it.
            CLASS_F8 = ""
        End If

        ' The label is refreshed last, after CLASS_F8 has its final value for this event.
        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8
	End Sub

End Class
