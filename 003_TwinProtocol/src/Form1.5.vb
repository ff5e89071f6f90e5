' Exports the current triangle mesh as an ASCII STL file after asking for a target size and a save
' location. It first waits for the STL form to supply STL_SIZE, then remembers the chosen folder
' in quartz_path_stl.txt beside the executable. Triangles are given by NOL (three edge indices
' each), edges by L1/L2 (vertex indices) and vertices by SXC. The handler mirrors SXC in place,
' computes per-triangle normals into H1/H2, scales so the largest absolute coordinate equals
' STL_SIZE, writes the facets, and finally restores SXC before calling MenuItem3_Click.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO

Partial Public Class Form1
	Inherits System.Windows.Forms.Form
	
	
	Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
		Dim ii As Object, j As Object
		Dim tsai1, x11, x12, x21, x22
		Dim i1 As Object, j1 As Object, nrm, mx, my1, mz, qx, me1 As Object
        Dim FPP As String, GYO As String
        Dim PTH, i, ff
        Dim x1, y1, z1, x2, y2, z2, x3, y3, z3 As Double
        Dim x4, y4, z4
        Dim o1 As System.IO.StreamWriter
        Dim tsai, tsai2, v1, v2
		
		' STL_SIZE is reset to zero so the busy-wait below can detect when the STL form sets a new
		' value; KAN10 is only created anew when KAN10_EXIST is zero.
		STL_SIZE = 0
		If KAN10_EXIST = 0 Then KAN10 = New STL
		
		KAN10.Show()
		' DoEvents keeps the form responsive while polling. Zero never ends the loop, so a
		' negative STL_SIZE is what aborts the export.
		Do 
			System.Windows.Forms.Application.DoEvents()
		Loop Until STL_SIZE <> 0
		If STL_SIZE <= 0 Then Exit Sub
		
        FPP = ""
        ' Ensures PTH ends with a directory separator so file names can be appended directly.
        If Microsoft.VisualBasic.Right(System.Windows.Forms.Application.StartupPath, 1) = IO.Path.DirectorySeparatorChar Then PTH = System.Windows.Forms.Application.StartupPath Else PTH = System.Windows.Forms.Application.StartupPath & IO.Path.DirectorySeparatorChar
        ppp = PTH + "quartz_path_stl.txt"

        If File.Exists(ppp) Then
            Dim course As StreamReader
            ' Code page 932 (Shift-JIS) is used both here and when the file is rewritten below.
            course = New StreamReader(ppp, System.Text.Encoding.GetEncoding(932))
            GYO = course.ReadLine() : course.Close()
        Else
            GYO = ""
        End If
        Dim ok As New System.Windows.Forms.SaveFileDialog()

        'SaveFileDialogのファイル名や表題はここで指定する
        If GYO = "" Then
            ok.InitialDirectory = PTH
        Else
            ok.InitialDirectory = GYO
            ' GYO is stored with a trailing separator (see below), so for "C:\a\b\" InStrRev
            ' returns 7 and ff becomes an empty name.
            i = InStrRev(GYO, IO.Path.DirectorySeparatorChar)
            ff = Mid(GYO, i + 1)
            ok.FileName = ff
        End If
        ok.Filter = "STL files (*.stl)|*.stl"
        ok.FilterIndex = 2
        ok.RestoreDirectory = True

        If ok.ShowDialog() = Windows.Forms.DialogResult.OK Then
            FPP = ok.FileName
            If FPP Is Nothing Then Me.Visible = True : Exit Sub
        End If

        ' FPP stays empty when the dialog is cancelled.
        If FPP = "" Then Exit Sub
        If UCase(Microsoft.VisualBasic.Right(FPP, 4)) <> ".STL" Then FPP = FPP & ".stl"
        FDN = FPP
        i = InStrRev(FDN, IO.Path.DirectorySeparatorChar)
        Me.Text = "Twin Protocol(" & Mid(FDN, i + 1) & ")"
        ' Keeps the folder part, including its trailing separator, and saves it as the starting
        ' folder for the next export.
        GYO = Microsoft.VisualBasic.Left(FDN, i)
        Dim course2 As StreamWriter
        course2 = New StreamWriter(ppp, False, System.Text.Encoding.GetEncoding(932))
        course2.Write(GYO & vbCrLf)
        course2.Close()

        ' tsai2 becomes the highest vertex index referenced by any triangle edge, which bounds the
        ' mirroring loops.
        tsai2 = -1
        For ii = 1 To NP
            For j = 1 To 3
                tsai1 = NOL(ii, j) : x11 = L1(tsai1) : x12 = L2(tsai1)
                If x11 > tsai2 Then tsai2 = x11
                If x12 > tsai2 Then tsai2 = x12
            Next
        Next
        ' Negating x and z turns the model 180 degrees about the y axis; the identical loop at the
        ' end undoes it.
        For ii = 1 To tsai2
            SXC(ii, 1) = -SXC(ii, 1) : SXC(ii, 3) = -SXC(ii, 3)
        Next
        ' For each triangle, H1 gets the vertex shared by edge 1 and a later edge, and H2 the
        ' cross product of both edges, each taken as pointing away from that shared vertex. The
        ' first matching edge ends the search.
        For ii = 1 To NP
            tsai1 = NOL(ii, 1) : x11 = L1(tsai1) : x12 = L2(tsai1) : x1 = SXC(x11, 1) : y1 = SXC(x11, 2) : z1 = SXC(x11, 3) : x2 = SXC(x12, 1) : y2 = SXC(x12, 2) : z2 = SXC(x12, 3)
            For j = 2 To 3
                tsai1 = NOL(ii, j) : x21 = L1(tsai1) : x22 = L2(tsai1) : x3 = SXC(x21, 1) : y3 = SXC(x21, 2) : z3 = SXC(x21, 3) : x4 = SXC(x22, 1) : y4 = SXC(x22, 2) : z4 = SXC(x22, 3)
                If x11 = x21 Then H1(ii, 1) = x1 : H1(ii, 2) = y1 : H1(ii, 3) = z1 : H2(ii, 1) = (y2 - y1) * (z4 - z3) - (z2 - z1) * (y4 - y3) : H2(ii, 2) = (z2 - z1) * (x4 - x3) - (x2 - x1) * (z4 - z3) : H2(ii, 3) = (x2 - x1) * (y4 - y3) - (y2 - y1) * (x4 - x3) : Exit For
                If x12 = x21 Then H1(ii, 1) = x2 : H1(ii, 2) = y2 : H1(ii, 3) = z2 : H2(ii, 1) = (y1 - y2) * (z4 - z3) - (z1 - z2) * (y4 - y3) : H2(ii, 2) = (z1 - z2) * (x4 - x3) - (x1 - x2) * (z4 - z3) : H2(ii, 3) = (x1 - x2) * (y4 - y3) - (y1 - y2) * (x4 - x3) : Exit For
                If x11 = x22 Then H1(ii, 1) = x1 : H1(ii, 2) = y1 : H1(ii, 3) = z1 : H2(ii, 1) = (y2 - y1) * (z3 - z4) - (z2 - z1) * (y3 - y4) : H2(ii, 2) = (z2 - z1) * (x3 - x4) - (x2 - x1) * (z3 - z4) : H2(ii, 3) = (x2 - x1) * (y3 - y4) - (y2 - y1) * (x3 - x4) : Exit For
                If x12 = x22 Then H1(ii, 1) = x2 : H1(ii, 2) = y2 : H1(ii, 3) = z2 : H2(ii, 1) = (y1 - y2) * (z3 - z4) - (z1 - z2) * (y3 - y4) : H2(ii, 2) = (z1 - z2) * (x3 - x4) - (x1 - x2) * (z3 - z4) : H2(ii, 3) = (x1 - x2) * (y3 - y4) - (y1 - y2) * (x3 - x4) : Exit For
            Next
            ' Vectors longer than 100 are rescaled to length 100; shorter ones keep their length
            ' because nrm is clamped to 1.
            nrm = Math.Sqrt(H2(ii, 1) ^ 2 + H2(ii, 2) ^ 2 + H2(ii, 3) ^ 2) / 100
            If nrm < 1 Then nrm = 1
            H2(ii, 1) = H2(ii, 1) / nrm
            H2(ii, 2) = H2(ii, 2) / nrm
            H2(ii, 3) = H2(ii, 3) / nrm
            ' The normal is flipped when H1+H2 lies closer to the origin than H1-H2. For example,
            ' with H1=(10,0,0) and H2=(-100,0,0), i1=8100 and j1=12100, so H2 becomes (100,0,0)
            ' and points away from the origin.
            i1 = (H1(ii, 1) + H2(ii, 1)) ^ 2 + (H1(ii, 2) + H2(ii, 2)) ^ 2 + (H1(ii, 3) + H2(ii, 3)) ^ 2
            j1 = (H1(ii, 1) - H2(ii, 1)) ^ 2 + (H1(ii, 2) - H2(ii, 2)) ^ 2 + (H1(ii, 3) - H2(ii, 3)) ^ 2
            If i1 < j1 Then H2(ii, 3) = -H2(ii, 3) : H2(ii, 2) = -H2(ii, 2) : H2(ii, 1) = -H2(ii, 1)
        Next

		mx = -1
        my1 = -1 : mz = -1
        For ii = 1 To NP
            For j = 1 To 3
                tsai = NOL(ii, j) : v1 = L1(tsai) : v2 = L2(tsai)
                x1 = Math.Abs(SXC(v1, 1)) : y1 = Math.Abs(SXC(v1, 2)) : z1 = Math.Abs(SXC(v1, 3))
                x2 = Math.Abs(SXC(v2, 1)) : y2 = Math.Abs(SXC(v2, 2)) : z2 = Math.Abs(SXC(v2, 3))
                If x1 > mx Then mx = x1
                If x2 > mx Then mx = x2
                If y1 > my1 Then my1 = y1
                If y2 > my1 Then my1 = y2
                If z1 > mz Then mz = z1
                If z2 > mz Then mz = z2
            Next
        Next
        ' qx becomes the largest absolute coordinate on any axis. me1 then maps it to STL_SIZE,
        ' e.g. 50 with STL_SIZE 100 gives a factor of 2.
        If mx > qx Then qx = mx
        If my1 > qx Then qx = my1
        If mz > qx Then qx = mz
		me1 = STL_SIZE / qx
		
        o1 = New StreamWriter(FPP, False, System.Text.Encoding.GetEncoding(932))
        i = InStrRev(FPP, IO.Path.DirectorySeparatorChar)
        o1.Write("solid stl data" & vbCrLf)
		For ii = 1 To NP '三角形単位でループ
    		System.Windows.Forms.Application.DoEvents()
    		TextBox27.Text = CStr(ii)
            ' The triangle's third vertex is found geometrically: whichever endpoint of edge 2
            ' lies within squared distance 0.001 of p1 or p2 marks the shared end, and the other
            ' endpoint becomes p3.
            tsai1 = NOL(ii, 1) : x11 = L1(tsai1) : x12 = L2(tsai1) : x1 = SXC(x11, 1) : y1 = SXC(x11, 2) : z1 = SXC(x11, 3) : x2 = SXC(x12, 1) : y2 = SXC(x12, 2) : z2 = SXC(x12, 3)
            tsai1 = NOL(ii, 2) : x11 = L1(tsai1) : x12 = L2(tsai1) : x3 = 0 : y3 = 0 : z3 = 0
            If ((x1 - SXC(x11, 1)) ^ 2) + ((y1 - SXC(x11, 2)) ^ 2) + ((z1 - SXC(x11, 3)) ^ 2) < 0.001 Or ((x2 - SXC(x11, 1)) ^ 2) + ((y2 - SXC(x11, 2)) ^ 2) + ((z2 - SXC(x11, 3)) ^ 2) < 0.001 Then x3 = SXC(x12, 1) : y3 = SXC(x12, 2) : z3 = SXC(x12, 3) : GoTo CON_ZZ
            If ((x1 - SXC(x12, 1)) ^ 2) + ((y1 - SXC(x12, 2)) ^ 2) + ((z1 - SXC(x12, 3)) ^ 2) < 0.001 Or ((x2 - SXC(x12, 1)) ^ 2) + ((y2 - SXC(x12, 2)) ^ 2) + ((z2 - SXC(x12, 3)) ^ 2) < 0.001 Then x3 = SXC(x11, 1) : y3 = SXC(x11, 2) : z3 = SXC(x11, 3) : GoTo CON_ZZ
            ' Reached only when edge 2 touches neither endpoint of edge 1; that triangle is left
            ' out of the file.
            Continue For
