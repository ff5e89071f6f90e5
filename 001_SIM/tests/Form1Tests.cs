/*
 * These xUnit tests drive the installer form's buttons and keys, then check the copied files,
 * progress bar, shortcut file, recorded message texts and EndApp count. The constructor builds a
 * fresh temp folder and form for each test, and Dispose removes them.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Xunit;
using 結晶SIMインストール;
using My = 結晶SIMインストール.My;
namespace SIM.Tests;

// Runs the installer's default Form1 from a temp folder standing for drive C: (HOME there too, so the desktop
// is its Desktop). MsgBoxes are closed by a timer that records their text; EndApp only counts.
public class Form1Tests : IDisposable
{
    private const string SIM = @"C:\結晶SIM";
    /// <summary>
    /// The GUID in "N" format gives 32 hex digits with no hyphens, so each test instance gets its
    /// own folder.
    /// </summary>
    private readonly string c = Path.Combine(Path.GetTempPath(), "simtest" + Guid.NewGuid().ToString("N"));
    private readonly List<string> msgs = new List<string>();
    /// <summary>
    /// The timer ticks on the UI thread, and those ticks still run while a modal MsgBox pumps
    /// messages, so boxes opened during a synchronous PerformClick get closed.
    /// </summary>
    private readonly System.Windows.Forms.Timer closer = new System.Windows.Forms.Timer { Interval = 50 };
    private readonly Form1 form;
    private int endApp;

    public Form1Tests()
    {
        Directory.CreateDirectory(Path.Combine(c, "Desktop"));
        // Setting the current directory makes relative paths such as "src", "dst" and "." resolve
        // inside the temp folder.
        Environment.CurrentDirectory = c;
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Path.Combine(c, "Desktop"));
        // The hook is set before the form is shown, so no quitting path can end the test host.
        My.MyProject.EndAppHook = () => endApp++;
        closer.Tick += (s, e) =>
        {
            // ToList copies the matches before any dialog is closed, so OpenForms is not
            // enumerated while it changes; the type and field names are read by reflection.
            foreach (var f in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm").ToList())
            {
                msgs.Add((string)f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(f));
                f.DialogResult = DialogResult.OK;
            }
        };
        closer.Start();
        // The test uses the same default instance that CopyDirectory reports progress to, so the
        // asserts read the form that was actually updated.
        form = My.MyProject.Forms.Form1;
        form.Show();
    }

    public void Dispose()
    {
        closer.Dispose();
        // Disposing the form makes the next test's Forms.Form1 access build a new one.
        form.Dispose();
        My.MyProject.EndAppHook = null;
        // The test leaves the temp folder before the recursive delete, so that delete does not
        // remove the current directory.
        Environment.CurrentDirectory = Path.GetTempPath();
        Directory.Delete(c, true);
    }

    /// <summary>
    /// Paths are made relative to dir and sorted, e.g. dir "/a" with file "/a/x/y" gives "x/y", so
    /// two trees compare regardless of where they are rooted.
    /// </summary>
    private static string[] Files(string dir) =>
        Directory.GetFiles(dir, "*", SearchOption.AllDirectories).Select(f => f.Substring(dir.Length).TrimStart(Path.DirectorySeparatorChar)).OrderBy(f => f).ToArray();

    [Fact]
    public void Install_copies_every_file_showing_name_and_progress_then_makes_the_desktop_shortcut()
    {
        form.Button1.PerformClick();
        Assert.Equal(Files(Application.StartupPath), Files(SIM));
        Assert.Contains(form.TextBox1.Text, Files(Application.StartupPath).Select(Path.GetFileName));
        // The bar takes one step per file, so its value equals the file count and also its
        // Maximum.
        Assert.Equal(Files(Application.StartupPath).Length, form.ProgressBar1.Value);
        Assert.Equal(form.ProgressBar1.Maximum, form.ProgressBar1.Value);
        Assert.Equal(new[] { @"TargetPath=C:\結晶SIM\QuartzVS.exe", "WindowStyle=1", @"IconLocation=C:\結晶SIM\QuartzVS.exe,0" },
            File.ReadAllLines(Path.Combine(c, "Desktop", "QuartzVS.exe.lnk")));
        Assert.Equal(new[] { "コピーが終了しました。続いて、\r\nデスクトップにショートカットアイコンを作成します。\r\n", "結晶SIMのインストールが終了しました。" }, msgs);
        Assert.Equal(1, endApp);
    }

    [Fact]
    public void A_second_running_copy_is_refused()
    {
        var other = Process.Start(new ProcessStartInfo("mono", "\"" + typeof(Form1).Assembly.Location + "\"") { UseShellExecute = false });
        try
        {
            // The loop waits up to 100 × 100 ms = 10 s until the started process has SIM.exe
            // loaded, so the click sees a running copy.
            for (int i = 0; i < 100 && !Process.GetProcessesByName("mono-sgen").Any(p => p.Id == other.Id && p.Modules.Cast<ProcessModule>().Any(m => m.ModuleName == "SIM.exe")); i++)
                Thread.Sleep(100);
            form.Button1.PerformClick();
        }
        finally { other.Kill(); other.WaitForExit(); }
        Assert.Equal(new[] { "結晶SIMインストールはすでに動作中です。" }, msgs);
        Assert.Equal(1, endApp);
        Assert.False(Directory.Exists(SIM));
    }

    [Fact]
    public void Cancel_before_the_start_quits()
    {
        form.Button2.PerformClick();
        Assert.Equal(1, endApp);
        Assert.False(Directory.Exists(SIM));
    }

    [Fact]
    public void Cancel_during_the_copy_stops_between_files_and_leaves_those_copied()
    {
        // Cancel comes while the first file is being copied: that file is finished, nothing after it is copied.
        form.TextBox1.TextChanged += (s, e) => form.Button2.PerformClick();
        form.Button1.PerformClick();
        // Only the file whose name was showing when cancel came is in the target.
        Assert.Equal(new[] { form.TextBox1.Text }, Files(SIM));
        Assert.Equal(1, form.ProgressBar1.Value);
        Assert.Equal(new[] { "コピーを中断しました\r\n" }, msgs);
        Assert.Equal(1, endApp);
        Assert.False(File.Exists(Path.Combine(c, "Desktop", "QuartzVS.exe.lnk")));
    }

    // A key pressed in the file-name box reaches the form's KeyDown through KeyPreview.
    private void Key(Keys k) =>
        typeof(Control).GetMethod("WndProc", BindingFlags.NonPublic | BindingFlags.Instance)
            .Invoke(form.TextBox1, new object[] { Message.Create(form.TextBox1.Handle, 0x100 /* WM_KEYDOWN */, (IntPtr)k, IntPtr.Zero) });

    [Fact]
    public void Enter_does_nothing_and_Esc_quits()
    {
        // Enter must neither quit nor start the install.
        Key(Keys.Return);
        Assert.Equal(0, endApp);
        Assert.False(Directory.Exists(SIM));
        Key(Keys.Escape);
        Assert.Equal(1, endApp);
    }

    [Fact]
    public void An_old_folder_is_renamed_with_the_yyyyMMddhhmmss_suffix_of_now()
    {
        Thread.CurrentThread.CurrentCulture = new CultureInfo("ja-JP");
        Directory.CreateDirectory(SIM);
        File.WriteAllText(Path.Combine(SIM, "old.txt"), "old");
        // The suffix holds whole seconds only, so the lower bound is moved back one second to
        // allow for the truncated time.
        var before = DateTime.Now.AddSeconds(-1);
        form.Button1.PerformClick();
        // Single also asserts that exactly one renamed folder exists.
        var old = Directory.GetDirectories(".", SIM + "_*").Single();
        var suffix = old.Substring(old.LastIndexOf('_') + 1);
        Assert.InRange(DateTime.ParseExact(suffix, "yyyyMMddHHmmss", null), before, DateTime.Now);
        Assert.Equal(new[] { "old.txt" }, Files(old));
        Assert.StartsWith("以前の「C:\\結晶SIM」ホルダが残っています。\r\nホルダ名を「C:\\結晶SIM_" + suffix + "」に変更します。", msgs[0]);
    }

    [Fact]
    public void ReadOnly_is_cleared_only_when_the_copy_is_exactly_ReadOnly_plus_Archive()
    {
        Directory.CreateDirectory("src");
        File.WriteAllText(Path.Combine("src", "ro.txt"), "r");
        File.WriteAllText(Path.Combine("src", "rw.txt"), "w");
        // ro.txt gets exactly ReadOnly|Archive, while rw.txt keeps whatever attributes it was
        // created with.
        File.SetAttributes(Path.Combine("src", "ro.txt"), FileAttributes.ReadOnly | FileAttributes.Archive);
        Form1.CopyDirectory("src", "dst");
        foreach (var f in new[] { "ro.txt", "rw.txt" })
        {
            var a = File.GetAttributes(Path.Combine("src", f));
            // For ro.txt the expected value is ReadOnly|Archive XOR ReadOnly, which is Archive;
            // any other source attribute set must be copied unchanged.
            Assert.Equal(a == (FileAttributes.ReadOnly | FileAttributes.Archive) ? a ^ FileAttributes.ReadOnly : a, File.GetAttributes(Path.Combine("dst", f)));
        }
    }
}
