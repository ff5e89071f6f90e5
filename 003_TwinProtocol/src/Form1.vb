Option Strict Off
Option Explicit On
Partial Public Class Form1
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Resets the edge-visibility flags. When CheckBox8 is checked, it then hides each edge of a
    ''' facet that matches, by endpoint coordinates, an edge of another facet with a nearly equal
    ''' scaled normal. The facet is N. NOL(N, 1..3) gives its three edge indices, L1 and L2 give
    ''' each edge's endpoint vertices, and XC gives the vertex coordinates. H1 and H2 are filled per
    ''' facet as working state.
    ''' </summary>
    Sub Make_LN_FLG()
		Dim HT_1(90000) As Integer
		Dim HT3(9999) As Integer
		Dim VT(9999, 999) As Integer
		Dim N1 As Object
		Dim N As Object
		Dim N2 As Object
		Dim I As Object
		Dim LI As Object
		Dim LT As Integer
		Dim XV1_2 As Object
		Dim YV1_2 As Object
		Dim XV2_2 As Object
		Dim YV2_2 As Object
		Dim ZV1_2 As Object
		Dim ZV2_2 As Object
		Dim LI11_2 As Object
		Dim LI11_3 As Object
		Dim LT1 As Object
		Dim LN1 As Object
		Dim LN2 As Object
		Dim XV1_3 As Object
		Dim YV1_3 As Object
		Dim ZV1_3 As Object
		Dim XV2_3 As Object
		Dim YV2_3 As Object
		Dim ZV2_3 As Object
		Dim JJ As Object
		Dim R1 As Object
		Dim N3 As Object
		Dim LI1 As Object
		Dim XV1_1 As Object
		Dim YV1_1 As Object
		Dim ZV1_1 As Object
		Dim XV2_1 As Object
		Dim YV2_1 As Object
		Dim ZV2_1 As Object
		Dim LL As Object
		Dim LL1 As Object
		Dim LL2 As Object
		
		' Only edge indices 1 to 10000 are reset to visible; with CheckBox8 off they all stay that
		' way.
		For N = 1 To 10000 Step + 1
			LN_FLG(N) = 1
		Next N
		
		'-------------¸í‰Í‚ÈŽ­ˆê‘w‚ÌŒ`¬-------------------------------
		
		If CheckBox8.Checked = True Then
			' First pass builds one normal per facet from edge 1 and whichever of edges 2 and 3
			' first shares an endpoint with it. If neither shares one, that facet's H1 and H2 keep
			' the values they already held.
			For N1 = 1 To NP Step + 1
				
				LI = NOL(N1, 1)
				LT1 = L1(LI)
				LN1 = L2(LI)
				X1 = XC(LT1, 1)
				Y1 = XC(LT1, 2)
				Z1 = XC(LT1, 3)
				X2 = XC(LN1, 1)
				Y2 = XC(LN1, 2)
				Z2 = XC(LN1, 3)
'-------------------------------------------------------------------------------------------------------------------------
				
				For I = 2 To 3 Step + 1
					
					LI = NOL(N1, I)
					
					LI1 = L1(LI)
					LN2 = L2(LI)
					
					XV1_1 = XC(LI1, 1)
					YV1_1 = XC(LI1, 2)
					ZV1_1 = XC(LI1, 3)
					XV2_1 = XC(LN2, 1)
					YV2_1 = XC(LN2, 2)
					ZV2_1 = XC(LN2, 3)
					
					' Both edges are taken from their shared vertex so the cross product is the
					' facet normal; its sign is settled later.
					If LT1 = LI1 Then
						H1(N1, 1) = X1
						H1(N1, 2) = Y1
						H1(N1, 3) = Z1
						H2(N1, 1) = (Y2 - Y1) * (ZV2_1 - ZV1_1) - (Z2 - Z1) * (YV2_1 - YV1_1)
						H2(N1, 2) = (Z2 - Z1) * (XV2_1 - XV1_1) - (X2 - X1) * (ZV2_1 - ZV1_1)
						H2(N1, 3) = (X2 - X1) * (YV2_1 - YV1_1) - (Y2 - Y1) * (XV2_1 - XV1_1)
						Exit For
					End If
					
					If LN1 = LI1 Then
						H1(N1, 1) = X2
						H1(N1, 2) = Y2
						H1(N1, 3) = Z2
						H2(N1, 1) = (Y1 - Y2) * (ZV2_1 - ZV1_1) - (Z1 - Z2) * (YV2_1 - YV1_1)
						H2(N1, 2) = (Z1 - Z2) * (XV2_1 - XV1_1) - (X1 - X2) * (ZV2_1 - ZV1_1)
						H2(N1, 3) = (X1 - X2) * (YV2_1 - YV1_1) - (Y1 - Y2) * (XV2_1 - XV1_1)
						Exit For
					End If
					
					If LT1 = LN2 Then
						H1(N1, 1) = X1
						H1(N1, 2) = Y1
						H1(N1, 3) = Z1
						H2(N1, 1) = (Y2 - Y1) * (ZV1_1 - ZV2_1) - (Z2 - Z1) * (YV1_1 - YV2_1)
						H2(N1, 2) = (Z2 - Z1) * (XV1_1 - XV2_1) - (X2 - X1) * (ZV1_1 - ZV2_1)
						H2(N1, 3) = (X2 - X1) * (YV1_1 - YV2_1) - (Y2 - Y1) * (XV1_1 - XV2_1)
						Exit For
					End If
					
					If LN1 = LN2 Then
						H1(N1, 1) = X2
						H1(N1, 2) = Y2
						H1(N1, 3) = Z2
						H2(N1, 1) = (Y1 - Y2) * (ZV1_1 - ZV2_1) - (Z1 - Z2) * (YV1_1 - YV2_1)
						H2(N1, 2) = (Z1 - Z2) * (XV1_1 - XV2_1) - (X1 - X2) * (ZV1_1 - ZV2_1)
						H2(N1, 3) = (X1 - X2) * (YV1_1 - YV2_1) - (Y1 - Y2) * (XV1_1 - XV2_1)
						Exit For
					End If
				Next I
'-------------------------------------------------------------------------------------------------------------------------
				LL1 = Math.Sqrt(Math.Pow(H2(N1, 1), 2) + Math.Pow(H2(N1, 2), 2) + Math.Pow(H2(N1, 3), 2)) / 100
				If LL1 < 1 Then LL1 = 1
				H2(N1, 1) = H2(N1, 1) / LL1
				H2(N1, 2) = H2(N1, 2) / LL1
				H2(N1, 3) = H2(N1, 3) / LL1
				' Flips the normal when stepping along it from the shared vertex lands nearer the
				' origin, so every normal points away from the coordinate origin.
				LL = (H1(N1, 1) + H2(N1, 1)) ^ 2 + (H1(N1, 2) + H2(N1, 2)) ^ 2 + (H1(N1, 3) + H2(N1, 3)) ^ 2
				LL2 = (H1(N1, 1) - H2(N1, 1)) ^ 2 + (H1(N1, 2) - H2(N1, 2)) ^ 2 + (H1(N1, 3) - H2(N1, 3)) ^ 2
				
				If LL < LL2 Then
					H2(N1, 3) = -H2(N1, 3)
					H2(N1, 2) = -H2(N1, 2)
					H2(N1, 1) = -H2(N1, 1)
				End If
				
				' Scales so the first nonzero component becomes 1 or -1, e.g. (-4, 2, 8) becomes
				' (-1, 0.5, 2); normals are compared in these units below, not at unit length.
				LL1 = Math.Abs(H2(N1, 1))
				If LL1 <> 0 Then
					H2(N1, 1) = H2(N1, 1) / LL1
					H2(N1, 2) = H2(N1, 2) / LL1
					H2(N1, 3) = H2(N1, 3) / LL1
				Else
					LL1 = Math.Abs(H2(N1, 2))
					If LL1 <> 0 Then
						H2(N1, 1) = 0
						H2(N1, 2) = H2(N1, 2) / LL1
						H2(N1, 3) = H2(N1, 3) / LL1
					Else
						LL1 = Math.Abs(H2(N1, 3))
						H2(N1, 1) = 0
						H2(N1, 2) = 0
						H2(N1, 3) = H2(N1, 3) / LL1
					End If
				End If
'-------------------------------------------------------------------------------------------------------------------------
				If Math.Abs(H2(N1, 1)) = 1 And Math.Abs(H2(N1, 2)) > 100000 Then
					LL1 = Math.Abs(H2(N1, 2))
					H2(N1, 1) = 0
					H2(N1, 2) = H2(N1, 2) / LL1
					H2(N1, 3) = H2(N1, 3) / LL1
				End If
				
				' Does the same cleanup one axis down. It runs after the x check, so a y just set
				' to 1 there can still pass on to z. For example, (0, 1, 300000) becomes (0, 0,
				' 1).
				If Math.Abs(H2(N1, 2)) = 1 And Math.Abs(H2(N1, 3)) > 100000 Then
					LL1 = Math.Abs(H2(N1, 3))
					H2(N1, 1) = 0
					H2(N1, 2) = 0
					H2(N1, 3) = H2(N1, 3) / LL1
				End If
				
			Next N1
'-----ŠÐ‚Ì•½‚µ‚³----------------------------------
			R1 = 0.1
			For N = 1 To NP Step + 1
				LT = N
				' Shows the current facet number with the culture's group separators, such as
				' "12,345".
				TextBox26.Text = LT.ToString("#,##0")
				' Lets the counter repaint every 20 facets during the NP-squared scan.
				If (N Mod 20) = 0 Then Application.DoEvents()
				For N2 = 1 To 3 Step + 1
					LI11_2 = NOL(N, N2)
					LT1 = L1(LI11_2)
					LN1 = L2(LI11_2)
					XV1_2 = XC(LT1, 1)
					YV1_2 = XC(LT1, 2)
					ZV1_2 = XC(LT1, 3)
					XV2_2 = XC(LN1, 1)
					YV2_2 = XC(LN1, 2)
					ZV2_2 = XC(LN1, 3)
					
					' The N <> JJ test skips a facet's comparison with itself. Only facet N's edge
					' is hidden here. The matching edge of JJ is hidden on JJ's own turn as N,
					' because the normal test gives the same result in both orders.
					For JJ = 1 To NP Step + 1
						
						' Scaled normals within squared distance R1 count as parallel, e.g. (1,
						' 0.2, 0) and (1, 0.4, 0) give 0.04.
						LL2 = Math.Pow(H2(N, 1) - H2(JJ, 1), 2) + Math.Pow(H2(N, 2) - H2(JJ, 2), 2) + Math.Pow(H2(N, 3) - H2(JJ, 3), 2)
						If N <> JJ And LL2 < R1 Then
							
							For N3 = 1 To 3 Step + 1
								LI11_3 = NOL(JJ, N3)
								LT1 = L1(LI11_3)
								LN1 = L2(LI11_3)
								XV1_3 = XC(LT1, 1)
								YV1_3 = XC(LT1, 2)
								ZV1_3 = XC(LT1, 3)
								XV2_3 = XC(LN1, 1)
								YV2_3 = XC(LN1, 2)
								ZV2_3 = XC(LN1, 3)
								' Endpoints match by coordinates, not vertex index, each axis
								' within about 0.316, in the same or reversed direction.
								If (XV1_2 - XV1_3) * (XV1_2 - XV1_3) < R1 And (YV1_2 - YV1_3) * (YV1_2 - YV1_3) < R1 And (ZV1_2 - ZV1_3) * (ZV1_2 - ZV1_3) < R1 And (XV2_2 - XV2_3) * (XV2_2 - XV2_3) < R1 And (YV2_2 - YV2_3) * (YV2_2 - YV2_3) < R1 And (ZV2_2 - ZV2_3) * (ZV2_2 - ZV2_3) < R1 Then LN_FLG(LI11_2) = 0
								If (XV1_2 - XV2_3) * (XV1_2 - XV2_3) < R1 And (YV1_2 - YV2_3) * (YV1_2 - YV2_3) < R1 And (ZV1_2 - ZV2_3) * (ZV1_2 - ZV2_3) < R1 And (XV2_2 - XV1_3) * (XV2_2 - XV1_3) < R1 And (YV2_2 - YV1_3) * (YV2_2 - YV1_3) < R1 And (ZV2_2 - ZV1_3) * (ZV2_2 - ZV1_3) < R1 Then LN_FLG(LI11_2) = 0
							Next N3
							
						End If
						
					Next JJ
					
				Next N2
			Next N
			
		End If
	End Sub
End Class
