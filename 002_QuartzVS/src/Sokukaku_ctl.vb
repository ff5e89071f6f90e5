''' <summary>
''' Works out angles between crystal planes for a unit cell given as three edge lengths and three
''' angles in degrees, and lists index triples whose plane makes a wanted angle. Both search buttons
''' parse plane indices typed as compact digits or as dot- or space-separated values. They build a
''' matrix from the cell that turns indices into Cartesian plane normals, then compare unit normals
''' through their cross and dot products. Button1 lists planes whose angle to one typed plane is
''' near a measured angle. Button2 takes the angle between two planes in the first cell, then uses a
''' second cell to list planes that make that same angle with a third plane.
''' </summary>
Public Class Sokukaku_ctl
    ''' <summary>
    ''' Fills the first cell boxes from AD(1) to AD(6). The handlers read TextBox3, 4 and 5 as edge
    ''' lengths and TextBox9, 10 and 11 as angles in degrees. The second group starts as a copy, so
    ''' Button2's second cell equals the first until the user edits it.
    ''' </summary>
    Private Sub Sokukaku_ctl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'フォームを右上に移動する
        Top = 0
        ' Uses the primary screen's full bounds, not its working area, and the form's own width,
        ' so the form's right edge meets the screen's right edge.
        Left = Screen.PrimaryScreen.Bounds.Width - Width
        TextBox3.Text = AD(1) : TextBox4.Text = AD(2) : TextBox5.Text = AD(3) : TextBox9.Text = AD(4) : TextBox10.Text = AD(5) : TextBox11.Text = AD(6)
        '①ボックス内の現在の格子定数を②に表示
        TextBox12.Text = TextBox3.Text : TextBox13.Text = TextBox4.Text : TextBox14.Text = TextBox5.Text : TextBox15.Text = TextBox9.Text : TextBox16.Text = TextBox10.Text : TextBox17.Text = TextBox11.Text
    End Sub
    ''' <summary>
    ''' Esc closes the form. For keys typed into child text boxes, this handler runs only if the
    ''' form's KeyPreview is on; otherwise it runs only when the form itself has focus.
    ''' </summary>
    Private Sub Sokukaku_ctl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '  キー入力取得
        Select Case e.KeyCode
            Case Keys.Escape 'ESCキーが押された場合
                'フォームを閉じる（終了）
                Me.Close()
        End Select
    End Sub
    ''' <summary>
    ''' Lists every index triple up to ±MAXIDX whose plane lies within the TextBox1 tolerance of the
    ''' measured angle to the plane typed in TextBox6. The first cell boxes supply the cell. Each
    ''' row shows the deviation, the angle and the three indices.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim IN1, IN2, IN3, IN4, IN5, IN6 '入力値
        Dim FHKL(3), SIKAKU(3) As Single
        Dim HKL1(3), IIC(3) As Single
        Dim HKL(3) As Integer
        Dim SAR(3) As Single
        Dim I, J, K, MK
        Dim IP, READ_Rounds, RESER_Rou, RESER_circl
        Dim MEASURE, MAXIDX, VOL
        Dim tempstr1, MIRROR, MIRROR_out
        Dim REASON, RESER_circle
        ' In VB.NET the As Double applies to every name in the list, so CK1, CK2 and CK3 are all
        ' Double.
        Dim CK1, CK2, CK3 As Double
        '角度計算
        If TextBox6.Text <> "" Then tempstr1 = TextBox6.Text Else Call BeepB() : Exit Sub
        ' Measured angle in degrees. CDbl throws on text that is not numeric, so the beep catches
        ' only an empty box.
        If TextBox7.Text <> "" Then MEASURE = CDbl(TextBox7.Text) Else Call BeepB() : Exit Sub      'degree
        If TextBox8.Text <> "" Then MAXIDX = CInt(TextBox8.Text) Else Call BeepB() : Exit Sub
        '	データーチェック2
        If MEASURE < 0 Then Call BeepB() : Exit Sub
        ' Caps the search at 50, so each printed index, at most "-50", fits its three-character
        ' column. It also bounds the loops at 101³ = 1,030,301 candidate triples.
        If MAXIDX > 50 Then Call BeepB() : Exit Sub
        If MAXIDX < 1 Then Call BeepB() : Exit Sub
        'ｈｋｌ（入力値） スピリットコード（入力値）  
        If (InStr(1, tempstr1, ".") Or InStr(1, tempstr1, " ")) Then
            If InStr(1, tempstr1, ".") Then
                IP = InStr(1, tempstr1, ".")
                If IP > 0 Then
                    ' Text before the first dot is the first index; the rest is split again at its
                    ' next dot, so "1.-2.10" gives 1, -2 and 10.
                    READ_Rounds = Mid(tempstr1, 1, IP - 1)
                Else
                    Call BeepB() : Exit Sub
                End If
                tempstr1 = Mid(tempstr1, IP + 1)
                IP = InStr(1, tempstr1, ".")
                If IP > 0 Then
                    RESER_Rou = Mid(tempstr1, 1, IP - 1)
                Else
                    Call BeepB() : Exit Sub
                End If
                ' Everything after the second separator becomes the third index.
                RESER_circl = Mid(tempstr1, IP + 1)
            End If
            ' Space-separated input splits the same way, so "1 -1 0" gives 1, -1 and 0.
            If InStr(1, tempstr1, " ") Then
                IP = InStr(1, tempstr1, " ")
                If IP > 0 Then
                    READ_Rounds = Mid(tempstr1, 1, IP - 1)
                Else
                    Call BeepB() : Exit Sub
                End If
                tempstr1 = Mid(tempstr1, IP + 1)
                IP = InStr(1, tempstr1, " ")
                If IP > 0 Then
                    RESER_Rou = Mid(tempstr1, 1, IP - 1)
                Else
                    Call BeepB() : Exit Sub
                End If
                RESER_circl = Mid(tempstr1, IP + 1)
            End If
        Else
            ' Without separators, each index must be a single digit with an optional leading
            ' minus. The length and the minus positions decide the split. A string matching none
            ' of these shapes assigns nothing, and the pieces keep their earlier contents.
            Select Case Len(tempstr1)
                ' Three plain digits, e.g. "110" gives 1, 1 and 0.
                Case 3
                    READ_Rounds = Mid(tempstr1, 1, 1)
                    RESER_Rou = Mid(tempstr1, 2, 1)
                    RESER_circl = Mid(tempstr1, 3, 1)
                Case 4
                    ' One minus sign: its first position says which index it belongs to, so "1-10"
                    ' has it at 2 and gives 1, -1 and 0.
                    IP = InStr(1, tempstr1, "-")
                    If IP = 1 Then
                        READ_Rounds = Mid(tempstr1, 1, 2)
                        RESER_Rou = Mid(tempstr1, 3, 1)
                        RESER_circl = Mid(tempstr1, 4, 1)
                    End If
                    If IP = 2 Then
                        READ_Rounds = Mid(tempstr1, 1, 1)
                        RESER_Rou = Mid(tempstr1, 2, 2)
                        RESER_circl = Mid(tempstr1, 4, 1)
                    End If
                    If IP = 3 Then
                        READ_Rounds = Mid(tempstr1, 1, 1)
                        RESER_Rou = Mid(tempstr1, 2, 1)
                        RESER_circl = Mid(tempstr1, 3, 2)
                    End If
                Case 5
                    ' Two minus signs: the three tests cover each pair of negated indices. E.g.
                    ' "-11-1" has minus signs at 1 and 4 and gives -1, 1 and -1.
                    If Mid(tempstr1, 1, 1) = "-" And Mid(tempstr1, 3, 1) = "-" Then
                        READ_Rounds = Mid(tempstr1, 1, 2)
                        RESER_Rou = Mid(tempstr1, 3, 2)
                        RESER_circl = Mid(tempstr1, 5, 1)
                    End If
                    If Mid(tempstr1, 1, 1) = "-" And Mid(tempstr1, 4, 1) = "-" Then
                        READ_Rounds = Mid(tempstr1, 1, 2)
                        RESER_Rou = Mid(tempstr1, 3, 1)
                        RESER_circl = Mid(tempstr1, 4, 2)
                    End If
                    If Mid(tempstr1, 2, 1) = "-" And Mid(tempstr1, 4, 1) = "-" Then
                        READ_Rounds = Mid(tempstr1, 1, 1)
                        RESER_Rou = Mid(tempstr1, 2, 2)
                        RESER_circl = Mid(tempstr1, 4, 2)
                    End If
                Case 6
                    ' All three negative, e.g. "-1-1-1".
                    If Mid(tempstr1, 1, 1) = "-" And Mid(tempstr1, 3, 1) = "-" And Mid(tempstr1, 5, 1) = "-" Then
                        READ_Rounds = Mid(tempstr1, 1, 2)
                        RESER_Rou = Mid(tempstr1, 3, 2)
                        RESER_circl = Mid(tempstr1, 5, 2)
                    End If
            End Select
        End If
        ' Assigning the text pieces to the Integer array converts them, so "-1" becomes -1. A
        ' piece that is not a whole number throws here instead of beeping.
        HKL(1) = READ_Rounds : HKL(2) = RESER_Rou : HKL(3) = RESER_circl
        ''①ボックス内　
        IN1 = CSng(TextBox3.Text) : IN2 = CSng(TextBox4.Text) : IN3 = CSng(TextBox5.Text)
        IN4 = CSng(TextBox9.Text) : IN5 = CSng(TextBox10.Text) : IN6 = CSng(TextBox11.Text)
        '面間の角度計算
        AW(1) = Math.Cos(RTA * IN4)  '弧度
        SAW(1) = Math.Sqrt(1 - (AW(1) ^ 2))
        AW(2) = Math.Cos(RTA * IN5)
        SAW(2) = Math.Sqrt(1 - (AW(2) ^ 2))
        AW(3) = Math.Cos(RTA * IN6)
        SAW(3) = Math.Sqrt(1 - (AW(3) ^ 2))
        ' Cosines of the reciprocal-cell angles by the standard relation, e.g. cos α* = (cos β cos
        ' γ − cos α)/(sin β sin γ). A cell with all angles at 90° gives 0 for all three.
        AR(4) = (AW(2) * AW(3) - AW(1)) / (SAW(2) * SAW(3))
        AR(5) = (AW(3) * AW(1) - AW(2)) / (SAW(3) * SAW(1))
        AR(6) = (AW(1) * AW(2) - AW(3)) / (SAW(1) * SAW(2))
        '面間の角度計算の余弦定理
        For I = 1 To 3
            ' Sines of the reciprocal angles, needed below for the reciprocal lengths and the
            ' volume.
            SAR(I) = Math.Sqrt(1 - (AR(I + 3) ^ 2))
        Next I
        ' Reciprocal edge lengths: AR(1) = 1/(a sin β sin γ*), and cyclically for AR(2) and AR(3).
        ' A cubic cell with a = 5 gives 0.2 for each.
        AR(1) = 1 / (IN1 * SAW(2) * SAR(3))
        AR(2) = 1 / (IN2 * SAW(3) * SAR(1))
        AR(3) = 1 / (IN3 * SAW(1) * SAR(2))
        ' Cell volume a·b·c·sin α·sin β·sin γ*, which is 125 for the cubic a = 5 cell.
        VOL = IN1 * IN2 * IN3 * SAW(1) * SAW(2) * SAR(3)
        VR = 1 / VOL
        ' Upper-triangular matrix whose product with an index triple gives a Cartesian vector
        ' normal to that plane. For the cubic a = 5 cell it is 0.2 on the diagonal and zero
        ' elsewhere. V, AW, SAW and AR are not locals, so each button press overwrites them.
        V(1, 1) = AR(1) : V(1, 2) = AR(2) * AR(6) : V(1, 3) = AR(3) * AR(5)
        V(2, 1) = 0 : V(2, 2) = 1 / (IN2 * SAW(1)) : V(2, 3) = (-AW(1)) / (IN3 * SAW(1))
        V(3, 1) = 0 : V(3, 2) = 0 : V(3, 3) = 1 / IN3
        ' Builds the typed plane's vector and divides it by its length, so the later cross and dot
        ' products give the sine and cosine of the angle directly. E.g. (1,1,0) in the cubic cell
        ' gives (0.2, 0.2, 0), length 0.2828 and unit vector (0.7071, 0.7071, 0).
        BSQ = 0
        For K = 1 To 3
            B(K) = 0
            For J = 1 To 3
                B(K) = B(K) + V(K, J) * HKL(J)
            Next J
            BSQ = BSQ + B(K) ^ 2
        Next K
        BSQRT = Math.Sqrt(BSQ)
        For K = 1 To 3
            HKL1(K) = B(K) / BSQRT
        Next K
        '角度とミラー指数の計算結果を①ボックス内に出力
        ListBox1.Items.Clear()
        ' I, K and J are the first, second and third indices in that order. That matches the V
        ' columns they multiply and the printed order, so the innermost loop varies the third
        ' index.
        For I = -MAXIDX To MAXIDX
            For K = -MAXIDX To MAXIDX
                For J = -MAXIDX To MAXIDX
                    ' Skips the zero triple, whose normal has no length.
                    If I = 0 And K = 0 And J = 0 Then GoTo Procedure1
                    ' On an axis only ±1 is kept, so (0,0,2) is dropped and (0,0,1) listed.
                    ' Because these two-zero cases are tested first, the one-zero branches below
                    ' always see two nonzero indices, and their Mod never divides by zero.
                    If I = 0 And K = 0 Then
                        If J ^ 2 <> 1 Then GoTo Procedure1
                    ElseIf K = 0 And J = 0 Then
                        If I ^ 2 <> 1 Then GoTo Procedure1
                    ElseIf J = 0 And I = 0 Then
                        If K ^ 2 <> 1 Then GoTo Procedure1
                    ElseIf I = 0 Then
                        ' With one zero, the triple is dropped when one of the other indices
                        ' divides the other and the divisor is not ±1. E.g. (0,2,4) goes since 4
                        ' Mod 2 = 0, while (0,2,3) and (0,1,2) stay.
                        If K >= J Then
                            If K Mod J = 0 And J ^ 2 <> 1 Then GoTo Procedure1
                        Else
                            If J Mod K = 0 And K ^ 2 <> 1 Then GoTo Procedure1
                        End If
                    ElseIf K = 0 Then
                        If J >= I Then
                            If J Mod I = 0 And I ^ 2 <> 1 Then GoTo Procedure1
                        Else
                            If I Mod J = 0 And J ^ 2 <> 1 Then GoTo Procedure1
                        End If
                    ElseIf J = 0 Then
                        If I >= K Then
                            If I Mod K = 0 And K ^ 2 <> 1 Then GoTo Procedure1
                        Else
                            If K Mod I = 0 And I ^ 2 <> 1 Then GoTo Procedure1
                        End If
                    Else
                        ' With no zeros, a triple is dropped when the smallest index divides the
                        ' other two and is not ±1. So (2,2,4) goes, while (1,1,2) and (2,3,4)
                        ' stay.
                        If I <= K And I <= J And K Mod I = 0 And J Mod I = 0 And I ^ 2 <> 1 Then GoTo Procedure1
                        If K <= J And K <= I And J Mod K = 0 And I Mod K = 0 And K ^ 2 <> 1 Then GoTo Procedure1
                        If J <= I And J <= K And I Mod J = 0 And K Mod J = 0 And J ^ 2 <> 1 Then GoTo Procedure1
                    End If
                    ' Same matrix product as for the typed plane, written per column because the
                    ' indices are loop variables.
                    BSQ = 0
                    For MK = 1 To 3
                        B(MK) = 0
                        B(MK) = B(MK) + V(MK, 1) * I
                        B(MK) = B(MK) + V(MK, 2) * K
                        B(MK) = B(MK) + V(MK, 3) * J
                        BSQ = BSQ + B(MK) ^ 2
                    Next
                    BSQRT = Math.Sqrt(BSQ)
                    For MK = 1 To 3
                        IIC(MK) = B(MK) / BSQRT
                    Next
                    ' Both vectors have unit length, so CK1, the length of their cross product, is
                    ' the sine of the angle, and CK2, their dot product, is its cosine.
                    CK1 = Math.Sqrt((HKL1(2) * IIC(3) - IIC(2) * HKL1(3)) ^ 2 + (HKL1(3) * IIC(1) - IIC(3) * HKL1(1)) ^ 2 + (HKL1(1) * IIC(2) - IIC(1) * HKL1(2)) ^ 2)
                    CK2 = HKL1(1) * IIC(1) + HKL1(2) * IIC(2) + HKL1(3) * IIC(3)
                    ' Atan of sine over cosine lies between −90° and 90°. A negative result means
                    ' the cosine is negative, so the angle is taken from 180°. E.g. (1,0,0)
                    ' against (−1,1,0) in a cubic cell gives cosine −0.7071 and Atan −45°, so the
                    ' absolute value is 45 and the final angle 135°.
                    If CK2 <> 0 Then
                        CK3 = Math.Abs(Math.Atan(CK1 / CK2) / RTA)
                        If Math.Atan(CK1 / CK2) < 0 Then CK3 = 180 - CK3
                        'rad→度　　Math.Atan(CK1/CK2)/RTA
                        'Math.Atan(CK1 / CK2)  CK1 / CK2 の逆正接　（ラジアン）
                    Else
                        ' A zero dot product means perpendicular planes, so the angle is set to 90
                        ' directly instead of dividing by zero.
                        CK3 = 90
                    End If
                    ' TextBox1 is read on every pass as the tolerance in degrees. A measured 45
                    ' with tolerance 0.5 keeps angles from 44.5 to 45.5.
                    If Math.Abs(CK3 - MEASURE) > CSng(TextBox1.Text) Then GoTo Procedure1
                    '度分秒表示のため
                    REASON = Int(CK3)
                    RESER_circle = (CK3 - REASON) * 60
                    ' Minutes that would format as 60.0 are carried into the next degree, so 44.9999°
                    ' shows as 45°00.0′ and not 44°60.0′.
                    If Format(RESER_circle, "##00.0") = "60.0" Then REASON = REASON + 1 : RESER_circle = 0
                    ' Each index is right-aligned in three characters after nine spaces, so "-50"
                    ' and "  1" line up in the list.
                    MIRROR = "         " + Microsoft.VisualBasic.Right("  " + CStr(I), 3) + Microsoft.VisualBasic.Right("  " + CStr(K), 3) + Microsoft.VisualBasic.Right("  " + CStr(J), 3)
                    '度分秒表示のとき
                    If CheckBox2.Checked = False Then
                        ' Decimal degrees right-aligned to seven characters with three decimals,
                        ' e.g. "135.000°" or " 45.000°".
                        MIRROR_out = "                " + Microsoft.VisualBasic.Right("   " + Format(CK3, "##0.000"), 7) + "°"
                    Else
                        ' Degrees right-aligned in three characters, then minutes with one
                        ' decimal, e.g. " 44°15.0′" or " 45°00.0′".
                        MIRROR_out = "                " + Microsoft.VisualBasic.Right("   " + Format(REASON, "##0"), 3) + "°" + Format(RESER_circle, "##00.0") + "′"
                    End If
                    ' Both angle formats pass through AnsiRightB with width 18 before joining the
                    ' row, after sixteen leading spaces of padding.
                    MIRROR_out = AnsiRightB(MIRROR_out, 18)
                    '偏差
                    tempstr1 = Microsoft.VisualBasic.Right("     " + Format(Math.Abs(CK3 - MEASURE), "##0.000"), 9) + MIRROR_out + MIRROR
                    ListBox1.Items.Add(tempstr1)
