' Finds the faces whose plane is parallel to a reference plane through three points and whose
' normal points the same way relative to the origin. The three point numbers come from TextBox2,
' TextBox3 and TextBox4, and their coordinates come from XC. For each face k from 1 to NP, a
' normal is built from two edges taken from NOL, L1 and L2, with the shared vertex stored in H1
' and the normal in H2. Both normals go through the same orient-then-normalize steps, and matching
' face numbers are written to TextBox5.
Partial Public Class Form1
    Inherits Form

    Public Sub NPSearch()
        Dim Xs1, Ys1, Zs1, Xs2, Ys2, Zs2, X12, Y12, Z12, VX, VY, VZ, VVE, DXC, DXC9, r As Double
        Dim XBL, L, LB, M, MB, NPK, NPI As Integer
        ' X1 through Z2 are not declared locally, so these writes change values outside the
        ' method, and the face loop overwrites them again.
        X1 = XC(CInt(TextBox2.Text), 1)
        Y1 = XC(CInt(TextBox2.Text), 2)
        Z1 = XC(CInt(TextBox2.Text), 3)
        X2 = XC(CInt(TextBox3.Text), 1)
        Y2 = XC(CInt(TextBox3.Text), 2)
        Z2 = XC(CInt(TextBox3.Text), 3)

        Xs1 = XC(CInt(TextBox3.Text), 1)
        Ys1 = XC(CInt(TextBox3.Text), 2)
        Zs1 = XC(CInt(TextBox3.Text), 3)
        Xs2 = XC(CInt(TextBox4.Text), 1)
        Ys2 = XC(CInt(TextBox4.Text), 2)
        Zs2 = XC(CInt(TextBox4.Text), 3)

        X12 = X2
        Y12 = Y2
        Z12 = Z2
        ' This is the cross product (A - B) x (C - B), where B is the point from TextBox3. That
        ' point is kept in X12..Z12 for the orientation test.
        VX = (Y1 - Y2) * (Zs2 - Zs1) - (Z1 - Z2) * (Ys2 - Ys1)
        VY = (Z1 - Z2) * (Xs2 - Xs1) - (X1 - X2) * (Zs2 - Zs1)
        VZ = (X1 - X2) * (Ys2 - Ys1) - (Y1 - Y2) * (Xs2 - Xs1)

        ' The divisor is clamped to at least 1, so only vectors longer than 100 are shrunk, and
        ' they are shrunk to length 100. For example, (0, 0, 250) becomes (0, 0, 100).
        VVE = Math.Sqrt(VX ^ 2 + VY ^ 2 + VZ ^ 2) / 100

        If VVE < 1 Then VVE = 1
        VX = VX / VVE
        VY = VY / VVE
        VZ = VZ / VVE
        ' DXC minus DXC9 equals four times the dot product of the reference point with V, so the
        ' comparison tests the sign of that dot product.
        DXC = (X12 + VX) ^ 2 + (Y12 + VY) ^ 2 + (Z12 + VZ) ^ 2
        DXC9 = (X12 - VX) ^ 2 + (Y12 - VY) ^ 2 + (Z12 - VZ) ^ 2

        ' Flips the normal so it points away from the origin as seen from the reference point.
        ' When the plane passes through the origin, the first nonzero component is made positive.
        ' Faces get the same test, so faces pointing the opposite way do not match.
        If DXC < DXC9 Or (DXC = DXC9 And (VX < 0 Or (VX = 0 And (VY < 0 Or (VY = 0 And VZ < 0))))) Then
            VZ = -VZ
            VY = -VY
            VX = -VX
        End If

        ' Dividing by the magnitude of the first nonzero component makes that component +1 or -1
        ' and removes any dependence on length. For example, (2, -4, 6) becomes (1, -2, 3).
        VVE = Math.Abs(VX)
        If VVE <> 0 Then
            VX = VX / VVE
            VY = VY / VVE
            VZ = VZ / VVE
        Else
            VVE = Math.Abs(VY)
            If VVE <> 0 Then
                VX = 0
                VY = VY / VVE
                VZ = VZ / VVE
            Else
                VVE = Math.Abs(VZ)
                VX = 0
                VY = 0
                VZ = VZ / VVE
            End If
        End If

        ' If x was tiny next to y, dividing by x leaves y above 100000. In that case x is treated
        ' as zero and the vector is rescaled by y instead.
        If Math.Abs(VX) = 1 And Math.Abs(VY) > 100000 Then
            VVE = Math.Abs(VY)
            VX = 0
            VY = VY / VVE
            VZ = VZ / VVE
        End If

        ' Each component's squared difference must stay below r, so components must agree to
        ' within about 0.0316.
        r = 0.001
        TextBox5.Text = ""
        For NPK = 1 To NP
            XBL = NOL(NPK, 1)
            L = L1(XBL)
            LB = L2(XBL)
            X1 = XC(L, 1)
            Y1 = XC(L, 2)
            Z1 = XC(L, 3)
            X2 = XC(LB, 1)
            Y2 = XC(LB, 2)
            Z2 = XC(LB, 3)
            ' Edges 2 and 3 are searched for one that shares an endpoint with edge 1, and the
            ' first match wins. If neither shares one, this face's H1 and H2 keep their earlier
            ' values.
            For NPI = 2 To 3
                XBL = NOL(NPK, NPI)
                M = L1(XBL)
                MB = L2(XBL)

                Xs1 = XC(M, 1)
                Ys1 = XC(M, 2)
                Zs1 = XC(M, 3)
                Xs2 = XC(MB, 1)
                Ys2 = XC(MB, 2)
                Zs2 = XC(MB, 3)
                ' In all four cases both edge vectors point away from the shared vertex, so the
                ' endpoint order stored in L1 and L2 does not flip the normal.
                If L = M Then
                    H1(NPK, 1) = X1
                    H1(NPK, 2) = Y1
                    H1(NPK, 3) = Z1
                    H2(NPK, 1) = (Y2 - Y1) * (Zs2 - Zs1) - (Z2 - Z1) * (Ys2 - Ys1)
                    H2(NPK, 2) = (Z2 - Z1) * (Xs2 - Xs1) - (X2 - X1) * (Zs2 - Zs1)
                    H2(NPK, 3) = (X2 - X1) * (Ys2 - Ys1) - (Y2 - Y1) * (Xs2 - Xs1)
                    Exit For
                End If

                If LB = M Then
                    H1(NPK, 1) = X2
                    H1(NPK, 2) = Y2
                    H1(NPK, 3) = Z2
                    H2(NPK, 1) = (Y1 - Y2) * (Zs2 - Zs1) - (Z1 - Z2) * (Ys2 - Ys1)
                    H2(NPK, 2) = (Z1 - Z2) * (Xs2 - Xs1) - (X1 - X2) * (Zs2 - Zs1)
                    H2(NPK, 3) = (X1 - X2) * (Ys2 - Ys1) - (Y1 - Y2) * (Xs2 - Xs1)
                    Exit For
                End If

                If L = MB Then
                    H1(NPK, 1) = X1
                    H1(NPK, 2) = Y1
                    H1(NPK, 3) = Z1
                    H2(NPK, 1) = (Y2 - Y1) * (Zs1 - Zs2) - (Z2 - Z1) * (Ys1 - Ys2)
                    H2(NPK, 2) = (Z2 - Z1) * (Xs1 - Xs2) - (X2 - X1) * (Zs1 - Zs2)
                    H2(NPK, 3) = (X2 - X1) * (Ys1 - Ys2) - (Y2 - Y1) * (Xs1 - Xs2)
                    Exit For
                End If

                If LB = MB Then
                    H1(NPK, 1) = X2
                    H1(NPK, 2) = Y2
                    H1(NPK, 3) = Z2
                    H2(NPK, 1) = (Y1 - Y2) * (Zs1 - Zs2) - (Z1 - Z2) * (Ys1 - Ys2)
                    H2(NPK, 2) = (Z1 - Z2) * (Xs1 - Xs2) - (X1 - X2) * (Zs1 - Zs2)
                    H2(NPK, 3) = (X1 - X2) * (Ys1 - Ys2) - (Y1 - Y2) * (Xs1 - Xs2)
                    Exit For
                End If
            Next

            ' The face normal goes through the reference normal's steps in the same order.
            ' Changing one copy without the other breaks matching.
            VVE = Math.Sqrt(H2(NPK, 1) ^ 2 + H2(NPK, 2) ^ 2 + H2(NPK, 3) ^ 2) / 100
            If VVE < 1 Then VVE = 1
            H2(NPK, 1) = H2(NPK, 1) / VVE
            H2(NPK, 2) = H2(NPK, 2) / VVE
            H2(NPK, 3) = H2(NPK, 3) / VVE

            DXC = (H1(NPK, 1) + H2(NPK, 1)) ^ 2 + (H1(NPK, 2) + H2(NPK, 2)) ^ 2 + (H1(NPK, 3) + H2(NPK, 3)) ^ 2
            DXC9 = (H1(NPK, 1) - H2(NPK, 1)) ^ 2 + (H1(NPK, 2) - H2(NPK, 2)) ^ 2 + (H1(NPK, 3) - H2(NPK, 3)) ^ 2

            If DXC < DXC9 Or (DXC = DXC9 And (H2(NPK, 1) < 0 Or (H2(NPK, 1) = 0 And (H2(NPK, 2) < 0 Or (H2(NPK, 2) = 0 And H2(NPK, 3) < 0))))) Then
                H2(NPK, 3) = -H2(NPK, 3)
                H2(NPK, 2) = -H2(NPK, 2)
                H2(NPK, 1) = -H2(NPK, 1)
            End If

            VVE = Math.Abs(H2(NPK, 1))
            If VVE <> 0 Then
                H2(NPK, 1) = H2(NPK, 1) / VVE
                H2(NPK, 2) = H2(NPK, 2) / VVE
                H2(NPK, 3) = H2(NPK, 3) / VVE
            Else
                VVE = Math.Abs(H2(NPK, 2))
                If VVE <> 0 Then
                    H2(NPK, 1) = 0
                    H2(NPK, 2) = H2(NPK, 2) / VVE
                    H2(NPK, 3) = H2(NPK, 3) / VVE
                Else
                    VVE = Math.Abs(H2(NPK, 3))
                    H2(NPK, 1) = 0
                    H2(NPK, 2) = 0
                    H2(NPK, 3) = H2(NPK, 3) / VVE
                End If
            End If

            If Math.Abs(H2(NPK, 1)) = 1 And Math.Abs(H2(NPK, 2)) > 100000 Then
                VVE = Math.Abs(H2(NPK, 2))
                H2(NPK, 1) = 0
                H2(NPK, 2) = H2(NPK, 2) / VVE
                H2(NPK, 3) = H2(NPK, 3) / VVE
            End If
            ' A match appends "[k]", so for example matching faces 3 and 7 produce "[3][7]".
            If ((VX - H2(NPK, 1)) ^ 2 < r) And ((VY - H2(NPK, 2)) ^ 2 < r) And ((VZ - H2(NPK, 3)) ^ 2 < r) Then TextBox5.Text = TextBox5.Text + "[" & CStr(NPK) & "]"

        Next NPK

        ' This runs only after every face has been checked and TextBox5 holds the full list.
        display()
    End Sub

End Class
