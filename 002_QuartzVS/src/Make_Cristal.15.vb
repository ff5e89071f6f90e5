' Handlers for a form that queries a DAO database and lists the matching records in ListView1,
' plus buttons that re-run other handlers with preset inputs. Button4_Click opens a snapshot from
' strSQL and filters each row in memory by the space-separated tokens of TextBox25 against its 化学式
' field. It adds one 13-column item per accepted row and keeps a running count in TextBox15. The
' shared stop_flg, checked between rows while Application.DoEvents lets other events run, ends the
' scan early. Afterwards a ListViewItemComparer is attached so the list can be sorted, and
' clicking a row passes the list to show_data_ListView.
Imports VB = Microsoft.VisualBasic

Partial Public Class Make_Cristal
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents CheckBox36 As System.Windows.Forms.CheckBox

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim id, flg, iiro, irec, irec2, irec3, hit, ANS
        Dim moji_wrk, moji1, moji2, moji3, moji4, moji5

        ' At least one of the three search boxes must hold non-blank text; otherwise the handler
        ' beeps and does nothing.
        If Trim(TextBox19.Text & TextBox25.Text & TextBox27.Text) = "" Then
            BeepB()
            Exit Sub
        End If

        strSQL_SAKUSEI()
        Button4.Text = "検索中"
        Dim rs As DAO.Recordset = Nothing
        Try
            rs = DBSg.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenSnapshot)
            iiro = 0
            id = 0
            stop_flg = 0
            ' The sorter is detached before clearing and refilling, so the ListView does not
            ' re-sort after every added item; a new comparer is attached after the loop.
            ListView1.ListViewItemSorter = Nothing
            ListView1.Items.Clear()

            id = 0
            stop_flg = 0
            If rs.EOF Then
                GoTo EEND
            End If
            ' Defers repainting until EndUpdate below, which also runs when the recordset is empty
            ' because the GoTo lands on EEND.
            ListView1.BeginUpdate()

            While Not rs.EOF
                ' DoEvents keeps the form responsive, so another handler can set stop_flg to 1 and
                ' stop the scan at the next row.
                Application.DoEvents()
                If stop_flg = 1 Then
                    Exit While
                End If
                flg = 1
                If Trim(TextBox25.Text) <> "" Then

                    moji_wrk = TextBox25.Text
                    ' Splits TextBox25 on half-width or full-width spaces, whichever comes first,
                    ' and tests each token in turn; one failing token rejects the row. With no
                    ' space left, the whole remainder is the last token. Doubled spaces give an
                    ' empty token, for which InStr returns 1, so they never reject a row.
                    Do
                        moji1 = InStr(moji_wrk, " ")
                        moji2 = InStr(moji_wrk, "　")
                        If moji1 = 0 Or (moji1 > moji2 And moji2 <> 0) Then
                            moji1 = moji2
                        End If
                        If moji1 = 0 And moji2 = 0 Then
                            moji1 = Len(moji_wrk) + 1
                        End If

                        moji3 = VB.Left(moji_wrk, moji1 - 1)
                        If InStr(rs.Fields("化学式").Value, moji3) = 0 Then
                            flg = 0
                            Exit Do
                        Else
                            ' A single uppercase token must appear in 化学式 without a lowercase
                            ' letter right after it. For token "O" and 化学式 "SiO2", the O is
                            ' followed by "2", so hit becomes 1. For "OsS2", the O is followed by
                            ' "s" and is blanked to give " sS2"; no O remains, so hit stays 0 and
                            ' the row is rejected.
                            If Len(moji3) = 1 And "A" <= moji3 And moji3 <= "Z" Then
                                moji4 = rs.Fields("化学式").Value
                                hit = 0
                                Do
                                    iiro = InStr(moji4, moji3)
                                    moji5 = Mid(moji4, iiro + 1, 1)
                                    If "a" <= moji5 And moji5 <= "z" Then
                                        ' Blanking the rejected occurrence lets the next InStr
                                        ' find a later one instead of the same position.
                                        moji4 = VB.Left(moji4, iiro - 1) & " " & Mid(moji4, iiro + 1)
                                    Else
                                        hit = 1
                                        Exit Do
                                    End If
                                Loop Until InStr(moji4, moji3) = 0
                                If hit = 0 Then
                                    flg = 0
                                    Exit Do
                                End If
                            End If
                        End If
                        ' moji1 equals Len+1 only when no separator was left, so the token just
                        ' tested was the last.
                        If moji1 = Len(moji_wrk) + 1 Then
                            Exit Do
                        End If
                        moji_wrk = Mid(moji_wrk, moji1 + 1)
                    Loop

                End If


                moji_wrk = rs.Fields("英名").Value
                If flg = 1 Then
                    ' ANS joins every true flag in a fixed order with "･"; for example, 結晶系_正方 and
                    ' 結晶系_六方 both true give "正方･六方", and no true flag leaves it empty.
                    ANS = ""

                    If rs.Fields("結晶系_等軸").Value Then
                        If ANS = "" Then
                            ANS = "等軸"
                        Else
                            ANS = ANS + "･等軸"
                        End If
                    End If

                    If rs.Fields("結晶系_正方").Value Then
                        If ANS = "" Then
                            ANS = "正方"
                        Else
                            ANS = ANS + "･正方"
                        End If
                    End If

                    If rs.Fields("結晶系_六方").Value Then
                        If ANS = "" Then
                            ANS = "六方"
                        Else
                            ANS = ANS + "･六方"
                        End If
                    End If

                    If rs.Fields("結晶系_三方").Value Then
                        If ANS = "" Then
                            ANS = "三方"
                        Else
                            ANS = ANS + "･三方"
                        End If
                    End If

                    If rs.Fields("結晶系_直方").Value Then
                        If ANS = "" Then
                            ANS = "直方"
                        Else
                            ANS = ANS + "･直方"
                        End If
                    End If

                    If rs.Fields("結晶系_単斜").Value Then
                        If ANS = "" Then
                            ANS = "単斜"
                        Else
                            ANS = ANS + "･単斜"
                        End If
                    End If

                    If rs.Fields("結晶系_三斜").Value Then
                        If ANS = "" Then
                            ANS = "三斜"
                        Else
                            ANS = ANS + "･三斜"
                        End If
                    End If

                    ' moji1 is reused to hold 希産度 as text for column 1, the column the optional
                    ' sort below uses.
                    moji1 = CStr(rs.Fields("希産度").Value)

                    ' Column 0 is left empty, and each IIf turns a DBNull field into "" so every
                    ' cell gets a string.
                    ListView1.Items.Add(New System.Windows.Forms.ListViewItem(New String() {"", _
                                                       IIf(irec2 = "", moji1, "追加"), _
                                                       rs.Fields("英名").Value, _
                                                       IIf(IsDBNull(rs.Fields("和名").Value), "", rs.Fields("和名").Value), _
                                                       ANS, _
                                                       IIf(IsDBNull(rs.Fields("詳細結晶系").Value), "", rs.Fields("詳細結晶系").Value), _
                                                       IIf(IsDBNull(rs.Fields("化学式").Value), "", rs.Fields("化学式").Value), _
                                                       IIf(IsDBNull(rs.Fields("ａ").Value), "", rs.Fields("ａ").Value), _
                                                       IIf(IsDBNull(rs.Fields("ｂ").Value), "", rs.Fields("ｂ").Value), _
                                                       IIf(IsDBNull(rs.Fields("ｃ").Value), "", rs.Fields("ｃ").Value), _
                                                       IIf(IsDBNull(rs.Fields("α").Value), "", rs.Fields("α").Value), _
                                                       IIf(IsDBNull(rs.Fields("β").Value), "", rs.Fields("β").Value), _
                                                       IIf(IsDBNull(rs.Fields("γ").Value), "", rs.Fields("γ").Value)}))

                    id = id + 1

                    ' The count is updated per added row, so the user sees progress during a long
                    ' scan.
                    TextBox15.Text = id

                End If
                rs.MoveNext()
                Application.DoEvents()
            End While

        Catch
            ' Any error from opening or reading the recordset lands here with Err.Description;
            ' Finally still closes rs, and the list keeps the rows added so far.
            MsgBox("入力したＳＱＬに誤りがあります" & vbCr & Err.Description)

        Finally
            If rs IsNot Nothing Then
                rs.Close()
            End If
        End Try
        '列ヘッダークリックイベントを処理するオブジェクトを作成
        listViewItemSorter = New ListViewItemComparer()
        ' The comparer receives an array of eight ComparerMode entries, indices 0 to 7.
        listViewItemSorter.ColumnModes = New ListViewItemComparer.ComparerMode(7) {}
        'ListViewコントロールのListViewItemSorterプロパティに、上で作成したオブジェクトを設定
        ListView1.ListViewItemSorter = listViewItemSorter


