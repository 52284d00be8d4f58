/*
 * Wraps a raw native window handle as an IWin32Window for Windows Forms APIs that take one.
 */
using System;
using System.Windows.Forms;

namespace Interop
{
	internal class WindowHandle : IWin32Window
	{
		public nint Handle { get; private set; }

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public WindowHandle(nint handle)
		{
			// The handle is stored unchecked, so zero is kept as given.
			Handle = handle;
		}
	}
}