CON_ZZ:
            ' The checked option scales and rounds to 5, 2 or 1 decimals. Because x1…z3 are
            ' Double, the formatted text is converted back to a number before CStr writes it.
            If RadioButton9.Checked = True Then
                x1 = Format(x1 * me1, "0.00000") : y1 = Format(y1 * me1, "0.00000") : z1 = Format(z1 * me1, "0.00000") : x2 = Format(x2 * me1, "0.00000") : y2 = Format(y2 * me1, "0.00000") : z2 = Format(z2 * me1, "0.00000") : x3 = Format(x3 * me1, "0.00000") : y3 = Format(y3 * me1, "0.00000") : z3 = Format(z3 * me1, "0.00000")
            End If
            If RadioButton10.Checked = True Then
                x1 = Format(x1 * me1, "0.00") : y1 = Format(y1 * me1, "0.00") : z1 = Format(z1 * me1, "0.00") : x2 = Format(x2 * me1, "0.00") : y2 = Format(y2 * me1, "0.00") : z2 = Format(z2 * me1, "0.00") : x3 = Format(x3 * me1, "0.00") : y3 = Format(y3 * me1, "0.00") : z3 = Format(z3 * me1, "0.00")
            End If
            If RadioButton12.Checked = True Then
                x1 = Format(x1 * me1, "0.0") : y1 = Format(y1 * me1, "0.0") : z1 = Format(z1 * me1, "0.0") : x2 = Format(x2 * me1, "0.0") : y2 = Format(y2 * me1, "0.0") : z2 = Format(z2 * me1, "0.0") : x3 = Format(x3 * me1, "0.0") : y3 = Format(y3 * me1, "0.0") : z3 = Format(z3 * me1, "0.0")
            End If
    		' The normal is written as H2 scaled by me1, so it is not a unit vector.
    		o1.Write("    facet normal  " & CStr(CSng(H2(ii, 1) * me1)) & "  " & CStr(CSng(H2(ii, 2) * me1)) & "  " & CStr(CSng(H2(ii, 3) * me1)) & vbCrLf)
    		o1.Write("        outer loop" & vbCrLf)
            o1.Write("            vertex  " & CStr(x1) & "  " & CStr(y1) & "  " & CStr(z1) & vbCrLf)
            o1.Write("            vertex  " & CStr(x2) & "  " & CStr(y2) & "  " & CStr(z2) & vbCrLf)
            o1.Write("            vertex  " & CStr(x3) & "  " & CStr(y3) & "  " & CStr(z3) & vbCrLf)
    		o1.Write("        endloop" & vbCrLf)
    		o1.Write("    endfacet" & vbCrLf)
		Next
        o1.Write("endsolid" & vbCrLf)
        o1.Close()
		
        ' Negating again restores SXC to its state before the export.
        For ii = 1 To tsai2
            SXC(ii, 1) = -SXC(ii, 1) : SXC(ii, 3) = -SXC(ii, 3)
        Next
		MenuItem3_Click(sender, e)
	End Sub
End Class
