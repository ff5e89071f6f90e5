/*
 * Copies every file under the directory this installer runs from into C:\結晶SIM and then puts a
 * desktop shortcut to QuartzVS.exe there. Button1_Click drives the run: it stops if another copy
 * is running, renames an existing C:\結晶SIM to a timestamped name, and uses the file count to size
 * the progress bar before calling CopyDirectory. CopyDirectory is static, so it reaches the form
 * through My.MyProject.Forms.Form1 to advance remcnt, move the bar and poll stop_flg.
 * Button2_Click sets stop_flg, and the Application.DoEvents calls let that click be handled in the
 * middle of the copy.
 */
using Microsoft.VisualBasic;
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using IWshRuntimeLibrary;
using File = System.IO.File;
namespace 結晶SIMインストール;
public partial class Form1
{
    [DebuggerNonUserCode()]
    public Form1()
    {
        InitializeComponent();
    }

    /// <summary>
    /// Count of files copied so far, written into ProgressBar1.Value; it stays within Maximum only
    /// while it matches the files counted in Button1_Click.
    /// </summary>
    private int remcnt;
    /// <summary>
    /// Set to 1 by the cancel button; CopyDirectory checks it before each file and each subfolder.
    /// </summary>
    private int stop_flg;
    /// <summary>
    /// Becomes 1 once installing starts, after which cancelling stops the copy instead of ending
    /// the application.
    /// </summary>
    private int start_flg;

    /// <summary>
    /// KeyPreview is on, so the form sees these keys before the focused control: Escape ends the
    /// application and Return is ignored.
    /// </summary>
    private void Form1_KeyDown(object sender, KeyEventArgs e)
    {
        switch (e.KeyCode)
        {
            case Keys.Return:
                {
                    return;
                }

            case Keys.Escape:
                {
                    My.MyProject.EndApp();
                    break;
                }
        }
    }

    /// <summary>
    /// Rnd is in [0,1), so flooring Rnd*(max-min+1) gives 0..max-min; with min 1 and max 6 that is
    /// 0..5, giving 1..6 after adding min.
    /// </summary>
    public long Rnd2(long min, long max)
    {
        // 乱数の生成
        return (long)Math.Round(Conversion.Int(VBMath.Rnd() * ((max - min) + 1)) + min);
    }

