/*
 * Declares a private nested struct whose fields follow the order of the Win32 MSG structure, so it
 * can hold one native window message.
 */
using DraveTraLibrary;
using SolidWorks.Interop.sldworks;
using SolidWorks.Interop.swconst;
using SolidWorksTools;
using SolidWorksTools.File;
using System;
using System.Drawing;
using System.Windows.Forms;

namespace ZalreDor
{
    public partial class Form1 : Form
    {
        private struct NativeMessage
        {
            public IntPtr hwnd;
            public uint message;
            public IntPtr wParam;
            public IntPtr lParam;
            public uint time;
            /// <summary>
            /// System.Drawing.Point holds two 32-bit ints, matching the native POINT layout for the
            /// cursor position.
            /// </summary>
            public Point pt;
        }
    }
}