Procedure1:     Next J
            Next K
        Next I
    End Sub
    ''' <summary>
    ''' Measures the angle between the planes in TextBox2 and TextBox18 in the first cell and shows
    ''' it in TextBox19. Then, with the second cell, it lists every triple whose plane makes that
    ''' same angle, within the TextBox1 tolerance, with the plane in TextBox20.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim IN1, IN2, IN3, IN4, IN5, IN6 '入力値
        Dim IN7, IN8, IN9, IN10, IN11, IN12
        Dim IIC(3), HKL1(3) As Single
        Dim I, J, K, MK
        Dim IP, READ_Rounds, RESER_Rou, RESER_circl
        Dim MAXIDX, VOL
        Dim tempstr1, MIRROR, MIRROR_out '出力データの編集用
        Dim REASON '度表示（分秒を度に変換）
        Dim RESER_circle
        ' As Double covers all four names, so STEP1 keeps the reference angle at full precision.
        Dim CK1, CK2, CK3, STEP1 As Double
        ' Rows 1 and 2 hold the unit normals of the two planes being compared. SINL2 serves the
        ' first-cell pair and SINL3 the second-cell pair.
        Dim SINL2(2, 3) As Single
        Dim SINL3(2, 3) As Single
        ' Row n holds the indices of plane n, in the order TextBox2, TextBox18, TextBox20. The
        ' array is Integer, so the text pieces convert when assigned.
        Dim SINL(3, 3) As Integer
        Dim SAR(3) As Single
        '偏差計算
        If TextBox8.Text <> "" Then MAXIDX = CInt(TextBox8.Text) Else Call BeepB() : Exit Sub
        ' Only the upper bound is tested here. Zero leaves just the skipped zero triple, and a
        ' negative value makes the loops run no times, so ListBox2 ends up empty in both cases.
        If MAXIDX > 50 Then Call BeepB() : Exit Sub
        ' All three plane boxes must be filled. Each one goes through the same separator and
        ' compact-digit parser as Button1.
        If TextBox2.Text = "" Or TextBox18.Text = "" Or TextBox20.Text = "" Then Call BeepB() : Exit Sub
        'ｈｋｌ(入力値)　スピリットコード（入力値）を計算値に代入
        'ボックス毎に読み込み
        '基準面　ミラー指数①　※ mirror index
        tempstr1 = TextBox2.Text
        If (InStr(1, tempstr1, ".") Or InStr(1, tempstr1, " ")) Then
            If InStr(1, tempstr1, ".") Then
                IP = InStr(1, tempstr1, ".")
                If IP > 0 Then
                    READ_Rounds = Mid(tempstr1, 1, IP - 1)
                Else
                    Call BeepB() : Exit Sub
                End If
                tempstr1 = Mid(tempstr1, IP + 1)
                IP = InStr(1, tempstr1, ".")
                If IP > 0 Then
                    RESER_Rou = Mid(tempstr1, 1, IP - 1)
                Else
                    Call BeepB() : Exit Sub
                End If
                RESER_circl = Mid(tempstr1, IP + 1)
            End If
            If InStr(1, tempstr1, " ") Then
                IP = InStr(1, tempstr1, " ")
                If IP > 0 Then
                    READ_Rounds = Mid(tempstr1, 1, IP - 1)
                Else
                    Call BeepB() : Exit Sub
                End If
                tempstr1 = Mid(tempstr1, IP + 1)
                IP = InStr(1, tempstr1, " ")
                If IP > 0 Then
                    RESER_Rou = Mid(tempstr1, 1, IP - 1)
                Else
                    Call BeepB() : Exit Sub
                End If
                RESER_circl = Mid(tempstr1, IP + 1)
            End If
        Else
            Select Case Len(tempstr1)
                Case 3
                    READ_Rounds = Mid(tempstr1, 1, 1)
                    RESER_Rou = Mid(tempstr1, 2, 1)
                    RESER_circl = Mid(tempstr1, 3, 1)
                Case 4
                    IP = InStr(1, tempstr1, "-")
                    If IP = 1 Then
                        READ_Rounds = Mid(tempstr1, 1, 2)
                        RESER_Rou = Mid(tempstr1, 3, 1)
                        RESER_circl = Mid(tempstr1, 4, 1)
                    End If
                    If IP = 2 Then
                        READ_Rounds = Mid(tempstr1, 1, 1)
                        RESER_Rou = Mid(tempstr1, 2, 2)
                        RESER_circl = Mid(tempstr1, 4, 1)
                    End If
                    If IP = 3 Then
                        READ_Rounds = Mid(tempstr1, 1, 1)
                        RESER_Rou = Mid(tempstr1, 2, 1)
                        RESER_circl = Mid(tempstr1, 3, 2)
                    End If
                Case 5
                    If Mid(tempstr1, 1, 1) = "-" And Mid(tempstr1, 3, 1) = "-" Then
                        READ_Rounds = Mid(tempstr1, 1, 2)
                        RESER_Rou = Mid(tempstr1, 3, 2)
                        RESER_circl = Mid(tempstr1, 5, 1)
                    End If
                    If Mid(tempstr1, 1, 1) = "-" And Mid(tempstr1, 4, 1) = "-" Then
                        READ_Rounds = Mid(tempstr1, 1, 2)
                        RESER_Rou = Mid(tempstr1, 3, 1)
                        RESER_circl = Mid(tempstr1, 4, 2)
                    End If
                    If Mid(tempstr1, 2, 1) = "-" And Mid(tempstr1, 4, 1) = "-" Then
                        READ_Rounds = Mid(tempstr1, 1, 1)
                        RESER_Rou = Mid(tempstr1, 2, 2)
                        RESER_circl = Mid(tempstr1, 4, 2)
                    End If
                Case 6
                    If Mid(tempstr1, 1, 1) = "-" And Mid(tempstr1, 3, 1) = "-" And Mid(tempstr1, 5, 1) = "-" Then
                        READ_Rounds = Mid(tempstr1, 1, 2)
                        RESER_Rou = Mid(tempstr1, 3, 2)
                        RESER_circl = Mid(tempstr1, 5, 2)
                    End If
            End Select
        End If
        ' Stores the first plane. The next parse reuses the same piece variables, which is why
        ' they are reset before it.
        SINL(1, 1) = READ_Rounds : SINL(1, 2) = RESER_Rou : SINL(1, 3) = RESER_circl
        '対象面　ミラー指数②　※  Mirror index ②
        tempstr1 = TextBox18.Text
        READ_Rounds = Nothing : RESER_Rou = Nothing : RESER_circl = Nothing '前の面の値を残さない
        ' Second plane, parsed exactly as the first.
        If (InStr(1, tempstr1, ".") Or InStr(1, tempstr1, " ")) Then
            If InStr(1, tempstr1, ".") Then
                IP = InStr(1, tempstr1, ".")
                If IP > 0 Then
                    READ_Rounds = Mid(tempstr1, 1, IP - 1)
                Else
                    Call BeepB() : Exit Sub
                End If
                tempstr1 = Mid(tempstr1, IP + 1)
                IP = InStr(1, tempstr1, ".")
                If IP > 0 Then
                    RESER_Rou = Mid(tempstr1, 1, IP - 1)
                Else
                    Call BeepB() : Exit Sub
                End If
                RESER_circl = Mid(tempstr1, IP + 1)
            End If
            If InStr(1, tempstr1, " ") Then
                IP = InStr(1, tempstr1, " ")
                If IP > 0 Then
                    READ_Rounds = Mid(tempstr1, 1, IP - 1)
                Else
                    Call BeepB() : Exit Sub
                End If
                tempstr1 = Mid(tempstr1, IP + 1)
                IP = InStr(1, tempstr1, " ")
                If IP > 0 Then
                    RESER_Rou = Mid(tempstr1, 1, IP - 1)
                Else
                    Call BeepB() : Exit Sub
                End If
                RESER_circl = Mid(tempstr1, IP + 1)
            End If
        Else
            Select Case Len(tempstr1)
                Case 3
                    READ_Rounds = Mid(tempstr1, 1, 1)
                    RESER_Rou = Mid(tempstr1, 2, 1)
                    RESER_circl = Mid(tempstr1, 3, 1)
                Case 4
                    IP = InStr(1, tempstr1, "-")
                    If IP = 1 Then
                        READ_Rounds = Mid(tempstr1, 1, 2)
                        RESER_Rou = Mid(tempstr1, 3, 1)
                        RESER_circl = Mid(tempstr1, 4, 1)
                    End If
                    If IP = 2 Then
                        READ_Rounds = Mid(tempstr1, 1, 1)
                        RESER_Rou = Mid(tempstr1, 2, 2)
                        RESER_circl = Mid(tempstr1, 4, 1)
                    End If
                    If IP = 3 Then
                        READ_Rounds = Mid(tempstr1, 1, 1)
                        RESER_Rou = Mid(tempstr1, 2, 1)
                        RESER_circl = Mid(tempstr1, 3, 2)
                    End If
                Case 5
                    If Mid(tempstr1, 1, 1) = "-" And Mid(tempstr1, 3, 1) = "-" Then
                        READ_Rounds = Mid(tempstr1, 1, 2)
                        RESER_Rou = Mid(tempstr1, 3, 2)
                        RESER_circl = Mid(tempstr1, 5, 1)
                    End If
                    If Mid(tempstr1, 1, 1) = "-" And Mid(tempstr1, 4, 1) = "-" Then
                        READ_Rounds = Mid(tempstr1, 1, 2)
                        RESER_Rou = Mid(tempstr1, 3, 1)
                        RESER_circl = Mid(tempstr1, 4, 2)
                    End If
                    If Mid(tempstr1, 2, 1) = "-" And Mid(tempstr1, 4, 1) = "-" Then
                        READ_Rounds = Mid(tempstr1, 1, 1)
                        RESER_Rou = Mid(tempstr1, 2, 2)
                        RESER_circl = Mid(tempstr1, 4, 2)
                    End If
                Case 6
                    If Mid(tempstr1, 1, 1) = "-" And Mid(tempstr1, 3, 1) = "-" And Mid(tempstr1, 5, 1) = "-" Then
                        READ_Rounds = Mid(tempstr1, 1, 2)
                        RESER_Rou = Mid(tempstr1, 3, 2)
                        RESER_circl = Mid(tempstr1, 5, 2)
                    End If
            End Select
        End If
        ' The second plane goes into row 2.
        SINL(2, 1) = READ_Rounds : SINL(2, 2) = RESER_Rou : SINL(2, 3) = RESER_circl
        '②　ボックス内
        tempstr1 = TextBox20.Text
        READ_Rounds = Nothing : RESER_Rou = Nothing : RESER_circl = Nothing '前の面の値を残さない
        '基準面　ミラー指数③　※  Mirror index ③
        If (InStr(1, tempstr1, ".") Or InStr(1, tempstr1, " ")) Then
            If InStr(1, tempstr1, ".") Then
                IP = InStr(1, tempstr1, ".")
                If IP > 0 Then
                    READ_Rounds = Mid(tempstr1, 1, IP - 1)
                Else
                    Call BeepB() : Exit Sub
                End If
                tempstr1 = Mid(tempstr1, IP + 1)
                IP = InStr(1, tempstr1, ".")
                If IP > 0 Then
                    RESER_Rou = Mid(tempstr1, 1, IP - 1)
                Else
                    Call BeepB() : Exit Sub
                End If
                RESER_circl = Mid(tempstr1, IP + 1)
            End If
            If InStr(1, tempstr1, " ") Then
                IP = InStr(1, tempstr1, " ")
                If IP > 0 Then
                    READ_Rounds = Mid(tempstr1, 1, IP - 1)
                Else
                    Call BeepB() : Exit Sub
                End If
                tempstr1 = Mid(tempstr1, IP + 1)
                IP = InStr(1, tempstr1, " ")
                If IP > 0 Then
                    RESER_Rou = Mid(tempstr1, 1, IP - 1)
                Else
                    Call BeepB() : Exit Sub
                End If
                RESER_circl = Mid(tempstr1, IP + 1)
            End If
        Else
            Select Case Len(tempstr1)
                Case 3
                    READ_Rounds = Mid(tempstr1, 1, 1)
                    RESER_Rou = Mid(tempstr1, 2, 1)
                    RESER_circl = Mid(tempstr1, 3, 1)
                Case 4
                    IP = InStr(1, tempstr1, "-")
                    If IP = 1 Then
                        READ_Rounds = Mid(tempstr1, 1, 2)
                        RESER_Rou = Mid(tempstr1, 3, 1)
                        RESER_circl = Mid(tempstr1, 4, 1)
                    End If
                    If IP = 2 Then
                        READ_Rounds = Mid(tempstr1, 1, 1)
                        RESER_Rou = Mid(tempstr1, 2, 2)
                        RESER_circl = Mid(tempstr1, 4, 1)
                    End If
                    If IP = 3 Then
                        READ_Rounds = Mid(tempstr1, 1, 1)
                        RESER_Rou = Mid(tempstr1, 2, 1)
                        RESER_circl = Mid(tempstr1, 3, 2)
                    End If
                Case 5
                    If Mid(tempstr1, 1, 1) = "-" And Mid(tempstr1, 3, 1) = "-" Then
                        READ_Rounds = Mid(tempstr1, 1, 2)
                        RESER_Rou = Mid(tempstr1, 3, 2)
                        RESER_circl = Mid(tempstr1, 5, 1)
                    End If
                    If Mid(tempstr1, 1, 1) = "-" And Mid(tempstr1, 4, 1) = "-" Then
                        READ_Rounds = Mid(tempstr1, 1, 2)
                        RESER_Rou = Mid(tempstr1, 3, 1)
                        RESER_circl = Mid(tempstr1, 4, 2)
                    End If
                    If Mid(tempstr1, 2, 1) = "-" And Mid(tempstr1, 4, 1) = "-" Then
                        READ_Rounds = Mid(tempstr1, 1, 1)
                        RESER_Rou = Mid(tempstr1, 2, 2)
                        RESER_circl = Mid(tempstr1, 4, 2)
                    End If
                Case 6
                    If Mid(tempstr1, 1, 1) = "-" And Mid(tempstr1, 3, 1) = "-" And Mid(tempstr1, 5, 1) = "-" Then
                        READ_Rounds = Mid(tempstr1, 1, 2)
                        RESER_Rou = Mid(tempstr1, 3, 2)
                        RESER_circl = Mid(tempstr1, 5, 2)
                    End If
            End Select
        End If
        ' The third plane goes into row 3. It is only compared in the second cell.
        SINL(3, 1) = READ_Rounds : SINL(3, 2) = RESER_Rou : SINL(3, 3) = RESER_circl
        ''①ボックス内　
        IN1 = CSng(TextBox3.Text) : IN2 = CSng(TextBox4.Text) : IN3 = CSng(TextBox5.Text)
        IN4 = CSng(TextBox9.Text) : IN5 = CSng(TextBox10.Text) : IN6 = CSng(TextBox11.Text)
        '面間の角度計算
        AW(1) = Math.Cos(RTA * IN4)  '弧度
        SAW(1) = Math.Sqrt(1 - (AW(1) ^ 2))
        AW(2) = Math.Cos(RTA * IN5)
        SAW(2) = Math.Sqrt(1 - (AW(2) ^ 2))
        AW(3) = Math.Cos(RTA * IN6)
        SAW(3) = Math.Sqrt(1 - (AW(3) ^ 2))
        AR(4) = (AW(2) * AW(3) - AW(1)) / (SAW(2) * SAW(3))
        AR(5) = (AW(3) * AW(1) - AW(2)) / (SAW(3) * SAW(1))
        AR(6) = (AW(1) * AW(2) - AW(3)) / (SAW(1) * SAW(2))
        '面間の角度計算の余弦定理
        For I = 1 To 3
            SAR(I) = Math.Sqrt(1 - (AR(I + 3) ^ 2))
        Next I
        AR(1) = 1 / (IN1 * SAW(2) * SAR(3))
        AR(2) = 1 / (IN2 * SAW(3) * SAR(1))
        AR(3) = 1 / (IN3 * SAW(1) * SAR(2))
        VOL = IN1 * IN2 * IN3 * SAW(1) * SAW(2) * SAR(3)
        VR = 1 / VOL
        V(1, 1) = AR(1) : V(1, 2) = AR(2) * AR(6) : V(1, 3) = AR(3) * AR(5)
        V(2, 1) = 0 : V(2, 2) = 1 / (IN2 * SAW(1)) : V(2, 3) = (-AW(1)) / (IN3 * SAW(1))
        V(3, 1) = 0 : V(3, 2) = 0 : V(3, 3) = 1 / IN3
        ' Unit normal of the first plane in the first cell, stored in SINL2 row 1.
        BSQ = 0
        For K = 1 To 3
            B(K) = 0
            For J = 1 To 3
                B(K) = B(K) + V(K, J) * SINL(1, J)
            Next J
            BSQ = BSQ + B(K) ^ 2
        Next K
        BSQRT = Math.Sqrt(BSQ)
        For K = 1 To 3
            SINL2(1, K) = B(K) / BSQRT
        Next K  '基準面のミラー指数①の基準化した値
        ' BSQ must be reset before the second plane because the loop below only adds to it.
        BSQ = 0
        '対象面のミラー指数② の逆格子定数を代入→基準化する
        For K = 1 To 3
            B(K) = 0
            For J = 1 To 3
                B(K) = B(K) + V(K, J) * SINL(2, J)
            Next J
            BSQ = BSQ + B(K) ^ 2
        Next K
        BSQRT = Math.Sqrt(BSQ)
        For K = 1 To 3
            SINL2(2, K) = B(K) / BSQRT
        Next K  '対象面のミラー指数②を基準化した値
        'CK3 is angle 基準面のミラー指数①と対象面のミラー指数②との面角
        CK1 = Math.Sqrt((SINL2(1, 2) * SINL2(2, 3) - SINL2(2, 2) * SINL2(1, 3)) ^ 2 + (SINL2(1, 3) * _
       SINL2(2, 1) - SINL2(2, 3) * SINL2(1, 1)) ^ 2 + (SINL2(1, 1) * SINL2(2, 2) - SINL2(2, 1) * SINL2(1, 2)) ^ 2)
        ' Sine from the cross product above and cosine from this dot product, turned into an angle
        ' by the same Atan rule as Button1. E.g. (1,0,0) and (1,1,0) in a cubic cell give 45.
        CK2 = SINL2(1, 1) * SINL2(2, 1) + SINL2(1, 2) * SINL2(2, 2) + SINL2(1, 3) * SINL2(2, 3)
        If CK2 <> 0 Then
            CK3 = Math.Abs(Math.Atan(CK1 / CK2) / RTA)   '弧度から度へ
            If Math.Atan(CK1 / CK2) < 0 Then CK3 = 180 - CK3
        Else
            CK3 = 90
        End If
        ' Degree and minute split with the same 60-minute carry as the list rows.
        REASON = Int(CK3)
        RESER_circle = (CK3 - REASON) * 60
        If Format(RESER_circle, "##00.0") = "60.0" Then REASON = REASON + 1 : RESER_circle = 0
        If CheckBox2.Checked = False Then
            ' TextBox19 shows the reference angle on its own, in the format CheckBox2 selects.
            TextBox19.Text = Microsoft.VisualBasic.Right("   " + Format(CK3, "##0.000"), 7) + "°"
        Else
            TextBox19.Text = Microsoft.VisualBasic.Right("   " + Format(REASON, "##0"), 3) + "°" + Format(RESER_circle, "##00.0") + "′"
        End If
        '-------------
        STEP1 = CK3
        '新たな格子定数
        IN7 = CSng(TextBox12.Text) : IN8 = CSng(TextBox13.Text) : IN9 = CSng(TextBox14.Text)
        ' Second cell from TextBox12 to TextBox17. Rebuilding V from it below replaces the
        ' first-cell matrix, so the reference angle has to be saved in STEP1 before this point.
        IN10 = CSng(TextBox15.Text) : IN11 = CSng(TextBox16.Text) : IN12 = CSng(TextBox17.Text)
        '面間の角度計算
        AW(1) = Math.Cos(RTA * IN10)  '弧度
        SAW(1) = Math.Sqrt(1 - (AW(1) ^ 2))
        AW(2) = Math.Cos(RTA * IN11)
        SAW(2) = Math.Sqrt(1 - (AW(2) ^ 2))
        AW(3) = Math.Cos(RTA * IN12)
        SAW(3) = Math.Sqrt(1 - (AW(3) ^ 2))
        AR(4) = (AW(2) * AW(3) - AW(1)) / (SAW(2) * SAW(3))
        AR(5) = (AW(3) * AW(1) - AW(2)) / (SAW(3) * SAW(1))
        AR(6) = (AW(1) * AW(2) - AW(3)) / (SAW(1) * SAW(2))
        '面間の角度計算の余弦定理
        For I = 1 To 3
            SAR(I) = Math.Sqrt(1 - (AR(I + 3) ^ 2))
        Next I
        AR(1) = 1 / (IN7 * SAW(2) * SAR(3))
        AR(2) = 1 / (IN8 * SAW(3) * SAR(1))
        AR(3) = 1 / (IN9 * SAW(1) * SAR(2))
        VOL = IN7 * IN8 * IN9 * SAW(1) * SAW(2) * SAR(3)
        VR = 1 / VOL
        ' From here on V belongs to the second cell, and the search below uses it for every
        ' candidate.
        V(1, 1) = AR(1) : V(1, 2) = AR(2) * AR(6) : V(1, 3) = AR(3) * AR(5)
        V(2, 1) = 0 : V(2, 2) = 1 / (IN8 * SAW(1)) : V(2, 3) = (-AW(1)) / (IN9 * SAW(1))
        V(3, 1) = 0 : V(3, 2) = 0 : V(3, 3) = 1 / IN9
        ' Unit normal of the third plane in the second cell, kept in SINL3 row 1 as the fixed side
        ' of every comparison.
        BSQ = 0
        For K = 1 To 3
            B(K) = 0
            For J = 1 To 3
                B(K) = B(K) + V(K, J) * SINL(3, J)
            Next J
            BSQ = BSQ + B(K) ^ 2
        Next K
        BSQRT = Math.Sqrt(BSQ)
        For K = 1 To 3
            SINL3(1, K) = B(K) / BSQRT
        Next K
        'CK3 is angle 基準面③と対象面④の面角
        '角度とミラー指数の計算結果を②ボックス内に出力
        ListBox2.Items.Clear()
        ' Same loop order and the same zero-triple and divisor filters as Button1, with rejected
        ' triples jumping to Procedure2.
        For I = -MAXIDX To MAXIDX
            For K = -MAXIDX To MAXIDX
                For J = -MAXIDX To MAXIDX
                    If I = 0 And K = 0 And J = 0 Then GoTo Procedure2
                    If I = 0 And K = 0 Then
                        If J ^ 2 <> 1 Then GoTo Procedure2
                    ElseIf K = 0 And J = 0 Then
                        If I ^ 2 <> 1 Then GoTo Procedure2
                    ElseIf J = 0 And I = 0 Then
                        If K ^ 2 <> 1 Then GoTo Procedure2
                    ElseIf I = 0 Then
                        If K >= J Then
                            If K Mod J = 0 And J ^ 2 <> 1 Then GoTo Procedure2
                        Else
                            If J Mod K = 0 And K ^ 2 <> 1 Then GoTo Procedure2
                        End If
                    ElseIf K = 0 Then
                        If J >= I Then
                            If J Mod I = 0 And I ^ 2 <> 1 Then GoTo Procedure2
                        Else
                            If I Mod J = 0 And J ^ 2 <> 1 Then GoTo Procedure2
                        End If
                    ElseIf J = 0 Then
                        If I >= K Then
                            If I Mod K = 0 And K ^ 2 <> 1 Then GoTo Procedure2
                        Else
                            If K Mod I = 0 And I ^ 2 <> 1 Then GoTo Procedure2
                        End If
                    Else
                        If I <= K And I <= J And K Mod I = 0 And J Mod I = 0 And I ^ 2 <> 1 Then GoTo Procedure2
                        If K <= J And K <= I And J Mod K = 0 And I Mod K = 0 And K ^ 2 <> 1 Then GoTo Procedure2
                        If J <= I And J <= K And I Mod J = 0 And K Mod J = 0 And J ^ 2 <> 1 Then GoTo Procedure2
                    End If
                    BSQ = 0
                    For MK = 1 To 3
                        B(MK) = 0
                        B(MK) = B(MK) + V(MK, 1) * I
                        B(MK) = B(MK) + V(MK, 2) * K
                        B(MK) = B(MK) + V(MK, 3) * J
                        BSQ = BSQ + B(MK) ^ 2
                    Next
                    BSQRT = Math.Sqrt(BSQ)
                    For MK = 1 To 3
                        ' Row 2 is overwritten for each candidate while row 1 stays the third
                        ' plane.
                        SINL3(2, MK) = B(MK) / BSQRT
                    Next  '対象面 ④を基準化した値
                    CK1 = Math.Sqrt((SINL3(1, 2) * SINL3(2, 3) - SINL3(2, 2) * SINL3(1, 3)) ^ 2 + (SINL3(1, 3) * SINL3(2, 1) - SINL3(2, 3) * SINL3(1, 1)) _
                        ^ 2 + (SINL3(1, 1) * SINL3(2, 2) - SINL3(2, 1) * SINL3(1, 2)) ^ 2)
                    CK2 = SINL3(1, 1) * SINL3(2, 1) + SINL3(1, 2) * SINL3(2, 2) + SINL3(1, 3) * SINL3(2, 3)
                    If CK2 <> 0 Then
                        CK3 = Math.Abs(Math.Atan(CK1 / CK2) / RTA)
                        If Math.Atan(CK1 / CK2) < 0 Then CK3 = 180 - CK3
                    Else
                        CK3 = 90
                    End If
                    ' Keeps a triple only when its angle to the third plane is within tolerance of
                    ' STEP1. E.g. STEP1 = 45 with tolerance 0.2 keeps 44.8 to 45.2.
                    If Math.Abs(CK3 - STEP1) > CSng(TextBox1.Text) Then GoTo Procedure2
                    '度分秒表示のため
                    REASON = Int(CK3)
                    RESER_circle = (CK3 - REASON) * 60
                    If Format(RESER_circle, "##00.0") = "60.0" Then REASON = REASON + 1 : RESER_circle = 0
                    MIRROR = "         " + Microsoft.VisualBasic.Right("  " + CStr(I), 3) + Microsoft.VisualBasic.Right("  " + CStr(K), 3) + Microsoft.VisualBasic.Right("  " + CStr(J), 3)
                    '度分秒表示のとき
                    If CheckBox2.Checked = False Then
                        MIRROR_out = "                " + Microsoft.VisualBasic.Right("   " + Format(CK3, "##0.000"), 7) + "°"
                    Else
                        MIRROR_out = "                " + Microsoft.VisualBasic.Right("   " + Format(REASON, "##0"), 3) + "°" + Format(RESER_circle, "##00.0") + "′"
                    End If
                    MIRROR_out = AnsiRightB(MIRROR_out, 18)
                    ' Same row layout as ListBox1, but the deviation is measured from STEP1.
                    tempstr1 = Microsoft.VisualBasic.Right("     " + Format(Math.Abs(CK3 - STEP1), "##0.000"), 9) + MIRROR_out + MIRROR
                    ListBox2.Items.Add(tempstr1)
