' Handles the main form's view controls for a loaded model whose points are held in XC:
' recentring, rotating, zooming, and loading a file by drag and drop. Step sizes come from
' radio-button groups read by kakudo (degrees) and idou, and holding Shift reverses the sign. The
' rotation handlers first check flg_en (data present), LOAD_BUSY and ON_DRAW. They then call
' Button2_Click to clear the readouts and blank pic0 before display() redraws. Handlers that move
' points rewrite XC and rebuild derived data with H2_make and Make_LN_FLG, the view-axis buttons
' change only AXI angles, and the zoom buttons change only SC.
Imports System.IO
Imports System.Runtime.InteropServices
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Drawing surface that Button2_Click blanks by giving it a new bitmap of its current size.
    ''' </summary>
    Public pic0 As TransparentPictureBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton11 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton13 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton15 As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton18 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton17 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton19 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton16 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton14 As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton20 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton22 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton21 As System.Windows.Forms.RadioButton


    ''' <summary>
    ''' Shared reset step that the other handlers call before redrawing: it selects RadioButton1 and
    ''' empties the readout text boxes.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        RadioButton1.Checked = True
        TextBox2.Text = ""
        TextBox8.Text = ""
        TextBox14.Text = ""
        TextBox20.Text = ""

        TextBox3.Text = ""
        TextBox9.Text = ""
        TextBox15.Text = ""
        TextBox21.Text = ""
        TextBox4.Text = ""
        TextBox10.Text = ""
        TextBox16.Text = ""
        TextBox22.Text = ""
        TextBox5.Text = ""

        ' A new Bitmap starts fully transparent, and sizing it to pic0 means the old drawing is
        ' replaced rather than painted over.
        If flg_en = 1 Then
            Dim canv As New Bitmap(pic0.Width, pic0.Height)
            pic0.Image = canv
            pic0.Refresh()
        End If

    End Sub


    ''' <summary>
    ''' Moves the model so the centre of its bounding box sits at the origin, then rebuilds the line
    ''' flags and redraws.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If flg_en = 0 Then BeepB() : MsgBox("データが有りません") : Exit Sub

        Dim i As Object
        Dim x1, y1, z1, x2, y2, z2 As Double
        Dim xmax, ymax, zmax As Double
        ' Despite their names, xmax, ymax and zmax collect the minimum of each axis, starting high
        ' so the first point replaces them; cxmax, cymax and czmax collect the maximum.
        xmax = 999999 : ymax = 999999 : zmax = 999999
        Dim cxmax, cymax, czmax As Double
        cxmax = -999999 : cymax = -999999 : czmax = -999999

        ' With NC = 0 the sentinels stay at 999999 and -999999, so each midpoint is 0 and nothing
        ' moves.
        For i = 1 To NC
            If xmax > XC(i, 1) Then xmax = XC(i, 1)
            If ymax > XC(i, 2) Then ymax = XC(i, 2)
            If zmax > XC(i, 3) Then zmax = XC(i, 3)

            If cxmax < XC(i, 1) Then cxmax = XC(i, 1)
            If cymax < XC(i, 2) Then cymax = XC(i, 2)
            If czmax < XC(i, 3) Then czmax = XC(i, 3)
        Next i

        ' The offset is the midpoint: min -4 and max 6 give x2 = 1, so the points end up spanning -5
        ' to 5.
        If xmax < 0 Then
            x2 = (cxmax + xmax) / 2
        Else
            x2 = (cxmax + xmax) / 2
        End If

        If ymax < 0 Then
            y2 = (cymax + ymax) / 2
        Else
            y2 = (cymax + ymax) / 2
        End If

        If zmax < 0 Then
            z2 = (czmax + zmax) / 2
        Else
            z2 = (czmax + zmax) / 2
        End If

        ' Each point is shifted by the same offset, so the shape keeps its form and only its
        ' position changes.
        For i = 1 To NC
            XC(i, 1) = XC(i, 1) - x2
            XC(i, 2) = XC(i, 2) - y2
            XC(i, 3) = XC(i, 3) - z2
        Next i

        ' The line flags are rebuilt after the shift because they are derived from the moved
        ' coordinates.
        Make_LN_FLG()
        display()
    End Sub


    ''' <summary>
    ''' Returns the rotation step in degrees for the selected radio button, or 0 if none of the
    ''' listed buttons is checked; when several are checked, the last test wins.
    ''' </summary>
    Function kakudo() As Single
        Dim del As Single
        If RadioButton7.Checked = True Then del = 0.1
        If RadioButton8.Checked = True Then del = 0.2
        If RadioButton13.Checked = True Then del = 0.5
        If RadioButton11.Checked = True Then del = 1.0
        If RadioButton15.Checked = True Then del = 10
        If RadioButton4.Checked = True Then del = 30
        If RadioButton5.Checked = True Then del = 45
        If RadioButton6.Checked = True Then del = 60
        If RadioButton17.Checked = True Then del = 90
        If RadioButton18.Checked = True Then del = 120
        ' Shift is read at call time, so Shift-clicking RadioButton5's step gives -45 and turns
        ' the other way.
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then del = -del

        Return del

    End Function


    ''' <summary>
    ''' Returns the movement step chosen by its own radio group, 0 when none is checked, negated
    ''' while Shift is held.
    ''' </summary>
    Function idou() As Single
        Dim del As Single
        If RadioButton14.Checked = True Then del = 10
        If RadioButton16.Checked = True Then del = 20
        If RadioButton19.Checked = True Then del = 30

        If RadioButton20.Checked = True Then del = 0.1
        If RadioButton21.Checked = True Then del = 0.5
        If RadioButton22.Checked = True Then del = 1.0

        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then del = -del


        Return del

    End Function


    ''' <summary>
    ''' Writes a size readout to TextBox7 from the largest x, y or z reached by any endpoint of the
    ''' three edges of each of the NP polygons, read through NOL, L1, L2 and SXC.
    ''' </summary>
    Function crystal_size() As Integer
        Dim cx, cy, cz As Object
        cx = -1 : cy = -1 : cz = -1
        Dim cr As Object

        Dim i As Object
        Dim j As Object
        Dim pn, k As Object
        Dim l1i, l2i As Object
        ' The running maxima start at -1, so a model lying wholly below -1 on every axis yields cr
        ' = -1 and a readout of "-0.1".
        For i = 1 To NP
            For j = 1 To 3
                k = NOL(i, j)
                l1i = L1(k)
                l2i = L2(k)
                X1 = SXC(l1i, 1)
                Y1 = SXC(l1i, 2)
                Z1 = SXC(l1i, 3)
                X2 = SXC(l2i, 1)
                Y2 = SXC(l2i, 2)
                Z2 = SXC(l2i, 3)

                If X1 > cx Then cx = X1
                If X2 > cx Then cx = X2
                If Y1 > cy Then cy = Y1
                If Y2 > cy Then cy = Y2
                If Z1 > cz Then cz = Z1
                If Z2 > cz Then cz = Z2
            Next j

        Next i

        ' cr is the largest coordinate over all three axes, a single extent rather than a per-axis
        ' size.
        If cx > cy Then
            cr = cx
        Else
            cr = cy
        End If

        If cz > cr Then cr = cz

        If FDN = "" Then
            TextBox7.Text = 0
        Else
            ' A largest coordinate of 40 gives 40 / 10 * 1.25 = 5, shown as "5.0"; with no file
            ' name loaded the box shows 0.
            TextBox7.Text = Format(cr / 10 * 1.25, "0.0")
        End If

    End Function


    ''' <summary>
    ''' Turns the view about one axis by changing the angle AXI(3); the points in XC stay as they
    ''' are.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If flg_en = 0 Then Exit Sub
        If LOAD_BUSY = 1 Then BeepB() : Exit Sub
        If ON_DRAW = 1 Then Exit Sub

        DELTA_X = kakudo()
        ' CInt rounds the sum to a whole degree using banker's rounding, so 10 + 0.1 stays 10 and
        ' 10 + 0.5 also gives 10, while 11 + 0.5 gives 12.
        AXI(3) = CInt(AXI(3) + DELTA_X)
        ' Wraps the angle back into range: 350 + 30 = 380 becomes 20, and 0 becomes 360 here and
        ' then back to 0 on the next line.
        If AXI(3) <= 0.0 Then AXI(3) = AXI(3) + 360
        If AXI(3) >= 360 Then AXI(3) = AXI(3) - 360
        Button2_Click(sender, e)

        display()

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If flg_en = 0 Then Exit Sub
        If LOAD_BUSY = 1 Then BeepB() : Exit Sub
        If ON_DRAW = 1 Then Exit Sub

        DELTA_Y = kakudo()
        ' AXI(4) moves opposite to the step, unlike AXI(3) in Button5_Click, with the same
        ' rounding and wrap-around.
        AXI(4) = CInt(AXI(4) - DELTA_Y)
        If AXI(4) <= 0.0 Then AXI(4) = AXI(4) + 360
        If AXI(4) >= 360 Then AXI(4) = AXI(4) - 360
        Button2_Click(sender, e)

        display()

    End Sub


    ''' <summary>
    ''' Rotates the model's points themselves in the x–z plane by minus the chosen step, so later
    ''' views and derived data start from the rotated shape.
    ''' </summary>
    Private Sub Button34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button34.Click
        If flg_en = 0 Then Exit Sub
        If LOAD_BUSY = 1 Then BeepB() : Exit Sub

        If ON_DRAW = 1 Then Exit Sub
        Dim i As Object
        DELTA_Y = kakudo()
        Dim Cr, XZ, YZ As Double
        ' Degrees are converted to radians; a 90 degree step gives Cr = -π/2, which sends the
        ' point (1, 0, 0) to (0, 0, -1).
        Cr = -3.141592653589793 * DELTA_Y / 180.0

        For i = 1 To NC
            ' Both new values go into temporaries first, so the second formula still uses the old
            ' x rather than the one just rotated.
            XZ = XC(i, 1) * Math.Cos(Cr) - XC(i, 3) * Math.Sin(Cr)
            YZ = XC(i, 1) * Math.Sin(Cr) + XC(i, 3) * Math.Cos(Cr)
            XC(i, 1) = XZ
            XC(i, 3) = YZ
        Next i

        Button2_Click(sender, e)


        H2_make()
        Make_LN_FLG()
        display()
    End Sub

    Private Sub Button35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button35.Click
        If flg_en = 0 Then Exit Sub
        If LOAD_BUSY = 1 Then BeepB() : Exit Sub

        If ON_DRAW = 1 Then Exit Sub
        Dim i As Object
        DELTA_Y = kakudo()
        Dim Cr, XZ, YZ As Double
        Cr = +3.141592653589793 * DELTA_Y / 180.0

        ' Rotates in the y–z plane by plus the step, so a 90 degree step sends (0, 1, 0) to (0, 0,
        ' -1).
        For i = 1 To NC
            XZ = XC(i, 2) * Math.Cos(Cr) + XC(i, 3) * Math.Sin(Cr)
            YZ = -XC(i, 2) * Math.Sin(Cr) + XC(i, 3) * Math.Cos(Cr)
            XC(i, 2) = XZ
            XC(i, 3) = YZ
        Next i

        Button2_Click(sender, e)


        H2_make()
        Make_LN_FLG()
        display()
    End Sub

    Private Sub Button36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button36.Click
        If flg_en = 0 Then Exit Sub
        If LOAD_BUSY = 1 Then BeepB() : Exit Sub

        If ON_DRAW = 1 Then Exit Sub
        Dim i As Object
        DELTA_Y = kakudo()
        Dim Cr, XZ, YZ As Double
        Cr = -3.141592653589793 * DELTA_Y / 180.0

        ' Rotates in the x–y plane: with a 90 degree step, Cr = -π/2 sends (1, 0, 0) to (0, -1,
        ' 0).
        For i = 1 To NC
            XZ = XC(i, 2) * Math.Cos(Cr) + XC(i, 1) * Math.Sin(Cr)
            YZ = -XC(i, 2) * Math.Sin(Cr) + XC(i, 1) * Math.Cos(Cr)
            XC(i, 2) = XZ
            XC(i, 1) = YZ
        Next i

        Button2_Click(sender, e)
        H2_make()
        Make_LN_FLG()
        display()
    End Sub


    ''' <summary>
    ''' The zoom buttons scale SC by a fixed factor. Opposite factors do not all cancel: 0.9 then
    ''' 1.1 leaves 0.99 of the size, and 0.7 has no matching 1/0.7 button.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        SC = SC * 0.5
        Button2_Click(sender, e)

        display()

    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        SC = SC * 0.7
        Button2_Click(sender, e)

        display()

    End Sub


    Private Sub Button38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button38.Click
        SC = SC * 0.9
        Button2_Click(sender, e)

        display()

    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        SC = SC * 0.98

        Button2_Click(sender, e)

        display()

    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        SC = SC * 1.1
        Button2_Click(sender, e)

        display()

    End Sub

    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        SC = SC * 1.02
        Button2_Click(sender, e)

        display()

    End Sub


    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        SC = SC * 1.5
        Button2_Click(sender, e)

        display()

    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        SC = SC * 2
        Button2_Click(sender, e)

        display()

    End Sub

    ''' <summary>
    ''' Accepts a drag only when every dropped path is an existing file, so a folder in the
    ''' selection leaves the effect unset and the drop is refused.
    ''' </summary>
    Private Sub Form1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragEnter

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            'ドラッグされたすべてのファイルのファイル名を取得する
            Dim fileName As String() = _
                CType(e.Data.GetData(DataFormats.FileDrop), String())
            Dim i As Integer
            For i = 0 To fileName.Length - 1
                ' Exit Sub here skips setting e.Effect, which keeps the default of no drop.
                If Not System.IO.File.Exists(fileName(i)) Then Exit Sub

            Next

            e.Effect = DragDropEffects.Copy

        End If


    End Sub


    ''' <summary>
    ''' Loads the first dropped file if its name ends in .stl; any other drop only beeps.
    ''' </summary>
    Private Sub Form1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragDrop

        ' Builds the path of quartz_path.txt in the startup folder without doubling the separator
        ' when the folder path already ends with one.
        If Strings.Right(Application.StartupPath, 1) = IO.Path.DirectorySeparatorChar Then
            ppp = Application.StartupPath + "quartz_path.txt"
        Else
            ppp = Application.StartupPath + IO.Path.DirectorySeparatorChar + "quartz_path.txt"
        End If


        '降ってきたすべてのファイル名を取得する
        Dim fileName As String() = _
            CType(e.Data.GetData(DataFormats.FileDrop), String())

        ' Only the first of several dropped files is used.
        Dim fn As Object = fileName(0) & System.Environment.NewLine

        ' Only a name ending in ".stl", in any case, matches: the appended newline follows it.
        Dim ff As Object = InStrRev(LCase(fn), ".stl" & System.Environment.NewLine)

        If fn <> "" And ff > 0 Then

            ' ff is the 1-based position of the dot, so ff + 3 keeps "stl": for "a.stl" ff is 2
            ' and Left returns the first 5 characters.
            FDN = Strings.Left(fn, ff + 3)
            LOAD_FILE(FDN)
        Else
            BeepB()
        End If

    End Sub

    ' Loads the dropped file as the reload menu does, with its name in the title.
    Sub LOAD_FILE(ByVal FN As String)
        FDN = FN
        ' The title shows only the part after the last separator; with no separator, InStrRev
        ' returns 0 and the whole name is shown.
        Text = "Twin Protocol(" & Mid(FDN, InStrRev(FDN, IO.Path.DirectorySeparatorChar) + 1) & ")"
        MenuItem3_Click(Me, EventArgs.Empty)
    End Sub
End Class
