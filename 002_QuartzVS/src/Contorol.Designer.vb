<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Contorol
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Contorol))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItemf = New System.Windows.Forms.MenuItem()
        Me.MenuItemf1 = New System.Windows.Forms.MenuItem()
        Me.MenuItemf2 = New System.Windows.Forms.MenuItem()
        Me.MenuItemf3 = New System.Windows.Forms.MenuItem()
        Me.MenuItemf4 = New System.Windows.Forms.MenuItem()
        Me.MenuItemf5 = New System.Windows.Forms.MenuItem()
        Me.MenuItemt = New System.Windows.Forms.MenuItem()
        Me.MenuItemt1 = New System.Windows.Forms.MenuItem()
        Me.MenuItemt2 = New System.Windows.Forms.MenuItem()
        Me.MenuItemt3 = New System.Windows.Forms.MenuItem()
        Me.MenuItema = New System.Windows.Forms.MenuItem()
        Me.MenuItema1 = New System.Windows.Forms.MenuItem()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TextBox23 = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TextBox28 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TextBox24 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TextBox17 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TextBox18 = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TextBox20 = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TextBox22 = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TextBoxScale = New System.Windows.Forms.TextBox()
        Me.HScrollBar2 = New System.Windows.Forms.HScrollBar()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TextBoxLine = New System.Windows.Forms.TextBox()
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemf, Me.MenuItemt, Me.MenuItema})
        '
        'MenuItemf
        '
        Me.MenuItemf.Index = 0
        Me.MenuItemf.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemf1, Me.MenuItemf2, Me.MenuItemf3, Me.MenuItemf4, Me.MenuItemf5})
        Me.MenuItemf.Text = "ファイル(&F)"
        '
        'MenuItemf1
        '
        Me.MenuItemf1.Index = 0
        Me.MenuItemf1.Text = "結晶データファイルを開く(&O)..."
        '
        'MenuItemf2
        '
        Me.MenuItemf2.Index = 1
        Me.MenuItemf2.Text = "結晶図をGIFで保存(&G)..."
        '
        'MenuItemf3
        '
        Me.MenuItemf3.Index = 2
        Me.MenuItemf3.Text = "成長過程を連続GIFで保存(&S)..."
        '
        'MenuItemf4
        '
        Me.MenuItemf4.Index = 3
        Me.MenuItemf4.Text = "-"
        '
        'MenuItemf5
        '
        Me.MenuItemf5.Index = 4
        Me.MenuItemf5.Text = "終了(&X)"
        '
        'MenuItemt
        '
        Me.MenuItemt.Index = 1
        Me.MenuItemt.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemt1, Me.MenuItemt2, Me.MenuItemt3})
        Me.MenuItemt.Text = "ツール(&T)"
        '
        'MenuItemt1
        '
        Me.MenuItemt1.Index = 0
        Me.MenuItemt1.Text = "結晶の作成(&M)..."
        '
        'MenuItemt2
        '
        Me.MenuItemt2.Index = 1
        Me.MenuItemt2.Text = "測角補助(&A)..."
        '
        'MenuItemt3
        '
        Me.MenuItemt3.Index = 2
        Me.MenuItemt3.Text = "着色(Cr/Cb)の設定(&C)..."
        '
        'MenuItema
        '
        Me.MenuItema.Index = 2
        Me.MenuItema.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItema1})
        Me.MenuItema.Text = "デモ(&D)"
        '
        'MenuItema1
        '
        Me.MenuItema1.Index = 0
        Me.MenuItema1.Text = "デモ開始(&Z)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 12)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "タイトル："
        '
        'TextBox3
        '
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Location = New System.Drawing.Point(100, 12)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(300, 19)
        Me.TextBox3.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "面数："
        '
        'TextBox2
        '
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Location = New System.Drawing.Point(100, 38)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(50, 19)
        Me.TextBox2.TabIndex = 3
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(170, 41)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(70, 12)
        Me.Label23.TabIndex = 4
        Me.Label23.Text = "CLASS："
        '
        'TextBox23
        '
        Me.TextBox23.ReadOnly = True
        Me.TextBox23.Location = New System.Drawing.Point(230, 38)
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.Size = New System.Drawing.Size(170, 19)
        Me.TextBox23.TabIndex = 5
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(12, 67)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(70, 12)
        Me.Label28.TabIndex = 6
        Me.Label28.Text = "双晶："
        '
        'TextBox28
        '
        Me.TextBox28.ReadOnly = True
        Me.TextBox28.Location = New System.Drawing.Point(100, 64)
        Me.TextBox28.Name = "TextBox28"
        Me.TextBox28.Size = New System.Drawing.Size(100, 19)
        Me.TextBox28.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 97)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 12)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "a："
        '
        'TextBox4
        '
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Location = New System.Drawing.Point(40, 94)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(80, 19)
        Me.TextBox4.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(142, 97)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 12)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "b："
        '
        'TextBox5
        '
        Me.TextBox5.ReadOnly = True
        Me.TextBox5.Location = New System.Drawing.Point(170, 94)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(80, 19)
        Me.TextBox5.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(272, 97)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(70, 12)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "c："
        '
        'TextBox6
        '
        Me.TextBox6.ReadOnly = True
        Me.TextBox6.Location = New System.Drawing.Point(300, 94)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(80, 19)
        Me.TextBox6.TabIndex = 13
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 123)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(70, 12)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "α："
        '
        'TextBox7
        '
        Me.TextBox7.ReadOnly = True
        Me.TextBox7.Location = New System.Drawing.Point(40, 120)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(80, 19)
        Me.TextBox7.TabIndex = 15
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(142, 123)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(70, 12)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "β："
        '
        'TextBox8
        '
        Me.TextBox8.ReadOnly = True
        Me.TextBox8.Location = New System.Drawing.Point(170, 120)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(80, 19)
        Me.TextBox8.TabIndex = 17
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(272, 123)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(70, 12)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "γ："
        '
        'TextBox9
        '
        Me.TextBox9.ReadOnly = True
        Me.TextBox9.Location = New System.Drawing.Point(300, 120)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(80, 19)
        Me.TextBox9.TabIndex = 19
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(12, 157)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(70, 12)
        Me.Label24.TabIndex = 20
        Me.Label24.Text = "面番号："
        '
        'TextBox24
        '
        Me.TextBox24.ReadOnly = True
        Me.TextBox24.Location = New System.Drawing.Point(100, 154)
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.Size = New System.Drawing.Size(50, 19)
        Me.TextBox24.TabIndex = 21
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(170, 157)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(70, 12)
        Me.Label17.TabIndex = 22
        Me.Label17.Text = "面名称："
        '
        'TextBox17
        '
        Me.TextBox17.ReadOnly = True
        Me.TextBox17.Location = New System.Drawing.Point(230, 154)
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(140, 19)
        Me.TextBox17.TabIndex = 23
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(12, 183)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(70, 12)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "h："
        '
        'TextBox11
        '
        Me.TextBox11.ReadOnly = True
        Me.TextBox11.Location = New System.Drawing.Point(40, 180)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(80, 19)
        Me.TextBox11.TabIndex = 25
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(142, 183)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(70, 12)
        Me.Label12.TabIndex = 26
        Me.Label12.Text = "k："
        '
        'TextBox12
        '
        Me.TextBox12.ReadOnly = True
        Me.TextBox12.Location = New System.Drawing.Point(170, 180)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(80, 19)
        Me.TextBox12.TabIndex = 27
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(272, 183)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(70, 12)
        Me.Label13.TabIndex = 28
        Me.Label13.Text = "l："
        '
        'TextBox13
        '
        Me.TextBox13.ReadOnly = True
        Me.TextBox13.Location = New System.Drawing.Point(300, 180)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(80, 19)
        Me.TextBox13.TabIndex = 29
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 209)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(70, 12)
        Me.Label10.TabIndex = 30
        Me.Label10.Text = "D0："
        '
        'TextBox10
        '
        Me.TextBox10.ReadOnly = True
        Me.TextBox10.Location = New System.Drawing.Point(40, 206)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(80, 19)
        Me.TextBox10.TabIndex = 31
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(142, 209)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(70, 12)
        Me.Label14.TabIndex = 32
        Me.Label14.Text = "Gr："
        '
        'TextBox14
        '
        Me.TextBox14.ReadOnly = True
        Me.TextBox14.Location = New System.Drawing.Point(170, 206)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(80, 19)
        Me.TextBox14.TabIndex = 33
        '
        'VScrollBar1
        '
        Me.VScrollBar1.LargeChange = 10
        Me.VScrollBar1.Location = New System.Drawing.Point(383, 154)
        Me.VScrollBar1.Maximum = 10
        Me.VScrollBar1.Minimum = 1
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(17, 74)
        Me.VScrollBar1.TabIndex = 34
        Me.VScrollBar1.Value = 1
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(12, 243)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(70, 12)
        Me.Label15.TabIndex = 35
        Me.Label15.Text = "X："
        '
        'TextBox15
        '
        Me.TextBox15.ReadOnly = True
        Me.TextBox15.Location = New System.Drawing.Point(36, 240)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(48, 19)
        Me.TextBox15.TabIndex = 36
        Me.TextBox15.Text = "0"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(90, 243)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(70, 12)
        Me.Label18.TabIndex = 37
        Me.Label18.Text = "Y："
        '
        'TextBox18
        '
        Me.TextBox18.ReadOnly = True
        Me.TextBox18.Location = New System.Drawing.Point(114, 240)
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(48, 19)
        Me.TextBox18.TabIndex = 38
        Me.TextBox18.Text = "0"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(168, 243)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(70, 12)
        Me.Label21.TabIndex = 39
        Me.Label21.Text = "Z："
        '
        'TextBox21
        '
        Me.TextBox21.ReadOnly = True
        Me.TextBox21.Location = New System.Drawing.Point(192, 240)
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(48, 19)
        Me.TextBox21.TabIndex = 40
        Me.TextBox21.Text = "0"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(246, 243)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(70, 12)
        Me.Label20.TabIndex = 41
        Me.Label20.Text = "R："
        '
        'TextBox20
        '
        Me.TextBox20.ReadOnly = True
        Me.TextBox20.Location = New System.Drawing.Point(270, 240)
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(48, 19)
        Me.TextBox20.TabIndex = 42
        Me.TextBox20.Text = "0"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(324, 243)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(70, 12)
        Me.Label22.TabIndex = 43
        Me.Label22.Text = "P："
        '
        'TextBox22
        '
        Me.TextBox22.ReadOnly = True
        Me.TextBox22.Location = New System.Drawing.Point(348, 240)
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Size = New System.Drawing.Size(48, 19)
        Me.TextBox22.TabIndex = 44
        Me.TextBox22.Text = "0"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(12, 277)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(70, 12)
        Me.Label25.TabIndex = 45
        Me.Label25.Text = "表示倍率："
        '
        'TextBoxScale
        '
        Me.TextBoxScale.ReadOnly = True
        Me.TextBoxScale.Location = New System.Drawing.Point(100, 274)
        Me.TextBoxScale.Name = "TextBoxScale"
        Me.TextBoxScale.Size = New System.Drawing.Size(50, 19)
        Me.TextBoxScale.TabIndex = 46
        Me.TextBoxScale.Text = "0"
        '
        'HScrollBar2
        '
        Me.HScrollBar2.LargeChange = 1
        Me.HScrollBar2.Location = New System.Drawing.Point(160, 274)
        Me.HScrollBar2.Maximum = 200
        Me.HScrollBar2.Name = "HScrollBar2"
        Me.HScrollBar2.Size = New System.Drawing.Size(240, 17)
        Me.HScrollBar2.TabIndex = 47
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(12, 303)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(70, 12)
        Me.Label26.TabIndex = 48
        Me.Label26.Text = "線の太さ："
        '
        'TextBoxLine
        '
        Me.TextBoxLine.ReadOnly = True
        Me.TextBoxLine.Location = New System.Drawing.Point(100, 300)
        Me.TextBoxLine.Name = "TextBoxLine"
        Me.TextBoxLine.Size = New System.Drawing.Size(50, 19)
        Me.TextBoxLine.TabIndex = 49
        Me.TextBoxLine.Text = "1"
        '
        'HScrollBar1
        '
        Me.HScrollBar1.LargeChange = 1
        Me.HScrollBar1.Location = New System.Drawing.Point(160, 300)
        Me.HScrollBar1.Maximum = 20
        Me.HScrollBar1.Minimum = 1
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(240, 17)
        Me.HScrollBar1.TabIndex = 50
        Me.HScrollBar1.Value = 1
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(12, 330)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(250, 16)
        Me.CheckBox3.TabIndex = 51
        Me.CheckBox3.Text = "同じ名称の面が続くときは面指数を１回だけ表示"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "結晶データファイル (*.txt;*.dat)|*.txt;*.dat|すべてのファイル (*.*)|*.*"
        Me.OpenFileDialog1.Title = "結晶データファイルを開く"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "gif"
        Me.SaveFileDialog1.Filter = "GIF ファイル (*.gif)|*.gif"
        '
        'Contorol
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(412, 370)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.HScrollBar1)
        Me.Controls.Add(Me.TextBoxLine)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.HScrollBar2)
        Me.Controls.Add(Me.TextBoxScale)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.TextBox22)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.TextBox20)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.TextBox21)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.TextBox18)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.TextBox15)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.VScrollBar1)
        Me.Controls.Add(Me.TextBox14)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.TextBox10)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.TextBox13)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.TextBox12)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.TextBox11)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.TextBox17)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.TextBox24)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.TextBox9)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBox28)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.TextBox23)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.Name = "Contorol"
        Me.Text = "制御パネル（LOAD中FILE = なし）"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItemf As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemf1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemf2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemf3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemf4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemf5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemt As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemt1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemt2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemt3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItema As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItema1 As System.Windows.Forms.MenuItem
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents TextBox28 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents TextBoxScale As System.Windows.Forms.TextBox
    Friend WithEvents HScrollBar2 As System.Windows.Forms.HScrollBar
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TextBoxLine As System.Windows.Forms.TextBox
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
