/*
 * Wraps an error-map COM object that converts points between coordinate and map form. Both methods
 * take a coordinate point and a probe point as COM interface pointers and return a ClassPoint
 * interface from the server.
 */
namespace BribeDor
{
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	
	[ComImportAttribute()]
	[GuidAttribute("EE373E19-1C6F-4792-87F6-3B9A082E73E5")]
	[TypeLibTypeAttribute(TypeLibTypeFlags.FHidden)]
	[ClassInterfaceAttribute(ClassInterfaceType.None)]
	public class ClassErrorMapClass : _ClassErrorMap, ClassErrorMap
	{
		[DispId(1610809347)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern ClassPoint FromCoordinateToMap(
			[In] [MarshalAs(UnmanagedType.Interface)] ClassPoint Coordinate, 
			[In] [MarshalAs(UnmanagedType.Interface)] ClassPoint Probe);
		
		/// <summary>
		/// FromMapToCoordinate keeps the parameter names of FromCoordinateToMap, so its first
		/// argument is still named Coordinate.
		/// </summary>
		[DispId(1610809368)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern ClassPoint FromMapToCoordinate(
			[In] [MarshalAs(UnmanagedType.Interface)] ClassPoint Coordinate, 
			[In] [MarshalAs(UnmanagedType.Interface)] ClassPoint Probe);
	}
}
