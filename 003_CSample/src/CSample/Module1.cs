using System;
using System.Runtime.InteropServices;

namespace CSample
{
	/// <summary>
	/// The C++ runtime's operator delete for the form's axis arrays, which OnFormLoad takes from
	/// the process heap (AllocHGlobal).
	/// </summary>
	internal static class Module1
	{
		public static unsafe void delete(void* p)
		{
			Marshal.FreeHGlobal((IntPtr)p);
		}
	}
}
