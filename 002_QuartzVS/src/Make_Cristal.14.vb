' Builds a SELECT statement on the mineral table from three search inputs and leaves it in strSQL.
' A non-empty name box yields an OR of matches on the English name, Japanese name and hiragana
' columns, with the match type picked by the search-method combo. Each space-separated token of
' the formula box adds a contains test on the formula column, and the tokens are joined with And.
' A class box that holds a listed point-group symbol adds a test on that class's column. Non-empty
' parts are joined with And and wrapped as the Where clause.
Partial Public Class Make_Cristal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds only the condition text while it is being built. The last step replaces it with the
    ''' whole statement.
    ''' </summary>
    Dim strSQL As String                            'SELECT 文に付加する検索型　		

    Sub strSQL_SAKUSEI()
        strSQL = ""

        '鉱物名          --------------------------------------------------------------------
        Dim SA As Object
        SA = ""
        If TextBox19.Text <> "" Then                                '鉱物名
            ' Index 0 matches exactly, 1 as a prefix, 2 anywhere and 3 as a suffix, using *
            ' wildcards. Any other index leaves SA empty.
            Select Case cboSearchName.SelectedIndex                 '検索方法
                Case 0
                    ' Single quotes in the input are doubled so the value stays inside its quoted
                    ' literal.
                    SA = SA & "    [英名] = '" & Replace(Trim(TextBox19.Text), "'", "''") & "'" & vbCrLf
                    SA = SA & " Or [和名] = '" & Replace(Trim(TextBox19.Text), "'", "''") & "'" & vbCrLf
                    SA = SA & " Or [ひらがな] = '" & Replace(Trim(TextBox19.Text), "'", "''") & "'"
                Case 1
                    SA = SA & "    [英名] Like '" & Replace(Trim(TextBox19.Text), "'", "''") & "*'" & vbCrLf
                    SA = SA & " Or [和名] Like '" & Replace(Trim(TextBox19.Text), "'", "''") & "*'" & vbCrLf
                    SA = SA & " Or [ひらがな] Like '" & Replace(Trim(TextBox19.Text), "'", "''") & "*'"
                Case 2
                    SA = SA & "    [英名] Like '*" & Replace(Trim(TextBox19.Text), "'", "''") & "*'" & vbCrLf
                    SA = SA & " Or [和名] Like '*" & Replace(Trim(TextBox19.Text), "'", "''") & "*'" & vbCrLf
                    SA = SA & " Or [ひらがな] Like '*" & Replace(Trim(TextBox19.Text), "'", "''") & "*'"
                Case 3
                    SA = SA & "    [英名] Like '*" & Replace(Trim(TextBox19.Text), "'", "''") & "'" & vbCrLf
                    SA = SA & " Or [和名] Like '*" & Replace(Trim(TextBox19.Text), "'", "''") & "'" & vbCrLf
                    SA = SA & " Or [ひらがな] Like '*" & Replace(Trim(TextBox19.Text), "'", "''") & "'"
            End Select
        End If
        strSQL = SA

        '化学式  --------------------------------------------------------------------
        Dim sQ As Object, S1 As Object, S3 As String, i As Integer, S4 As String
        sQ = ""
        If TextBox25.Text <> "" Then                                '化学式
            i = 0
            ' Full-width characters are narrowed first so that full-width spaces also split
            ' tokens. For example, "Si O2" gives [化学式] Like '*Si*' And [化学式] Like '*O2*'.
            S4 = StrConv(TextBox25.Text, VbStrConv.Narrow)
            Do While True
                S1 = InStr(S4, " ")
                ' When no space is left, S1 points one past the end, so Left takes the rest of the
                ' string and the loop stops.
                If S1 = 0 Then S1 = Len(S4) + 1

                i = i + 1
                ' Starts a new line after every three terms. This changes only the layout of the
                ' SQL.
                If i > 3 Then
                    i = 1
                    sQ = sQ & vbCrLf
                End If

                sQ = sQ & IIf(sQ = "", "     ", " And ") & "[化学式] Like '*" & Replace(Microsoft.VisualBasic.Left(S4, S1 - 1), "'", "''") & "*'"
                If S1 = Len(S4) + 1 Then Exit Do
                S4 = Mid(S4, S1 + 1)
            Loop
        End If

        ' The formula terms are wrapped and prefixed with And only when a name condition comes
        ' before them.
        If SA <> "" And sQ <> "" Then sQ = " And (" & sQ & " )" & vbCrLf

        strSQL = strSQL & sQ


        '結晶系  --------------------------------------------------------------------
        Dim S11 As Object
        ' The condition is only the bare column reference, for example [クラス_m3m].
        S11 = "[クラス_" & Trim(TextBox27.Text) & "]" & vbCrLf
        S3 = "(" & Trim(TextBox27.Text) & ")"

        ' Input that is not one of the listed symbols clears the class condition, so only these
        ' column names reach the SQL.
        Select Case S3
            Case "(23)"
            Case "(-4)"
            Case "(-6)"
            Case "(3)"
            Case "(mm2)"
            Case "(m)"
            Case "(1)"
            Case "(m3)"
            Case "(4)"
            Case "(6)"
            Case "(-3)"
            Case "(222)"
            Case "(2)"
            Case "(-1)"
            Case "(-43m)"
            Case "(4/m)"
            Case "(6/m)"
            Case "(3m)"
            Case "(2/m)"
            Case "(432)"
            Case "(-42m)"
            Case "(-6m2)"
            Case "(32)"
            Case "(m3m)"
            Case "(4mm)"
            Case "(6mm)"
            Case "(-3m)"
            Case "(422)" '正方晶系
            Case "(622)" '6方晶系
            Case "(4/mmm)"
            Case "(6/mmm)"
            Case Else
                S11 = ""
        End Select
        ' The condition is joined with And only when an earlier condition exists.
        If strSQL <> "" And S11 <> "" Then S11 = " And (" & S11 & " )" & vbCrLf
        strSQL = strSQL & S11

        '最終的なsql文
        strSQL = "Select * From 鉱物ＤＢ Where (" & strSQL & " )"

    End Sub

End Class
