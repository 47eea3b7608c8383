/*
 * Imported COM interface of a control that reads probe positions and cells and loads or clears a
 * dot map. The runtime forwards each call to the COM object by the dispatch id on the member, so
 * those ids must stay unchanged.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace DotScaleOCX;

[ComImport]
[TypeLibType(4304)]
[Guid("D9A08A4C-1361-478E-BAB0-F875CCB4634B")]
public interface _DotScaleControl
{
	[DispId(1610809376)]
	[MethodImpl(MethodImplOptions.InternalCall)]
	bool Initialize();

	/// <summary>
	/// The result is marshalled as a VARIANT and arrives as a boxed object, so callers have to cast
	/// it.
	/// </summary>
	[DispId(1610809378)]
	[MethodImpl(MethodImplOptions.InternalCall)]
	[return: MarshalAs(UnmanagedType.Struct)]
	object LoadDotMap();

	[DispId(1610809382)]
	[MethodImpl(MethodImplOptions.InternalCall)]
	bool InitializeDS();

	[DispId(1610809383)]
	[return: MarshalAs(UnmanagedType.Struct)]
	[MethodImpl(MethodImplOptions.InternalCall)]
	object ClearDotMap();

	/// <summary>
	/// All four arguments are in/out references, so the control can write values back into the
	/// caller's variables.
	/// </summary>
	[DispId(1610809386)]
	[MethodImpl(MethodImplOptions.InternalCall)]
	bool ReadPosition([In] [Out] ref bool ReadLastProbedPoint, [In] [Out] ref double XPosition, [In] [Out] ref double YPosition, [In] [Out] ref double APosition);

	[DispId(1610809387)]
	[MethodImpl(MethodImplOptions.InternalCall)]
	bool ReadPositionANDCell([In] [Out] ref double XPosition, [In] [Out] ref double YPosition, [In] [Out] ref double APosition, [In] [Out] ref int XCell, [In] [Out] ref int YCell);

	[DispId(1610809388)]
	[MethodImpl(MethodImplOptions.InternalCall)]
	bool ReadSwissGrid([In] [Out] ref double XPosition, [In] [Out] ref double YPosition);

	[DispId(1610809390)]
	[MethodImpl(MethodImplOptions.InternalCall)]
	bool RawModeON();

	[DispId(1610809391)]
	[MethodImpl(MethodImplOptions.InternalCall)]
	bool Terminate();

	/// <summary>
	/// Getter and setter share one dispatch id; COM tells them apart by property-get versus
	/// property-put invocation.
	/// </summary>
	[DispId(1745027102)]
	bool FuzzyON { [DispId(1745027102), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(1745027102), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
}
