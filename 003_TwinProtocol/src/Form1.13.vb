' Draws a triangulated wireframe onto a supplied Graphics object in screen space, using face, edge
' and vertex tables held on the form: NOL lists three edges for each face, L1 and L2 give each
' edge's two vertices, SXC holds projected vertex coordinates and XC holds the coordinates shown
' to the user. The routine first gathers face centres and the coordinate box, then builds a normal
' for each face in H1 and H2. The sign of that normal's Z part splits back faces from front faces.
' Front faces are outlined, optionally tinted and numbered, and flagged faces are drawn over them.
' Vertices chosen in three text boxes are then circled on an overlay bitmap, and their coordinates
' are copied into display boxes. When flg_vectol is not 0, the drawing passes reuse whatever H2
' already holds.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Screen position of a vertex is C_X + X and C_Y + Y, and Z is never used for placement, so
    ''' the projection is a plain orthographic drop of SXC's third axis.
    ''' </summary>
    Sub SUB_DRAW2_A_R0(ByVal Obj As System.Drawing.Graphics)

        ' These are Object, so with Option Strict Off every sum, comparison and index through them
        ' is resolved late at run time.
        Dim i, j, c, a1, b1, d1, e1, a, b, ans As Object
        Dim XD1, YD1, ZD1, XD2, YD2, ZD2 As Object
        Dim g As System.Drawing.Graphics
        Dim f, f1, f2 As System.Drawing.Pen
        Dim ff1 As System.Drawing.Font

        Dim SYMX_MAX, SYMY_MAX, SYMZ_MAX As Single
        Dim SYMX_MIN, SYMY_MIN, SYMZ_MIN As Single
        Dim fnt1 As System.Drawing.Font
        Dim yxz As New PointF
        Dim zb(), yb() As Integer
        Dim XL_NOL, YL_NOL, XC1, YC1 As Single

        Dim f3 As System.Drawing.Pen

        Dim yxz0 As New PointF
        Dim ybr As System.Drawing.Brush
        Dim x1a, x4a As Integer
        Dim im_bb As System.Drawing.Bitmap
        Dim gr_bb As System.Drawing.Graphics
        Dim fp_bb, fp2_bb As System.Drawing.Pen

        g = Obj

        ' The box starts inverted with sentinels, so the first vertex seen sets both ends;
        ' coordinates beyond ±99999 on one side would leave that end at its sentinel.
        SYMX_MAX = -99999
        SYMY_MAX = -99999
        SYMZ_MAX = -99999
        SYMX_MIN = 99999
        SYMY_MIN = 99999
        SYMZ_MIN = 99999

        For a = 1 To NP
            XAVE(a) = 0
            YAVE(a) = 0
            For b = 1 To 3
                ' Both endpoints of every edge are tested, so each corner of a triangle enters
                ' both the sums and the box twice.
                c = NOL(a, b)
                a1 = L1(c)
                b1 = L2(c)
                X1 = SXC(a1, 1)
                Y1 = SXC(a1, 2)
                Z1 = SXC(a1, 3)
                X2 = SXC(b1, 1)
                Y2 = SXC(b1, 2)
                Z2 = SXC(b1, 3)
                XAVE(a) = XAVE(a) + X1 + X2
                YAVE(a) = YAVE(a) + Y1 + Y2

                If X1 < SYMX_MIN Then
                    SYMX_MIN = CSng(X1)
                End If
                If X2 < SYMX_MIN Then
                    SYMX_MIN = CSng(X2)
                End If
                If X1 > SYMX_MAX Then
                    SYMX_MAX = CSng(X1)
                End If
                If X2 > SYMX_MAX Then
                    SYMX_MAX = CSng(X2)
                End If

                If Y1 < SYMY_MIN Then
                    SYMY_MIN = CSng(Y1)
                End If
                If Y2 < SYMY_MIN Then
                    SYMY_MIN = CSng(Y2)
                End If
                If Y1 > SYMY_MAX Then
                    SYMY_MAX = CSng(Y1)
                End If
                If Y2 > SYMY_MAX Then
                    SYMY_MAX = CSng(Y2)
                End If

                If Z1 < SYMZ_MIN Then
                    SYMZ_MIN = CSng(Z1)
                End If
                If Z2 < SYMZ_MIN Then
                    SYMZ_MIN = CSng(Z2)
                End If
                If Z1 > SYMZ_MAX Then
                    SYMZ_MAX = CSng(Z1)
                End If
                If Z2 > SYMZ_MAX Then
                    SYMZ_MAX = CSng(Z2)
                End If

            Next b

            ' A triangle's three edges touch each corner exactly twice, so six endpoint sums
            ' divided by 6 give the corner average; corners (0,0), (6,0), (0,3) give sum X 12, Y 6
            ' and centre (2, 1).
            XAVE(a) = XAVE(a) / 6
            YAVE(a) = YAVE(a) / 6

        Next a


        f = New System.Drawing.Pen(System.Drawing.Color.Red, 2)
        fnt1 = New System.Drawing.Font("ＭＳ ゴシック", 10)
        ' If the box lies wholly on one side of zero on any axis, the origin is outside the solid
        ' and the outward-flip test below can pick the wrong side; the warning is only drawn when
        ' the form caption contains "(".
        If SYMX_MIN > 0 Or SYMX_MAX < 0 Or SYMY_MIN > 0 Or SYMY_MAX < 0 Or SYMZ_MIN > 0 Or SYMZ_MAX < 0 Then
            yxz.X = 0
            yxz.Y = 0
            If VB.InStr(Text, "(") > 0 Then
                g.DrawString("結晶中に原点が無いので背面処理が正しくありません。表示面が正しくない可能性があります。", fnt1, System.Drawing.Brushes.Red, yxz)
            End If
        End If
        f.Dispose()
        fnt1.Dispose()


        If flg_vectol = 0 Then

            For a = 1 To NP

                ' Edge 1 gives corners a1 and b1; edges 2 and 3 are searched for the one that
                ' shares a corner with it.
                c = NOL(a, 1)
                a1 = L1(c)
                b1 = L2(c)
                X1 = SXC(a1, 1)
                Y1 = SXC(a1, 2)
                Z1 = SXC(a1, 3)
                X2 = SXC(b1, 1)
                Y2 = SXC(b1, 2)
                Z2 = SXC(b1, 3)

                For b = 2 To 3
                    c = NOL(a, b)
                    d1 = L1(c)
                    e1 = L2(c)
                    XD1 = SXC(d1, 1)
                    YD1 = SXC(d1, 2)
                    ZD1 = SXC(d1, 3)
                    XD2 = SXC(e1, 1)
                    YD2 = SXC(e1, 2)
                    ZD2 = SXC(e1, 3)

                    ' In all four cases the shared corner becomes H1 and both edge vectors are
                    ' taken pointing away from it, so H2 is their cross product; with edges
                    ' (1,0,0) and (0,1,0) from the shared corner, H2 = (0,0,1). If no shared
                    ' corner is found, H1 and H2 keep their earlier values.
                    If a1 = d1 Then
                        H1(a, 1) = X1
                        H1(a, 2) = Y1
                        H1(a, 3) = Z1
                        H2(a, 1) = (Y2 - Y1) * (ZD2 - ZD1) - (Z2 - Z1) * (YD2 - YD1)
                        H2(a, 2) = (Z2 - Z1) * (XD2 - XD1) - (X2 - X1) * (ZD2 - ZD1)
                        H2(a, 3) = (X2 - X1) * (YD2 - YD1) - (Y2 - Y1) * (XD2 - XD1)
                        Exit For
                    End If
                    If b1 = d1 Then
                        H1(a, 1) = X2
                        H1(a, 2) = Y2
                        H1(a, 3) = Z2
                        H2(a, 1) = (Y1 - Y2) * (ZD2 - ZD1) - (Z1 - Z2) * (YD2 - YD1)
                        H2(a, 2) = (Z1 - Z2) * (XD2 - XD1) - (X1 - X2) * (ZD2 - ZD1)
                        H2(a, 3) = (X1 - X2) * (YD2 - YD1) - (Y1 - Y2) * (XD2 - XD1)
                        Exit For
                    End If
                    If a1 = e1 Then
                        H1(a, 1) = X1
                        H1(a, 2) = Y1
                        H1(a, 3) = Z1
                        H2(a, 1) = (Y2 - Y1) * (ZD1 - ZD2) - (Z2 - Z1) * (YD1 - YD2)
                        H2(a, 2) = (Z2 - Z1) * (XD1 - XD2) - (X2 - X1) * (ZD1 - ZD2)
                        H2(a, 3) = (X2 - X1) * (YD1 - YD2) - (Y2 - Y1) * (XD1 - XD2)
                        Exit For
                    End If
                    If b1 = e1 Then
                        H1(a, 1) = X2
                        H1(a, 2) = Y2
                        H1(a, 3) = Z2
                        H2(a, 1) = (Y1 - Y2) * (ZD1 - ZD2) - (Z1 - Z2) * (YD1 - YD2)
                        H2(a, 2) = (Z1 - Z2) * (XD1 - XD2) - (X1 - X2) * (ZD1 - ZD2)
                        H2(a, 3) = (X1 - X2) * (YD1 - YD2) - (Y1 - Y2) * (XD1 - XD2)
                        Exit For
                    End If

                Next b

                ' This caps the normal's length at 100 without enlarging short ones: length 300
                ' gives ans 3 and (0,0,300) becomes (0,0,100), while length 50 gives ans 0.5,
                ' raised to 1, so the normal is unchanged.
                ans = Sqrt((H2(a, 1) ^ 2) + (H2(a, 2) ^ 2) + (H2(a, 3) ^ 2)) / 100
                If ans < 1 Then ans = 1
                H2(a, 1) = H2(a, 1) / ans
                H2(a, 2) = H2(a, 2) / ans
                H2(a, 3) = H2(a, 3) / ans

                ' The normal is made to point away from the origin: with H1 = (10,0,0) and H2 =
                ' (-5,0,0), the plus sum is 25 and the minus sum is 225, so the sign flips to
                ' (5,0,0).
                ans = ((H1(a, 1) + H2(a, 1)) ^ 2) + ((H1(a, 2) + H2(a, 2)) ^ 2) + ((H1(a, 3) + H2(a, 3)) ^ 2)
                j = ((H1(a, 1) - H2(a, 1)) ^ 2) + ((H1(a, 2) - H2(a, 2)) ^ 2) + ((H1(a, 3) - H2(a, 3)) ^ 2)
                If ans < j Then
                    H2(a, 3) = -H2(a, 3)
                    H2(a, 2) = -H2(a, 2)
                    H2(a, 1) = -H2(a, 1)
                End If

            Next a

        End If


        ' Slots 1 to 3 mark whether the vertex typed in TextBox2, TextBox3 or TextBox4 lies on a
        ' front face; slot 0 is never set.
        zb = New Integer(6) {}
        yb = New Integer(6) {}
        For i = 0 To 6
            zb(i) = 0
            yb(i) = 0
        Next
        ' A normal whose Z part is 0 or more counts as a back face; in this mode those faces are
        ' drawn first as dashed lines, so front edges are drawn over them.
        If VMODE_3D = 1 Then
            f3 = New System.Drawing.Pen(System.Drawing.Color.Aqua, 1)
            f3.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
            For a = 1 To NP
                ' Yielding once every 1000 faces keeps the window responsive and lets STOP_FLG be
                ' set mid-loop.
                If a Mod 1000 = 0 Then
                    Application.DoEvents()
                End If
                If STOP_FLG = 1 Then Exit For
                If H2(a, 3) < 0 Then GoTo skip_k0333
                For b = 1 To 3
                    c = NOL(a, b)
                    a1 = L1(c)
                    b1 = L2(c)
                    X1 = SXC(a1, 1)
                    Y1 = SXC(a1, 2)
                    Z1 = SXC(a1, 3)
                    X2 = SXC(b1, 1)
                    Y2 = SXC(b1, 2)
                    Z2 = SXC(b1, 3)
                    f3.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
                    XL_NOL = C_X + X1
                    YL_NOL = C_Y + Y1
                    XC1 = C_X + X2
                    YC1 = C_Y + Y2
                    g.DrawLine(f3, XL_NOL, YL_NOL, XC1, YC1)
                Next

