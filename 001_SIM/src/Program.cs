/*
 * Starts the application with visual styles on and runs the default Form1 as its main window until
 * that form closes.
 */
using System;
using System.Windows.Forms;
namespace 結晶SIMインストール;
internal static class Program
{
    // 既定の Form1 インスタンス（My.MyProject.Forms.Form1）を起動する。CopyDirectory はそれに進行状況を表示する。
    [STAThread()]
    private static void Main()
    {
        Application.EnableVisualStyles();
        Application.Run(My.MyProject.Forms.Form1);
    }
}
