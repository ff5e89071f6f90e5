' Computes the angle between a triangle's normal and the diagonal direction (1,1,1), and draws
' screen overlays: optional per-point direction lines and the a, b and c axis pairs. angleX builds
' the triangle from entry NOL(n,1) and one endpoint taken from NOL(n,2) or NOL(n,3). It writes the
' shared fields X1..Z2, iro_points and iro_a1..iro_c1 as side effects. It returns degrees in
' 0..180. SUB_AXIS_DRAW draws onto the Graphics it is given, offset by C_X and C_Y. It shortens
' AG, BG, CG and KG in place, so later calls see the shortened vectors.
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CheckBox1, CheckBox3 and CheckBox4 each negate one component of the normal in angleX;
    ''' CheckBox9 turns on the per-point lines in SUB_AXIS_DRAW.
    ''' </summary>
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox9 As System.Windows.Forms.CheckBox

    '==========  人体電位による新しい等値線表示法の開発   ==========
    ' 生体工学 Vol.47, No.184(1992)
    ' の手法を3次元に発展

    ' 角度計算
    Function angleX(ByVal n As Integer) As Double
        Dim no As Object
        Dim nd1 As Object
        Dim nd2 As Object

        ' 節点データークリア
        Dim fs As Object = 0

        ' nd1 and nd2 come from L1 and L2 for entry NOL(n,1), and their XC coordinates go into the
        ' shared X1..Z2 fields.
        no = NOL(n, 1)
        nd1 = L1(no)
        nd2 = L2(no)

        X1 = XC(nd1, 1)
        Y1 = XC(nd1, 2)
        Z1 = XC(nd1, 3)

        X2 = XC(nd2, 1)
        Y2 = XC(nd2, 2)
        Z2 = XC(nd2, 3)

        ' Searches NOL(n,2) and then NOL(n,3) for an endpoint equal to nd1 or nd2, and takes that
        ' entry's other endpoint as fs, the third corner; the first match wins. If nothing
        ' matches, fs is still 0, so the last branch beeps and returns 90 before iro_points is
        ' touched.
        If nd1 = L1(NOL(n, 2)) Then
            fs = L2(NOL(n, 2))
        ElseIf nd1 = L2(NOL(n, 2)) Then
            fs = L1(NOL(n, 2))
        ElseIf nd2 = L1(NOL(n, 2)) Then
            fs = L2(NOL(n, 2))
        ElseIf nd2 = L2(NOL(n, 2)) Then
            fs = L1(NOL(n, 2))


        ElseIf nd1 = L1(NOL(n, 3)) Then
            fs = L2(NOL(n, 3))
        ElseIf nd1 = L2(NOL(n, 3)) Then
            fs = L1(NOL(n, 3))
        ElseIf nd2 = L1(NOL(n, 3)) Then
            fs = L2(NOL(n, 3))
        ElseIf nd2 = L2(NOL(n, 3)) Then
            fs = L1(NOL(n, 3))

            ' ２等分差線保存
        ElseIf fs = 0 Then

            Beep()
            Return 90
        End If

        Dim X_x, Y_x, Z_x As Object
        X_x = XC(fs, 1)
        Y_x = XC(fs, 2)
        Z_x = XC(fs, 3)


        iro_points(0).X = C_X + SXC(nd1, 1)
        iro_points(0).Y = C_Y + SXC(nd1, 2)

        iro_points(1).X = C_X + SXC(nd2, 1)
        iro_points(1).Y = C_Y + SXC(nd2, 2)

        ' Points 2 and 3 are both fs, so the four-point iro_points outline is the triangle with
        ' its last corner repeated.
        iro_points(2).X = C_X + SXC(fs, 1)
        iro_points(2).Y = C_Y + SXC(fs, 2)

        iro_points(3).X = C_X + SXC(fs, 1)
        iro_points(3).Y = C_Y + SXC(fs, 2)

        '  ' 節点の座標計算

        Dim a, b, c As Object


        ' (a,b,c) runs from nd1 to nd2 and (d1,e2,f3) from nd1 to fs; num1..num3 is their cross
        ' product, normal to the triangle.
        a = X2 - X1
        b = Y2 - Y1
        c = Z2 - Z1

        Dim d1, e2, f3, d2, e3, f1 As Object

        d1 = (X_x - X1)
        e2 = (Y_x - Y1)
        f3 = (Z_x - Z1)

        Dim num1 = ((b * f3) - (c * e2))                    ' 分子１つ目の式
        Dim num2 = ((c * d1) - (a * f3))                    ' 分子２つ目の式
        Dim num3 = ((a * e2) - (b * d1))                    ' 分子３つ目の式

        '    '外積を成し大きさが１の単位ベクトルに変換
        Dim cn As Object = Sqrt(num1 ^ 2 + num2 ^ 2 + num3 ^ 2) / 100
        ' Dividing by magnitude/100 sets the normal's length to 100, but the floor of 1 leaves
        ' shorter normals unchanged. Magnitude 300 gives cn 3 and length 100. Magnitude 50 gives
        ' cn 0.5, raised to 1, so the length stays 50. A degenerate triangle gives 0 and cn 1, so
        ' no division by zero occurs.
        If cn < 1 Then cn = 1
        num1 /= cn
        num2 /= cn
        num3 /= cn

        Dim plus, minus As Object

        ' plus and minus are the squared distances from the origin of nd1 moved along and against
        ' the normal; if moving along it comes closer, the normal is flipped so it points away
        ' from the origin.
        plus = (X1 + num1) ^ 2 + (Y1 + num2) ^ 2 + (Z1 + num3) ^ 2
        minus = (X1 - num1) ^ 2 + (Y1 - num2) ^ 2 + (Z1 - num3) ^ 2


        ' 法線ベクトルの向きを変更
        If plus < minus Then
            num1 = -num1
            num2 = -num2
            num3 = -num3
        End If


        ' ここに新規にプログラムを追加 11.5.28  drawdat2.datのＺ軸を逆転
        num3 = -num3

        '2013.10.18 マイナスを抜く 1, 2　を＋する


        If CheckBox1.Checked Then num1 = -num1
        If CheckBox3.Checked Then num2 = -num2
        If CheckBox4.Checked Then num3 = -num3

        ' ----------------------------
        ' 角度の求め方
        iro_a1 = 255
        iro_b1 = 255
        iro_c1 = 255

        ' For r = (255,255,255), cc1 is the length of r × normal and am1 is r · normal, so
        ' atan(cc1/am1) is the angle between the normal and the diagonal; dividing by PAI turns
        ' radians into degrees.
        Dim cc1 = Sqrt((iro_b1 * num3 - num2 * iro_c1) ^ 2 + (iro_c1 * num1 - num3 * iro_a1) ^ 2 + (iro_a1 * num2 - num1 * iro_b1) ^ 2)
        Dim am1 = iro_a1 * num1 + iro_b1 * num2 + iro_c1 * num3


        Dim th1
        Dim PAI As Double = 3.14159265 / 180

        If am1 <> 0 Then
            th1 = Abs(Atan(cc1 / am1) / PAI)
            ' cc1 is never negative, so the atan is negative only when am1 < 0, meaning an obtuse
            ' angle, and 180 minus it is taken. For normal (100,0,0), cc1 ≈ 36062 and am1 = 25500,
            ' giving about 54.7 degrees; (-100,0,0) gives 180 - 54.7 = 125.3.
            If Atan(cc1 / am1) < 0 Then
                th1 = 180 - th1
            End If
        Else
            ' A normal perpendicular to the diagonal, or a zero normal, makes am1 zero and yields
            ' 90 without dividing.
            th1 = 90
        End If

        Return th1

    End Function


    Sub SUB_AXIS_DRAW(ByVal Obj As Graphics)
        Dim X3, Y3, X4, Y4, X5, Y5 As Single
        Dim T1, T2 As Single
        Dim Graph2 As Graphics = Obj

        Dim Xw As Object
        ' Xw is the smaller of C_X and C_Y and bounds the axis lengths below.
        If C_X > C_Y Then Xw = C_Y Else Xw = C_X

        Dim AZ As Double

        'ソリッドラインの設定
        Dim Pen1 As New Pen(Color.Red, 2)
        Dim Pen2 As New Pen(Color.Magenta, 2)
        Dim Pen3 As New Pen(Color.Brown, 2)
        Dim Pen4 As New Pen(Color.DarkSalmon, 2)

        'System.Drawing.FontStyle フォントスタイル列挙体
        'Regular 標準
        'Bold 太字
        'Italic 斜体
        'Underline 下線
        'Strikeout 取り消し線

        'フォントの設定
        Dim MozFont As New Font("ＭＳ ゴシック", 10, FontStyle.Bold)

        '文字列を描画する座標（原点は左上になる）
        Dim Point1 As PointF

        '軸の描画
        Dim ST1, ST2, ED1, ED2 As Single
        Dim Pen5 As New Pen(Color.Red, 1)
        Dim I As Object

        Dim X11, X22, Y11, Y22 As Single

        '8,15,2013 複数管理番号対応

        '--------------軸の基点からの上方向（傾き＜０）------------
        If CheckBox9.Checked = True Then

            '設定値
            For I = 1 To NP
                '上方向（x,yは基点と同データー）
                If H2(I, 3) < 0 Then

                    ' Each line starts at the row's XAVE, YAVE offset and extends by the first two
                    ' H2 components; only rows whose third H2 component is negative are drawn.
                    X11 = C_X + XAVE(I)
                    Y11 = C_Y + YAVE(I)
                    X22 = C_X + XAVE(I) + H2(I, 1) ' 軸の方向　H1,H2,H3に応じて
                    Y22 = C_Y + YAVE(I) + H2(I, 2)

                    Graph2.DrawLine(Pen5, X11, Y11, X22, Y22)


                End If

            Next I
        End If
        Pen5.Dispose()


        If AXIS_DRAW = 1 Then


            Dim T111 As Object

            ' Each T is the factor that scales a vector's 2D length to 0.8·Xw. 999999 only guards
            ' the division for a zero vector, which the clamp below cannot scale because Xw^2 < 0
            ' never holds.
            If (AG(1) ^ 2 + AG(2) ^ 2) <> 0 Then
                T111 = Sqrt(Xw ^ 2 / (AG(1) ^ 2 + AG(2) ^ 2)) * 0.8
            Else
                T111 = 999999
            End If


            Dim T222 As Object

            If (BG(1) ^ 2 + BG(2) ^ 2) <> 0 Then
                T222 = Sqrt(Xw ^ 2 / (BG(1) ^ 2 + BG(2) ^ 2)) * 0.8
            Else
                T222 = 999999
            End If

            Dim T333 As Object

            If (CG(1) ^ 2 + CG(2) ^ 2) <> 0 Then
                T333 = Sqrt(Xw ^ 2 / (CG(1) ^ 2 + CG(2) ^ 2)) * 0.8
            Else
                T333 = 999999
            End If

            Dim T_DD As Object

            If (KG(1) ^ 2 + KG(2) ^ 2) <> 0 Then
                T_DD = Sqrt(Xw ^ 2 / (KG(1) ^ 2 + KG(2) ^ 2)) * 0.8
            Else
                T_DD = 999999
            End If

            ' Only vectors longer than Xw are shortened. For Xw 200 and AG (300,400) of length
            ' 500, T111 = sqrt(40000/250000)*0.8 = 0.32, giving (96,128) of length 160.
            If Xw ^ 2 < (AG(1) ^ 2 + AG(2) ^ 2) Then
                AG(1) = AG(1) * T111
                AG(2) = AG(2) * T111
            End If

            If Xw ^ 2 < (BG(1) ^ 2 + BG(2) ^ 2) Then
                BG(1) = BG(1) * T222
                BG(2) = BG(2) * T222
            End If

            If Xw ^ 2 < (CG(1) ^ 2 + CG(2) ^ 2) Then
                CG(1) = CG(1) * T333
                CG(2) = CG(2) * T333
            End If


            If Xw ^ 2 < (KG(1) ^ 2 + KG(2) ^ 2) Then
                KG(1) = KG(1) * T_DD
                KG(2) = KG(2) * T_DD
            End If


            Dim axi_bunkatu_ratio

            ' AXIS_SIZE is a percentage added to each axis: 20 gives 1.2, so the line ends lie 20%
            ' beyond the clamped vectors and can pass 0.8·Xw.
            axi_bunkatu_ratio = 1 + (AXIS_SIZE / 100)

            'ソリッドラインの設定
            Pen1.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid


            ' Each axis is drawn solid in its positive direction and dashed in its negative one
            ' with the same pen, so the pen's DashStyle is set before each line. Each label's
            ' top-left corner sits at its line's end.
            ST1 = C_X
            ST2 = C_Y
            ED1 = (C_X + (AG(1) * axi_bunkatu_ratio))
            ED2 = (C_Y + (AG(2) * axi_bunkatu_ratio))

            Graph2.DrawLine(Pen1, ST1, ST2, ED1, ED2)

            '文字列を描画する座標（原点は左上になる）


            Point1.X = C_X + (AG(1) * axi_bunkatu_ratio)
            Point1.Y = C_Y + (AG(2) * axi_bunkatu_ratio)

            '文字の描画
            Graph2.DrawString("a", MozFont, Brushes.Red, Point1)

            Pen1.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash

            ST1 = C_X
            ST2 = C_Y
            ED1 = (C_X - (AG(1) * axi_bunkatu_ratio))
            ED2 = (C_Y - (AG(2) * axi_bunkatu_ratio))

            Graph2.DrawLine(Pen1, ST1, ST2, ED1, ED2)

            '文字列を描画する座標（原点は左上になる）
            Point1.X = C_X - (AG(1) * axi_bunkatu_ratio)
            Point1.Y = C_Y - (AG(2) * axi_bunkatu_ratio)

            '文字の描画
            Graph2.DrawString("-a", MozFont, Brushes.Red, Point1)

            'ソリッドラインの設定
            Pen2.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            ST1 = C_X
            ST2 = C_Y
            ED1 = (C_X + (BG(1) * axi_bunkatu_ratio))
            ED2 = (C_Y + (BG(2) * axi_bunkatu_ratio))
            Graph2.DrawLine(Pen2, ST1, ST2, ED1, ED2)

            '文字列を描画する座標（原点は左上になる）
            Point1.X = C_X + (BG(1) * axi_bunkatu_ratio)
            Point1.Y = C_Y + (BG(2) * axi_bunkatu_ratio)

            '文字の描画
            Graph2.DrawString("b", MozFont, Brushes.Magenta, Point1)

            Pen2.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
            ST1 = C_X
            ST2 = C_Y
            ED1 = (C_X - (BG(1) * axi_bunkatu_ratio))
            ED2 = (C_Y - (BG(2) * axi_bunkatu_ratio))
            Graph2.DrawLine(Pen2, ST1, ST2, ED1, ED2)

            '文字列を描画する座標（原点は左上になる）
            Point1.X = C_X - (BG(1) * axi_bunkatu_ratio)
            Point1.Y = C_Y - (BG(2) * axi_bunkatu_ratio)

            '文字の描画
            Graph2.DrawString("-b", MozFont, Brushes.Magenta, Point1)

            'ソリッドラインの設定
            Pen3.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            ST1 = C_X
            ST2 = C_Y
            ED1 = (C_X + (CG(1) * axi_bunkatu_ratio))
            ED2 = (C_Y + (CG(2) * axi_bunkatu_ratio))
            Graph2.DrawLine(Pen3, ST1, ST2, ED1, ED2)

            '文字列を描画する座標（原点は左上になる）
            Point1.X = C_X + (CG(1) * axi_bunkatu_ratio)
            Point1.Y = C_Y + (CG(2) * axi_bunkatu_ratio)

            '文字の描画
            Graph2.DrawString("c", MozFont, Brushes.Brown, Point1)

            Pen3.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
            ST1 = C_X
            ST2 = C_Y
            ED1 = (C_X - (CG(1) * axi_bunkatu_ratio))
            ED2 = (C_Y - (CG(2) * axi_bunkatu_ratio))
            Graph2.DrawLine(Pen3, ST1, ST2, ED1, ED2)

            '文字列を描画する座標（原点は左上になる）
            Point1.X = C_X - (CG(1) * axi_bunkatu_ratio)
            Point1.Y = C_Y - (CG(2) * axi_bunkatu_ratio)

            '文字の描画
            Graph2.DrawString("-c", MozFont, Brushes.Brown, Point1)

        End If

        ' The pens and the font are created on every call and released here; Pen5 was already
        ' disposed after the per-point loop.
        Pen1.Dispose()
        Pen2.Dispose()
        Pen3.Dispose()
        Pen4.Dispose()
        MozFont.Dispose()

    End Sub

End Class
