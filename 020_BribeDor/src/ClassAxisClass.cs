/*
 * Exposes a single-axis COM object to managed code. Each method is an extern declaration with no
 * managed body, so a call is forwarded through the runtime to the COM server, and the server's
 * ControllerErrorCodes result comes straight back. The class keeps no managed state: jog, stop,
 * datum, target and autofocus requests all take the same path. A returned code can be turned into
 * a message with ErrorText on the controller or motion class.
 */
namespace BribeDor
{
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	
	/// <summary>
	/// ComImport with the Guid ties this class to the COM class of that identifier, so its objects
	/// are runtime-callable wrappers. ClassInterfaceType.None means no class interface is
	/// generated, and members are reached through the _ClassAxis and ClassAxis interfaces it
	/// implements.
	/// </summary>
	[ComImportAttribute()]
	[GuidAttribute("EB957BE7-C826-46D3-9AE8-C52D949A3012")]
	[TypeLibTypeAttribute(TypeLibTypeFlags.FHidden)]
	[ClassInterfaceAttribute(ClassInterfaceType.None)]
	public class ClassAxisClass : _ClassAxis, ClassAxis
	{
		/// <summary>
		/// DispId gives the dispatch identifier that late-bound callers use for this member.
		/// ProbeMode is marshalled as its enum value, and the ComAlias keeps the type library's
		/// alias name.
		/// </summary>
		[DispId(1610809440)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ControllerErrorCodes")]
		public virtual extern ControllerErrorCodes MoveJogPos([In] [ComAliasNameAttribute("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode);
		
		[DispId(1610809441)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ControllerErrorCodes")]
		public virtual extern ControllerErrorCodes MoveJogNeg([In] [ComAliasNameAttribute("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode);
		
		[DispId(1610809442)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ControllerErrorCodes")]
		public virtual extern ControllerErrorCodes MoveStop();
		
		/// <summary>
		/// ManualDatum and MoveDatum take the same Handle, ProbeMode and MoveComplete arguments.
		/// They pass through unchanged, because the managed side does no check on Handle.
		/// </summary>
		[DispId(1610809443)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ControllerErrorCodes")]
		public virtual extern ControllerErrorCodes ManualDatum(
			[In] short Handle, 
			[In] [ComAliasNameAttribute("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, 
			[In] bool MoveComplete);
		
		[DispId(1610809444)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ControllerErrorCodes")]
		public virtual extern ControllerErrorCodes MoveDatum(
			[In] short Handle, 
			[In] [ComAliasNameAttribute("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, 
			[In] bool MoveComplete);
		
		/// <summary>
		/// MoveTarget has the MoveDatum arguments followed by a target double passed by value, so
		/// the target must come last.
		/// </summary>
		[DispId(1610809445)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ControllerErrorCodes")]
		public virtual extern ControllerErrorCodes MoveTarget(
			[In] short Handle, 
			[In] [ComAliasNameAttribute("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, 
			[In] bool MoveComplete, 
			[In] double target);
		
		/// <summary>
		/// AutoFocusEnable takes a plain int rather than an enum, so any value reaches the server
		/// as given.
		/// </summary>
		[DispId(1610809479)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ControllerErrorCodes")]
		public virtual extern ControllerErrorCodes AutoFocusEnable([In] int capture);
		
		[DispId(1610809480)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ControllerErrorCodes")]
		public virtual extern ControllerErrorCodes AutoFocusDisable();
		
		/// <summary>
		/// AutoFocusSearch and AutoFocusMeasure have matching signatures and differ only in DispId,
		/// 1610809481 against 1610809482, and in the parameter spelling SerchNegative. The spelling
		/// matters only to callers who use named arguments.
		/// </summary>
		[DispId(1610809481)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ControllerErrorCodes")]
		public virtual extern ControllerErrorCodes AutoFocusSearch(
			[In] short Handle, 
			[In] [ComAliasNameAttribute("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, 
			[In] bool MoveComplete, 
			[In] bool SerchNegative);
		
		[DispId(1610809482)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ControllerErrorCodes")]
		public virtual extern ControllerErrorCodes AutoFocusMeasure(
			[In] short Handle, 
			[In] [ComAliasNameAttribute("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, 
			[In] bool MoveComplete, 
			[In] bool SearchNegative);
	}
}
