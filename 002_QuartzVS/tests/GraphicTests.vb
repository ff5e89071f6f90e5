Imports System.Windows.Forms

''' <summary>
''' Drawing window (Graphic, KAN3) jobs driven through its own key, mouse, timer and button
''' handlers; then the vertex rule under them.
''' </summary>
Public Class GraphicTests

    Private Shared Sub Load(name As String)
        Assert.Equal(0, Common.Load(name))
    End Sub

    Private Shared Sub Key(k As Keys)
        Handler(KAN3, "Kantei3_KeyDown", KAN3, New KeyEventArgs(k))
    End Sub

    ' The arrows come in as a user's key press does: through ProcessCmdKey.
    Private Shared Sub Arrow(k As Keys)
        Handler(KAN3, "ProcessCmdKey", New Message(), k)
    End Sub

    Private Shared Function Gif() As Byte()
        Return Common.Gif("graphic_test.gif")
    End Function

    <Fact>
    Public Sub ViewModesAxesLineWidthAndZoom()
        Load("quartz.txt")
        Dim a As Byte() = Gif()
        ' V steps the 3D mode and wraps 16 -> 0 (the band drawing of mode 0); W is the shaded mode.
        VMODE_3D = 16
        Key(Keys.V)
        Assert.Equal(0, VMODE_3D)
        Dim b As Byte() = Gif()
        Assert.NotEqual(a, b)
        Key(Keys.W)
        Assert.Equal(13, VMODE_3D)
        Key(Keys.X)
        Assert.Equal(1, AXIS_DRAW)
        Assert.NotEqual(b, Gif())
        Key(Keys.X)
        Assert.Equal(0, AXIS_DRAW)
        ' L thickens the line and shows it on the panel.
        Key(Keys.L)
        Assert.Equal({2, 2}, {KS, KAN1.HScrollBar1.Value})
        ' , and . and the wheel zoom, mirrored on the panel.
        Key(Keys.Oemcomma)
        Assert.Equal({29.0!, 29.0!}, {SC0, CSng(KAN1.TextBoxScale.Text)})
        Key(Keys.OemPeriod) : Key(Keys.OemPeriod)
        Assert.Equal(31.0!, SC0)
        Handler(KAN3, "Graphic_MouseWheel", KAN3, New MouseEventArgs(MouseButtons.None, 0, 0, 0, 120))
        Assert.Equal({30.0!, 30.0!}, {SC0, CSng(KAN1.HScrollBar2.Value)})
        ' U unfolds all 18 faces; H turns the net over; U again goes back.
        Key(Keys.U)
        Assert.Equal(1, UNFOLD_MODE)
        Assert.Equal(18, UNFOLD_DRAW_NO_MAX)
        Dim h As Integer = HANTEN
        Key(Keys.H)
        Assert.Equal(1 - h, HANTEN)
        Key(Keys.H)
        Key(Keys.U)
        Assert.Equal(0, UNFOLD_MODE)
        KS = 1 : VMODE_3D = 3
    End Sub

    <Fact>
    Public Sub AxisViewsRotateAndInertia()
        Load("cube.txt")
        ' Looking down a, b and c of a cube: the azimuth steps by 90 degrees, N is the standard view.
        Key(Keys.A)
        Dim av As Single = AXI(3)
        Key(Keys.B)
        Assert.Equal(90.0!, Math.Abs(AXI(3) - av) Mod 180, 2)
        Key(Keys.C)
        Assert.Equal({0.0!, 0.0!}, {AXI(1), AXI(5)})
        Key(Keys.N)
        Assert.Equal({18.43!, 9.47!}, {AXI(3), AXI(4)})
        ' A drag of 20 pixels right and 10 down turns the view by 10 and -5 degrees.
        Handler(KAN3, "PictureBox1_MouseDown", Nothing, New MouseEventArgs(MouseButtons.Left, 1, 100, 100, 0))
        Handler(KAN3, "PictureBox1_Mousemove", Nothing, New MouseEventArgs(MouseButtons.Left, 0, 80, 90, 0))
        Handler(KAN3, "PictureBox1_MouseUp", Nothing, New MouseEventArgs(MouseButtons.Left, 1, 80, 90, 0))
        Assert.Equal({28.0!, 4.0!}, {AXI(3), AXI(4)})
        ' Inertia off: the timer does nothing; on: each tick turns the view by the last drag.
        Handler(KAN3, "Timer1_Tick", Nothing, EventArgs.Empty)
        Assert.Equal(28.0!, AXI(3))
        KAN3.Button5_Click(Nothing, Nothing)
        Assert.Equal("慣性オン中", KAN3.Button5.Text)
        Handler(KAN3, "Timer1_Tick", Nothing, EventArgs.Empty)
        Assert.Equal({38.0!, 359.0!}, {AXI(3), AXI(4)})
        KAN3.Button5_Click(Nothing, Nothing)
        Assert.Equal(0, KANSEI)
    End Sub

    <Fact>
    Public Sub FaceVertexAndAngleLists()
        Load("quartz.txt")
        Key(Keys.D)
        Assert.True(KAN3.ListBox1.Visible)
        Assert.Contains(KAN3.ListBox1.Items.Cast(Of Object), Function(o) CStr(o).StartsWith("PLANE 18"))
        Key(Keys.Escape)
        Assert.False(KAN3.ListBox1.Visible)
        ' T: 32 corners, each listed once.
        Key(Keys.T)
        Dim items As String() = KAN3.ListBox1.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray()
        Assert.Contains("NO. OF CORNERS =32", items)
        Assert.Equal(32, items.SkipWhile(Function(s) Not s.StartsWith(" 頂点")).Skip(2).Count(Function(s) s.Trim() <> ""))
        Key(Keys.Escape)
        ' M: the angle m(100)∧r(101) of quartz is 38.21°.
        Key(Keys.M)
        Assert.Contains(KAN3.ListBox1.Items.Cast(Of Object), Function(o) CStr(o).Contains("r(  1  0  1)") And CStr(o).EndsWith("38.210°"))
        Key(Keys.Escape)
    End Sub

    <Fact>
    Public Sub PQVariantsByArrowsAndRightClick()
        Load("quartz.txt")
        KAN1.SUB_INF_PLANE(1)                          ' the panel shows face 1 (m)
        ' Right and Left step Q (the m faces), Up and Down step P (the z faces) by 0.01.
        Arrow(Keys.Right)
        Assert.Equal({0.51!, 0.51!}, {GR(Q_FROM), GR(Q_TO)})
        Arrow(Keys.Up)
        Assert.Equal(1.11!, GR(P_FROM))
        Arrow(Keys.Down) : Arrow(Keys.Left)
        Assert.Equal({0.5!, 1.1!}, {GR(1), GR(13)})
        Assert.Equal("0.5000", KAN1.TextBox14.Text)
        ' After an arrow the right button picks P and Q from the P–Q plane, 70 pixels a unit.
        Handler(KAN3, "PictureBox1_MouseDown", Nothing, New MouseEventArgs(MouseButtons.Right, 1, START_X + 140, START_Y + 70, 0))
        Assert.Equal({2.0!, 2.0!}, {GR(Q_FROM), GR(P_FROM)})
        Assert.Equal(8, NC)                            ' m and z grow out: the r rhombohedron
    End Sub

    <Fact>
    Public Sub TwinRedrawAndPrintPreview()
        Load("twin.txt")
        Dim a As Byte() = Gif()
        ' S hides and shows the twin's second individual.
        Key(Keys.S)
        Assert.Equal(1, TWIN_NP_NOT_DRAW)
        Assert.NotEqual(a, Gif())
        Key(Keys.S)
        Assert.Equal(0, TWIN_NP_NOT_DRAW)
        ' M lists the twin's angles also when a face name is five units or longer.
        For j As Integer = 1 To NP : NP_NAME(j) = "abcde" : Next
        Key(Keys.M)
        Assert.Contains(KAN3.ListBox1.Items.Cast(Of Object), Function(o) CStr(o).Contains("abcde~"))
        Key(Keys.Escape)
        ' Button4 opens the print preview, which draws the page; closing it restores the screen.
        Dim shown As Boolean
        Dim closer As New Timer With {.Interval = 300, .Enabled = True}
        AddHandler closer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                        If TypeOf f Is PrintPreviewDialog Then shown = True : f.Close()
                                    Next
                                End Sub
        KAN3.Button4.PerformClick()
        closer.Dispose()
        Assert.True(shown)
        Assert.Equal(0, INSATU)
    End Sub

    <Fact>
    Public Sub TwinTwoDrawsTheTurnedIndividual()
        ' TWIN = 2: the second individual is the crystal turned TWIN_K = 60° about [111] (TWIN_KNP),
        ' in the band, line and shaded drawings.
        Load("twin2.txt")
        For Each m As Integer In {0, 3, 13}
            VMODE_3D = m
            Dim turned As Byte() = Gif()
            TWIN_K = 0
            Assert.NotEqual(turned, Gif())
            TWIN_K = 60
        Next
        VMODE_3D = 3
    End Sub

    <Fact>
    Public Sub VerticesHaveNoPlaceholders()
        ' Every corner of each growth step is a real one: three or more faces meet there.
        For Each f As String In {"cube.txt", "quartz.txt", "twin.txt"}
            Load(f)
            Assert.Equal(If(f = "quartz.txt", 32, If(f = "cube.txt", 8, 6)), NC)
            For i As Integer = 1 To NC
                Assert.True(ENN(i) >= 3, f & " corner " & i)
            Next
        Next
    End Sub

End Class
