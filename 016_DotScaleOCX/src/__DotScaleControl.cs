/*
 * Event interface of the control: its single method, dispatch id 1, passes the probed X, Y and A
 * positions as in/out references.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace DotScaleOCX;

[ComImport]
[Guid("5FF07804-137A-491C-B351-A194B41F996C")]
[TypeLibType(4240)]
[InterfaceType(2)]
public interface __DotScaleControl
{
	[DispId(1)]
	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
	void ProbeOccured([In] [Out] ref double XPosition, [In] [Out] ref double YPosition, [In] [Out] ref double APosition);
}
