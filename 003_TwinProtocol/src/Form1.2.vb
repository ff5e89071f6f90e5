' Loads the model file named in FDN and prepares it for display. The handler blanks the picture,
' zeroes the coordinate, line and flag arrays, and scans the file for the text "vertex" to pick
' the ASCII or binary loader. It then builds the 3×3 matrix V from lengths AD(1..3) and angles
' AD(4..6), sets the axis and scale defaults, and redraws. LOAD_BUSY and flg_en stay at 0 while
' loading.
Option Strict Off
Option Explicit On

Imports System.IO.File
Imports System.Text.Encoding
Imports System.Math

Partial Public Class Form1
	Inherits System.Windows.Forms.Form
	
	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
	
	Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
		
		' No file has been chosen, so the handler only beeps.
		If FDN = "" Then
			Beep()
			Exit Sub
		End If
		
		Dim i As Object
		Dim j As Object
		Dim s As Object
		
		LOAD_BUSY = 1
		Button2_Click(sender, e)
		
		' The replaced bitmap is disposed so that each reload does not leak its image resources.
		Dim oldImage As System.Drawing.Image = PictureBox1.Image
		PictureBox1.Image = New System.Drawing.Bitmap(PictureBox1.Width, PictureBox1.Height)
		If oldImage IsNot Nothing Then oldImage.Dispose()
		Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(PictureBox1.Image)
			g.FillRectangle(System.Drawing.Brushes.White, 0, 0, PictureBox1.Width, PictureBox1.Height)
		End Using
		
		' Index 10000 is cleared no matter how large the previous model was.
		For i = 1 To 10000
			For j = 1 To 3
				XC(i, j) = 0
				XCG(i, j) = 0
				SXC(i, j) = 0
			Next 
		Next 
		
		For i = 1 To 10000
			L1(i) = 0
			L2(i) = 0
		Next 
		
		For i = 1 To 10000
			For j = 1 To 3
				NOL(i, j) = 0
			Next 
		Next 
		
		For s = 1 To NP
			NPflg(s) = 0
		Next 
		
		flg_en = 0
		Dim SF As Object
		SF = 0
		Dim stb As New System.IO.StreamReader(FDN, System.Text.Encoding.GetEncoding(932))
		
		' This loop only checks the format and stops at the first match. DoEvents keeps the window
		' responsive while a large file is read.
		Do While stb.Peek() > -1
			System.Windows.Forms.Application.DoEvents()
			If InStr(stb.ReadLine(), "vertex") > 0 Then
				SF = 1
				Exit Do
			End If
		Loop 
		stb.Close()
		
		Button2_Click(sender, e)
		
		If SF = 1 Then
			SUB_LOAD_DATA_ASCII()
		Else
			SUB_LOAD_DATA_BINARY()
		End If
		
		LOAD_BUSY = 0
		
		AD(1) = 1
		AD(2) = 1
		AD(3) = 1
		AD(4) = 90
		AD(5) = 90
		AD(6) = 90
		
		For i = 1 To 3
			' 0.0174532925 converts degrees to radians. With 90° this gives AW≈0 and SAW≈1.
			AW(i) = Cos(0.0174532925 * AD(i + 3))
			SAW(i) = Sqrt(1 - AW(i) ^ 2)
		Next 
		
		AR(4) = (AW(2) * AW(3) - AW(1)) / (SAW(2) * SAW(3))
		AR(5) = (AW(3) * AW(1) - AW(2)) / (SAW(3) * SAW(1))
		AR(6) = (AW(1) * AW(2) - AW(3)) / (SAW(1) * SAW(2))
		
		For i = 1 To 3
			SAWR(i) = Sqrt(1 - AR(i + 3) ^ 2)
		Next 
		
		AR(1) = 1 / (AD(1) * SAW(2) * SAWR(3))
		AR(2) = 1 / (AD(2) * SAW(3) * SAWR(1))
		AR(3) = 1 / (AD(3) * SAW(1) * SAWR(2))
		
		' With all angles at 90°, AR(4..6)≈0, SAWR≈1 and AR(1..3)=1, so V is approximately the
		' identity matrix.
		V(1, 1) = AR(1)
		V(1, 2) = AR(2) * AR(6)
		V(1, 3) = AR(3) * AR(5)
		V(2, 1) = 0
		V(2, 2) = AR(2) * SAWR(3)
		V(2, 3) = -AR(3) * SAWR(2) * AW(1)
		V(3, 1) = 0
		V(3, 2) = 0
		V(3, 3) = 1 / AD(3)
		AXIS_INIT()
		SC = 8
		AXI(1) = 180
		AXI(3) = 90
		AXI(4) = -90
		CheckBox8.Checked = False
		
		Make_LN_FLG()
		H2_make()
		
		VMODE_3D = 0
		display()
		' Set again only after the first full redraw.
		flg_en = 1
	End Sub
End Class