Procedure2:     Next J
            Next K
        Next I
    End Sub
    ''' <summary>
    ''' Closes the form, the same as Esc.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Empties only the second-plane box so another target plane can be typed. The other boxes and
    ''' both lists keep their contents.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        TextBox18.Text = ""
    End Sub
    ''' <summary>
    ''' Enter in any of the three plane boxes runs Button2 directly. The key arguments are passed
    ''' through, but Button2 does not read them.
    ''' </summary>
    Private Sub TextBox18_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox18.KeyDown
        ' テキストボックス上で Enter キーが押下された場合、ボタンをクリックする
        If e.KeyCode = Keys.Enter Then Button2_Click(sender, e)
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        ' テキストボックス上で Enter キーが押下された場合、ボタンをクリックする
        If e.KeyCode = Keys.Enter Then Button2_Click(sender, e)
    End Sub

    Private Sub TextBox20_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox20.KeyDown
        ' テキストボックス上で Enter キーが押下された場合、ボタンをクリックする
        If e.KeyCode = Keys.Enter Then Button2_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Enter in the plane box or the measured-angle box runs Button1. TextBox8 and TextBox1 have no
    ''' such handler in this class.
    ''' </summary>
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        ' テキストボックス上で Enter キーが押下された場合、ボタンをクリックする
        If e.KeyCode = Keys.Enter Then Button1_Click(sender, e)
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        ' テキストボックス上で Enter キーが押下された場合、ボタンをクリックする
        If e.KeyCode = Keys.Enter Then Button1_Click(sender, e)
    End Sub

End Class
