' Exports the crystal model held in the shared arrays as two ASCII STL files, named from a chosen
' base name plus _1.stl and _2.stl, and remembers the chosen folder in quartz_path_stl.txt beside
' the executable. For each face listed in NOL, the code chains the face's edges (the L1/L2
' endpoint indices) into an ordered vertex loop. It then orients that loop against a reference
' point and fan-triangulates it into facets. The _1 file uses the SXC coordinates and the _2 file
' uses SXC_R. With TWIN = 1, the _2 pass first rebuilds face membership from the NOC corner points
' and orients faces about a computed centre; with TWIN = 2 it writes per-face normals taken from
' DD. Both files share one scale factor, REDUCE, computed from SXC, and the method overwrites
' shared state such as FDN, H1, H2 and CN_MEM, plus NOL and NOL_MAX when TWIN = 1.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.ControlChars
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Text
Imports Microsoft.Win32 '  49C追加 2011/02/15
Partial Public Class Form1
	Inherits System.Windows.Forms.Form
	Public Sub MenuItem03D_Click(ByVal TWIN As Integer)
		Dim x As Double
		Dim y As Double
		Dim z As Double
		Dim i As Integer
		Dim k As Integer
		Dim p As Integer
		Dim l As Double
		Dim XC1 As Double
		Dim YC1 As Double
		Dim ZC1 As Double
		Dim XC2 As Double
		Dim YC2 As Double
		Dim ZC2 As Double
		Dim XAXIS As Double
		Dim YAXIS As Double
		Dim ZAXIS As Double
		Dim XS As Double
		' When NEW_FORMAT2 is 1 the export is refused with only a beep, so nothing is asked or
		' written.
		If NEW_FORMAT2 = 1 Then
			' 21Q 旧フォーマットの時 2003/06/03
			Beep()
			Exit Sub
		End If
		' TWIN = 0 shows a message and exits; any value other than 1 or 2 still writes _1.stl but
		' leaves _2.stl with only its solid/endsolid lines.
		If TWIN = 0 Then
			l = MsgBox("双晶ではありません", MsgBoxStyle.OkOnly, Me.Text)
			Exit Sub
		End If
		' FDN is cleared first so that a cancelled dialog leaves it empty and the later If FDN <>
		' "" skips all writing.
		FDN = ""
		
		Dim INIDIR As String
		' Ensures INIDIR ends in one backslash so the settings file name can be appended directly.
		If VB.Right(Application.StartupPath, 1) = "\" Then
			INIDIR = Application.StartupPath
		Else
			INIDIR = Application.StartupPath & "\"
		End If
		ppp = INIDIR & "quartz_path_stl.txt"
		Dim F_PATH As String
		' Only the first line of the settings file is read, as code page 932 text, and it becomes
		' the suggested folder.
		If System.IO.File.Exists(ppp) Then
			Dim objReader As New System.IO.StreamReader(ppp, System.Text.Encoding.GetEncoding(932))
			Dim sr As String = objReader.ReadLine
			objReader.Close()
			F_PATH = sr
		Else
			F_PATH = ""
		End If
		Dim FNAME As Object
		Dim LPOS As Object
		Dim SaveFileDialog2 As New SaveFileDialog
		If F_PATH = "" Then
			SaveFileDialog2.InitialDirectory = INIDIR
		Else
			SaveFileDialog2.InitialDirectory = F_PATH
			' The folder saved by this method ends in a backslash, so the text after the last
			' backslash, used as the suggested file name, normally comes out empty.
			LPOS = InStrRev(F_PATH, "\")
			FNAME = VB.Mid(F_PATH, LPOS + 1)
			SaveFileDialog2.FileName = FNAME
		End If
		SaveFileDialog2.Filter = "STL files (*.stl)|*.stl"
		SaveFileDialog2.FilterIndex = 2
		SaveFileDialog2.RestoreDirectory = True
		Dim res3 As DialogResult = SaveFileDialog2.ShowDialog()
		If res3 = DialogResult.OK Then
			FDN = SaveFileDialog2.FileName
			If FDN Is Nothing Then
				Me.Visible = True
				Exit Sub
			End If
		End If
		' Appending ".stl" when missing and then cutting the last four characters always yields a
		' base name, e.g. "C:\w\q.stl" becomes "C:\w\q", from which "C:\w\q_1.stl" and
		' "C:\w\q_2.stl" are built.
		If FDN <> "" Then
			If UCase(VB.Right(FDN, 4)) <> ".STL" Then
				FDN = FDN & ".stl"
			End If
			FDN = VB.Left(FDN, Len(FDN) - 4)
			LPOS = InStrRev(FDN, "\")
			F_PATH = VB.Left(FDN, LPOS)
			' Stores only the folder part, e.g. "C:\w\", overwriting the settings file so the next
			' export opens there.
			Dim objWriter As New System.IO.StreamWriter(ppp, False, System.Text.Encoding.GetEncoding(932))
			objWriter.Write(F_PATH & Chr(13) & Chr(10))
			objWriter.Close()
			' Starting at -1 means the largest X, Y and Z over every endpoint of the first edge of
			' each face with more than two edges become the model's extent.
			x = -1
			y = -1
			z = -1
			Dim NO As Object
			Dim CODE2 As Integer
			Dim C1 As Object
			Dim C2 As Object
			Dim XLL As Double
			Dim REDUCE As Double
			For NO = 1 To NP
				If NOL_MAX(NO) > 2 Then
					CODE2 = NOL(NO, 1)
					C1 = L1(CODE2)
					C2 = L2(CODE2)
					X1 = SXC(C1, 1)
					Y1 = SXC(C1, 2)
					Z1 = SXC(C1, 3)
					X2 = SXC(C2, 1)
					Y2 = SXC(C2, 2)
					Z2 = SXC(C2, 3)
					If X1 > x Then x = X1
					If X2 > x Then x = X2
					If Y1 > y Then y = Y1
					If Y2 > y Then y = Y2
					If Z1 > z Then z = Z1
					If Z2 > z Then z = Z2
				End If
			Next NO
			If x > y Then
				XLL = x
			Else
				XLL = y
			End If
			If z > XLL Then XLL = z
			' REDUCE maps the largest coordinate to STL_SIZE; e.g. a largest value of 50 with
			' STL_SIZE 100 gives REDUCE = 2, and every vertex and normal below is multiplied by
			' it.
			REDUCE = STL_SIZE / XLL
			
			' CN_mark flags edges of the current face already placed in the loop; indices 1 to 100
			' are cleared per face, so a face's edge count must stay within that range.
			Dim CN_mark(100) As Integer
			Dim NO1 As Integer
			Dim JK As Integer
			Dim MP As Integer
			Dim ii As Integer
			Dim jj As Integer
			Dim M As Integer
			Dim XX1 As Double
			Dim YY1 As Double
			Dim ZZ1 As Double
			
			Dim objWriter1 As New System.IO.StreamWriter(FDN & "_1.stl", False, System.Text.Encoding.GetEncoding(932))
			LPOS = InStrRev(FDN, "\")
			objWriter1.Write("solid " & VB.Mid(FDN, LPOS + 1) & Chr(13) & Chr(10)) '１ライン書き込み
			' When NC_num_use is 1, the scaled offset of point NC_num from (NC_x, NC_y, NC_z) is
			' subtracted from every vertex of both files, moving that point to those coordinates;
			' otherwise the NC_*_sabun values are used as they stand.
			If NC_num_use = 1 Then
				NC_x_sabun = (SXC(NC_num, 1) - NC_x) * REDUCE
				NC_y_sabun = (SXC(NC_num, 2) - NC_y) * REDUCE
				NC_z_sabun = (SXC(NC_num, 3) - NC_z) * REDUCE
			End If
			For NO = 1 To NP
				If NOL_MAX(NO) > 2 Then
					For ii = 1 To 100
						CN_mark(ii) = 0
					Next ii
					' The loop is seeded with both ends of the face's first edge, then repeatedly
					' scans unused edges for one touching the last stored vertex and appends that
					' edge's other end, until MP passes NOL_MAX.
					CODE2 = NOL(NO, 1)
					CN_MEM(0) = L1(CODE2)
					CN_MEM(1) = L2(CODE2)
					MP = 2 ' ポインタ
					CN_mark(1) = 1 ' 使用済みマーク
					Do
						For NO1 = 2 To NOL_MAX(NO)
							If CN_mark(NO1) = 0 Then
								CODE2 = NOL(NO, NO1)
								C1 = L1(CODE2)
								C2 = L2(CODE2) ' 50G2
								
								If C1 = CN_MEM(MP - 1) Then
									CN_MEM(MP) = C2
									MP = MP + 1
									CN_mark(NO1) = 1
								ElseIf C2 = CN_MEM(MP - 1) Then
									CN_MEM(MP) = C1
									MP = MP + 1
									CN_mark(NO1) = 1
								End If
								
							End If
						Next NO1
					Loop Until MP > NOL_MAX(NO)
					' For a closed loop of n edges, CN_MEM(0..n) holds n+1 entries with the last
					' repeating the first, so MP = n counts the distinct vertices used below.
					MP = MP - 1 ' MEM数をPに返す。
					
					' Vertex 1 is the corner; (v0 - v1) crossed with (v2 - v1) gives the face
					' normal in H2, and H1 holds the corner position used as the outward
					' reference.
					k = CN_MEM(0) ' 50G1
					X1 = SXC(k, 1)
					Y1 = SXC(k, 2)
					Z1 = SXC(k, 3)
					k = CN_MEM(1) ' 50G2
					X2 = SXC(k, 1)
					Y2 = SXC(k, 2)
					Z2 = SXC(k, 3)
					k = CN_MEM(1)
					XC1 = SXC(k, 1)
					YC1 = SXC(k, 2)
					ZC1 = SXC(k, 3)
					k = CN_MEM(2)
					XC2 = SXC(k, 1)
					YC2 = SXC(k, 2)
					ZC2 = SXC(k, 3)
					H1(NO, 1) = X2
					H1(NO, 2) = Y2
					H1(NO, 3) = Z2
					H2(NO, 1) = (Y1 - Y2) * (ZC2 - ZC1) - (Z1 - Z2) * (YC2 - YC1)
					H2(NO, 2) = (Z1 - Z2) * (XC2 - XC1) - (X1 - X2) * (ZC2 - ZC1)
					H2(NO, 3) = (X1 - X2) * (YC2 - YC1) - (Y1 - Y2) * (XC2 - XC1)
					' Long normals are scaled to length 100, e.g. length 500 gives XS = 5; a
					' normal shorter than 100 makes XS < 1, which is clamped so it is left
					' unchanged.
					XS = Math.Sqrt(H2(NO, 1) ^ 2 + H2(NO, 2) ^ 2 + H2(NO, 3) ^ 2) / 100
					If XS < 1 Then
						XS = 1
					End If
					H2(NO, 1) = H2(NO, 1) / XS
					H2(NO, 2) = H2(NO, 2) / XS
					H2(NO, 3) = H2(NO, 3) / XS
					' |H1+H2|² exceeds |H1-H2|² exactly when H1·H2 > 0, so the test asks whether
					' H2 points the same way as the position vector.
					x = (H1(NO, 1) + H2(NO, 1)) ^ 2 + (H1(NO, 2) + H2(NO, 2)) ^ 2 + (H1(NO, 3) + H2(NO, 3)) ^ 2
					y = (H1(NO, 1) - H2(NO, 1)) ^ 2 + (H1(NO, 2) - H2(NO, 2)) ^ 2 + (H1(NO, 3) - H2(NO, 3)) ^ 2
					' When it does, H2 is negated and the n distinct vertices are reversed via
					' CN_MEM_WK, keeping winding and normal consistent; the written normal -H2
					' then points away from the origin.
					If x > y Then
						H2(NO, 3) = -H2(NO, 3)
						H2(NO, 2) = -H2(NO, 2)
						H2(NO, 1) = -H2(NO, 1)
						
						For JK = 0 To MP - 1
							CN_MEM_WK(MP - 1 - JK) = CN_MEM(JK)
						Next JK
						For JK = 0 To MP - 1
							CN_MEM(JK) = CN_MEM_WK(JK)
						Next JK
					End If
					
					' Fan triangulation: triangles (0, p, p+1) for p = 1 to MP-2, e.g. a
					' four-sided face gives (0,1,2) and (0,2,3).
					p = 0
					Do
						' Lets the window process messages during long exports.
						Application.DoEvents()
						
						k = CN_MEM(0) ' 50G1
						XC1 = SXC(k, 1) * REDUCE
						YC1 = SXC(k, 2) * REDUCE
						ZC1 = SXC(k, 3) * REDUCE
						p = p + 1
						k = CN_MEM(p) ' 50G2
						X1 = SXC(k, 1) * REDUCE
						Y1 = SXC(k, 2) * REDUCE
						Z1 = SXC(k, 3) * REDUCE
						k = CN_MEM(p + 1)
						X2 = SXC(k, 1) * REDUCE
						Y2 = SXC(k, 2) * REDUCE
						Z2 = SXC(k, 3) * REDUCE
						' The normal is written as -H2 scaled by REDUCE, so it is not unit length;
						' coordinates are converted to Single before being turned into text.
						objWriter1.Write("    facet normal  " & CSng(-H2(NO, 1) * REDUCE) & "  " & CSng(-H2(NO, 2) * REDUCE) & "  " & CSng(-H2(NO, 3) * REDUCE) & Chr(13) & Chr(10)) '１ライン書き込み
						objWriter1.Write("        outer loop" & Chr(13) & Chr(10))
						objWriter1.Write("            vertex  " & CSng(XC1 - NC_x_sabun) & "  " & CSng(YC1 - NC_y_sabun) & "  " & CSng(ZC1 - NC_z_sabun) & Chr(13) & Chr(10)) '１ライン書き込み
						objWriter1.Write("            vertex  " & CSng(X1 - NC_x_sabun) & "  " & CSng(Y1 - NC_y_sabun) & "  " & CSng(Z1 - NC_z_sabun) & Chr(13) & Chr(10)) '１ライン書き込み
						objWriter1.Write("            vertex  " & CSng(X2 - NC_x_sabun) & "  " & CSng(Y2 - NC_y_sabun) & "  " & CSng(Z2 - NC_z_sabun) & Chr(13) & Chr(10)) '１ライン書き込み
						objWriter1.Write("        endloop" & Chr(13) & Chr(10))
						objWriter1.Write("    endfacet" & Chr(13) & Chr(10))
					Loop Until p >= MP - 2
				End If
			Next NO
			
			objWriter1.Write("endsolid" & Chr(13) & Chr(10))
			objWriter1.Close()
			
			' The second file uses the same base name, REDUCE and NC offsets as the first.
			Dim objWriter2 As New System.IO.StreamWriter(FDN & "_2.stl", False, System.Text.Encoding.GetEncoding(932))
			LPOS = InStrRev(FDN, "\")
			objWriter2.Write("solid " & VB.Mid(FDN, LPOS + 1) & Chr(13) & Chr(10)) '１ライン書き込み
			
			If TWIN = 1 Then
				'''''''''''''''''''''''''''''''線が重なっているのを消す
				For NO = 1 To NP
					' Rebuilds each face's edge list: an edge is kept when the count of
					' endpoint-to-corner matches against the face's NOC points reaches exactly 2,
					' matching within EPS2 on each squared axis difference.
					p = 0
					NOL_MAX(NO) = 0
					XAVE(NO) = 0
					YAVE(NO) = 0
					ZAVE(NO) = 0
					For i = 1 To NL
						c1 = L1(i)
						c2 = L2(i)
						X1 = SXC_R(c1, 1)
						Y1 = SXC_R(c1, 2)
						Z1 = SXC_R(c1, 3)
						X2 = SXC_R(c2, 1)
						Y2 = SXC_R(c2, 2)
						Z2 = SXC_R(c2, 3)
						'jj = 0の時には、0,1,1,0の順にならば、入れ替える
						'jj = 0の時には、0,1,0,1の順にならばOKパスするが青い線が出る。
						jj = 0
						For M = 1 To NNCP(NO)
							NO1 = NOC(NO, M)
							XX1 = SXC_R(NO1, 1)
							YY1 = SXC_R(NO1, 2)
							ZZ1 = SXC_R(NO1, 3)
							If (XX1 - X1) ^ 2 < EPS2 And (YY1 - Y1) ^ 2 < EPS2 And (ZZ1 - Z1) ^ 2 < EPS2 Then
								jj = jj + 1
							End If
							If (XX1 - X2) ^ 2 < EPS2 And (YY1 - Y2) ^ 2 < EPS2 And (ZZ1 - Z2) ^ 2 < EPS2 Then
								jj = jj + 1
							End If
						Next M
						If jj = 2 Then
							p = p + 1
							NOL(NO, p) = i
							NOL_MAX(NO) = p
							XAVE(NO) = XAVE(NO) + X1 + X2
							YAVE(NO) = YAVE(NO) + Y1 + Y2
							ZAVE(NO) = ZAVE(NO) + Z1 + Z2
						End If
					Next i
					' XAVE/YAVE/ZAVE become the mean of the kept edges' endpoints, e.g. 4 edges
					' contribute 8 points divided by 2*p = 8; faces with no edges keep 0.
					If p <> 0 Then
						XAVE(NO) = XAVE(NO) / (2 * p)
						YAVE(NO) = YAVE(NO) / (2 * p)
						ZAVE(NO) = ZAVE(NO) / (2 * p)
					End If
				Next NO
				ZAXIS = 0
				XAXIS = 0
				YAXIS = 0
				For NO = 1 To NP
					XAXIS = XAXIS + XAVE(NO)
					YAXIS = YAXIS + YAVE(NO)
					ZAXIS = ZAXIS + ZAVE(NO)
				Next NO
				' The centre is the plain mean of all NP face averages, including faces left at 0
				' by the rebuild.
				XAXIS = XAXIS / NP
				YAXIS = YAXIS / NP
				ZAXIS = ZAXIS / NP
				For NO = 1 To NP
					If NOL_MAX(NO) > 2 Then
						For ii = 1 To 100
							CN_mark(ii) = 0
						Next ii
						
						CODE2 = NOL(NO, 1)
						CN_MEM(0) = L1(CODE2)
						CN_MEM(1) = L2(CODE2)
						
						MP = 2 ' ポインタ
						CN_mark(1) = 1 ' 使用済みマーク
						Do
							For NO1 = 2 To NOL_MAX(NO)
								If CN_mark(NO1) = 0 Then
									CODE2 = NOL(NO, NO1)
									C1 = L1(CODE2)
									C2 = L2(CODE2) ' 50G2
									
									If C1 = CN_MEM(MP - 1) Then
										CN_MEM(MP) = C2
										MP = MP + 1
										CN_mark(NO1) = 1
									ElseIf C2 = CN_MEM(MP - 1) Then
										CN_MEM(MP) = C1
										MP = MP + 1
										CN_mark(NO1) = 1 ' 使用済みマーク
									End If
								End If
							Next NO1
						Loop Until MP > NOL_MAX(NO)
						MP = MP - 1
						k = CN_MEM(0)
						X1 = SXC_R(k, 1)
						Y1 = SXC_R(k, 2)
						Z1 = SXC_R(k, 3)
						k = CN_MEM(1)
						X2 = SXC_R(k, 1)
						Y2 = SXC_R(k, 2)
						Z2 = SXC_R(k, 3)
						k = CN_MEM(1)
						XC1 = SXC_R(k, 1)
						YC1 = SXC_R(k, 2)
						ZC1 = SXC_R(k, 3)
						k = CN_MEM(2)
						XC2 = SXC_R(k, 1)
						YC2 = SXC_R(k, 2)
						ZC2 = SXC_R(k, 3)
						' Unlike the first file, H1 is measured from the computed centre, so
						' normals are made to point away from that centre rather than from the
						' origin.
						H1(NO, 1) = X2 - XAXIS
						H1(NO, 2) = Y2 - YAXIS
						H1(NO, 3) = Z2 - ZAXIS
						H2(NO, 1) = (Y1 - Y2) * (ZC2 - ZC1) - (Z1 - Z2) * (YC2 - YC1)
						H2(NO, 2) = (Z1 - Z2) * (XC2 - XC1) - (X1 - X2) * (ZC2 - ZC1)
						H2(NO, 3) = (X1 - X2) * (YC2 - YC1) - (Y1 - Y2) * (XC2 - XC1)
						XS = Math.Sqrt(H2(NO, 1) ^ 2 + H2(NO, 2) ^ 2 + H2(NO, 3) ^ 2) / 100
						If XS < 1 Then
							XS = 1
						End If
						H2(NO, 1) = H2(NO, 1) / XS
						H2(NO, 2) = H2(NO, 2) / XS
						H2(NO, 3) = H2(NO, 3) / XS
						x = (H1(NO, 1) + H2(NO, 1)) ^ 2 + (H1(NO, 2) + H2(NO, 2)) ^ 2 + (H1(NO, 3) + H2(NO, 3)) ^ 2
						y = (H1(NO, 1) - H2(NO, 1)) ^ 2 + (H1(NO, 2) - H2(NO, 2)) ^ 2 + (H1(NO, 3) - H2(NO, 3)) ^ 2
						If x > y Then
							H2(NO, 3) = -H2(NO, 3)
							H2(NO, 2) = -H2(NO, 2)
							H2(NO, 1) = -H2(NO, 1)
							
							For jk = 0 To MP - 1
								CN_MEM_WK(MP - 1 - jk) = CN_MEM(jk)
							Next jk
							For jk = 0 To MP - 1
								CN_MEM(jk) = CN_MEM_WK(jk)
							Next jk
						End If
						
						p = 0
						Do
							Application.DoEvents()
							k = CN_MEM(0) ' 50G1
							XC1 = SXC_R(k, 1) * REDUCE
							YC1 = SXC_R(k, 2) * REDUCE
							ZC1 = SXC_R(k, 3) * REDUCE
							p = p + 1
							k = CN_MEM(p) ' 50G2
							X1 = SXC_R(k, 1) * REDUCE
							Y1 = SXC_R(k, 2) * REDUCE
							Z1 = SXC_R(k, 3) * REDUCE
							k = CN_MEM(p + 1)
							X2 = SXC_R(k, 1) * REDUCE
							Y2 = SXC_R(k, 2) * REDUCE
							Z2 = SXC_R(k, 3) * REDUCE
							objWriter2.Write("    facet normal  " & CSng(-H2(NO, 1) * REDUCE) & "  " & CSng(-H2(NO, 2) * REDUCE) & "  " & CSng(-H2(NO, 3) * REDUCE) & Chr(13) & Chr(10)) '１ライン書き込み
							objWriter2.Write("        outer loop" & Chr(13) & Chr(10))
							objWriter2.Write("            vertex  " & CSng(XC1 - NC_x_sabun) & "  " & CSng(YC1 - NC_y_sabun) & "  " & CSng(ZC1 - NC_z_sabun) & Chr(13) & Chr(10)) '１ライン書き込み
							objWriter2.Write("            vertex  " & CSng(X1 - NC_x_sabun) & "  " & CSng(Y1 - NC_y_sabun) & "  " & CSng(Z1 - NC_z_sabun) & Chr(13) & Chr(10)) '１ライン書き込み
							objWriter2.Write("            vertex  " & CSng(X2 - NC_x_sabun) & "  " & CSng(Y2 - NC_y_sabun) & "  " & CSng(Z2 - NC_z_sabun) & Chr(13) & Chr(10)) '１ライン書き込み
							objWriter2.Write("        endloop" & Chr(13) & Chr(10))
							objWriter2.Write("    endfacet" & Chr(13) & Chr(10))
						Loop Until p >= MP - 2
					End If
				Next NO
			End If
			' 96G まで本日完成
			If TWIN = 2 Then
				' DD holds one normal per face, indexed by NO up to 200.
				Dim DD(200, 3) As Double
				Dim NN As Integer
				Dim Ca1 As Object
				Dim Ca2 As Object
				Dim X3 As Double
				Dim Y3 As Double
				Dim Z3 As Double
				Dim X4 As Double
				Dim Y4 As Double
				Dim Z4 As Double
				' クオーツの法線ベクトルを作り、逆転する。クオーツの内部へ入れる。
				For NO = 1 To NP
					' Finds the first later edge sharing an endpoint with the face's first edge;
					' each branch crosses the two edge vectors leading away from the shared
					' vertex, and H1 is set to that vertex.
					NN = NOL(NO, 1)
					c1 = L1(NN)
					c2 = L2(NN) ' 50G2
					
					X1 = SXC_R(c1, 1)
					Y1 = SXC_R(c1, 2)
					Z1 = SXC_R(c1, 3)
					X2 = SXC_R(c2, 1)
					Y2 = SXC_R(c2, 2)
					Z2 = SXC_R(c2, 3)
					For M = 2 To NOL_MAX(NO)
						NN = NOL(NO, M)
						Ca1 = L1(NN)
						Ca2 = L2(NN)
						X3 = SXC_R(Ca1, 1)
						Y3 = SXC_R(Ca1, 2)
						Z3 = SXC_R(Ca1, 3)
						X4 = SXC_R(Ca2, 1)
						Y4 = SXC_R(Ca2, 2)
						Z4 = SXC_R(Ca2, 3)
						
						If c1 = Ca1 Then
							H1(NO, 1) = X1
							H1(NO, 2) = Y1
							H1(NO, 3) = Z1
							DD(NO, 1) = (Y2 - Y1) * (Z4 - Z3) - (Z2 - Z1) * (Y4 - Y3)
							DD(NO, 2) = (Z2 - Z1) * (X4 - X3) - (X2 - X1) * (Z4 - Z3)
							DD(NO, 3) = (X2 - X1) * (Y4 - Y3) - (Y2 - Y1) * (X4 - X3)
							Exit For
						ElseIf c2 = Ca1 Then
							H1(NO, 1) = X2
							H1(NO, 2) = Y2
							H1(NO, 3) = Z2
							DD(NO, 1) = (Y1 - Y2) * (Z4 - Z3) - (Z1 - Z2) * (Y4 - Y3)
							DD(NO, 2) = (Z1 - Z2) * (X4 - X3) - (X1 - X2) * (Z4 - Z3)
							DD(NO, 3) = (X1 - X2) * (Y4 - Y3) - (Y1 - Y2) * (X4 - X3)
							Exit For
						ElseIf c1 = Ca2 Then
							H1(NO, 1) = X1
							H1(NO, 2) = Y1
							H1(NO, 3) = Z1
							DD(NO, 1) = (Y2 - Y1) * (Z3 - Z4) - (Z2 - Z1) * (Y3 - Y4)
							DD(NO, 2) = (Z2 - Z1) * (X3 - X4) - (X2 - X1) * (Z3 - Z4)
							DD(NO, 3) = (X2 - X1) * (Y3 - Y4) - (Y2 - Y1) * (X3 - X4)
							Exit For
						ElseIf c2 = Ca2 Then
							H1(NO, 1) = X2
							H1(NO, 2) = Y2
							H1(NO, 3) = Z2
							DD(NO, 1) = (Y1 - Y2) * (Z3 - Z4) - (Z1 - Z2) * (Y3 - Y4)
							DD(NO, 2) = (Z1 - Z2) * (X3 - X4) - (X1 - X2) * (Z3 - Z4)
							DD(NO, 3) = (X1 - X2) * (Y3 - Y4) - (Y1 - Y2) * (X3 - X4)
							Exit For '44G外積
						End If
					Next M
					'ここで台形の細かい修正を行う 96H
					x = (H1(NO, 1) + DD(NO, 1)) ^ 2 + (H1(NO, 2) + DD(NO, 2)) ^ 2 + (H1(NO, 3) + DD(NO, 3)) ^ 2
					' Here the flip is the opposite of H2's: DD is negated when it points against
					' H1, so the written DD always has a non-negative dot product with the shared
					' vertex's position.
					y = (H1(NO, 1) - DD(NO, 1)) ^ 2 + (H1(NO, 2) - DD(NO, 2)) ^ 2 + (H1(NO, 3) - DD(NO, 3)) ^ 2
					If x < y Then
						DD(NO, 3) = -DD(NO, 3)
						DD(NO, 2) = -DD(NO, 2)
						DD(NO, 1) = -DD(NO, 1)
					End If
				Next NO
				
				' Rebuilds the vertex loop and H2 as in the first file, using SXC_R; H2 only
				' decides vertex order, while the written normal comes from DD.
				For NO = 1 To NP
					If NOL_MAX(NO) > 2 Then
						For ii = 1 To 100
							CN_mark(ii) = 0
						Next ii
						
						CODE2 = NOL(NO, 1) ' 50G
						CN_MEM(0) = L1(CODE2)
						CN_MEM(1) = L2(CODE2)
						
						MP = 2 ' ポインタ
						CN_mark(1) = 1 ' 使用済みマーク
						Do
							For NO1 = 2 To NOL_MAX(NO)
								If CN_mark(NO1) = 0 Then
									CODE2 = NOL(NO, NO1)
									C1 = L1(CODE2)
									C2 = L2(CODE2) ' 50G2
									
									If C1 = CN_MEM(MP - 1) Then
										CN_MEM(MP) = C2
										MP = MP + 1
										CN_mark(NO1) = 1
									ElseIf C2 = CN_MEM(MP - 1) Then
										CN_MEM(MP) = C1
										MP = MP + 1
										CN_mark(NO1) = 1
									End If
								End If
							Next NO1
						Loop Until MP > NOL_MAX(NO)
						MP = MP - 1
						k = CN_MEM(0) ' 50G1
						X1 = SXC_R(k, 1)
						Y1 = SXC_R(k, 2)
						Z1 = SXC_R(k, 3)
						k = CN_MEM(1) ' 50G2
						X2 = SXC_R(k, 1)
						Y2 = SXC_R(k, 2)
						Z2 = SXC_R(k, 3)
						'97D ここで接地面の法線ベクトルの向きを直す
						k = CN_MEM(1)
						XC1 = SXC_R(k, 1)
						YC1 = SXC_R(k, 2)
						ZC1 = SXC_R(k, 3)
						k = CN_MEM(2)
						XC2 = SXC_R(k, 1)
						YC2 = SXC_R(k, 2)
						ZC2 = SXC_R(k, 3)
						H1(NO, 1) = X2
						H1(NO, 2) = Y2
						H1(NO, 3) = Z2
						H2(NO, 1) = (Y1 - Y2) * (ZC2 - ZC1) - (Z1 - Z2) * (YC2 - YC1)
						H2(NO, 2) = (Z1 - Z2) * (XC2 - XC1) - (X1 - X2) * (ZC2 - ZC1)
						H2(NO, 3) = (X1 - X2) * (YC2 - YC1) - (Y1 - Y2) * (XC2 - XC1)
						XS = Math.Sqrt(H2(NO, 1) ^ 2 + H2(NO, 2) ^ 2 + H2(NO, 3) ^ 2) / 100
						If XS < 1 Then
							XS = 1
						End If
						H2(NO, 1) = H2(NO, 1) / XS
						H2(NO, 2) = H2(NO, 2) / XS
						H2(NO, 3) = H2(NO, 3) / XS
						x = (H1(NO, 1) + H2(NO, 1)) ^ 2 + (H1(NO, 2) + H2(NO, 2)) ^ 2 + (H1(NO, 3) + H2(NO, 3)) ^ 2
						y = (H1(NO, 1) - H2(NO, 1)) ^ 2 + (H1(NO, 2) - H2(NO, 2)) ^ 2 + (H1(NO, 3) - H2(NO, 3)) ^ 2
						If x > y Then
							H2(NO, 3) = -H2(NO, 3)
							H2(NO, 2) = -H2(NO, 2)
							H2(NO, 1) = -H2(NO, 1)
							For JK = 0 To MP - 1
								CN_MEM_WK(MP - 1 - JK) = CN_MEM(JK)
							Next JK
							For JK = 0 To MP - 1
								CN_MEM(JK) = CN_MEM_WK(JK)
							Next JK
						End If
						
						p = 0
						Do
							Application.DoEvents()
							
							k = CN_MEM(0) ' 50G1
							XC1 = SXC_R(k, 1) * REDUCE
							YC1 = SXC_R(k, 2) * REDUCE
							ZC1 = SXC_R(k, 3) * REDUCE
							p = p + 1
							k = CN_MEM(p) ' 50G2
							X1 = SXC_R(k, 1) * REDUCE
							Y1 = SXC_R(k, 2) * REDUCE
							Z1 = SXC_R(k, 3) * REDUCE
							k = CN_MEM(p + 1)
							X2 = SXC_R(k, 1) * REDUCE
							Y2 = SXC_R(k, 2) * REDUCE
							Z2 = SXC_R(k, 3) * REDUCE
							' Unlike the other passes, DD is written without negation because its
							' direction was already fixed above.
							objWriter2.Write("    facet normal  " & CSng(DD(NO, 1) * REDUCE) & "  " & CSng(DD(NO, 2) * REDUCE) & "  " & CSng(DD(NO, 3) * REDUCE) & Chr(13) & Chr(10)) '１ライン書き込み
							objWriter2.Write("        outer loop" & Chr(13) & Chr(10))
							objWriter2.Write("            vertex  " & CSng(XC1 - NC_x_sabun) & "  " & CSng(YC1 - NC_y_sabun) & "  " & CSng(ZC1 - NC_z_sabun) & Chr(13) & Chr(10)) '１ライン書き込み
							objWriter2.Write("            vertex  " & CSng(X1 - NC_x_sabun) & "  " & CSng(Y1 - NC_y_sabun) & "  " & CSng(Z1 - NC_z_sabun) & Chr(13) & Chr(10)) '１ライン書き込み
							objWriter2.Write("            vertex  " & CSng(X2 - NC_x_sabun) & "  " & CSng(Y2 - NC_y_sabun) & "  " & CSng(Z2 - NC_z_sabun) & Chr(13) & Chr(10)) '１ライン書き込み
							objWriter2.Write("        endloop" & Chr(13) & Chr(10))
							objWriter2.Write("    endfacet" & Chr(13) & Chr(10))
						Loop Until p >= MP - 2
					End If
				Next NO
			End If
			' endsolid and Close are reached for every TWIN value once a file name was chosen.
			objWriter2.Write("endsolid" & Chr(13) & Chr(10))
			objWriter2.Close()
		End If
	End Sub
End Class
