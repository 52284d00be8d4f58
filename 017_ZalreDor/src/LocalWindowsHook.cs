using System;
using System.Windows.Forms;

namespace ZalreDor
{
    /// <summary>
    /// The pane's keyboard hook. Windows' thread hook (SetWindowsHookEx) is not there under Mono,
    /// so Install adds a message filter to the thread's message loop instead: it sees the same
    /// key messages of the thread's windows and hands them on as the hook does (wParam the key
    /// code, lParam with bit 31 set when the key is released); Handled swallows the key.
    /// </summary>
    public class LocalWindowsHook : IMessageFilter
    {
        private const int WM_KEYDOWN = 0x0100;
        private const int WM_KEYUP = 0x0101;
        private bool installed;

        public enum HookType
        {
            WH_KEYBOARD = 2,
        }

        public class HookEventArgs : EventArgs
        {
            public int HookCode;
            public IntPtr wParam;
            public IntPtr lParam;
            public bool Handled;
        }

        public delegate void HookEventHandler(object sender, HookEventArgs e);

        public event HookEventHandler HookInvoked;

        public LocalWindowsHook(HookType hook)
        {
        }

        public void Install()
        {
            if (installed)
                return;
            Application.AddMessageFilter(this);
            installed = true;
        }

        public void Uninstall()
        {
            if (!installed)
                return;
            Application.RemoveMessageFilter(this);
            installed = false;
        }

        public bool PreFilterMessage(ref Message m)
        {
            if ((m.Msg != WM_KEYDOWN && m.Msg != WM_KEYUP) || HookInvoked == null)
                return false;
            long lParam = m.LParam.ToInt64();
            if (m.Msg == WM_KEYUP)
                lParam |= 0x80000000L;
            HookEventArgs e = new HookEventArgs { HookCode = 0, wParam = m.WParam, lParam = new IntPtr(lParam) };
            HookInvoked(this, e);
            return e.Handled;
        }
    }
}
