' Splits a three-part face index typed into TextBox20 into TextBox1 to TextBox3, reads D0I and GRI
' from TextBox4 and TextBox5, and calls SYMMETRY_OP to generate faces into the shared arrays
' counted by NP_F8. When that count grows, the form sets FORM8_CHG and refreshes through
' Button6_Click and Button9_Click. Button3_Click removes entries whose NP_NAME_F8 equals TextBox21
' by compacting the survivors into temporary arrays and copying them back. The other handlers
' clear a list, scale TextBox10 and TextBox12 by TextBox11, set stop_flg, or close the form.
Partial Public Class Make_Cristal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Button1_Click fills IH1 to IH3 one at a time, so an early field can change even when a later
    ''' box is empty and the click stops there.
    ''' </summary>
    Dim IH1 As Integer
    Dim IH2 As Integer
    Dim IH3 As Integer

    ''' <summary>
    ''' Button16_Click sets this to 1.
    ''' </summary>
    Dim stop_flg As Integer

    Friend WithEvents CheckBox14 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox27 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox25 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim I As Object
        Dim IH As Object
        Dim N As Object

        'IF CLASS NAME IS NONE? THEN ERROR
        If CLASS_F8 = "" Then
            MsgBox("ＣＬＡＳＳが正しくありません。", vbInformation, Text)
            Exit Sub
        End If

        'CLEARNING OF EACH TEXTBOX
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""

        ' With CheckBox14 checked, whichever of TextBox20 and TextBox13 is empty copies the other.
        ' If both hold text, neither changes.
        If CheckBox14.Checked = True Then
            If TextBox20.Text = "" Then TextBox20.Text = TextBox13.Text
            If TextBox13.Text = "" Then TextBox13.Text = TextBox20.Text
        End If

        'INPUT CRYSTAL FACE
        IH = Trim(TextBox20.Text)

        If IH <> "" Then

            ' InStr returns a position or 0, so this Or means that a dot or a space is present.
            ' Separators allow parts of several digits, e.g. "1.-2.10" gives 1, -2 and 10.
            If (InStr(1, IH, ".")) Or (InStr(1, IH, " ")) Then

                ' The text must hold two dots. "1.2" leaves IH as "2" with no second dot, so BeepB
                ' runs and the handler exits.
                If InStr(1, IH, ".") Then
                    I = InStr(1, IH, ".")
                    If I > 0 Then
                        TextBox1.Text = Mid$(IH, 1, I - 1)
                    Else
                        Call BeepB()
                        Exit Sub
                    End If
                    IH = Mid$(IH, I + 1)
                    I = InStr(1, IH, ".")
                    If I > 0 Then
                        TextBox2.Text = Mid$(IH, 1, I - 1)
                    Else
                        Call BeepB()
                        Exit Sub
                    End If
                    TextBox3.Text = Mid$(IH, I + 1)
                End If

                If InStr(1, IH, " ") Then
                    I = InStr(1, IH, " ")
                    If I > 0 Then
                        TextBox1.Text = Mid$(IH, 1, I - 1)
                    Else
                        Call BeepB()
                        Exit Sub
                    End If
                    IH = Mid$(IH, I + 1)
                    I = InStr(1, IH, " ")
                    If I > 0 Then
                        TextBox2.Text = Mid$(IH, 1, I - 1)
                    Else
                        Call BeepB()
                        Exit Sub
                    End If
                    TextBox3.Text = Mid$(IH, I + 1)
                End If

            Else

                ' Without separators each part is one digit, and a leading "-" joins the digit
                ' after it. "123" gives 1, 2 and 3. For length 4 the position of the first "-"
                ' picks the split, e.g. "1-23" has I=2 and gives 1, -2 and 3.
                Select Case Len(IH)

                    Case 3

                        TextBox1.Text = Mid$(IH, 1, 1)
                        TextBox2.Text = Mid$(IH, 2, 1)
                        TextBox3.Text = Mid$(IH, 3, 1)

                    Case 4

                        I = (InStr(1, IH, "-"))

                        If I = 1 Then
                            TextBox1.Text = Mid$(IH, 1, 2)
                            TextBox2.Text = Mid$(IH, 3, 1)
                            TextBox3.Text = Mid$(IH, 4, 1)
                        End If

                        If I = 2 Then
                            TextBox1.Text = Mid$(IH, 1, 1)
                            TextBox2.Text = Mid$(IH, 2, 2)
                            TextBox3.Text = Mid$(IH, 4, 1)
                        End If

                        If I = 3 Then
                            TextBox1.Text = Mid$(IH, 1, 1)
                            TextBox2.Text = Mid$(IH, 2, 1)
                            TextBox3.Text = Mid$(IH, 3, 2)
                        End If

                    Case 5

                        ' For length 5 or 6 the minus signs must sit at fixed positions, e.g.
                        ' "-1-23" gives -1, -2 and 3. If no pattern matches, the boxes stay empty
                        ' and the checks below beep.
                        If Mid$(IH, 1, 1) = "-" And Mid$(IH, 3, 1) = "-" Then
                            TextBox1.Text = Mid$(IH, 1, 2)
                            TextBox2.Text = Mid$(IH, 3, 2)
                            TextBox3.Text = Mid$(IH, 5, 1)
                        End If

                        If Mid$(IH, 1, 1) = "-" And Mid$(IH, 4, 1) = "-" Then
                            TextBox1.Text = Mid$(IH, 1, 2)
                            TextBox2.Text = Mid$(IH, 3, 1)
                            TextBox3.Text = Mid$(IH, 4, 2)
                        End If

                        If Mid$(IH, 2, 1) = "-" And Mid$(IH, 4, 1) = "-" Then
                            TextBox1.Text = Mid$(IH, 1, 1)
                            TextBox2.Text = Mid$(IH, 2, 2)
                            TextBox3.Text = Mid$(IH, 4, 2)
                        End If

                    Case 6

                        If Mid$(IH, 1, 1) = "-" And Mid$(IH, 3, 1) = "-" And Mid$(IH, 5, 1) = "-" Then
                            TextBox1.Text = Mid$(IH, 1, 2)
                            TextBox2.Text = Mid$(IH, 3, 2)
                            TextBox3.Text = Mid$(IH, 5, 2)
                        End If

                End Select

            End If

        End If

        ' All five inputs must be non-empty. An empty box beeps and exits, and CInt or CSng raise
        ' an error on text that is not numeric.
        If TextBox1.Text <> "" Then
            IH1 = CInt(TextBox1.Text)
        Else
            Call BeepB()
            Exit Sub
        End If

        If TextBox2.Text <> "" Then
            IH2 = CInt(TextBox2.Text)
        Else
            Call BeepB()
            Exit Sub
        End If

        If TextBox3.Text <> "" Then
            IH3 = CInt(TextBox3.Text)
        Else
            Call BeepB()
            Exit Sub
        End If

        If TextBox4.Text <> "" Then
            D0I = CSng(TextBox4.Text)
        Else
            Call BeepB()
            Exit Sub
        End If

        If TextBox5.Text <> "" Then
            GRI = CSng(TextBox5.Text)
        Else
            Call BeepB()
            Exit Sub
        End If

        ' N keeps the count from before SYMMETRY_OP. On NP_MAX_ERR = 1, putting NP_F8 back to N
        ' makes any entries past the old count fall outside it.
        N = NP_F8 'DATUM
        NP_NAME_SUBNO = 0 'NOT TRANSPOSE
        NP_MAX_ERR = 0
        Call SYMMETRY_OP(CheckBox5.Checked) 'SYMMETY OPERATION
        If NP_MAX_ERR = 1 Then
            NP_F8 = N
            Exit Sub
        End If

        TextBox6.Text = NP_F8

        ' The form is marked changed and refreshed only if SYMMETRY_OP raised the count. Otherwise
        ' the handler only shows an information message.
        If NP_F8 - N > 0 Then
            FORM8_CHG = 1
            Call Button6_Click(sender, e)
            Call Button9_Click(sender, e)
        Else
            MsgBox("発生した面データは既に登録済みです。", vbInformation, Text)
        End If

    End Sub

    ''' <summary>
    ''' Resets ListView1 and the three input boxes, then puts the cursor in TextBox19 for new input.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click

        ListView1.Items.Clear()
        TextBox19.Text = ""
        TextBox25.Text = ""
        TextBox27.Text = ""
        TextBox19.Focus()

    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click

        ' The zero check guards the division. Both other values are divided by TextBox11, which
        ' then becomes 1, so the ratio holds. For example 2, 4 and 6 become 0.500, 1.000 and 1.500
        ' through the "##0.000" format.
        If CSng(TextBox11.Text) = 0 Then Exit Sub

        TextBox10.Text = Format(CSng(TextBox10.Text) / CSng(TextBox11.Text), "##0.000")
        TextBox12.Text = Format(CSng(TextBox12.Text) / CSng(TextBox11.Text), "##0.000")
        TextBox11.Text = Format(1, "##0.000")

    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click

        stop_flg = 1

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Close()

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim I As Object, ICH As Object
        ' The temporary arrays are used from index 1 to ICH, which matches the 1-based shared
        ' arrays.
        Dim IHP2(150, 3) As Object, D0_2(150) As Object, GR_2(150) As Object, NP_NAME_2(150) As Object

        ' FORM8_CHG is set before any check, so the early exits below also leave it set.
        FORM8_CHG = 1

        If NP_F8 = 0 Then
            Beep()
            Exit Sub
        End If

        If TextBox21.Text <> "" Then

            ICH = 0

            ' Every entry whose name differs from TextBox21 is kept in order. For example NP_F8 =
            ' 5 with two matches gives ICH = 3.
            For I = 1 To NP_F8
                If NP_NAME_F8(I) <> TextBox21.Text Then
                    ICH = ICH + 1
                    IHP2(ICH, 1) = IHP_F8(I, 1)
                    IHP2(ICH, 2) = IHP_F8(I, 2)
                    IHP2(ICH, 3) = IHP_F8(I, 3)
                    D0_2(ICH) = D0_F8(I)
                    GR_2(ICH) = GR_F8(I)
                    NP_NAME_2(ICH) = NP_NAME_F8(I)
                End If
            Next

            ' If nothing matched, only a beep follows and NP_F8 keeps its value. On a deletion the
            ' handler shows the new count, closes D0Gr if FORM5_VISIBLE is 1, and clears the name
            ' box.
            If NP_F8 = ICH Then
                Beep()
            Else
                TextBox6.Text = ICH

                If FORM5_VISIBLE = 1 Then
                    D0Gr.Close()
                End If

                TextBox21.Text = ""
            End If

            NP_F8 = ICH

            If NP_F8 <> 0 Then

                ' The survivors go back to positions 1 to ICH. Older slots past ICH keep their
                ' values but lie outside the new count.
                For I = 1 To ICH

                    IHP_F8(I, 1) = IHP2(I, 1)
                    IHP_F8(I, 2) = IHP2(I, 2)
                    IHP_F8(I, 3) = IHP2(I, 3)
                    D0_F8(I) = D0_2(I)
                    GR_F8(I) = GR_2(I)
                    NP_NAME_F8(I) = NP_NAME_2(I)

                Next

            End If

        Else

            Call BeepB()
            Exit Sub

        End If

        ' The refresh also runs when no name matched.
        Call Button9_Click(sender, e)

    End Sub

End Class
