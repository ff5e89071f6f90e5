/*
 * Holds the application's shared Computer object, its default Form1 and its shutdown path. EndApp
 * runs a hook instead when one is set. Otherwise it suspends the default form's layout and then
 * ends the application through ProjectData.EndApp.
 */
using System;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic.Devices;
namespace 結晶SIMインストール.My;
internal static class MyProject
{
    internal static Computer Computer { get; } = new Computer();

    // テストだけが設定する: 設定されていれば ProjectData.EndApp の代わりに呼ばれる（テストホストを終了させないため）。
    internal static Action EndAppHook;
    internal static void EndApp()
    {
        if (EndAppHook != null) { EndAppHook(); return; }
        // Mono: 終了時に MsgBox のフォームがファイナライズされると、持ち主の Form1 をレイアウトし直して例外になるので止めておく。
        Forms.Form1.SuspendLayout();
        ProjectData.EndApp();
    }

    internal static class Forms
    {
        private static Form1 m_Form1;
        // 既定のインスタンス: 未作成か破棄済みなら作り直す。
        internal static Form1 Form1
        {
            get
            {
                if (m_Form1 is null || m_Form1.IsDisposed)
                    m_Form1 = new Form1();
                return m_Form1;
            }
        }
    }
}
