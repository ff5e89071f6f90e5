' Builds the corners and edges of a crystal shape bounded by planes, optionally loading those
' planes from a key=value crystal data file, and redraws it over a series of time steps. With
' s_flg = 0 the routine resets the shared shape, twin and animation state, parses the file named
' by CD_fname, and then falls through to the calculation; other values reuse data already loaded.
' Each step moves every plane outward by its growth rate and intersects each plane triple. It
' keeps the points inside all planes, joins corners that share two planes into edges, and lists
' the corners of each plane before calling display(). ON_DRAW marks a run in progress, and a
' second call during that run only sets STOP_FLG so the running loop ends at its next step.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Text
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class Graphic
	Inherits System.Windows.Forms.Form

	''第三営業部追加 *************************

	' この部分は書き加えられています(第二営業部)
	'結晶データファイルの読み込み
	Sub GetCD_CALC(ByVal s_flg As Integer)
		Dim sn As Object
		Dim MSG_FLG As Object
		Dim pfx As String
		Dim N1 As Object '数値データ読込み用ワーク
		Dim N As Object
		Dim KKI As Object
		Dim spos As Object
		Dim LL As Object
		Dim LL3 As Object
		Dim LL2 As String
		Dim I1 As Object
		Dim I2 As Object
		Dim I3 As Object
		Dim I4 As Object
		Dim I5 As Object
		Dim GR2 As Object
		Dim I As Integer
		Dim J As Integer
		Dim K As Integer
		Dim L As Integer
		Dim LI As Integer
		Dim LF1 As Integer
		Dim LF2 As Integer
		Dim LF3 As Integer
		' Only a fresh load (s_flg = 0) resets state and reads the file; a run with any other
		' s_flg recalculates from the arrays already filled.
		If s_flg = 0 Then

			'結晶ファイル名 表示
			spos = InStrRev(CD_fname, IO.Path.DirectorySeparatorChar)
			If spos > 0 Then
				sn = Trim(Mid(CD_fname, spos + 1))
			End If
			Me.Text = "結晶データファイル名：　" + sn
			' A call that arrives while a run is active, for example through DoEvents below, only
			' asks that run to stop and returns without loading.
			If ON_DRAW = 1 Then
				STOP_FLG = 1
				Exit Sub
			End If
			Me.Focus()
			STOP_FLG = 0
			ON_DRAW = 1
			TITLE = ""
			NP = 0
			RT_2D = 0
			VMODE_3D = 3 'ANIMATION時のVMODE固定用
			VMODE_2D = 0
			TWIN = 0
			TWIN_NP = 0
			TWIN_HOKAKU = 0
			TWIN_X = 0
			TWIN_Y = 0
			TWIN_Z = 0
			TWIN_R = 0
			TWIN_P = 0
			TWIN_SC = 1
			TWIN_ALD = 0
			CARLSBAD = 0
			TWIN_K = 0
			TWIN_KNP = ""
			TWIN_KJK = ""

			' Default time range gives one step at time 100 unless the file sets Start, End or
			' TIME_Pitch.
			TI = 100 'TIME INITIAL
			TM = 100 'TIME MAX
			DT = 2 'TIME INCREMENT
			SOURCE0 = ""
			SOURCE1 = ""


			UNFOLD_MODE = 0 '去年より導入
			DEMO_PQ = 0
			'==== 元の定義値を回復 ================
			AXI(1) = 0
			AXI(2) = 0
			AXI(3) = 18.67
			AXI(4) = 8.98
			AXI(5) = 0
			'UNFOLD_MODEの定義を元に戻す
			UNFOLD_MAN_NP_MAX = 0 'UNFOLD中に定義された面データをリセット
			' Clears every slot up to NP_MAX, not just the old NP, so planes left over from a
			' longer previous file cannot leak into the new shape.
			For I = 1 To NP_MAX
				For J = 1 To 3
					IHP(I, J) = 0
				Next J
				D0(I) = 0
				GR(I) = 0
				NP_NAME(I) = "" ' 2008-02-14
				UNFOLD_MAN_NP(I, 0) = 0
				UNFOLD_MAN_NP(I, 1) = 0
			Next I
			For I = 1 To 3
				NAX(I) = I
			Next I
			''結晶ファイル ｄｉｒｅｃｔ　読み出し
			Try
				' The file is read as code page 932 text because its keys and values may contain
				' Japanese characters.
				Dim CR As New StreamReader(CD_fname, Encoding.GetEncoding(932))
				Do While CR.Peek > -1
					LL = CR.ReadLine()
					' Only lines with an equals sign that is not the last character, and that do
					' not begin with '*', an apostrophe or a space, are parsed; the right-hand
					' side is trimmed into LL2.
					LL3 = InStr(LL, "=")
					'＝以降を収得
					If (LL3 > 0) And (LL3 < Len(LL)) And (VB.Left(LL, 1) <> "*") And (VB.Left(LL, 1) <> "'") And (VB.Left(LL, 1) <> " ") Then
						LL2 = Trim(Mid(LL, LL3 + 1))
						'-TITLEの読込
						If VB.Left(LL, 5) = "TITLE" Then TITLE = LL2

						' When the file name contains 晶系 the cell edges and angles are not taken
						' from the file, and AD keeps its current values, which are also shown in
						' the labels below.
						If InStr(CD_fname, "晶系") = 0 Then
							If VB.Left(LL, 2) = "a " Then AD(1) = LL2
							If VB.Left(LL, 2) = "b " Then AD(2) = LL2
							If VB.Left(LL, 2) = "c " Then AD(3) = LL2
							If VB.Left(LL, 1) = "α" Then AD(4) = LL2
							If VB.Left(LL, 1) = "β" Then AD(5) = LL2
							If VB.Left(LL, 1) = "γ" Then AD(6) = LL2
						End If

						If VB.Left(LL, 5) = "PLANE" Then ''PLANEデータの読込
							' Planes beyond 200 are dropped, and the message appears once per load
							' because MSG_FLG is set on the first overflow.
							If NP >= 200 Then ''        200面を越えた時の処理
								If MSG_FLG = 0 Then
									MSG_FLG = 1
									BeepB()
									MsgBox("面数が２００面を越えました。これ以降の面データは読込みません｡", MsgBoxStyle.Information)
								End If
							Else
								NP = NP + 1
								' A PLANE value is h,k,l,d0,growth[,name]; each comma position is
								' found after the previous one, so "1,0,0,5,0.1,top" gives IHP =
								' 1,0,0, D0 = 5, GR = 0.1 and name top. A value with fewer than
								' four commas raises an error that ends the load in the Catch.
								I1 = InStr(1, LL2, ",") ''
								I2 = InStr(I1 + 1, LL2, ",")
								I3 = InStr(I2 + 1, LL2, ",")
								I4 = InStr(I3 + 1, LL2, ",")
								I5 = InStr(I4 + 1, LL2, ",")
								IHP(NP, 1) = Trim(Mid(LL2, 1, I1 - 1))
								IHP(NP, 2) = Trim(Mid(LL2, I1 + 1, I2 - I1 - 1))
								IHP(NP, 3) = Trim(Mid(LL2, I2 + 1, I3 - I2 - 1))
								D0(NP) = Trim(Mid(LL2, I3 + 1, I4 - I3 - 1))
								' With no fifth comma the growth rate runs to the end of the value
								' and the plane has an empty name.
								If I5 = 0 Then ''NP_NAMEのデータ付加 2008-02-14
									GR(NP) = Trim(Mid(LL2, I4 + 1))
									NP_NAME(NP) = "" ''        なければNULL
								Else
									GR(NP) = Trim(Mid(LL2, I4 + 1, I5 - I4 - 1))
									NP_NAME(NP) = Trim(Mid(LL2, I5 + 1))
								End If
							End If
						End If
						'==== 付加 2008-02-21======
						If VB.Left(LL, 2) = "X " Then AXI(1) = CInt(LL2)
						If VB.Left(LL, 2) = "Y " Then AXI(2) = CInt(LL2)
						If VB.Left(LL, 2) = "Z " Then AXI(3) = LL2
						If VB.Left(LL, 2) = "R " Then AXI(4) = LL2
						If VB.Left(LL, 2) = "P " Then AXI(5) = LL2
						If VB.Left(LL, 5) = "Start" Then TI = CInt(CSng(LL2))
						If VB.Left(LL, 3) = "End" Then TM = CInt(CSng(LL2))
						If VB.Left(LL, 10) = "TIME_Pitch" Then DT = CInt(CSng(LL2))
						If VB.Left(LL, 5) = "Scale" Then SC0 = LL2

						If VB.Left(LL, 4) = "Line" Then KS = LL2
						If VB.Left(LL, 8) = "3D_VMODE" Then VMODE_3D = LL2
						' Keys are matched as prefixes, so the trailing spaces in "TWIN " and
						' "TWIN_X  " keep them from also matching TWIN_NP or longer names.
						If VB.Left(LL, 5) = "TWIN " Then TWIN = LL2
						If VB.Left(LL, 7) = "TWIN_NP" Then TWIN_NP = LL2
						If VB.Left(LL, 8) = "TWIN_X  " Then TWIN_X = LL2
						If VB.Left(LL, 8) = "TWIN_Y  " Then TWIN_Y = LL2
						If VB.Left(LL, 8) = "TWIN_Z  " Then TWIN_Z = LL2
						If VB.Left(LL, 8) = "TWIN_R  " Then TWIN_R = LL2
						If VB.Left(LL, 8) = "TWIN_P  " Then TWIN_P = LL2
						If VB.Left(LL, 8) = "TWIN_K  " Then TWIN_K = LL2
						If VB.Left(LL, 8) = "TWIN_KNP" Then TWIN_KNP = Trim(LL2)
						If VB.Left(LL, 8) = "TWIN_KJK" Then TWIN_KJK = Trim(LL2)
						If VB.Left(LL, 8) = "TWIN_SC " Then TWIN_SC = LL2
						If VB.Left(LL, 8) = "TWIN_ALD" Then TWIN_ALD = LL2
						If VB.Left(LL, 8) = "TWIN_HOK" Then TWIN_HOKAKU = LL2
						'　 *CARLSBAD=***，双晶面が3-3-8面の方向で，双晶軸はa'軸のの時，　 *ALBIT=***，双晶面が3-3-8面の方向で，双晶軸はb'軸のの時
						If VB.Left(LL, 8) = "CARLSBAD" Then CARLSBAD = LL2

						'ユニーク属の設定-------------------------------(仮)-----
						If VB.Left(LL, 5) = "CLASS" Then
							' CLASS drops its first and last characters, so a quoted value such as
							' "2/m" becomes 2/m; values shorter than three characters leave CCLASS
							' unchanged.
							If Microsoft.VisualBasic.Len(LL2) >= 3 Then
								CCLASS = Microsoft.VisualBasic.Mid(LL2, 2, Microsoft.VisualBasic.Len(LL2) - 2)
							End If
						End If
						'----ｾｶﾝﾄﾞ結晶の付加2008-06-05-------------------------
						If (VB.Left(LL, 7) = "SOURCE0") Then SOURCE0 = LL2
						If (VB.Left(LL, 7) = "SOURCE1") Then SOURCE1 = LL2

						'UNFOLD=**　 2008 UNFOLD面の結晶表示-----------------------

						If VB.Left(LL, 9) = "UNFOLD_NP" Then
							' Each UNFOLD_NP line appends one pair split at the first comma; a
							' value without a comma fails and ends the load.
							UNFOLD_MAN_NP_MAX = UNFOLD_MAN_NP_MAX + 1 ''2008-06-08
							I1 = InStr(1, LL2, ",") ''カンマは無視
							UNFOLD_MAN_NP(UNFOLD_MAN_NP_MAX, 0) = Trim(Mid(LL2, 1, I1 - 1))
							UNFOLD_MAN_NP(UNFOLD_MAN_NP_MAX, 1) = Trim(Mid(LL2, I1 + 1))
						End If
						'=============================================
					End If
				Loop

				' View modes above 8 fall back to 3, the default set before reading.
				CR.Close()
				''2008-4-10
				If VMODE_3D > 8 Then
					VMODE_3D = 3
				End If


			Catch
				' Any failure while opening, reading or parsing clears the busy flag and ends the
				' call before anything is calculated or drawn.
				ON_DRAW = 0
				Exit Sub
			End Try
			'' 2011-08-01 以下追加  第三営業部
		End If
		ListBox1.Visible = False
		Label3.Text = ""
		If InStr(CD_fname, "晶系") = 0 Then
			Label1.Text = SOURCE0
			Label2.Text = SOURCE1
		Else
			Label1.Text = "ａ= " & AD(1) & "　" & "ｂ= " & AD(2) & "　" & "ｃ= " & AD(3)
			Label2.Text = "α= " & AD(4) & "　" & "β= " & AD(5) & "　" & "γ= " & AD(6)
		End If

		ON_DRAW = 1
		SUP_REDRAW = 1
		If DEMO <> 1 Then
			PictureBox1.Image = New System.Drawing.Bitmap(PictureBox1.ClientSize.Width, PictureBox1.ClientSize.Height)
		End If
		NGC = 1

		' The 0.0001 absorbs rounding so the last time is included: TI = 100, TM = 110, DT = 2
		' gives Fix(5.00005 + 1) = 6 steps at 100, 102 … 110. DT = 0 keeps a single step.
		If DT <> 0 Then '2011-08-26
			NGC = Fix(((TM - TI + 0.0001) / DT) + 1)
			pfx = ""
		End If
		'==========================================
		For NG = 1 To NGC
			For NPG = 1 To NP
				N1 = TI + (NG - 1) * DT   'NGはCDの時間データの項数
				GR2 = GR(NPG)
				' Negative growth rates are treated as zero, so a plane never moves inward from
				' D0.
				If GR2 <= 0 Then GR2 = 0
				' While FORM5_VISIBLE is nonzero every step uses the shared GROUP_TIME instead of
				' the step's own time N1.
				If FORM5_VISIBLE <> 0 Then
					D(NPG) = D0(NPG) + GR2 * GROUP_TIME
				Else
					D(NPG) = D0(NPG) + GR2 * N1
				End If
			Next NPG


			RTA = 0.0174532925

			''＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊

			''頂点の計算
			NC = 0 '頂点数の初期化
			NL = 0 'ラインデータ数の初期化
			EPS = 0.0001
			EPS2 = EPS ^ 2

			' AW holds cos α, cos β, cos γ and SAW their sines; AR(4..6) are the reciprocal-cell
			' cosines, and AR(1..3) the reciprocal lengths.
			For I = 1 To 3
				AW(I) = Math.Cos(0.0174532925 * AD(I + 3))
				SAW(I) = Math.Sqrt(1 - AW(I) ^ 2)
			Next I
			AR(4) = (AW(2) * AW(3) - AW(1)) / (SAW(2) * SAW(3))
			AR(5) = (AW(3) * AW(1) - AW(2)) / (SAW(3) * SAW(1))
			AR(6) = (AW(1) * AW(2) - AW(3)) / (SAW(1) * SAW(2))
			For I = 1 To 3
				SAWR(I) = Math.Sqrt(1 - AR(I + 3) ^ 2)
			Next I
			AR(1) = 1 / (AD(1) * SAW(2) * SAWR(3))
			AR(2) = 1 / (AD(2) * SAW(3) * SAWR(1))
			AR(3) = 1 / (AD(3) * SAW(1) * SAWR(2))
			' V maps Miller indices to Cartesian plane normals. For a cubic cell with edge a all
			' cosines are 0, so V is diagonal 1/a and (1,0,0) normalises to C = (1,0,0).
			V(1, 1) = AR(1)
			V(1, 2) = AR(2) * AR(6)
			V(1, 3) = AR(3) * AR(5)
			V(2, 1) = 0
			V(2, 2) = AR(2) * SAWR(3)
			V(2, 3) = -AR(3) * SAWR(2) * AW(1)
			V(3, 1) = 0
			V(3, 2) = 0
			V(3, 3) = 1 / AD(3)
			For I = 1 To NP
				BSQ = 0
				For J = 1 To 3
					B(J) = 0.0
					For K = 1 To 3
						B(J) = B(J) + V(J, K) * IHP(I, K)
					Next K
					BSQ = BSQ + B(J) ^ 2
				Next J
				BSQRT = Math.Sqrt(BSQ)
				For J = 1 To 3
					C(I, J) = B(J) / BSQRT
				Next J
			Next I
			AXIS_INIT()

			' Each unordered triple of planes is tried once; S is the inverse of the matrix of
			' their unit normals, so (X1,Y1,Z1) = S·D is the point lying on all three planes.
			For I = 1 To NP - 2
				R11 = C(I, 1)
				R12 = C(I, 2)
				R13 = C(I, 3)
				For J = I + 1 To NP - 1
					R21 = C(J, 1)
					R22 = C(J, 2)
					R23 = C(J, 3)
					For K = J + 1 To NP
						R31 = C(K, 1)
						R32 = C(K, 2)
						R33 = C(K, 3)
						DET = R11 * R22 * R33 + R12 * R23 * R31 + R13 * R21 * R32 - R11 * R23 * R32 - R12 * R21 * R33 - R13 * R22 * R31
						' Triples with |DET| at or below 0.0001 are nearly parallel and have no
						' usable single intersection, so they are skipped.
						If DET ^ 2 > EPS2 Then
							S11 = (R22 * R33 - R23 * R32) / DET
							S12 = (R13 * R32 - R12 * R33) / DET
							S13 = (R12 * R23 - R13 * R22) / DET
							S21 = (R23 * R31 - R21 * R33) / DET
							S22 = (R33 * R11 - R31 * R13) / DET
							S23 = (R21 * R13 - R23 * R11) / DET
							S31 = (R32 * R21 - R31 * R22) / DET
							S32 = (R31 * R12 - R32 * R11) / DET
							S33 = (R11 * R22 - R12 * R21) / DET
							X1 = S11 * D(I) + S12 * D(J) + S13 * D(K)
							Y1 = S21 * D(I) + S22 * D(J) + S23 * D(K)
							Z1 = S31 * D(I) + S32 * D(J) + S33 * D(K)
							For L = 1 To NP
								' A point outside any plane by more than EPS3 is not a corner of
								' the shape and is discarded.
								If C(L, 1) * X1 + C(L, 2) * Y1 + C(L, 3) * Z1 > D(L) + EPS3 Then GoTo GOTA111
							Next L
							N = 0
							If NC <> 0 Then
								For L = 1 To NC
									' Points within 0.0001 of an existing corner are merged, so a
									' corner where four or more planes meet is stored once with
									' all its planes in EN.
									If (XC(L, 1) - X1) ^ 2 + (XC(L, 2) - Y1) ^ 2 + (XC(L, 3) - Z1) ^ 2 <= EPS2 Then
										N = L
										Exit For
									End If
								Next L
							End If
							If N = 0 Then
								NC = NC + 1
								EN(NC, 1) = I
								EN(NC, 2) = J
								EN(NC, 3) = K
								ENN(NC) = 3
								XC(NC, 1) = X1
								XC(NC, 2) = Y1
								XC(NC, 3) = Z1
							Else
								L = N
								LF1 = 0
								LF2 = 0
								LF3 = 0
								LT = ENN(L)
								For LM = 1 To ENN(L)
									If I = EN(L, LM) Then LF1 = 1
									If J = EN(L, LM) Then LF2 = 1
									If K = EN(L, LM) Then LF3 = 1
								Next LM
								If LF1 = 0 Then LT = LT + 1 : EN(L, LT) = I
								If LF2 = 0 Then LT = LT + 1 : EN(L, LT) = J
								If LF3 = 0 Then LT = LT + 1 : EN(L, LT) = K
								ENN(L) = LT
							End If
						End If