skip_k0333:
            Next a
            f3.Dispose()
        End If


        f1 = New System.Drawing.Pen(System.Drawing.Color.Green, 1)
        ff1 = New System.Drawing.Font("ＭＳ ゴシック", 10)

        Dim al_we As Integer = 255


        ' The front-face pass keeps exactly the faces the dashed pass skipped, those with a
        ' negative normal Z.
        For i = 1 To NP
            a = i
            x1a = CInt(a)
            ' The face counter is shown with thousands separators, so face 12345 reads 12,345.
            TextBox27.Text = x1a.ToString("#,##0")

            If STOP_FLG = 1 Then Exit For
            If H2(a, 3) >= 0 Then GoTo skip_k03334

            If CheckBox7.Checked = True Then
                yxz0.X = C_X + XAVE(a)
                yxz0.Y = C_Y + YAVE(a)
                g.DrawString(CStr(a), ff1, System.Drawing.Brushes.Blue, yxz0)
            End If

            If VMODE_3D >= 2 Then
                ' Opacity scales linearly with the absolute angle up to 90 degrees and is capped
                ' at 255; an angle of 45 gives 45/90*255 = 127.5, which CInt rounds to 128.
                x4a = Abs(angleX(a))
                x4a = CInt(x4a / 90 * al_we)
                If x4a > al_we Then x4a = al_we
                ' Membership uses bracketed numbers, so "[3][12]" tints faces 3 and 12 purple, and
                ' "[1]" does not match inside "[12]". The polygon filled is whatever iro_points
                ' holds at this point.
                If VB.InStr(TextBox5.Text, "[" & CStr(i) & "]") > 0 Then
                    ybr = New SolidBrush(Color.FromArgb(x4a, CInt(128), CInt(0), CInt(128)))
                    g.FillPolygon(ybr, iro_points, System.Drawing.Drawing2D.FillMode.Winding)
                Else
                    ybr = New SolidBrush(Color.FromArgb(x4a, CInt(124), CInt(205), CInt(124)))
                    g.FillPolygon(ybr, iro_points, System.Drawing.Drawing2D.FillMode.Winding)
                End If
                ybr.Dispose()
            End If


            For b = 1 To 3
                c = NOL(a, b)
                a1 = L1(c)
                b1 = L2(c)
                X1 = SXC(a1, 1)
                Y1 = SXC(a1, 2)
                Z1 = SXC(a1, 3)
                X2 = SXC(b1, 1)
                Y2 = SXC(b1, 2)
                Z2 = SXC(b1, 3)

                XL_NOL = C_X + X1
                YL_NOL = C_Y + Y1
                XC1 = C_X + X2
                YC1 = C_Y + Y2

                ' Below mode 3 every front edge is drawn; from mode 3 an edge needs CheckBox7 or
                ' its own LN_FLG set to 1.
                If VMODE_3D < 3 Then
                    g.DrawLine(f1, XL_NOL, YL_NOL, XC1, YC1)
                Else
                    If CheckBox7.Checked = True Or LN_FLG(c) = 1 Then
                        g.DrawLine(f1, XL_NOL, YL_NOL, XC1, YC1)
                    End If
                End If

                ' Only for models under 100 faces, and only on the redraw after a mouse-up, are
                ' the three chosen vertex numbers matched against this edge's corners.
                If NP < 100 And MOUSE_UP = 1 Then
                    PictureBox1.Refresh()
                    Application.DoEvents()

                    If TextBox2.Text = CStr(a1) Then yb(1) = 1
                    If TextBox2.Text = CStr(b1) Then yb(1) = 1
                    If TextBox3.Text = CStr(a1) Then yb(2) = 1
                    If TextBox3.Text = CStr(b1) Then yb(2) = 1
                    If TextBox4.Text = CStr(a1) Then yb(3) = 1
                    If TextBox4.Text = CStr(b1) Then yb(3) = 1
                End If

            Next


