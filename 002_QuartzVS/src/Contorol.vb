Imports VB = Microsoft.VisualBasic
Imports System.Math

''' <summary>
''' 制御パネル. The start form; it registers itself as KAN1, opens crystal data files into the
''' drawing window KAN3 and shows the loaded crystal and the selected face.
''' </summary>
Public Class Contorol

    ''' <summary>
    ''' Runs once when the panel opens. It registers the panel, docks it at the top-right of the
    ''' primary screen, seeds the globals the drawing needs before any file is read, and then fills
    ''' the panel from them.
    ''' </summary>
    Private Sub Contorol_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set before anything else, so that code reaching the panel through KAN1 (the tests call
        ' KAN1.SUB_LOAD_DATA) finds this form.
        KAN1 = Me
        Me.Top = 0
        With System.Windows.Forms.Screen.PrimaryScreen.Bounds
            ' Puts the right edge of the panel on the right edge of the screen. For example, a
            ' 1920-wide screen and a 400-wide form give Left = 1520.
            Me.Left = .Width - Me.Width
        End With

        '描画が読むが他で設定されない値の初期値
        EPS3 = 0.001 '頂点判定の許容誤差
        ' SC0 and KS are copied into HScrollBar2.Value and HScrollBar1.Value by SUB_PANEL_INIT. A
        ' value outside a bar's Minimum..Maximum makes that assignment throw, so these defaults
        ' must lie inside the bars' ranges.
        SC0 = 30
        KS = 1
        ' A 1 × 1 × 1 cell with all angles at 90 makes SUB_RECIP give AR(1..3) = 1, AR(4..6) = 0
        ' and V the identity matrix.
        AD(1) = 1 : AD(2) = 1 : AD(3) = 1
        AD(4) = 90 : AD(5) = 90 : AD(6) = 90
        ' AXI(3) is the angle the demo turns in 5-degree steps. SUB_PANEL_INIT shows it in
        ' TextBox21.
        AXI(1) = 0 : AXI(2) = 0 : AXI(3) = 18.67 : AXI(4) = 8.98 : AXI(5) = 0
        'P-Q図（水晶18面: m=1～6, r=7～12, z=13～18）
        Q_FROM = 1 : Q_TO = 6
        P_FROM = 13 : P_TO = 18
        NP_MAX = 150
        ' Shows the defaults just set. SUB_LOAD_DATA calls this again once a file is read.
        SUB_PANEL_INIT()
    End Sub

    '---- ファイル -------------------------------------------------------------
    Private Sub MenuItemf1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemf1.Click
        '結晶データファイルを開く
        If old_path <> "" Then OpenFileDialog1.InitialDirectory = old_path
        ' On cancel, OPEN_FDN and old_path keep their previous values.
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        OPEN_FDN = OpenFileDialog1.FileName
        ' Remembered so that the next open dialog starts in the same folder.
        old_path = System.IO.Path.GetDirectoryName(OPEN_FDN)
        ' Passing 0 makes SUB_LOAD_DATA draw the figure itself. Its return value is not checked
        ' here, because a failed read has already shown its own message box.
        SUB_LOAD_DATA(0)
    End Sub

    Private Sub MenuItemf2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemf2.Click
        '表示中の結晶図をGIFで保存
        If KAN3_EXIST = 0 Then
            MsgBox("結晶図が表示されていません", MsgBoxStyle.OkOnly, Me.Text)
            Exit Sub
        End If
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' GIF_SW is raised only around this one display() call, so only this redraw writes the
        ' file FDN names.
        FDN = SaveFileDialog1.FileName
        GIF_SW = 1
        KAN3.display()
        GIF_SW = 0
    End Sub

    Private Sub MenuItemf3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemf3.Click
        '成長過程（Start～End）を１コマずつGIFで保存：ファイル名＝指定名＋時間4桁.GIF
        If KAN3_EXIST = 0 Then
            MsgBox("結晶図が表示されていません", MsgBoxStyle.OkOnly, Me.Text)
            Exit Sub
        End If
        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' Strips the extension. For example, "C:\w\q.gif" becomes "C:\w\q", and the drawing then
        ' adds the four-digit time and .GIF for each frame.
        FDN = VB.Left(SaveFileDialog1.FileName, Len(SaveFileDialog1.FileName) - Len(System.IO.Path.GetExtension(SaveFileDialog1.FileName)))
        ' Both flags must be set before GetCD_CALC(1) runs the growth. They are cleared afterwards
        ' so that later redraws write no files.
        SEQ_PHOTO = 1
        GIF_SW = 1
        KAN3.GetCD_CALC(1)
        KAN3.display()
        GIF_SW = 0
        SEQ_PHOTO = 0
    End Sub

    Private Sub MenuItemf5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemf5.Click
        Me.Close()
    End Sub

    '---- ツール ---------------------------------------------------------------
    Private Sub MenuItemt1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemt1.Click
        Make_Cristal.Show()
    End Sub

    Private Sub MenuItemt2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemt2.Click
        Sokukaku_ctl.Show()
    End Sub

    Private Sub MenuItemt3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemt3.Click
        CrCbKensaku.Show()
    End Sub

    '---- デモ -----------------------------------------------------------------
    ''' <summary>
    ''' Grows the loaded crystal from Start to End, then turns it once round Z, over and over
    ''' until ESC or Z in the drawing window sets DEMO back to 0.
    ''' </summary>
    Public Sub MenuItema1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItema1.Click
        Dim I As Integer
        If KAN3_EXIST = 0 Then
            MsgBox("結晶データファイルを開いてください", MsgBoxStyle.OkOnly, Me.Text)
            Exit Sub
        End If
        ' DoEvents in the loop below lets menu clicks reach this handler again. This guard keeps a
        ' second demo loop from nesting inside a running one.
        If DEMO <> 0 Then Exit Sub
        DEMO = 1
        DEMO1 = 0
        'P-Q図を描く結晶（水晶18面・黄鉄鉱26面・タイトル"PQ-"）はP-Q図と共に回す
        If VB.Left(UCase(TITLE), 3) = "PQ-" Or (NP = 18 And InStr(UCase(TITLE), "QUARTZ") > 0) Or (NP = 26 And InStr(UCase(TITLE), "PYRITE") > 0) Then DEMO_PQ = 1
        KAN3.Show()
        KAN3.Focus()
        ' Only a key in the drawing window (DEMO) or closing that window (KAN3_EXIST) can end this
        ' loop. Both are checked again before every frame.
        Do While DEMO = 1 And KAN3_EXIST = 1
            ' Each turn starts with a fresh growth run from Start to End.
            KAN3.GetCD_CALC(1)
            ' 72 steps of 5 degrees make one full turn of 360 degrees.
            For I = 1 To 72
                If DEMO <> 1 Or KAN3_EXIST = 0 Then Exit Do
                AXI(3) = AXI(3) + 5
                ' Keeps AXI(3) in 0 up to below 360. For example, 355 + 5 = 360 wraps to 0.
                If AXI(3) >= 360 Then AXI(3) = AXI(3) - 360
                KAN3.display()
                ' Without DoEvents, the key presses and window close that stop the demo would
                ' never be handled. The 40 ms sleep makes each turn last at least 72 × 40 ms,
                ' about 2.9 s, plus the drawing time.
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(40)
            Next I
        Loop
        DEMO = 0
        DEMO_PQ = 0
        ' Refreshes the panel so that TextBox21 shows the angle the demo stopped at.
        SUB_PANEL_INIT()
    End Sub

    '---- パネル操作 -----------------------------------------------------------
    Private Sub VScrollBar1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar1.Scroll
        ' Passing 0 makes the face shown follow the bar's new value.
        SUB_INF_PLANE(0)
    End Sub

    Private Sub HScrollBar2_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar2.Scroll
        '表示倍率
        SC0 = e.NewValue
        TextBoxScale.Text = SC0
        FILE_SAVE = 1
        ' Redraws only when a drawing window exists.
        If KAN3_EXIST = 1 Then KAN3.display()
    End Sub

    Private Sub HScrollBar1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll
        '線の太さ
        KS = e.NewValue
        TextBoxLine.Text = KS
        If KAN3_EXIST = 1 Then KAN3.display()
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        ' The drawing differs with this box's state, so it is redrawn when the box changes.
        If KAN3_EXIST = 1 Then KAN3.display()
    End Sub

    '---- 公開ルーチン ---------------------------------------------------------
    ''' <summary>
    ''' Reads OPEN_FDN into the drawing window. Returns 0 when the file gave a crystal with edges,
    ''' 1 otherwise. With flg 0 the figure is drawn here; with 1 (reload from D0Gr) the caller draws.
    ''' </summary>
    Public Function SUB_LOAD_DATA(ByVal flg As Integer) As Integer
        ' The caller must have set OPEN_FDN first. The drawing reads the file through CD_fname.
        CD_fname = OPEN_FDN
        ' Makes a new drawing window the first time, or after the previous one was closed.
        If KAN3_EXIST = 0 Then KAN3 = New QuartzVS.Graphic
        KAN3.Show()
        ' Cleared so that the check below tells whether this read produced edges. A count left
        ' over from the last file would let a failed read pass.
        NL = 0
        ON_DRAW = 0 'display() が残す描画中フラグを戻す（立っていると GetCD_CALC(0) は読まずに戻る）
        KAN3.GetCD_CALC(0)
        ' On failure the panel title and boxes keep the previous crystal.
        If NL = 0 Then
            MsgBox("結晶データファイルを読み込めませんでした。" & vbCrLf & OPEN_FDN, MsgBoxStyle.Exclamation, Me.Text)
            Return 1
        End If
        Me.Text = "制御パネル（LOAD中FILE = " & OPEN_FDN & "）"
        ' Must run after the read, because it derives the reciprocal cell from the AD just loaded.
        SUB_RECIP()
        SUB_PANEL_INIT()
        ' With flg 1 the caller draws, so the figure is not drawn twice.
        If flg = 0 Then KAN3.display()
        Return 0
    End Function

    ''' <summary>
    ''' Reciprocal cell from AD, as GetCD_CALC computes it: AW, SAW, AR, SAWR and the matrix V.
    ''' </summary>
    Public Sub SUB_RECIP()
        Dim I As Integer
        For I = 1 To 3
            ' 0.0174532925 is π/180, which turns α, β and γ into radians. AW holds their cosines
            ' and SAW their sines.
            AW(I) = Cos(0.0174532925 * AD(I + 3))
            SAW(I) = Sqrt(1 - AW(I) ^ 2)
        Next I
        ' These are the cosines of the reciprocal angles, cos α* = (cos β cos γ − cos α)/(sin β
        ' sin γ). For a hexagonal cell (α = β = 90, γ = 120): AW(3) = −0.5, AR(4) = AR(5) = 0 and
        ' AR(6) = 0.5, so γ* = 60.
        AR(4) = (AW(2) * AW(3) - AW(1)) / (SAW(2) * SAW(3))
        AR(5) = (AW(3) * AW(1) - AW(2)) / (SAW(3) * SAW(1))
        AR(6) = (AW(1) * AW(2) - AW(3)) / (SAW(1) * SAW(2))
        For I = 1 To 3
            SAWR(I) = Sqrt(1 - AR(I + 3) ^ 2)
        Next I
        ' Lengths of the reciprocal axes, such as a* = 1/(a sin β sin γ*). In the hexagonal case
        ' this is 1/(0.866·a). Cell lengths must be nonzero and angles strictly between 0 and 180,
        ' or a denominator here is zero.
        AR(1) = 1 / (AD(1) * SAW(2) * SAWR(3))
        AR(2) = 1 / (AD(2) * SAW(3) * SAWR(1))
        AR(3) = 1 / (AD(3) * SAW(1) * SAWR(2))
        ' V is upper triangular. Its last row has only 1/c, because the c axis maps to the third
        ' coordinate alone.
        V(1, 1) = AR(1)
        V(1, 2) = AR(2) * AR(6)
        V(1, 3) = AR(3) * AR(5)
        V(2, 1) = 0
        V(2, 2) = AR(2) * SAWR(3)
        V(2, 3) = -AR(3) * SAWR(2) * AW(1)
        V(3, 1) = 0
        V(3, 2) = 0
        V(3, 3) = 1 / AD(3)
    End Sub

    ''' <summary>
    ''' Fills the panel from the globals: crystal, view angles, scale, line width and face range.
    ''' </summary>
    Public Sub SUB_PANEL_INIT()
        TextBox2.Text = NP
        TextBox3.Text = TITLE
        TextBox4.Text = AD(1)
        TextBox5.Text = AD(2)
        TextBox6.Text = AD(3)
        TextBox7.Text = AD(4)
        TextBox8.Text = AD(5)
        TextBox9.Text = AD(6)
        TextBox23.Text = CCLASS
        ' A TWIN value other than 0, 1 or 2 leaves TextBox28 unchanged.
        Select Case TWIN
            Case 0 : TextBox28.Text = "双晶なし"
            Case 1 : TextBox28.Text = "接触双晶"
            Case 2 : TextBox28.Text = "貫入双晶"
        End Select
        TextBox15.Text = AXI(1)
        TextBox18.Text = AXI(2)
        TextBox21.Text = AXI(3)
        TextBox20.Text = AXI(4)
        TextBox22.Text = AXI(5)
        HScrollBar2.Value = SC0
        TextBoxScale.Text = SC0
        HScrollBar1.Value = KS
        TextBoxLine.Text = KS
        ' With no faces the bar is pinned at 1, so SUB_INF_PLANE reads entry 1.
        If NP = 0 Then
            VScrollBar1.Maximum = 1
            VScrollBar1.Value = 1
        Else
            ' A scroll bar's highest user-reachable value is Maximum − LargeChange + 1, which
            ' equals NP when LargeChange is 10. For example, 18 faces give Maximum = 27.
            VScrollBar1.Maximum = NP + 9
            ' Pulls a selection left over from a larger crystal back inside the new face range.
            ' For example, face 20 becomes 8 for an 8-face file.
            If VScrollBar1.Value > NP Then VScrollBar1.Value = NP
        End If
        SUB_INF_PLANE(0)
    End Sub

    ''' <summary>
    ''' Shows one face: n > 0 selects face n, 0 the face at VScrollBar1.
    ''' </summary>
    Public Sub SUB_INF_PLANE(ByVal n As Integer)
        Dim p As Integer
        ' Setting Value in code does not raise Scroll, so this does not loop back into this
        ' method.
        If n > 0 Then VScrollBar1.Value = n
        p = VScrollBar1.Value
        TextBox24.Text = p
        TextBox17.Text = NP_NAME(p)
        TextBox11.Text = IHP(p, 1)
        TextBox12.Text = IHP(p, 2)
        TextBox13.Text = IHP(p, 3)
        ' Shows four decimals. For example, a Gr of 1.1 is shown as "1.1000".
        TextBox10.Text = Format(D0(p), "##0.0000")
        TextBox14.Text = Format(GR(p), "##0.0000")
    End Sub

    ''' <summary>
    ''' Crystal system and the number of faces of the general form {hkl} of class c, shown after
    ''' "CLASS = " in the drawing. An unknown class gives "".
    ''' </summary>
    Public Function CLASS_INF(ByVal c As String) As String
        Dim S As String, N As Integer
        ' Only the part before the first space is matched, and the match is exact and
        ' case-sensitive. For example, "32  a1-3軸間に2回軸" is reduced to "32", which gives the
        ' trigonal system with 6 faces.
        c = Trim(c)
        If InStr(c, " ") > 0 Then c = VB.Left(c, InStr(c, " ") - 1)
        Select Case c
            Case "1" : S = "三斜晶系" : N = 1
            Case "-1" : S = "三斜晶系" : N = 2
            Case "2", "m" : S = "単斜晶系" : N = 2
            Case "2/m" : S = "単斜晶系" : N = 4
            Case "222", "mm2" : S = "直方晶系" : N = 4
            Case "mmm" : S = "直方晶系" : N = 8
            Case "4", "-4" : S = "正方晶系" : N = 4
            Case "4/m", "422", "4mm", "-42m" : S = "正方晶系" : N = 8
            Case "4/mmm" : S = "正方晶系" : N = 16
            Case "3" : S = "三方晶系" : N = 3
            Case "-3", "32", "3m", "31m", "3m1" : S = "三方晶系" : N = 6
            Case "-3m" : S = "三方晶系" : N = 12
            Case "6", "-6" : S = "六方晶系" : N = 6
            Case "6/m", "622", "6mm", "-6m2", "-62m" : S = "六方晶系" : N = 12
            Case "6/mmm" : S = "六方晶系" : N = 24
            Case "23" : S = "立方晶系" : N = 12
            Case "m3", "432", "-43m" : S = "立方晶系" : N = 24
            Case "m3m" : S = "立方晶系" : N = 48
            Case Else : Return ""
        End Select
        Return "（" & S & "　一般形の面数 " & N & "）"
    End Function

End Class
