Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' What the QuartzVS test classes share: the data folder, a crystal file loaded through the
''' panel, a form's handler called by name, and the drawing saved as a GIF.
''' </summary>
Friend Module Common

    Friend ReadOnly DataDir As String = Path.Combine(Path.GetDirectoryName(GetType(Common).Assembly.Location), "data")

    ''' <summary>Loads a file of data/ (or a full path) as ファイル → 開く does; 0 = loaded.</summary>
    Friend Function Load(file As String) As Integer
        If KAN1 Is Nothing Then Global.QuartzVS.My.MyProject.Forms.Contorol.Show()
        OPEN_FDN = If(Path.IsPathRooted(file), file, Path.Combine(DataDir, file))
        Return KAN1.SUB_LOAD_DATA(0)
    End Function

    ''' <summary>Calls a form's handler by name; the designer makes them Private.</summary>
    Friend Sub Handler(target As Object, name As String, ParamArray args() As Object)
        target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(target, args)
    End Sub

    Friend Function Gif(name As String) As Byte()
        FDN = Path.Combine(Path.GetTempPath(), name)
        GIF_SW = 1
        KAN3.display()
        GIF_SW = 0
        Return File.ReadAllBytes(FDN)
    End Function

End Module

''' <summary>
''' Answers each message box that opens while it runs, from Answers in turn and No after them,
''' and records its text in Seen.
''' </summary>
Public Class MsgBoxAnswerer
    Implements IDisposable

    Public ReadOnly Seen As New List(Of String)
    Public ReadOnly Answers As New Queue(Of DialogResult)
    Private WithEvents T As New Timer With {.Interval = 30, .Enabled = True}

    Private Sub T_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles T.Tick
        For Each f As Form In Application.OpenForms
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                Seen.Add(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                f.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.No)
                Exit For
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        T.Dispose()
    End Sub

End Class

''' <summary>
''' Base of the crystal editor tests: Make_Cristal opened from the control panel (ツール → 結晶の作成)
''' and left through the close box, with the message boxes of each test answered.
''' </summary>
Public MustInherit Class EditorTests
    Implements IDisposable

    Protected ReadOnly Boxes As New MsgBoxAnswerer

    ' The editor opens the database beside the running executable, here the test host: the shipped
    ' file (copied to the output folder with the program) is put there first.
    Protected Function Open() As Make_Cristal
        Dim db As String = Path.Combine(Application.StartupPath, "QuartzDB_直方.mdb")
        Dim shipped() As Byte = File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "QuartzDB_直方.mdb"))
        If Not File.Exists(db) OrElse Not File.ReadAllBytes(db).SequenceEqual(shipped) Then File.WriteAllBytes(db, shipped)
        QuartzVS.My.MyProject.Forms.Contorol.Show()
        KAN1.MenuItemt1.PerformClick()
        Return QuartzVS.My.MyProject.Forms.Make_Cristal
    End Function

    ' Leaves through the close box, declining the copy to the panel when asked.
    Protected Sub Leave(ByVal f As Make_Cristal)
        If Not f.IsDisposed Then f.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Boxes.Dispose()
    End Sub

End Class