skip_k03334:
            ' Back faces also pass through here, so the UI yields once per face whichever branch
            ' was taken.
            Application.DoEvents()

        Next i

        f1.Dispose()
        ff1.Dispose()


        ' Faces whose NPflg is 3 are drawn thick over the result whether they face forward or
        ' back.
        f2 = New System.Drawing.Pen(System.Drawing.Color.HotPink, 3)
        For a = 1 To NP
            If NPflg(a) <> 3 Then GoTo skip_k0331
            For b = 1 To 3
                c = NOL(a, b)
                a1 = L1(c)
                b1 = L2(c)
                X1 = SXC(a1, 1)
                Y1 = SXC(a1, 2)
                Z1 = SXC(a1, 3)
                X2 = SXC(b1, 1)
                Y2 = SXC(b1, 2)
                Z2 = SXC(b1, 3)
                XL_NOL = C_X + X1
                YL_NOL = C_Y + Y1
                XC1 = C_X + X2
                YC1 = C_Y + Y2
                g.DrawLine(f2, XL_NOL, YL_NOL, XC1, YC1)
            Next
skip_k0331:
        Next a
        f2.Dispose()

        SUB_AXIS_DRAW(g)


        ' Clearing the flag means selection matching happens only on the first redraw after each
        ' mouse-up.
        MOUSE_UP = 0

        ' A fresh overlay bitmap the size of pic0 is built on each call, so markers from an
        ' earlier call do not carry over.
        im_bb = New Bitmap(pic0.Width, pic0.Height)
        gr_bb = Graphics.FromImage(im_bb)
        fp_bb = New System.Drawing.Pen(System.Drawing.Color.Red, 2)
        fp2_bb = New System.Drawing.Pen(System.Drawing.Color.Blue, 2)


        If zb(1) = 1 Then
            XD1 = CInt(SXC(CInt(TextBox2.Text), 1))
            YD1 = CInt(SXC(CInt(TextBox2.Text), 2))
            gr_bb.DrawEllipse(fp2_bb, CSng(C_X + XD1 - 4), CSng(C_Y + YD1 - 4), 8, 8)
        End If
        If zb(2) = 1 Then
            XD1 = CInt(SXC(CInt(TextBox3.Text), 1))
            YD1 = CInt(SXC(CInt(TextBox3.Text), 2))
            gr_bb.DrawEllipse(fp2_bb, CSng(C_X + XD1 - 4), CSng(C_Y + YD1 - 4), 8, 8)
        End If
        If zb(3) = 1 Then
            XD1 = CInt(SXC(CInt(TextBox4.Text), 1))
            YD1 = CInt(SXC(CInt(TextBox4.Text), 2))
            gr_bb.DrawEllipse(fp2_bb, CSng(C_X + XD1 - 4), CSng(C_Y + YD1 - 4), 8, 8)
        End If

        ' A slot is set only when its box text equals a vertex number string, so CInt succeeds
        ' here; the 10-pixel circle is centred by offsetting the vertex by 5 on each axis.
        If yb(1) = 1 Then
            XD1 = CInt(SXC(CInt(TextBox2.Text), 1))
            YD1 = CInt(SXC(CInt(TextBox2.Text), 2))
            gr_bb.DrawEllipse(fp_bb, CSng(C_X + XD1 - 5), CSng(C_Y + YD1 - 5), 10, 10)
        End If
        If yb(2) = 1 Then
            XD1 = CInt(SXC(CInt(TextBox3.Text), 1))
            YD1 = CInt(SXC(CInt(TextBox3.Text), 2))
            gr_bb.DrawEllipse(fp_bb, CSng(C_X + XD1 - 5), CSng(C_Y + YD1 - 5), 10, 10)
        End If
        If yb(3) = 1 Then
            XD1 = CInt(SXC(CInt(TextBox4.Text), 1))
            YD1 = CInt(SXC(CInt(TextBox4.Text), 2))
            gr_bb.DrawEllipse(fp_bb, CSng(C_X + XD1 - 5), CSng(C_Y + YD1 - 5), 10, 10)
        End If

        fp_bb.Dispose()
        fp2_bb.Dispose()
        gr_bb.Dispose()


        ' The old image is released only after pic0 holds the new one, so the control never points
        ' at a disposed bitmap.
        Dim old_bb As System.Drawing.Image = pic0.Image
        pic0.Image = im_bb
        If old_bb IsNot Nothing Then old_bb.Dispose()
        pic0.Refresh()


        ' Only text that is an integer vertex index within XC is shown. Coordinates come from XC rather than
        ' SXC and are shown to three decimals.
        If IsNode(TextBox2) Then
            a = CInt(TextBox2.Text)
            TextBox8.Text = VB.Format(XC(a, 1), "0.000")
            TextBox14.Text = VB.Format(XC(a, 2), "0.000")
            TextBox20.Text = VB.Format(XC(a, 3), "0.000")
        End If

        If IsNode(TextBox3) Then
            a = CInt(TextBox3.Text)
            TextBox9.Text = VB.Format(XC(a, 1), "0.000")
            TextBox15.Text = VB.Format(XC(a, 2), "0.000")
            TextBox21.Text = VB.Format(XC(a, 3), "0.000")
        End If

        If IsNode(TextBox4) Then
            a = CInt(TextBox4.Text)
            TextBox10.Text = VB.Format(XC(a, 1), "0.000")
            TextBox16.Text = VB.Format(XC(a, 2), "0.000")
            TextBox22.Text = VB.Format(XC(a, 3), "0.000")
        End If


    End Sub

    ''' <summary>True when the box holds a whole number that indexes XC (and SXC).</summary>
    Private Function IsNode(ByVal box As TextBox) As Boolean
        Dim n As Integer
        ' TryParse accepts surrounding spaces and a sign, so " 7" passes while "-1", "3.5" or
        ' blank fail; because AndAlso stops early, the bounds are only checked after a successful
        ' parse.
        Return Integer.TryParse(box.Text, n) AndAlso n >= 0 AndAlso n <= XC.GetUpperBound(0)
    End Function

End Class
