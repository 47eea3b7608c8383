/*
 * Wraps a probe-head controller COM object. It has its own ProbeHeadControllerErrorCodes, separate
 * from the ControllerErrorCodes used by the other classes, and its own ErrorText for those codes.
 * Reset, rotation, mode and notification requests go straight to the server, and events come
 * through __ClassProbeHeadController.
 */
namespace BribeDor
{
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	
	[ComImportAttribute()]
	[GuidAttribute("F15DEB27-D75F-4CA5-9EB1-962C3869B696")]
	[TypeLibTypeAttribute(TypeLibTypeFlags.FHidden)]
	[ComSourceInterfacesAttribute("BribeDor.__ClassProbeHeadController\0\0")]
	[ClassInterfaceAttribute(ClassInterfaceType.None)]
	public class ClassProbeHeadControllerClass : _ClassProbeHeadController, ClassProbeHeadController, __ClassProbeHeadController_Event
	{
		[DispId(1610809359)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ProbeHeadControllerErrorCodes")]
		public virtual extern ProbeHeadControllerErrorCodes Reset();
		
		/// <summary>
		/// The managed side applies no range check to a and b, and passes them to the server as
		/// doubles.
		/// </summary>
		[DispId(1610809360)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ProbeHeadControllerErrorCodes")]
		public virtual extern ProbeHeadControllerErrorCodes RotateAB(
			[In] double a, 
			[In] double b);
		
		[DispId(1610809362)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ProbeHeadControllerErrorCodes")]
		public virtual extern ProbeHeadControllerErrorCodes SetAutoMode([In] bool AutoMode);
		
		/// <summary>
		/// This ErrorText takes ProbeHeadControllerErrorCodes, so a ControllerErrorCodes value from
		/// the other classes must go to the controller's or motion class's ErrorText instead.
		/// </summary>
		[DispId(1610809366)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string ErrorText([In] [ComAliasNameAttribute("BribeDor.ProbeHeadControllerErrorCodes")] ProbeHeadControllerErrorCodes ErrNum);
		
		[DispId(1610809377)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ProbeHeadControllerErrorCodes")]
		public virtual extern ProbeHeadControllerErrorCodes EnableExtendedNotifications();
	}
}
