' Draws a line view of a face-and-edge model on the given Graphics, then paints closed outlines
' over it. For each face it computes a normal from two coordinate sets. It draws the edges of
' faces whose normal has a negative z in both sets. Those edges are then welded, filtered for
' collinear overlaps and per-face duplicates, and chained into closed outlines that are filled
' white and stroked blue. The routine writes class-level state (H1, H2, the endpoint tables L1_L
' and L2_L, CN_MEM and the fields X1 to Z2), so those edits remain visible after it returns.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class Graphic
    Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' Obj receives all drawing. Only the X and Y of SXC_L points are put on screen, each shifted
	''' by C_X and C_Y.
	''' </summary>
	Sub SUB_DRAW5_A_R2(ByVal Obj As System.Drawing.Graphics)
		
		' These locals are Object, so with Option Strict Off every arithmetic step and comparison
		' below is late bound. pt1 and pt2 are later reused to hold squared edge lengths, and
		' dreieck holds a tolerance.
		Dim KK As Object
		Dim KK0 As Object
		Dim pt1 As Object
		Dim pt2 As Object
		Dim LL As Object
		Dim pt3 As Object
		Dim pt4 As Object
		Dim xa As Object
		Dim ya As Object
		Dim za As Object
		Dim xb As Object
		Dim yb As Object
		Dim zb As Object
		Dim PDF As Object
		Dim EINS As Object
		Dim np_alt As Object
		Dim abstalt_z As Object
		Dim anz_l_l As Object
		Dim k_s_l As Object
		Dim k_m As Object
		Dim l_m As Object
		Dim l_m_alt As Object
		Dim JJ As Object
		Dim K_merk As Object
		Dim I_merk As Object
		Dim J_merk As Object
		Dim dreieck As Object
		Dim ABST As Object
		Dim xkej As Object
		Dim ykej As Object
		Dim zkej As Object
		Dim ABST2 As Object
		Dim Tx As Object
		Dim Ty As Object
		Dim tz As Object
		Dim ij As Object
		Dim LK As Object
		Dim start_cn As Object
		Dim xs1 As Object
		Dim ys1 As Object
		Dim zs1 As Object
		Dim xs2 As Object
		Dim ys2 As Object
		Dim zs2 As Object
		Dim nnext As Object
		Dim nn As Object
		Dim l_mop As Object
		Dim start_x As Object
		
		' Gets one normal per face KK. It takes the face's first edge and the first later edge of
		' NOL(KK, ·) that shares an endpoint with it, and crosses the two edge vectors.
		For KK = 1 To NP
			KK0 = NOL(KK, 1)
			pt1 = L1(KK0)
			pt2 = L2(KK0)
			X1 = SXC(pt1, 1) : Y1 = SXC(pt1, 2) : Z1 = SXC(pt1, 3)
			X2 = SXC(pt2, 1) : Y2 = SXC(pt2, 2) : Z2 = SXC(pt2, 3)
			For LL = 2 To NOL_MAX(KK)
				
				
				KK0 = NOL(KK, LL)
				pt3 = L1(KK0)
				pt4 = L2(KK0)
				xa = SXC(pt3, 1) : ya = SXC(pt3, 2) : za = SXC(pt3, 3)
				xb = SXC(pt4, 1) : yb = SXC(pt4, 2) : zb = SXC(pt4, 3)
				' The four branches cover which endpoints coincide. Each one orients both edge
				' vectors to start at the shared vertex, stored in H1, so H2 is edge1 × edge2 from
				' that vertex. If no edge shares an endpoint, the row keeps its previous H1 and
				' H2.
				If pt1 = pt3 Then
					H1(KK, 1) = X1 : H1(KK, 2) = Y1 : H1(KK, 3) = Z1
					H2(KK, 1) = (Y2 - Y1) * (zb - za) - (Z2 - Z1) * (yb - ya)
					H2(KK, 2) = (Z2 - Z1) * (xb - xa) - (X2 - X1) * (zb - za)
					H2(KK, 3) = (X2 - X1) * (yb - ya) - (Y2 - Y1) * (xb - xa)
					Exit For
				Else
					If pt2 = pt3 Then
						H1(KK, 1) = X2 : H1(KK, 2) = Y2 : H1(KK, 3) = Z2
						H2(KK, 1) = (Y1 - Y2) * (zb - za) - (Z1 - Z2) * (yb - ya)
						H2(KK, 2) = (Z1 - Z2) * (xb - xa) - (X1 - X2) * (zb - za)
						H2(KK, 3) = (X1 - X2) * (yb - ya) - (Y1 - Y2) * (xb - xa)
						Exit For
					Else
						If pt1 = pt4 Then
							H1(KK, 1) = X1 : H1(KK, 2) = Y1 : H1(KK, 3) = Z1
							H2(KK, 1) = (Y2 - Y1) * (za - zb) - (Z2 - Z1) * (ya - yb)
							H2(KK, 2) = (Z2 - Z1) * (xa - xb) - (X2 - X1) * (za - zb)
							H2(KK, 3) = (X2 - X1) * (ya - yb) - (Y2 - Y1) * (xa - xb)
							Exit For
						Else
							If pt2 = pt4 Then
								H1(KK, 1) = X2 : H1(KK, 2) = Y2 : H1(KK, 3) = Z2
								H2(KK, 1) = (Y1 - Y2) * (za - zb) - (Z1 - Z2) * (ya - yb)
								H2(KK, 2) = (Z1 - Z2) * (xa - xb) - (X1 - X2) * (za - zb)
								H2(KK, 3) = (X1 - X2) * (ya - yb) - (Y1 - Y2) * (xa - xb)
								Exit For
							End If
						End If
					End If
				End If
			Next LL
			' |H1+H2|² − |H1−H2|² equals 4·(H1·H2), so PDF < EINS means the normal points against
			' the shared vertex's position vector, and it is reversed. Example: H1 = (1,0,0) and
			' H2 = (−2,0,0) give PDF = 1 and EINS = 9, so H2 becomes (2,0,0).
			PDF = (H1(KK, 1) + H2(KK, 1)) ^ 2 + (H1(KK, 2) + H2(KK, 2)) ^ 2 + (H1(KK, 3) + H2(KK, 3)) ^ 2
			EINS = (H1(KK, 1) - H2(KK, 1)) ^ 2 + (H1(KK, 2) - H2(KK, 2)) ^ 2 + (H1(KK, 3) - H2(KK, 3)) ^ 2
			If PDF < EINS Then
				H2(KK, 3) = -H2(KK, 3)
				H2(KK, 2) = -H2(KK, 2)
				H2(KK, 1) = -H2(KK, 1)
			End If
			
			
		Next KK
		
		' HJK gets the same normals computed from SXC_R, so NP must stay at or below 200. This
		' second pass also overwrites H1 with SXC_R vertices.
		Dim HJK(200, 3) As Single
		
		
		For KK = 1 To NP
			KK0 = NOL(KK, 1)
			pt1 = L1(KK0)
			pt2 = L2(KK0)
			X1 = SXC_R(pt1, 1) : Y1 = SXC_R(pt1, 2) : Z1 = SXC_R(pt1, 3)
			X2 = SXC_R(pt2, 1) : Y2 = SXC_R(pt2, 2) : Z2 = SXC_R(pt2, 3)
			For LL = 2 To NOL_MAX(KK)
				
				
				KK0 = NOL(KK, LL)
				pt3 = L1(KK0)
				pt4 = L2(KK0)
				xa = SXC_R(pt3, 1) : ya = SXC_R(pt3, 2) : za = SXC_R(pt3, 3)
				xb = SXC_R(pt4, 1) : yb = SXC_R(pt4, 2) : zb = SXC_R(pt4, 3)
				
				If pt1 = pt3 Then
					H1(KK, 1) = X1 : H1(KK, 2) = Y1 : H1(KK, 3) = Z1
					HJK(KK, 1) = (Y2 - Y1) * (zb - za) - (Z2 - Z1) * (yb - ya)
					HJK(KK, 2) = (Z2 - Z1) * (xb - xa) - (X2 - X1) * (zb - za)
					HJK(KK, 3) = (X2 - X1) * (yb - ya) - (Y2 - Y1) * (xb - xa)
					Exit For
				Else
					If pt2 = pt3 Then
						H1(KK, 1) = X2 : H1(KK, 2) = Y2 : H1(KK, 3) = Z2
						HJK(KK, 1) = (Y1 - Y2) * (zb - za) - (Z1 - Z2) * (yb - ya)
						HJK(KK, 2) = (Z1 - Z2) * (xb - xa) - (X1 - X2) * (zb - za)
						HJK(KK, 3) = (X1 - X2) * (yb - ya) - (Y1 - Y2) * (xb - xa)
						Exit For
					Else
						If pt1 = pt4 Then
							H1(KK, 1) = X1 : H1(KK, 2) = Y1 : H1(KK, 3) = Z1
							HJK(KK, 1) = (Y2 - Y1) * (za - zb) - (Z2 - Z1) * (ya - yb)
							HJK(KK, 2) = (Z2 - Z1) * (xa - xb) - (X2 - X1) * (za - zb)
							HJK(KK, 3) = (X2 - X1) * (ya - yb) - (Y2 - Y1) * (xa - xb)
							Exit For
						Else
							If pt2 = pt4 Then
								H1(KK, 1) = X2 : H1(KK, 2) = Y2 : H1(KK, 3) = Z2
								HJK(KK, 1) = (Y1 - Y2) * (za - zb) - (Z1 - Z2) * (ya - yb)
								HJK(KK, 2) = (Z1 - Z2) * (xa - xb) - (X1 - X2) * (za - zb)
								HJK(KK, 3) = (X1 - X2) * (ya - yb) - (Y1 - Y2) * (xa - xb)
								Exit For
							End If
						End If
					End If
				End If
			Next LL
			PDF = (H1(KK, 1) + HJK(KK, 1)) ^ 2 + (H1(KK, 2) + HJK(KK, 2)) ^ 2 + (H1(KK, 3) + HJK(KK, 3)) ^ 2
			EINS = (H1(KK, 1) - HJK(KK, 1)) ^ 2 + (H1(KK, 2) - HJK(KK, 2)) ^ 2 + (H1(KK, 3) - HJK(KK, 3)) ^ 2
			If PDF < EINS Then
				HJK(KK, 3) = -HJK(KK, 3)
				HJK(KK, 2) = -HJK(KK, 2)
				HJK(KK, 1) = -HJK(KK, 1)
			End If
			
		Next KK
		
		
		
		If np_alt <> np_alt Then
			For KK = 1 To NP_L
				
				
				If H2(NP_NP_LL(KK), 3) >= 0 And HJK(NP_NP_Li(KK), 3) < 0 And NOL_L_MAX(NP_NP_Li(KK)) > 0 Then
					For LL = 1 To NOL_L_MAX(KK)
						KK0 = NOL_L(KK, LL)
						pt1 = L1_L(KK0)
						pt2 = L2_L(KK0)
						X1 = SXC_L(pt1, 1) : Y1 = SXC_L(pt1, 2) : Z1 = SXC_L(pt1, 3)
						X2 = SXC_L(pt2, 1) : Y2 = SXC_L(pt2, 2) : Z2 = SXC_L(pt2, 3)
						abstalt_z = COI(KK, LL)
						If (PR_INSATU = 0 Or VMODE_3D = 0 Or VMODE_3D >= 9) AndAlso ii1(KK, LL) <> 0 Then
							Obj.DrawLine(Pens.Blue, C_X + X1 + ii0(KK, LL) * (X2 - X1) / abstalt_z, C_Y + Y1 + ii0(KK, LL) * (Y2 - Y1) / abstalt_z, C_X + X1 + ii1(KK, LL) * (X2 - X1) / abstalt_z, C_Y + Y1 + ii1(KK, LL) * (Y2 - Y1) / abstalt_z)
						End If
						
					Next LL
				End If
			Next KK
		End If
		
		' An edge group is drawn only when the z component of the oriented normal is negative both
		' in H2 (via NP_NP_LL) and in HJK (via NP_NP_Li), and when that face has edges. PR_INSATU
		' must be 0 for drawing. The same test selects the edges collected further down.
		For KK = 1 To NP_L
			
			
			If H2(NP_NP_LL(KK), 3) < 0 And HJK(NP_NP_Li(KK), 3) < 0 And NOL_L_MAX(NP_NP_Li(KK)) > 0 Then
				For LL = 1 To NOL_L_MAX(KK)
					KK0 = NOL_L(KK, LL)
					pt1 = L1_L(KK0)
					pt2 = L2_L(KK0)
					X1 = SXC_L(pt1, 1) : Y1 = SXC_L(pt1, 2) : Z1 = SXC_L(pt1, 3)
					X2 = SXC_L(pt2, 1) : Y2 = SXC_L(pt2, 2) : Z2 = SXC_L(pt2, 3)
					If PR_INSATU = 0 Then
						Obj.DrawLine(Pens.Blue, C_X + X1, C_Y + Y1, C_X + X2, C_Y + Y2)
					End If
				Next LL
			End If
		Next KK
		
		
		' A_CHK 2 draws either two segments from the A points 0 and 1 to the CC point, when C_CHK
		' is 1, or one segment joining A points 0 and 1. A_CHK 3 joins A points 2 and 1.
		If CARLSBAD = 1 Then
			For KK = 1 To NP_L
				
				If A_CHK(KK) = 2 Then
					If C_CHK(KK) = 1 Then
						Obj.DrawLine(Pens.Blue, C_X + A_X(KK, 0), C_Y + A_Y(KK, 0), C_X + CC_X(KK), C_Y + CC_Y(KK))
						Obj.DrawLine(Pens.Blue, C_X + A_X(KK, 1), C_Y + A_Y(KK, 1), C_X + CC_X(KK), C_Y + CC_Y(KK))
					Else
						Obj.DrawLine(Pens.Blue, C_X + A_X(KK, 0), C_Y + A_Y(KK, 0), C_X + A_X(KK, 1), C_Y + A_Y(KK, 1))
					End If
				End If
				If A_CHK(KK) = 3 Then
					Obj.DrawLine(Pens.Blue, C_X + A_X(KK, 2), C_Y + A_Y(KK, 2), C_X + A_X(KK, 1), C_Y + A_Y(KK, 1))
				End If
				
			Next KK
		End If
		
		If CARLSBAD = 1 Then
			For KK = 1 To NP_L
				
				If A_CHK(KK) = 2 Then
					If C_CHK(KK) = 1 Then
						Obj.DrawLine(Pens.Blue, C_X + A_X(KK, 0), C_Y + A_Y(KK, 0), C_X + CC_X(KK), C_Y + CC_Y(KK))
						Obj.DrawLine(Pens.Blue, C_X + A_X(KK, 1), C_Y + A_Y(KK, 1), C_X + CC_X(KK), C_Y + CC_Y(KK))
					Else
						Obj.DrawLine(Pens.Blue, C_X + A_X(KK, 0), C_Y + A_Y(KK, 0), C_X + A_X(KK, 1), C_Y + A_Y(KK, 1))
					End If
				End If
				If A_CHK(KK) = 3 Then
					Obj.DrawLine(Pens.Blue, C_X + A_X(KK, 2), C_Y + A_Y(KK, 2), C_X + A_X(KK, 1), C_Y + A_Y(KK, 1))
				End If
				
			Next KK
		End If
		
		
		
		' Gathers edge indices from the same face selection as the drawing above. NEU1_l and
		' NEU2_l hold at most 300 entries (indices 1 to 300), so more collected edges would exceed
		' the array. NEU2_l only ever receives NP_L.
		Dim NEU1_l(300) As Integer
		Dim NEU2_l(300) As Integer
		
		anz_l_l = 0
		k_s_l = 0
		
		For KK = 1 To NP_L
			
			
			If H2(NP_NP_LL(KK), 3) < 0 And HJK(NP_NP_Li(KK), 3) < 0 And NOL_L_MAX(NP_NP_Li(KK)) > 0 Then
				For LL = 1 To NOL_L_MAX(KK)
					anz_l_l = anz_l_l + 1
					k_s_l = k_s_l + 1
					NEU1_l(anz_l_l) = NOL_L(KK, LL)
					NEU2_l(anz_l_l) = NP_L
				Next LL
			End If
		Next KK
		
		' Welds endpoints: any later edge endpoint whose squared distance to an endpoint of edge
		' LL is below EPS is renamed to that point index. This lets the steps below compare points
		' by index instead of by coordinates. The renaming changes the shared L1_L and L2_L
		' tables.
		For LL = 1 To k_s_l - 1
			k_m = NEU1_l(LL)
			l_m = L1_L(k_m)
			l_m_alt = L2_L(k_m)
			X1 = SXC_L(l_m, 1) : Y1 = SXC_L(l_m, 2) : Z1 = SXC_L(l_m, 3)
			X2 = SXC_L(l_m_alt, 1) : Y2 = SXC_L(l_m_alt, 2) : Z2 = SXC_L(l_m_alt, 3)
			' An edge shorter than √EPS is collapsed onto its first point so that it reads as
			' degenerate below.
			If (X1 - X2) ^ 2 + (Y1 - Y2) ^ 2 + (Z1 - Z2) ^ 2 < EPS Then
				L2_L(k_m) = l_m
			End If
			
			For JJ = LL + 1 To k_s_l
				K_merk = NEU1_l(JJ)
				I_merk = L1_L(K_merk)
				J_merk = L2_L(K_merk)
				
				xa = SXC_L(I_merk, 1) : ya = SXC_L(I_merk, 2) : za = SXC_L(I_merk, 3)
				xb = SXC_L(J_merk, 1) : yb = SXC_L(J_merk, 2) : zb = SXC_L(J_merk, 3)
				dreieck = EPS
				If (X1 - xa) ^ 2 + (Y1 - ya) ^ 2 + (Z1 - za) ^ 2 < dreieck Then
					L1_L(K_merk) = l_m
				End If
				If (X2 - xa) ^ 2 + (Y2 - ya) ^ 2 + (Z2 - za) ^ 2 < dreieck Then
					L1_L(K_merk) = l_m_alt
				End If
				If (X1 - xb) ^ 2 + (Y1 - yb) ^ 2 + (Z1 - zb) ^ 2 < dreieck Then
					L2_L(K_merk) = l_m
				End If
				If (X2 - xb) ^ 2 + (Y2 - yb) ^ 2 + (Z2 - zb) ^ 2 < dreieck Then
					L2_L(K_merk) = l_m_alt
				End If
				
			Next JJ
		Next LL
		
		' NEU3_l marks edges to drop. An edge whose two endpoints have the same index is marked.
		' Of two collinear edges that share an endpoint index, the shorter one is marked.
		Dim NEU3_l(300) As Integer
		For LL = 1 To k_s_l
			NEU3_l(LL) = 0
		Next LL
		For LL = 1 To k_s_l - 1
			
			If NEU3_l(LL) = 0 Then
				
				k_m = NEU1_l(LL)
				l_m = L1_L(k_m)
				l_m_alt = L2_L(k_m)
				If l_m = l_m_alt Then
					NEU3_l(LL) = 1
				End If
				X1 = SXC_L(l_m, 1) : Y1 = SXC_L(l_m, 2) : Z1 = SXC_L(l_m, 3)
				X2 = SXC_L(l_m_alt, 1) : Y2 = SXC_L(l_m_alt, 2) : Z2 = SXC_L(l_m_alt, 3)
				ABST = Math.Sqrt((X1 - X2) ^ 2 + (Y1 - Y2) ^ 2 + (Z1 - Z2) ^ 2)
				If ABST <> 0 Then
					xkej = (X1 - X2) / ABST : ykej = (Y1 - Y2) / ABST : zkej = (Z1 - Z2) / ABST
				End If
				
				For JJ = LL + 1 To k_s_l
					If NEU3_l(JJ) = 0 Then
						K_merk = NEU1_l(JJ)
						I_merk = L1_L(K_merk)
						J_merk = L2_L(K_merk)
						If I_merk = J_merk Then
							NEU3_l(JJ) = 1
						End If
						xa = SXC_L(I_merk, 1) : ya = SXC_L(I_merk, 2) : za = SXC_L(I_merk, 3)
						xb = SXC_L(J_merk, 1) : yb = SXC_L(J_merk, 2) : zb = SXC_L(J_merk, 3)
						ABST2 = Math.Sqrt((xa - xb) ^ 2 + (ya - yb) ^ 2 + (za - zb) ^ 2)
						If ABST2 <> 0 Then
							Tx = (xa - xb) / ABST2 : Ty = (ya - yb) / ABST2 : tz = (za - zb) / ABST2
						End If
						
						
						' Two unit direction vectors are treated as parallel when the ratio of
						' their x components matches the ratios of their y and z components within
						' EPS. Because of these ratios, opposite directions also pass, with ratio
						' −1.
						If (xkej / Tx - ykej / Ty) ^ 2 < EPS And (xkej / Tx - zkej / tz) ^ 2 < EPS Then
							If l_m = I_merk Or l_m = J_merk Or l_m_alt = I_merk Or l_m_alt = J_merk Then
								pt1 = (X1 - X2) ^ 2 + (Y1 - Y2) ^ 2 + (Z1 - Z2) ^ 2
								pt2 = (xa - xb) ^ 2 + (ya - yb) ^ 2 + (za - zb) ^ 2
								
								
								' Squared lengths decide which edge is kept: the longer one
								' survives, and equal lengths leave both.
								If pt1 > pt2 Then
									NEU3_l(JJ) = 1
								End If
								If pt1 < pt2 Then
									NEU3_l(LL) = 1
								End If
							End If
						End If
					End If
				Next JJ
			End If
		Next LL
		
		
		' Compacts the unmarked edges to the front and shrinks k_s_l. Example: marks 0, 1, 0 leave
		' k_s_l = 2, holding the old first and third entries.
		Dim NEU11_l(300) As Integer
		Dim NEU22_l(300) As Integer
		For LL = 1 To k_s_l
			NEU11_l(LL) = NEU1_l(LL)
			NEU22_l(LL) = NEU2_l(LL)
		Next LL
		anz_l_l = 0
		For LL = 1 To k_s_l
			If NEU3_l(LL) = 0 Then
				anz_l_l = anz_l_l + 1
				NEU1_l(anz_l_l) = NEU11_l(LL)
				NEU2_l(anz_l_l) = NEU22_l(LL)
			End If
		Next LL
		k_s_l = anz_l_l
		
		' For each face, LINK_MEM_1 lists the surviving edges that appear in that face's NOL_L_i
		' list, and merk2 holds the count. A face index must stay at or below 150, and a list at
		' or below 1000 entries.
		Dim LINK_MEM_1(150, 1000) As Integer
		Dim LINK_MEM_2(150, 1000) As Integer
		Dim merk2(150) As Integer
		For KK = 1 To NP
			merk2(KK) = 0
			For LL = 1 To k_s_l
				For ij = 1 To NOL_L_MAX_i(KK)
					If NOL_L_i(KK, ij) = NEU1_l(LL) Then
						merk2(KK) = merk2(KK) + 1
						LINK_MEM_1(KK, merk2(KK)) = NEU1_l(LL)
					End If
				Next ij
			Next LL
		Next KK
		
		
		' In faces with more than two edges, a later edge with the same endpoint pair as an
		' earlier one, in either order, is flagged in LINK_MEM_2. The next loop compacts those
		' flagged edges away.
		For KK = 1 To NP
			If merk2(KK) > 2 Then
				For LL = 1 To merk2(KK) - 1
					k_m = LINK_MEM_1(KK, LL)
					l_m = L1_L(k_m)
					l_m_alt = L2_L(k_m)
					
					For JJ = LL + 1 To merk2(KK)
						K_merk = LINK_MEM_1(KK, JJ)
						I_merk = L1_L(K_merk)
						J_merk = L2_L(K_merk)
						If l_m = I_merk And l_m_alt = J_merk Then
							LINK_MEM_2(KK, JJ) = 1
						End If
						If l_m_alt = I_merk And l_m = J_merk Then
							LINK_MEM_2(KK, JJ) = 1
						End If
						
					Next JJ
				Next LL
			End If
		Next KK
		Dim LINK_MEM_11(150, 1000) As Integer
		For KK = 1 To NP
			For LL = 1 To merk2(KK)
				LINK_MEM_11(KK, LL) = LINK_MEM_1(KK, LL)
			Next LL
			anz_l_l = 0
			For LL = 1 To merk2(KK)
				If LINK_MEM_2(KK, LL) = 0 Then
					anz_l_l = anz_l_l + 1
					LINK_MEM_1(KK, anz_l_l) = LINK_MEM_11(KK, LL)
				End If
			Next LL
			merk2(KK) = anz_l_l
		Next KK
		' poly has indices 0 to 100, so a traced outline may use CN_MEM up to index 100. cn_block
		' is indexed by point number and cn_block_mem by position in LINK_MEM_1; both are cleared
		' only up to 800.
		Dim poly(100) As System.Drawing.Point
		Dim cn_block(1000) As Integer
		Dim cn_block_mem(1000) As Integer
		Dim LINK_MEM_3(150, 1000) As Integer
		For KK = 1 To NP
			If merk2(KK) > 2 Then
				For LK = 1 To 800
					cn_block(LK) = 0
				Next LK
				For LK = 1 To 800
					cn_block_mem(LK) = 0
				Next LK
				For anz_l_l = 1 To NP
					For LK = 1 To 800
						LINK_MEM_3(anz_l_l, LK) = 0
					Next LK
				Next anz_l_l
				' dreieck = 4 compares squared distances, so the tracing below joins points lying
				' within 2 units of each other in model coordinates.
				dreieck = 4
				k_m = LINK_MEM_1(KK, 1)
				start_cn = k_m
				LINK_MEM_3(KK, k_m) = 1
				l_m = L1_L(k_m)
				l_m_alt = L2_L(k_m)
				xs1 = SXC_L(l_m, 1)
				ys1 = SXC_L(l_m, 2)
				zs1 = SXC_L(l_m, 3)
				xs2 = SXC_L(l_m_alt, 1)
				ys2 = SXC_L(l_m_alt, 2)
				zs2 = SXC_L(l_m_alt, 3)
				' The chain starts as the first edge's two points. CN_MEM(nnext − 1) is always the
				' current chain end, and cn_block marks points already used so the chain cannot
				' step back onto them.
				CN_MEM(0) = L1_L(k_m)
				CN_MEM(1) = L2_L(k_m)
				nnext = 2
				cn_block(CN_MEM(1)) = 1
				cn_block_mem(1) = 1
				nn = 0
				' Each pass scans the unused edges for one that touches the chain end. The loop
				' stops after at most merk2² + 1 passes; for example, merk2 = 4 allows 17.
				Do
					For LK = 2 To merk2(KK)
						I_merk = CN_MEM(nnext - 1)
						xa = SXC_L(I_merk, 1)
						ya = SXC_L(I_merk, 2)
						za = SXC_L(I_merk, 3)
						'ABGEBRUCHEN, WENN ALLE ELEMENTE DA
						If cn_block_mem(LK) = 0 Then
							k_m = LINK_MEM_1(KK, LK)
							l_m = L1_L(k_m)
							l_m_alt = L2_L(k_m)
							X1 = SXC_L(l_m, 1)
							Y1 = SXC_L(l_m, 2)
							Z1 = SXC_L(l_m, 3)
							X2 = SXC_L(l_m_alt, 1)
							Y2 = SXC_L(l_m_alt, 2)
							Z2 = SXC_L(l_m_alt, 3)
							'ANFANG
							If cn_block(l_m_alt) = 0 And (X1 - xa) ^ 2 + (Y1 - ya) ^ 2 + (Z1 - za) ^ 2 < dreieck Then
								CN_MEM(nnext) = l_m_alt
								nnext = nnext + 1
								'ANFANG=ENDE WENNS PASST
								If (xs2 - X2) ^ 2 + (ys2 - Y2) ^ 2 + (zs2 - Z2) ^ 2 < dreieck And nnext > 3 Then
									CN_MEM(0) = L2_L(start_cn)
									cn_block(CN_MEM(0)) = 1
									Exit Do
								Else
									cn_block(l_m) = 1
									cn_block(l_m_alt) = 1
									cn_block_mem(LK) = 1
									LINK_MEM_3(KK, k_m) = 1
									' Exit For restarts the scan from the new chain end rather
									' than continuing with the old one.
									Exit For
								End If
							Else
								'ANFANG ENDE
								If cn_block(l_m) = 0 And (X2 - xa) ^ 2 + (Y2 - ya) ^ 2 + (Z2 - za) ^ 2 < dreieck Then
									CN_MEM(nnext) = l_m
									nnext = nnext + 1
									If (xs2 - X1) ^ 2 + (ys2 - Y1) ^ 2 + (zs2 - Z1) ^ 2 < dreieck And nnext > 3 Then
										CN_MEM(0) = L2_L(start_cn)
										cn_block(CN_MEM(0)) = 1
										Exit Do
									Else
										cn_block(l_m) = 1
										cn_block(l_m_alt) = 1
										cn_block_mem(LK) = 1
										LINK_MEM_3(KK, k_m) = 1
										Exit For
									End If
								End If
							End If
						End If
					Next LK
					' xa still holds the chain end that was read before any append in this pass.
					' Reaching the start edge's first point also counts as closed.
					If (xs1 - xa) ^ 2 + (ys1 - ya) ^ 2 + (zs1 - za) ^ 2 < dreieck Then
						cn_block(CN_MEM(0)) = 1
						Exit Do
					End If
					' Stops once the outline is closed, or once the chain holds more points than
					' the face has edges.
					If cn_block(CN_MEM(0)) = 1 OrElse nnext > merk2(KK) Then
						Exit Do
					End If
					nn = nn + 1
				Loop Until nn > merk2(KK) ^ 2
				
				' nnext now indexes the last stored point. Only closed chains with more than three
				' stored points are drawn.
				nnext = nnext - 1
				If cn_block(CN_MEM(0)) = 1 And nnext > 2 Then
					
					For anz_l_l = 0 To nnext
						l_m_alt = CN_MEM(anz_l_l)
						xb = SXC_L(l_m_alt, 1)
						yb = SXC_L(l_m_alt, 2)
						poly(anz_l_l).X = C_X + xb
						poly(anz_l_l).Y = C_Y + yb
					Next anz_l_l
					' Truncating to nnext entries drops the last appended point, which lies within
					' tolerance of a point already in the chain. The array is restored to 101
					' entries afterwards so the next face can write up to index 100.
					ReDim Preserve poly(nnext - 1)
					' The white fill paints over anything already drawn inside the outline, and
					' the blue outline is then drawn on top.
					Obj.FillPolygon(Brushes.White, poly, System.Drawing.Drawing2D.FillMode.Winding)
					Obj.DrawPolygon(Pens.Blue, poly)
					ReDim Preserve poly(100)
				End If
				
				' Up to five more outlines per face are traced from edges that the first outline
				' left unused. cn_block_mem and LINK_MEM_3 are kept, so used edges stay excluded,
				' while cn_block is cleared.
				For JJ = 1 To 5
					
					For LK = 1 To 800
						cn_block(LK) = 0
					Next LK
					
					' Among the unused edges, the one with the smallest edge index becomes the new
					' start, with 99999 as the starting minimum. If no unused edge remains, l_mop
					' stays 0 and this round draws nothing.
					k_m = 99999
					l_mop = 0
					For LK = 1 To merk2(KK)
						If cn_block_mem(LK) = 0 And LINK_MEM_3(KK, LINK_MEM_1(KK, LK)) = 0 Then
							l_mop = 1
							If k_m > LINK_MEM_1(KK, LK) Then
								start_x = LK
								k_m = LINK_MEM_1(KK, LK)
							End If
						End If
					Next LK
					start_cn = k_m
					
					If l_mop > 0 And k_m <> 99999 Then
						
						LINK_MEM_3(KK, k_m) = 1
						
						l_m = L1_L(k_m)
						l_m_alt = L2_L(k_m)
						xs1 = SXC_L(l_m, 1)
						ys1 = SXC_L(l_m, 2)
						zs1 = SXC_L(l_m, 3)
						xs2 = SXC_L(l_m_alt, 1)
						ys2 = SXC_L(l_m_alt, 2)
						zs2 = SXC_L(l_m_alt, 3)
						
						
						CN_MEM(0) = L1_L(k_m)
						CN_MEM(1) = L2_L(k_m)
						nnext = 2
						cn_block(CN_MEM(1)) = 1
						cn_block_mem(start_x) = 1
						nn = 0
						
						Do
							' The scan begins at position 1 here because the start edge's own
							' position, start_x, is already marked in cn_block_mem.
							For LK = 1 To merk2(KK)
								I_merk = CN_MEM(nnext - 1)
								xa = SXC_L(I_merk, 1)
								ya = SXC_L(I_merk, 2)
								za = SXC_L(I_merk, 3)
								
								If cn_block_mem(LK) = 0 Then
									
									
									k_m = LINK_MEM_1(KK, LK)
									l_m = L1_L(k_m)
									l_m_alt = L2_L(k_m)
									
									X1 = SXC_L(l_m, 1)
									Y1 = SXC_L(l_m, 2)
									Z1 = SXC_L(l_m, 3)
									X2 = SXC_L(l_m_alt, 1)
									Y2 = SXC_L(l_m_alt, 2)
									Z2 = SXC_L(l_m_alt, 3)
									
									
									If cn_block(l_m_alt) = 0 And (X1 - xa) ^ 2 + (Y1 - ya) ^ 2 + (Z1 - za) ^ 2 < dreieck Then
										CN_MEM(nnext) = l_m_alt
										nnext = nnext + 1
										'ANFANG=ENDE WENNS PASST
										If (xs2 - X2) ^ 2 + (ys2 - Y2) ^ 2 + (zs2 - Z2) ^ 2 < dreieck And nnext > 3 Then
											CN_MEM(0) = L2_L(start_cn)
											cn_block(CN_MEM(0)) = 1
											Exit Do
										Else
											cn_block(l_m) = 1
											cn_block(l_m_alt) = 1
											cn_block_mem(LK) = 1
											LINK_MEM_3(KK, k_m) = 1
											Exit For
										End If
									Else
										'ANFANG ENDE
										If cn_block(l_m) = 0 And (X2 - xa) ^ 2 + (Y2 - ya) ^ 2 + (Z2 - za) ^ 2 < dreieck Then
											CN_MEM(nnext) = l_m
											nnext = nnext + 1
											'GENAU GENUG CHECKEN
											If (xs2 - X1) ^ 2 + (ys2 - Y1) ^ 2 + (zs2 - Z1) ^ 2 < dreieck And nnext > 3 Then
												CN_MEM(0) = L2_L(start_cn)
												cn_block(CN_MEM(0)) = 1
												Exit Do
											Else
												cn_block(l_m) = 1
												cn_block(l_m_alt) = 1
												cn_block_mem(LK) = 1
												LINK_MEM_3(KK, k_m) = 1
												Exit For
											End If
										End If
									End If
								End If
							Next LK
							If (xs1 - xa) ^ 2 + (ys1 - ya) ^ 2 + (zs1 - za) ^ 2 < dreieck Then
								cn_block(CN_MEM(0)) = 1
								Exit Do
							End If
							If cn_block(CN_MEM(0)) = 1 OrElse nnext > merk2(KK) Then
								Exit Do
							End If
							nn = nn + 1
						Loop Until nn > merk2(KK) ^ 2
						
						' The drawing rules match the first outline: it must be closed with more
						' than three stored points, and the last appended point is dropped.
						nnext = nnext - 1
						If cn_block(CN_MEM(0)) = 1 And nnext > 2 Then
							
							
							For anz_l_l = 0 To nnext
								l_m_alt = CN_MEM(anz_l_l)
								xb = SXC_L(l_m_alt, 1)
								yb = SXC_L(l_m_alt, 2)
								poly(anz_l_l).X = C_X + xb
								poly(anz_l_l).Y = C_Y + yb
							Next anz_l_l
							ReDim Preserve poly(nnext - 1)
							Obj.FillPolygon(Brushes.White, poly, System.Drawing.Drawing2D.FillMode.Winding)
							Obj.DrawPolygon(Pens.Blue, poly)
							ReDim Preserve poly(100)
							
						End If
						
					End If
					
				Next JJ
			End If
		Next KK
	End Sub
End Class
