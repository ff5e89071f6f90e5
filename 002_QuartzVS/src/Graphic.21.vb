' Draws the three-dimensional reference axes a, b, c and, when TWIN is 2, K onto the supplied
' Graphics surface as lines radiating from the centre point C_X, C_Y. Each axis direction comes
' from the shared arrays AG, BG, CG and KG, where index 1 is the x offset and index 2 the y
' offset. Any vector longer than the shorter of C_X and C_Y is shrunk in place, so the change
' persists in that shared state. Each axis is drawn as a solid positive half and a dashed negative
' half, with a label at each tip.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Math
Partial Public Class Graphic
    Inherits System.Windows.Forms.Form
    Public Sub SUB_AXIS_DRAW(ByVal Obj As System.Drawing.Graphics)

        '３次元参照軸の描画
        Dim OBJ2 As Graphics
        Dim LTEMP As Object
        Dim L1 As Object
        Dim L2 As Object
        Dim LK As Object
        Dim PEN_A As Pen
        Dim PEN_B As Pen
        Dim PEN_C As Pen
        Dim PEN_K As Pen
        Dim DRAW_POINT As PointF
        Dim FONT_AXIS As Font
        Dim BAIRITSU As Object
        ' This return comes before any pen or font is created, so nothing needs disposing on this
        ' path.
        If KAN3_EXIST = 0 Then Return
        OBJ2 = Obj 'ターゲットを設定

        '短いほうの長さを選択
        If C_X > C_Y Then
            ' The smaller of the two centre coordinates is used so the axes fit in both
            ' directions, e.g. C_X 300 and C_Y 200 give LTEMP 200.
            LTEMP = C_Y
        Else
            LTEMP = C_X
        End If

        '0.8は外枠からの余白
        'ペンの設定
        PEN_A = New Pen(Color.BlueViolet, 2)
        PEN_B = New Pen(Color.Magenta, 2)
        PEN_C = New Pen(Color.Brown, 2)
        PEN_K = New Pen(Color.DarkSalmon, 2)

        'フォントの設定
        FONT_AXIS = New Font("ＭＳ ゴシック", 10)

        If AXIS_DRAW = 1 Then
            If AG(1) ^ 2 + AG(2) ^ 2 <> 0 Then
                ' The factor 0.8 * LTEMP / |AG| brings the vector to 80% of LTEMP, e.g. LTEMP 200
                ' and AG (300, 400) of length 500 give L1 0.32, so AG becomes (96, 128) with
                ' length 160. A zero vector gets 999999 to avoid dividing by zero.
                L1 = Sqrt(LTEMP ^ 2 / (AG(1) ^ 2 + AG(2) ^ 2)) * 0.8
            Else
                L1 = 999999
            End If

            If BG(1) ^ 2 + BG(2) ^ 2 <> 0 Then
                L2 = Sqrt(LTEMP ^ 2 / (BG(1) ^ 2 + BG(2) ^ 2)) * 0.8
            Else
                L2 = 999999
            End If

            If CG(1) ^ 2 + CG(2) ^ 2 <> 0 Then
                LK = Sqrt(LTEMP ^ 2 / (CG(1) ^ 2 + CG(2) ^ 2)) * 0.8
            Else
                LK = 999999
            End If

            If KG(1) ^ 2 + KG(2) ^ 2 <> 0 Then
                BAIRITSU = Sqrt(LTEMP ^ 2 / (KG(1) ^ 2 + KG(2) ^ 2)) * 0.8
            Else
                BAIRITSU = 999999
            End If

            ' Only vectors longer than LTEMP are scaled, so a zero vector never uses its 999999
            ' factor. A scaled vector ends at 0.8 * LTEMP, so later calls leave it unchanged.
            If LTEMP ^ 2 < AG(1) ^ 2 + AG(2) ^ 2 Then
                AG(1) = AG(1) * L1
                AG(2) = AG(2) * L1
            End If
            If LTEMP ^ 2 < BG(1) ^ 2 + BG(2) ^ 2 Then
                BG(1) = BG(1) * L2
                BG(2) = BG(2) * L2
            End If
            If LTEMP ^ 2 < CG(1) ^ 2 + CG(2) ^ 2 Then
                CG(1) = CG(1) * LK
                CG(2) = CG(2) * LK
            End If
            If LTEMP ^ 2 < KG(1) ^ 2 + KG(2) ^ 2 Then
                KG(1) = KG(1) * BAIRITSU
                KG(2) = KG(2) * BAIRITSU
            End If

            'どこ迄伸ばすかを求める
            L1 = 1 + AXIS_SIZE / 100

            '座標軸の描画
            'a
            '+方向
            OBJ2.DrawLine(PEN_A, C_X, C_Y, C_X + AG(1) * L1, C_Y + AG(2) * L1)
            ' L1 no longer holds the scale factor; it now holds 1 + AXIS_SIZE / 100. With
            ' AXIS_SIZE 25, for example, each half is drawn 1.25 times the vector length and the
            ' label sits at that end.
            DRAW_POINT.X = C_X + AG(1) * L1
            DRAW_POINT.Y = C_Y + AG(2) * L1
            OBJ2.DrawString("a", FONT_AXIS, Brushes.BlueViolet, DRAW_POINT)

            '-方向
            PEN_A.DashStyle = Drawing2D.DashStyle.Dash
            ' The negative half mirrors the vector through the centre. The dash style stays on the
            ' pen, which is why the other pens are set to Solid before each positive half.
            OBJ2.DrawLine(PEN_A, C_X, C_Y, C_X - AG(1) * L1, C_Y - AG(2) * L1)
            DRAW_POINT.X = C_X - AG(1) * L1
            DRAW_POINT.Y = C_Y - AG(2) * L1
            OBJ2.DrawString("-a", FONT_AXIS, Brushes.BlueViolet, DRAW_POINT)

            'b
            '+方向
            PEN_B.DashStyle = Drawing2D.DashStyle.Solid
            OBJ2.DrawLine(PEN_B, C_X, C_Y, C_X + BG(1) * L1, C_Y + BG(2) * L1)
            DRAW_POINT.X = C_X + BG(1) * L1
            DRAW_POINT.Y = C_Y + BG(2) * L1
            OBJ2.DrawString("b", FONT_AXIS, Brushes.Magenta, DRAW_POINT)
            '-方向
            PEN_B.DashStyle = Drawing2D.DashStyle.Dash
            OBJ2.DrawLine(PEN_B, C_X, C_Y, C_X - BG(1) * L1, C_Y - BG(2) * L1)
            DRAW_POINT.X = C_X - BG(1) * L1
            DRAW_POINT.Y = C_Y - BG(2) * L1
            OBJ2.DrawString("-b", FONT_AXIS, Brushes.Magenta, DRAW_POINT)

            '仮想
            '+方向
            PEN_C.DashStyle = Drawing2D.DashStyle.Solid
            OBJ2.DrawLine(PEN_C, C_X, C_Y, C_X + CG(1) * L1, C_Y + CG(2) * L1)
            DRAW_POINT.X = C_X + CG(1) * L1
            DRAW_POINT.Y = C_Y + CG(2) * L1
            OBJ2.DrawString("c", FONT_AXIS, Brushes.Brown, DRAW_POINT)
            '-方向
            PEN_C.DashStyle = Drawing2D.DashStyle.Dash
            OBJ2.DrawLine(PEN_C, C_X, C_Y, C_X - CG(1) * L1, C_Y - CG(2) * L1)
            DRAW_POINT.X = C_X - CG(1) * L1
            DRAW_POINT.Y = C_Y - CG(2) * L1
            OBJ2.DrawString("-c", FONT_AXIS, Brushes.Brown, DRAW_POINT)

            'K軸
            If TWIN = 2 Then
                ' K is drawn only when TWIN is 2, but KG has already been rescaled above in every
                ' case.
                PEN_K.DashStyle = Drawing2D.DashStyle.Solid
                OBJ2.DrawLine(PEN_K, C_X, C_Y, C_X + KG(1) * L1, C_Y + KG(2) * L1)
                DRAW_POINT.X = C_X + KG(1) * L1
                DRAW_POINT.Y = C_Y + KG(2) * L1
                OBJ2.DrawString("K", FONT_AXIS, Brushes.DarkSalmon, DRAW_POINT)
                '-方向
                PEN_K.DashStyle = Drawing2D.DashStyle.Dash
                OBJ2.DrawLine(PEN_K, C_X, C_Y, C_X - KG(1) * L1, C_Y - KG(2) * L1)
                DRAW_POINT.X = C_X - KG(1) * L1
                DRAW_POINT.Y = C_Y - KG(2) * L1
                OBJ2.DrawString("-K", FONT_AXIS, Brushes.DarkSalmon, DRAW_POINT)
            End If
        End If

        ' The pens and font are created on each call and disposed here; the shared Brushes objects
        ' are not.
        PEN_A.Dispose()
        PEN_B.Dispose()
        PEN_C.Dispose()
        PEN_K.Dispose()
        FONT_AXIS.Dispose()
    End Sub
End Class