EEND:
        ListView1.EndUpdate()

        ' When CheckBox36 is ticked, the finished list is sorted once by column 1.
        If CheckBox36.Checked And ListView1.Items.Count > 0 Then
            listViewItemSorter.Column = 1               '列インデックス
            ListView1.Sort()
        End If

        Button4.Text = "DB検索"

        ' The "not registered" message is shown only when the scan ran to the end and produced
        ' nothing; the handler then exits without BeepA.
        If stop_flg = 0 Then
            If id + irec = 0 Then
                BeepB()
                MsgBox("目的の鉱物は登録されていません。", , Me.Text)
                Exit Sub
            End If


        End If
        If Not irec3 Then
            If ListView1.Items.Count > 0 Then
                ' Focusing and selecting the first item lets the user move through the results
                ' with the keyboard right away.
                ListView1.Focus()

                ListView1.Items(0).Focused = True
                ListView1.Items(0).Selected = True

            End If
        End If
        BeepA()
    End Sub

    ''' <summary>
    ''' Runs Button1_Click three times, setting TextBox13 and TextBox20 to the pairs a/100, b/010
    ''' and c/001; the boxes keep the last pair afterwards.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        TextBox13.Text = "a"
        TextBox20.Text = "100"
        Button1_Click(sender, e)

        TextBox13.Text = "b"
        TextBox20.Text = "010"
        Button1_Click(sender, e)

        TextBox13.Text = "c"
        TextBox20.Text = "001"
        Button1_Click(sender, e)

    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Dim i
        ' Both the old name (TextBox26) and the new name (TextBox28) are required; otherwise the
        ' handler only beeps.
        If TextBox26.Text = "" Or TextBox28.Text = "" Then
            Beep()
            Exit Sub
        End If
        ' Renames every entry from index 1 to NP_F8 that equals the old name, so duplicates are
        ' all renamed; index 0 is not checked.
        For i = 1 To NP_F8
            If NP_NAME_F8(i) = TextBox26.Text Then
                NP_NAME_F8(i) = TextBox28.Text
            End If
        Next

        TextBox21.Text = ""
        TextBox26.Text = ""
        TextBox28.Text = ""
        ' Button9_Click runs after the three boxes are cleared, so it sees the renamed NP_NAME_F8
        ' entries and empty inputs.
        Button9_Click(sender, e)
    End Sub

    Private Sub ListView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.Click
        ' Each click passes the whole list and an empty string to show_data_ListView.
        show_data_ListView(ListView1, "")
    End Sub

End Class
