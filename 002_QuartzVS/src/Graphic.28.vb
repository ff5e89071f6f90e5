' Transforms the edge lines of one panel, C_NP, into a layout position by working on their
' endpoint copies in ADD_SXC1 (line starts) and ADD_SXC2 (line ends). Those copies are filled from
' XYG and passed through SUB_UNFOLD3. They are then moved so the first start point sits at the
' origin, and rotated by angles taken from the components of H2(C_NP, ...). When FST_NP is 1, the
' result is only mirrored in x if the first line points the wrong way. Otherwise the panel is
' attached to neighbour NEI_NP(C_NP, C_NL) along their shared line, so that neighbour must already
' be placed. All results are written in place into the shared arrays.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System
Imports System.String
Imports System.Math
Imports System.Windows.Forms.Cursor
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports DAO

Partial Public Class Graphic
    Inherits System.Windows.Forms.Form
	
	Public Sub SUB_UNFOLD1(ByVal FST_NP As Integer, ByVal C_NP As Integer, ByVal C_NL As Integer)

		' The locals are late-bound Object values, and Option Strict Off lets them mix freely with
		' Integer and Double arithmetic.
		Dim SCL As Object
		Dim IPUNLIM As Object
		Dim II As Object
		Dim N1 As Object
		Dim N2 As Object
		Dim HXX As Object
		Dim HYY As Object
		Dim HZZ As Object
		Dim XX1, YY1, ZZ1 As Object
		Dim ANG1 As Object
		Dim CAL As Object
		Dim SAL As Object
		Dim PXX As Object
		Dim PYY As Object
		Dim MMFXMAX1 As Object
		Dim MMFYMAX1 As Object
		Dim MMFXMAX2 As Object
		Dim MMFYMAX2 As Object
		Dim MMFXMIN1 As Object
		Dim MMFYMIN1 As Object
		Dim MMFXMIN2 As Object
		Dim MMFYMIN2 As Object
		Dim ITEST As Object
		Dim JJ As Object
		Dim NN1 As Object
		Dim NN2 As Object
		Dim MM1 As Object
		Dim SS1, SS2, SS3, SS4, SS5, ALF5 As Object
		Dim HX_S_P_X1, HY_S_P_Y1, HZ_S_P_Z1 As Object
		Dim SXM As Object
		Dim SYM As Object
		Dim SS11, SS22 As Object
		' These hold a mirrored copy of each line's start and end x-y points. Because the bound is
		' 80, NOL_MAX(C_NP) must not exceed 80.
		Dim XXx(80, 2), XXy(80, 2) As Double

		' Every copied coordinate is divided by this factor, so an XYG value of 30 becomes 10.
		SCL = 3
		For IPUNLIM = 1 To NOL_MAX(C_NP)
			II = NOL(C_NP, IPUNLIM)
			N1 = L1(II)
			N2 = L2(II)
			' Slot 1 of the third index is x, slot 2 is y and slot 3 is z. That holds for both
			' arrays throughout.
			ADD_SXC1(C_NP, IPUNLIM, 1) = XYG(N1, 1) / SCL
			ADD_SXC1(C_NP, IPUNLIM, 2) = XYG(N1, 2) / SCL
			ADD_SXC1(C_NP, IPUNLIM, 3) = XYG(N1, 3) / SCL
			ADD_SXC2(C_NP, IPUNLIM, 1) = XYG(N2, 1) / SCL
			ADD_SXC2(C_NP, IPUNLIM, 2) = XYG(N2, 2) / SCL
			ADD_SXC2(C_NP, IPUNLIM, 3) = XYG(N2, 3) / SCL
		Next IPUNLIM
		' The translation below reads ADD_SXC1(C_NP, 1, ...) only after this call, so it uses
		' whatever values the call leaves.
		SUB_UNFOLD3(C_NP)
		'TRANSLATE SHELL SURFACE POINTS TO ORIGIN
		HXX = H2(C_NP, 1)
		HYY = H2(C_NP, 2)
		HZZ = H2(C_NP, 3)
		' Near-zero components are snapped to 0 so that the EPS guards below fall into their
		' fallback branches instead of dividing by tiny numbers.
		If System.Math.Abs(HXX) < EPS Then HXX = 0
		If System.Math.Abs(HYY) < EPS Then HYY = 0
		If System.Math.Abs(HZZ) < EPS Then HZZ = 0
		' After this shift, the first line's start is (0, 0, 0). The rotations below are all about
		' the origin, so that point stays at zero for the rest of the method.
		XX1 = ADD_SXC1(C_NP, 1, 1)
		YY1 = ADD_SXC1(C_NP, 1, 2)
		ZZ1 = ADD_SXC1(C_NP, 1, 3)
		For IPUNLIM = 1 To NOL_MAX(C_NP)
			ADD_SXC1(C_NP, IPUNLIM, 1) = (ADD_SXC1(C_NP, IPUNLIM, 1) - XX1)
			ADD_SXC1(C_NP, IPUNLIM, 2) = (ADD_SXC1(C_NP, IPUNLIM, 2) - YY1)
			ADD_SXC1(C_NP, IPUNLIM, 3) = (ADD_SXC1(C_NP, IPUNLIM, 3) - ZZ1)
			ADD_SXC2(C_NP, IPUNLIM, 1) = (ADD_SXC2(C_NP, IPUNLIM, 1) - XX1)
			ADD_SXC2(C_NP, IPUNLIM, 2) = (ADD_SXC2(C_NP, IPUNLIM, 2) - YY1)
			ADD_SXC2(C_NP, IPUNLIM, 3) = (ADD_SXC2(C_NP, IPUNLIM, 3) - ZZ1)
		Next IPUNLIM
		' With tan(ANG1) = -HYY/HZZ, turning (HYY, HZZ) by ANG1 gives a y part of HZZ*sin +
		' HYY*cos = 0. When HZZ is too small to divide by, a right angle (about pi/2) is used,
		' signed by -HYY.
		If System.Math.Abs(HZZ) > EPS Then
			ANG1 = System.Math.Atan(-HYY / HZZ)
		Else
			If -HYY > 0 Then
				ANG1 = 1.570796325
			Else
				ANG1 = -1.570796325
			End If
		End If
		CAL = System.Math.Cos(ANG1)
		SAL = System.Math.Sin(ANG1)
		' RELOCATE POINTS TO "Z" AXIS
		For IPUNLIM = 1 To NOL_MAX(C_NP)
			' This rotates about the x axis in the z-y plane. x is left unchanged.
			PXX = ADD_SXC1(C_NP, IPUNLIM, 3) * CAL - ADD_SXC1(C_NP, IPUNLIM, 2) * SAL
			PYY = ADD_SXC1(C_NP, IPUNLIM, 3) * SAL + ADD_SXC1(C_NP, IPUNLIM, 2) * CAL
			ADD_SXC1(C_NP, IPUNLIM, 3) = PXX
			ADD_SXC1(C_NP, IPUNLIM, 2) = PYY
			PXX = ADD_SXC2(C_NP, IPUNLIM, 3) * CAL - ADD_SXC2(C_NP, IPUNLIM, 2) * SAL
			PYY = ADD_SXC2(C_NP, IPUNLIM, 3) * SAL + ADD_SXC2(C_NP, IPUNLIM, 2) * CAL
			ADD_SXC2(C_NP, IPUNLIM, 3) = PXX
			ADD_SXC2(C_NP, IPUNLIM, 2) = PYY
		Next IPUNLIM
		' The second angle turns in the z-x plane. tan(ANG1) = -HXX / length of (HYY, HZZ). The
		' sign that suits the point set is not known yet, so both +ANG1 and -ANG1 are tried below.
		If System.Math.Sqrt(HZZ ^ 2 + HYY ^ 2) > EPS Then
			ANG1 = System.Math.Atan(-HXX / System.Math.Sqrt(HZZ ^ 2 + HYY ^ 2))
		Else
			If -HXX > 0 Then
				ANG1 = 1.570796325
			Else
				ANG1 = -1.570796325
			End If
		End If
		CAL = System.Math.Cos(ANG1)
		SAL = System.Math.Sin(ANG1)
		' ROTATE AND SELECT SMALL WARPING STRIP
		MMFXMAX1 = 0
		' The maxima start at 0 and the minima at 99999. Since the origin point is in the set,
		' starting the maxima at 0 does not widen the box. The minima rely on coordinates staying
		' below 99999.
		MMFYMAX1 = 0
		MMFXMAX2 = 0
		MMFYMAX2 = 0
		MMFXMIN1 = 99999
		MMFYMIN1 = 99999
		MMFXMIN2 = 99999
		MMFYMIN2 = 99999
		' This pass only measures: it records the bounding box of the rotated points without
		' storing them.
		For IPUNLIM = 1 To NOL_MAX(C_NP)
			PXX = ADD_SXC1(C_NP, IPUNLIM, 3) * CAL + ADD_SXC1(C_NP, IPUNLIM, 1) * SAL
			PYY = -ADD_SXC1(C_NP, IPUNLIM, 3) * SAL + ADD_SXC1(C_NP, IPUNLIM, 1) * CAL
			If MMFXMAX1 < PXX Then MMFXMAX1 = PXX
			If MMFYMAX1 < PYY Then MMFYMAX1 = PYY
			If MMFXMIN1 > PXX Then MMFXMIN1 = PXX
			If MMFYMIN1 > PYY Then MMFYMIN1 = PYY
			PXX = ADD_SXC2(C_NP, IPUNLIM, 3) * CAL + ADD_SXC2(C_NP, IPUNLIM, 1) * SAL
			PYY = -ADD_SXC2(C_NP, IPUNLIM, 3) * SAL + ADD_SXC2(C_NP, IPUNLIM, 1) * CAL
			If MMFXMAX1 < PXX Then MMFXMAX1 = PXX
			If MMFYMAX1 < PYY Then MMFYMAX1 = PYY
			If MMFXMIN1 > PXX Then MMFXMIN1 = PXX
			If MMFYMIN1 > PYY Then MMFYMIN1 = PYY
		Next IPUNLIM
		' This is the same measurement, repeated with the opposite angle.
		CAL = System.Math.Cos(-ANG1)
		SAL = System.Math.Sin(-ANG1)
		' ROTATE AND SELECT SMALL WARPING STRIP
		For IPUNLIM = 1 To NOL_MAX(C_NP)
            PXX = ADD_SXC1(C_NP, IPUNLIM, 3) * CAL + ADD_SXC1(C_NP, IPUNLIM, 1) * SAL
            PYY = -ADD_SXC1(C_NP, IPUNLIM, 3) * SAL + ADD_SXC1(C_NP, IPUNLIM, 1) * CAL
            If MMFXMAX2 < PXX Then MMFXMAX2 = PXX
			If MMFYMAX2 < PYY Then MMFYMAX2 = PYY
			If MMFXMIN2 > PXX Then MMFXMIN2 = PXX
			If MMFYMIN2 > PYY Then MMFYMIN2 = PYY

            PXX = ADD_SXC2(C_NP, IPUNLIM, 3) * CAL + ADD_SXC2(C_NP, IPUNLIM, 1) * SAL
            PYY = -ADD_SXC2(C_NP, IPUNLIM, 3) * SAL + ADD_SXC2(C_NP, IPUNLIM, 1) * CAL
            If MMFXMAX2 < PXX Then MMFXMAX2 = PXX
			If MMFYMAX2 < PYY Then MMFYMAX2 = PYY
			If MMFXMIN2 > PXX Then MMFXMIN2 = PXX
			If MMFYMIN2 > PYY Then MMFYMIN2 = PYY
		Next IPUNLIM
		'DETERMINED BEST ROTATOIN ANGLE
		If (MMFXMAX1 - MMFXMIN1) * (MMFYMAX1 - MMFYMIN1) < (MMFXMAX2 - MMFXMIN2) * (MMFYMAX2 - MMFYMIN2) Then
            ' The rotation that gives the smaller bounding-box area is kept. For example, boxes of
            ' 4x2 and 3x5 keep the first angle.
            CAL = System.Math.Cos(ANG1)
            SAL = System.Math.Sin(ANG1)
        Else
            CAL = System.Math.Cos(-ANG1)
            SAL = System.Math.Sin(-ANG1)
        End If
		' RELOCATE POINTS TO "Z" AXIS
		For IPUNLIM = 1 To NOL_MAX(C_NP)
            ' This applies the chosen z-x rotation for real. y stays as left by the earlier
            ' rotation.
            PXX = ADD_SXC1(C_NP, IPUNLIM, 3) * CAL + ADD_SXC1(C_NP, IPUNLIM, 1) * SAL
            PYY = -ADD_SXC1(C_NP, IPUNLIM, 3) * SAL + ADD_SXC1(C_NP, IPUNLIM, 1) * CAL
            ADD_SXC1(C_NP, IPUNLIM, 3) = PXX
            ADD_SXC1(C_NP, IPUNLIM, 1) = PYY

            PXX = ADD_SXC2(C_NP, IPUNLIM, 3) * CAL + ADD_SXC2(C_NP, IPUNLIM, 1) * SAL
            PYY = -ADD_SXC2(C_NP, IPUNLIM, 3) * SAL + ADD_SXC2(C_NP, IPUNLIM, 1) * CAL
            ADD_SXC2(C_NP, IPUNLIM, 3) = PXX
			ADD_SXC2(C_NP, IPUNLIM, 1) = PYY
		Next IPUNLIM

        ITEST = 0

        ' This is the orientation test for a panel with no neighbour to attach to.
        If FST_NP = 1 Then
            II = NOL(C_NP, 1)
            N1 = L1(II)
            N2 = L2(II)
            ' X1 and X2 are not declared in this method. These assignments overwrite variables
            ' held outside it, and the neighbour branch reuses those names too.
            X1 = SXC(N1, 1)
            X2 = SXC(N2, 1)
            ' With a negative third H2 component, x is mirrored when the rotated first line runs
            ' opposite to its SXC x order. Otherwise it is mirrored when the line runs the same
            ' way. Since the first start is 0, only the sign of the first end matters. For
            ' example, with H2 z = -1, SXC x 5 then 2, and a rotated end at -3, the orders match
            ' and nothing flips.
            If H2(C_NP, 3) < 0 Then
                If X1 > X2 Then
                    If ADD_SXC1(C_NP, 1, 1) < ADD_SXC2(C_NP, 1, 1) Then
                        ITEST = 1
                    End If
                Else
                    If ADD_SXC1(C_NP, 1, 1) > ADD_SXC2(C_NP, 1, 1) Then
                        ITEST = 1
                    End If
                End If
            Else
                If X1 < X2 Then
                    If ADD_SXC1(C_NP, 1, 1) < ADD_SXC2(C_NP, 1, 1) Then
                        ITEST = 1
                    End If
                Else
                    If ADD_SXC1(C_NP, 1, 1) > ADD_SXC2(C_NP, 1, 1) Then
                        ITEST = 1
                    End If
                End If
            End If
            ' Negating x for every start and end reflects the whole panel across the y-z plane.
            If ITEST = 1 Then
                For JJ = 1 To NOL_MAX(C_NP)
                    ADD_SXC1(C_NP, JJ, 1) = -(ADD_SXC1(C_NP, JJ, 1))
                    ADD_SXC2(C_NP, JJ, 1) = -(ADD_SXC2(C_NP, JJ, 1))
                Next JJ
            End If

        End If

        If FST_NP <> 1 Then
            ' NN1 is the neighbouring panel, and NN2 is that neighbour's line index for the edge
            ' it shares with C_NP. MM1 is the same edge in C_NP.
            NN1 = NEI_NP(C_NP, C_NL)
            NN2 = NEI_NL(NN1, C_NP)
            MM1 = C_NL

            ' These are the shared edge's already-placed endpoints in the neighbour. The current
            ' panel is moved so that its line MM1 lands on them.
            X1 = ADD_SXC1(NN1, NN2, 1)
            Y1 = ADD_SXC1(NN1, NN2, 2)
            Z1 = ADD_SXC1(NN1, NN2, 3)
            X2 = ADD_SXC2(NN1, NN2, 1)
            Y2 = ADD_SXC2(NN1, NN2, 2)
            Z2 = ADD_SXC2(NN1, NN2, 3)

            SS1 = ADD_SXC1(C_NP, MM1, 1)
            SS2 = ADD_SXC1(C_NP, MM1, 2)
            SS3 = ADD_SXC1(C_NP, MM1, 3)
            SS4 = ADD_SXC2(C_NP, MM1, 1)
            SS5 = ADD_SXC2(C_NP, MM1, 2)
            ALF5 = ADD_SXC2(C_NP, MM1, 3)

            ' This shifts the panel so that line MM1's start becomes the origin, ready for
            ' rotation about it.
            For IPUNLIM = 1 To NOL_MAX(C_NP)
                ADD_SXC1(C_NP, IPUNLIM, 1) = (ADD_SXC1(C_NP, IPUNLIM, 1) - SS1)
                ADD_SXC1(C_NP, IPUNLIM, 2) = (ADD_SXC1(C_NP, IPUNLIM, 2) - SS2)
                ADD_SXC1(C_NP, IPUNLIM, 3) = (ADD_SXC1(C_NP, IPUNLIM, 3) - SS3)
                ADD_SXC2(C_NP, IPUNLIM, 1) = (ADD_SXC2(C_NP, IPUNLIM, 1) - SS1)
                ADD_SXC2(C_NP, IPUNLIM, 2) = (ADD_SXC2(C_NP, IPUNLIM, 2) - SS2)
                ADD_SXC2(C_NP, IPUNLIM, 3) = (ADD_SXC2(C_NP, IPUNLIM, 3) - SS3)
            Next IPUNLIM

            ' These values are the current edge's end, placed as if its start were at the
            ' neighbour's start (X1, Y1, Z1). SS2 is then the edge's direction angle.
            HX_S_P_X1 = SS4 - SS1 + X1
            HY_S_P_Y1 = SS5 - SS2 + Y1
            HZ_S_P_Z1 = ALF5 - SS3 + Z1

            ' Atan only gives angles within plus or minus a right angle. The two edges can
            ' therefore end up pointing opposite ways, which the 180-degree test below corrects.
            ' If both differences are under EPS, a right angle is assumed.
            If Math.Abs(X2 - X1) > EPS Then
                SS1 = Math.Atan((Y2 - Y1) / (X2 - X1))
            ElseIf Math.Abs(Y2 - Y1) > EPS Then
                If Y2 - Y1 > 0 Then
                    SS1 = 1.570796325
                Else
                    SS1 = -1.570796325
                End If
            Else
                SS1 = 1.570796325
            End If

            If Math.Abs(HX_S_P_X1 - X1) > EPS Then
                SS2 = Math.Atan((HY_S_P_Y1 - Y1) / (HX_S_P_X1 - X1))
            ElseIf Math.Abs(HY_S_P_Y1 - Y1) > EPS Then
                If HY_S_P_Y1 - Y1 > 0 Then
                    SS2 = 1.570796325
                Else
                    SS2 = -1.570796325
                End If
            Else
                SS2 = 1.570796325
            End If

            ' For example, take a neighbour edge from (1, 1) to (1, 3) (SS1 about pi/2) and a
            ' current edge of direction (2, 0) (SS2 = 0). ANG1 is about pi/2, which turns (2, 0)
            ' into (0, 2). Adding (1, 1) gives (1, 3), which equals X2, Y2.
            ANG1 = -(SS2 - SS1)

            CAL = System.Math.Cos(ANG1)
            SAL = System.Math.Sin(ANG1)

            For IPUNLIM = 1 To NOL_MAX(C_NP)
                PXX = ADD_SXC1(C_NP, IPUNLIM, 1) * CAL - ADD_SXC1(C_NP, IPUNLIM, 2) * SAL
                PYY = ADD_SXC1(C_NP, IPUNLIM, 1) * SAL + ADD_SXC1(C_NP, IPUNLIM, 2) * CAL
                ADD_SXC1(C_NP, IPUNLIM, 1) = PXX
                ADD_SXC1(C_NP, IPUNLIM, 2) = PYY
                PXX = ADD_SXC2(C_NP, IPUNLIM, 1) * CAL - ADD_SXC2(C_NP, IPUNLIM, 2) * SAL
                PYY = ADD_SXC2(C_NP, IPUNLIM, 1) * SAL + ADD_SXC2(C_NP, IPUNLIM, 2) * CAL
                ADD_SXC2(C_NP, IPUNLIM, 1) = PXX
                ADD_SXC2(C_NP, IPUNLIM, 2) = PYY
            Next IPUNLIM

            ' This moves the rotated panel so that its edge start sits on the neighbour's start. z
            ' is shifted by Z1 and is not rotated.
            For IPUNLIM = 1 To NOL_MAX(C_NP)
                ADD_SXC1(C_NP, IPUNLIM, 1) = ADD_SXC1(C_NP, IPUNLIM, 1) + X1
                ADD_SXC1(C_NP, IPUNLIM, 2) = ADD_SXC1(C_NP, IPUNLIM, 2) + Y1
                ADD_SXC1(C_NP, IPUNLIM, 3) = ADD_SXC1(C_NP, IPUNLIM, 3) + Z1
                ADD_SXC2(C_NP, IPUNLIM, 1) = ADD_SXC2(C_NP, IPUNLIM, 1) + X1
                ADD_SXC2(C_NP, IPUNLIM, 2) = ADD_SXC2(C_NP, IPUNLIM, 2) + Y1
                ADD_SXC2(C_NP, IPUNLIM, 3) = ADD_SXC2(C_NP, IPUNLIM, 3) + Z1
            Next IPUNLIM

            ' If the end still misses (X2, Y2), the edge points backwards. A half turn about (X1,
            ' Y1) reverses it while keeping the start fixed.
            If Math.Abs(ADD_SXC2(C_NP, MM1, 1) - X2) > EPS Or Math.Abs(ADD_SXC2(C_NP, MM1, 2) - Y2) > EPS Then
                CAL = System.Math.Cos(3.14159265)
                SAL = System.Math.Sin(3.14159265)

                For IPUNLIM = 1 To NOL_MAX(C_NP)
                    ADD_SXC1(C_NP, IPUNLIM, 1) = ADD_SXC1(C_NP, IPUNLIM, 1) - X1
                    ADD_SXC1(C_NP, IPUNLIM, 2) = ADD_SXC1(C_NP, IPUNLIM, 2) - Y1
                    PXX = ADD_SXC1(C_NP, IPUNLIM, 1) * CAL - ADD_SXC1(C_NP, IPUNLIM, 2) * SAL
                    PYY = ADD_SXC1(C_NP, IPUNLIM, 1) * SAL + ADD_SXC1(C_NP, IPUNLIM, 2) * CAL
                    ADD_SXC1(C_NP, IPUNLIM, 1) = PXX + X1
                    ADD_SXC1(C_NP, IPUNLIM, 2) = PYY + Y1

                    ADD_SXC2(C_NP, IPUNLIM, 1) = ADD_SXC2(C_NP, IPUNLIM, 1) - X1
                    ADD_SXC2(C_NP, IPUNLIM, 2) = ADD_SXC2(C_NP, IPUNLIM, 2) - Y1

                    PXX = ADD_SXC2(C_NP, IPUNLIM, 1) * CAL - ADD_SXC2(C_NP, IPUNLIM, 2) * SAL
                    PYY = ADD_SXC2(C_NP, IPUNLIM, 1) * SAL + ADD_SXC2(C_NP, IPUNLIM, 2) * CAL
                    ADD_SXC2(C_NP, IPUNLIM, 1) = PXX + X1
                    ADD_SXC2(C_NP, IPUNLIM, 2) = PYY + Y1
                Next IPUNLIM
            End If

            ' The mirror work is done on copies so that the unmirrored placement in
            ' ADD_SXC1/ADD_SXC2 stays available for comparison.
            For IPUNLIM = 1 To NOL_MAX(C_NP)
                XXx(IPUNLIM, 1) = ADD_SXC1(C_NP, IPUNLIM, 1) - X1
                XXx(IPUNLIM, 2) = ADD_SXC1(C_NP, IPUNLIM, 2) - Y1
                XXy(IPUNLIM, 1) = ADD_SXC2(C_NP, IPUNLIM, 1) - X1
                XXy(IPUNLIM, 2) = ADD_SXC2(C_NP, IPUNLIM, 2) - Y1
            Next IPUNLIM


            ' Here the angle of the shared edge is needed. When x is degenerate, a non-positive y
            ' difference gives the negative right angle.
            If Math.Abs(X2 - X1) > EPS Then
                ANG1 = Math.Atan((Y2 - Y1) / (X2 - X1))
            ElseIf Y2 - Y1 > 0 Then
                ANG1 = 1.570796325
            Else
                ANG1 = -1.570796325
            End If

            ' Rotating by -ANG1 lays the edge along the x axis. Negating y then reflects across
            ' it. For an edge (0,0)-(1,0), the point (0.5, 2) becomes (0.5, -2).
            CAL = System.Math.Cos(-ANG1)
            SAL = System.Math.Sin(-ANG1)

            For IPUNLIM = 1 To NOL_MAX(C_NP)
                PXX = XXx(IPUNLIM, 1) * CAL - XXx(IPUNLIM, 2) * SAL
                PYY = XXx(IPUNLIM, 1) * SAL + XXx(IPUNLIM, 2) * CAL
                XXx(IPUNLIM, 1) = PXX
                XXx(IPUNLIM, 2) = -PYY

                PXX = XXy(IPUNLIM, 1) * CAL - XXy(IPUNLIM, 2) * SAL
                PYY = XXy(IPUNLIM, 1) * SAL + XXy(IPUNLIM, 2) * CAL
                XXy(IPUNLIM, 1) = PXX
                XXy(IPUNLIM, 2) = -PYY

            Next IPUNLIM

            ' Rotating back by ANG1 and adding (X1, Y1) completes a reflection across the shared
            ' edge's line.
            CAL = System.Math.Cos(ANG1)
            SAL = System.Math.Sin(ANG1)

            For IPUNLIM = 1 To NOL_MAX(C_NP)
                PXX = XXx(IPUNLIM, 1) * CAL - XXx(IPUNLIM, 2) * SAL
                PYY = XXx(IPUNLIM, 1) * SAL + XXx(IPUNLIM, 2) * CAL
                XXx(IPUNLIM, 1) = PXX + X1
                XXx(IPUNLIM, 2) = PYY + Y1

                PXX = XXy(IPUNLIM, 1) * CAL - XXy(IPUNLIM, 2) * SAL
                PYY = XXy(IPUNLIM, 1) * SAL + XXy(IPUNLIM, 2) * CAL
                XXy(IPUNLIM, 1) = PXX + X1
                XXy(IPUNLIM, 2) = PYY + Y1
            Next IPUNLIM

            ' This gives the centroid of the mirrored copy, averaged over all 2 * NOL_MAX(C_NP)
            ' endpoints.
            SXM = 0
            SYM = 0
            For IPUNLIM = 1 To NOL_MAX(C_NP)
                SXM = SXM + XXx(IPUNLIM, 1) + XXy(IPUNLIM, 1)
                SYM = SYM + XXx(IPUNLIM, 2) + XXy(IPUNLIM, 2)
            Next IPUNLIM

            SXM = SXM / (2 * NOL_MAX(C_NP))
            SYM = SYM / (2 * NOL_MAX(C_NP))

            ' Shell mid point

            SS1 = 0
            ' This gives the centroid of the unmirrored placement.
            SS2 = 0
            For IPUNLIM = 1 To NOL_MAX(C_NP)
                SS1 = SS1 + ADD_SXC1(C_NP, IPUNLIM, 1) + ADD_SXC2(C_NP, IPUNLIM, 1)
                SS2 = SS2 + ADD_SXC1(C_NP, IPUNLIM, 2) + ADD_SXC2(C_NP, IPUNLIM, 2)
            Next IPUNLIM

            SS1 = SS1 / (2 * NOL_MAX(C_NP))
            SS2 = SS2 / (2 * NOL_MAX(C_NP))

            ' Plate mid point

            SS3 = 0
            ' This gives the centroid of the neighbour NN1, using its own line count.
            SS4 = 0
            For IPUNLIM = 1 To NOL_MAX(NN1)
                SS3 = SS3 + ADD_SXC1(NN1, IPUNLIM, 1) + ADD_SXC2(NN1, IPUNLIM, 1)
                SS4 = SS4 + ADD_SXC1(NN1, IPUNLIM, 2) + ADD_SXC2(NN1, IPUNLIM, 2)
            Next IPUNLIM

            SS3 = SS3 / (2 * NOL_MAX(NN1))
            SS4 = SS4 / (2 * NOL_MAX(NN1))

            ' These are squared distances, so they compare correctly without taking a square root.
            SS11 = (SXM - SS3) ^ 2 + (SYM - SS4) ^ 2
            SS22 = (SS1 - SS3) ^ 2 + (SS2 - SS4) ^ 2

            ' The mirrored copy replaces x and y only when it lies farther from the neighbour's
            ' centroid, which puts the panel on the opposite side of the shared edge. z is not
            ' touched.
            If SS11 > SS22 Then
                For IPUNLIM = 1 To NOL_MAX(C_NP)
                    ADD_SXC1(C_NP, IPUNLIM, 1) = XXx(IPUNLIM, 1)
                    ADD_SXC1(C_NP, IPUNLIM, 2) = XXx(IPUNLIM, 2)
                    ADD_SXC2(C_NP, IPUNLIM, 1) = XXy(IPUNLIM, 1)
                    ADD_SXC2(C_NP, IPUNLIM, 2) = XXy(IPUNLIM, 2)
                Next IPUNLIM
            End If

        End If

    End Sub
End Class
