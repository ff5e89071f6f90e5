' Exports the current polyhedron model as an ASCII STL file, optionally followed by a second body,
' after the user picks a destination in a save dialog. The last-used folder is read from and saved
' back to quartz_path_stl.txt beside the executable, in code page 932. Each face's edge list (NOL,
' NOL_MAX, L1/L2) is chained into an ordered vertex loop. The loop is oriented by comparing its
' normal with a reference point, then fan-triangulated. Every coordinate is scaled by one factor
' taken from the first body's extent. TWIN 1 or 2 appends the SXC_R body after the SXC body, and
' TWIN 1 first overwrites the shared NOL, NOL_MAX and XAVE/YAVE/ZAVE arrays.
Option Strict Off
Option Explicit On

Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports System.Text
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' TWIN 1 rebuilds the face edge lists for the SXC_R body and appends it. TWIN 2 appends it
	''' using the existing lists and a separately computed normal. Any other value writes only the
	''' SXC body. Nothing is written when NEW_FORMAT2 is 1 or when the dialog is not confirmed.
	''' </summary>
	Public Sub MenuItem03C_Click(ByVal TWIN As Integer)
		Dim FD_path As Object
		Dim SW As String
		
		If NEW_FORMAT2 = 1 Then
			Beep()
			Exit Sub
		End If
		
		' FDN stays empty if the dialog is not confirmed, which skips all writing below.
		FDN = ""
		
		' Makes FD_path end with a backslash so the settings file name can be appended directly.
		If Strings.Right(Application.StartupPath, 1) = "\" Then
			FD_path = Application.StartupPath
		Else
			FD_path = Application.StartupPath & "\"
		End If
		
		ppp = FD_path + "quartz_path_stl.txt"
		
        Dim INN As Object
        Dim xy_STL As Object
        Dim xz_STL As Object
        Dim yz_STL As Object
        Dim T_L As Object
        Dim X_min As Object
        Dim D_L As Object
        Dim ii As Object
        Dim LL As Object
        Dim CJ As Object
        Dim CK As Object
        Dim CN As Object
        Dim KP As Object
        Dim JJ As Object
        Dim CM As Object
        Dim X3 As Object
        Dim X4 As Object
        Dim Y3 As Object
        Dim Y4 As Object
        Dim Z3 As Object
        Dim Z4 As Object
        Dim KL As Object
        Dim JUDGE_1 As Object
        Dim DD As Object
        Dim CC As Object
		
		' Only the first line of the settings file is used, as the dialog's initial folder.
		If File.Exists(ppp) Then 'STLファイル書出しパス
			Dim objReader = New StreamReader(ppp, System.Text.Encoding.GetEncoding(932))
			SW = objReader.ReadLine()
			objReader.Close()
		Else
			SW = ""
		End If
		
		'SaveFileDialogクラスのインスタンスを作成
		Dim NCX As New SaveFileDialog
		
		With NCX
			'はじめのファイル名を指定する
			'はじめに「ファイル名」で表示される文字列を指定する
			If SW = "" Then
				.InitialDirectory = FD_path
			Else
				.InitialDirectory = SW
				' Takes the text after the last backslash as the suggested file name; since this
				' method saves the folder with a trailing backslash, that text is normally empty.
				T_L = InStrRev(SW, "\")
				X_min = Mid(SW, T_L + 1)
				.FileName = X_min
			End If
			
			'[ファイルの種類]に表示される選択肢を指定する
			.Filter = "STL files (*.stl)|*.stl"
			'[ファイルの種類]ではじめに選択されるものを指定する
			.FilterIndex = 2
			'ダイアログボックスを閉じる前に現在のディレクトリを復元するようにする
			.RestoreDirectory = True
			
			'ダイアログボックスを表示する
			If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
				'OKボタンがクリックされたとき、選択されたファイル名を表示する
				FDN = .FileName
				If FDN Is Nothing Then
					Me.Visible = True 
					Exit Sub
				End If
			End If
		End With
		
		If FDN <> "" Then
			' Appends .stl when the name lacks it (case-insensitive), so the next step can always
			' strip exactly four characters; e.g. C:\a\part becomes C:\a\part.stl, then C:\a\part.
			If UCase(Strings.Right(FDN, 4)) <> ".STL" Then
				FDN = FDN & ".stl"
			End If
			
			FDN = Strings.Left(FDN, Len(FDN) - 4)
			T_L = InStrRev(FDN, "\")
			' SW keeps the folder with its trailing backslash and is saved for the next export.
			SW = Strings.Left(FDN, T_L)
			
			Dim objSW = New StreamWriter(ppp, False, System.Text.Encoding.GetEncoding(932))
			objSW.Write(SW & vbCrLf)
			objSW.Close()

			' Running maxima of X, Y and Z start at -1 and cover only both endpoints of the first
			' edge of each face with more than two edges.
			xy_STL = -1
			xz_STL = -1
			yz_STL = -1
			
			For ii = 1 To NP
				If NOL_MAX(ii) > 2 Then
					LL = NOL(ii, 1)
					CJ = L1(LL)
					CN = L2(LL)
					X1 = SXC(CJ, 1)
					Y1 = SXC(CJ, 2)
					Z1 = SXC(CJ, 3)
					X2 = SXC(CN, 1)
					Y2 = SXC(CN, 2)
					Z2 = SXC(CN, 3)
					If X1 > xy_STL Then xy_STL = X1
					If X2 > xy_STL Then xy_STL = X2
					If Y1 > xz_STL Then xz_STL = Y1
					If Y2 > xz_STL Then xz_STL = Y2
					If Z1 > yz_STL Then yz_STL = Z1
					If Z2 > yz_STL Then yz_STL = Z2
				End If
			Next 
			
			' T_L becomes the largest of the three maxima.
			If xy_STL > xz_STL Then T_L = xy_STL Else T_L = xz_STL
			If yz_STL > T_L Then T_L = yz_STL
			
			' D_L scales every written coordinate and normal, and the second body reuses it. For
			' example, a largest coordinate of 50 with STL_SIZE 100 gives D_L 2, so that
			' coordinate is written as 100.
			D_L = STL_SIZE / T_L
			
			' DD_OK marks which edges of the current face are already chained, indexed 1 to 100,
			' so a face may hold at most 100 edges.
			Dim DD_OK(100) As Integer
			Dim objstl = New StreamWriter(FDN & ".stl", False, System.Text.Encoding.GetEncoding(932))
			
			T_L = InStrRev(FDN, "\")
			' The solid name is the file name without folder or extension.
			objstl.Write("solid " & Mid(FDN, T_L + 1) & vbCrLf)
			
			' These offsets are subtracted from every written vertex so that vertex NC_num lands
			' at (NC_x, NC_y, NC_z) times D_L. When NC_num_use is not 1, the NC_*_sabun values
			' already held are used as they are.
			If NC_num_use = 1 Then
				NC_x_sabun = (SXC(NC_num, 1) - NC_x) * D_L
				NC_y_sabun = (SXC(NC_num, 2) - NC_y) * D_L
				NC_z_sabun = (SXC(NC_num, 3) - NC_z) * D_L
			End If

			For ii = 1 To NP
				' Faces with two or fewer edges cannot form a triangle and are skipped.
				If NOL_MAX(ii) > 2 Then
					For INN = 1 To 100
						DD_OK(INN) = 0
					Next 
					
					LL = NOL(ii, 1)
					
					' The first edge seeds the chain with vertices 0 and 1; KP is the next free
					' slot in CN_MEM.
					CN_MEM(0) = L1(LL)
					CN_MEM(1) = L2(LL)
					
					KP = 2
					
					DD_OK(1) = 1
					
					' Scans unused edges and appends the far end of any edge touching the last
					' chained vertex, repeating until KP exceeds the edge count. A closed loop of
					' n edges yields n+1 entries, the last equal to the first. For example, edges
					' a-b, b-c, c-a give a, b, c, a and KP 4.
					Do 
						For JJ = 2 To NOL_MAX(ii)
							If DD_OK(JJ) = 0 Then
								LL = NOL(ii, JJ)
								CJ = L1(LL)
								CN = L2(LL)
								'2004/01/01
								If CJ = CN_MEM(KP - 1) Then
									CN_MEM(KP) = CN
									KP = KP + 1
									DD_OK(JJ) = 1
								ElseIf CN = CN_MEM(KP - 1) Then 
									CN_MEM(KP) = CJ
									KP = KP + 1
									DD_OK(JJ) = 1
								End If
							End If
						Next 
					Loop Until KP > NOL_MAX(ii)
					
					' KP is now the number of distinct vertices, dropping the repeated closing
					' vertex.
					KP = KP - 1
					
					'2004/01/01 end
					
					CN = CN_MEM(0)
					X1 = SXC(CN, 1)
					Y1 = SXC(CN, 2)
					Z1 = SXC(CN, 3)
					CN = CN_MEM(1)
					X2 = SXC(CN, 1)
					Y2 = SXC(CN, 2)
					Z2 = SXC(CN, 3)
					
					CN = CN_MEM(1)
					X3 = SXC(CN, 1)
					Y3 = SXC(CN, 2)
					Z3 = SXC(CN, 3)
					CN = CN_MEM(2)
					X4 = SXC(CN, 1)
					Y4 = SXC(CN, 2)
					Z4 = SXC(CN, 3)
					
					' H1 is the second vertex as a position from the origin. H2 is the cross
					' product of (v0 - v1) and (v2 - v1), a normal at the face's first corner.
					H1(ii, 1) = X2
					H1(ii, 2) = Y2
					H1(ii, 3) = Z2
					H2(ii, 1) = (Y1 - Y2) * (Z4 - Z3) - (Z1 - Z2) * (Y4 - Y3)
					
					H2(ii, 2) = (Z1 - Z2) * (X4 - X3) - (X1 - X2) * (Z4 - Z3)
					H2(ii, 3) = (X1 - X2) * (Y4 - Y3) - (Y1 - Y2) * (X4 - X3)
					
					' Caps the normal's length at 100 without enlarging shorter ones. Length 250
					' gives divisor 2.5 and becomes 100; length 40 gives divisor 0.4, which is
					' clamped to 1, so it stays 40.
					T_L = Sqrt(H2(ii, 1) ^ 2 + H2(ii, 2) ^ 2 + H2(ii, 3) ^ 2) / 100
					If T_L < 1 Then T_L = 1
					
					H2(ii, 1) = H2(ii, 1) / T_L
					H2(ii, 2) = H2(ii, 2) / T_L
					H2(ii, 3) = H2(ii, 3) / T_L
					
					' JUDGE_1 minus DD equals four times the dot product of H1 and H2, so the
					' branch runs when the normal points to the same side as the vertex position.
					' For example, H1 (10,0,0) and H2 (100,0,0) give 12100 against 8100.
					JUDGE_1 = (H1(ii, 1) + H2(ii, 1)) ^ 2 + (H1(ii, 2) + H2(ii, 2)) ^ 2 + (H1(ii, 3) + H2(ii, 3)) ^ 2
					DD = (H1(ii, 1) - H2(ii, 1)) ^ 2 + (H1(ii, 2) - H2(ii, 2)) ^ 2 + (H1(ii, 3) - H2(ii, 3)) ^ 2
					
					If JUDGE_1 > DD Then
						' Flipping the normal and reversing the loop together keep winding and
						' normal consistent. Afterwards the written -H2 has a non-negative dot
						' product with H1.
						H2(ii, 3) = -H2(ii, 3)
						H2(ii, 2) = -H2(ii, 2)
						H2(ii, 1) = -H2(ii, 1)
						
						' Reverses CN_MEM(0..KP-1) through CN_MEM_WK; e.g. a, b, c, d becomes d,
						' c, b, a.
						For JJ = 0 To KP - 1
							CN_MEM_WK(KP - 1 - JJ) = CN_MEM(JJ)
						Next 
						
						For JJ = 0 To KP - 1
							CN_MEM(JJ) = CN_MEM_WK(JJ)
						Next 
					End If
					
					CC = 0
					' Fan triangulation from vertex 0: triangle CC uses vertices 0, CC and CC+1,
					' giving KP-2 triangles, so a pentagon (KP 5) runs CC 1, 2 and 3. DoEvents
					' keeps the window responsive during long exports.
					Do 
						System.Windows.Forms.Application.DoEvents()
						
						CN = CN_MEM(0)
						X3 = SXC(CN, 1) * D_L
						Y3 = SXC(CN, 2) * D_L
						Z3 = SXC(CN, 3) * D_L
						CC = CC + 1
						CN = CN_MEM(CC)
						X1 = SXC(CN, 1) * D_L
						Y1 = SXC(CN, 2) * D_L
						Z1 = SXC(CN, 3) * D_L
						CN = CN_MEM(CC + 1)
						X2 = SXC(CN, 1) * D_L
						Y2 = SXC(CN, 2) * D_L
						Z2 = SXC(CN, 3) * D_L
						
						' The normal is written negated, the way the fan winds, and with the same D_L
						' scale as the vertices, not as a unit vector.
						objstl.Write("    facet normal  " & CSng(-H2(ii, 1) * D_L) & "  " & CSng(-H2(ii, 2) * D_L) & "  " & CSng(-H2(ii, 3) * D_L) & vbCrLf)
						objstl.Write("        outer loop" & vbCrLf)
						' Vertices are written in single precision after scaling and subtracting
						' the NC offset.
						objstl.Write("            vertex  " & CSng(X3 - NC_x_sabun) & "  " & CSng(Y3 - NC_y_sabun) & "  " & CSng(Z3 - NC_z_sabun) & vbCrLf)
						objstl.Write("            vertex  " & CSng(X1 - NC_x_sabun) & "  " & CSng(Y1 - NC_y_sabun) & "  " & CSng(Z1 - NC_z_sabun) & vbCrLf)
						objstl.Write("            vertex  " & CSng(X2 - NC_x_sabun) & "  " & CSng(Y2 - NC_y_sabun) & "  " & CSng(Z2 - NC_z_sabun) & vbCrLf)
						objstl.Write("        endloop" & vbCrLf)
						objstl.Write("    endfacet" & vbCrLf)
					Loop Until CC >= KP - 2
				End If
			Next 
			
			' First pass for the second body: an edge belongs to face ii when both its endpoints
			' match vertices in NOC(ii, 1..NNCP(ii)), each axis's squared difference below EPS2.
			' The result overwrites NOL, NOL_MAX and the face centers XAVE/YAVE/ZAVE.
			If TWIN = 1 Then
				For ii = 1 To NP
					CC = 0
					NOL_MAX(ii) = 0
					XAVE(ii) = 0
					YAVE(ii) = 0
					ZAVE(ii) = 0
					For LL = 1 To NL
						CN = L1(LL)
						CM = L2(LL)
						X1 = SXC_R(CN, 1)
						Y1 = SXC_R(CN, 2)
						Z1 = SXC_R(CN, 3)
						X2 = SXC_R(CM, 1)
						Y2 = SXC_R(CM, 2)
						Z2 = SXC_R(CM, 3)
						
						JUDGE_1 = 0
						For JJ = 1 To NNCP(ii)
							
							' 2005/08/19 start
							KL = NOC(ii, JJ)
                            Dim XX As Object
                            Dim YY As Object
                            Dim ZZ As Object
							' 2005/08/19 end
							
							XX = SXC_R(KL, 1)
							YY = SXC_R(KL, 2)
							ZZ = SXC_R(KL, 3)
							' An endpoint is counted once per matching face vertex, and an edge is
							' accepted only at exactly two matches.
							If (XX - X1) ^ 2 < EPS2 And (YY - Y1) ^ 2 < EPS2 And (ZZ - Z1) ^ 2 < EPS2 Then JUDGE_1 = JUDGE_1 + 1
							If (XX - X2) ^ 2 < EPS2 And (YY - Y2) ^ 2 < EPS2 And (ZZ - Z2) ^ 2 < EPS2 Then JUDGE_1 = JUDGE_1 + 1
						Next 
						
						If JUDGE_1 = 2 Then
							CC = CC + 1
							
							NOL(ii, CC) = LL
							NOL_MAX(ii) = CC
							' Each accepted edge adds both endpoints, hence the division by 2*CC
							' below; a face with no edges keeps a center of zero.
							XAVE(ii) = XAVE(ii) + X1 + X2
							YAVE(ii) = YAVE(ii) + Y1 + Y2
							ZAVE(ii) = ZAVE(ii) + Z1 + Z2
                        End If
					Next 
					
					If CC <> 0 Then
						XAVE(ii) = XAVE(ii) / (2 * CC)
						YAVE(ii) = YAVE(ii) / (2 * CC)
						ZAVE(ii) = ZAVE(ii) / (2 * CC)
					End If
				Next 
				
				' The mean of all face centers is the reference point for orienting the second
				' body's loops, and it includes the zero centers of empty faces.
				xy_STL = 0
				xz_STL = 0
				yz_STL = 0
				
				For ii = 1 To NP
					xy_STL = xy_STL + XAVE(ii)
					xz_STL = xz_STL + YAVE(ii)
					yz_STL = yz_STL + ZAVE(ii)
				Next 
				
				xy_STL = xy_STL / NP
				xz_STL = xz_STL / NP
				yz_STL = yz_STL / NP
				
				For ii = 1 To NP
					If NOL_MAX(ii) > 2 Then
						For INN = 1 To 100
							DD_OK(INN) = 0
						Next 
						
						LL = NOL(ii, 1)
						CN_MEM(0) = L1(LL)
						CN_MEM(1) = L2(LL)
						KP = 2
						DD_OK(1) = 1
						
						Do 
							For JJ = 2 To NOL_MAX(ii)
								If DD_OK(JJ) = 0 Then
									LL = NOL(ii, JJ)
									CJ = L1(LL)
									CN = L2(LL)
									'2004/01/01
									If CJ = CN_MEM(KP - 1) Then
										CN_MEM(KP) = CN
										KP = KP + 1
										DD_OK(JJ) = 1
									ElseIf CN = CN_MEM(KP - 1) Then 
										CN_MEM(KP) = CJ
										KP = KP + 1
										DD_OK(JJ) = 1
									End If
								End If
							Next 
						Loop Until KP > NOL_MAX(ii)
						
						KP = KP - 1
						
						'2004/01/01 end
						CN = CN_MEM(0)
						X1 = SXC_R(CN, 1)
						Y1 = SXC_R(CN, 2)
						Z1 = SXC_R(CN, 3)
						CN = CN_MEM(1)
						X2 = SXC_R(CN, 1)
						Y2 = SXC_R(CN, 2)
						Z2 = SXC_R(CN, 3)
						
						CN = CN_MEM(1)
	                    X3  = SXC_R(CN, 1)
	                    Y3  = SXC_R(CN, 2)
	                    Z3  = SXC_R(CN, 3)
	                    CN = CN_MEM(2)
	                    X4  = SXC_R(CN, 1)
	                    Y4  = SXC_R(CN, 2)
	                    Z4  = SXC_R(CN, 3)
						
	                    ' Unlike the first body, the orientation test here uses the vertex
	                    ' position relative to that mean center, not to the origin.
	                    H1(ii, 1)  = X2 - xy_STL
	                    H1(ii, 2)  = Y2 - xz_STL
	                    H1(ii, 3)  = Z2 - yz_STL
						H2(ii, 1) = (Y1 - Y2) * (Z4 - Z3) - (Z1 - Z2) * (Y4 - Y3)
	                    H2(ii, 2) = (Z1 - Z2) * (X4 - X3) - (X1 - X2) * (Z4 - Z3)
	                    H2(ii, 3) = (X1 - X2) * (Y4 - Y3) - (Y1 - Y2) * (X4 - X3)

                        T_L = Sqrt(H2(ii, 1) ^ 2 + H2(ii, 2) ^ 2 + H2(ii, 3) ^ 2) / 100
						If T_L < 1 Then T_L = 1
						H2(ii, 1) = H2(ii, 1) / T_L
						H2(ii, 2) = H2(ii, 2) / T_L
						H2(ii, 3) = H2(ii, 3) / T_L
						JUDGE_1 = (H1(ii, 1) + H2(ii, 1)) ^ 2 + (H1(ii, 2) + H2(ii, 2)) ^ 2 + (H1(ii, 3) + H2(ii, 3)) ^ 2
						DD = (H1(ii, 1) - H2(ii, 1)) ^ 2 + (H1(ii, 2) - H2(ii, 2)) ^ 2 + (H1(ii, 3) - H2(ii, 3)) ^ 2
						If JUDGE_1 > DD Then
							H2(ii, 3) = -H2(ii, 3)
							H2(ii, 2) = -H2(ii, 2)
							H2(ii, 1) = -H2(ii, 1)
							For JJ = 0 To KP - 1
								CN_MEM_WK(KP - 1 - JJ) = CN_MEM(JJ)
							Next 
							
							For JJ = 0 To KP - 1
								CN_MEM(JJ) = CN_MEM_WK(JJ)
							Next 
						End If
						
						CC = 0
						Do 
							System.Windows.Forms.Application.DoEvents()
							CN = CN_MEM(0)
							X3 = SXC_R(CN, 1) * D_L
							Y3 = SXC_R(CN, 2) * D_L
							Z3 = SXC_R(CN, 3) * D_L
							CC = CC + 1
							CN = CN_MEM(CC)
							X1 = SXC_R(CN, 1) * D_L
							Y1 = SXC_R(CN, 2) * D_L
							Z1 = SXC_R(CN, 3) * D_L
							CN = CN_MEM(CC + 1)
							X2 = SXC_R(CN, 1) * D_L
							Y2 = SXC_R(CN, 2) * D_L
							Z2 = SXC_R(CN, 3) * D_L
							objstl.Write("    facet normal  " & CSng(-H2(ii, 1) * D_L) & "  " & CSng(-H2(ii, 2) * D_L) & "  " & CSng(-H2(ii, 3) * D_L) & vbCrLf)
							objstl.Write("        outer loop" & vbCrLf)
							objstl.Write("            vertex  " & CSng(X3 - NC_x_sabun) & "  " & CSng(Y3 - NC_y_sabun) & "  " & CSng(Z3 - NC_z_sabun) & vbCrLf)
							objstl.Write("            vertex  " & CSng(X1 - NC_x_sabun) & "  " & CSng(Y1 - NC_y_sabun) & "  " & CSng(Z1 - NC_z_sabun) & vbCrLf)
							objstl.Write("            vertex  " & CSng(X2 - NC_x_sabun) & "  " & CSng(Y2 - NC_y_sabun) & "  " & CSng(Z2 - NC_z_sabun) & vbCrLf)
							objstl.Write("        endloop" & vbCrLf)
							objstl.Write("    endfacet" & vbCrLf)
						Loop Until CC >= KP - 2
					End If
				Next 
			End If

			' Uses the existing NOL lists. Each face's normal xHH2 is built from its first edge
			' and the first later edge sharing a vertex with it, as the cross product of the
			' vectors from the shared vertex to their other ends; H1 is set to the shared vertex.
			' xHH2 holds face indices up to 200.
			If TWIN = 2 Then
                Dim xHH2(200, 3) As Double
				
				For ii = 1 To NP
					LL = NOL(ii, 1)
					CN = L1(LL)
					CM = L2(LL)
					X1 = SXC_R(CN, 1)
					Y1 = SXC_R(CN, 2)
					Z1 = SXC_R(CN, 3)
					X2 = SXC_R(CM, 1)
					Y2 = SXC_R(CM, 2)
					Z2 = SXC_R(CM, 3)
					
					For JJ = 2 To NOL_MAX(ii)
						LL = NOL(ii, JJ)
						CJ = L1(LL)
						CK = L2(LL)
						X3 = SXC_R(CJ, 1)
						Y3 = SXC_R(CJ, 2)
						Z3 = SXC_R(CJ, 3)
						X4 = SXC_R(CK, 1)
						Y4 = SXC_R(CK, 2)
						Z4 = SXC_R(CK, 3)
						
						' The four cases cover which endpoints are shared, and each case orders
						' its operands so the product stays (first edge away from shared vertex) x
						' (second edge away from shared vertex).
						If CN = CJ Then
							H1(ii, 1) = X1
							H1(ii, 2) = Y1
							H1(ii, 3) = Z1
							xHH2(ii, 1) = (Y2 - Y1) * (Z4 - Z3) - (Z2 - Z1) * (Y4 - Y3)
							xHH2(ii, 2) = (Z2 - Z1) * (X4 - X3) - (X2 - X1) * (Z4 - Z3)
							xHH2(ii, 3) = (X2 - X1) * (Y4 - Y3) - (Y2 - Y1) * (X4 - X3)
							Exit For
						End If
						
						If CM = CJ Then
							H1(ii, 1) = X2
							H1(ii, 2) = Y2
							H1(ii, 3) = Z2
							xHH2(ii, 1) = (Y1 - Y2) * (Z4 - Z3) - (Z1 - Z2) * (Y4 - Y3)
							xHH2(ii, 2) = (Z1 - Z2) * (X4 - X3) - (X1 - X2) * (Z4 - Z3)
							xHH2(ii, 3) = (X1 - X2) * (Y4 - Y3) - (Y1 - Y2) * (X4 - X3)
							Exit For
						End If
						
						If CN = CK Then
							H1(ii, 1) = X1
							H1(ii, 2) = Y1
							H1(ii, 3) = Z1
							xHH2(ii, 1) = (Y2 - Y1) * (Z3 - Z4) - (Z2 - Z1) * (Y3 - Y4)
							xHH2(ii, 2) = (Z2 - Z1) * (X3 - X4) - (X2 - X1) * (Z3 - Z4)
							xHH2(ii, 3) = (X2 - X1) * (Y3 - Y4) - (Y2 - Y1) * (X3 - X4)
							Exit For
						End If
						
						If CM = CK Then
							H1(ii, 1) = X2
							H1(ii, 2) = Y2
							H1(ii, 3) = Z2
							xHH2(ii, 1) = (Y1 - Y2) * (Z3 - Z4) - (Z1 - Z2) * (Y3 - Y4)
							xHH2(ii, 2) = (Z1 - Z2) * (X3 - X4) - (X1 - X2) * (Z3 - Z4)
							xHH2(ii, 3) = (X1 - X2) * (Y3 - Y4) - (Y1 - Y2) * (X3 - X4)
							Exit For
						End If
					Next 
					
					' The flip happens when the dot product of H1 and xHH2 is negative, so xHH2
					' ends up on the same side as the shared vertex. It is not length-limited and
					' is written without negation. A face with no edge sharing a vertex keeps xHH2
					' at zero.
					JUDGE_1 = (H1(ii, 1) + xHH2(ii, 1)) ^ 2 + (H1(ii, 2) + xHH2(ii, 2)) ^ 2 + (H1(ii, 3) + xHH2(ii, 3)) ^ 2
					DD = (H1(ii, 1) - xHH2(ii, 1)) ^ 2 + (H1(ii, 2) - xHH2(ii, 2)) ^ 2 + (H1(ii, 3) - xHH2(ii, 3)) ^ 2
					
					If JUDGE_1 < DD Then
						xHH2(ii, 3) = -xHH2(ii, 3)
						xHH2(ii, 2) = -xHH2(ii, 2)
						xHH2(ii, 1) = -xHH2(ii, 1)
					End If
				Next 
				
				' The vertex loop is still chained and oriented with H2 as for the first body, but
				' H2 only decides the vertex order; the written normal is xHH2.
				For ii = 1 To NP
					If NOL_MAX(ii) > 2 Then
						For INN = 1 To 100
							DD_OK(INN) = 0
						Next 
						
						LL = NOL(ii, 1)
						CN_MEM(0) = L1(LL)
						CN_MEM(1) = L2(LL)
						KP = 2
						DD_OK(1) = 1
						
						Do 
							For JJ = 2 To NOL_MAX(ii)
								If DD_OK(JJ) = 0 Then
									LL = NOL(ii, JJ)
									CJ = L1(LL)
									CN = L2(LL)
									'2004/01/01
									If CJ = CN_MEM(KP - 1) Then
										CN_MEM(KP) = CN
										KP = KP + 1
										DD_OK(JJ) = 1
									ElseIf CN = CN_MEM(KP - 1) Then 
										CN_MEM(KP) = CJ
										KP = KP + 1
										DD_OK(JJ) = 1
									End If
								End If
							Next 
						Loop Until KP > NOL_MAX(ii)
						
						KP = KP - 1
						'2004/01/01 end
						
						CN = CN_MEM(0)
						' The winding for the second body is decided from SXC_R, the
						' coordinates written, which lose the NC offset as the first body's do.
						X1 = SXC_R(CN, 1)
						Y1 = SXC_R(CN, 2)
						Z1 = SXC_R(CN, 3)
						CN = CN_MEM(1)
						X2 = SXC_R(CN, 1)
						Y2 = SXC_R(CN, 2)
						Z2 = SXC_R(CN, 3)
						
						CN = CN_MEM(1)
						X3 = SXC_R(CN, 1)
						Y3 = SXC_R(CN, 2)
						Z3 = SXC_R(CN, 3)
						CN = CN_MEM(2)
						X4 = SXC_R(CN, 1)
						Y4 = SXC_R(CN, 2)
						Z4 = SXC_R(CN, 3)
						
						H1(ii, 1) = X2
						H1(ii, 2) = Y2
						H1(ii, 3) = Z2
						H2(ii, 1) = (Y1 - Y2) * (Z4 - Z3) - (Z1 - Z2) * (Y4 - Y3)
						H2(ii, 2) = (Z1 - Z2) * (X4 - X3) - (X1 - X2) * (Z4 - Z3)
						H2(ii, 3) = (X1 - X2) * (Y4 - Y3) - (Y1 - Y2) * (X4 - X3)
						T_L = Sqrt(H2(ii, 1) ^ 2 + H2(ii, 2) ^ 2 + H2(ii, 3) ^ 2) / 100
						If T_L < 1 Then T_L = 1
						H2(ii, 1) = H2(ii, 1) / T_L
						H2(ii, 2) = H2(ii, 2) / T_L
						H2(ii, 3) = H2(ii, 3) / T_L
						JUDGE_1 = (H1(ii, 1) + H2(ii, 1)) ^ 2 + (H1(ii, 2) + H2(ii, 2)) ^ 2 + (H1(ii, 3) + H2(ii, 3)) ^ 2
						DD = (H1(ii, 1) - H2(ii, 1)) ^ 2 + (H1(ii, 2) - H2(ii, 2)) ^ 2 + (H1(ii, 3) - H2(ii, 3)) ^ 2
						If JUDGE_1 > DD Then
							H2(ii, 3) = -H2(ii, 3)
							H2(ii, 2) = -H2(ii, 2)
							H2(ii, 1) = -H2(ii, 1)
							For JJ = 0 To KP - 1
								CN_MEM_WK(KP - 1 - JJ) = CN_MEM(JJ)
							Next 
							
							For JJ = 0 To KP - 1
								CN_MEM(JJ) = CN_MEM_WK(JJ)
							Next 
						End If
						
						CC = 0
						Do 
							System.Windows.Forms.Application.DoEvents()
							CN = CN_MEM(0)
							'2007/03/22 start
							X3 = SXC_R(CN, 1) * D_L
							Y3 = SXC_R(CN, 2) * D_L
							Z3 = SXC_R(CN, 3) * D_L
							'2007/03/22 end
							CC = CC + 1
							CN = CN_MEM(CC)
							'2007/03/22 start
							X1 = SXC_R(CN, 1) * D_L
							Y1 = SXC_R(CN, 2) * D_L
							Z1 = SXC_R(CN, 3) * D_L
							'2007/03/22 end
							
							CN = CN_MEM(CC + 1)
							
							'2007/03/22 start
							X2 = SXC_R(CN, 1) * D_L
							Y2 = SXC_R(CN, 2) * D_L
							Z2 = SXC_R(CN, 3) * D_L
							'2007/03/22 end
							
							objstl.Write("    facet normal  " & CSng(xHH2(ii, 1) * D_L) & "  " & CSng(xHH2(ii, 2) * D_L) & "  " & CSng(xHH2(ii, 3) * D_L) & vbCrLf)
							objstl.Write("        outer loop" & vbCrLf)
							objstl.Write("            vertex  " & CSng(X3 - NC_x_sabun) & "  " & CSng(Y3 - NC_y_sabun) & "  " & CSng(Z3 - NC_z_sabun) & vbCrLf)
							objstl.Write("            vertex  " & CSng(X1 - NC_x_sabun) & "  " & CSng(Y1 - NC_y_sabun) & "  " & CSng(Z1 - NC_z_sabun) & vbCrLf)
							objstl.Write("            vertex  " & CSng(X2 - NC_x_sabun) & "  " & CSng(Y2 - NC_y_sabun) & "  " & CSng(Z2 - NC_z_sabun) & vbCrLf)
							objstl.Write("        endloop" & vbCrLf)
							objstl.Write("    endfacet" & vbCrLf)
						Loop Until CC >= KP - 2
					End If
				Next
			End If

			' Closes the solid; the dialog folder was already saved before writing began.
			objstl.Write("endsolid" & vbCrLf)
			objstl.Close()
		End If
	End Sub
End Class
