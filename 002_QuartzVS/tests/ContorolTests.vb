Imports System.Windows.Forms

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Control panel (KAN1) jobs: open, draw and reload a crystal file, the panel's face selector,
''' scale, line width, label check, class text, demo and GIF export; then the rules under them.
''' </summary>
Public Class ContorolTests

    <Fact>
    Public Sub OpenDrawAndReload()
        Assert.Equal(0, Load("quartz.txt"))
        Assert.Equal("制御パネル（LOAD中FILE = " & OPEN_FDN & "）", KAN1.Text)
        Assert.Equal("18", KAN1.TextBox2.Text)
        Assert.Equal("Quartz 水晶", KAN1.TextBox3.Text)
        Assert.Equal("120", KAN1.TextBox9.Text)
        Assert.True(KAN3.Visible)
        Assert.Equal("結晶データファイル名：　quartz.txt", KAN3.Text)
        ' D0Gr データの再読込み reads the file again over changed data.
        D0(1) = 9
        Dim d As D0Gr = Global.QuartzVS.My.MyProject.Forms.D0Gr
        d.Show()
        d.Button10.PerformClick()
        Assert.Equal(2.0!, D0(1))
        Assert.Equal("1", KAN1.TextBox24.Text)
        d.Close()
        ' A file that does not parse is refused with a message.
        Using c As New MsgBoxAnswerer
            Assert.Equal(1, Load("error.txt"))
            Assert.Equal(1, c.Seen.Count)
        End Using
    End Sub

    <Fact>
    Public Sub PanelControls()
        Load("quartz.txt")
        ' Face selector.
        KAN1.VScrollBar1.Value = 14
        Handler(KAN1, "VScrollBar1_Scroll", KAN1.VScrollBar1, New ScrollEventArgs(ScrollEventType.SmallIncrement, 14))
        Assert.Equal({"14", "1", "-1", "1", "z", "1.1000"}, {KAN1.TextBox24.Text, KAN1.TextBox11.Text, KAN1.TextBox12.Text, KAN1.TextBox13.Text, KAN1.TextBox17.Text, KAN1.TextBox14.Text})
        Assert.Equal(27, KAN1.VScrollBar1.Maximum)
        ' Scale and line width.
        Handler(KAN1, "HScrollBar2_Scroll", KAN1.HScrollBar2, New ScrollEventArgs(ScrollEventType.SmallIncrement, 31))
        Assert.Equal(31.0!, SC0)
        Assert.Equal("31", KAN1.TextBoxScale.Text)
        Handler(KAN1, "HScrollBar1_Scroll", KAN1.HScrollBar1, New ScrollEventArgs(ScrollEventType.SmallIncrement, 4))
        Assert.Equal(4, KS)
        Assert.Equal("4", KAN1.TextBoxLine.Text)
        ' Label-once check box changes the drawing; the class text is drawn after CLASS.
        KAN1.CheckBox3.Checked = False
        Dim a As Byte() = Gif("q_all.gif")
        KAN1.CheckBox3.Checked = True
        Dim b As Byte() = Gif("q_once.gif")
        Assert.Equal("GIF8", Text.Encoding.ASCII.GetString(a, 0, 4))
        Assert.NotEqual(a, b)
        Assert.Equal("（三方晶系　一般形の面数 6）", KAN1.CLASS_INF("32  a1-3軸間に2回軸"))
        Assert.Equal("（立方晶系　一般形の面数 48）", KAN1.CLASS_INF("m3m"))
        Assert.Equal("", KAN1.CLASS_INF(""))
    End Sub

    <Fact>
    Public Sub DemoTurnsUntilStopped()
        Load("quartz.txt")
        Dim z As Single = AXI(3)
        Dim pq As Integer
        Dim stopper As New Timer With {.Interval = 500, .Enabled = True}
        AddHandler stopper.Tick, Sub()
                                     stopper.Enabled = False
                                     pq = DEMO_PQ
                                     ' An arrow in the demo's loop comes as a KeyDown and steps Q by 0.04.
                                     Handler(KAN3, "Kantei3_KeyDown", KAN3, New KeyEventArgs(Keys.Right))
                                     DEMO = 0 ' as ESC / Z in the drawing window
                                 End Sub
        KAN1.MenuItema1_Click(Nothing, Nothing)
        stopper.Dispose()
        ' Quartz of 18 faces turns with its P–Q diagram.
        Assert.Equal({1, 0, 0}, {pq, DEMO_PQ, DEMO})
        Assert.Equal(0.54!, GR(Q_FROM))
        Assert.Equal("［水晶の面成長速度変化による結晶外形変化］", KAN3.Label3.Text)
        Assert.NotEqual(z, AXI(3))
        Assert.Equal(CStr(AXI(3)), KAN1.TextBox21.Text)
    End Sub

    <Fact>
    Public Sub ParserKeysVerticesAndUnfold()
        ' Keys and defaults: Start/End/TIME_Pitch default to 100/100/2, CLASS loses its quotes,
        ' a PLANE without name leaves the name empty, TWIN keys are read.
        Load("twin.txt")
        Assert.Equal({100, 100, 2, 1, 1}, {TI, TM, DT, TWIN, TWIN_NP})
        Assert.Equal("m3m", CCLASS)
        Assert.Equal("接触双晶", KAN1.TextBox28.Text)
        Assert.Equal(8, NP)
        Assert.Equal(12, NL)                           ' octahedron edges
        Load("cube.txt")
        ' Eight corners where three faces meet, each at (±1, ±1, ±1); twelve edges.
        Dim corners As Integer = 0
        For i As Integer = 1 To NC
            If ENN(i) >= 3 Then
                corners += 1
                For j As Integer = 1 To 3
                    Assert.Equal(1.0!, Math.Abs(XC(i, j)), 3)
                Next
            End If
        Next
        Assert.Equal({8, 12}, {corners, NL})
        Assert.Equal(40.0!, SC0)
        ' Unfolded net of the cube: six faces.
        UNFOLD_MODE = 1
        KAN3.display()
        Dim net As New Drawing.Bitmap(New IO.MemoryStream(Gif("net.gif")))   ' and saved as a GIF
        UNFOLD_MODE = 0
        Assert.Equal(6, UNFOLD_DRAW_NO_MAX)
        Dim colours As New Collections.Generic.HashSet(Of Drawing.Color)
        For x As Integer = 0 To net.Width - 1
            For y As Integer = 0 To net.Height - 1
                colours.Add(net.GetPixel(x, y))
            Next
        Next
        Assert.True(colours.Count > 1)
        ' Quartz: the growth runs from Start 10 to End 100 by 10 and all 18 faces show.
        Load("quartz.txt")
        Assert.Equal(10, NGC)
        Assert.Equal(18, NP_SUM)
        ' By 20 the last step is 90, not 110 past End.
        Dim p As String = IO.Path.Combine(IO.Path.GetTempPath(), "quartz20.txt")
        Dim sjis As Text.Encoding = Text.Encoding.GetEncoding(932)
        IO.File.WriteAllText(p, IO.File.ReadAllText(IO.Path.Combine(DataDir, "quartz.txt"), sjis).Replace("TIME_Pitch = 10", "TIME_Pitch = 20"), sjis)
        Load(p)
        Assert.Equal(5, NGC)
    End Sub

End Class