GOTA111:
					Next K
				Next J
			Next I
			'================================
			NL = 0
			' Two corners form an edge when they share two planes; the jump leaves the pair as
			' soon as the second match is found, so each edge is recorded once.
			For I = 1 To NC - 1
				For J = I + 1 To NC
					NSP = 0
					For K = 1 To ENN(I)
						For L = 1 To ENN(J)
							If EN(I, K) = EN(J, L) Then
								NSP = NSP + 1
							End If
							If NSP = 2 Then
								NL = NL + 1
								L1(NL) = I
								L2(NL) = J
								GoTo GOTA112
							End If
						Next L
					Next K
GOTA112:
				Next J
			Next I
			'===============
			For I = 1 To NP
				' For each plane, NOC collects the corners that lie on it; a corner whose summed
				' absolute coordinate difference from one already listed is at most 0.0001 is
				' undone and skipped.
				NNCP(I) = 0
				L = 0
				For J = 1 To NC
					JM = ENN(J)
					For K = 1 To JM
						If EN(J, K) = I Then
							NNCP(I) = NNCP(I) + 1
							L = NNCP(I)
							If L <> 1 Then
								For KKI = 1 To L - 1
									sum = 0
									For LI = 1 To 3
										sum = sum + Math.Sqrt((XNC(KKI, LI) - XC(J, LI)) ^ 2)
									Next LI

									If sum <= 0.0001 Then
										NNCP(I) = NNCP(I) - 1
										L = L - 1
										GoTo GOTA113
									End If
								Next KKI
							End If
							For LI = 1 To 3
								XNC(L, LI) = XC(J, LI)
							Next LI
							NOC(I, L) = J
						End If
					Next K
