// Stand-in for About_DataGrid.Refresh: the callers press a key by its virtual-key code (13 Enter to commit a grid edit, 44 PrintScreen to copy the screen to the clipboard).
using System;
using System.Runtime.InteropServices;

namespace About_DataGrid
{
    public class Refresh
    {
        private const uint KEYEVENTF_KEYUP = 2;

        [DllImport("user32.dll")]
        private static extern void keybd_event(byte bVk, byte bScan, uint dwFlags, UIntPtr dwExtraInfo);

        private static void Press(int virtualKey)
        {
            keybd_event((byte)virtualKey, 0, 0, UIntPtr.Zero);
            keybd_event((byte)virtualKey, 0, KEYEVENTF_KEYUP, UIntPtr.Zero);
        }

        /// <summary>Presses the key (the callers pass 13, Enter).</summary>
        public static void fresh(int virtualKey) { Press(virtualKey); }

        /// <summary>Presses the key (the callers pass 44, PrintScreen).</summary>
        public static void printscr(int virtualKey) { Press(virtualKey); }
    }
}
