Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs every test body on one UI thread, as the program runs on one, and answers the dialogs
''' that open meanwhile the way a user would: message boxes are closed (their text kept), a save
''' dialog gets the next name from SaveAs, the size dialog gets StlSize, a print preview is closed
''' once it has had time to render.
''' </summary>
Friend Module Ui

    ''' <summary>
    ''' Names are taken in order by save dialogs; when the queue is empty, a save dialog is
    ''' cancelled.
    ''' </summary>
    Public SaveAs As New Queue(Of String)
    Public StlSize As String = "20"
    ''' <summary>
    ''' Texts of the message boxes the timer closed, in the order they were closed.
    ''' </summary>
    Public Messages As New List(Of String)
    ''' <summary>
    ''' Called at the end of every tick, after the open dialogs have been handled.
    ''' </summary>
    Public OnTick As Action
    ''' <summary>
    ''' Holds the test bodies, which the UI thread runs one at a time.
    ''' </summary>
    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private WithEvents Tmr As System.Windows.Forms.Timer
    ''' <summary>
    ''' Counts the ticks during which a print preview was open; it is reset when the preview is
    ''' closed.
    ''' </summary>
    Private PreviewTicks As Integer

    ''' <summary>
    ''' The module constructor runs on first use and starts the one thread. The timer is created on
    ''' that thread, so its ticks arrive only while that thread pumps messages, as a modal dialog or
    ''' a running form does.
    ''' </summary>
    Sub New()
        Dim t As New Thread(Sub()
                                Tmr = New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
                                For Each w As Action In Work.GetConsumingEnumerable() : w() : Next
                            End Sub)
        t.IsBackground = True
        ' WinForms drag and drop and the common dialogs need a single-threaded apartment.
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
    End Sub

    ''' <summary>
    ''' Blocks the test thread until the body has finished on the UI thread. A failure is rethrown
    ''' here with its original stack trace.
    ''' </summary>
    Sub Run(body As Action)
        Dim err As Exception = Nothing
        Using done As New ManualResetEventSlim
            Work.Add(Sub()
                         ' Clears the shared state so that one test's leftovers cannot answer the
                         ' next test's dialogs.
                         Messages.Clear() : SaveAs.Clear() : OnTick = Nothing
                         Try : body() : Catch ex As Exception : err = ex : End Try
                         done.Set()
                     End Sub)
            done.Wait()
        End Using
        If err IsNot Nothing Then System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    Private Function Field(o As Object, name As String) As Object
        Dim t As Type = o.GetType()
        ' Walks up the base types until a non-public instance field of that name is found. If none
        ' declares it, t becomes Nothing and the next call throws.
        While t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance) Is Nothing : t = t.BaseType : End While
        Return t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    Private Sub Tmr_Tick(sender As Object, e As EventArgs) Handles Tmr.Tick
        ' A copy is iterated because closing a form changes OpenForms during the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            Select Case f.GetType().Name
                Case "MessageBoxForm"
                    ' These type and field names belong to the platform's WinForms implementation
                    ' and are reached by reflection.
                    Messages.Add(CStr(Field(f, "msgbox_text"))) : f.Close()
                Case "DialogForm"
                    Dim d As Object = Field(f, "owner")
                    If SaveAs.Count = 0 Then f.Close() : Continue For
                    ' Types the queued name into the dialog and presses its save button, as a user
                    ' would.
                    CType(Field(d, "fileNameComboBox"), ComboBox).Text = SaveAs.Dequeue()
                    CType(Field(d, "openSaveButton"), Button).PerformClick()
                Case "PrintPreviewDialog"
                    PreviewTicks += 1
                    ' Closes the preview on the sixth tick it is seen, about 600 ms at the 100 ms
                    ' interval, giving the page time to render.
                    If PreviewTicks > 5 Then PreviewTicks = 0 : f.Close()
                Case "STL"
                    Dim s As STL = DirectCast(f, STL)
                    ' Answers the size dialog with StlSize.
                    s.TextBox1.Text = StlSize : s.Button1.PerformClick()
            End Select
        Next
        If OnTick IsNot Nothing Then OnTick()
    End Sub

    ''' <summary>The default Form1 instance the program starts with, shown.</summary>
    Function Editor() As Form1
        Dim f1 As Form1 = Global.TwinProtocol.My.MyProject.Forms.Form1
        If Not f1.Visible Then f1.Show()
        Return f1
    End Function

    Sub Raise(c As Control, name As String, e As EventArgs)
        ' Invokes the protected On-method, so the form's own handlers run just as for a real
        ' event.
        GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ''' <summary>Drops a file on Form1 as the desktop does: DragEnter, then DragDrop.</summary>
    Function Drop(path As String) As DragDropEffects
        Dim d As New DataObject(DataFormats.FileDrop, New String() {path})
        ' The effect starts as None, and the drop follows only if the DragEnter handler set it to
        ' Copy. The returned value tells the caller whether the file was accepted.
        Dim e As New DragEventArgs(d, 0, 10, 10, DragDropEffects.Copy, DragDropEffects.None)
        Raise(Editor(), "OnDragEnter", e)
        If e.Effect = DragDropEffects.Copy Then Raise(Editor(), "OnDragDrop", e)
        Return e.Effect
    End Function

    Sub Mouse(name As String, b As MouseButtons, x As Integer, y As Integer)
        Raise(Editor().pic0, name, New MouseEventArgs(b, 1, x, y, 0))
    End Sub

    ''' <summary>Right-clicks node n where it is drawn.</summary>
    Sub Pick(n As Integer)
        ' This is the same drawn point that the circle check in the picking test reads.
        Mouse("OnMouseDown", MouseButtons.Right, CInt(C_X + SXC(n, 1)), CInt(C_Y + SXC(n, 2)))
    End Sub

    Function Image() As Byte()
        Using m As New MemoryStream
            ' Returns PNG bytes so that two drawings can be compared by value.
            Editor().PictureBox1.Image.Save(m, System.Drawing.Imaging.ImageFormat.Png)
            Return m.ToArray()
        End Using
    End Function

    ReadOnly Dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "twinprotocol-tests")).FullName

    Function Temp(name As String) As String
        Dim p As String = Path.Combine(Dir, name)
        ' Deletes any earlier file, so stale output cannot satisfy an assertion.
        File.Delete(p)
        Return p
    End Function

    ''' <summary>A cube of half-edge h centred at c, as 12 triangles with outward normals.</summary>
    Function Cube(h As Double, c As Double) As List(Of Double())
        ' For each axis and sign, corners k = 0 to 3 walk the square (-h,-h), (h,-h), (h,h),
        ' (-h,h) on the other two axes, split into triangles 0-1-2 and 0-2-3. Each array holds 12
        ' numbers: the normal, then three vertices. For example, ax 0, s 1, h 5, c 0 gives corners
        ' (5,-5,-5), (5,5,-5), (5,5,5), (5,-5,5).
        Dim t As New List(Of Double())
        For ax As Integer = 0 To 2
            For Each s As Integer In {-1, 1}
                Dim q(3)() As Double
                For k As Integer = 0 To 3
                    Dim p(2) As Double
                    p(ax) = s * h + c
                    p((ax + 1) Mod 3) = If(k = 1 Or k = 2, h, -h) + c
                    p((ax + 2) Mod 3) = If(k >= 2, h, -h) + c
                    q(k) = p
                Next
                Dim n(2) As Double : n(ax) = s
                t.Add(n.Concat(q(0)).Concat(q(1)).Concat(q(2)).ToArray())
                t.Add(n.Concat(q(0)).Concat(q(2)).Concat(q(3)).ToArray())
            Next
        Next
        Return t
    End Function

    Function WriteAscii(name As String, tris As List(Of Double())) As String
        Dim p As String = Temp(name)
        ' Invariant culture keeps "." as the decimal separator whatever the machine's locale.
        Dim inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
        Using w As New StreamWriter(p)
            w.WriteLine("solid test")
            For Each t As Double() In tris
                w.WriteLine(String.Format(inv, "  facet normal {0} {1} {2}", t(0), t(1), t(2)))
                w.WriteLine("    outer loop")
                For v As Integer = 1 To 3
                    w.WriteLine(String.Format(inv, "      vertex {0} {1} {2}", t(3 * v), t(3 * v + 1), t(3 * v + 2)))
                Next
                w.WriteLine("    endloop") : w.WriteLine("  endfacet")
            Next
            w.WriteLine("endsolid test")
        End Using
        Return p
    End Function

    Function WriteBinary(name As String, tris As List(Of Double()), Optional count As Integer = -1) As String
        Dim p As String = Temp(name)
        Using w As New BinaryWriter(File.Create(p))
            w.Write(Text.Encoding.ASCII.GetBytes("solid binary".PadRight(80)))
            ' The layout is an 80-byte header, a UInt32 count, then 50 bytes per triangle: 12
            ' singles and a 2-byte attribute. Passing count lets a test write a count that does
            ' not match the records.
            w.Write(CUInt(If(count < 0, tris.Count, count)))
            For Each t As Double() In tris
                For Each x As Double In t : w.Write(CSng(x)) : Next
                w.Write(CShort(0))
            Next
        End Using
        Return p
    End Function

    ''' <summary>The vertex lines of an ASCII STL file, as numbers.</summary>
    Function Vertices(path As String) As List(Of Double())
        ' Drops the "vertex" token and parses the remaining three numbers with invariant culture.
        Return File.ReadAllLines(path).Where(Function(l) l.Contains("vertex")) _
            .Select(Function(l) l.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Skip(1).Select(Function(s) Double.Parse(s, Globalization.CultureInfo.InvariantCulture)).ToArray()).ToList()
    End Function

End Module
