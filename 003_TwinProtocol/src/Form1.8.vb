' Loads a binary polygon file named by FDN into the form's shared arrays. The file is rejected
' when it is over 100,000,000 bytes or under 84 bytes, or when the 32-bit count at offset 80 asks
' for more 50-byte records than follow offset 84. Each kept record adds one row to VH, three
' points to XC and three line entries to L1 and L2 that join the points into a closed loop. NOL
' records each polygon's three line numbers. NP, NC, NL and NP_NOW keep the final counts, and a
' stop key can end reading early.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the total polygon count after a slash, beside the running count in TextBox1.
    ''' </summary>
    Friend WithEvents Label13 As System.Windows.Forms.Label

    Sub SUB_LOAD_DATA_BINARY()                                          'データの読み込み

        'ファイル容量の制限　ここから    

        Dim fs As FileStream

        ' The stream is opened only to read the length and is closed before any data is read, so
        ' an oversized file is turned away without being loaded.
        fs = New FileStream(FDN, FileMode.Open, FileAccess.Read)
        Dim FILE_LEN As Long = fs.Length
        fs.Close()

        If FILE_LEN > 100000000 Then

            BeepB()
            MsgBox("ファイルサイズが１００ＭＢを超えています")

            Exit Sub

        End If
        'ファイル容量の制限　ここまで

        'ファイルの読み込み　ここから
        buf = File.ReadAllBytes(FDN)

        ' With fewer than 84 bytes, the count at bytes 80 to 83 does not exist.
        If buf.Length < 84 Then
            BeepB()
            MsgBox("ポリゴンデータがありません")
            Exit Sub
        End If

        byteA(0) = buf(80)                                              'ポイント数合計A
        byteA(1) = buf(81)
        byteA(2) = buf(82)
        byteA(3) = buf(83)
        Dim gamen, L, ALL_DATA_COUNT As Object
        Dim NT_COUNT As UInt32 = BitConverter.ToUInt32(byteA, 0)
        ' Each record takes 50 bytes. A 234-byte file gives (234-84)\50 = 3, so a count of 4 is
        ' rejected here. Because the file is at most 100,000,000 bytes, the count passing this
        ' check fits in CInt below.
        If NT_COUNT > CUInt((buf.Length - 84) \ 50) Then
            BeepB()
            MsgBox("ファイルサイズがポリゴン数に足りません")
            Exit Sub
        End If
        Dim NT As Integer = CInt(NT_COUNT)
        ' After the checks above, this catches only a count of zero.
        If NT <= 0 Then
            BeepB()
            MsgBox("ポリゴンデータがありません")
            Exit Sub
        End If

        Label13.Text = "/" + NT.ToString("#,##0")

        ' With gamen = 1 the test below is always true, so every record is kept. With gamen = 3
        ' only records 0, 3, 6 and so on would be kept.
        gamen = 1 ' gamen等分法の分母

        ' NC and L start one below their first use, so XC, L1, L2 and NOL are filled from index 1.
        NC = 0                                                          'カスミ座標配列カウンタ
        L = 1                                                           'ラインコード配列ポインタ
        NP = 0                                                          'ポリゴンテーブルポインタ
        flg_vectol = 0                                                  'ベクトルタイトルフラグ
        STOP_FLG = 0                                                    '停止キーフラグ

        For ALL_DATA_COUNT = 0 To NT - 1 '全てのポリゴン数

            If Not ((ALL_DATA_COUNT Mod gamen <> 0) And gamen <> 1) Then '全てのポリゴン数を1/gamenに減らしている

                NP = NP + 1

                TextBox1.Text = NP.ToString("#,##0")

                ' Every 1000 records the UI is repainted and key events are handled, which is how
                ' STOP_FLG can become 1 during the loop.
                If (ALL_DATA_COUNT Mod 1000) = 0 Then
                    Application.DoEvents()
                End If

                If STOP_FLG = 1 Then
                    ' NP was already raised for a record that will not be read, so it is lowered
                    ' to count only filled polygons.
                    NP = NP - 1
                    Exit For
                End If

                ' Record i starts at 84 + i*50. Bytes 0 to 11 are three floats into VH, bytes 12
                ' to 47 are three points of three floats each, and bytes 48 and 49 are not read.
                byteA(0) = buf(84 + (ALL_DATA_COUNT * 50) + 0 + 0)          '頂点X座標
                byteA(1) = buf(84 + (ALL_DATA_COUNT * 50) + 0 + 1)
                byteA(2) = buf(84 + (ALL_DATA_COUNT * 50) + 0 + 2)
                byteA(3) = buf(84 + (ALL_DATA_COUNT * 50) + 0 + 3)
                VH(NP, 1) = BitConverter.ToSingle(byteA, 0)

                byteA(0) = buf(84 + (ALL_DATA_COUNT * 50) + 0 + 4)          '頂点Y座標
                byteA(1) = buf(84 + (ALL_DATA_COUNT * 50) + 0 + 5)
                byteA(2) = buf(84 + (ALL_DATA_COUNT * 50) + 0 + 6)
                byteA(3) = buf(84 + (ALL_DATA_COUNT * 50) + 0 + 7)
                VH(NP, 2) = BitConverter.ToSingle(byteA, 0)

                byteA(0) = buf(84 + (ALL_DATA_COUNT * 50) + 0 + 8)          '頂点Z座標
                byteA(1) = buf(84 + (ALL_DATA_COUNT * 50) + 0 + 9)
                byteA(2) = buf(84 + (ALL_DATA_COUNT * 50) + 0 + 10)
                byteA(3) = buf(84 + (ALL_DATA_COUNT * 50) + 0 + 11)
                VH(NP, 3) = BitConverter.ToSingle(byteA, 0)

                NC = NC + 1                                                 'カスミ座標配列

                byteA(0) = buf(84 + (ALL_DATA_COUNT * 50) + 12 + 0)         'カスミ座標X
                byteA(1) = buf(84 + (ALL_DATA_COUNT * 50) + 12 + 1)
                byteA(2) = buf(84 + (ALL_DATA_COUNT * 50) + 12 + 2)
                byteA(3) = buf(84 + (ALL_DATA_COUNT * 50) + 12 + 3)
                XC(NC, 1) = BitConverter.ToSingle(byteA, 0)

                byteA(0) = buf(84 + (ALL_DATA_COUNT * 50) + 12 + 4)         'カスミ座標Y
                byteA(1) = buf(84 + (ALL_DATA_COUNT * 50) + 12 + 5)
                byteA(2) = buf(84 + (ALL_DATA_COUNT * 50) + 12 + 6)
                byteA(3) = buf(84 + (ALL_DATA_COUNT * 50) + 12 + 7)
                XC(NC, 2) = BitConverter.ToSingle(byteA, 0)

                byteA(0) = buf(84 + (ALL_DATA_COUNT * 50) + 12 + 8)         'カスミ座標Z
                byteA(1) = buf(84 + (ALL_DATA_COUNT * 50) + 12 + 9)
                byteA(2) = buf(84 + (ALL_DATA_COUNT * 50) + 12 + 10)
                byteA(3) = buf(84 + (ALL_DATA_COUNT * 50) + 12 + 11)
                XC(NC, 3) = BitConverter.ToSingle(byteA, 0)

                ' For polygon 1 with L = 1 and points 1, 2, 3, the lines become 1→2, 2→3 and 3→1.
                ' Each point is written as the end of one line and the start of the next.
                L1(L) = NC
                L2(L + 2) = NC

                NC = NC + 1                                                 'カスミ座標配列

                byteA(0) = buf(84 + (ALL_DATA_COUNT * 50) + 24 + 0)         'カスミ座標X
                byteA(1) = buf(84 + (ALL_DATA_COUNT * 50) + 24 + 1)
                byteA(2) = buf(84 + (ALL_DATA_COUNT * 50) + 24 + 2)
                byteA(3) = buf(84 + (ALL_DATA_COUNT * 50) + 24 + 3)
                XC(NC, 1) = BitConverter.ToSingle(byteA, 0)

                byteA(0) = buf(84 + (ALL_DATA_COUNT * 50) + 24 + 4)         'カスミ座標Y
                byteA(1) = buf(84 + (ALL_DATA_COUNT * 50) + 24 + 5)
                byteA(2) = buf(84 + (ALL_DATA_COUNT * 50) + 24 + 6)
                byteA(3) = buf(84 + (ALL_DATA_COUNT * 50) + 24 + 7)
                XC(NC, 2) = BitConverter.ToSingle(byteA, 0)

                byteA(0) = buf(84 + (ALL_DATA_COUNT * 50) + 24 + 8)         'カスミ座標Z
                byteA(1) = buf(84 + (ALL_DATA_COUNT * 50) + 24 + 9)
                byteA(2) = buf(84 + (ALL_DATA_COUNT * 50) + 24 + 10)
                byteA(3) = buf(84 + (ALL_DATA_COUNT * 50) + 24 + 11)
                XC(NC, 3) = BitConverter.ToSingle(byteA, 0)

                L2(L) = NC
                L1(L + 1) = NC

                NC = NC + 1                                                 'カスミ座標配列

                byteA(0) = buf(84 + (ALL_DATA_COUNT * 50) + 36 + 0)         'カスミ座標X
                byteA(1) = buf(84 + (ALL_DATA_COUNT * 50) + 36 + 1)
                byteA(2) = buf(84 + (ALL_DATA_COUNT * 50) + 36 + 2)
                byteA(3) = buf(84 + (ALL_DATA_COUNT * 50) + 36 + 3)
                XC(NC, 1) = BitConverter.ToSingle(byteA, 0)

                byteA(0) = buf(84 + (ALL_DATA_COUNT * 50) + 36 + 4)         'カスミ座標Y
                byteA(1) = buf(84 + (ALL_DATA_COUNT * 50) + 36 + 5)
                byteA(2) = buf(84 + (ALL_DATA_COUNT * 50) + 36 + 6)
                byteA(3) = buf(84 + (ALL_DATA_COUNT * 50) + 36 + 7)
                XC(NC, 2) = BitConverter.ToSingle(byteA, 0)

                byteA(0) = buf(84 + (ALL_DATA_COUNT * 50) + 36 + 8)         'カスミ座標Z
                byteA(1) = buf(84 + (ALL_DATA_COUNT * 50) + 36 + 9)
                byteA(2) = buf(84 + (ALL_DATA_COUNT * 50) + 36 + 10)
                byteA(3) = buf(84 + (ALL_DATA_COUNT * 50) + 36 + 11)
                XC(NC, 3) = BitConverter.ToSingle(byteA, 0)

                L2(L + 1) = NC
                L1(L + 2) = NC

                ' NOL links polygon NP to its three consecutive line entries.
                NOL(NP, 1) = L
                NOL(NP, 2) = L + 1
                NOL(NP, 3) = L + 2

                ' The next polygon's lines start three entries later, for example 4 to 6.
                L = L + 3
            End If

        Next

        ' L has moved past the last line written, so NL equals 3*NP even after a stop.
        NL = L - 1                                                      'テーブル要素最終値


        NP_NOW = NP                                                     'ポリゴン数記憶

        ' flg_vectol is set only when all three VH values of the first polygon are nonzero.
        If (VH(1, 1) <> 0) And (VH(1, 2) <> 0) And (VH(1, 3) <> 0) Then
            flg_vectol = 1
        End If
    End Sub

End Class
