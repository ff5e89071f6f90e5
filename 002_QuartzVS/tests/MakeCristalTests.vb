Imports System.Collections.Generic
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Crystal editor (Make_Cristal) opened from the control panel (ツール → 結晶の作成), searching the
''' shipped QuartzDB_直方.mdb through the DAO stand-in. Message boxes are answered by a timer that
''' reads each one's text and sets its result.
''' </summary>
Public Class MakeCristalTests
    Inherits EditorTests

    ''' <summary>
    ''' The tests drive the crystal editor by filling its inputs, clicking its buttons and calling
    ''' its private handlers through Handler. They read results from the list view, the text boxes
    ''' and the shared face arrays (NP_F8, NP_NAME_F8, IHP_F8, D0_F8, GR_F8, CLASS_F8). Search sets
    ''' the name, match kind, formula and class inputs, clicks Button4 and returns the listed names
    ''' through Names. Sql builds the query without running it and reads it back by reflection.
    ''' Every test except the last opens a form and passes it to Leave in a Finally block, so the
    ''' form is left even when an assert fails. Message boxes are checked through Boxes.Seen, and
    ''' the answers queued in Boxes.Answers are used one per box, in order.
    ''' </summary>
    Private Shared Function Search(ByVal f As Make_Cristal, ByVal name As String, Optional ByVal kind As Integer = 2, Optional ByVal formula As String = "", Optional ByVal cls As String = "") As List(Of String)
        ' The kind index picks the match as SqlBuiltForEachOption shows: 0 is equal, 1 is starts
        ' with, 2 is contains and 3 is ends with. The default of 2 turns "ite" into Like '*ite*'.
        f.TextBox19.Text = name : f.cboSearchName.SelectedIndex = kind
        f.TextBox25.Text = formula : f.TextBox27.Text = cls
        f.Button4.PerformClick()
        Return Names(f)
    End Function

    ''' <summary>
    ''' SubItems(2) holds the name that the searches compare. SubItems(1) holds the rank that
    ''' SortByRarityAndByColumn reads.
    ''' </summary>
    Private Shared Function Names(ByVal f As Make_Cristal) As List(Of String)
        Dim l As New List(Of String)
        For Each it As ListViewItem In f.ListView1.Items
            l.Add(it.SubItems(2).Text)
        Next
        Return l
    End Function

    Private Shared Function Sql(ByVal f As Make_Cristal) As String
        f.strSQL_SAKUSEI()
        ' strSQL is private, so it is read by reflection. GetValue returns an Object that becomes
        ' the String result. If the field is renamed, GetField returns Nothing and this line
        ' throws.
        Return f.GetType().GetField("strSQL", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    <Fact>
    Public Sub SearchByNameEachKind()
        Dim f As Make_Cristal = Open()
        Try
            ' "quartz" is an exact match, "cal" a prefix and "英" a substring of the Japanese name.
            ' "pyrite" as a suffix also catches Chalcopyrite.
            Assert.Equal({"Quartz"}, Search(f, "quartz", 0))
            Assert.Equal({"Calcite"}, Search(f, "cal", 1))
            Assert.Equal({"Quartz"}, Search(f, "英", 2))
            Assert.Equal({"Pyrite", "Chalcopyrite"}, Search(f, "pyrite", 3))
            Assert.Equal({"Fluorite"}, Search(f, "ほたる", 1))         ' ひらがな
            f.TextBox19.Text = "せっこう" : f.cboSearchName.SelectedIndex = 0
            ' Enter in the name box runs the same search as Button4. TextBox15 then shows the hit
            ' count, here "1".
            Handler(f, "TextBox19_KeyDown", f, New KeyEventArgs(Keys.Enter))   ' Enter searches
            Assert.Equal({"Gypsum"}, Names(f))
            Assert.Equal("1", f.TextBox15.Text)
            Assert.Empty(Boxes.Seen)
        Finally
            Leave(f)
        End Try
    End Sub

    <Fact>
    Public Sub SqlBuiltForEachOption()
        Dim f As Make_Cristal = Open()
        Try
            ' The apostrophe in O'x must come out doubled as 'O''x' inside each SQL literal. Each
            ' of the four kinds ORs the same pattern over the three name columns.
            f.TextBox19.Text = "O'x" : f.TextBox25.Text = "" : f.TextBox27.Text = ""
            Dim expect() As String = {"    [英名] = 'O''x'" & vbCrLf & " Or [和名] = 'O''x'" & vbCrLf & " Or [ひらがな] = 'O''x'",
                                      "    [英名] Like 'O''x*'" & vbCrLf & " Or [和名] Like 'O''x*'" & vbCrLf & " Or [ひらがな] Like 'O''x*'",
                                      "    [英名] Like '*O''x*'" & vbCrLf & " Or [和名] Like '*O''x*'" & vbCrLf & " Or [ひらがな] Like '*O''x*'",
                                      "    [英名] Like '*O''x'" & vbCrLf & " Or [和名] Like '*O''x'" & vbCrLf & " Or [ひらがな] Like '*O''x'"}
            For k As Integer = 0 To 3
                f.cboSearchName.SelectedIndex = k
                Assert.Equal("Select * From 鉱物ＤＢ Where (" & expect(k) & " )", Sql(f))
            Next
            f.TextBox19.Text = "" : f.TextBox25.Text = "Si　O2" : f.TextBox27.Text = " -3m "
            Assert.Equal("Select * From 鉱物ＤＢ Where (     [化学式] Like '*Si*' And [化学式] Like '*O2*' And ([クラス_-3m]" & vbCrLf & " )" & vbCrLf & " )", Sql(f))
            ' The name conditions and the formula group are joined by And. mmm adds no class
            ' group, so the query ends after the formula terms.
            f.TextBox19.Text = "a" : f.TextBox27.Text = "mmm"   ' not a searchable class: no class condition
            Assert.EndsWith("[ひらがな] Like '*a' And (     [化学式] Like '*Si*' And [化学式] Like '*O2*' )" & vbCrLf & " )", Sql(f))
        Finally
            Leave(f)
        End Try
    End Sub

    <Fact>
    Public Sub SearchByFormulaTakesStandaloneElements()
        Dim f As Make_Cristal = Open()
        Try
            ' "S" stands alone in FeS2, ZnS, CuFeS2, CaSO4; in SiO2, NaAlSi3O8 … it is only the S of Si.
            Assert.Equal({"Chalcopyrite", "Gypsum", "Pyrite", "Sphalerite"}, Search(f, "", formula:="S").OrderBy(Function(x) x))
            ' Terms split on the full-width space must all match, so only the two minerals with
            ' both Fe and a standalone S are left.
            Assert.Equal({"Pyrite", "Chalcopyrite"}, Search(f, "", formula:="Fe　S"))
            Assert.Contains("Calcite", Search(f, "", formula:="C"))     ' CaCO3: the second C stands alone
            ' Names reads the list that the "C" search left, so no second search is needed.
            Assert.DoesNotContain("Halite", Names(f))                  ' NaCl: only the C of Cl
            Assert.Equal({"Quartz"}, Search(f, "q", formula:="Si O2"))
        Finally
            Leave(f)
        End Try
    End Sub

    <Fact>
    Public Sub SearchByClass()
        Dim f As Make_Cristal = Open()
        Try
            ' m3m is a searchable class, so only the class condition filters the table.
            Assert.Equal({"Fluorite", "Halite"}, Search(f, "", cls:="m3m"))
            Assert.Equal({"Zircon"}, Search(f, "", cls:="4/mmm"))
            Assert.Empty(Boxes.Seen)
            ' For mmm the SQL stays empty, so the search shows a SQL error box first and then the
            ' no-hit box.
            Search(f, "", cls:="mmm")                                   ' not searchable: the SQL is left empty
            Assert.StartsWith("入力したＳＱＬに誤りがあります", Boxes.Seen(0))
            Assert.Equal("目的の鉱物は登録されていません。", Boxes.Seen(1))
        Finally
            Leave(f)
        End Try
    End Sub

    <Fact>
    Public Sub EmptySearchDoesNothingAndNoHitLeavesEmptyList()
        Dim f As Make_Cristal = Open()
        Try
            Search(f, "ite")
            Dim n As Integer = f.ListView1.Items.Count
            ' A name of only spaces starts no search, so the list keeps the n rows from "ite" and
            ' no box appears.
            Search(f, "  ")
            Assert.Equal(n, f.ListView1.Items.Count)
            Assert.Empty(Boxes.Seen)
            ' A search without hits empties the list, shows one box, and sets the button caption
            ' back to DB検索.
            Assert.Empty(Search(f, "xyz"))
            Assert.Equal({"目的の鉱物は登録されていません。"}, Boxes.Seen)
            Assert.Equal("DB検索", f.Button4.Text)
        Finally
            Leave(f)
        End Try
    End Sub

    <Fact>
    Public Sub StopAndClear()
        Dim f As Make_Cristal = Open()
        Try
            ' 検索中止 pressed while the first hit is shown ends the scan there, without the no-hit message.
            AddHandler f.TextBox15.TextChanged, Sub() If f.TextBox15.Text = "1" Then f.Button16.PerformClick()
            Assert.Single(Search(f, "ite"))
            Assert.Empty(Boxes.Seen)
            f.TextBox25.Text = "S" : f.TextBox27.Text = "m3"
            ' Button10 empties the list view and all three search inputs.
            f.Button10.PerformClick()
            Assert.Equal(0, f.ListView1.Items.Count)
            Assert.Equal("", f.TextBox19.Text & f.TextBox25.Text & f.TextBox27.Text)
        Finally
            Leave(f)
        End Try
    End Sub

    <Fact>
    Public Sub SortByRarityAndByColumn()
        Dim f As Make_Cristal = Open()
        Try
            Search(f, "ite")                                        ' 出現度ソート is on: by rank
            Dim ranks As List(Of String) = f.ListView1.Items.Cast(Of ListViewItem)().Select(Function(it) it.SubItems(1).Text).ToList()
            ' With CheckBox36 checked, the rows come sorted by rank, lowest first.
            Assert.Equal({"1", "1", "1", "1", "2", "2", "2", "2", "4"}, ranks)
            ' The first click on column 2 sorts by name in ascending order. A second click on the
            ' same column reverses the order.
            Handler(f, "ListView1_ColumnClick", f, New ColumnClickEventArgs(2))
            Assert.Equal("Albite", Names(f)(0))
            Handler(f, "ListView1_ColumnClick", f, New ColumnClickEventArgs(2))   ' again: reversed
            Assert.Equal("Sphalerite", Names(f)(0))
            f.CheckBox36.Checked = False
            Assert.Equal({"Pyrite", "Halite", "Fluorite"}, Search(f, "ite").GetRange(0, 3))  ' table order
        Finally
            Leave(f)
        End Try
    End Sub

    <Fact>
    Public Sub PickRowFillsLatticeTitleAndClass()
        Dim f As Make_Cristal = Open()
        Try
            Search(f, "calcite", 0)
            ' A nonzero NP_F8 makes the pick ask before it removes the existing faces. Yes sets
            ' the count to 0.
            NP_F8 = 2                                                  ' faces present: asks to delete them
            Boxes.Answers.Enqueue(DialogResult.Yes)
            Handler(f, "ListView1_Click", f, EventArgs.Empty)
            Assert.Equal({"現在の面データを削除しますか？"}, Boxes.Seen)
            Assert.Equal(0, NP_F8)
            Assert.Equal({"4.990", "4.990", "17.061", "90", "90", "120"}, {f.TextBox10.Text, f.TextBox11.Text, f.TextBox12.Text, f.TextBox7.Text, f.TextBox8.Text, f.TextBox9.Text})
            Assert.Equal("方解石", f.TextBox14.Text)
            Assert.Equal("-3m", CLASS_F8)
            Assert.True(f.CheckBox113.Checked)
            Search(f, "albite", 0)
            ' NP_F8 is already 0, so this pick asks nothing, and Boxes.Seen still holds only the
            ' first question.
            Handler(f, "ListView1_Click", f, EventArgs.Empty)
            Assert.Equal({"8.14", "12.79", "7.16", "94.3", "116.6", "87.7"}, {f.TextBox10.Text, f.TextBox11.Text, f.TextBox12.Text, f.TextBox7.Text, f.TextBox8.Text, f.TextBox9.Text})
            Assert.Equal("-1", CLASS_F8)
            ' Picking an albite row checks the -1 box and clears the -3m box left by the calcite
            ' pick, so only one class box is checked at a time.
            Assert.True(f.CheckBox86.Checked And Not f.CheckBox113.Checked)
            Assert.Single(Boxes.Seen)
        Finally
            Leave(f)
        End Try
    End Sub

    <Fact>
    Public Sub ClassCheckBoxAsksToCorrectAngles()
        Dim f As Make_Cristal = Open()
        Try
            ' The box is unchecked first so that checking it raises CheckedChanged and runs the
            ' angle check.
            f.CheckBox111.Checked = False
            f.TextBox7.Text = "100" : f.TextBox8.Text = "90" : f.TextBox9.Text = "120"
            Boxes.Answers.Enqueue(DialogResult.Yes) : Boxes.Answers.Enqueue(DialogResult.No)
            ' For 4mm all three angles must be 90. α=100 is asked and set to 90 by Yes, β is
            ' already 90 and is not asked, and γ=120 is asked and kept by No.
            f.CheckBox111.Checked = True                                   ' 4mm
            Assert.Equal({"αが不正です。９０°に修正しますか？", "γが不正です。９０°に修正しますか？"}, Boxes.Seen)
            Assert.Equal({"90", "90", "120"}, {f.TextBox7.Text, f.TextBox8.Text, f.TextBox9.Text})
            Assert.Equal("4mm", CLASS_F8)
            Assert.Contains("4mm", f.Label41.Text)
        Finally
            Leave(f)
        End Try
    End Sub

    <Fact>
    Public Sub RatioA1C()
        Dim f As Make_Cristal = Open()
        Try
            f.TextBox10.Text = "4.913" : f.TextBox11.Text = "4.913" : f.TextBox12.Text = "5.405"
            ' Button11 divides a, b and c by a: 4.913/4.913 = 1.000 and 5.405/4.913 ≈ 1.1001,
            ' shown as 1.100.
            f.Button11.PerformClick()
            Assert.Equal({"1.000", "1.000", "1.100"}, {f.TextBox10.Text, f.TextBox11.Text, f.TextBox12.Text})
        Finally
            Leave(f)
        End Try
    End Sub

    ' A new crystal of class mmm: {100}, {010} and {001} give two faces each.
    Private Shared Sub AbcFaces(ByVal f As Make_Cristal)
        ' The face arrays are shared, so the count is reset before any new faces are built.
        NP_F8 = 0
        f.TextBox7.Text = "90" : f.TextBox8.Text = "90" : f.TextBox9.Text = "90"
        ' Toggling off and then on makes CheckedChanged fire even if mmm was already checked.
        f.CheckBox94.Checked = False
        f.CheckBox94.Checked = True
        f.Button5.PerformClick()
    End Sub

    <Fact>
    Public Sub AbcFacesAndFaceGroups()
        Dim f As Make_Cristal = Open()
        Try
            AbcFaces(f)
            Assert.Equal(6, NP_F8)
            Assert.Equal("6", f.TextBox6.Text)
            ' The face arrays start at index 1, so GetRange(1, 6) skips element 0.
            Assert.Equal({"a", "a", "b", "b", "c", "c"}, New List(Of String)(NP_NAME_F8).GetRange(1, 6))
            ' ListBox1 item 3 is the b group's line: two faces and a representative face.
            Assert.StartsWith("b   :   2面 / 代表面 = ", f.ListBox1.Items(3))     ' group list

            f.ListBox1.SelectedIndex = 3                                    ' pick the b group
            Handler(f, "ListBox1_Click", f, EventArgs.Empty)
            Assert.Equal("b", f.TextBox21.Text)
            f.TextBox28.Text = "B1"
            ' Button12 renames the group shown in TextBox21. NP_NAME_F8(3) is the first b face.
            f.Button12.PerformClick()                                       ' rename
            Assert.Equal("B1", NP_NAME_F8(3))
            f.TextBox21.Text = "B1"
            ' Button3 deletes the group named in TextBox21. The c faces then move down to indices
            ' 3 and 4.
            f.Button3.PerformClick()                                        ' delete the group
            Assert.Equal(4, NP_F8)
            Assert.Equal({"a", "a", "c", "c"}, New List(Of String)(NP_NAME_F8).GetRange(1, 4))
        Finally
            Leave(f)
        End Try
    End Sub

    ''' <summary>
    ''' Faces6 gives a snapshot of the count and each face's name with its three indices, so two
    ''' face sets can be compared as strings.
    ''' </summary>
    Private Shared Function Faces6() As String
        Dim s As String = NP_F8 & ":"
        For i As Integer = 1 To NP_F8
            s &= " " & NP_NAME_F8(i) & IHP_F8(i, 1) & IHP_F8(i, 2) & IHP_F8(i, 3)
        Next
        Return s
    End Function

    <Fact>
    Public Sub RegenerateAndD0GrOne()
        Dim f As Make_Cristal = Open()
        Try
            AbcFaces(f)
            ' Setting values other than 1 shows that Button13 really resets the D0 and Gr entries.
            D0_F8(2) = "2" : GR_F8(5) = "3"
            f.Button13.PerformClick()                                       ' D0/Gr = 1
            Assert.Equal({"1", "1"}, {D0_F8(2), GR_F8(5)})
            Dim faces As String = Faces6()
            ' The second a face is changed. Button7 rebuilds each group from its first face, so
            ' the change is undone and the snapshot matches again.
            IHP_F8(2, 1) = "9"
            f.Button7.PerformClick()                                        ' regenerate from each group's first face
            Assert.Equal(faces, Faces6())
        Finally
            Leave(f)
        End Try
    End Sub

    <Fact>
    Public Sub DeleteAllAndClear()
        Dim f As Make_Cristal = Open()
        Try
            AbcFaces(f)
            f.TextBox13.Text = "x" : f.TextBox20.Text = "111"
            ' Button6 clears the face inputs, including TextBox1.
            f.Button6.PerformClick()                                        ' clear the face input
            Assert.Equal("", f.TextBox13.Text & f.TextBox20.Text & f.TextBox1.Text)
            Boxes.Answers.Enqueue(DialogResult.Yes)
            ' After Yes, Button8 removes all faces, clears the class and resets the lattice to 1,
            ' 1, 1 and 90.
            f.Button8.PerformClick()                                        ' delete all
            Assert.Equal({"全てのデータを本当に削除しますか？"}, Boxes.Seen)
            Assert.Equal(0, NP_F8)
            Assert.Equal("", CLASS_F8)
            Assert.False(f.CheckBox94.Checked)
            Assert.Equal({"1", "1", "1", "90"}, {f.TextBox10.Text, f.TextBox11.Text, f.TextBox12.Text, f.TextBox7.Text})
            Assert.DoesNotContain(f.ListBox1.Items.Cast(Of String)(), Function(s) s.Contains("面"))   ' no form is listed
            ' This only checks that a click with no group selected does not throw.
            Handler(f, "ListBox1_Click", f, EventArgs.Empty)                ' a click with nothing selected
        Finally
            Leave(f)
        End Try
    End Sub

    <Fact>
    Public Sub ReturnToPanelByButtonEscAndCloseBox()
        ' This test closes each form by its own steps, by button, Esc or close box, rather than
        ' through Leave.
        Dim f As Make_Cristal = Open()
        AbcFaces(f)
        f.TextBox14.Text = "Topaz"
        Boxes.Answers.Enqueue(DialogResult.Yes)
        f.Button2.PerformClick()                                            ' 戻る
        Assert.Equal({"作成したデータを制御パネルに反映しますか？"}, Boxes.Seen)
        ' Yes copies the face count, the class and the name to the panel, opens the D0/Gr window
        ' and sets KAN3_EXIST to 1.
        Assert.Equal({"6", "mmm", "Topaz"}, {KAN1.TextBox2.Text, KAN1.TextBox23.Text, KAN1.TextBox3.Text})
        Assert.Equal(1, FORM5_VISIBLE)                                     ' D0/Gr open, with the drawing
        Assert.Equal(1, KAN3_EXIST)

        f = Open()                                                          ' Esc closes the database
        ' The reopened form still shows 6 faces, because the face arrays outlive the form.
        Assert.Equal("6", f.TextBox6.Text)
        ' Esc disposes the form and also releases the database, so DBEg is Nothing.
        Handler(f, "Make_Cristal_KeyDown", f, New KeyEventArgs(Keys.Escape))
        Assert.True(f.IsDisposed)
        Assert.Null(DBEg)

        f = Open()                                                          ' and opening again still works
        ' A search after reopening shows that the database is opened again.
        Assert.Equal({"Topaz"}, Search(f, "topaz", 0))
        Boxes.Seen.Clear()
        Boxes.Answers.Enqueue(DialogResult.No)
        f.TextBox14.Text = "changed"
        ' The close box asks the same question as 戻る. No keeps the panel name as Topaz.
        f.Close()                                                           ' close box, declining the copy
        Assert.Equal({"作成したデータを制御パネルに反映しますか？"}, Boxes.Seen)
        Assert.Equal("Topaz", KAN1.TextBox3.Text)

        f = Open()                                                          ' an empty α: nothing is copied
        Boxes.Seen.Clear()
        Boxes.Answers.Enqueue(DialogResult.Yes)
        f.TextBox14.Text = "changed"
        ' An empty α fails the numeric check, so even after Yes nothing is copied and a second box
        ' explains why.
        f.TextBox7.Text = ""
        f.Close()
        Assert.Equal({"作成したデータを制御パネルに反映しますか？", "格子定数が数字ではないため、制御パネルに反映しませんでした。"}, Boxes.Seen)
        Assert.Equal("Topaz", KAN1.TextBox3.Text)
    End Sub

End Class
