' Sets the view angles in AXI(1) to AXI(5) and clears a flag when the form closes. When TWIN is 1
' and the user agrees, SUB_DRAW1_ALT_N takes two edges of entry TWIN_NP that share an endpoint and
' builds a normal vector from them. It stores that vector in H2 and the shared point in H1. It
' then turns the vector into two angles in degrees. Otherwise it sets fixed or AD-based angles.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing.Drawing2D
Partial Public Class Graphic
    Inherits System.Windows.Forms.Form
    Sub SUB_DRAW1_ALT_N()
        Dim ANSWER As Object
        Dim HENNPON As Object
        Dim AXIS3 As Object

        ANSWER = 0
        ' The question is asked only when DEMO is not 3. Otherwise ANSWER stays 0, so a twin with
        ' DEMO = 3 falls to the default angles.
        If TWIN = 1 And Not DEMO = 3 Then
            ANSWER = MsgBox("双晶面（軸）の真横から見ますか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Me.Text)
        End If

        If TWIN = 1 And ANSWER = MsgBoxResult.Yes Then
            Dim NP As Object = TWIN_NP
            ' The first edge listed for NP sets the reference endpoints (X1,Y1,Z1) and (X2,Y2,Z2).
            ' The later edges are compared against these.
            HENNPON = NOL(NP, 1)
            Dim HIKBOU1 As Object = L1(HENNPON)
            Dim HIKBOU2 As Object = L2(HENNPON)

            X1 = XC(HIKBOU1, 1)
            Y1 = XC(HIKBOU1, 2)
            Z1 = XC(HIKBOU1, 3)
            X2 = XC(HIKBOU2, 1)
            Y2 = XC(HIKBOU2, 2)
            Z2 = XC(HIKBOU2, 3)

            Dim IJ
            ' Scans the remaining edges for the first one that shares an endpoint index with the
            ' first edge. If none does, H1 and H2 for NP keep whatever they held before.
            For IJ = 2 To NOL_MAX(NP)
                HENNPON = NOL(NP, IJ)
                Dim HIKBOU11 As Object = L1(HENNPON)
                Dim HIKBOU12 As Object = L2(HENNPON)

                Dim X11 As Object = XC(HIKBOU11, 1)
                Dim Y11 As Object = XC(HIKBOU11, 2)
                Dim Z11 As Object = XC(HIKBOU11, 3)
                Dim X12 As Object = XC(HIKBOU12, 1)
                Dim Y12 As Object = XC(HIKBOU12, 2)
                Dim Z12 As Object = XC(HIKBOU12, 3)

                ' In each of the four cases, both edge vectors start at the shared endpoint. Their
                ' cross product therefore has a consistent handedness, and the shared point goes
                ' to H1.
                If HIKBOU1 = HIKBOU11 Then
                    H1(NP, 1) = X1
                    H1(NP, 2) = Y1
                    H1(NP, 3) = Z1
                    H2(NP, 1) = (Y2 - Y1) * (Z12 - Z11) - (Z2 - Z1) * (Y12 - Y11)
                    H2(NP, 2) = (Z2 - Z1) * (X12 - X11) - (X2 - X1) * (Z12 - Z11)
                    H2(NP, 3) = (X2 - X1) * (Y12 - Y11) - (Y2 - Y1) * (X12 - X11)
                    Exit For
                ElseIf HIKBOU2 = HIKBOU11 Then
                    H1(NP, 1) = X2
                    H1(NP, 2) = Y2
                    H1(NP, 3) = Z2
                    H2(NP, 1) = (Y1 - Y2) * (Z12 - Z11) - (Z1 - Z2) * (Y12 - Y11)
                    H2(NP, 2) = (Z1 - Z2) * (X12 - X11) - (X1 - X2) * (Z12 - Z11)
                    H2(NP, 3) = (X1 - X2) * (Y12 - Y11) - (Y1 - Y2) * (X12 - X11)
                    Exit For
                ElseIf HIKBOU1 = HIKBOU12 Then
                    H1(NP, 1) = X1
                    H1(NP, 2) = Y1
                    H1(NP, 3) = Z1
                    H2(NP, 1) = (Y2 - Y1) * (Z11 - Z12) - (Z2 - Z1) * (Y11 - Y12)
                    H2(NP, 2) = (Z2 - Z1) * (X11 - X12) - (X2 - X1) * (Z11 - Z12)
                    H2(NP, 3) = (X2 - X1) * (Y11 - Y12) - (Y2 - Y1) * (X11 - X12)
                    Exit For
                ElseIf HIKBOU2 = HIKBOU12 Then
                    H1(NP, 1) = X2
                    H1(NP, 2) = Y2
                    H1(NP, 3) = Z2
                    H2(NP, 1) = (Y1 - Y2) * (Z11 - Z12) - (Z1 - Z2) * (Y11 - Y12)
                    H2(NP, 2) = (Z1 - Z2) * (X11 - X12) - (X1 - X2) * (Z11 - Z12)
                    H2(NP, 3) = (X1 - X2) * (Y11 - Y12) - (Y1 - Y2) * (X11 - X12)
                    Exit For
                End If
            Next IJ

            ' Only long vectors are scaled: a length of 5000 gives B = 5, which brings it to
            ' length 1000. A length of 300 gives B = 0.3, which is raised to 1, so the vector is
            ' unchanged.
            Dim B As Object = System.Math.Sqrt(H2(NP, 1) ^ 2 + H2(NP, 2) ^ 2 + H2(NP, 3) ^ 2) / 1000
            If B < 1 Then B = 1
            H2(NP, 1) = H2(NP, 1) / B
            H2(NP, 2) = H2(NP, 2) / B
            H2(NP, 3) = H2(NP, 3) / B

            ' |H1+H2|² − |H1−H2|² equals 4·(H1·H2). So B < C means H2 points against H1, and the
            ' flip makes their dot product non-negative.
            B = (H1(NP, 1) + H2(NP, 1)) ^ 2 + (H1(NP, 2) + H2(NP, 2)) ^ 2 + (H1(NP, 3) + H2(NP, 3)) ^ 2
            Dim C As Object = (H1(NP, 1) - H2(NP, 1)) ^ 2 + (H1(NP, 2) - H2(NP, 2)) ^ 2 + (H1(NP, 3) - H2(NP, 3)) ^ 2

            If B < C Then
                H2(NP, 3) = -H2(NP, 3)
                H2(NP, 2) = -H2(NP, 2)
                H2(NP, 1) = -H2(NP, 1)
            End If

            Dim D As Object = H2(NP, 1)
            Dim E As Object = H2(NP, 2)
            Dim F As Object = H2(NP, 3)
            ' Near-zero components are snapped to 0, so tiny noise cannot swing the atan results.
            If D ^ 2 < EPS2 Then D = 0
            If E ^ 2 < EPS2 Then E = 0
            If F ^ 2 < EPS2 Then F = 0
            Dim G As Object
            ' When E is zero, the angle is fixed at ±90° by the sign of −F instead of dividing by
            ' zero.
            If E ^ 2 > EPS2 Then
                G = Math.Atan(-F / E)
            ElseIf -F > 0 Then
                G = 1.570796325
            Else
                G = -1.570796325
            End If
            AXI(1) = G * 180 / 3.14159265
            ' The tilt is taken against the length of the E–F projection, with the same ±90°
            ' fallback when that length is within EPS.
            If Math.Sqrt(F ^ 2 + E ^ 2) > EPS Then
                G = Math.Atan(-D / Math.Sqrt(F ^ 2 + E ^ 2))
            ElseIf -D > 0 Then
                G = 1.570796325
            Else
                G = -1.570796325
            End If
            AXI(3) = G * 180 / 3.14159265
            AXI(2) = 0
            AXI(4) = 90
            AXI(5) = 0
        Else
            AXI(1) = 0
            AXI(2) = 0
            ' And binds tighter than Or, so the test reads (AD4=90 And AD6=90) Or (AD4=90 And
            ' AD5=90 And AD6=120).
            If AD(4) = 90 And AD(6) = 90 Or AD(4) = 90 And AD(5) = 90 And AD(6) = 120 Then
                AXI(3) = 18.43
                AXI(4) = 9.47
            Else
                ' A zero difference formats to an empty string, which CSng cannot parse. Otherwise
                ' the value is rounded to two decimals: AD(6)=85 gives AXI(3)=23.43.
                If Format(90 - AD(6), "###.##") = "" Then
                    AXI(3) = 18.43
                Else
                    AXI(3) = CSng(Format(90 - AD(6), "###.##")) + 18.43
                End If
                AXI(4) = AXIS3 + 9.47
            End If
            AXI(5) = 0
        End If
    End Sub
    Private Sub Kantei3_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Clears the flag when the form closes.
        KAN3_EXIST = 0
    End Sub
End Class
