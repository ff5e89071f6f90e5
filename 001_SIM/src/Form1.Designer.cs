using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;
namespace 結晶SIMインストール;
[Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
partial class Form1 : Form
{
    //フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    [DebuggerNonUserCode()]
    protected override void Dispose(bool disposing)
    {
        try
        {
            if (disposing && components is not null)
                components.Dispose();
        }
        finally
        {
            base.Dispose(disposing);
        }
    }

    //Windows フォーム デザイナーで必要です。
    private IContainer components;

    //メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    //Windows フォーム デザイナーを使用して変更できます。  
    //コード エディターを使って変更しないでください。
    [DebuggerStepThrough()]
    private void InitializeComponent()
    {
        Button1 = new Button();
        Button1.Click += new EventHandler(Button1_Click);
        ProgressBar1 = new ProgressBar();
        ListBox1 = new ListBox();
        TextBox1 = new TextBox();
        Label1 = new Label();
        Label2 = new Label();
        Button2 = new Button();
        Button2.Click += new EventHandler(Button2_Click);
        Label4 = new Label();
        Label5 = new Label();
        Label6 = new Label();
        Panel1 = new Panel();
        Label8 = new Label();
        Label10 = new Label();
        TextBox3 = new TextBox();
        KeyDown += new KeyEventHandler(Form1_KeyDown);
        Panel1.SuspendLayout();
        SuspendLayout();
        // 
        // Button1
        // 
        Button1.Location = new System.Drawing.Point(94, 180);
        Button1.Name = "Button1";
        Button1.Size = new System.Drawing.Size(146, 52);
        Button1.TabIndex = 0;
        Button1.Text = "インストール開始";
        Button1.UseVisualStyleBackColor = true;
        // 
        // ProgressBar1
        // 
        ProgressBar1.Location = new System.Drawing.Point(126, 365);
        ProgressBar1.Name = "ProgressBar1";
        ProgressBar1.Size = new System.Drawing.Size(403, 25);
        ProgressBar1.TabIndex = 1;
        // 
        // ListBox1
        // 
        ListBox1.FormattingEnabled = true;
        ListBox1.ItemHeight = 12;
        ListBox1.Location = new System.Drawing.Point(446, 180);
        ListBox1.Name = "ListBox1";
        ListBox1.Size = new System.Drawing.Size(80, 52);
        ListBox1.TabIndex = 2;
        ListBox1.Visible = false;
        // 
        // TextBox1
        // 
        TextBox1.Location = new System.Drawing.Point(126, 323);
        TextBox1.Name = "TextBox1";
        TextBox1.Size = new System.Drawing.Size(403, 19);
        TextBox1.TabIndex = 3;
        // 
        // Label1
        // 
        Label1.AutoSize = true;
        Label1.Location = new System.Drawing.Point(24, 326);
        Label1.Name = "Label1";
        Label1.Size = new System.Drawing.Size(96, 12);
        Label1.TabIndex = 4;
        Label1.Text = "コピー中ファイル名：";
        // 
        // Label2
        // 
        Label2.AutoSize = true;
        Label2.Location = new System.Drawing.Point(59, 370);
        Label2.Name = "Label2";
        Label2.Size = new System.Drawing.Size(59, 12);
        Label2.TabIndex = 4;
        Label2.Text = "進行状況：";
        // 
        // Button2
        // 
        Button2.Location = new System.Drawing.Point(300, 180);
        Button2.Name = "Button2";
        Button2.Size = new System.Drawing.Size(115, 52);
        Button2.TabIndex = 5;
        Button2.Text = "キャンセル";
        Button2.UseVisualStyleBackColor = true;
        // 
        // Label4
        // 
        Label4.AutoSize = true;
        Label4.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
        Label4.ForeColor = System.Drawing.Color.Maroon;
        Label4.Location = new System.Drawing.Point(13, 21);
        Label4.Name = "Label4";
        Label4.Size = new System.Drawing.Size(437, 12);
        Label4.TabIndex = 3;
        Label4.Text = "①以前の「C:\\結晶SIM」ホルダが残っていたら、適当なホルダ名に変更します。";
        // 
        // Label5
        // 
        Label5.AutoSize = true;
        Label5.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
        Label5.ForeColor = System.Drawing.Color.Maroon;
        Label5.Location = new System.Drawing.Point(13, 38);
        Label5.Name = "Label5";
        Label5.Size = new System.Drawing.Size(401, 12);
        Label5.TabIndex = 3;
        Label5.Text = "　以前のホルダが不要なら、変更されたホルダを後で削除してください。";
        // 
        // Label6
        // 
        Label6.AutoSize = true;
        Label6.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
        Label6.ForeColor = System.Drawing.Color.Maroon;
        Label6.Location = new System.Drawing.Point(13, 67);
        Label6.Name = "Label6";
        Label6.Size = new System.Drawing.Size(449, 12);
        Label6.TabIndex = 3;
        Label6.Text = "②インストール終了後に、デスクトップにショートカットアイコンを作成します。";
        // 
        // Panel1
        // 
        Panel1.BackColor = System.Drawing.Color.MediumTurquoise;
        Panel1.Controls.Add(Label5);
        Panel1.Controls.Add(Label4);
        Panel1.Controls.Add(Label6);
        Panel1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
        Panel1.Location = new System.Drawing.Point(12, 37);
        Panel1.Name = "Panel1";
        Panel1.Size = new System.Drawing.Size(517, 107);
        Panel1.TabIndex = 9;
        // 
        // Label8
        // 
        Label8.AutoSize = true;
        Label8.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.0f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
        Label8.ForeColor = System.Drawing.Color.Purple;
        Label8.Location = new System.Drawing.Point(24, 22);
        Label8.Name = "Label8";
        Label8.Size = new System.Drawing.Size(473, 12);
        Label8.TabIndex = 3;
        Label8.Text = "下記の注意事項を読んでから、「インストール開始」ボタンを押してください。";
        // 
        // Label10
        // 
        Label10.AutoSize = true;
        Label10.Location = new System.Drawing.Point(30, 279);
        Label10.Name = "Label10";
        Label10.Size = new System.Drawing.Size(92, 12);
        Label10.TabIndex = 6;
        Label10.Text = "プログラム格納先：";
        // 
        // TextBox3
        // 
        TextBox3.BackColor = System.Drawing.Color.NavajoWhite;
        TextBox3.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
        TextBox3.Location = new System.Drawing.Point(126, 276);
        TextBox3.Name = "TextBox3";
        TextBox3.ReadOnly = true;
        TextBox3.Size = new System.Drawing.Size(403, 20);
        TextBox3.TabIndex = 7;
        TextBox3.Text = "C:\\結晶SIM\\　　　<--変更できません";
        // 
        // Form1
        // 
        AutoScaleDimensions = new System.Drawing.SizeF(6.0f, 12.0f);
        AutoScaleMode = AutoScaleMode.Font;
        ClientSize = new System.Drawing.Size(547, 418);
        Controls.Add(Panel1);
        Controls.Add(Label8);
        Controls.Add(TextBox3);
        Controls.Add(Label10);
        Controls.Add(Button2);
        Controls.Add(Label2);
        Controls.Add(Label1);
        Controls.Add(TextBox1);
        Controls.Add(ListBox1);
        Controls.Add(ProgressBar1);
        Controls.Add(Button1);
        KeyPreview = true;
        MaximizeBox = false;
        Name = "Form1";
        StartPosition = FormStartPosition.CenterScreen;
        Text = "結晶SIMインストール";
        Panel1.ResumeLayout(false);
        Panel1.PerformLayout();
        ResumeLayout(false);
        PerformLayout();
    }

    internal virtual Button Button1 { get; set; }
    internal virtual ProgressBar ProgressBar1 { get; set; }
    internal virtual ListBox ListBox1 { get; set; }
    internal virtual TextBox TextBox1 { get; set; }
    internal virtual Label Label1 { get; set; }
    internal virtual Label Label2 { get; set; }
    internal virtual Button Button2 { get; set; }
    internal virtual Label Label4 { get; set; }
    internal virtual Label Label5 { get; set; }
    internal virtual Label Label6 { get; set; }
    internal virtual Panel Panel1 { get; set; }
    internal virtual Label Label8 { get; set; }
    internal virtual Label Label10 { get; set; }
    internal virtual TextBox TextBox3 { get; set; }
}
