/*
 * Wraps a raw native handle as an IWin32Window; the handle is fixed at construction through a
 * private setter.
 */
using System;
using System.Windows.Forms;

namespace WindowHandles
{
	sealed class WindowHandle: IWin32Window
	{
		nint handle;


		public WindowHandle(nint windowHandle)
		{
		    Handle = windowHandle;
		}


		public nint Handle
		{
		    get { return handle; }
		    private set { handle = value; }
		}
	}
}
