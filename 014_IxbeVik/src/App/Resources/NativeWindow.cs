/*
 * Declares P/Invoke bindings to user32 functions for finding, enumerating and inspecting top-level
 * windows, bringing one to the foreground and sending it a message. Window handles are passed and
 * returned as plain int values. Callers call these static methods directly, and the
 * EnumWindowsProc delegate supplies the per-window callback for EnumWindows.
 */
namespace App.Resources
{
    using System.Runtime.InteropServices;
    using System.Text;

    internal sealed class User32
    {
        public static int ValueUp;
        public static int ValueUq;
        public static int ValueUu;
        public static int ValueUv;
        public static int ValueUw;
        public static int ValueUx;
        public static int ValueUy;
        public static int ValueUz;

        [DllImport("user32.dll", EntryPoint="FindWindow")]
        public static extern int FindWindow(string strClassName, string strTitle);

        [DllImport("user32", EntryPoint="GetDesktopWindow")]
        public static extern int GetDesktopWindow();

        [DllImport("user32", EntryPoint="GetParent")]
        public static extern int GetParent(int hWnd);

        /// <summary>
        /// wCmd selects which related window is returned, such as the next sibling or the owner,
        /// and zero comes back when no such window exists.
        /// </summary>
        [DllImport("user32", EntryPoint="GetWindow")]
        public static extern int GetWindow(int hWnd, int wCmd);

        [DllImport("user32", EntryPoint="GetWindowLongA")]
        public static extern int GetWindowLongA(int hWnd, int nIndex);

        /// <summary>
        /// Copies at most nMaxCount characters, including the terminating null, into the caller's
        /// builder, so the builder's capacity must be at least nMaxCount.
        /// </summary>
        [DllImport("User32.Dll", EntryPoint="GetWindowText")]
        public static extern void GetWindowText(int h, StringBuilder s, int nMaxCount);

        [DllImport("user32", EntryPoint="IsWindowVisible")]
        public static extern int IsWindowVisible(int hwnd);

        [DllImport("user32.dll", EntryPoint="SetForegroundWindow")]
        public static extern int SetForegroundWindow(int hwnd);

        [DllImport("user32.dll", EntryPoint="SendMessage")]
        public static extern int SendMessage(int hWnd, uint Msg, int wParam, int lParam);

        /// <summary>
        /// Calls ewp once per top-level window and passes lParam through unchanged; a zero return
        /// from the callback stops the enumeration early.
        /// </summary>
        [DllImport("user32", EntryPoint="EnumWindows")]
        public static extern int EnumWindows(EnumWindowsProc ewp, int lParam);

        public delegate int EnumWindowsProc(int hWnd, int lParam);
    }
}
