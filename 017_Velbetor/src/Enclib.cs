/*
 * Declares the enclib64.dll entry points for opening and closing the encoder, reading and writing
 * 32-bit and 64-bit values picked by a COMMANDS member and a channel number, and getting a version
 * string. It also defines two base classes for native data: SuperUnion_Base releases its pointer
 * through NativeModule.delete, and Bitfield_Base holds a pointer that derived views read and
 * write.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.Runtime.ExceptionServices;
using Velbetor;

namespace Velbetor
{
	public partial class Enclib
	{
		[DllImport("enclib64.dll")]
		[MethodImpl(MethodImplOptions.ForwardRef)]
		public static extern short open_encoder();
		[DllImport("enclib64.dll")]
		[MethodImpl(MethodImplOptions.ForwardRef)]
		public static extern void close_encoder();
		[DllImport("enclib64.dll")]
		[MethodImpl(MethodImplOptions.ForwardRef)]
		public static extern int read_encoder(COMMANDS command, short channel);
		[DllImport("enclib64.dll")]
		[MethodImpl(MethodImplOptions.ForwardRef)]
		public static extern void write_encoder(COMMANDS command, short channel, int value);
		/// <summary>
		/// The export enclib_version is bound under a private name and returns a raw pointer to
		/// signed chars; nothing here turns it into a string.
		/// </summary>
		[DllImport("enclib64.dll", EntryPoint = "enclib_version")]
		[MethodImpl(MethodImplOptions.ForwardRef)]
		private static extern unsafe sbyte* enclib_version_wrap();
		[DllImport("enclib64.dll")]
		[MethodImpl(MethodImplOptions.ForwardRef)]
		public static extern long read_encoder64(COMMANDS command, short channel);
		[DllImport("enclib64.dll")]
		[MethodImpl(MethodImplOptions.ForwardRef)]
		public static extern void write_encoder64(COMMANDS command, short channel, long value);
		public class SuperUnion_Base : IDisposable
		{
			protected unsafe void* native;

			private unsafe void DestroyNative()
			{
				NativeModule.delete(native);
			}

			private unsafe void FinalizeNative()
			{
				NativeModule.delete(native);
			}

			public SuperUnion_Base()
			{
			}

			/// <summary>
			/// Both branches free the pointer through NativeModule.delete, the non-disposing one by
			/// way of FinalizeNative; clearing native afterwards makes a second call stop at the
			/// null check instead of deleting twice.
			/// </summary>
			[HandleProcessCorruptedStateExceptions]
			protected virtual unsafe void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
			{
				if (native == null)
				{
					return;
				}
				if (disposing != false)
				{
					NativeModule.delete(native);
				}
				else
				{
					this.FinalizeNative();
				}
				native = null;
			}

			public void Dispose()
			{
				this.Dispose(true);
				GC.SuppressFinalize(this);
			}
		}

		public class Bitfield_Base
		{
			public unsafe void* native;

			public Bitfield_Base()
			{
			}
		}
	}
}
