' Exports the current panel model as an ASCII STL file chosen through a save dialog, and remembers
' the chosen folder in a text file next to the executable. Each panel's corners come from its
' three edges in NOL, whose endpoints L1 and L2 index rows of the shared SXC coordinate table. X
' and Z are mirrored before the normals are computed and mirrored back in a Finally block, so the
' writing step restores SXC even when it fails. Each normal is oriented away from the origin and
' scaled to the model size, while vertices are divided by 8 and rounded as the checked precision
' button selects.
Imports System.IO
Imports System.Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        ' Stays empty when the dialog is cancelled, which makes the export block below skip
        ' everything.
        Dim Ret As String = ""

        Dim FPN

        ' Both branches leave FPN ending in a separator, so file names can be appended directly.
        If (Strings.Right(Application.StartupPath, 1)) = IO.Path.DirectorySeparatorChar Then
            FPN = Application.StartupPath
        Else
            FPN = Application.StartupPath & IO.Path.DirectorySeparatorChar
        End If

        ppp = FPN + "quartz_path_stl.txt"


        Dim Path01 As String
        If File.Exists(ppp) Then
            ' Code page 932 (Shift-JIS) is used for both reading and writing this settings file.
            ' Only its first line, the last export folder, is read.
            Dim Sr As New System.IO.StreamReader(ppp, System.Text.Encoding.GetEncoding(932))
            Path01 = Sr.ReadLine
            Sr.Close()
        Else
            Path01 = ""
        End If

        Dim Sfd As New SaveFileDialog()

        If Path01 = "" Then
            Sfd.InitialDirectory = FPN
        Else
            Sfd.InitialDirectory = Path01


            ' When the stored path ends with a separator, as the code writes it below, the name
            ' taken after the last separator is empty.
            Dim Ps1 As Object = InStrRev(Path01, IO.Path.DirectorySeparatorChar)
            Dim FN As Object = Mid(Path01, Ps1 + 1)

            Sfd.FileName = FN
        End If


        Sfd.Filter = "STL files (*.stl)|*.stl"
        Sfd.FilterIndex = 2
        Sfd.RestoreDirectory = True

        If Sfd.ShowDialog() = DialogResult.OK Then
            Ret = Sfd.FileName
            If Ret Is Nothing Then
                Me.Visible = True
                Exit Sub
            End If
        End If

        If Ret <> "" Then

            ' The extension check ignores case. For example "part.STL" is kept, while "part"
            ' becomes "part.stl".
            If UCase(Strings.Right(Ret, 4)) <> ".STL" Then
                Ret &= ".stl"
            End If
            FDN = Ret

            Dim Ps1 As Object = InStrRev(FDN, IO.Path.DirectorySeparatorChar)
            Text = "Twin Protocol(" & Mid(FDN, Ps1 + 1) & ")"

            ' Keeps the folder with its trailing separator, which is what the settings file stores
            ' for the next export.
            Path01 = Strings.Left(FDN, Ps1)

            Dim Ow As New System.IO.StreamWriter(ppp, False, System.Text.Encoding.GetEncoding(932))
            Ow.Write(Path01 & vbCrLf)
            Ow.Close()

            Dim i1, i2, i3, j1, j2, j3

            ' mOfZ becomes the highest point index referenced by any panel edge, so the mirroring
            ' covers every point the panels use. With NP = 0 it stays -1 and the loops do nothing.
            Dim mOfZ
            mOfZ = -1
            For i1 = 1 To NP
                For i2 = 1 To 3
                    i3 = NOL(i1, i2)
                    j1 = L1(i3)
                    j2 = L2(i3)
                    If j1 > mOfZ Then
                        mOfZ = j1
                    End If
                    If j2 > mOfZ Then
                        mOfZ = j2
                    End If
                Next
            Next

            ' Negating X and Z turns the model 180 degrees about the Y axis. The Finally block
            ' repeats this to undo it, so both loops must cover the same range.
            For i1 = 1 To mOfZ
                SXC(i1, 1) = -SXC(i1, 1)
                SXC(i1, 3) = -SXC(i1, 3)
            Next

            Dim pX1#, pY1#, pZ1#, pX2#, pY2#, pZ2#

            ' For each panel, edge 1 is compared with edges 2 and 3 by point index to find a
            ' shared corner. H1 gets that corner and H2 gets the cross product of the two edge
            ' vectors leaving it. Edge 2 wins when both edges match. If neither edge shares an
            ' index with edge 1, H1 and H2 for this panel keep whatever they held before.
            For i1 = 1 To NP
                i3 = NOL(i1, 1)
                j1 = L1(i3)
                j2 = L2(i3)
                pX1 = SXC(j1, 1)
                pY1 = SXC(j1, 2)
                pZ1 = SXC(j1, 3)

                pX2 = SXC(j2, 1)
                pY2 = SXC(j2, 2)
                pZ2 = SXC(j2, 3)

                For i2 = 2 To 3
                    i3 = NOL(i1, i2)
                    Dim j4
                    j3 = L1(i3)
                    j4 = L2(i3)

                    Dim pX3#, pY3#, pZ3#, pX4, pY4, pZ4

                    pX3 = SXC(j3, 1)
                    pY3 = SXC(j3, 2)
                    pZ3 = SXC(j3, 3)

                    pX4 = SXC(j4, 1)
                    pY4 = SXC(j4, 2)
                    pZ4 = SXC(j4, 3)

                    ' The four tests cover which endpoints coincide. The subtraction order in each
                    ' makes both vectors start at the shared corner; for example, when j2 = j4
                    ' they are P1 - P2 and P3 - P4.
                    If j1 = j3 Then
                        H1(i1, 1) = pX1
                        H1(i1, 2) = pY1
                        H1(i1, 3) = pZ1

                        H2(i1, 1) = (pY2 - pY1) * (pZ4 - pZ3) - (pZ2 - pZ1) * (pY4 - pY3)
                        H2(i1, 2) = (pZ2 - pZ1) * (pX4 - pX3) - (pX2 - pX1) * (pZ4 - pZ3)
                        H2(i1, 3) = (pX2 - pX1) * (pY4 - pY3) - (pY2 - pY1) * (pX4 - pX3)
                        Exit For
                    End If

                    If j2 = j3 Then
                        H1(i1, 1) = pX2
                        H1(i1, 2) = pY2
                        H1(i1, 3) = pZ2

                        H2(i1, 1) = (pY1 - pY2) * (pZ4 - pZ3) - (pZ1 - pZ2) * (pY4 - pY3)
                        H2(i1, 2) = (pZ1 - pZ2) * (pX4 - pX3) - (pX1 - pX2) * (pZ4 - pZ3)
                        H2(i1, 3) = (pX1 - pX2) * (pY4 - pY3) - (pY1 - pY2) * (pX4 - pX3)
                        Exit For
                    End If

                    If j1 = j4 Then
                        H1(i1, 1) = pX1
                        H1(i1, 2) = pY1
                        H1(i1, 3) = pZ1

                        H2(i1, 1) = (pY2 - pY1) * (pZ3 - pZ4) - (pZ2 - pZ1) * (pY3 - pY4)
                        H2(i1, 2) = (pZ2 - pZ1) * (pX3 - pX4) - (pX2 - pX1) * (pZ3 - pZ4)
                        H2(i1, 3) = (pX2 - pX1) * (pY3 - pY4) - (pY2 - pY1) * (pX3 - pX4)
                        Exit For
                    End If

                    If j2 = j4 Then
                        H1(i1, 1) = pX2
                        H1(i1, 2) = pY2
                        H1(i1, 3) = pZ2

                        H2(i1, 1) = (pY1 - pY2) * (pZ3 - pZ4) - (pZ1 - pZ2) * (pY3 - pY4)
                        H2(i1, 2) = (pZ1 - pZ2) * (pX3 - pX4) - (pX1 - pX2) * (pZ3 - pZ4)
                        H2(i1, 3) = (pX1 - pX2) * (pY3 - pY4) - (pY1 - pY2) * (pX3 - pX4)
                        Exit For
                    End If


                Next

                Dim AM

                ' Caps the normal length at 100 without enlarging short normals. A length of 500
                ' gives AM = 5 and a new length of 100. A length of 40 gives AM = 0.4, which is
                ' clamped to 1, so the length stays 40.
                AM = Math.Sqrt(H2(i1, 1) ^ 2 + H2(i1, 2) ^ 2 + H2(i1, 3) ^ 2) / 100

                If AM < 1 Then
                    AM = 1
                End If

                H2(i1, 1) = H2(i1, 1) / AM
                H2(i1, 2) = H2(i1, 2) / AM
                H2(i1, 3) = H2(i1, 3) / AM

                Dim Dst1, Dst2

                ' Dst1 - Dst2 equals 4 times the dot product of H1 and H2, so the flip makes each
                ' normal point away from the origin as seen from its corner. For example, H1 =
                ' (10,0,0) and H2 = (-5,0,0) give Dst1 = 25 and Dst2 = 225, so H2 becomes (5,0,0).
                Dst1 = (H1(i1, 1) + H2(i1, 1)) ^ 2 + (H1(i1, 2) + H2(i1, 2)) ^ 2 + (H1(i1, 3) + H2(i1, 3)) ^ 2
                Dst2 = (H1(i1, 1) - H2(i1, 1)) ^ 2 + (H1(i1, 2) - H2(i1, 2)) ^ 2 + (H1(i1, 3) - H2(i1, 3)) ^ 2

                If Dst1 < Dst2 Then
                    H2(i1, 3) = -H2(i1, 3)
                    H2(i1, 2) = -H2(i1, 2)
                    H2(i1, 1) = -H2(i1, 1)
                End If
            Next

            ' MinX, MinY and MinZ collect the largest X, Y and Z over all panel corners, starting
            ' from -1. MaxX ends as the largest of the three.
            Dim MinX, MinY, MinZ, MaxX, MaxY, MaxZ

            MinX = -1
            MinY = -1
            MinZ = -1

            For i1 = 1 To NP
                For i2 = 1 To 3
                    i3 = NOL(i1, i2)
                    j1 = L1(i3)
                    j2 = L2(i3)
                    pX1 = SXC(j1, 1)
                    pY1 = SXC(j1, 2)
                    pZ1 = SXC(j1, 3)
                    pX2 = SXC(j2, 1)
                    pY2 = SXC(j2, 2)
                    pZ2 = SXC(j2, 3)

                    If pX1 > MinX Then MinX = pX1
                    If pX2 > MinX Then MinX = pX2

                    If pY1 > MinY Then MinY = pY1
                    If pY2 > MinY Then MinY = pY2

                    If pZ1 > MinZ Then MinZ = pZ1
                    If pZ2 > MinZ Then MinZ = pZ2

                Next
            Next

            If MinX > MinY Then
                MaxX = MinX
            Else
                MaxX = MinY
            End If


            If MinZ > MaxX Then MaxX = MinZ


            Dim rr

            ' rr scales the written normals to the model size. For example, a largest coordinate
            ' of 40 gives rr = 0.5, turning a normal of length 100 into 50. Vertices are not
            ' scaled by rr.
            rr = 20 / MaxX

            Try
            ' Uses code page 932 like the settings file. Because the Finally restores SXC, the
            ' mirroring is undone even when writing throws.
            Dim Ob As StreamWriter = New StreamWriter(Ret, False, System.Text.Encoding.GetEncoding(932))
            Ps1 = InStrRev(Ret, IO.Path.DirectorySeparatorChar)

            Ob.Write("solid stl data" & vbCrLf)


            For i1 = 1 To NP

                ' DoEvents keeps the form responsive and lets TextBox27 show the number of the
                ' panel being written.
                Application.DoEvents()
                TextBox27.Text = i1

                i3 = NOL(i1, 1)
                j1 = L1(i3)
                j2 = L2(i3)

                pX1 = SXC(j1, 1)
                pY1 = SXC(j1, 2)
                pZ1 = SXC(j1, 3)

                pX2 = SXC(j2, 1)
                pY2 = SXC(j2, 2)
                pZ2 = SXC(j2, 3)


                i3 = NOL(i1, 2)
                j1 = L1(i3)
                j2 = L2(i3)

                Dim ppX1#, ppY1#, ppZ1#

                ppX1 = 0.0
                ppY1 = 0.0
                ppZ1 = 0.0

                ' The third vertex is whichever endpoint of edge 2 is not at P1 or P2. Coincidence
                ' is tested as a squared distance below 0.001, so distinct point indices at the
                ' same place count as shared. A panel where neither endpoint matches is skipped
                ' and writes no facet.
                If (pX1 - SXC(j1, 1)) ^ 2 + (pY1 - SXC(j1, 2)) ^ 2 + (pZ1 - SXC(j1, 3)) ^ 2 < 0.001 Or _
                    (pX2 - SXC(j1, 1)) ^ 2 + (pY2 - SXC(j1, 2)) ^ 2 + (pZ2 - SXC(j1, 3)) ^ 2 < 0.001 Then

                    ppX1 = SXC(j2, 1)
                    ppY1 = SXC(j2, 2)
                    ppZ1 = SXC(j2, 3)

                ElseIf (pX1 - SXC(j2, 1)) ^ 2 + (pY1 - SXC(j2, 2)) ^ 2 + (pZ1 - SXC(j2, 3)) ^ 2 < 0.001 Or _
                     (pX2 - SXC(j2, 1)) ^ 2 + (pY2 - SXC(j2, 2)) ^ 2 + (pZ2 - SXC(j2, 3)) ^ 2 < 0.001 Then

                    ppX1 = SXC(j1, 1)
                    ppY1 = SXC(j1, 2)
                    ppZ1 = SXC(j1, 3)

                Else
                    Continue For

                End If


                Dim Ak As Object
                ' Vertices are divided by 8, and RadioButton9, 10 and 12 select 5, 2 or 1 decimal
                ' places. Format returns text that is converted back into the Double variables, so
                ' the rounding carries into the written values. With none of the three checked,
                ' vertices are written unscaled and unrounded.
                Ak = 8

                If RadioButton9.Checked Then

                    pX1 = Format(pX1 / Ak, "0.00000")
                    pY1 = Format(pY1 / Ak, "0.00000")
                    pZ1 = Format(pZ1 / Ak, "0.00000")

                    pX2 = Format(pX2 / Ak, "0.00000")
                    pY2 = Format(pY2 / Ak, "0.00000")
                    pZ2 = Format(pZ2 / Ak, "0.00000")

                    ppX1 = Format(ppX1 / Ak, "0.00000")
                    ppY1 = Format(ppY1 / Ak, "0.00000")
                    ppZ1 = Format(ppZ1 / Ak, "0.00000")

                End If


                If RadioButton10.Checked Then

                    pX1 = Format(pX1 / Ak, "0.00")
                    pY1 = Format(pY1 / Ak, "0.00")
                    pZ1 = Format(pZ1 / Ak, "0.00")

                    pX2 = Format(pX2 / Ak, "0.00")
                    pY2 = Format(pY2 / Ak, "0.00")
                    pZ2 = Format(pZ2 / Ak, "0.00")

                    ppX1 = Format(ppX1 / Ak, "0.00")
                    ppY1 = Format(ppY1 / Ak, "0.00")
                    ppZ1 = Format(ppZ1 / Ak, "0.00")

                End If


                If RadioButton12.Checked Then

                    pX1 = Format(pX1 / Ak, "0.0")
                    pY1 = Format(pY1 / Ak, "0.0")
                    pZ1 = Format(pZ1 / Ak, "0.0")

                    pX2 = Format(pX2 / Ak, "0.0")
                    pY2 = Format(pY2 / Ak, "0.0")
                    pZ2 = Format(pZ2 / Ak, "0.0")

                    ppX1 = Format(ppX1 / Ak, "0.0")
                    ppY1 = Format(ppY1 / Ak, "0.0")
                    ppZ1 = Format(ppZ1 / Ak, "0.0")

                End If


                ' Writes H2 from the normal pass, scaled by rr and converted to Single. It is
                ' neither divided by 8 nor reduced to unit length.
                Ob.Write("    facet normal  " & CSng(H2(i1, 1) * rr) & "  " & CSng(H2(i1, 2) * rr) & "  " & CSng(H2(i1, 3) * rr) & vbCrLf)
                Ob.Write("        outer loop" & vbCrLf)

                Ob.Write("            vertex  " & pX1 & "  " & pY1 & "  " & pZ1 & vbCrLf)
                Ob.Write("            vertex  " & pX2 & "  " & pY2 & "  " & pZ2 & vbCrLf)
                Ob.Write("            vertex  " & ppX1 & "  " & ppY1 & "  " & ppZ1 & vbCrLf)


                Ob.Write("        endloop" & vbCrLf)
                Ob.Write("    endfacet" & vbCrLf)

            Next

            Ob.Write("endsolid" & vbCrLf)
            Ob.Close()
            Finally

            ' Mirrors X and Z back over the same range used before, restoring SXC for the rest of
            ' the program.
            For i1 = 1 To mOfZ
                SXC(i1, 1) = -SXC(i1, 1)
                SXC(i1, 3) = -SXC(i1, 3)
            Next
            End Try

            ' Reached only after a file name was obtained and SXC has been restored.
            MenuItem3_Click(sender, e)
        End If
    End Sub


End Class
