' Provides face operations on a point/edge model held in shared arrays: XC holds point
' coordinates, L1/L2 give each edge's end points, and NOL lists each face's edges. H2_make gives
' every face a base point H1, a normal H2 and a copy of it in VH. Button30 recomputes these, then
' moves and rotates every point so the chosen face's base point becomes the origin and its normal
' points along +Y. Button37 snaps nearly coincident points together, and the check boxes and
' Button12 set view state and redraw.
Option Explicit On

#Disable Warning BC42105 ' Function doesn't return a value on all code paths

Imports System.Math
Imports System.Threading.Thread


Partial Public Class Form1
   Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' Shows the remaining/merged point counts written by Button37.
   ''' </summary>
   Friend WithEvents TextBox6 As System.Windows.Forms.TextBox

   Private Sub Button30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button30.Click
      Dim m, j, i, jj, NLT As Object
      NLT = 0
      ' Reads a face number from text such as "[3]...": "]" is at 3, Left gives "[3", Mid from 2
      ' gives "3", so NLT = 3. m > 2 requires at least one character between the brackets.
      m = InStr(TextBox5.Text, "]")
      If m > 2 AndAlso IsNumeric(Mid(Strings.Left(TextBox5.Text, m - 1), 2)) Then
         NLT = CInt(Mid(Strings.Left(TextBox5.Text, m - 1), 2))
      End If
      If NP < 1 Or NLT < 1 Or NLT > NP Then
         Call Module1.BeepB()
         Exit Sub
      End If
      ' Recomputes H1/H2 from the current XC, so the transform uses the face as it is now.
      H2_make()
      j = NLT
      For i = 1 To NC
         For jj = 1 To 3
            SXC_R(i, jj) = XC(i, jj) - H1(j, jj)
         Next
      Next
      Dim r0 As Object
      ' r0 is the normal's length in the X-Y plane. When it is not above EPS the normal is already
      ' vertical, and the Z rotation is skipped.
      r0 = Sqrt(H2(j, 1) ^ 2 + H2(j, 2) ^ 2)
      If r0 > EPS Then
         For i = 1 To NC
            Dim y As Object
            Dim z As Object
            ' Rotation about Z that sends the normal's X-Y projection onto +Y. The normal itself
            ' becomes (0, r0, H2z).
            y = (SXC_R(i, 1) * H2(j, 2) - SXC_R(i, 2) * H2(j, 1)) / r0 'sx1a' x=0
            z = (SXC_R(i, 1) * H2(j, 1) + SXC_R(i, 2) * H2(j, 2)) / r0 'r1a'
            SXC_R(i, 1) = y
            SXC_R(i, 2) = z
         Next
      End If
      Dim r As Object
      r = Sqrt(H2(j, 1) ^ 2 + H2(j, 2) ^ 2 + H2(j, 3) ^ 2)
      If r > EPS Then
         For i = 1 To NC
            Dim y As Object
            Dim z As Object
            ' Rotation in the Y-Z plane that tips the normal onto +Y. For example, with normal
            ' (0,3,4), r0 = 3 and r = 5, so y = (3·3+4·4)/5 = 5 and z = (−3·4+4·3)/5 = 0.
            y = (SXC_R(i, 2) * r0 + SXC_R(i, 3) * H2(j, 3)) / r '#sa'
            z = (-SXC_R(i, 2) * H2(j, 3) + SXC_R(i, 3) * r0) / r  'sxxa'
            ' XC is written only inside this block, so when r is not above EPS the points stay
            ' where they were.
            XC(i, 1) = SXC_R(i, 1)
            XC(i, 2) = y 'ra'' 
            XC(i, 3) = z
         Next
      End If
      ' After Button4 runs, normals are rebuilt from the moved points before redrawing.
      Button4_Click(sender, e)
      H2_make()
      display()
   End Sub
   ''' <summary>
   ''' For each face i, takes the first edge and looks in the second, then the third edge for an end
   ''' point it shares. That shared point becomes H1(i), and H2(i) is the cross product of the two
   ''' edges, both taken as pointing away from it. If neither edge shares a point, H1/H2 keep their
   ''' previous values for that face.
   ''' </summary>
   Sub H2_make()
      Dim i, j, icf1, icf2, jj As Object
      Dim i1, i2, k1, k2, zc1, zc2 As Object
      Dim c, d
      For i = 1 To NP
         Dim q As Object
         j = NOL(i, 1)
         icf1 = L1(j)
         icf2 = L2(j)

         X1 = XC(icf1, 1)   'h2(i) ベクトル始点'
         Y1 = XC(icf1, 2)
         Z1 = XC(icf1, 3)
         X2 = XC(icf2, 1)   'h2(i) ベクトル終点
         Y2 = XC(icf2, 2)
         Z2 = XC(icf2, 3)

         'V1
         For jj = 2 To 3
            j = NOL(i, jj)
            c = L1(j)
            d = L2(j)

            i1 = XC(c, 1)
            k1 = XC(c, 2)
            zc1 = XC(c, 3)
            i2 = XC(d, 1)
            k2 = XC(d, 2)
            zc2 = XC(d, 3)

            ' These four cases cover which end of each edge is shared. Each one flips signs so
            ' both vectors start at the shared point.
            If icf1 = c Then
               H1(i, 1) = X1
               H1(i, 2) = Y1
               H1(i, 3) = Z1
               H2(i, 1) = (Y2 - Y1) * (zc2 - zc1) - (Z2 - Z1) * (k2 - k1)
               H2(i, 2) = (Z2 - Z1) * (i2 - i1) - (X2 - X1) * (zc2 - zc1)
               H2(i, 3) = (X2 - X1) * (k2 - k1) - (Y2 - Y1) * (i2 - i1)
               Exit For
            End If
            If icf2 = c Then
               H1(i, 1) = X2
               H1(i, 2) = Y2
               H1(i, 3) = Z2
               H2(i, 1) = (Y1 - Y2) * (zc2 - zc1) - (Z1 - Z2) * (k2 - k1)
               H2(i, 2) = (Z1 - Z2) * (i2 - i1) - (X1 - X2) * (zc2 - zc1)
               H2(i, 3) = (X1 - X2) * (k2 - k1) - (Y1 - Y2) * (i2 - i1)
               Exit For
            End If
            If icf1 = d Then
               H1(i, 1) = X1
               H1(i, 2) = Y1
               H1(i, 3) = Z1
               H2(i, 1) = (Y2 - Y1) * (zc1 - zc2) - (Z2 - Z1) * (k1 - k2)
               H2(i, 2) = (Z2 - Z1) * (i1 - i2) - (X2 - X1) * (zc1 - zc2)
               H2(i, 3) = (X2 - X1) * (k1 - k2) - (Y2 - Y1) * (i1 - i2)
               Exit For
            End If
            If icf2 = d Then
               H1(i, 1) = X2
               H1(i, 2) = Y2
               H1(i, 3) = Z2
               H2(i, 1) = (Y1 - Y2) * (zc1 - zc2) - (Z1 - Z2) * (k1 - k2)
               H2(i, 2) = (Z1 - Z2) * (i1 - i2) - (X1 - X2) * (zc1 - zc2)
               H2(i, 3) = (X1 - X2) * (k1 - k2) - (Y1 - Y2) * (i1 - i2)
               Exit For
            End If
         Next
         ' Caps the normal's length at 100 without lengthening short ones. A length of 250 gives q
         ' = 2.5 and a result of 100, while 40 gives q = 0.4, clamped to 1, so it stays 40.
         q = Sqrt(H2(i, 1) ^ 2 + H2(i, 2) ^ 2 + H2(i, 3) ^ 2) / 100  'h2(i)の長さ'
         If q < 1 Then
            q = 1
         End If
         H2(i, 1) = H2(i, 1) / q
         H2(i, 2) = H2(i, 2) / q
         H2(i, 3) = H2(i, 3) / q

         Dim t1, t2  'h2を反転する？'

         ' t1 − t2 equals 4·(H1·H2), so the flip happens when the normal points back toward the
         ' coordinate origin.
         t1 = (H1(i, 1) + H2(i, 1)) ^ 2 + (H1(i, 2) + H2(i, 2)) ^ 2 + (H1(i, 3) + H2(i, 3)) ^ 2
         t2 = (H1(i, 1) - H2(i, 1)) ^ 2 + (H1(i, 2) - H2(i, 2)) ^ 2 + (H1(i, 3) - H2(i, 3)) ^ 2

         If t1 < t2 Then
            H2(i, 3) = -H2(i, 3)
            H2(i, 2) = -H2(i, 2)
            H2(i, 1) = -H2(i, 1)
         End If
         VH(i, 1) = H2(i, 1)
         VH(i, 2) = H2(i, 2)
         VH(i, 3) = H2(i, 3)
      Next
   End Sub

   Private Sub Button37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button37.Click
      Dim i, j As Object
      Dim nf As Object
      ' Indices run only up to 100000, so an NC above that goes out of range.
      Dim irre(100000) As Integer
      For i = 1 To NC
         irre(i) = 0
      Next
      nf = 0
      TextBox6.Text = ""
      ' Each unmerged point i absorbs every other unmerged point within 0.001 of it. Only the
      ' coordinates are copied, and a merged point is never used as i. TextBox6 changes only when
      ' a merge occurs.
      For i = 1 To NC
         If irre(i) = 0 Then
            X1 = XC(i, 1)
            Y1 = XC(i, 2)
            Z1 = XC(i, 3)
            For j = 2 To NC
               If i <> j And irre(j) = 0 Then
                  X2 = XC(j, 1)
                  Y2 = XC(j, 2)
                  Z2 = XC(j, 3)
                  If Sqrt((X1 - X2) ^ 2 + (Y1 - Y2) ^ 2 + (Z1 - Z2) ^ 2) < 0.001 Then
                     XC(j, 1) = X1
                     XC(j, 2) = Y1
                     XC(j, 3) = Z1
                     irre(j) = 1
                     nf = nf + 1
                     TextBox6.Text = (NC - nf) & "/" & nf

                  End If
               End If
            Next
         End If
      Next

   End Sub


   Private Sub CheckBox7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox7.CheckedChanged
      If CheckBox7.Checked = True Then
         Module1.VMODE_3D = 0
         CheckBox8.Checked = False
      End If
      display()
   End Sub

   ''' <summary>
   ''' Also runs on CheckBox9 changes. Setting CheckBox7 false here re-enters CheckBox7's handler,
   ''' which redraws once before VMODE_3D becomes 3.
   ''' </summary>
   Private Sub CheckBox8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox8.CheckedChanged, CheckBox9.CheckedChanged
      If CheckBox8.Checked = True Then
         Call Make_LN_FLG()
         Call H2_make()
         CheckBox7.Checked = False
         Module1.VMODE_3D = 3
      Else
         Module1.VMODE_3D = 0
      End If
      display()
   End Sub

   Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
      Dim i As Object
      For i = 1 To NP
         ' Clears the per-face flags for every face, then redraws.
         NPflg(i) = 0
      Next
      display()
   End Sub

End Class
