' Draws a shape's stored edges on a Graphics surface, labels the shape with its number, and, for
' shape 1, prints the angle between its first two edges. It also works out the normal of a shape's
' plane from two edges that share a vertex. SUB_UNFOLD2 reads the ADD_SXC1 and ADD_SXC2 endpoint
' arrays and writes the ADD_XAVE, ADD_YAVE and ADD_ZAVE means. SUB_UNFOLD3 reads SXC through the
' NOL, L1 and L2 indices and writes H1 and H2. Both methods use the shared X1 to Z2 variables as
' scratch space.
Imports DAO

Partial Public Class Graphic
    Inherits System.Windows.Forms.Form

    Sub SUB_UNFOLD2(ByVal C_NP As Integer, ByVal Obj As System.Drawing.Graphics)
        '銀河形状の展開の図を描くサブルーチン

        Dim Ob As Graphics = Obj

        Dim I As Object

        ' Each edge of shape C_NP is drawn from its stored 2D endpoints, shifted by C_X and C_Y.
        ' When HANTEN is not 0, x is negated before the shift, which mirrors the drawing left to
        ' right about C_X.
        For I = 1 To NOL_MAX(C_NP) Step 1
            X1 = ADD_SXC1(C_NP, I, 1)
            Y1 = ADD_SXC1(C_NP, I, 2)
            X2 = ADD_SXC2(C_NP, I, 1)
            Y2 = ADD_SXC2(C_NP, I, 2)
            Dim MyPen As New Pen(Color.Violet, 1)
            If HANTEN = 0 Then
                Ob.DrawLine(MyPen, C_X + X1, C_Y + Y1, C_X + X2, C_Y + Y2)
            Else
                Ob.DrawLine(MyPen, C_X - X1, C_Y + Y1, C_X - X2, C_Y + Y2)
            End If
            MyPen.Dispose()
        Next I

        Dim XX(300, 150, 2) As Single

        Dim MM As Object
        Dim NN As Object
        Dim XB As Object
        Dim YB As Object
        Dim LL As Object
        Dim MA As Object
        Dim MB As Object
        Dim LLL As Object
        Dim NA As Object
        Dim NB As Object
        Dim TH As Object

        MM = C_NP
        ' The means are reset before summing. With no lines, the jump to 150 skips the division by
        ' 2*NOL_MAX, which would be zero, so the means stay 0.
        ADD_XAVE(MM) = 0
        ADD_YAVE(MM) = 0
        ADD_ZAVE(MM) = 0
        If NOL_MAX(MM) = 0 Then GoTo 150
        For I = 1 To NOL_MAX(MM) Step 1
            X1 = ADD_SXC1(MM, I, 1)
            Y1 = ADD_SXC1(MM, I, 2)
            Z1 = ADD_SXC1(MM, I, 3)
            X2 = ADD_SXC2(MM, I, 1)
            Y2 = ADD_SXC2(MM, I, 2)
            Z2 = ADD_SXC2(MM, I, 3)
            NN = NOL(MM, I)
            XB = L1(NN)
            YB = L2(NN)
            XX(XB, MM, 1) = X1
            XX(XB, MM, 2) = Y1
            XX(YB, MM, 1) = X2
            XX(YB, MM, 2) = Y2
            ' Each line adds both of its endpoints, so a vertex shared by two lines is counted
            ' twice. For example, lines (0,0)-(2,0) and (2,0)-(2,2) give an x sum of 6, and 6/4 =
            ' 1.5.
            ADD_XAVE(MM) = ADD_XAVE(MM) + X1 + X2
            ADD_YAVE(MM) = ADD_YAVE(MM) + Y1 + Y2
            ADD_ZAVE(MM) = ADD_ZAVE(MM) + Z1 + Z2
        Next I
        ADD_XAVE(MM) = ADD_XAVE(MM) / (2 * NOL_MAX(MM))
        ADD_YAVE(MM) = ADD_YAVE(MM) / (2 * NOL_MAX(MM))
        ADD_ZAVE(MM) = ADD_ZAVE(MM) / (2 * NOL_MAX(MM))
