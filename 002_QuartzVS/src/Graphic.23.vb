' Keyboard control for the crystal drawing form: the KeyDown handler records the modifier keys as
' 0/1 flags, filters keys while the unfolded 2D view is on, and changes shared view state (scale,
' axis orientation, view modes, line width, timer) before calling display() to redraw. PQ_Key
' handles a smaller key set: the arrow keys step P-Q variants, plus scale, axis, view-mode and
' rotation keys. ProcessCmdKey sends plain arrow keys to PQ_Key before focus navigation can take
' them. Space sets STP, and PQ_Key's closing loop polls STP to pause until STP is written again.
Option Strict Off
Option Explicit On


Partial Public Class Graphic
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets PQ_MODE to 0 on entry, and only a completed arrow branch sets it back to 1.
    ''' UNFOLD_TIMER_SKIP and TAI_STOP are raised before any key is handled.
    ''' </summary>
    Public Sub PQ_Key(ByVal KeyCode As Integer)
        Dim i As Integer
        Dim shift As Integer

        PQ_MODE = 0
        UNFOLD_TIMER_SKIP = 1
        TAI_STOP = 1

        Select Case KeyCode
            Case Windows.Forms.Keys.Left
                ' Arrow keys act only when the title starts with "PQ-" in any letter case, or when
                ' NP is 18 and the title contains QUARTZ, or NP is 26 and it contains PYRITE;
                ' otherwise the key is ignored. The four arrows are told apart by the pair
                ' (shiftdown, SUB_PQ_CHANGE argument): Left (1,0), Up (0,1), Right (0,0), Down
                ' (1,1).
                If Strings.Left(UCase(TITLE), 3) = "PQ-" Or (NP = 18 And InStr(UCase(TITLE), "QUARTZ") > 0) Or (NP = 26 And InStr(UCase(TITLE), "PYRITE") > 0) Then
                    shiftdown = 1
                    ACD_KEY_ON = 1
                    SUB_PQ_CHANGE(0)
                    ' The order matters: the variant is changed first, then KAN1 recomputes and
                    ' reinitialises its panel, and only then is the P-Q figure drawn. ACD_KEY_ON
                    ' stays 1 for the whole sequence.
                    Call KAN1.SUB_RECIP()
                    Call KAN1.SUB_PANEL_INIT()
                    Call SUB_DRAW_PQ()
                    ACD_KEY_ON = 0
                    PQ_MODE = 1
                End If

            Case Windows.Forms.Keys.Up
                If Strings.Left(UCase(TITLE), 3) = "PQ-" Or (NP = 18 And InStr(UCase(TITLE), "QUARTZ") > 0) Or (NP = 26 And InStr(UCase(TITLE), "PYRITE") > 0) Then
                    shiftdown = 0
                    ACD_KEY_ON = 1
                    SUB_PQ_CHANGE(1)
                    Call KAN1.SUB_RECIP()
                    Call KAN1.SUB_PANEL_INIT()
                    Call SUB_DRAW_PQ()
                    ACD_KEY_ON = 0
                    PQ_MODE = 1
                End If

            Case Windows.Forms.Keys.Right
                If Strings.Left(UCase(TITLE), 3) = "PQ-" Or (NP = 18 And InStr(UCase(TITLE), "QUARTZ") > 0) Or (NP = 26 And InStr(UCase(TITLE), "PYRITE") > 0) Then
                    shiftdown = 0
                    ACD_KEY_ON = 1
                    SUB_PQ_CHANGE(0)
                    Call KAN1.SUB_RECIP()
                    Call KAN1.SUB_PANEL_INIT()
                    Call SUB_DRAW_PQ()
                    ACD_KEY_ON = 0
                    PQ_MODE = 1
                End If

            Case Windows.Forms.Keys.Down
                If Strings.Left(UCase(TITLE), 3) = "PQ-" Or (NP = 18 And InStr(UCase(TITLE), "QUARTZ") > 0) Or (NP = 26 And InStr(UCase(TITLE), "PYRITE") > 0) Then
                    shiftdown = 1
                    ACD_KEY_ON = 1
                    SUB_PQ_CHANGE(1)
                    Call KAN1.SUB_RECIP()
                    Call KAN1.SUB_PANEL_INIT()
                    Call SUB_DRAW_PQ()
                    ACD_KEY_ON = 0
                    PQ_MODE = 1
                End If

            ' 188 and 190 are the key codes of comma and period. In 3D mode SC0 moves by 1 and is
            ' clamped to 0..80. In unfolded mode SC0_2D moves by 0.2 with a floor of 0.5 and no
            ' ceiling, for example 0.6 to 0.4, clamped to 0.5.
            Case 188
                If UNFOLD_MODE = 0 Then
                    SC0 = SC0 - 1
                    If SC0 < 0 Then SC0 = 0
                Else
                    SC0_2D = SC0_2D - 0.2
                    If SC0_2D <= 0.5 Then SC0_2D = 0.5
                    SC_2D = SC0_2D
                End If
                Call display()

            Case 190
                If UNFOLD_MODE = 0 Then
                    SC0 = SC0 + 1
                    If SC0 > 80 Then SC0 = 80
                Else
                    SC0_2D = SC0_2D + 0.2
                    SC_2D = SC0_2D
                End If
                Call display()

            Case Windows.Forms.Keys.F1
                Form3_stop()

            Case Windows.Forms.Keys.A
                AXI(1) = 0
                AXI(2) = 0
                If AGZ(1) = 0 Then
                    AXI(3) = 90
                Else
                    ' 57.29577957855229 is 180/π, so the result is in degrees. Atan of y/x lies in
                    ' -90..90, and negatives are wrapped by adding 360: AGZ = (1, -1, z) gives
                    ' -45, stored as 315. An x component of 0 skips the division and uses 90.
                    AXI(3) = 57.29577957855229 * Math.Atan(AGZ(2) / AGZ(1))
                End If
                If AXI(3) < 0 Then AXI(3) = (360) + AXI(3)

                If AGZ(1) = 0 And AGZ(2) = 0 Then
                    AXI(4) = 90
                Else
                    ' The elevation is the angle of the vector above the x-y plane: AGZ = (1, 0,
                    ' 1) gives 45. A zero horizontal part gives 90. A negative elevation is also
                    ' wrapped, so -30 becomes 330. AXI(1), AXI(2) and AXI(5) are zeroed.
                    AXI(4) = 57.29577957855229 * Math.Atan(AGZ(3) / Math.Sqrt(AGZ(1) ^ 2 + AGZ(2) ^ 2))
                End If
                If AXI(4) < 0 Then AXI(4) = (360) + AXI(4)
                AXI(5) = 0
                Call display()

            Case Windows.Forms.Keys.B
                AXI(1) = 0
                AXI(2) = 0
                If BGZ(1) = 0 Then
                    AXI(3) = 90
                Else
                    AXI(3) = 57.29577957855229 * Math.Atan(BGZ(2) / BGZ(1))
                End If
                If AXI(3) < 0 Then AXI(3) = (360) + AXI(3)

                If BGZ(1) = 0 And BGZ(2) = 0 Then
                    AXI(4) = 90
                Else
                    AXI(4) = 57.29577957855229 * Math.Atan(BGZ(3) / Math.Sqrt(BGZ(1) ^ 2 + BGZ(2) ^ 2))
                End If
                If AXI(4) < 0 Then AXI(4) = (360) + AXI(4)
                AXI(5) = 0
                Call display()

            Case Windows.Forms.Keys.C
                AXI(1) = 0
                AXI(2) = 0
                If CGZ(1) = 0 Then
                    AXI(3) = 0
                Else
                    ' Unlike A and B, the azimuth for C is offset by -90 and falls back to 0 when
                    ' x is 0. CGZ = (1, 1, z) gives -90 + 45 = -45, stored as 315.
                    AXI(3) = -90 + 57.29577957855229 * Math.Atan(CGZ(2) / CGZ(1))
                End If
                If AXI(3) < 0 Then AXI(3) = (360) + AXI(3)

                If CGZ(1) = 0 And CGZ(2) = 0 Then
                    AXI(4) = 90
                Else
                    AXI(4) = 57.29577957855229 * Math.Atan(CGZ(3) / Math.Sqrt(CGZ(1) ^ 2 + CGZ(2) ^ 2))
                End If
                If AXI(4) < 0 Then AXI(4) = (360) + AXI(4)
                AXI(5) = 0
                Call display()

            Case Windows.Forms.Keys.D
                Call DATA()

            Case Windows.Forms.Keys.N
                Call SUB_DRAW1_ALT_N()
                Call display()

            Case Windows.Forms.Keys.U
                If UNFOLD_MODE = 0 Then
                    UNFOLD_MODE = 1
                Else
                    UNFOLD_MODE = 0
                End If
                Call display()

            Case Windows.Forms.Keys.V
                If UNFOLD_MODE = 0 Then
                    ' shiftdown here is whatever was last written: the KeyDown flag, or the value
                    ' set by the most recent arrow branch above. VMODE_3D wraps within 0..8 and
                    ' VMODE_2D within 0..3, so 0 stepped back becomes 8 or 3.
                    If shiftdown = 1 Then
                        VMODE_3D = VMODE_3D - 1
                    Else
                        VMODE_3D = VMODE_3D + 1
                    End If
                    If VMODE_3D < 0 Then VMODE_3D = 8
                    If VMODE_3D > 8 Then VMODE_3D = 0
                Else
                    If shiftdown = 1 Then
                        VMODE_2D = VMODE_2D - 1
                    Else
                        VMODE_2D = VMODE_2D + 1
                    End If
                    If VMODE_2D < 0 Then VMODE_2D = 3
                    If VMODE_2D > 3 Then VMODE_2D = 0
                End If
                Call display()

            Case Windows.Forms.Keys.X
                If UNFOLD_MODE = 0 Then
                    AXIS_DRAW = AXIS_DRAW + 1
                    If AXIS_DRAW = 2 Then AXIS_DRAW = 0
                    Call display()
                Else
                    ' The 2D rotation changes only when UNFOLD_BUSY is 0. The step is +5, -5 with
                    ' shift, and ten times that with control, so Shift+Ctrl gives -50.
                    If UNFOLD_BUSY = 0 Then
                        If shiftdown Then
                            RT_2D_DELTA = -5
                        Else
                            RT_2D_DELTA = 5
                        End If
                        If ctldown Then RT_2D_DELTA = RT_2D_DELTA * 10
                        RT_2D = RT_2D + RT_2D_DELTA
                        Call display()
                        UNFOLD_SKIP = 0
                        UNFOLD_BUSY = 0
                    End If
                End If

        End Select

        ' When STP holds a space, it is cleared and DoEvents keeps the form responsive until a key
        ' handler writes STP again. WAITE_SPACE is 1 only while this wait lasts.
        If STP = " " Then
            STP = ""
            WAITE_SPACE = 1
            Do While STP = ""
                Application.DoEvents()
            Loop
            STP = ""
            WAITE_SPACE = 0
        End If
    End Sub

    ' The arrow keys step the P-Q variants through PQ_Key; a focused button would otherwise take them to move the focus.
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' keyData includes modifier flags, so Shift+Left and similar do not match and go to the
        ' base handling. Returning True marks a plain arrow as handled.
        If keyData = Keys.Left Or keyData = Keys.Up Or keyData = Keys.Right Or keyData = Keys.Down Then PQ_Key(keyData) : Return True
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' The Alt, Ctrl and Shift states are stored as 0/1 form-level flags that PQ_Key and the cases
    ''' below read.
    ''' </summary>
    Private Sub Kantei3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim code = e.KeyCode
        Dim i As Integer
        Dim ATAI As Object

        If e.Alt Then
            altdown = 1
        Else
            altdown = 0
        End If
        If e.Control Then
            ctldown = 1
        Else
            ctldown = 0
        End If
        If e.Shift Then
            shiftdown = 1
        Else
            shiftdown = 0
        End If

        ' Only the listed keys may pass while the unfolded view is on. Any other key beeps and is
        ' dropped there, unless DEMO_PQ is non-zero.
        Select Case code
            Case Windows.Forms.Keys.Escape, Windows.Forms.Keys.ShiftKey, Windows.Forms.Keys.ControlKey, Windows.Forms.Keys.Oemcomma, _
                    Windows.Forms.Keys.OemPeriod, Windows.Forms.Keys.B, Windows.Forms.Keys.H, Windows.Forms.Keys.U, Windows.Forms.Keys.V, Windows.Forms.Keys.X, Windows.Forms.Keys.Y, Windows.Forms.Keys.Z
            Case Else
                If DEMO_PQ = 0 And UNFOLD_MODE = 1 Then
                    BeepB()
                    Exit Sub
                End If
        End Select

        ' Alt+Z clears KAITEN and returns without handling anything else. Alt combinations and Z,
        ' A, R, P and codes 60 and 62 leave KAITEN as it is, and every other key clears it.
        If altdown And code = Windows.Forms.Keys.Z Then
            If KAITEN Then
                KAITEN = 0
            Else
            End If
            Exit Sub
        Else
            If altdown Or code = Windows.Forms.Keys.Z Or code = Windows.Forms.Keys.A Or code = 60 Or code = 62 Or code = Windows.Forms.Keys.R Or code = Windows.Forms.Keys.P Then
            Else
                KAITEN = 0
            End If
        End If

        Select Case e.KeyCode
            ' Escape works in three stages: during a demo it clears the demo and drawing flags,
            ' then when the list box is shown it swaps back to the picture and redraws, and only
            ' otherwise it clears KAN3_EXIST and closes the form.
            Case Windows.Forms.Keys.Escape
                If DEMO Then
                    DRAWING = 0
                    DEMO = 0
                    DEMO1 = 0
                    DEMO_PQ = 0
                    ATAI = 0
                    ON_DRAW = 0
                    Exit Sub
                End If

                If ListBox1.Visible Then
                    ListBox1.Visible = False
                    PictureBox1.Visible = True
                    Application.DoEvents()
                    display()
                    Exit Sub
                End If

                KAN3_EXIST = 0
                Me.Close()

            Case Windows.Forms.Keys.Oemcomma
                ' Unlike PQ_Key, this starts from the current SC_2D, so the step follows any
                ' change made elsewhere. After redrawing, SC0 is copied to KAN1's scale scroll bar
                ' and text box, and FILE_SAVE is set.
                If UNFOLD_MODE = 0 Then
                    SC0 = SC0 - 1
                    If SC0 < 0 Then SC0 = 0
                Else
                    SC0_2D = SC_2D
                    SC0_2D = SC0_2D - 0.2
                    If SC0_2D <= 0.5 Then SC0_2D = 0.5
                    SC_2D = SC0_2D
                End If
                Call display()
                KAN1.HScrollBar2.Value = SC0
                KAN1.TextBoxScale.Text = SC0
                FILE_SAVE = 1


            Case Windows.Forms.Keys.OemPeriod
                If UNFOLD_MODE = 0 Then
                    SC0 = SC0 + 1
                    ' The 3D scale ceiling here is 200, while PQ_Key's period key clamps at 80.
                    If SC0 > 200 Then SC0 = 200
                Else
                    SC0_2D = SC_2D
                    SC0_2D = SC0_2D + 0.2
                    SC_2D = SC0_2D
                End If
                Call display()
                KAN1.HScrollBar2.Value = SC0
                KAN1.TextBoxScale.Text = SC0
                FILE_SAVE = 1


            Case Windows.Forms.Keys.A
                AXI(1) = 0
                AXI(2) = 0
                If AGZ(1) = 0 Then
                    AXI(3) = 90
                Else
                    AXI(3) = 57.29577957855229 * Math.Atan(AGZ(2) / AGZ(1))
                End If
                If AXI(3) < 0 Then AXI(3) = (360) + AXI(3)

                If AGZ(1) = 0 And AGZ(2) = 0 Then
                    AXI(4) = 90
                Else
                    AXI(4) = 57.29577957855229 * Math.Atan(AGZ(3) / Math.Sqrt(AGZ(1) ^ 2 + AGZ(2) ^ 2))
                End If
                If AXI(4) < 0 Then AXI(4) = (360) + AXI(4)
                AXI(5) = 0
                Call display()


            Case Windows.Forms.Keys.B
                AXI(1) = 0
                AXI(2) = 0
                If BGZ(1) = 0 Then
                    AXI(3) = 90
                Else
                    AXI(3) = 57.29577957855229 * Math.Atan(BGZ(2) / BGZ(1))
                End If
                If AXI(3) < 0 Then AXI(3) = (360) + AXI(3)
                If BGZ(1) = 0 And BGZ(2) = 0 Then
                    AXI(4) = 90
                Else
                    AXI(4) = 57.29577957855229 * Math.Atan(BGZ(3) / Math.Sqrt(BGZ(1) ^ 2 + BGZ(2) ^ 2))
                End If
                If AXI(4) < 0 Then AXI(4) = (360) + AXI(4)
                AXI(5) = 0
                Call display()

            Case Windows.Forms.Keys.C
                AXI(1) = 0
                AXI(2) = 0
                If CGZ(1) = 0 Then
                    AXI(3) = 0
                Else
                    AXI(3) = -90 + 57.29577957855229 * Math.Atan(CGZ(2) / CGZ(1))
                End If
                If AXI(3) < 0 Then AXI(3) = (360) + AXI(3)
                If CGZ(1) = 0 And CGZ(2) = 0 Then
                    AXI(4) = 90
                Else
                    AXI(4) = 57.29577957855229 * Math.Atan(CGZ(3) / Math.Sqrt(CGZ(1) ^ 2 + CGZ(2) ^ 2))
                End If
                If AXI(4) < 0 Then AXI(4) = (360) + AXI(4)
                AXI(5) = 0
                Call display()

            Case Windows.Forms.Keys.D
                Call DATA()

            Case Windows.Forms.Keys.N
                Call SUB_DRAW1_ALT_N()
                Call display()

            Case Windows.Forms.Keys.H
                If HANTEN = 0 Then
                    HANTEN = 1
                Else
                    HANTEN = 0
                End If
                Call display()

            Case Windows.Forms.Keys.K
                ' K toggles T_ENBL and Timer1 together so the flag always matches the timer's
                ' Enabled state.
                If T_ENBL = 1 Then
                    T_ENBL = 0
                    Timer1.Enabled = False
                Else
                    T_ENBL = 1
                    Timer1.Enabled = True
                End If

            Case Windows.Forms.Keys.L
                ' Under Option Strict Off, e.Shift = 0 is true when Shift is up. KS (line width)
                ' goes up by 1 without Shift and down with it, is clamped to 1..20, and is
                ' mirrored to KAN1's line controls.
                If e.Shift = 0 Then
                    KS = KS + 1
                Else
                    KS = KS - 1
                End If
                If KS < 1 Then KS = 1
                If KS > 20 Then KS = 20
                Call display()
                KAN1.HScrollBar1.Value = KS
                KAN1.TextBoxLine.Text = KS

            Case Windows.Forms.Keys.M
                ' M passes the current Shift flag to MENKAKU along with TWIN and RINSETU.
                Call MENKAKU(TWIN, 0, RINSETU, shiftdown)

            Case Windows.Forms.Keys.S
                ' TWIN_NP_NOT_DRAW is flipped only for twins. GetCD_CALC(1) and the redraw run
                ' either way.
                If TWIN = 1 Then
                    If TWIN_NP_NOT_DRAW = 0 Then
                        TWIN_NP_NOT_DRAW = 1
                    Else
                        TWIN_NP_NOT_DRAW = 0
                    End If
                End If
                GetCD_CALC(1)
                Call display()


            Case Windows.Forms.Keys.T
                Tyoten()

            Case Windows.Forms.Keys.U
                ' While FORM5_VISIBLE is 1, U also flips GROUP_FIG_2D alongside the unfolded-mode
                ' toggle.
                If FORM5_VISIBLE = 1 Then
                    If GROUP_FIG_2D = 1 Then
                        GROUP_FIG_2D = 0
                    Else
                        GROUP_FIG_2D = 1
                    End If
                End If

                If UNFOLD_MODE = 1 Then
                    UNFOLD_MODE = 0
                Else
                    UNFOLD_MODE = 1
                End If
                Call display()

            Case Windows.Forms.Keys.V
                If UNFOLD_MODE = 0 Then
                    If e.Shift Then
                        VMODE_3D = VMODE_3D - 1
                    Else
                        VMODE_3D = VMODE_3D + 1
                    End If
                    ' The ranges here are wider than in PQ_Key: VMODE_3D wraps within 0..16 and
                    ' VMODE_2D within 0..7, and Shift steps backwards.
                    If VMODE_3D < 0 Then VMODE_3D = 16
                    If VMODE_3D > 16 Then VMODE_3D = 0

                Else
                    If e.Shift Then
                        VMODE_2D = VMODE_2D - 1
                    Else
                        VMODE_2D = VMODE_2D + 1
                    End If
                    If VMODE_2D < 0 Then VMODE_2D = 7
                    If VMODE_2D > 7 Then VMODE_2D = 0
                End If
                Call display()

            Case Windows.Forms.Keys.W
                ' W jumps straight to 3D view mode 13 only outside the unfolded view, but it
                ' always redraws.
                If UNFOLD_MODE = 0 Then
                    VMODE_3D = 13
                End If
                Call display()

            Case Windows.Forms.Keys.X
                AXIS_DRAW = AXIS_DRAW + 1
                If AXIS_DRAW = 2 Then AXIS_DRAW = 0
                Call display()


            Case Windows.Forms.Keys.Z
                ' Outside a demo, Z forwards this event's sender and arguments to KAN1's menu
                ' handler. During a demo it stops the demo flags instead.
                If DEMO = 0 Then
                    Call KAN1.MenuItema1_Click(sender, e)
                Else
                    DEMO = 0
                    DEMO1 = 0
                    DEMO_PQ = 0
                    ATAI = 0
                End If
            Case Windows.Forms.Keys.F1
                Form3_stop()

            Case Windows.Forms.Keys.Left, Windows.Forms.Keys.Up, Windows.Forms.Keys.Right, Windows.Forms.Keys.Down
                ' Reached only when ProcessCmdKey was skipped: Mono's DoEvents (the demo's loop) does not pre-process keys.
                PQ_Key(code)

            ' Setting STP either arms the pause at the end of the next PQ_Key call or ends a pause
            ' already waiting there.
            Case Windows.Forms.Keys.Space
                STP = " "


        End Select

    End Sub
End Class
