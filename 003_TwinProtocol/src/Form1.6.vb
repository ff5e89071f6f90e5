' Exports the current triangulated model as an ASCII STL file when Make_Twin is raised as a UI
' event. It remembers the last save folder in quartz_path_stl.txt beside the executable and asks
' for a target file with a save dialog. It then makes three passes over the NP faces held in the
' form's shared arrays: one derives each face's point and normal into H1/H2, one finds the largest
' coordinate to scale normals, and one writes the facets. Faces are reached through NOL (three
' edge numbers per face), L1/L2 (edge endpoints) and SXC (point coordinates), so these must be
' filled before the call.
Imports System
Imports System.IO
Imports System.Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub Make_Twin(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Tmp_Path$ = ""
        Dim z, FN$
        Dim X, Y, X_, Y_, i&, j, n

        ' FDN is shared form state; clearing it means a cancelled dialog leaves it empty, so the
        ' whole export block below is skipped.
        FDN = ""
        ' Makes z end with exactly one separator so the settings file name can be appended
        ' directly.
        If Microsoft.VisualBasic.Right(Application.StartupPath, 1) = IO.Path.DirectorySeparatorChar Then
            z = Application.StartupPath
        Else
            z = Application.StartupPath + IO.Path.DirectorySeparatorChar
        End If
        'ファイル名は'Quartz_path_stl.txt
        ppp = z + "quartz_path_stl.txt"
        ' Only the first line is read, in code page 932 (Shift-JIS); without the file no folder is
        ' remembered and the dialog opens in the startup folder.
        If System.IO.File.Exists(ppp) Then
            Dim s As New StreamReader(ppp, System.Text.Encoding.GetEncoding(932))
            Tmp_Path = s.ReadLine()
            s.Close()
        Else
            Tmp_Path = ""
        End If
        Dim SFD1 As New SaveFileDialog
        If Tmp_Path = "" Then
            SFD1.InitialDirectory = z
        Else
            SFD1.InitialDirectory = Tmp_Path
            ' Takes the text after the last separator as the file name; a line written by this
            ' method ends with a separator, so FN comes out empty and only the folder is preset.
            i = InStrRev(Tmp_Path, IO.Path.DirectorySeparatorChar)
            FN = Mid(Tmp_Path, i + 1)
            SFD1.FileName = FN
        End If
        SFD1.Filter = "STL files (*.stl)|*.stl"
        SFD1.FilterIndex = 2
        SFD1.RestoreDirectory = True

        If SFD1.ShowDialog() = DialogResult.OK Then
            FDN = SFD1.FileName
            If FDN Is Nothing Then
                Me.Visible = True
                Exit Sub
            End If
        End If

        Dim Len_Max, Len_Min, L As Double
        Dim Wr As StreamWriter

        If FDN <> "" Then
            ' The extension test ignores case, so "model.STL" is kept while "model" becomes
            ' "model.stl".
            If UCase(Microsoft.VisualBasic.Right(FDN, 4)) <> ".STL" Then FDN = FDN + ".stl"

            i = InStrRev(FDN, IO.Path.DirectorySeparatorChar)
            Text = "Twin Protocol(" + Mid(FDN, i + 1) + ")"

            ' Left keeps the trailing separator, e.g. "C:\data\a.stl" gives "C:\data\", which is
            ' saved so the next export starts in that folder.
            Tmp_Path = Microsoft.VisualBasic.Left(FDN, i)
            Dim s As New StreamWriter(ppp, False, System.Text.Encoding.GetEncoding(932))
            s.Write(Tmp_Path + vbCrLf)
            s.Close()

            For i = 1 To NP '  柱の数
                n = NOL(i, 1)    '  i番目の
                X = L1(n)   '  X値を求める
                Y = L2(n)
                Dim x1 As Double = SXC(X, 1)
                Dim y1 As Double = SXC(X, 2)
                Dim z1 As Double = SXC(X, 3)
                Dim x2 As Double = SXC(Y, 1)
                Dim y2 As Double = SXC(Y, 2)
                Dim z2 As Double = SXC(Y, 3)

                ' Looks for the first of edges 2 and 3 that shares a point index with edge 1
                ' (indices, not coordinates). The shared point goes to H1, and both edge vectors
                ' are taken from that point outward, so H2 is the cross product of edge 1 with the
                ' matching edge; the four branches differ only in which endpoint is subtracted.
                For j = 2 To 3
                    n = NOL(i, j)    '  i番目の
                    X_ = L1(n)   '  X値を求める
                    Y_ = L2(n)
                    Dim x1_ As Double = SXC(X_, 1)
                    Dim y1_ As Double = SXC(X_, 2)
                    Dim z1_ As Double = SXC(X_, 3)
                    Dim x2_ As Double = SXC(Y_, 1)
                    Dim y2_ As Double = SXC(Y_, 2)
                    Dim z2_ As Double = SXC(Y_, 3)
                    If X = X_ Then
                        H1(i, 1) = x1
                        H1(i, 2) = y1
                        H1(i, 3) = z1
                        H2(i, 1) = (y2 - y1) * (z2_ - z1_) - (z2 - z1) * (y2_ - y1_)
                        H2(i, 2) = (z2 - z1) * (x2_ - x1_) - (x2 - x1) * (z2_ - z1_)
                        H2(i, 3) = (x2 - x1) * (y2_ - y1_) - (y2 - y1) * (x2_ - x1_)
                        Exit For
                    ElseIf Y = X_ Then
                        H1(i, 1) = x2
                        H1(i, 2) = y2
                        H1(i, 3) = z2
                        H2(i, 1) = (y1 - y2) * (z2_ - z1_) - (z1 - z2) * (y2_ - y1_)
                        H2(i, 2) = (z1 - z2) * (x2_ - x1_) - (x1 - x2) * (z2_ - z1_)
                        H2(i, 3) = (x1 - x2) * (y2_ - y1_) - (y1 - y2) * (x2_ - x1_)
                        Exit For
                    ElseIf X = Y_ Then
                        H1(i, 1) = x1   '  始点を入れる
                        H1(i, 2) = y1
                        H1(i, 3) = z1
                        H2(i, 1) = (y2 - y1) * (z1_ - z2_) - (z2 - z1) * (y1_ - y2_)
                        H2(i, 2) = (z2 - z1) * (x1_ - x2_) - (x2 - x1) * (z1_ - z2_)
                        H2(i, 3) = (x2 - x1) * (y1_ - y2_) - (y2 - y1) * (x1_ - x2_)
                        Exit For
                    ElseIf Y = Y_ Then
                        H1(i, 1) = x2
                        H1(i, 2) = y2
                        H1(i, 3) = z2
                        H2(i, 1) = (y1 - y2) * (z1_ - z2_) - (z1 - z2) * (y1_ - y2_)
                        H2(i, 2) = (z1 - z2) * (x1_ - x2_) - (x1 - x2) * (z1_ - z2_)
                        H2(i, 3) = (x1 - x2) * (y1_ - y2_) - (y1 - y2) * (x1_ - x2_)
                        Exit For
                    End If
                Next j

                ' Caps the normal length at 100 without enlarging short ones: length 300 gives L =
                ' 3 and (0,0,300) becomes (0,0,100), while length 50 gives L = 0.5, raised to 1,
                ' so it stays unchanged.
                L = Math.Sqrt((H2(i, 1) ^ 2) + (H2(i, 2) ^ 2) + (H2(i, 3) ^ 2)) / 100
                If L < 1 Then L = 1
                H2(i, 1) /= L
                H2(i, 2) /= L
                H2(i, 3) /= L

                ' Turns the normal away from the origin: with H1 = (0,0,10) and H2 = (0,0,-100),
                ' Len_Max = 8100 is below Len_Min = 12100, so H2 is negated to (0,0,100).
                Len_Max = (H1(i, 1) + H2(i, 1)) ^ 2 + (H1(i, 2) + H2(i, 2)) ^ 2 + (H1(i, 3) + H2(i, 3)) ^ 2
                Len_Min = (H1(i, 1) - H2(i, 1)) ^ 2 + (H1(i, 2) - H2(i, 2)) ^ 2 + (H1(i, 3) - H2(i, 3)) ^ 2

                If Len_Max < Len_Min Then
                    H2(i, 3) = -H2(i, 3)
                    H2(i, 2) = -H2(i, 2)
                    H2(i, 1) = -H2(i, 1)
                End If
            Next i

            Dim STL_Max_Y, STL_Max_X, STL_MAX_Z, STL_MAX_Max, Rate
            ' The maxima start at -1, so if every coordinate is below -1 the largest stays -1 and
            ' Rate becomes -20.
            STL_Max_X = -1 : STL_Max_Y = -1 : STL_MAX_Z = -1
            For i = 1 To NP
                For j = 1 To 3
                    n = NOL(i, j)    '  i番目の
                    X = L1(n)   '  X値を求める
                    Y = L2(n)
                    Dim x1 As Double = SXC(X, 1)
                    Dim y1 As Double = SXC(X, 2)
                    Dim z1 As Double = SXC(X, 3)
                    Dim x2 As Double = SXC(Y, 1)
                    Dim y2 As Double = SXC(Y, 2)
                    Dim z2 As Double = SXC(Y, 3)
                    If x1 > STL_Max_X Then STL_Max_X = x1
                    If x2 > STL_Max_X Then STL_Max_X = x2
                    If y1 > STL_Max_Y Then STL_Max_Y = y1
                    If y2 > STL_Max_Y Then STL_Max_Y = y2
                    If z1 > STL_MAX_Z Then STL_MAX_Z = z1
                    If z2 > STL_MAX_Z Then STL_MAX_Z = z2
                Next j
            Next i

            If STL_Max_X > STL_Max_Y Then STL_MAX_Max = STL_Max_X Else STL_MAX_Max = STL_Max_Y
            If STL_MAX_Max < STL_MAX_Z Then STL_MAX_Max = STL_MAX_Z
            ' Normals are scaled so the largest coordinate maps to 20, e.g. a maximum of 40 gives
            ' Rate 0.5 and a normal of length 100 is written as 50.
            Rate = 20 / STL_MAX_Max
            Wr = New StreamWriter(FDN, False, System.Text.Encoding.GetEncoding(932))
            i = InStrRev(FDN, IO.Path.DirectorySeparatorChar)
            Wr.Write("solid stl data" + vbCrLf)
            ' The form stays disabled while DoEvents keeps it painting, so user input cannot start
            ' other handlers mid-write; Finally re-enables it even if writing throws.
            Me.Enabled = False
            Try
            For i = 1 To NP
                Application.DoEvents()
                ' Shows the face being written as progress.
                TextBox27.Text = i
                n = NOL(i, 1)  '  始点を求める
                X = L1(n)
                Y = L2(n)
                Dim x1 As Double = SXC(X, 1)
                Dim y1 As Double = SXC(X, 2)
                Dim z1 As Double = SXC(X, 3)
                Dim x2 As Double = SXC(Y, 1)
                Dim y2 As Double = SXC(Y, 2)
                Dim z2 As Double = SXC(Y, 3)
                n = NOL(i, 2)  '  終点を求める
                X = L1(n)
                Y = L2(n)

                Dim x3 As Double = 0
                Dim y3 As Double = 0
                Dim z3 As Double = 0

                ' Finds the third corner by coordinates with a squared tolerance of 0.001
                ' (distance under about 0.0316): the endpoint of edge 2 that touches edge 1 is the
                ' shared corner and the other one is the third. If neither touches, no facet is
                ' written for this face.
                If (x1 - SXC(X, 1)) ^ 2 + (y1 - SXC(X, 2)) ^ 2 + (z1 - SXC(X, 3)) ^ 2 < 0.001 Or (x2 - SXC(X, 1)) ^ 2 + (y2 - SXC(X, 2)) ^ 2 + (z2 - SXC(X, 3)) ^ 2 < 0.001 Then
                    x3 = SXC(Y, 1)
                    y3 = SXC(Y, 2)
                    z3 = SXC(Y, 3)
                ElseIf (x1 - SXC(Y, 1)) ^ 2 + (y1 - SXC(Y, 2)) ^ 2 + (z1 - SXC(Y, 3)) ^ 2 < 0.001 Or (x2 - SXC(Y, 1)) ^ 2 + (y2 - SXC(Y, 2)) ^ 2 + (z2 - SXC(Y, 3)) ^ 2 < 0.001 Then
                    x3 = SXC(X, 1)
                    y3 = SXC(X, 2)
                    z3 = SXC(X, 3)
                Else
                    Continue For
                End If

                ' Divides by 8 and rounds to the chosen number of decimals; Format returns text
                ' that is converted back to Double, e.g. 12.3456 with RadioButton10 becomes 1.54.
                ' If no button is checked the coordinates are written unscaled.
                Dim a As Integer = 8
                If RadioButton9.Checked = True Then
                    x1 = Format(x1 / a, "0.000")
                    y1 = Format(y1 / a, "0.000")
                    z1 = Format(z1 / a, "0.000")
                    x2 = Format(x2 / a, "0.000")
                    y2 = Format(y2 / a, "0.000")
                    z2 = Format(z2 / a, "0.000")
                    x3 = Format(x3 / a, "0.000")
                    y3 = Format(y3 / a, "0.000")
                    z3 = Format(z3 / a, "0.000")
                End If
                If RadioButton10.Checked = True Then
                    x1 = Format(x1 / a, "0.00")
                    y1 = Format(y1 / a, "0.00")
                    z1 = Format(z1 / a, "0.00")
                    x2 = Format(x2 / a, "0.00")
                    y2 = Format(y2 / a, "0.00")
                    z2 = Format(z2 / a, "0.00")
                    x3 = Format(x3 / a, "0.00")
                    y3 = Format(y3 / a, "0.00")
                    z3 = Format(z3 / a, "0.00")
                End If
                If RadioButton12.Checked = True Then
                    x1 = Format(x1 / a, "0.0")
                    y1 = Format(y1 / a, "0.0")
                    z1 = Format(z1 / a, "0.0")
                    x2 = Format(x2 / a, "0.0")
                    y2 = Format(y2 / a, "0.0")
                    z2 = Format(z2 / a, "0.0")
                    x3 = Format(x3 / a, "0.0")
                    y3 = Format(y3 / a, "0.0")
                    z3 = Format(z3 / a, "0.0")
                End If

                ' Only the normal is multiplied by Rate and written as Single; the vertices are
                ' not scaled by Rate.
                Wr.Write("    facet normal  " + CStr(CSng(H2(i, 1) * Rate)) + "  " + CStr(CSng(H2(i, 2) * Rate)) + "  " + CStr(CSng(H2(i, 3) * Rate)) + vbCrLf)
                Wr.Write("        outer loop" + vbCrLf)
                Wr.Write("            vertex  " + CStr(x1) + "  " + CStr(y1) + "  " + CStr(z1) + vbCrLf)
                ' NP / 2 is floating division, so with NP = 7 faces 4 to 7 write the third corner
                ' before the second, which reverses their winding.
                If i > (NP / 2) Then
                    Wr.Write("            vertex  " + CStr(x3) + "  " + CStr(y3) + "  " + CStr(z3) + vbCrLf)
                    Wr.Write("            vertex  " + CStr(x2) + "  " + CStr(y2) + "  " + CStr(z2) + vbCrLf)
                Else
                    Wr.Write("            vertex  " + CStr(x2) + "  " + CStr(y2) + "  " + CStr(z2) + vbCrLf)
                    Wr.Write("            vertex  " + CStr(x3) + "  " + CStr(y3) + "  " + CStr(z3) + vbCrLf)
                End If
                Wr.Write("        endloop" + vbCrLf)
                Wr.Write("    endfacet" + vbCrLf)
            Next i
            Finally
                Me.Enabled = True
            End Try

            ' Closes the solid after the facet loop, then MenuItem3_Click is run with the same
            ' sender and e.
            Wr.Write("endsolid" + vbCrLf)
            Wr.Close()
            MenuItem3_Click(sender, e)
        End If
    End Sub
End Class
