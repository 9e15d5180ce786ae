// Stand-in for the Windows Script Host interop (IWshRuntimeLibrary): the shell and shortcut interfaces the updater uses, declared as plain IDispatch views so calls go by member name to the object the caller makes from WScript.Shell's CLSID (Windows only; there is no COM here).
using System.Runtime.InteropServices;

namespace IWshRuntimeLibrary
{
    /// <summary>The shell object: makes a shortcut object for a .lnk path.</summary>
    [ComImport, Guid("00020400-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface WshShell
    {
        object CreateShortcut(string PathLink);
    }

    /// <summary>A shortcut: its properties, written to the .lnk file by Save.</summary>
    [ComImport, Guid("00020400-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IWshShortcut
    {
        string Description { get; set; }
        string IconLocation { get; set; }
        string TargetPath { get; set; }
        int WindowStyle { get; set; }
        string WorkingDirectory { get; set; }
        void Save();
    }
}