    private void Button1_Click(object sender, EventArgs e)
    {
        object Message;
        string[] cntfile;
        string EXE_Folder;
        start_flg = 1;
        Message = "";
        // UBound above 0 means at least two processes share this name, so another copy of the
        // installer is already running. Under Mono another copy is named after the runtime
        // ("mono-sgen"), as every other Mono program is, so it counts only with this exe loaded.
        if (Information.UBound(Process.GetProcessesByName(Process.GetCurrentProcess().ProcessName)) > 0 || Process.GetProcessesByName("mono-sgen").Any(p => p.Modules.Cast<ProcessModule>().Any(m => m.ModuleName == typeof(Form1).Assembly.ManifestModule.Name)))
        {
            Message = this.Text + "はすでに動作中です。";
            Interaction.MsgBox(Message, Microsoft.VisualBasic.MsgBoxStyle.Information);
            My.MyProject.EndApp();
            return;
        }

        this.Button1.Text = "インストール中";
        this.Button1.Enabled = false;
        Uri fPath;
        fPath = new Uri(Application.StartupPath + Path.DirectorySeparatorChar);
        // The install target; LocalPath turns this back into the plain path C:\結晶SIM.
        fPath = new Uri(@"C:\結晶SIM");
        if (Directory.Exists(fPath.LocalPath))
        {
            // 以前の「C:\結晶SIM」があるとき
            string tnx;
            string yy, mm, dd, aa;
            // Format "G" follows the current culture; the fixed positions below assume
            // year/month/day followed by hour:minute:second.
            tnx = Strings.Format(DateAndTime.Now, "G");
            // A colon at position 13 means a one-digit hour, so a '0' goes after the 11th
            // character to move every field to fixed positions.
            if ((Strings.InStr(tnx, ":", CompareMethod.Binary) == 13))
            {
                // 時間が9:00形式になったとき
                tnx = Strings.Left(tnx, 11) + '0' + Strings.Mid(tnx, 12);
            }

            // The fields are year 1-4, month 6-7, day 9-10, hour 12-13, minute 15-16 and second
            // 18-19, joined into 14 digits with no separators.
            yy = Strings.Left(tnx, 4);
            mm = Strings.Mid(tnx, 6, 2);
            dd = Strings.Mid(tnx, 9, 2);
            aa = Strings.Mid(tnx, 12, 2);
            aa = aa + Strings.Mid(tnx, 15, 2);
            aa = aa + Strings.Mid(tnx, 18, 2);
            tnx = yy + mm + dd + aa;
            Message = "以前の「C:\\結晶SIM」ホルダが残っています。" + "\r\n" + "ホルダ名を「C:\\結晶SIM_" + tnx + "」に変更します。" + "\r\n" + "\r\n" + "不要ならば「C:\\結晶SIM_" + tnx + "」をホルダごと削除してください。" + "\r\n";
            Interaction.MsgBox(Message, Microsoft.VisualBasic.MsgBoxStyle.OkOnly);
            // folder名をC:\結晶SIM_yyyymmddhhmmssに変更する
            My.MyProject.Computer.FileSystem.MoveDirectory("C:\\結晶SIM", "C:\\結晶SIM_" + tnx, Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing);
        }
        // 格納先フォルダを作る
        Directory.CreateDirectory(fPath.LocalPath);
        // Gives EXE_Folder exactly one trailing separator.
        if (Strings.Right(Application.StartupPath, 1) == Path.DirectorySeparatorChar.ToString())
        {
            EXE_Folder = Application.StartupPath;
        }
        else
        {
            EXE_Folder = Application.StartupPath + Path.DirectorySeparatorChar;
        }

        // The recursive listing matches what CopyDirectory copies, so its count serves as the
        // progress bar maximum.
        cntfile = Directory.GetFiles(EXE_Folder, "*", System.IO.SearchOption.AllDirectories);
        ListBox1.Items.AddRange(cntfile);
        remcnt = 0;
        // ProgressBarの最大値を取得する
        ProgressBar1.Minimum = 0;
        ProgressBar1.Maximum = ListBox1.Items.Count;
        Application.DoEvents();

        // COPY先にすでにファイルがあったら、上書きする
        CopyDirectory(EXE_Folder, "C:\\結晶SIM");

        // A cancel leaves the files already copied in C:\結晶SIM and creates no shortcut.
        if ((stop_flg == 1))
        {
            Message = "コピーを中断しました" + "\r\n";
            Interaction.MsgBox(Message, Microsoft.VisualBasic.MsgBoxStyle.OkOnly);
            My.MyProject.EndApp();
            return;
        }
        else
        {
            Message = "コピーが終了しました。続いて、" + "\r\n" + "デスクトップにショートカットアイコンを作成します。" + "\r\n";
            Interaction.MsgBox(Message, Microsoft.VisualBasic.MsgBoxStyle.OkOnly);
            string shortcutPath;
            WshShellClass wsh;
            IWshShortcut shortcut;
            shortcutPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "QuartzVS.exe.lnk");
            wsh = new WshShellClass();
            shortcut = (IWshShortcut)wsh.CreateShortcut(shortcutPath);
            shortcut.TargetPath = "C:\\結晶SIM\\QuartzVS.exe";
            // A value of 1 opens the target in a normal window; ",0" in the icon location picks
            // the first icon in the exe.
            shortcut.WindowStyle = 1;
            shortcut.IconLocation = "C:\\結晶SIM\\QuartzVS.exe,0";
            shortcut.Save();
        }