GOTA113:
				Next J
			Next I
			'==================================
			If NL = 0 Then
				' No edges means the planes enclose no solid, so the run ends with a beep and both
				' busy flags cleared.
				ON_DRAW = 0
				SUP_REDRAW = 0
				Beep()
				Exit Sub
			End If
			'================================================================
			System.Windows.Forms.Application.DoEvents()

			If SEQ_PHOTO = 1 Then 'PHOTO実行
				If pfx = "" Then
					pfx = FDN
				End If
				' In photo mode the first file name becomes a prefix and each step appends its
				' time in four digits, for example time 102 gives prefix & "0102.GIF".
				FDN = pfx & Microsoft.VisualBasic.Right("0000" & CStr(N1), 4) & ".GIF"
			End If
			' A space in STP pauses the run, pumping events until STP receives another value;
			' WAITE_SPACE is 1 for the whole pause.
			If STP = " " Then
				STP = ""
				WAITE_SPACE = 1 'stop状態
				Do While STP = ""
					System.Windows.Forms.Application.DoEvents()
				Loop
				STP = ""
				WAITE_SPACE = 0
			End If
			' A stop request or the last step leaves the loop here, before the display call of
			' that step.
			If (STOP_FLG = 1) Or (NG >= NGC) Then
				Exit For
			End If
			' s_flg = 2 runs the calculation without drawing.
			If s_flg <> 2 Then
				display()
			End If
		Next NG

		' Clearing ON_DRAW lets the next call load and draw again instead of only requesting a
		' stop.
		ON_DRAW = 0
		SUP_REDRAW = 0
	End Sub

	' この部分は書き加えられています(第二営業部)

End Class
