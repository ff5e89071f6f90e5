' Opens the editor form: it places the form at the top right of the primary screen, scales its
' height, opens the password-protected .mdb read-only through DAO, and snapshots position values
' from KAN1's text boxes. Shared module-level data (twin settings, the NP rows of IHP, D0, GR and
' NP_NAME, the six AD values and CCLASS) is copied into working _F8 variables. Those copies fill
' the text boxes, and the check box whose symmetry class matches CLASS_F8 is ticked. FORM8_LOAD
' stays 1 until all of that is done, and then Button9_Click runs last.
Imports DAO
Partial Public Class Make_Cristal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets Handles clauses in the class attach to these controls. From CheckBox70 on,
    ''' each check box stands for one or two CLASS strings in the Select Case at the end of Load.
    ''' </summary>
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox70 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox80 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox71 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox81 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox72 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox82 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox73 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox90 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox74 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox83 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox75 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox91 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox76 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox84 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox92 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox85 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox93 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox86 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox94 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox95 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox100 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox101 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox102 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox103 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox110 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox111 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox112 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox113 As System.Windows.Forms.CheckBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents CheckBox131 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox121 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox132 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox122 As System.Windows.Forms.CheckBox
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents cboSearchName As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox

    Private Sub Make_Cristal_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim I As Object
        Dim DD1 As String

        Me.Top = 0

        Dim desktopSize As System.Drawing.Rectangle
        desktopSize = System.Windows.Forms.Screen.PrimaryScreen.Bounds
        ' Subtracting the form width from the full screen width puts the form's right edge on the
        ' screen's right edge, and Top = 0 pins it to the top.
        Me.Left = desktopSize.Width - Me.Width

        '画面の大きさを取得する
        Dim ScaleDim As Object = Me.CurrentAutoScaleDimensions
        ' With 96 as the base, a current dimension of 144 gives a factor of 1.5, so the height
        ' below becomes 1.5 × 781.33 ≈ 1172 pixels.
        Scale_X = ScaleDim.Width / 96
        Scale_Y = ScaleDim.Height / 96
        '画面の大きさを設定する
        Me.Height = Scale_Y * 781.3333333333334

        Dim I_TP8 As Object = 100
        ' FromArgb(alpha, color) keeps Panel6's RGB and sets alpha to 100 of 255. I_TP8 is an
        ' Object and is converted to Integer at the call.
        Panel6.BackColor = System.Drawing.Color.FromArgb(I_TP8, Panel6.BackColor)

        ' Selecting index 2 needs at least three items in the list, or the assignment throws.
        cboSearchName.SelectedIndex = 2

        ' The arguments are DAO's Options (False, so not exclusive), ReadOnly (True) and Connect,
        ' which carries the password. The .mdb must sit in the startup folder, and nothing can be
        ' written through DBSg. Esc releases the engine (DBEg = Nothing), so a new one is made here
        ' when the editor opens again.
        If DBEg Is Nothing Then DBEg = New DBEngineClass
        DBSg = DBEg.OpenDatabase(Application.StartupPath & IO.Path.DirectorySeparatorChar & "QuartzDB_直方" & ".mdb", False, True, ";" & "Pwd=" & strDBP)

        ' FORM8_LOAD = 1 marks that loading is in progress. It is cleared only after every box and
        ' check box below has been set.
        FORM8_VISIBLE = 1
        FORM8_LOAD = 1
        FORM8_CHG = 0
        ' These values are read once at load, so later edits on KAN1 are not seen until the form
        ' loads again.
        X_F8 = KAN1.TextBox15.Text
        Y_F8 = KAN1.TextBox18.Text
        Z_F8 = KAN1.TextBox21.Text
        R_F8 = KAN1.TextBox20.Text
        P_F8 = KAN1.TextBox22.Text

        If CObj(6) = 7 Then GoTo NEW_1

        NP_F8 = NP
        '論文名を設定
        TextBox14.Text = TITLE

        'DB登録先パスを設定
        TextBox23.Text = SOURCE0
        TextBox24.Text = SOURCE1

        ' CInt throws if SC0 cannot be converted and rounds halves to even, so 2.5 becomes 2.
        SC0_F8 = CInt(SC0)
        TWIN_F8 = TWIN
        TWIN_NP_F8 = TWIN_NP
        TWIN_KNP_F8 = TWIN_KNP
        TWIN_KJK_F8 = TWIN_KJK
        TWIN_K_F8 = TWIN_K
        TWIN_SC_F8 = TWIN_SC
        TWIN_ALD_F8 = TWIN_ALD
        TWIN_HOK_F8 = TWIN_HOKAKU
        CARLSBAD_F8 = CARLSBAD

        ' Copies rows 1 to NP_F8 of every per-row array. When NP is 0, the loop body never runs
        ' and nothing is copied.
        For I = 1 To NP_F8
            IHP_F8(I, 1) = IHP(I, 1)
            IHP_F8(I, 2) = IHP(I, 2)
            IHP_F8(I, 3) = IHP(I, 3)
            D0_F8(I) = D0(I)
            GR_F8(I) = GR(I)
            NP_NAME_F8(I) = NP_NAME(I)
        Next I

        '==================================================

        For I = 1 To 6
            ' All six AD values are copied. They are shown later in TextBox10-12 (1 to 3) and
            ' TextBox7-9 (4 to 6).
            AD_F8(I) = AD(I)
        Next I
        CLASS_F8 = CCLASS
        ' Skips the reset block so that the copied values reach the shared display code at
        ' BACK_F8.
        GoTo BACK_F8

NEW_1:
        ' This branch starts from blank data: FORM8_CHG = 1 instead of 0, no rows, no title or
        ' paths, and twin settings zeroed except TWIN_SC_F8 = 1.
        FORM8_CHG = 1
        NP_F8 = 0
        '論文名を設定
        TextBox14.Text = ""

        'DB登録先パスを設定
        TextBox23.Text = ""
        TextBox24.Text = ""

        SC0_F8 = CInt(SC0)
        TWIN_F8 = 0
        TWIN_NP_F8 = 0
        TWIN_KNP_F8 = ""
        TWIN_KJK_F8 = ""
        TWIN_K_F8 = 0
        TWIN_SC_F8 = 1
        TWIN_ALD_F8 = 0
        TWIN_HOK_F8 = 0
        CARLSBAD_F8 = 0

        For I = 1 To 6
            AD_F8(I) = 0
        Next I

        ' Every class check box is unticked here, because the Select Case below only ticks boxes
        ' and never clears them.
        CheckBox70.Checked = False
        CheckBox71.Checked = False
        CheckBox72.Checked = False
        CheckBox73.Checked = False
        CheckBox74.Checked = False
        CheckBox75.Checked = False
        CheckBox76.Checked = False

        CheckBox80.Checked = False
        CheckBox81.Checked = False
        CheckBox82.Checked = False
        CheckBox83.Checked = False
        CheckBox84.Checked = False
        CheckBox85.Checked = False
        CheckBox86.Checked = False

        CheckBox90.Checked = False
        CheckBox91.Checked = False
        CheckBox92.Checked = False
        CheckBox93.Checked = False
        CheckBox94.Checked = False
        CheckBox95.Checked = False

        CheckBox100.Checked = False
        CheckBox101.Checked = False
        CheckBox102.Checked = False
        CheckBox103.Checked = False
        CheckBox110.Checked = False
        CheckBox111.Checked = False
        CheckBox112.Checked = False
        CheckBox113.Checked = False
        CheckBox121.Checked = False
        CheckBox122.Checked = False
        CheckBox131.Checked = False
        CheckBox132.Checked = False

        CheckBox1.Checked = False
        CheckBox2.Checked = False
        CheckBox3.Checked = False
        CheckBox4.Checked = False
        CheckBox6.Checked = False

        ' An empty CLASS_F8 becomes "()" below, which matches no Case, so no class box is ticked.
        CLASS_F8 = ""
        ' The defaults show as 1, 1, 1 in TextBox10-12 and 90, 90, 90 in TextBox7-9.
        AD_F8(1) = 1
        AD_F8(2) = 1
        AD_F8(3) = 1
        AD_F8(4) = 90
        AD_F8(5) = 90
        AD_F8(6) = 90

BACK_F8:
        ' Both paths reach this point, so the entry boxes are always cleared, and TextBox4 and
        ' TextBox5 always reset to "1".
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""

        TextBox4.Text = "1"
        TextBox5.Text = "1"

        TextBox13.Text = ""
        TextBox18.Text = ""

        TextBox20.Text = ""
        TextBox21.Text = ""

        '引き継ぎデータをテキストボックスへ表示（ここから）
        TextBox6.Text = NP_F8
        TextBox15.Text = 0

        TextBox10.Text = AD_F8(1)
        TextBox11.Text = AD_F8(2)
        TextBox12.Text = AD_F8(3)
        TextBox7.Text = AD_F8(4)
        TextBox8.Text = AD_F8(5)
        TextBox9.Text = AD_F8(6)

        Label41.Text = "　面生成条件：　CLASS指定 =  " & CLASS_F8

        '========== 対照群指定 ==========
        DD1 = "(" & CLASS_F8 & ")"
        Select Case DD1
            Case "(23)"
                CheckBox70.Checked = True
            Case "(-4)"
                CheckBox71.Checked = True
            Case "(-6)"
                CheckBox72.Checked = True
            Case "(3)"
                CheckBox73.Checked = True
            Case "(mm2)"
                CheckBox74.Checked = True
            Case "(m)"
                CheckBox75.Checked = True
            Case "(1)"
                CheckBox76.Checked = True

            Case "(m3)"
                CheckBox80.Checked = True
            Case "(4)"
                CheckBox81.Checked = True
            Case "(6)"
                CheckBox82.Checked = True
            Case "(-3)"
                CheckBox83.Checked = True
            Case "(222)"
                CheckBox84.Checked = True
            Case "(2)"
                CheckBox85.Checked = True
            Case "(-1)"
                CheckBox86.Checked = True

            Case "(-43m)"
                CheckBox90.Checked = True
            Case "(4/m)"
                CheckBox91.Checked = True
            Case "(6/m)"
                CheckBox92.Checked = True
            ' "(3m)" and "(31m)" tick the same box, just as "(-6m2)" and "(-62m)" share
            ' CheckBox102.
            Case "(3m)"
                CheckBox93.Checked = True
            Case "(31m)"
                CheckBox93.Checked = True
            ' The variants with an axis note must match character for character, including the two
            ' spaces before the Japanese text.
            Case "(3m  a1-3軸間に鏡面)"
                CheckBox2.Checked = True
            Case "(3m1  a1-3軸間に鏡面)"
                CheckBox2.Checked = True
            Case "(mmm)"
                CheckBox94.Checked = True
            Case "(2/m)"
                CheckBox95.Checked = True

            Case "(432)"
                CheckBox100.Checked = True
            Case "(-42m)"
                CheckBox101.Checked = True
            Case "(-42m  ab軸上に鏡面)"
                ' Variants with an axis note go to CheckBox1, 2, 3, 4 and 6 instead of the plain
                ' box for the same symbol.
                CheckBox6.Checked = True
            Case "(-6m2)"
                CheckBox102.Checked = True
            Case "(-62m)"
                CheckBox102.Checked = True
            Case "(-6m2  a1-3軸間に2回軸･鏡面)"
                CheckBox1.Checked = True
            Case "(32)"
                CheckBox103.Checked = True
            Case "(32  a1-3軸間に2回軸)"
                CheckBox3.Checked = True

            Case "(m3m)"
                CheckBox110.Checked = True
            Case "(4mm)"
                CheckBox111.Checked = True
            Case "(6mm)"
                CheckBox112.Checked = True
            Case "(-3m)"
                CheckBox113.Checked = True
            Case "(-3m  a1-3軸上に鏡面)"
                CheckBox4.Checked = True

            Case "(422)"
                CheckBox121.Checked = True
            Case "(622)"
                CheckBox122.Checked = True

            Case "(4/mmm)"
                CheckBox131.Checked = True
            Case "(6/mmm)"
                CheckBox132.Checked = True
        End Select

        '====================================

        FORM8_LOAD = 0

        ' Called last, so Button9's handler sees every filled box and ticked class with FORM8_LOAD
        ' already 0, and it receives Load's own sender and event arguments.
        Button9_Click(sender, e)

        '引き継ぎデータをテキストボックスへ表示（ここまで）
    End Sub
End Class
