''' <summary>
''' The jobs of the STL twin editor, driven through the default Form1 instance as the program
''' starts it, then the STL read and write rules.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>The exports remember their folder beside the running exe, here the test host.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit creates a new instance for each test and disposes it afterwards, so every test
        ' starts with no remembered export folder. File.Delete does nothing when the file is
        ' absent.
        File.Delete(Path.Combine(Application.StartupPath, "quartz_path_stl.txt"))
    End Sub

    ''' <summary>
    ''' Drops an ASCII cube of half-edge 5 centred at the origin, so callers start from 12 triangles
    ''' spanning -5 to 5 on every axis. The assertion fails the test if DragEnter did not accept the
    ''' file.
    ''' </summary>
    Private Shared Function LoadCube() As Form1
        Assert.Equal(DragDropEffects.Copy, Drop(WriteAscii("cube.stl", Cube(5, 0))))
        Return Editor()
    End Function

    ''' <summary>
    ''' Returns {min, max} of XC(i, ax) for i from 1 to NC, with ax counted from 1. For Cube(5, 5)
    ''' on axis 1 this gives {0, 10}.
    ''' </summary>
    Private Shared Function Span(ax As Integer) As Double()
        Dim v As IEnumerable(Of Double) = Enumerable.Range(1, NC).Select(Function(i) XC(i, ax))
        Return {v.Min(), v.Max()}
    End Function

    ''' <summary>
    ''' Picks the first i whose VH(i, ax) exceeds 0.5; First throws if no index qualifies.
    ''' </summary>
    Private Shared Function Face(ax As Integer) As Integer
        Return Enumerable.Range(1, NP).First(Function(i) VH(i, ax) > 0.5)
    End Function

    ''' <summary>
    ''' Counts the "endfacet" lines, which is one per triangle in an ASCII file only.
    ''' </summary>
    Private Shared Function Facets(p As String) As Integer
        Return File.ReadAllLines(p).Count(Function(l) l.Contains("endfacet"))
    End Function

    <Fact>
    Public Sub LoadByDropAndReload()
        Run(Sub()
                Dim f As Form1 = LoadCube()
                ' The expected 36 is 12 triangles times 3 corners each.
                Assert.Equal(12, NP) : Assert.Equal(36, NC) : Assert.Equal(1, flg_en)
                Assert.Equal("Twin Protocol(cube.stl)", f.Text)
                ' The binary cube has half-edge 5 and centre 5, which is why axis 1 spans 0 to 10
                ' below.
                Drop(WriteBinary("cube_bin.stl", Cube(5, 5)))
                Assert.Equal(12, NP) : Assert.Equal("/12", f.Label13.Text)
                Assert.Equal({0.0, 10.0}, Span(1))
                ' Reload reads the file again over a shifted model.
                f.RadioButton22.Checked = True
                ' With RadioButton22 set, one Button21 click moves axis 1 by +1, from {0, 10} to
                ' {1, 11}.
                f.Button21.PerformClick()
                Assert.Equal({1.0, 11.0}, Span(1))
                ' Reloading reads cube_bin.stl from disk again, so the shift is undone.
                f.MenuItem3.PerformClick()
                Assert.Equal({0.0, 10.0}, Span(1))
                ' Only an .stl file is taken.
                Dim txt As String = Temp("note.txt")
                File.WriteAllText(txt, "x")
                Drop(txt)
                ' A refused drop leaves FDN on the last accepted file.
                Assert.EndsWith("cube_bin.stl", FDN)
                ' in any letter case, and not one named after it.
                WriteAscii("cube.stl", Cube(2, 0))
                ' This name contains ".stl" but does not end with it, so it must be refused.
                Drop(WriteAscii("cube.stl.bak", Cube(5, 0)))
                Assert.EndsWith("cube_bin.stl", FDN)
                ' An upper-case extension is still accepted, and the title shows the name as
                ' given.
                Drop(WriteAscii("CUBE2.STL", Cube(2, 0)))
                Assert.Equal("Twin Protocol(CUBE2.STL)", f.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub ReadRules()
        Run(Sub()
                ' Text is told from binary by a "vertex" line, not by a "solid" head: the binary
                ' file here starts with "solid binary".
                Drop(WriteBinary("solidhead.stl", Cube(5, 0)))
                ' The count reaches 12 even though the 80-byte header begins with "solid".
                Assert.Equal(12, NP) : Assert.Equal("/12", Editor().Label13.Text)
                Drop(WriteAscii("text.stl", Cube(2, 0)))
                ' A text cube of half-edge 2 at the origin spans {-2, 2} on axis 3.
                Assert.Equal({-2.0, 2.0}, Span(3))
                ' A binary file shorter than its count needs, or with no triangles, is refused.
                Drop(WriteBinary("short.stl", Cube(5, 0), 13))
                Drop(WriteBinary("none.stl", New List(Of Double()), 0))
                ' The timer records the two box texts in the order they appeared.
                Assert.Equal({"ファイルサイズがポリゴン数に足りません", "ポリゴンデータがありません"}, Messages)
            End Sub)
    End Sub

    <Fact>
    Public Sub RotateViewAndDataAndZoom()
        Run(Sub()
                Dim f As Form1 = LoadCube()
                ' These are the start angles, before any turn.
                Assert.Equal(90.0, AXI(3)) : Assert.Equal(-90.0, AXI(4))
                f.RadioButton4.Checked = True
                ' Button5 moves AXI(3) from 90 to 120, and Button6 then takes AXI(4) from -90 to
                ' 240.
                f.Button5.PerformClick() : Assert.Equal(120.0, AXI(3))
                f.Button6.PerformClick() : Assert.Equal(240.0, AXI(4))
                ' A 10-pixel drag turns 8 degrees; CheckBox6 reverses it.
                Mouse("OnMouseDown", MouseButtons.Left, 100, 100)
                ' Moving from x 100 to x 110 is 10 pixels, giving 8 degrees: 120 becomes 128.
                Mouse("OnMouseMove", MouseButtons.Left, 110, 100) : Assert.Equal(128.0, AXI(3))
                f.CheckBox6.Checked = True
                ' A further 10 pixels with CheckBox6 ticked turns -8 degrees: 128 goes back to
                ' 120.
                Mouse("OnMouseMove", MouseButtons.Left, 120, 100) : Assert.Equal(120.0, AXI(3))
                f.CheckBox6.Checked = False
                ' Data turns by 90 degrees about Y, X and Z.
                f.RadioButton17.Checked = True
                ' Only the first vertex is followed through the three turns.
                Dim x As Double = XC(1, 1), y As Double = XC(1, 2), z As Double = XC(1, 3)
                f.Button34.PerformClick()
                f.Button35.PerformClick()
                f.Button36.PerformClick()
                ' (x,y,z) -> (z,y,-x) -> (z,-x,-y) -> (-x,-z,-y)
                Assert.Equal(-x, XC(1, 1), 9) : Assert.Equal(-z, XC(1, 2), 9) : Assert.Equal(-y, XC(1, 3), 9)
                ' Multiplication commutes, so only the product of the eight factors is checked,
                ' not which button applies which factor.
                Dim sc0 As Double = SC
                For Each b As Button In {f.Button7, f.Button8, f.Button38, f.Button16, f.Button17, f.Button11, f.Button9, f.Button10}
                    b.PerformClick()
                Next
                ' The product is about 1.0390842, compared to 9 decimal places.
                Assert.Equal(sc0 * 0.5 * 0.7 * 0.9 * 0.98 * 1.02 * 1.1 * 1.5 * 2, SC, 9)
            End Sub)
    End Sub

    <Fact>
    Public Sub CentreShiftAndOriginToNode()
        Run(Sub()
                ' With centre 5 and half-edge 5 the cube spans 0 to 10, so its face x = 0 lies on
                ' a plane through the origin.
                Drop(WriteBinary("cube_bin.stl", Cube(5, 5)))
                Dim f As Form1 = Editor()
                ' The face x = 0 lies in a plane through the origin: it is listed, the same way
                ' whichever way round its nodes are entered.
                Dim k As Integer = Enumerable.Range(1, NP).First(Function(i) VH(i, 1) < -0.5)
                ' Three node numbers taken from triangle k's entries; they are entered forwards,
                ' then reversed.
                Dim n As Integer() = {L1(NOL(k, 1)), L2(NOL(k, 1)), L2(NOL(k, 2))}
                Dim listed As New List(Of String)
                For Each o As Integer() In {n, n.Reverse().ToArray()}
                    f.TextBox2.Text = o(0) : f.TextBox3.Text = o(1) : f.TextBox4.Text = o(2)
                    ' NPSearch writes the matching indices, each bracketed, into TextBox5.
                    f.NPSearch()
                    listed.Add(f.TextBox5.Text)
                Next
                Assert.Contains("[" & k & "]", listed(0))
                Assert.Equal(listed(0), listed(1))
                f.RadioButton22.Checked = True
                ' By the spans asserted next, the two Button21 clicks add 2 on axis 1, while
                ' Button27 and Button23 add 1 on axes 2 and 3.
                f.Button21.PerformClick() : f.Button21.PerformClick() : f.Button27.PerformClick() : f.Button23.PerformClick()
                Assert.Equal({2.0, 12.0}, Span(1)) : Assert.Equal({1.0, 11.0}, Span(2)) : Assert.Equal({1.0, 11.0}, Span(3))
                ' Button4 recentres the model, so every axis returns to {-5, 5}.
                f.Button4.PerformClick()
                For ax As Integer = 1 To 3
                    Assert.Equal({-5.0, 5.0}, Span(ax))
                Next
                f.TextBox2.Text = "x"
                f.Button15.PerformClick()                      ' not a node: nothing moves
                Assert.Equal({-5.0, 5.0}, Span(1))
                f.TextBox2.Text = "1"
                ' Node 1 is brought to the origin.
                f.Button15.PerformClick()
                Assert.Equal({0.0, 0.0, 0.0}, {XC(1, 1), XC(1, 2), XC(1, 3)})
            End Sub)
    End Sub

    <Fact>
    Public Sub PickNodesBoxSelectDeleteAndUndo()
        Run(Sub()
                Dim f As Form1 = LoadCube()
                ' Turns the view as in the rotation test, leaving AXI(3) at 120 and AXI(4) at 240.
                f.RadioButton4.Checked = True : f.Button5.PerformClick() : f.Button6.PerformClick()
                ' Three nodes of a visible face: the faces parallel to them are listed and the
                ' nodes circled.
                Dim k As Integer = Enumerable.Range(1, NP).First(Function(i) H2(i, 3) < 0)
                For Each n As Integer In {L1(NOL(k, 1)), L2(NOL(k, 1)), L2(NOL(k, 2))}
                    Pick(n)
                    ' The right button is released at (0, 0); only the press position selects the
                    ' node.
                    Mouse("OnMouseUp", MouseButtons.Right, 0, 0)
                    Dim b As Drawing.Bitmap = f.pic0.Image
                    ' Scans 15 pixels across, 5 rows above and 5 rows below the node's drawn
                    ' point, looking for a red pixel (R over 200, G under 80) of the circle.
                    Assert.Contains(Enumerable.Range(-7, 15).SelectMany(Function(d) {b.GetPixel(CInt(C_X + SXC(n, 1)) + d, CInt(C_Y + SXC(n, 2)) - 5), b.GetPixel(CInt(C_X + SXC(n, 1)) + d, CInt(C_Y + SXC(n, 2)) + 5)}), Function(c) c.R > 200 And c.G < 80)
                Next
                ' TextBox22 ends up holding the third picked node's z coordinate, formatted to
                ' three decimals.
                Assert.Equal(Format(XC(L2(NOL(k, 2)), 3), "0.000"), f.TextBox22.Text)
                ' Lists every triangle whose VH row equals k's, in index order. On a cube these
                ' are k and the other half of the same side, hence the count of 2.
                Dim same As String = String.Concat(Enumerable.Range(1, NP).Where(Function(j) VH(j, 1) = VH(k, 1) And VH(j, 2) = VH(k, 2) And VH(j, 3) = VH(k, 3)).Select(Function(j) "[" & j & "]"))
                Assert.Equal(2, same.Count(Function(c) c = "["c))
                Assert.Equal(same, f.TextBox5.Text)
                ' A box over the whole picture flags every visible face; delete, undo, clear.
                Dim visible As Integer = Enumerable.Range(1, NP).Count(Function(i) H2(i, 3) < 0)
                Mouse("OnMouseDown", MouseButtons.Left, 0, 0)
                ' The drag starts at (0, 0) and NodeSelect ends it at the picture's far corner, so
                ' the box covers the whole picture.
                f.NodeSelect(f.PictureBox1.Width, f.PictureBox1.Height)
                Assert.Equal(visible, Enumerable.Range(1, NP).Count(Function(i) NPflg(i) = 3))
                ' Button13 removes the flagged triangles.
                f.Button13.PerformClick() : Assert.Equal(12 - visible, NP)
                ' Button14 restores all 12 triangles with their flags still set.
                f.Button14.PerformClick() : Assert.Equal(12, NP)
                Assert.Equal(visible, Enumerable.Range(1, NP).Count(Function(i) NPflg(i) = 3))
                ' Button12 resets every flag to 0.
                f.Button12.PerformClick() : Assert.Equal(0, Enumerable.Range(1, NP).Count(Function(i) NPflg(i) <> 0))
                f.Button2.PerformClick()
                ' Button2 empties the entry boxes and returns the mode to RadioButton1.
                Assert.Equal("", f.TextBox2.Text & f.TextBox4.Text & f.TextBox5.Text) : Assert.True(f.RadioButton1.Checked)
            End Sub)
    End Sub

    <Fact>
    Public Sub PlaneNormalAndFaceToPlusY()
        Run(Sub()
                Dim f As Form1 = LoadCube()
                ' Nodes (4,0,0), (0,2,0), (0,0,2): normal (4,8,8), then x = 1, then y = 1.
                f.TextBox2.Text = "1" : f.TextBox3.Text = "2" : f.TextBox4.Text = "3"
                f.TextBox8.Text = "4" : f.TextBox14.Text = "0" : f.TextBox20.Text = "0"
                f.TextBox9.Text = "0" : f.TextBox15.Text = "2" : f.TextBox21.Text = "0"
                f.TextBox10.Text = "0" : f.TextBox16.Text = "0" : f.TextBox22.Text = "2"
                ' Taking (0,2,0) − (4,0,0) = (-4,2,0) and (0,0,2) − (4,0,0) = (-4,0,2), their
                ' cross product is (2·2 − 0·0, 0·(−4) − (−4)·2, (−4)·0 − 2·(−4)) = (4, 8, 8).
                f.Button31.PerformClick() : Assert.Equal({"4", "8", "8"}, {f.Label18.Text, f.Label19.Text, f.Label20.Text})
                f.Button32.PerformClick() : Assert.Equal({"1", "2", "2"}, {f.Label18.Text, f.Label19.Text, f.Label20.Text})
                f.Button33.PerformClick() : Assert.Equal({"0.5", "1", "1"}, {f.Label18.Text, f.Label19.Text, f.Label20.Text})
                ' The +X face turned to +Y; the cube keeps its eight corners.
                Dim k As Integer = Face(1)
                f.TextBox5.Text = "[" & k & "]"
                ' Button30 acts on the triangle listed in TextBox5.
                f.Button30.PerformClick()
                Assert.True(VH(k, 2) > 99) : Assert.Equal(0.0, VH(k, 1), 6) : Assert.Equal(0.0, VH(k, 3), 6)
                ' Rounding absorbs floating-point error left by the turn before the distinct
                ' corners are counted.
                Assert.Equal(8, Enumerable.Range(1, NC).Select(Function(i) Math.Round(XC(i, 1)) & "," & Math.Round(XC(i, 2)) & "," & Math.Round(XC(i, 3))).Distinct().Count())
                Assert.Equal({-5.0, 5.0}, Span(2).Select(Function(v) Math.Round(v, 9)).ToArray())
            End Sub)
    End Sub

    <Fact>
    Public Sub MakeTwinAndSave()
        Run(Sub()
                ' Mirrored across its +Z face, both halves less that face, centred and saved.
                Dim f As Form1 = LoadCube()
                f.TextBox5.Text = "[" & Face(3) & "]"
                Dim p As String = Temp("twin.stl")
                ' The timer hands this path to the next save dialog it sees.
                SaveAs.Enqueue(p)
                f.Button3.PerformClick()
                ' 22 is the 24 triangles of both halves less 2.
                Assert.Equal(22, Facets(p)) : Assert.Equal(22, NP)
                ' The sorted extents are 10, 10 and 20: the model is doubled along the mirrored
                ' axis only.
                Assert.Equal({10.0, 10.0, 20.0}, {1, 2, 3}.Select(Function(a) Math.Round(Span(a)(1) - Span(a)(0), 6)).OrderBy(Function(d) d).ToArray())
                ' Being centred means min + max is 0 on every axis.
                Assert.Equal(0.0, Math.Round(Enumerable.Range(1, 3).Sum(Function(a) Math.Abs(Span(a).Sum())), 6))
                ' CheckBox13 keeps the mirrored half only, CheckBox14 leaves it uncentred.
                LoadCube()
                f.TextBox5.Text = "[" & Face(3) & "]"
                f.CheckBox13.Checked = True : f.CheckBox14.Checked = True
                p = Temp("half.stl")
                SaveAs.Enqueue(p)
                f.Button3.PerformClick()
                f.CheckBox13.Checked = False : f.CheckBox14.Checked = False
                Assert.Equal(12, Facets(p)) : Assert.Equal(12, NP)
                ' Mirroring the origin cube across z = 5 gives z from 5 to 15, so min + max is 20
                ' on z and 0 on x and y.
                Assert.Equal(20.0, Math.Round(Enumerable.Range(1, 3).Sum(Function(a) Math.Abs(Span(a).Sum())), 6))
            End Sub)
    End Sub

    <Fact>
    Public Sub ExportPrecisionSizeAndOverwrite()
        Run(Sub()
                Dim f As Form1 = Editor()
                Drop(WriteAscii("odd.stl", Cube(1.234567, 0)))
                Dim r As RadioButton() = {f.RadioButton9, f.RadioButton10, f.RadioButton12}
                ' These are the largest absolute coordinates expected when 1.234567 is written to
                ' 5, 2 and 1 decimals, for RadioButton9, 10 and 12 in turn.
                Dim expect As Double() = {1.23457, 1.23, 1.2}
                For i As Integer = 0 To 2
                    r(i).Checked = True
                    Dim p As String = Temp("p" & i & ".stl")
                    SaveAs.Enqueue(p)
                    f.MenuItem5.PerformClick()
                    Assert.Equal(12, Facets(p))
                    Assert.Equal(expect(i), Vertices(p).SelectMany(Function(v) v).Max(Function(x) Math.Abs(x)))
                Next
                ' MenuItem11 scales the largest coordinate to the size typed in the dialog.
                f.RadioButton9.Checked = True
                ' The timer types StlSize into the size dialog and presses its button.
                StlSize = "20"
                Dim s As String = Temp("size.stl")
                SaveAs.Enqueue(s)
                f.MenuItem11.PerformClick()
                Assert.Equal(20.0, Vertices(s).SelectMany(Function(v) v).Max(Function(x) Math.Abs(x)))
                ' MenuItem4 overwrites the loaded file, each facet with its own normal.
                File.WriteAllText(s, "")
                f.MenuItem4.PerformClick()
                Assert.Equal(12, Facets(s))
                ' Each normal line is split, "facet normal" is dropped and each component is
                ' truncated with CInt. The cube's six sides give 6 distinct normals.
                Assert.Equal(6, File.ReadAllLines(s).Where(Function(l) l.Contains("normal")).Select(Function(l) String.Join(",", l.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Skip(2).Select(Function(x) CInt(CDbl(x))))).Distinct().Count())
            End Sub)
    End Sub

    <Fact>
    Public Sub MergePoints()
        Run(Sub()
                Dim f As Form1 = LoadCube()
                f.Button37.PerformClick()
                ' The cube's 36 vertices hold 8 distinct corners, and 36 − 8 = 28; these are the
                ' two figures expected.
                Assert.Equal("8/28", f.TextBox6.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub DisplayOptions()
        Run(Sub()
                Dim f As Form1 = LoadCube()
                f.RadioButton4.Checked = True : f.Button5.PerformClick() : f.Button6.PerformClick()
                Dim boxes As CheckBox() = {f.CheckBox2, f.CheckBox7, f.CheckBox9, f.CheckBox8, f.CheckBox1, f.CheckBox3, f.CheckBox4}
                For Each c As CheckBox In boxes
                    Dim before As Byte() = Image()
                    c.Checked = True
                    ' Ticking each box must change the PNG bytes of the picture.
                    Assert.NotEqual(before, Image())
                Next
                ' CheckBox7 was ticked in the loop but is no longer ticked by its end.
                Assert.Equal(1, AXIS_DRAW) : Assert.Equal(3, VMODE_3D) : Assert.False(f.CheckBox7.Checked)
                For Each c As CheckBox In boxes : c.Checked = False : Next
                Assert.Equal(0, AXIS_DRAW) : Assert.Equal(0, VMODE_3D)
            End Sub)
    End Sub

    <Fact>
    Public Sub PrintPreview()
        Run(Sub()
                Dim f As Form1 = LoadCube()
                ' The preview stays modal until the timer closes it on the sixth tick it sees it.
                f.MenuItem6.PerformClick()
                ' The page handler drew around the page centre.
                Assert.Empty(Messages)
                Assert.NotEqual(f.PictureBox1.Width / 2, C_X)
                Assert.Equal(0, INSATU)
            End Sub)
    End Sub

    <Fact>
    Public Sub StopLongLoad()
        Run(Sub()
                Dim tris As New List(Of Double())
                ' 8000 shifted cubes give 96000 triangles, enough that the 100 ms timer fires
                ' during the load.
                For i As Integer = 1 To 8000 : tris.AddRange(Cube(5, i)) : Next
                Dim p As String = WriteBinary("big.stl", tris)
                Dim f As Form1 = Editor()
                ' Each tick clicks Button1 while the drop is still reading.
                OnTick = Sub() f.Button1.PerformClick()
                Drop(p)
                OnTick = Nothing
                Assert.InRange(NP, 0, tris.Count - 1)
                Assert.Equal(0, NP Mod 1000)    ' the stop lands before record NP is stored
            End Sub)
    End Sub

    <Fact>
    Public Sub ExitCloses()
        Run(Sub()
                Dim f As Form1 = Editor()
                f.MenuItem7.PerformClick()
                Assert.True(f.IsDisposed)
                ' A disposed default instance is replaced by a new one the next time My.Forms is
                ' read.
                Assert.NotSame(f, Editor())
            End Sub)
    End Sub

End Class
