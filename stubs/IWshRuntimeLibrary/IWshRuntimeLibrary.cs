// Stand-in for the Windows Script Host COM library IWshRuntimeLibrary (wshom.ocx), which Mono does not have.
// Only what 001_SIM calls: WshShellClass.CreateShortcut and IWshShortcut (TargetPath, WindowStyle,
// IconLocation, Save). Save writes the shortcut as a plain text file (key=value lines) at the given path.
using System.IO;
namespace IWshRuntimeLibrary;

public interface IWshShortcut
{
    string TargetPath { get; set; }
    int WindowStyle { get; set; }
    string IconLocation { get; set; }
    void Save();
}

public class WshShellClass
{
    public object CreateShortcut(string PathLink) => new WshShortcut { FullName = PathLink };

    private class WshShortcut : IWshShortcut
    {
        public string FullName;
        public string TargetPath { get; set; }
        public int WindowStyle { get; set; }
        public string IconLocation { get; set; }
        public void Save() => File.WriteAllLines(FullName, new[] { "TargetPath=" + TargetPath, "WindowStyle=" + WindowStyle, "IconLocation=" + IconLocation });
    }
}