        Message = "結晶SIMのインストールが終了しました。";
        Interaction.MsgBox(Message, Microsoft.VisualBasic.MsgBoxStyle.OkOnly);
        My.MyProject.EndApp();
    }

    /// <summary>
    /// Before installing starts this exits at once; during the copy it only raises the flag, which
    /// is noticed at the next file or subfolder.
    /// </summary>
    private void Button2_Click(object sender, EventArgs e)
    {
        stop_flg = 1;
        if ((start_flg == 0))
        {
            My.MyProject.EndApp();
            return;
        }
    }

    /// <summary>
    /// Copies the files at this level first, then recurses into each subfolder, returning early
    /// once stop_flg is 1.
    /// </summary>
    public static void CopyDirectory(string sourceDirName, string destDirName)
    {
        string[] fList;
        if (!Directory.Exists(destDirName))
        {
            // サブフォルダを作る
            Directory.CreateDirectory(destDirName);
            // roートフォルダの属性を、コピー対象のものとあわせる
            if ((File.GetAttributes(destDirName) == (System.IO.FileAttributes.ReadOnly | System.IO.FileAttributes.Directory)))
            { File.SetAttributes(destDirName, File.GetAttributes(destDirName) ^ System.IO.FileAttributes.ReadOnly); }
        }

        // sourceDirName、destDirNameが"C:\"のように、存在するドライブ名を指す時、
        // Path.GetFileNameが失敗する場合がある
        // DirectorySeparatorChar プロパティは、パスの区切り文字を示します。
        // Windows 環境では "\" となります。)
        if (destDirName[destDirName.Length - 1] != System.IO.Path.DirectorySeparatorChar)
            destDirName = destDirName + System.IO.Path.DirectorySeparatorChar;

        // ソースフォルダ内のファイルのコピー
        fList = Directory.GetFiles(sourceDirName);

        // Each file copied overwrites an existing one, advances remcnt and the bar, and yields to
        // DoEvents so that a cancel click can register.
        foreach (string f in fList)
        {
            // 一時中断
            if (My.MyProject.Forms.Form1.stop_flg == 1)
            {
                return;
            }
            // コピー先ファイルの場所
            My.MyProject.Forms.Form1.TextBox1.Text = Strings.Mid(f, Strings.InStrRev(f, Path.DirectorySeparatorChar.ToString()) + 1);
            // バイナリファイルは文字化けするので、中身には手をつけずにcopy。
            File.Copy(f, destDirName + System.IO.Path.GetFileName(f), true);
            string cpy_flnm;
            cpy_flnm = destDirName + System.IO.Path.GetFileName(f);
            // Only an attribute set of exactly ReadOnly plus Archive gets ReadOnly removed; the
            // XOR flips just that bit.
            if (File.GetAttributes(cpy_flnm) == (System.IO.FileAttributes.ReadOnly | System.IO.FileAttributes.Archive))
            {
                File.SetAttributes(cpy_flnm, File.GetAttributes(cpy_flnm) ^ System.IO.FileAttributes.ReadOnly);
            }

            My.MyProject.Forms.Form1.remcnt = My.MyProject.Forms.Form1.remcnt + 1;
            My.MyProject.Forms.Form1.ProgressBar1.Value = My.MyProject.Forms.Form1.remcnt; // ProgressBarの値を更新
            Application.DoEvents();
        }

        string[] tboyList;
        tboyList = Directory.GetDirectories(sourceDirName);

        // 再帰でサブフォルダをコピー
        foreach (string f in tboyList)
        {
            // 一時中断
            if (My.MyProject.Forms.Form1.stop_flg == 1)
            {
                return;
            }
            // Each subfolder goes to the same name under the destination, which the next call
            // creates if it is missing.
            CopyDirectory(f, destDirName + System.IO.Path.GetFileName(f));
        }

    }
}
