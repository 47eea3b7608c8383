/*
 * Wraps the motion COM object. Each call sends one move or probing request, tagged by a short
 * Handle, to the server and returns its ControllerErrorCodes result, which ErrorText here turns
 * into text. The linear and arc moves take target coordinates. The arc moves also take a centre
 * point and a CircleModeTypes choice, and only Circular adds a CircleAxesTypes selection.
 * TouchCalibrate passes two BSTR strings along with diameters and direction vectors. Events arrive
 * through __ClassMotion.
 */
namespace BribeDor
{
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	
	[ComImportAttribute()]
	[GuidAttribute("A78A9C29-B310-42AE-9AAC-08A22A3B2DDA")]
	[TypeLibTypeAttribute(TypeLibTypeFlags.FHidden)]
	[ComSourceInterfacesAttribute("BribeDor.__ClassMotion\0\0")]
	[ClassInterfaceAttribute(ClassInterfaceType.None)]
	public class ClassMotionClass : _ClassMotion, ClassMotion, __ClassMotion_Event
	{
		/// <summary>
		/// Linear, Circular and Spherical place their coordinates between ProbeMode and
		/// MoveComplete. Since the coordinates are all doubles, a misordered argument still
		/// compiles, so callers must follow these signatures exactly.
		/// </summary>
		[DispId(1610809384)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ControllerErrorCodes")]
		public virtual extern ControllerErrorCodes Datum(
			[In] short Handle, 
			[In] [ComAliasNameAttribute("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, 
			[In] bool MoveComplete);
		
		[DispId(1610809385)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ControllerErrorCodes")]
		public virtual extern ControllerErrorCodes Linear(
			[In] short Handle, 
			[In] [ComAliasNameAttribute("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, 
			[In] double x, 
			[In] double y, 
			[In] double z, 
			[In] bool MoveComplete);
		
		/// <summary>
		/// x, y, z and then centrex, centrey, centrez are six consecutive doubles, so a swapped end
		/// point and centre goes unnoticed. CircleMode uses the enum's default values; for example,
		/// CircleCcwType is 3.
		/// </summary>
		[DispId(1610809387)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ControllerErrorCodes")]
		public virtual extern ControllerErrorCodes Spherical(
			[In] short Handle, 
			[In] [ComAliasNameAttribute("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, 
			[In] [ComAliasNameAttribute("BribeDor.CircleModeTypes")] CircleModeTypes CircleMode, 
			[In] double x, 
			[In] double y, 
			[In] double z, 
			[In] double centrex, 
			[In] double centrey, 
			[In] double centrez, 
			[In] bool MoveComplete);
		
		/// <summary>
		/// CircleAxes comes before CircleMode, and it is the only extra argument that separates
		/// Circular from Spherical.
		/// </summary>
		[DispId(1610809386)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ControllerErrorCodes")]
		public virtual extern ControllerErrorCodes Circular(
			[In] short Handle, 
			[In] [ComAliasNameAttribute("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, 
			[In] [ComAliasNameAttribute("BribeDor.CircleAxesTypes")] CircleAxesTypes CircleAxes, 
			[In] [ComAliasNameAttribute("BribeDor.CircleModeTypes")] CircleModeTypes CircleMode, 
			[In] double x, 
			[In] double y, 
			[In] double z, 
			[In] double centrex, 
			[In] double centrey, 
			[In] double centrez, 
			[In] bool MoveComplete);
		
		/// <summary>
		/// ProbeVector has no ProbeMode argument. Its iv, jv and kv follow the point x, y, z as
		/// direction components.
		/// </summary>
		[DispId(1610809388)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ControllerErrorCodes")]
		public virtual extern ControllerErrorCodes ProbeVector(
			[In] short Handle, 
			[In] double x, 
			[In] double y, 
			[In] double z, 
			[In] double iv, 
			[In] double jv, 
			[In] double kv, 
			[In] bool MoveComplete);
		
		[DispId(1610809396)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ControllerErrorCodes")]
		public virtual extern ControllerErrorCodes CloseProfile();
		
		[DispId(1610809405)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string ErrorText([In] [ComAliasNameAttribute("BribeDor.ControllerErrorCodes")] ControllerErrorCodes ErrNum);
		
		/// <summary>
		/// CalibrationFilePath and CalibrationFileName are marshalled as separate BSTRs. Nine
		/// doubles follow: the probe tip and sphere diameters, the approach vector, the stem vector
		/// and StemDiam.
		/// </summary>
		[DispId(1610809418)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: ComAliasNameAttribute("BribeDor.ControllerErrorCodes")]
		public virtual extern ControllerErrorCodes TouchCalibrate(
			[In] short Handle, 
			[In] [MarshalAs(UnmanagedType.BStr)] string CalibrationFilePath, 
			[In] [MarshalAs(UnmanagedType.BStr)] string CalibrationFileName, 
			[In] double ProbeTipDiam, 
			[In] double CalibrationSphereDiam, 
			[In] double ivApproach, 
			[In] double jvApproach, 
			[In] double kvApproach, 
			[In] double ivStem, 
			[In] double jvStem, 
			[In] double kvStem, 
			[In] double StemDiam);
	}
}