150:    Dim F As System.Drawing.Font
        F = New System.Drawing.Font("ＭＳ ゴシック", 10)
        Dim Q As Object
        Dim PX As PointF

        ' With Q = 20, the label starts 10 units left of and 5 units above the mean point.
        Q = 20
        If HANTEN = 0 Then
            PX.X = C_X + ADD_XAVE(MM) - 200 / Q
            PX.Y = C_Y + ADD_YAVE(MM) - 100 / Q
        Else
            PX.X = C_X - ADD_XAVE(MM) - 200 / Q
            PX.Y = C_Y + ADD_YAVE(MM) - 100 / Q

        End If
        Ob.DrawString(CStr(MM), F, Brushes.Violet, PX)

        For I = 1 To NOL_MAX(C_NP) Step 1
            If C_NP = 1 And I = 1 Then
                X1 = ADD_SXC1(C_NP, I, 1)
                Y1 = ADD_SXC1(C_NP, I, 2)
                X1 = X1 - ADD_SXC2(C_NP, I, 1)
                Y1 = Y1 - ADD_SXC2(C_NP, I, 2)

            End If
            If C_NP = 1 And I = 2 Then
                X2 = ADD_SXC1(C_NP, I, 1)
                Y2 = ADD_SXC1(C_NP, I, 2)
                X2 = X2 - ADD_SXC2(C_NP, I, 1)
                Y2 = Y2 - ADD_SXC2(C_NP, I, 2)


                ' After both vectors are scaled to unit length, their dot product is the cosine of
                ' the angle between them, and Acos is converted to degrees. For example, (1,0) and
                ' (0,1) give 0, which gives 90. The text is drawn at x = 0, 20 units below the
                ' label.
                LL = Math.Sqrt(X1 ^ 2 + Y1 ^ 2)
                MA = X1 / LL
                MB = Y1 / LL
                LLL = Math.Sqrt(X2 ^ 2 + Y2 ^ 2)
                NA = X2 / LLL
                NB = Y2 / LLL
                TH = System.Math.Acos(MA * NA + MB * NB) * 180 / 3.14159265
                PX.X = 0
                PX.Y = PX.Y + 20
                Ob.DrawString(CStr(TH), F, Brushes.Violet, PX)
            End If
        Next I

        F.Dispose()

    End Sub

    Sub SUB_UNFOLD3(ByVal C_NP)
        '角度決定のサブルーチン

        Dim I As Object
        Dim J As Object
        Dim XA As Object
        Dim YA As Object
        Dim XB As Object
        Dim YB As Object
        Dim XC As Object
        Dim YC As Object
        Dim ZC As Object
        Dim XD As Object
        Dim YD As Object
        Dim ZD As Object
        Dim NN As Object
        Dim LLL As Object

        J = C_NP
        NN = NOL(J, 1)
        XB = L1(NN)
        YB = L2(NN)
        X1 = SXC(XB, 1)
        Y1 = SXC(XB, 2)
        Z1 = SXC(XB, 3)
        X2 = SXC(YB, 1)
        Y2 = SXC(YB, 2)
        Z2 = SXC(YB, 3)

        For I = 2 To NOL_MAX(J) Step 1
            NN = NOL(J, I)
            XA = L1(NN)
            YA = L2(NN)
            XC = SXC(XA, 1)
            YC = SXC(XA, 2)
            ZC = SXC(XA, 3)
            XD = SXC(YA, 1)
            YD = SXC(YA, 2)
            ZD = SXC(YA, 3)

            If XB = XA Then
                H1(J, 1) = X1
                H1(J, 2) = Y1
                H1(J, 3) = Z1
                H2(J, 1) = (Y2 - Y1) * (ZD - ZC) - (Z2 - Z1) * (YD - YC)
                H2(J, 2) = (Z2 - Z1) * (XD - XC) - (X2 - X1) * (ZD - ZC)
                H2(J, 3) = (X2 - X1) * (YD - YC) - (Y2 - Y1) * (XD - XC)
                Exit For
            End If
            If YB = XA Then
                H1(J, 1) = X2
                H1(J, 2) = Y2
                H1(J, 3) = Z2
                H2(J, 1) = (Y1 - Y2) * (ZD - ZC) - (Z1 - Z2) * (YD - YC)
                H2(J, 2) = (Z1 - Z2) * (XD - XC) - (X1 - X2) * (ZD - ZC)
                H2(J, 3) = (X1 - X2) * (YD - YC) - (Y1 - Y2) * (XD - XC)
                Exit For
            End If

            If XB = YA Then
                H1(J, 1) = X1
                H1(J, 2) = Y1
                H1(J, 3) = Z1
                H2(J, 1) = (Y2 - Y1) * (ZC - ZD) - (Z2 - Z1) * (YC - YD)
                H2(J, 2) = (Z2 - Z1) * (XC - XD) - (X2 - X1) * (ZC - ZD)
                H2(J, 3) = (X2 - X1) * (YC - YD) - (Y2 - Y1) * (XC - XD)
                Exit For
            End If
            If YB = YA Then
                H1(J, 1) = X2
                H1(J, 2) = Y2
                H1(J, 3) = Z2
                H2(J, 1) = (Y1 - Y2) * (ZC - ZD) - (Z1 - Z2) * (YC - YD)
                H2(J, 2) = (Z1 - Z2) * (XC - XD) - (X1 - X2) * (ZC - ZD)
                H2(J, 3) = (X1 - X2) * (YC - YD) - (Y1 - Y2) * (XC - XD)
                Exit For
            End If
        Next I
        ' LLL is the length divided by 1000, floored at 1. So a length of 5000 is divided by 5 and
        ' becomes 1000, while a length of 400 is left unchanged.
        LLL = System.Math.Sqrt(H2(J, 1) ^ 2 + H2(J, 2) ^ 2 + H2(J, 3) ^ 2) / 1000
        If LLL < 1 Then
            LLL = 1
        End If
        H2(J, 1) = H2(J, 1) / LLL
        H2(J, 2) = H2(J, 2) / LLL
        H2(J, 3) = H2(J, 3) / LLL

        Dim AA As Object
        Dim BB As Object

        ' AA − BB equals 4 times the dot product of H1 and H2. When AA < BB, negating H2 leaves it
        ' with a non-negative dot product with H1.
        AA = (H1(J, 1) + H2(J, 1)) ^ 2 + (H1(J, 2) + H2(J, 2)) ^ 2 + (H1(J, 3) + H2(J, 3)) ^ 2
        BB = (H1(J, 1) - H2(J, 1)) ^ 2 + (H1(J, 2) - H2(J, 2)) ^ 2 + (H1(J, 3) - H2(J, 3)) ^ 2

        If AA < BB Then
            H2(J, 3) = -H2(J, 3)
            H2(J, 2) = -H2(J, 2)
            H2(J, 1) = -H2(J, 1)
        End If

    End Sub

End Class
