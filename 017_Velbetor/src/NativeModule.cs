using System;
using System.Runtime.InteropServices;

namespace Velbetor
{
	/// <summary>
	/// The C++ runtime's operator delete that the unions' native blocks are freed with; blocks come
	/// from the process heap (AllocHGlobal), and a null pointer is ignored.
	/// </summary>
	internal static class NativeModule
	{
		public static unsafe void delete(void* p)
		{
			Marshal.FreeHGlobal((IntPtr)p);
		}
	}
}
