' Sums the angles, seen from point (X, Y, Z), between rays to consecutive points listed in
' CN_MEM(0) through CN_MEM(n), with coordinates read from XC. Each ray is scaled to a unit vector,
' the dot product of neighbouring rays gives the cosine of their angle, and the running total is
' returned.
Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing 'Para usar las clases de impresión
Imports System.IO 'Para poder leer y escribir archivos

Partial Public Class Graphic
    Inherits System.Windows.Forms.Form

    Public Function SUB_DRAW5_ANGL(ByVal n, ByVal X, ByVal Y, ByVal Z)

        Dim ANG180 As Object = 0
        Dim ANG As Object = 0
        ' CN_MEM(0) gives the first ray, which the loop pairs with CN_MEM(1), then CN_MEM(1) with
        ' CN_MEM(2), and so on.
        Dim dmX As Object = CN_MEM(0)
        Dim dqX As Object = XC(dmX, 1)
        Dim dqy As Object = XC(dmX, 2)
        Dim dqz As Object = XC(dmX, 3)
        Dim dabc As Object = Math.Sqrt((dqX - X) ^ 2 + (dqy - Y) ^ 2 + (dqz - Z) ^ 2)
        Dim cosX, cosY, cosZ
        If dabc <> 0 Then
            cosX = (dqX - X) / dabc : cosY = (dqy - Y) / dabc : cosZ = (dqz - Z) / dabc
        End If
        Dim CMNP, CML, CMM, CMN, CMP, CMQ, Dbc
        Dim CX, CY, CZ
        For CMM = 1 To n
            CMN = CN_MEM(CMM)
            CML = XC(CMN, 1) : CMP = XC(CMN, 2) : CMQ = XC(CMN, 3)
            Dbc = Math.Sqrt((CML - X) ^ 2 + (CMP - Y) ^ 2 + (CMQ - Z) ^ 2)
            If Dbc <> 0 Then
                CX = (CML - X) / Dbc : CY = (CMP - Y) / Dbc : CZ = (CMQ - Z) / Dbc
            End If
            If dabc <> 0 And Dbc <> 0 Then
                CMNP = cosX * CX + cosY * CY + cosZ * CZ
                ' A near-zero cosine counts as a right angle and keeps the division below away
                ' from zero.
                If CMNP ^ 2 < EPS2 Then
                    ANG = ANG + 90
                ElseIf CMNP > 0 Then
                    ' The nested roots turn the cosine into |tan|: for 0.5, (1 - 0.25) / 0.25 = 3
                    ' and its root is 1.732, whose Atan is the 60-degree angle in radians before
                    ' division by RTA.
                    ANG = ANG + (Math.Atan(Math.Sqrt(Math.Sqrt(((1 - CMNP ^ 2) / (CMNP ^ 2)) ^ 2)))) / RTA
                Else
                    ' A negative cosine means an obtuse angle, so the acute result is taken from
                    ' 180.
                    ANG = ANG + 180 - (Math.Atan(Math.Sqrt(Math.Sqrt(((1 - CMNP ^ 2) / (CMNP ^ 2)) ^ 2)))) / RTA
                End If
            End If
            ' If a point coincides with (X, Y, Z), dabc becomes 0, so that point adds no angle
            ' with either neighbour.
            cosX = CX : cosY = CY : cosZ = CZ
            dabc = Dbc
        Next CMM
        'Próxima
        SUB_DRAW5_ANGL = ANG
        Exit Function

    End Function

End Class
