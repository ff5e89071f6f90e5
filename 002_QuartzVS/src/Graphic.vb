Partial Public Class Graphic
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ListBox8 As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button

    Private hwnd As IntPtr
    ''' <summary>
    ''' Device context taken by GetWindowDC in the Load handler.
    ''' </summary>
    Private hdc As IntPtr
    Private MOUSEDOWN As Integer

    ''' <summary>
    ''' Only builds the controls; their sizes and positions are set from the form size in the Load
    ''' handler.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Timer1 was created inside components, so disposing it here also ends the ticks.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    '注意: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Graphic))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.ListBox8 = New System.Windows.Forms.ListBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Location = New System.Drawing.Point(4, 62)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(500, 252)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(524, 20)
        Me.Label1.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(0, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(524, 20)
        Me.Label2.TabIndex = 3
        '
        'Button2
        '
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button2.Location = New System.Drawing.Point(412, 4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(44, 28)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "←"
        Me.Button2.Visible = False
        '
        'Button3
        '
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button3.Location = New System.Drawing.Point(460, 4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(44, 28)
        Me.Button3.TabIndex = 1
        Me.Button3.Text = "→"
        Me.Button3.Visible = False
        '
        'ListBox8
        '
        Me.ListBox8.ItemHeight = 12
        Me.ListBox8.Location = New System.Drawing.Point(412, 108)
        Me.ListBox8.Name = "ListBox8"
        Me.ListBox8.Size = New System.Drawing.Size(64, 28)
        Me.ListBox8.TabIndex = 6
        Me.ListBox8.Visible = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(0, 2)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(524, 20)
        Me.Label3.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.Location = New System.Drawing.Point(460, 460)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(44, 24)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Load"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(4, 396)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(508, 20)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "【V：View Mode変更】【<,>：大きさの調整】【L+Shift：線幅】【D：データ】【M：面角】"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(4, 424)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(512, 20)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "【A,B,C：A,B,C軸から見た図】【N：国際標準斜視図】【S：再描画】【X：結晶軸】【U：平面展" & _
            "開】"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'ListBox1
        '
        Me.ListBox1.BackColor = System.Drawing.Color.PaleGreen
        Me.ListBox1.ForeColor = System.Drawing.Color.DarkViolet
        Me.ListBox1.ItemHeight = 12
        Me.ListBox1.Location = New System.Drawing.Point(280, 200)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(120, 88)
        Me.ListBox1.TabIndex = 11
        Me.ListBox1.Visible = False
        '
        'Button4
        '
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button4.Location = New System.Drawing.Point(460, 36)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(44, 28)
        Me.Button4.TabIndex = 10
        Me.Button4.Text = "印刷"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(385, 36)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(74, 28)
        Me.Button5.TabIndex = 12
        Me.Button5.Text = "慣性オフ中"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Graphic
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 12)
        Me.ClientSize = New System.Drawing.Size(532, 551)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ListBox8)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.PictureBox1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "Graphic"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "結晶図"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' The drawing routines repaint the form, then draw on PictureBox1 through CreateGraphics. The
    ''' picture box is painted here too, so that its repaint cannot come after the drawing.
    ''' </summary>
    Public Overrides Sub Refresh()
        MyBase.Refresh()
        PictureBox1.Update()
    End Sub

    ''' <summary>
    ''' Clears STP and zeroes DEMO and DRAWING; with DEMO at 0, the closing handler no longer
    ''' refuses a user close.
    ''' </summary>
    Public Sub Form3_stop()

        STP = ""
        DEMO = 0
        DRAWING = 0
    End Sub
    ''' <summary>
    ''' Each tick adds DELTA_X to AXI(3), subtracts DELTA_Y from AXI(4) and redraws, so the figure
    ''' keeps turning at a fixed rate. It stops when both deltas fall under one, when inertia is
    ''' off, or when a draw or unfold flag is set.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        '(1)タイマーはオフ中は止まる;タイマーはONEボタンでオフになる。
        '(2)回転慣性:Y方向のマウスの移動量と回転量は比例。
        If NEW_ON_DRAW = 1 Or UNFOLD_MODE = 1 Or KANSEI = 0 Then
            Exit Sub
        End If
        ' Both drags under one unit in magnitude mean the figure has come to rest, so no redraw is
        ' done.
        If DELTA_X ^ 2 < 1 And DELTA_Y ^ 2 < 1 Then
            Exit Sub
        End If
        ' Wraps by one turn only, so the angle stays in 0 to 359 only while each delta is under
        ' 360 in magnitude; e.g. 350 + 15 = 365 becomes 5.
        AXI(3) = CInt(AXI(3) + DELTA_X)
        If AXI(3) <= 0 Then AXI(3) = AXI(3) + 360
        If AXI(3) >= 360 Then AXI(3) = AXI(3) - 360
        ' Vertical drag is subtracted, so its turn runs opposite to the horizontal one.
        AXI(4) = CInt(AXI(4) - DELTA_Y)
        If AXI(4) <= 0 Then AXI(4) = AXI(4) + 360
        If AXI(4) >= 360 Then AXI(4) = AXI(4) - 360
        ' Ticks arriving while this flag is 1 return at the top, so a tick never starts a second
        ' draw.
        NEW_ON_DRAW = 1

        Call display()

        ' Clearing the flag lets the next tick turn and draw again.
        NEW_ON_DRAW = 0

    End Sub
    Private Sub Kantei3_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        '閉じるボタン
        If e.CloseReason = CloseReason.UserClosing Then
            If DEMO = 1 Then
                MsgBox("ESCキーでデモを止めてください", , Text)
                ' A user close is refused while a demonstration runs.
                e.Cancel = True
            End If
            ' This runs even when the close was cancelled above, so STP becomes a single space in
            ' either case.
            If WAITE_SPACE = 1 Then
                STP = " "
            End If

        End If
    End Sub

    ''' <summary>
    ''' Puts the form at the screen's top-left corner, sizes the controls from the form size, and
    ''' sets the shared drawing values. Setting NEW_ON_DRAW to 0 is what lets Timer1's ticks start
    ''' turning the figure.
    ''' </summary>
    Private Sub Kantei3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Top = 0
        Left = 0
        Label1.Width = Width
        Label2.Width = Width
        Label3.Width = Width
        PictureBox1.Left = 6
        PictureBox1.Width = Width - 21
        ' Leaves room for the two key-help labels; e.g. Height 590 with both labels 20 high gives
        ' 449.
        PictureBox1.Height = Height - 101 - Label4.Height - Label5.Height
        Button1.Top = Height - Button1.Height - 74
        ' Places the Load button off the form; Resize never moves it back.
        Button1.Left = -100
        ' Button5 sits 4 pixels left of Button4; e.g. Width 532 gives Button4.Left 471 and
        ' Button5.Left 471 - 74 - 4 = 393.
        Button4.Top = 0
        Button4.Left = Width - Button4.Width - 17
        Button5.Top = 0
        Button5.Left = Button4.Left - Button5.Width - 4

        Label4.Width = Width
        Label5.Width = Width
        ' Both labels end 35 above the bottom edge, with Label4 stacked on Label5; e.g. Height 590
        ' gives Label5.Top 535 and Label4.Top 515.
        Label4.Top = Height - Label4.Height - Label5.Height - 35
        Label5.Top = Height - Label5.Height - 35

        T_ENBL = 0
        KAN3_EXIST = 1
        SC0_2D = 1.5
        SC_2D = SC0_2D
        NP_MAX = 150
        NEW_ON_DRAW = 0

        hdc = GetWindowDC(hwnd)

    End Sub
    ''' <summary>
    ''' Repeats the Load layout for the new size, also placing the arrow buttons, then recalculates
    ''' and redraws the figure.
    ''' </summary>
    Private Sub Kantei3_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ' Below these sizes the layout is left as it is and nothing is redrawn.
        If Height < 447 Or PictureBox1.ClientSize.Height < 150 Then
            Exit Sub
        End If
        If Width < 519 Or PictureBox1.ClientSize.Width < 150 Then
            Exit Sub
        End If
        PictureBox1.Left = 6
        PictureBox1.Width = Width - 21
        PictureBox1.Height = Height - 101 - Label4.Height - Label5.Height
        Button2.Top = 64

        ' Leaves a 10-pixel gap between the arrow buttons; e.g. Width 532 gives Button3.Left 471
        ' and Button2.Left 532 - 44 - 44 - 27 = 417.
        Button2.Left = Width - Button3.Width - Button2.Width - 27
        Button3.Top = 64
        Button3.Left = Width - Button3.Width - 17
        Button4.Top = 0
        Button4.Left = Width - Button1.Width - 17
        Button5.Top = 0
        Button5.Left = Button4.Left - Button5.Width - 4

        Label4.Width = Width
        Label5.Width = Width
        Label4.Top = Height - Label4.Height - Label5.Height - 35
        Label5.Top = Height - Label5.Height - 35
        ' An open list box is stretched to cover the drawing area, from the picture top down to
        ' the key-help labels.
        If ListBox1.Visible = True Then
            ListBox1.Top = PictureBox1.Top
            ListBox1.Left = PictureBox1.Left - 4
            ListBox1.Height = Label4.Top - PictureBox1.Top
            ListBox1.Width = Width - 10

        End If

        ' Resize also fires before the form is shown.
        If Visible = True Then
            ' GetCD_CALC runs only once the form is shown, but display runs in both cases.
            Call GetCD_CALC(1)
        End If
        Call display()
    End Sub

    ''' <summary>
    ''' Draws once with INSATU at 1, then draws again with it at 0 so the screen shows the normal
    ''' view afterward.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' KANSEI is saved before it is cleared, so the user's inertia setting survives printing.
        Dim KANSEI_SAVED As Object = KANSEI
        ' Inertia is off while the print draw runs so a tick cannot turn the figure mid-print;
        ' then it is restored and the screen redrawn.
        KANSEI = 0
        INSATU = 1
        display()
        INSATU = 0
        KANSEI = CInt(KANSEI_SAVED)
        display()
    End Sub

End Class
