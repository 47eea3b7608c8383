/*
 * Wraps a coordinate-system COM object of the kind the controller's CoordinateSystemArray returns.
 * Rotation requests go to the server. The rotation matrix and its transpose are exposed as indexed
 * properties, read or written one Row and Col entry per call.
 */
namespace BribeDor
{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	
	[ComImportAttribute()]
	[GuidAttribute("A387417B-498E-4364-9902-5959FD48D2B6")]
	[TypeLibTypeAttribute(TypeLibTypeFlags.FHidden)]
	[ClassInterfaceAttribute(ClassInterfaceType.None)]
	public class ClassCoordinateSystemClass : _ClassCoordinateSystem, ClassCoordinateSystem
	{
		[DispId(1610809349)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern bool Initialise();
		
		[DispId(1610809351)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern bool RotateAroundAxis(
			[In] short Index, 
			[In] double angle);
		
		[DispId(1610809353)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern ClassPoint RotatePoint([In] [MarshalAs(UnmanagedType.Interface)] ClassPoint pt);
		
		/// <summary>
		/// The get_ and set_ methods share DispId 1745027076, which makes them the getter and
		/// setter of one RotationMatrix property. TransposeRotationMatrix pairs the same way under
		/// 1745027075. On the managed side, writing one property does nothing to the other.
		/// </summary>
		[DispId(1745027076)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern double get_RotationMatrix(
			[In] short Row, 
			[In] short Col);
		
		[DispId(1745027076)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern void set_RotationMatrix(
			[In] short Row, 
			[In] short Col, 
			[In] double pVal);
		
		[DispId(1745027075)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern double get_TransposeRotationMatrix(
			[In] short Row, 
			[In] short Col);
		
		[DispId(1745027075)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern void set_TransposeRotationMatrix(
			[In] short Row, 
			[In] short Col, 
			[In] double pVal);
	}
}
