' Draws a P–Q chart onto a caller-supplied Graphics surface: a 2×2 unit grid with tick labels, a
' set of boundaries chosen by the form-level PQ value, and a red marker at the current point. The
' layout values IX, IY, BBX, BBY, START_X and START_Y are assigned to form-level state before any
' drawing, and the boundary helpers are only called after that. Marker coordinates are read from
' GR, mostly through Q_FROM and P_FROM. P grows upward because each P value is mapped to BBY + 2 −
' P before scaling.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class Graphic
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Draws on Obj but never disposes it, so the caller keeps ownership of the surface.
	''' </summary>
	Public Sub SUB_DRAW_PQ_GRAPH(ByVal Obj As System.Drawing.Graphics)
		' With Option Strict Off and no As clause, these are Object variables, so the arithmetic
		' on them below is late-bound; i / 2 gives a Double, such as 0.5.
		Dim i, Diameter, FONT_Size
		Dim G As System.Drawing.Graphics = Obj
		' Axis labels use this fixed 10-point font; each label is drawn at an absolute point, so
		' the layout does not adapt to the font's actual size.
		Dim TextFont As New Font("ＭＳ ゴシック", 10)
		Dim SP As System.Drawing.PointF
		SP.X = 0
		SP.Y = 0
		' Used as a line step between the two bottom label rows, not as the font size, which is
		' 10.
		FONT_Size = 12
		' This pen is disposed at the end; the stock Pens.Red and Brushes.Black used below are
		' not, since those are shared system objects.
		Dim PenBlack As Pen = New Pen(Color.Black, 1)

		' IX and IY are pixels per unit, so the 0–2 range on each axis spans 140 pixels.
		IX = 70 : IY = 70
		' BBY = 1 shifts the grid down one unit, which START_Y = -35 partly offsets, putting the
		' top edge at -35 + 70 = 35.
		BBX = 0 : BBY = 1

		' These assignments go to form-level fields, so the values remain after this call and stay
		' visible to the other members of the form.
		START_X = 40 - 10
		START_Y = -35
		' Marker size in pixels; the markers are drawn Diameter / 2 = 2 wide and 4 tall.
		Diameter = 4
		' Vertical grid lines at Q = 0, 0.5, … 2.0; for example i = 2 gives x = 30 + 1 × 70 = 100,
		' running from y = 175 (P = 0) up to y = 35 (P = 2).
		For i = 0 To 4
			G.DrawLine(PenBlack, CSng(START_X + (BBX + i / 2) * IX), START_Y + (BBY + 2) * IY, CSng(START_X + (BBX + i / 2) * IX), START_Y + BBY * IY)
		Next i
		' The Q labels are one string starting 10 px left of the axis, so whether each number
		' lines up with its tick depends on the glyph widths of the font.
		SP.X = START_X + BBX * IX - 10
		SP.Y = START_Y + (BBY + 2) * IY + 5
		G.DrawString("0.0  0.5  1.0  1.5  2.0", TextFont, Brushes.Black, SP)
		' The axis name goes one text line (12 + 5 px) below the numbers.
		SP.Y = SP.Y + FONT_Size + 5
		G.DrawString("                    [Q]", TextFont, Brushes.Black, SP)

		' Horizontal grid lines from y = 35 to y = 175 in 35 px steps, each from x = 170 to x =
		' 30.
		For i = 0 To 4
			G.DrawLine(PenBlack, START_X + (BBX + 2) * IX, CSng(START_Y + (BBY + i / 2) * IY), START_X + (BBX) * IX, CSng(START_Y + (BBY + i / 2) * IY))
			SP.X = START_X + BBX * IX - 30
			SP.Y = START_Y + (BBY + i / 2) * IY - 10
			' The label runs opposite to the loop, because screen y grows downward: i = 0 is the
			' top line, labelled "2.0", and i = 4 is the bottom line, labelled "0.0".
			G.DrawString(Format((4 - i) / 2, "0.0"), TextFont, Brushes.Black, SP)
		Next i

		' The P caption sits 25 px above the top grid line, at y = 10.
		SP.X = START_X + BBX * IX - 30
		SP.Y = START_Y + BBY * IY - 25
		G.DrawString("[P]", TextFont, Brushes.Black, SP)

		' PQ chooses which set of boundaries is drawn; values with no matching case draw only the
		' grid and the marker after End Select.
		Select Case PQ
			Case 0
				' Case 0 draws only when both the point count NP and the uppercased TITLE match;
				' otherwise it adds no boundaries here.
				If NP = 18 And VB.InStr(UCase(TITLE), "QUARTZ") > 0 Then
					Call SUB_DRAW_PQ_GRAPH0(G, 0.0, 1.0, 1.7, 1.66)
					Call SUB_DRAW_PQ_GRAPH0(G, 1.28, 1.0, 1.7, 1.66)
					Call SUB_DRAW_PQ_GRAPH0(G, 1.28, 1.0, 1.28, 2.0)
					Call SUB_DRAW_PQ_GRAPH0(G, 1.7, 1.66, 1.7, 2.0)
					Call SUB_DRAW_PQ_GRAPH0(G, 1.7, 1.66, 2.0, 1.66)
					' Screen position of the point (GR(1), GR(13)): x = 30 + CInt(GR(1) × 70 − 2)
					' and y = -35 + CInt((3 − GR(13)) × 70 − 2); for example (1.0, 1.0) gives (98,
					' 103), which is the ellipse's top-left corner.
					G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(1)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(13)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
				End If
				' The same kind of check as above, with a different NP and title keyword; if both
				' branches matched, both sets of boundaries would be drawn.
				If NP = 26 And VB.InStr(UCase(TITLE), "PYRITE") > 0 Then
					Call SUB_DRAW_PQ_GRAPH0(G, 0.0, 0.0, 0.58, 0.9)
					Call SUB_DRAW_PQ_GRAPH0(G, 0.0, 0.0, 1.73, 1.35)
					Call SUB_DRAW_PQ_GRAPH0(G, 0.58, 0.9, 1.15, 1.35)
					Call SUB_DRAW_PQ_GRAPH0(G, 1.15, 1.35, 2.0, 1.35)
					Call SUB_DRAW_PQ_GRAPH0(G, 0.58, 0.9, 2.0, 0.9)
					Call SUB_DRAW_PQ_GRAPH0(G, 0.58, 0.9, 0.58, 2.0)
					Call SUB_DRAW_PQ_GRAPH0(G, 1.73, 1.35, 1.73, 2.0)
					' Same mapping as in the first branch, but P is read from GR(15) instead of
					' GR(13).
					G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(1)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(15)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
				End If
			' Cases 1–35 each pass eight fixed coordinates to one of the helpers A–F and then mark
			' (GR(Q_FROM), GR(P_FROM)); pairs such as 4/5, 8/9, 10/11 and 33/34 use the same
			' arguments.
			Case 1
				Call SUB_DRAW_PQ_GRAPH_A(G, 0.71, 0.89, 0.97, 0.89, 1.42, 1.35, 1.42, 1.35)
				' The marker position is computed as in case 0, but the indices come from Q_FROM
				' and P_FROM instead of fixed slots.
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 2
				Call SUB_DRAW_PQ_GRAPH_A(G, 0.71, 0.89, 1.07, 0.89, 1.42, 1.35, 1.42, 1.35)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 3
				Call SUB_DRAW_PQ_GRAPH_A(G, 0.89, 0.89, 1.12, 0.89, 1.35, 1.35, 1.35, 1.35)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 4
				Call SUB_DRAW_PQ_GRAPH_A(G, 0.82, 0.89, 1.07, 0.89, 1.22, 1.35, 1.63, 1.35)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 5
				Call SUB_DRAW_PQ_GRAPH_A(G, 0.82, 0.89, 1.07, 0.89, 1.22, 1.35, 1.63, 1.35)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 6
				Call SUB_DRAW_PQ_GRAPH_A(G, 0.65, 0.82, 0.92, 0.82, 1.67, 1.63, 1.67, 1.63)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 7
				Call SUB_DRAW_PQ_GRAPH_A(G, 0.58, 0.65, 0.67, 0.65, 1.2, 1.38, 1.73, 1.67)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 8
				Call SUB_DRAW_PQ_GRAPH_A(G, 0.65, 0.89, 1.12, 0.89, 1.4, 1.35, 1.67, 1.35)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 9
				Call SUB_DRAW_PQ_GRAPH_A(G, 0.65, 0.89, 1.12, 0.89, 1.4, 1.35, 1.67, 1.35)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 10
				Call SUB_DRAW_PQ_GRAPH_A(G, 0.58, 0.89, 1.15, 0.89, 1.15, 1.35, 1.73, 1.35)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 11
				Call SUB_DRAW_PQ_GRAPH_A(G, 0.58, 0.89, 1.15, 0.89, 1.15, 1.35, 1.73, 1.35)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 12
				Call SUB_DRAW_PQ_GRAPH_A(G, 0.58, 0.72, 0.88, 0.72, 1.12, 1.42, 1.73, 1.42)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 13
				' Uses helper B instead of A; the argument layout is the same, eight coordinates
				' after the Graphics object.
				Call SUB_DRAW_PQ_GRAPH_B(G, 0.72, 0.82, 0.94, 0.82, 1.42, 1.25, 1.42, 1.63)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 14
				Call SUB_DRAW_PQ_GRAPH_A(G, 0.82, 0.96, 1.02, 0.96, 1.23, 1.16, 1.23, 1.16)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 15
				Call SUB_DRAW_PQ_GRAPH_A(G, 0.58, 0.82, 0.88, 0.82, 1.73, 1.62, 1.73, 1.62)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 16
				Call SUB_DRAW_PQ_GRAPH_C(G, 0.82, 0.77, 0.92, 0.77, 1.23, 1.025, 1.23, 1.55)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 17
				Call SUB_DRAW_PQ_GRAPH_A(G, 0.79, 0.74, 0.79, 0.95, 1.06, 1.0, 1.06, 1.24)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 18
				Call SUB_DRAW_PQ_GRAPH_A(G, 0.72, 0.67, 0.72, 0.85, 1.42, 1.31, 1.42, 1.67)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 19
				' The D helper gets its coordinates in a different order from the A calls, for
				' example the second value 1.1 is larger than the fourth value 0.825.
				Call SUB_DRAW_PQ_GRAPH_D(G, 0.86, 1.1, 0.975, 0.825, 0.86, 0.825, 1.15, 1.1)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 20
				Call SUB_DRAW_PQ_GRAPH_A(G, 0.86, 0.81, 0.86, 1.0, 1.15, 1.09, 1.15, 1.09)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 21
				Call SUB_DRAW_PQ_GRAPH_E(G, 0.79, 1.0, 0.95, 0.8, 1.07, 1.0, 1.07, 1.0)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 22
				Call SUB_DRAW_PQ_GRAPH_F(G, 0.79, 0.76, 1.19, 1.125, 1.05, 1.24, 1.19, 1.24)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 23
				Call SUB_DRAW_PQ_GRAPH_B(G, 0.82, 0.94, 1.075, 0.94, 1.23, 1.05, 1.23, 1.42)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 24
				Call SUB_DRAW_PQ_GRAPH_A(G, 0.86, 0.83, 0.86, 1.1, 1.15, 1.1, 1.15, 1.1)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 25
				Call SUB_DRAW_PQ_GRAPH_D(G, 0.7, 1.09, 1.06, 0.82, 0.85, 0.875, 1.06, 1.09)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 26
				Call SUB_DRAW_PQ_GRAPH_A(G, 0.64, 0.76, 0.775, 0.76, 0.975, 1.125, 1.29, 1.25)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 27
				Call SUB_DRAW_PQ_GRAPH_A(G, 0.71, 0.81, 1.05, 1.0, 0.95, 1.09, 1.06, 1.09)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 28
				Call SUB_DRAW_PQ_GRAPH_D(G, 0.65, 1.0, 1.05, 0.8, 0.775, 0.8, 1.3, 1.0)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 29
				Call SUB_DRAW_PQ_GRAPH_A(G, 0.77, 0.96, 1.275, 0.96, 1.225, 1.16, 1.55, 1.16)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 30
				Call SUB_DRAW_PQ_GRAPH_B(G, 0.82, 0.82, 1.04, 0.82, 1.1, 0.875, 1.1, 1.1)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 31
				Call SUB_DRAW_PQ_GRAPH_D(G, 0.94, 1.22, 1.26, 0.81, 0.94, 0.81, 1.26, 1.22)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 32
				Call SUB_DRAW_PQ_GRAPH_A(G, 0.77, 0.94, 1.05, 0.94, 1.55, 1.41, 1.55, 1.41)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 33
				Call SUB_DRAW_PQ_GRAPH_E(G, 0.82, 1.0, 1.09, 0.82, 1.09, 1.09, 1.09, 1.09)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 34
				Call SUB_DRAW_PQ_GRAPH_E(G, 0.82, 1.0, 1.09, 0.82, 1.09, 1.09, 1.09, 1.09)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)
			Case 35
				Call SUB_DRAW_PQ_GRAPH_D(G, 0.79, 1.025, 1.0, 0.76, 0.825, 0.9, 1.0, 1.27)
				G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)

		End Select
		' Runs for every PQ value, including 0 and values no case matches, so the Q_FROM/P_FROM
		' marker always appears; in cases 1–35 it is drawn at the same spot as the marker inside
		' the case.
		G.DrawEllipse(Pens.Red, START_X + CInt((BBX + GR(Q_FROM)) * IX - Diameter / 2), START_Y + CInt((BBY + 2 - GR(P_FROM)) * IY - Diameter / 2), CInt(Diameter / 2), Diameter)

		' Only the pen and font made in this method are released here.
		PenBlack.Dispose()
		TextFont.Dispose()

	End Sub
End Class
