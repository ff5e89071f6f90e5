<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.MenuItem11 = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pic0 = New TransparentPictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.TextBox20 = New System.Windows.Forms.TextBox()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.TextBox16 = New System.Windows.Forms.TextBox()
        Me.TextBox22 = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button30 = New System.Windows.Forms.Button()
        Me.Button37 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.CheckBox13 = New System.Windows.Forms.CheckBox()
        Me.CheckBox14 = New System.Windows.Forms.CheckBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.Button32 = New System.Windows.Forms.Button()
        Me.Button33 = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.CheckBox10 = New System.Windows.Forms.CheckBox()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.CheckBox12 = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RadioButton7 = New System.Windows.Forms.RadioButton()
        Me.RadioButton8 = New System.Windows.Forms.RadioButton()
        Me.RadioButton13 = New System.Windows.Forms.RadioButton()
        Me.RadioButton11 = New System.Windows.Forms.RadioButton()
        Me.RadioButton15 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.RadioButton17 = New System.Windows.Forms.RadioButton()
        Me.RadioButton18 = New System.Windows.Forms.RadioButton()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button34 = New System.Windows.Forms.Button()
        Me.Button35 = New System.Windows.Forms.Button()
        Me.Button36 = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RadioButton20 = New System.Windows.Forms.RadioButton()
        Me.RadioButton21 = New System.Windows.Forms.RadioButton()
        Me.RadioButton22 = New System.Windows.Forms.RadioButton()
        Me.RadioButton14 = New System.Windows.Forms.RadioButton()
        Me.RadioButton16 = New System.Windows.Forms.RadioButton()
        Me.RadioButton19 = New System.Windows.Forms.RadioButton()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button38 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.RadioButton9 = New System.Windows.Forms.RadioButton()
        Me.RadioButton10 = New System.Windows.Forms.RadioButton()
        Me.RadioButton12 = New System.Windows.Forms.RadioButton()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TextBox26 = New System.Windows.Forms.TextBox()
        Me.TextBox27 = New System.Windows.Forms.TextBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.PictureBox1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem3, Me.MenuItem4, Me.MenuItem5, Me.MenuItem11, Me.MenuItem6, Me.MenuItem7})
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 0
        Me.MenuItem3.Text = "再読込み"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 1
        Me.MenuItem4.Text = "上書き保存"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 2
        Me.MenuItem5.Text = "名前を付けて保存"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 3
        Me.MenuItem11.Text = "サイズを指定して保存"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 4
        Me.MenuItem6.Text = "印刷プレビュー"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 5
        Me.MenuItem7.Text = "終了"
        '
        'PictureBox1
        '
        Me.PictureBox1.Controls.Add(Me.pic0)
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(4, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(790, 900)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'pic0
        '
        Me.pic0.BackColor = System.Drawing.Color.Transparent
        Me.pic0.Location = New System.Drawing.Point(0, 0)
        Me.pic0.Name = "pic0"
        Me.pic0.Size = New System.Drawing.Size(788, 898)
        Me.pic0.TabIndex = 0
        Me.pic0.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.Controls.Add(Me.TextBox8)
        Me.GroupBox1.Controls.Add(Me.TextBox14)
        Me.GroupBox1.Controls.Add(Me.TextBox20)
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Controls.Add(Me.TextBox3)
        Me.GroupBox1.Controls.Add(Me.TextBox9)
        Me.GroupBox1.Controls.Add(Me.TextBox15)
        Me.GroupBox1.Controls.Add(Me.TextBox21)
        Me.GroupBox1.Controls.Add(Me.RadioButton3)
        Me.GroupBox1.Controls.Add(Me.TextBox4)
        Me.GroupBox1.Controls.Add(Me.TextBox10)
        Me.GroupBox1.Controls.Add(Me.TextBox16)
        Me.GroupBox1.Controls.Add(Me.TextBox22)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Text = "節点選択（右クリック）　番号 / X / Y / Z"
        Me.GroupBox1.Location = New System.Drawing.Point(800, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(465, 100)
        Me.GroupBox1.TabIndex = 1
        '
        'RadioButton1
        '
        Me.RadioButton1.Text = "節点1"
        Me.RadioButton1.Checked = True
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(8, 20)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(62, 16)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(72, 18)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(50, 19)
        Me.TextBox2.TabIndex = 1
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(126, 18)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(80, 19)
        Me.TextBox8.TabIndex = 2
        '
        'TextBox14
        '
        Me.TextBox14.Location = New System.Drawing.Point(210, 18)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(80, 19)
        Me.TextBox14.TabIndex = 3
        '
        'TextBox20
        '
        Me.TextBox20.Location = New System.Drawing.Point(294, 18)
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(80, 19)
        Me.TextBox20.TabIndex = 4
        '
        'RadioButton2
        '
        Me.RadioButton2.Text = "節点2"
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(8, 46)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(62, 16)
        Me.RadioButton2.TabIndex = 5
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(72, 44)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(50, 19)
        Me.TextBox3.TabIndex = 6
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(126, 44)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(80, 19)
        Me.TextBox9.TabIndex = 7
        '
        'TextBox15
        '
        Me.TextBox15.Location = New System.Drawing.Point(210, 44)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(80, 19)
        Me.TextBox15.TabIndex = 8
        '
        'TextBox21
        '
        Me.TextBox21.Location = New System.Drawing.Point(294, 44)
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(80, 19)
        Me.TextBox21.TabIndex = 9
        '
        'RadioButton3
        '
        Me.RadioButton3.Text = "節点3"
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(8, 72)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(62, 16)
        Me.RadioButton3.TabIndex = 10
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(72, 70)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(50, 19)
        Me.TextBox4.TabIndex = 11
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(126, 70)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(80, 19)
        Me.TextBox10.TabIndex = 12
        '
        'TextBox16
        '
        Me.TextBox16.Location = New System.Drawing.Point(210, 70)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(80, 19)
        Me.TextBox16.TabIndex = 13
        '
        'TextBox22
        '
        Me.TextBox22.Location = New System.Drawing.Point(294, 70)
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Size = New System.Drawing.Size(80, 19)
        Me.TextBox22.TabIndex = 14
        '
        'Button2
        '
        Me.Button2.Text = "選択クリア"
        Me.Button2.Location = New System.Drawing.Point(384, 18)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(72, 72)
        Me.Button2.TabIndex = 15
        Me.Button2.UseVisualStyleBackColor = True
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(800, 110)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(465, 19)
        Me.TextBox5.TabIndex = 2
        '
        'Button12
        '
        Me.Button12.Text = "フラグクリア"
        Me.Button12.Location = New System.Drawing.Point(800, 134)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(88, 26)
        Me.Button12.TabIndex = 3
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.Text = "選択面削除"
        Me.Button13.Location = New System.Drawing.Point(893, 134)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(88, 26)
        Me.Button13.TabIndex = 4
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Text = "元に戻す"
        Me.Button14.Location = New System.Drawing.Point(986, 134)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(88, 26)
        Me.Button14.TabIndex = 5
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button30
        '
        Me.Button30.Text = "面を+Y方向へ"
        Me.Button30.Location = New System.Drawing.Point(1079, 134)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(88, 26)
        Me.Button30.TabIndex = 6
        Me.Button30.UseVisualStyleBackColor = True
        '
        'Button37
        '
        Me.Button37.Text = "点の統合"
        Me.Button37.Location = New System.Drawing.Point(1172, 134)
        Me.Button37.Name = "Button37"
        Me.Button37.Size = New System.Drawing.Size(88, 26)
        Me.Button37.TabIndex = 7
        Me.Button37.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Text = "双晶作成"
        Me.Button3.Location = New System.Drawing.Point(800, 166)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(88, 26)
        Me.Button3.TabIndex = 8
        Me.Button3.UseVisualStyleBackColor = True
        '
        'CheckBox13
        '
        Me.CheckBox13.Text = "片側のみ保存"
        Me.CheckBox13.AutoSize = True
        Me.CheckBox13.Location = New System.Drawing.Point(893, 170)
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.Size = New System.Drawing.Size(120, 18)
        Me.CheckBox13.TabIndex = 9
        Me.CheckBox13.UseVisualStyleBackColor = True
        '
        'CheckBox14
        '
        Me.CheckBox14.Text = "中心移動なし"
        Me.CheckBox14.AutoSize = True
        Me.CheckBox14.Location = New System.Drawing.Point(1015, 170)
        Me.CheckBox14.Name = "CheckBox14"
        Me.CheckBox14.Size = New System.Drawing.Size(120, 18)
        Me.CheckBox14.TabIndex = 10
        Me.CheckBox14.UseVisualStyleBackColor = True
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(1172, 169)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(88, 19)
        Me.TextBox6.TabIndex = 11
        '
        'Button31
        '
        Me.Button31.Text = "法線ベクトル"
        Me.Button31.Location = New System.Drawing.Point(800, 198)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(88, 26)
        Me.Button31.TabIndex = 12
        Me.Button31.UseVisualStyleBackColor = True
        '
        'Button32
        '
        Me.Button32.Text = "法線（X=1）"
        Me.Button32.Location = New System.Drawing.Point(893, 198)
        Me.Button32.Name = "Button32"
        Me.Button32.Size = New System.Drawing.Size(88, 26)
        Me.Button32.TabIndex = 13
        Me.Button32.UseVisualStyleBackColor = True
        '
        'Button33
        '
        Me.Button33.Text = "法線（Y=1）"
        Me.Button33.Location = New System.Drawing.Point(986, 198)
        Me.Button33.Name = "Button33"
        Me.Button33.Size = New System.Drawing.Size(88, 26)
        Me.Button33.TabIndex = 14
        Me.Button33.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label18.Location = New System.Drawing.Point(800, 230)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(150, 24)
        Me.Label18.TabIndex = 15
        '
        'Label19
        '
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label19.Location = New System.Drawing.Point(955, 230)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(150, 24)
        Me.Label19.TabIndex = 16
        '
        'Label20
        '
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label20.Location = New System.Drawing.Point(1110, 230)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(150, 24)
        Me.Label20.TabIndex = 17
        '
        'Button15
        '
        Me.Button15.Text = "節点1を原点へ"
        Me.Button15.Location = New System.Drawing.Point(800, 254)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(120, 26)
        Me.Button15.TabIndex = 18
        Me.Button15.UseVisualStyleBackColor = True
        '
        'CheckBox10
        '
        Me.CheckBox10.Text = "X"
        Me.CheckBox10.Checked = True
        Me.CheckBox10.AutoSize = True
        Me.CheckBox10.Location = New System.Drawing.Point(928, 258)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(44, 18)
        Me.CheckBox10.TabIndex = 19
        Me.CheckBox10.UseVisualStyleBackColor = True
        '
        'CheckBox11
        '
        Me.CheckBox11.Text = "Y"
        Me.CheckBox11.Checked = True
        Me.CheckBox11.AutoSize = True
        Me.CheckBox11.Location = New System.Drawing.Point(976, 258)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Size = New System.Drawing.Size(44, 18)
        Me.CheckBox11.TabIndex = 20
        Me.CheckBox11.UseVisualStyleBackColor = True
        '
        'CheckBox12
        '
        Me.CheckBox12.Text = "Z"
        Me.CheckBox12.Checked = True
        Me.CheckBox12.AutoSize = True
        Me.CheckBox12.Location = New System.Drawing.Point(1024, 258)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.Size = New System.Drawing.Size(44, 18)
        Me.CheckBox12.TabIndex = 21
        Me.CheckBox12.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RadioButton7)
        Me.GroupBox2.Controls.Add(Me.RadioButton8)
        Me.GroupBox2.Controls.Add(Me.RadioButton13)
        Me.GroupBox2.Controls.Add(Me.RadioButton11)
        Me.GroupBox2.Controls.Add(Me.RadioButton15)
        Me.GroupBox2.Controls.Add(Me.RadioButton4)
        Me.GroupBox2.Controls.Add(Me.RadioButton5)
        Me.GroupBox2.Controls.Add(Me.RadioButton6)
        Me.GroupBox2.Controls.Add(Me.RadioButton17)
        Me.GroupBox2.Controls.Add(Me.RadioButton18)
        Me.GroupBox2.Text = "回転角度（Shift：逆回転）"
        Me.GroupBox2.Location = New System.Drawing.Point(800, 284)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(465, 72)
        Me.GroupBox2.TabIndex = 22
        '
        'RadioButton7
        '
        Me.RadioButton7.Text = "0.1°"
        Me.RadioButton7.AutoSize = True
        Me.RadioButton7.Location = New System.Drawing.Point(8, 18)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Size = New System.Drawing.Size(80, 18)
        Me.RadioButton7.TabIndex = 0
        Me.RadioButton7.UseVisualStyleBackColor = True
        '
        'RadioButton8
        '
        Me.RadioButton8.Text = "0.2°"
        Me.RadioButton8.AutoSize = True
        Me.RadioButton8.Location = New System.Drawing.Point(98, 18)
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.Size = New System.Drawing.Size(80, 18)
        Me.RadioButton8.TabIndex = 1
        Me.RadioButton8.UseVisualStyleBackColor = True
        '
        'RadioButton13
        '
        Me.RadioButton13.Text = "0.5°"
        Me.RadioButton13.AutoSize = True
        Me.RadioButton13.Location = New System.Drawing.Point(188, 18)
        Me.RadioButton13.Name = "RadioButton13"
        Me.RadioButton13.Size = New System.Drawing.Size(80, 18)
        Me.RadioButton13.TabIndex = 2
        Me.RadioButton13.UseVisualStyleBackColor = True
        '
        'RadioButton11
        '
        Me.RadioButton11.Text = "1°"
        Me.RadioButton11.AutoSize = True
        Me.RadioButton11.Location = New System.Drawing.Point(278, 18)
        Me.RadioButton11.Name = "RadioButton11"
        Me.RadioButton11.Size = New System.Drawing.Size(80, 18)
        Me.RadioButton11.TabIndex = 3
        Me.RadioButton11.UseVisualStyleBackColor = True
        '
        'RadioButton15
        '
        Me.RadioButton15.Text = "10°"
        Me.RadioButton15.Checked = True
        Me.RadioButton15.AutoSize = True
        Me.RadioButton15.Location = New System.Drawing.Point(368, 18)
        Me.RadioButton15.Name = "RadioButton15"
        Me.RadioButton15.Size = New System.Drawing.Size(80, 18)
        Me.RadioButton15.TabIndex = 4
        Me.RadioButton15.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.Text = "30°"
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(8, 44)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(80, 18)
        Me.RadioButton4.TabIndex = 5
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'RadioButton5
        '
        Me.RadioButton5.Text = "45°"
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Location = New System.Drawing.Point(98, 44)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(80, 18)
        Me.RadioButton5.TabIndex = 6
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'RadioButton6
        '
        Me.RadioButton6.Text = "60°"
        Me.RadioButton6.AutoSize = True
        Me.RadioButton6.Location = New System.Drawing.Point(188, 44)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(80, 18)
        Me.RadioButton6.TabIndex = 7
        Me.RadioButton6.UseVisualStyleBackColor = True
        '
        'RadioButton17
        '
        Me.RadioButton17.Text = "90°"
        Me.RadioButton17.AutoSize = True
        Me.RadioButton17.Location = New System.Drawing.Point(278, 44)
        Me.RadioButton17.Name = "RadioButton17"
        Me.RadioButton17.Size = New System.Drawing.Size(80, 18)
        Me.RadioButton17.TabIndex = 8
        Me.RadioButton17.UseVisualStyleBackColor = True
        '
        'RadioButton18
        '
        Me.RadioButton18.Text = "120°"
        Me.RadioButton18.AutoSize = True
        Me.RadioButton18.Location = New System.Drawing.Point(368, 44)
        Me.RadioButton18.Name = "RadioButton18"
        Me.RadioButton18.Size = New System.Drawing.Size(80, 18)
        Me.RadioButton18.TabIndex = 9
        Me.RadioButton18.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Text = "表示回転 横"
        Me.Button5.Location = New System.Drawing.Point(800, 360)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(88, 26)
        Me.Button5.TabIndex = 23
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Text = "表示回転 縦"
        Me.Button6.Location = New System.Drawing.Point(893, 360)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(88, 26)
        Me.Button6.TabIndex = 24
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button34
        '
        Me.Button34.Text = "データ回転 Y軸"
        Me.Button34.Location = New System.Drawing.Point(986, 360)
        Me.Button34.Name = "Button34"
        Me.Button34.Size = New System.Drawing.Size(88, 26)
        Me.Button34.TabIndex = 25
        Me.Button34.UseVisualStyleBackColor = True
        '
        'Button35
        '
        Me.Button35.Text = "データ回転 X軸"
        Me.Button35.Location = New System.Drawing.Point(1079, 360)
        Me.Button35.Name = "Button35"
        Me.Button35.Size = New System.Drawing.Size(88, 26)
        Me.Button35.TabIndex = 26
        Me.Button35.UseVisualStyleBackColor = True
        '
        'Button36
        '
        Me.Button36.Text = "データ回転 Z軸"
        Me.Button36.Location = New System.Drawing.Point(1172, 360)
        Me.Button36.Name = "Button36"
        Me.Button36.Size = New System.Drawing.Size(88, 26)
        Me.Button36.TabIndex = 27
        Me.Button36.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RadioButton20)
        Me.GroupBox3.Controls.Add(Me.RadioButton21)
        Me.GroupBox3.Controls.Add(Me.RadioButton22)
        Me.GroupBox3.Controls.Add(Me.RadioButton14)
        Me.GroupBox3.Controls.Add(Me.RadioButton16)
        Me.GroupBox3.Controls.Add(Me.RadioButton19)
        Me.GroupBox3.Text = "移動量（Shift：逆方向）"
        Me.GroupBox3.Location = New System.Drawing.Point(800, 392)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(465, 46)
        Me.GroupBox3.TabIndex = 28
        '
        'RadioButton20
        '
        Me.RadioButton20.Text = "0.1"
        Me.RadioButton20.AutoSize = True
        Me.RadioButton20.Location = New System.Drawing.Point(8, 18)
        Me.RadioButton20.Name = "RadioButton20"
        Me.RadioButton20.Size = New System.Drawing.Size(70, 18)
        Me.RadioButton20.TabIndex = 0
        Me.RadioButton20.UseVisualStyleBackColor = True
        '
        'RadioButton21
        '
        Me.RadioButton21.Text = "0.5"
        Me.RadioButton21.AutoSize = True
        Me.RadioButton21.Location = New System.Drawing.Point(83, 18)
        Me.RadioButton21.Name = "RadioButton21"
        Me.RadioButton21.Size = New System.Drawing.Size(70, 18)
        Me.RadioButton21.TabIndex = 1
        Me.RadioButton21.UseVisualStyleBackColor = True
        '
        'RadioButton22
        '
        Me.RadioButton22.Text = "1"
        Me.RadioButton22.Checked = True
        Me.RadioButton22.AutoSize = True
        Me.RadioButton22.Location = New System.Drawing.Point(158, 18)
        Me.RadioButton22.Name = "RadioButton22"
        Me.RadioButton22.Size = New System.Drawing.Size(70, 18)
        Me.RadioButton22.TabIndex = 2
        Me.RadioButton22.UseVisualStyleBackColor = True
        '
        'RadioButton14
        '
        Me.RadioButton14.Text = "10"
        Me.RadioButton14.AutoSize = True
        Me.RadioButton14.Location = New System.Drawing.Point(233, 18)
        Me.RadioButton14.Name = "RadioButton14"
        Me.RadioButton14.Size = New System.Drawing.Size(70, 18)
        Me.RadioButton14.TabIndex = 3
        Me.RadioButton14.UseVisualStyleBackColor = True
        '
        'RadioButton16
        '
        Me.RadioButton16.Text = "20"
        Me.RadioButton16.AutoSize = True
        Me.RadioButton16.Location = New System.Drawing.Point(308, 18)
        Me.RadioButton16.Name = "RadioButton16"
        Me.RadioButton16.Size = New System.Drawing.Size(70, 18)
        Me.RadioButton16.TabIndex = 4
        Me.RadioButton16.UseVisualStyleBackColor = True
        '
        'RadioButton19
        '
        Me.RadioButton19.Text = "30"
        Me.RadioButton19.AutoSize = True
        Me.RadioButton19.Location = New System.Drawing.Point(383, 18)
        Me.RadioButton19.Name = "RadioButton19"
        Me.RadioButton19.Size = New System.Drawing.Size(70, 18)
        Me.RadioButton19.TabIndex = 5
        Me.RadioButton19.UseVisualStyleBackColor = True
        '
        'Button21
        '
        Me.Button21.Text = "X移動"
        Me.Button21.Location = New System.Drawing.Point(800, 442)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(88, 26)
        Me.Button21.TabIndex = 29
        Me.Button21.UseVisualStyleBackColor = True
        '
        'Button27
        '
        Me.Button27.Text = "Y移動"
        Me.Button27.Location = New System.Drawing.Point(893, 442)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(88, 26)
        Me.Button27.TabIndex = 30
        Me.Button27.UseVisualStyleBackColor = True
        '
        'Button23
        '
        Me.Button23.Text = "Z移動"
        Me.Button23.Location = New System.Drawing.Point(986, 442)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(88, 26)
        Me.Button23.TabIndex = 31
        Me.Button23.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Text = "中心へ"
        Me.Button4.Location = New System.Drawing.Point(1079, 442)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(88, 26)
        Me.Button4.TabIndex = 32
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Text = "×0.5"
        Me.Button7.Location = New System.Drawing.Point(800, 474)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(55, 26)
        Me.Button7.TabIndex = 33
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Text = "×0.7"
        Me.Button8.Location = New System.Drawing.Point(858, 474)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(55, 26)
        Me.Button8.TabIndex = 34
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button38
        '
        Me.Button38.Text = "×0.9"
        Me.Button38.Location = New System.Drawing.Point(916, 474)
        Me.Button38.Name = "Button38"
        Me.Button38.Size = New System.Drawing.Size(55, 26)
        Me.Button38.TabIndex = 35
        Me.Button38.UseVisualStyleBackColor = True
        '
        'Button16
        '
        Me.Button16.Text = "×0.98"
        Me.Button16.Location = New System.Drawing.Point(974, 474)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(55, 26)
        Me.Button16.TabIndex = 36
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.Text = "×1.02"
        Me.Button17.Location = New System.Drawing.Point(1032, 474)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(55, 26)
        Me.Button17.TabIndex = 37
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Text = "×1.1"
        Me.Button11.Location = New System.Drawing.Point(1090, 474)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(55, 26)
        Me.Button11.TabIndex = 38
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Text = "×1.5"
        Me.Button9.Location = New System.Drawing.Point(1148, 474)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(55, 26)
        Me.Button9.TabIndex = 39
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Text = "×2"
        Me.Button10.Location = New System.Drawing.Point(1206, 474)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(55, 26)
        Me.Button10.TabIndex = 40
        Me.Button10.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RadioButton9)
        Me.GroupBox4.Controls.Add(Me.RadioButton10)
        Me.GroupBox4.Controls.Add(Me.RadioButton12)
        Me.GroupBox4.Text = "STL出力の精度"
        Me.GroupBox4.Location = New System.Drawing.Point(800, 506)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(465, 46)
        Me.GroupBox4.TabIndex = 41
        '
        'RadioButton9
        '
        Me.RadioButton9.Text = "0.00000"
        Me.RadioButton9.Checked = True
        Me.RadioButton9.AutoSize = True
        Me.RadioButton9.Location = New System.Drawing.Point(8, 18)
        Me.RadioButton9.Name = "RadioButton9"
        Me.RadioButton9.Size = New System.Drawing.Size(95, 18)
        Me.RadioButton9.TabIndex = 0
        Me.RadioButton9.UseVisualStyleBackColor = True
        '
        'RadioButton10
        '
        Me.RadioButton10.Text = "0.00"
        Me.RadioButton10.AutoSize = True
        Me.RadioButton10.Location = New System.Drawing.Point(108, 18)
        Me.RadioButton10.Name = "RadioButton10"
        Me.RadioButton10.Size = New System.Drawing.Size(95, 18)
        Me.RadioButton10.TabIndex = 1
        Me.RadioButton10.UseVisualStyleBackColor = True
        '
        'RadioButton12
        '
        Me.RadioButton12.Text = "0.0"
        Me.RadioButton12.AutoSize = True
        Me.RadioButton12.Location = New System.Drawing.Point(208, 18)
        Me.RadioButton12.Name = "RadioButton12"
        Me.RadioButton12.Size = New System.Drawing.Size(95, 18)
        Me.RadioButton12.TabIndex = 2
        Me.RadioButton12.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.Text = "軸表示"
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(800, 558)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(112, 18)
        Me.CheckBox2.TabIndex = 42
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox7
        '
        Me.CheckBox7.Text = "面番号"
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Location = New System.Drawing.Point(916, 558)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(112, 18)
        Me.CheckBox7.TabIndex = 43
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'CheckBox8
        '
        Me.CheckBox8.Text = "稜線整理・面塗り"
        Me.CheckBox8.AutoSize = True
        Me.CheckBox8.Location = New System.Drawing.Point(1032, 558)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(112, 18)
        Me.CheckBox8.TabIndex = 44
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'CheckBox9
        '
        Me.CheckBox9.Text = "法線表示"
        Me.CheckBox9.AutoSize = True
        Me.CheckBox9.Location = New System.Drawing.Point(1148, 558)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(112, 18)
        Me.CheckBox9.TabIndex = 45
        Me.CheckBox9.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.Text = "色 X反転"
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(800, 580)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(112, 18)
        Me.CheckBox1.TabIndex = 46
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.Text = "色 Y反転"
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(916, 580)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(112, 18)
        Me.CheckBox3.TabIndex = 47
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.Text = "色 Z反転"
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(1032, 580)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(112, 18)
        Me.CheckBox4.TabIndex = 48
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox6
        '
        Me.CheckBox6.Text = "ドラッグ左右反転"
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Location = New System.Drawing.Point(800, 602)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(170, 18)
        Me.CheckBox6.TabIndex = 49
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.Text = "ドラッグ上下反転"
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(974, 602)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(170, 18)
        Me.CheckBox5.TabIndex = 50
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Text = "停止"
        Me.Button1.Location = New System.Drawing.Point(800, 628)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(88, 26)
        Me.Button1.TabIndex = 51
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(893, 631)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(70, 19)
        Me.TextBox1.TabIndex = 52
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(965, 633)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(80, 16)
        Me.Label13.TabIndex = 53
        '
        'TextBox26
        '
        Me.TextBox26.Location = New System.Drawing.Point(1048, 631)
        Me.TextBox26.Name = "TextBox26"
        Me.TextBox26.Size = New System.Drawing.Size(70, 19)
        Me.TextBox26.TabIndex = 54
        '
        'TextBox27
        '
        Me.TextBox27.Location = New System.Drawing.Point(1121, 631)
        Me.TextBox27.Name = "TextBox27"
        Me.TextBox27.Size = New System.Drawing.Size(70, 19)
        Me.TextBox27.TabIndex = 55
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(1194, 631)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(66, 19)
        Me.TextBox7.TabIndex = 56
        '
        'Form1
        '
        Me.AllowDrop = True
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1270, 910)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.TextBox27)
        Me.Controls.Add(Me.TextBox26)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.CheckBox5)
        Me.Controls.Add(Me.CheckBox6)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.CheckBox9)
        Me.Controls.Add(Me.CheckBox8)
        Me.Controls.Add(Me.CheckBox7)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.Button17)
        Me.Controls.Add(Me.Button16)
        Me.Controls.Add(Me.Button38)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button23)
        Me.Controls.Add(Me.Button27)
        Me.Controls.Add(Me.Button21)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Button36)
        Me.Controls.Add(Me.Button35)
        Me.Controls.Add(Me.Button34)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.CheckBox12)
        Me.Controls.Add(Me.CheckBox11)
        Me.Controls.Add(Me.CheckBox10)
        Me.Controls.Add(Me.Button15)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Button33)
        Me.Controls.Add(Me.Button32)
        Me.Controls.Add(Me.Button31)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.CheckBox14)
        Me.Controls.Add(Me.CheckBox13)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button37)
        Me.Controls.Add(Me.Button30)
        Me.Controls.Add(Me.Button14)
        Me.Controls.Add(Me.Button13)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Menu = Me.MainMenu1
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Text = "Twin Protocol"
        Me.PictureBox1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button30 As System.Windows.Forms.Button
    Friend WithEvents Button37 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents CheckBox13 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox14 As System.Windows.Forms.CheckBox
    Friend WithEvents Button31 As System.Windows.Forms.Button
    Friend WithEvents Button32 As System.Windows.Forms.Button
    Friend WithEvents Button33 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button34 As System.Windows.Forms.Button
    Friend WithEvents Button35 As System.Windows.Forms.Button
    Friend WithEvents Button36 As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button38 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton9 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton10 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton12 As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBox26 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox27 As System.Windows.Forms.TextBox
End Class
