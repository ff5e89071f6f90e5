Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' D0/Gr adjust (D0Gr) and angle aid (Sokukaku_ctl): one test per job through the forms as the
''' program joins them (panel KAN1, drawing KAN3), then the rules under them.
''' </summary>
Public Class D0GrSokukakuTests

    Private Shared Sub Load(file As String)
        If FORM5_VISIBLE = 1 Then Global.QuartzVS.My.MyProject.Forms.D0Gr.Close() ' as the editor does
        Assert.Equal(0, Common.Load(file))
    End Sub

    ''' <summary>Opens D0Gr as the editor does on its return (D0Gr.Show) and runs a job in it.</summary>
    Private Shared Sub WithD0Gr(job As Action(Of D0Gr))
        Dim d As D0Gr = Global.QuartzVS.My.MyProject.Forms.D0Gr
        d.Show()
        Try
            job(d)
        Finally
            d.Close()
        End Try
    End Sub

    ''' <summary>Holds a step button: the mouse is let go (MouseUp) after n changes of the Gr box.</summary>
    Private Shared Sub Hold(d As D0Gr, button As String, n As Integer, Optional release As String = "")
        Dim seen As Integer = 0
        Dim h As EventHandler = Sub()
                                    seen += 1
                                    If seen = n Then Handler(d, If(release = "", button & "_MouseUp", release), Nothing, Nothing)
                                End Sub
        AddHandler d.TextBox3.TextChanged, h
        AddHandler d.TextBox2.TextChanged, h
        Handler(d, button & "_MouseDown", Nothing, Nothing)
        RemoveHandler d.TextBox3.TextChanged, h
        RemoveHandler d.TextBox2.TextChanged, h
        Assert.Equal(0, GROUP_LOOP)
    End Sub

    <Fact>
    Public Sub GroupSelectApplyDrawToggleAndTime()
        Load("quartz.txt")
        WithD0Gr(Sub(d)
                     ' Groups m, r, z of six faces each; the selector shows each one.
                     Assert.Equal({3, 1}, {GR_SUM, FORM5_VISIBLE})
                     Assert.Equal({"1 / 3", "m", "1", "6", "2.0000", "0.5000"}, {d.TextBox9.Text, d.TextBox5.Text, d.TextBox1.Text, d.TextBox4.Text, d.TextBox2.Text, d.TextBox3.Text})
                     d.VScrollBar1.Value = 3
                     Assert.Equal({"3 / 3", "z", "13", "18", "1.1000"}, {d.TextBox9.Text, d.TextBox5.Text, d.TextBox1.Text, d.TextBox4.Text, d.TextBox3.Text})
                     ' Apply writes the group to its faces and to the panel.
                     d.TextBox3.Text = "0.2"
                     d.Button1.PerformClick()
                     Assert.Equal({0.5!, 1.0!, 0.2!, 0.2!}, {GR(6), GR(12), GR(13), GR(18)})
                     Assert.Equal({"0.2", "18", "z"}, {KAN1.TextBox14.Text, KAN1.TextBox24.Text, KAN1.TextBox17.Text})
                     ' Box edits are kept when the bar is clicked: Scroll comes first, then the value
                     ' moves. An emptied D0 box counts as 0, as on closing.
                     d.TextBox3.Text = "0.3" : d.TextBox2.Text = ""
                     GetType(ScrollBar).GetMethod("OnScroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(d.VScrollBar1, {New ScrollEventArgs(ScrollEventType.SmallDecrement, 2)})
                     d.VScrollBar1.Value = 2
                     Assert.Equal({"r", "0.3", "0"}, {d.TextBox5.Text, GR_GR(3).ToString(), GR_D0(3).ToString()})
                     ' Growth time, draw, and the 3D <-> net toggle.
                     d.HScrollBar1.Value = 50
                     Assert.Equal({50, 10, 109}, {GROUP_TIME, d.HScrollBar1.Minimum, d.HScrollBar1.Maximum})
                     Assert.Equal("50", d.Label24.Text)
                     d.Button3.PerformClick()
                     Assert.True(KAN3.Visible)
                     Assert.Equal(6, NP_SUM)              ' z grows slowest and closes the crystal
                     d.Button11.PerformClick()
                     Assert.Equal({1, 1}, {GROUP_FIG_2D, UNFOLD_MODE})
                     d.Button11.PerformClick()
                     Assert.Equal({0, 0}, {GROUP_FIG_2D, UNFOLD_MODE})
                 End Sub)
        ' Closing brings back the drawing modes from before it opened.
        Assert.Equal({0, 3}, {FORM5_VISIBLE, VMODE_3D})
    End Sub

    <Fact>
    Public Sub StepButtonsHoldShiftAndStop()
        Load("quartz.txt")
        WithD0Gr(Sub(d)
                     d.VScrollBar1.Value = 2                  ' r: D0 0, Gr 1
                     ' Held for three steps: Gr + 0.001 each, written to the faces and drawn.
                     Hold(d, "Button7", 3)
                     Assert.Equal("1.0030", d.TextBox3.Text)
                     Assert.Equal(1.003!, GR(7), 4)
                     ' Shift pressed: D0 steps by 0.1 instead of 0.01; any key up ends it.
                     Handler(d, "D0Gr_KeyDown", d, New KeyEventArgs(Keys.ShiftKey))
                     Hold(d, "Button9", 1)
                     Assert.Equal("0.1000", d.TextBox2.Text)
                     Handler(d, "D0Gr_KeyUp", d, New KeyEventArgs(Keys.ShiftKey))
                     Hold(d, "Button9", 1)
                     Assert.Equal({"0.1100", "0.11"}, {d.TextBox2.Text, CStr(D0(12))})
                     ' Minus steps stop at 0.
                     Handler(d, "D0Gr_KeyDown", d, New KeyEventArgs(Keys.ShiftKey))
                     Hold(d, "Button8", 2)
                     Handler(d, "D0Gr_KeyUp", d, New KeyEventArgs(Keys.ShiftKey))
                     Assert.Equal({"0.0000", "0"}, {d.TextBox2.Text, CStr(D0(7))})
                     ' c-axis +: every group with l <> 0 (r, z), not m; the emergency stop ends
                     ' the run at z before z is written.
                     Hold(d, "Button4", 3, "Button19_MouseDown")
                     Assert.Equal({0.5!, 1.1!}, {GR(1), GR(13)})
                     Assert.Equal(1.013!, GR(7), 4)
                 End Sub)
    End Sub

    <Fact>
    Public Sub DeleteFacesThatDoNotAppear()
        Load("quartz.txt")
        WithD0Gr(Sub(d)
                     d.VScrollBar1.Value = 3
                     d.TextBox3.Text = "0.2"                  ' z alone closes the crystal
                     d.Button16.PerformClick()
                     Assert.Equal({6, 1}, {NP, GR_SUM})
                     Assert.Equal({"z", "z", "1 /1", "6"}, {NP_NAME(1), NP_NAME(6), d.TextBox9.Text, KAN1.TextBox2.Text})
                     Assert.Equal({0.0!, 1.0!, 1.0!}, {IHP(1, 1), IHP(1, 2), IHP(1, 3)})
                 End Sub)
    End Sub

    <Fact>
    Public Sub RenameRepresentativeAndReload()
        Load("twin.txt")
        WithD0Gr(Sub(d)
                     Assert.Equal(0, TWIN)                    ' off while the form is open
                     ' Reload reads the file again and keeps the group view.
                     D0(1) = 9
                     d.Button10.PerformClick()
                     Assert.Equal({1.0!, 0.0!}, {D0(1), TWIN})
                     Assert.Equal({11, 6}, {VMODE_3D, VMODE_2D})
                     ' Rename o -> p: all faces of the name, groups rebuilt.
                     d.TextBox26.Text = "o" : d.TextBox28.Text = "p"
                     d.Button17.PerformClick()
                     Assert.Equal({"p", "p", "", ""}, {NP_NAME(1), NP_NAME(8), d.TextBox26.Text, d.TextBox28.Text})
                     Assert.Equal("p", d.TextBox5.Text)
                     ' Face 4 (1 1 -1) becomes the representative: it changes place with face 1.
                     d.TextBox12.Text = "p" : d.TextBox11.Text = "4"
                     d.Button18.PerformClick()
                     Assert.Equal({1.0!, 1.0!, -1.0!}, {IHP(1, 1), IHP(1, 2), IHP(1, 3)})
                     Assert.Equal({1.0!, 1.0!, 1.0!}, {IHP(4, 1), IHP(4, 2), IHP(4, 3)})
                     ' A face number outside the name is refused.
                     d.TextBox12.Text = "x" : d.TextBox11.Text = "4"
                     d.Button18.PerformClick()
                     Assert.Equal("x", d.TextBox12.Text)
                     d.Button17.PerformClick()                ' empty names: nothing happens
                     Assert.Equal("p", NP_NAME(1))
                 End Sub)
        ' The twin comes back on close, also after renames and a reload.
        Assert.Equal(1, TWIN)
    End Sub

    <Fact>
    Public Sub GroupingRules()
        Load("cube.txt")
        ' Unnamed faces group by |h| |k| |l|; a named group keeps "*" where |index| differs and
        ' takes D0 and Gr from its last face.
        NP = 5
        Dim f(,) As Single = {{1, 0, 0}, {-1, 0, 0}, {0, 1, 0}, {1, 1, 0}, {1, 2, 0}}
        For i As Integer = 1 To 5
            IHP(i, 1) = f(i - 1, 0) : IHP(i, 2) = f(i - 1, 1) : IHP(i, 3) = f(i - 1, 2)
            NP_NAME(i) = If(i > 3, "q", "") : D0(i) = i : GR(i) = i / 10
        Next
        WithD0Gr(Sub(d)
                     Assert.Equal(3, GR_SUM)
                     Assert.Equal({1, 2, 3, 3, 4, 5}, {GR_FROM(1), GR_TO(1), GR_FROM(2), GR_TO(2), GR_FROM(3), GR_TO(3)})
                     Assert.Equal({"1", "0", "0", "0", "1", "0"}, {GR_H(1), GR_K(1), GR_L(1), GR_H(2), GR_K(2), GR_L(2)})
                     Assert.Equal({"1", "*", "0"}, {GR_H(3), GR_K(3), GR_L(3)})
                     Assert.Equal({2.0!, 0.2!, 5.0!, 0.5!}, {GR_D0(1), GR_GR(1), GR_D0(3), GR_GR(3)})
                 End Sub)
        ' The same rule holds when the named group starts at face 1.
        NP = 2
        NP_NAME(1) = "q" : NP_NAME(2) = "q"
        IHP(2, 2) = 1
        WithD0Gr(Sub(d) Assert.Equal({"1", "*", "0"}, {GR_H(1), GR_K(1), GR_L(1)}))
        ' Deleting keeps the faces that have edges, in their order, with their data.
        Dim tmp As String = Path.Combine(Path.GetTempPath(), "d0gr_hidden.txt")
        File.WriteAllLines(tmp, {"TITLE = hidden", "CLASS = ""m3m""", "a = 1", "b = 1", "c = 1", "α = 90", "β = 90", "γ = 90",
            "PLANE = 1, 0, 0, 1, 0, a", "PLANE = -1, 0, 0, 1, 0, a", "PLANE = 1, 1, 1, 5, 0, o", "PLANE = 0, 1, 0, 1, 0, b",
            "PLANE = 0, -1, 0, 1, 0, b", "PLANE = 0, 0, 1, 1, 0, c", "PLANE = 0, 0, -1, 2, 0, c"}, Text.Encoding.GetEncoding(932))
        Load(tmp)
        WithD0Gr(Sub(d)
                     d.Button16.PerformClick()
                     Assert.Equal(6, NP)
                     Assert.Equal({"a", "a", "b", "b", "c", "c"}, {NP_NAME(1), NP_NAME(2), NP_NAME(3), NP_NAME(4), NP_NAME(5), NP_NAME(6)})
                     Assert.Equal({0.0!, 1.0!, 0.0!, 2.0!}, {IHP(3, 1), IHP(3, 2), IHP(3, 3), D0(6)})
                 End Sub)
    End Sub

    ''' <summary>Opens the angle aid from the panel menu (ツール → 測角補助).</summary>
    Private Shared Function Aid() As Sokukaku_ctl
        Handler(KAN1, "MenuItemt2_Click", Nothing, Nothing)
        Return Global.QuartzVS.My.MyProject.Forms.Sokukaku_ctl
    End Function

    Private Shared Function Rows(l As ListBox) As String()
        Return l.Items.Cast(Of String)().Select(Function(s) Text.RegularExpressions.Regex.Replace(s.Trim(), "\s+", " ")).ToArray()
    End Function

    <Fact>
    Public Sub AngleAidBothComputations()
        Load("quartz.txt")
        Dim s As Sokukaku_ctl = Aid()
        Assert.Equal({"4.913", "5.405", "120", "5.405"}, {s.TextBox3.Text, s.TextBox5.Text, s.TextBox11.Text, s.TextBox14.Text})
        ' ① Candidates at 60 ± 5 degrees from (1 0 0): m faces first, by deviation.
        s.Button1.PerformClick()
        Dim r As String() = Rows(s.ListBox1)
        Assert.Equal("0.000 60.000° 0 1 0", r(0))
        Assert.Equal("0.000 60.000° 1 -1 0", r(1))
        Assert.True(r.Length > 10)
        ' Degrees and minutes: r against m is 38°12.6′.
        s.TextBox6.Text = "1 0 1" : s.TextBox7.Text = "38" : s.CheckBox2.Checked = True
        s.Button1.PerformClick()
        Assert.Equal("0.210 38°12.6′ 1 0 0", Rows(s.ListBox1)(0))
        s.CheckBox2.Checked = False
        ' ② ①∧② under the current lattice, candidates ④ against ③ under the new one.
        s.TextBox2.Text = "100" : s.TextBox18.Text = "011" : s.TextBox20.Text = "100"
        s.Button2.PerformClick()
        Assert.Equal("66.866°", s.TextBox19.Text.Trim())
        Assert.Equal("0.000 66.866° 0 1 1", Rows(s.ListBox2)(0))
        s.TextBox14.Text = "6"
        s.Button2.PerformClick()
        Assert.Equal("66.866°", s.TextBox19.Text.Trim())
        Assert.StartsWith("0.792", Rows(s.ListBox2)(0))
        ' Clear empties ② only; close ends the form.
        s.Button4.PerformClick()
        Assert.Equal({"", "100", "100"}, {s.TextBox18.Text, s.TextBox2.Text, s.TextBox20.Text})
        s.Button3.PerformClick()
        Assert.True(s.IsDisposed)
    End Sub

    <Fact>
    Public Sub AngleAidMistakenEntriesBeep()
        Load("quartz.txt")
        Dim s As Sokukaku_ctl = Aid()
        Try
            s.Button1.PerformClick()
            Dim before As Integer = s.ListBox1.Items.Count
            ' One dot, a negative angle, an index limit over 50: a beep, and the list stays.
            For Each t As String In {"1.0|60|5", "100|-1|5", "100|60|51"}
                Dim e As String() = t.Split("|"c)
                s.TextBox6.Text = e(0) : s.TextBox7.Text = e(1) : s.TextBox8.Text = e(2)
                s.Button1.PerformClick()
                Assert.Equal(before, s.ListBox1.Items.Count)
            Next
            ' A ② with a part missing no longer takes ①'s indices (① ∧ ① would be 0.000°).
            s.TextBox8.Text = "5"
            s.TextBox2.Text = "100" : s.TextBox18.Text = "12" : s.TextBox20.Text = "100"
            s.Button2.PerformClick()
            Assert.Equal("NaN°", s.TextBox19.Text.Trim())
            ' The second computation keeps the index limit of 50 too.
            s.TextBox18.Text = "011" : s.TextBox8.Text = "51"
            s.Button2.PerformClick()
            Assert.Equal("NaN°", s.TextBox19.Text.Trim())
        Finally
            s.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AngleRulesAndCandidateFilter()
        Load("cube.txt")
        Dim s As Sokukaku_ctl = Aid()
        Try
            s.TextBox1.Text = "0.01"
            ' Cubic: (1 0 0)∧(1 1 1) = 54.736 for the four (1 ±1 ±1); (-1 1 1) is 125.264.
            s.TextBox6.Text = "100" : s.TextBox7.Text = "54.74"
            s.Button1.PerformClick()
            Assert.Equal(4, s.ListBox1.Items.Count)
            Assert.All(Rows(s.ListBox1), Sub(x) Assert.Contains("54.736°", x))
            s.TextBox7.Text = "125.26"
            s.Button1.PerformClick()
            Assert.Equal(4, s.ListBox1.Items.Count)
            Assert.Contains(Rows(s.ListBox1), Function(x) x.Contains("125.264°") And x.EndsWith("° -1 1 1"))
            ' Packed minus signs and dots: the plane itself at 0 degrees, not its multiples.
            s.TextBox6.Text = "-1-1-1" : s.TextBox7.Text = "0"
            s.Button1.PerformClick()
            Assert.Contains("0.000 0.000° -1 -1 -1", Rows(s.ListBox1))
            Assert.DoesNotContain("0.000 0.000° -2 -2 -2", Rows(s.ListBox1))
            s.TextBox6.Text = "1.-1.0"
            s.Button1.PerformClick()
            Assert.Contains("0.000 0.000° 1 -1 0", Rows(s.ListBox1))
            Assert.DoesNotContain("0.000 0.000° 2 -2 0", Rows(s.ListBox1))
            ' (1 1 2) at 65.905 is listed, its multiple (2 2 4) is not.
            s.TextBox6.Text = "100" : s.TextBox7.Text = "65.9"
            s.Button1.PerformClick()
            Assert.Contains(Rows(s.ListBox1), Function(x) x.EndsWith("° 1 1 2"))
            Assert.DoesNotContain(Rows(s.ListBox1), Function(x) x.EndsWith(" 2 2 4"))
            ' Perpendicular planes give 90 without dividing by zero.
            s.TextBox2.Text = "100" : s.TextBox18.Text = "010" : s.TextBox20.Text = "001"
            s.Button2.PerformClick()
            Assert.Equal("90.000°", s.TextBox19.Text.Trim())
            Assert.Contains(Rows(s.ListBox2), Function(x) x.EndsWith("° 1 0 0"))
        Finally
            s.Close()
        End Try
    End Sub

End Class
