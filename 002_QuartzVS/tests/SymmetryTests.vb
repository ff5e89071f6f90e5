Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows.Forms

''' <summary>
''' 面データ生成 in the crystal editor opened from the control panel: a class box is ticked as a
''' user does, the hkl typed into TextBox20 and Button1 pressed, which runs SYMMETRY_OP for the
''' class. Message boxes (angle prompts, "既に登録済み") are answered No by a timer and recorded.
''' </summary>
Public Class SymmetryTests
    Inherits EditorTests

    ' Ticks the class box (its handler sets CLASS_F8), starts from no faces and generates {hkl}.
    Private Shared Function Generate(ByVal f As Make_Cristal, ByVal box As String, ByVal hkl As String) As List(Of String)
        Dim cb As CheckBox = f.Controls.Find(box, True)(0)
        If Not cb.Checked Then cb.Checked = True
        NP_F8 = 0
        f.TextBox13.Text = "F" : f.TextBox20.Text = hkl
        f.Button1.PerformClick()
        Dim l As New List(Of String)
        For j As Integer = 1 To NP_F8
            l.Add(IHP_F8(j, 1) & " " & IHP_F8(j, 2) & " " & IHP_F8(j, 3))
        Next
        Return l
    End Function

    ' Each row: class box, then hkl=count pairs; the first is the general form {123}.
    <Theory>
    <InlineData("CheckBox76", "123=1 100=1")>
    <InlineData("CheckBox86", "123=2 100=2")>
    <InlineData("CheckBox85", "123=2 010=1")>
    <InlineData("CheckBox75", "123=2 010=2 100=1")>
    <InlineData("CheckBox95", "123=4 010=2")>
    <InlineData("CheckBox84", "123=4 100=2")>
    <InlineData("CheckBox74", "123=4 001=1")>
    <InlineData("CheckBox94", "123=8 110=4")>
    <InlineData("CheckBox81", "123=4 001=1")>
    <InlineData("CheckBox71", "123=4 001=2")>
    <InlineData("CheckBox91", "123=8 210=4")>
    <InlineData("CheckBox121", "123=8 110=4")>
    <InlineData("CheckBox111", "123=8 101=4")>
    <InlineData("CheckBox101", "123=8 112=4 101=8")>
    <InlineData("CheckBox6", "123=8 112=8 101=4")>
    <InlineData("CheckBox131", "123=16 100=4")>
    <InlineData("CheckBox73", "123=3 001=1")>
    <InlineData("CheckBox83", "123=6 001=2")>
    <InlineData("CheckBox103", "123=6 110=3 100=6")>
    <InlineData("CheckBox3", "123=6 100=3 110=6")>
    <InlineData("CheckBox93", "123=6 111=3 101=6")>
    <InlineData("CheckBox2", "123=6 101=3 111=6")>
    <InlineData("CheckBox113", "123=12 10-1=6 111=12")>
    <InlineData("CheckBox4", "123=12 111=6 10-1=12")>
    <InlineData("CheckBox82", "123=6 001=1")>
    <InlineData("CheckBox72", "123=6 100=3")>
    <InlineData("CheckBox92", "123=12 210=6")>
    <InlineData("CheckBox122", "123=12 100=6")>
    <InlineData("CheckBox112", "123=12 001=1")>
    <InlineData("CheckBox102", "123=12 110=3 100=6")>
    <InlineData("CheckBox1", "123=12 100=3 110=6")>
    <InlineData("CheckBox132", "123=24 001=2")>
    <InlineData("CheckBox70", "123=12 111=4 210=12")>
    <InlineData("CheckBox80", "123=24 210=12")>
    <InlineData("CheckBox100", "123=24 210=24")>
    <InlineData("CheckBox90", "123=24 111=4")>
    <InlineData("CheckBox110", "123=48 100=6 111=8 110=12")>
    Public Sub FaceCountOfEachForm(ByVal box As String, ByVal forms As String)
        Dim f As Make_Cristal = Open()
        Try
            For Each p As String In forms.Split(" "c)
                Dim hc() As String = p.Split("="c)
                Assert.Equal(hc(0) & "=" & hc(1), hc(0) & "=" & Generate(f, box, hc(0)).Count)
            Next
            ' The drawing's CLASS line names the system and the general form's count for the class set.
            Assert.EndsWith("一般形の面数 " & forms.Split(" "c, "="c)(1) & "）", KAN1.CLASS_INF(CLASS_F8))
        Finally
            Leave(f)
        End Try
    End Sub

    <Fact>
    Public Sub RhombohedronOfMinus3mWithNumberedNames()
        Dim f As Make_Cristal = Open()
        Try
            f.CheckBox5.Checked = True                                  ' 個別名称
            Assert.Equal({"1 0 -1", "0 -1 -1", "-1 1 -1", "0 1 1", "1 -1 1", "-1 0 1"}, Generate(f, "CheckBox113", "10-1"))
            Assert.Equal({"F1", "F2", "F3", "F4", "F5", "F6"}, NP_NAME_F8.Skip(1).Take(6))
            f.TextBox13.Text = "F" : f.TextBox20.Text = "-1.0.1" : f.Button1.PerformClick()
            Assert.Equal(6, NP_F8)                                      ' the same form again adds nothing
            Assert.Equal("発生した面データは既に登録済みです。", Boxes.Seen.Last())
        Finally
            Leave(f)
        End Try
    End Sub

End Class
