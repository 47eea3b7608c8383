/*
 * Wraps the controller COM class. It is the only class in these files flagged FCanCreate, while
 * the others are FHidden. Lifecycle calls and ErrorText go straight to the server. The indexed
 * getters hand out names, channel numbers and ClassCoordinateSystem interfaces, and the
 * coordinate-system members of that interface are declared in ClassCoordinateSystemClass.
 */
namespace BribeDor
{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	
	/// <summary>
	/// ComSourceInterfaces names __ClassController as the event source, with the list ended by two
	/// NUL characters. Because the class implements __ClassController_Event, managed handlers can
	/// subscribe to those COM events.
	/// </summary>
	[ComImportAttribute()]
	[GuidAttribute("1B6BCBC9-B81F-4D04-A901-3849CF9914F1")]
	[TypeLibTypeAttribute(TypeLibTypeFlags.FCanCreate)]
	[ComSourceInterfacesAttribute("BribeDor.__ClassController\0\0")]
	[ClassInterfaceAttribute(ClassInterfaceType.None)]
	public class ClassControllerClass : _ClassController, ClassController, __ClassController_Event
	{
		[DispId(1610809369)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ControllerErrorCodes")]
		public virtual extern ControllerErrorCodes Terminate();
		
		[DispId(1610809370)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ControllerErrorCodes")]
		public virtual extern ControllerErrorCodes Initialise();
		
		[DispId(1610809361)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ControllerErrorCodes")]
		public virtual extern ControllerErrorCodes Reset();
		
		/// <summary>
		/// ErrorText returns the message as a BSTR, which is converted to a managed string.
		/// ClassMotionClass declares the same signature.
		/// </summary>
		[DispId(1610809362)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string ErrorText([In] [ComAliasNameAttribute("BribeDor.ControllerErrorCodes")] ControllerErrorCodes ErrNum);
		
		[DispId(1610809364)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern bool ShowPanel();
		
		[DispId(1610809365)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ControllerErrorCodes")]
		public virtual extern ControllerErrorCodes ReloadConfigFiles();
		
		/// <summary>
		/// Status is passed by reference both in and out, so after the call the caller's variable
		/// holds what the server wrote back, alongside the bool result.
		/// </summary>
		[DispId(1610809391)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern bool PowerStatusQueue([In] [Out] [ComAliasNameAttribute("BribeDor.ControllerPowerStatusTypes")] ref ControllerPowerStatusTypes Status);
		
		/// <summary>
		/// The SpecialName get_ methods are indexed property getters. NameList and ChannelList take
		/// a short index, and CoordinateSystemArray returns a COM interface pointer wrapped as
		/// ClassCoordinateSystem.
		/// </summary>
		[DispId(1745027084)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_NameList([In] short Index);
		
		[DispId(1745027129)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern short get_ChannelList([In] short Index);
		
		[DispId(1745027113)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern ClassCoordinateSystem get_CoordinateSystemArray(short Index);
	}
}
