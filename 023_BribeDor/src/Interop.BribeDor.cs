/*
 * Declares managed bindings for a COM motion-controller component: imported classes whose extern
 * methods carry MethodImplOptions.InternalCall, so no managed body runs and the runtime forwards
 * each call to the COM object identified by the class Guid. Most commands return a
 * ControllerErrorCodes or ProbeHeadControllerErrorCodes value rather than throwing, and the
 * matching ErrorText method turns that code into a BSTR-marshaled string. ClassControllerClass
 * hands out ClassCoordinateSystem objects through get_CoordinateSystemArray, and several motion
 * and mapping calls pass ClassPoint interface pointers. Classes tagged with ComSourceInterfaces
 * also implement an event interface for COM events.
 */
namespace BribeDor
{
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	using System;

	/// <summary>
	/// The Guid ties this enum to its type-library definition; only the numeric values cross the
	/// COM boundary, so a CircleMode passed to Circular or Spherical arrives as a plain integer.
	/// </summary>
	[Guid("6C24D0F1-9BFA-11D6-AD8C-000102B71593")]
	public enum CircleModeTypes
	{
		/// <summary>
		/// Implicit numbering makes these four members 0, 1, 2 and 3 in declaration order;
		/// inserting a member above them would shift every later value and change what the COM side
		/// receives.
		/// </summary>
		CircleShortestPathType,
		CircleLongestPathType,
		CircleCwType,
		CircleCcwType,
		// The names the sample programs use for these values.
		cmShortestArc = CircleShortestPathType,
		cmLongestArc = CircleLongestPathType,
		cmCW = CircleCwType,
		/// <summary>
		/// cmCW and cmtCWCentre both equal CircleCwType (2); because several names share one value,
		/// Enum.ToString on it may return any of those names, so compare values rather than names.
		/// </summary>
		cmtCWCentre = CircleCwType,
		cmCCW = CircleCcwType,
		cmtCCWCentre = CircleCcwType,
		/// <summary>
		/// The through variants have no counterpart among the first four members and take explicit
		/// values 4 and 5, directly after CircleCcwType (3), so the enum covers 0 to 5 with no
		/// gaps.
		/// </summary>
		cmtCWThrough = 4,
		cmtCCWThrough = 5,
	}

	[ComImport]
	[Guid("EB957BE7-C826-46D3-9AE8-C52D949A3012")]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ClassInterface(ClassInterfaceType.None)]
	public partial class ClassAxisClass : _ClassAxis, ClassAxis
	{
		/// <summary>
		/// Each DispId must stay as in the component's type library; MoveStop's ID ends in 442 and
		/// sits between MoveJogNeg (441) and ManualDatum (443), so IDs follow the library, not
		/// declaration order.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809440)]
		[return: ComAliasName("BribeDor.ControllerErrorCodes")]
		public extern virtual ControllerErrorCodes MoveJogPos([In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809441)]
		[return: ComAliasName("BribeDor.ControllerErrorCodes")]
		public extern virtual ControllerErrorCodes MoveJogNeg([In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode);

		/// <summary>
		/// ManualDatum, MoveDatum and MoveTarget share the Handle, ProbeMode and MoveComplete
		/// parameters also taken by the ClassMotionClass commands; MoveTarget adds a single double
		/// target.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809443)]
		[return: ComAliasName("BribeDor.ControllerErrorCodes")]
		public extern virtual ControllerErrorCodes ManualDatum([In] short Handle, [In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In] bool MoveComplete);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809444)]
		[return: ComAliasName("BribeDor.ControllerErrorCodes")]
		public extern virtual ControllerErrorCodes MoveDatum([In] short Handle, [In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In] bool MoveComplete);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809445)]
		[return: ComAliasName("BribeDor.ControllerErrorCodes")]
		public extern virtual ControllerErrorCodes MoveTarget([In] short Handle, [In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In] bool MoveComplete, [In] double target);

		/// <summary>
		/// MoveStop takes no arguments, so it needs no Handle or probe mode; its result is a
		/// ControllerErrorCodes like the other moves and can be passed to ErrorText.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809442)]
		[return: ComAliasName("BribeDor.ControllerErrorCodes")]
		public extern virtual ControllerErrorCodes MoveStop();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809479)]
		[return: ComAliasName("BribeDor.ControllerErrorCodes")]
		public extern virtual ControllerErrorCodes AutoFocusEnable([In] int capture);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809480)]
		[return: ComAliasName("BribeDor.ControllerErrorCodes")]
		public extern virtual ControllerErrorCodes AutoFocusDisable();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809481)]
		[return: ComAliasName("BribeDor.ControllerErrorCodes")]
		public extern virtual ControllerErrorCodes AutoFocusSearch([In] short Handle, [In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In] bool MoveComplete, [In] bool SerchNegative);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809482)]
		[return: ComAliasName("BribeDor.ControllerErrorCodes")]
		public extern virtual ControllerErrorCodes AutoFocusMeasure([In] short Handle, [In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In] bool MoveComplete, [In] bool SearchNegative);
	}

	[ComImport]
	[Guid("32E79387-077E-41A9-8AD6-C19FD12BC61A")]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ClassInterface(ClassInterfaceType.None)]
	public partial class ClassAxisConnectionClass : _ClassAxisConnection, ClassAxisConnection
	{
		/// <summary>
		/// Enable and Disable report failure as a ControllerErrorCodes value rather than a bool, so
		/// the result can be turned into text by an ErrorText method.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809347)]
		[return: ComAliasName("BribeDor.ControllerErrorCodes")]
		public extern virtual ControllerErrorCodes Enable();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809348)]
		[return: ComAliasName("BribeDor.ControllerErrorCodes")]
		public extern virtual ControllerErrorCodes Disable();
	}

	[ComImport]
	[Guid("1B6BCBC9-B81F-4D04-A901-3849CF9914F1")]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[ClassInterface(ClassInterfaceType.None)]
	[ComSourceInterfaces("BribeDor.__ClassController\0\0")]
	public partial class ClassControllerClass : _ClassController, ClassController, __ClassController_Event
	{
		/// <summary>
		/// ClassControllerClass is the only class here tagged FCanCreate; the others carry FHidden.
		/// Initialise and Terminate return their status as a value, not as an exception, so callers
		/// must check it, while a failing HRESULT from the COM call itself still surfaces as a
		/// COMException.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809370)]
		[return: ComAliasName("BribeDor.ControllerErrorCodes")]
		public extern virtual ControllerErrorCodes Initialise();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809369)]
		[return: ComAliasName("BribeDor.ControllerErrorCodes")]
		public extern virtual ControllerErrorCodes Terminate();

		/// <summary>
		/// The returned BSTR is marshaled into a managed string and released by the marshaler;
		/// ClassMotionClass and ClassProbeHeadControllerClass declare their own ErrorText, the
		/// latter over ProbeHeadControllerErrorCodes.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809362)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public extern virtual string ErrorText([In, ComAliasName("BribeDor.ControllerErrorCodes")] ControllerErrorCodes ErrNum);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809361)]
		[return: ComAliasName("BribeDor.ControllerErrorCodes")]
		public extern virtual ControllerErrorCodes Reset();

		/// <summary>
		/// SpecialName with the get_ prefix marks this as the getter of an indexed COM property
		/// taking a short Index; the ClassCoordinateSystem comes back as an interface pointer
		/// wrapped in a runtime callable wrapper.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027113)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual ClassCoordinateSystem get_CoordinateSystemArray(short Index);

		/// <summary>
		/// get_ChannelList and get_NameList are likewise indexed getters keyed by a short Index,
		/// the second returning a BSTR-marshaled string.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027129)]
		public extern virtual short get_ChannelList([In] short Index);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027084)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public extern virtual string get_NameList([In] short Index);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809365)]
		[return: ComAliasName("BribeDor.ControllerErrorCodes")]
		public extern virtual ControllerErrorCodes ReloadConfigFiles();

		/// <summary>
		/// Status is passed both ways: the caller's value goes in and the value the component sets
		/// is copied back into the variable after the call, separately from the bool result.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809391)]
		public extern virtual bool PowerStatusQueue([In, Out, ComAliasName("BribeDor.ControllerPowerStatusTypes")] ref ControllerPowerStatusTypes Status);

		/// <summary>
		/// ShowPanel reports its outcome as a bool, not a ControllerErrorCodes, so there is no code
		/// to pass to ErrorText.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809364)]
		public extern virtual bool ShowPanel();
	}

	[ComImport]
	[Guid("A387417B-498E-4364-9902-5959FD48D2B6")]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ClassInterface(ClassInterfaceType.None)]
	public class ClassCoordinateSystemClass : _ClassCoordinateSystem, ClassCoordinateSystem
	{
		/// <summary>
		/// The getter and setter of each indexed property share one DispId, as COM property get and
		/// put do; every matrix element is read or written with its own call carrying Row and Col.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027076)]
		public extern virtual double get_RotationMatrix([In] short Row, [In] short Col);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027076)]
		public extern virtual void set_RotationMatrix([In] short Row, [In] short Col, [In] double pVal);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027075)]
		public extern virtual double get_TransposeRotationMatrix([In] short Row, [In] short Col);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027075)]
		public extern virtual void set_TransposeRotationMatrix([In] short Row, [In] short Col, [In] double pVal);

		/// <summary>
		/// Unlike ClassControllerClass.Initialise, this Initialise returns a bool rather than an
		/// error code, as do RotateAroundAxis below.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809349)]
		public extern virtual bool Initialise();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809351)]
		public extern virtual bool RotateAroundAxis([In] short Index, [In] double angle);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809353)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual ClassPoint RotatePoint([In, MarshalAs(UnmanagedType.Interface)] ClassPoint pt);
	}

	[ComImport]
	[Guid("EE373E19-1C6F-4792-87F6-3B9A082E73E5")]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ClassInterface(ClassInterfaceType.None)]
	public class ClassErrorMapClass : _ClassErrorMap, ClassErrorMap
	{
		/// <summary>
		/// FromCoordinateToMap and FromMapToCoordinate take the same two ClassPoint arguments,
		/// Coordinate and Probe, and each returns its result as a ClassPoint interface pointer.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809347)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual ClassPoint FromCoordinateToMap([In, MarshalAs(UnmanagedType.Interface)] ClassPoint Coordinate, [In, MarshalAs(UnmanagedType.Interface)] ClassPoint Probe);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809368)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual ClassPoint FromMapToCoordinate([In, MarshalAs(UnmanagedType.Interface)] ClassPoint Coordinate, [In, MarshalAs(UnmanagedType.Interface)] ClassPoint Probe);
	}

	[ComImport]
	[Guid("C6BE88B9-6FC4-491D-89E6-E549C490D9EB")]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ClassInterface(ClassInterfaceType.None)]
	[ComSourceInterfaces("BribeDor.__ClassIO\0\0")]
	public partial class ClassIOClass : _ClassIO, ClassIO, __ClassIO_Event
	{
		/// <summary>
		/// NumIOSystemDigitalOutputs returns a short count for one IOSystem; the getters below then
		/// pick a single line with ModuleNum and Index.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027080)]
		public extern virtual short get_NumIOSystemDigitalOutputs([ComAliasName("BribeDor.IOSystemTypes")] IOSystemTypes IOSystem);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027079)]
		public extern virtual bool get_IOSystemDigitalInput([ComAliasName("BribeDor.IOSystemTypes")] IOSystemTypes IOSystem, short ModuleNum, short Index);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027078)]
		public extern virtual bool get_IOSystemDigitalOutput([ComAliasName("BribeDor.IOSystemTypes")] IOSystemTypes IOSystem, short ModuleNum, short Index);

		/// <summary>
		/// set_IOSystemDigitalOutput shares DispId 1745027078 with get_IOSystemDigitalOutput,
		/// making them the put and get of one indexed property; the new state goes last as pVal
		/// after the three index arguments.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027078)]
		public extern virtual void set_IOSystemDigitalOutput([ComAliasName("BribeDor.IOSystemTypes")] IOSystemTypes IOSystem, short ModuleNum, short Index, [In] bool pVal);
	}

	[ComImport]
	[Guid("A78A9C29-B310-42AE-9AAC-08A22A3B2DDA")]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ClassInterface(ClassInterfaceType.None)]
	[ComSourceInterfaces("BribeDor.__ClassMotion\0\0")]
	public partial class ClassMotionClass : _ClassMotion, ClassMotion, __ClassMotion_Event
	{
		/// <summary>
		/// Each command here takes a Handle; x, y, z give a point, and for Circular and Spherical
		/// centrex, centrey, centrez give the centre, with CircleMode taking one of the
		/// CircleModeTypes values 0 to 5.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809384)]
		[return: ComAliasName("BribeDor.ControllerErrorCodes")]
		public extern virtual ControllerErrorCodes Datum([In] short Handle, [In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In] bool MoveComplete);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809385)]
		[return: ComAliasName("BribeDor.ControllerErrorCodes")]
		public extern virtual ControllerErrorCodes Linear([In] short Handle, [In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In] double x, [In] double y, [In] double z, [In] bool MoveComplete);

		/// <summary>
		/// Spherical has no CircleAxes argument, so only Circular takes a CircleAxesTypes value.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809387)]
		[return: ComAliasName("BribeDor.ControllerErrorCodes")]
		public extern virtual ControllerErrorCodes Spherical([In] short Handle, [In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In, ComAliasName("BribeDor.CircleModeTypes")] CircleModeTypes CircleMode, [In] double x, [In] double y, [In] double z, [In] double centrex, [In] double centrey, [In] double centrez, [In] bool MoveComplete);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809386)]
		[return: ComAliasName("BribeDor.ControllerErrorCodes")]
		public extern virtual ControllerErrorCodes Circular([In] short Handle, [In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In, ComAliasName("BribeDor.CircleAxesTypes")] CircleAxesTypes CircleAxes, [In, ComAliasName("BribeDor.CircleModeTypes")] CircleModeTypes CircleMode, [In] double x, [In] double y, [In] double z, [In] double centrex, [In] double centrey, [In] double centrez, [In] bool MoveComplete);

		/// <summary>
		/// ProbeVector takes no ProbeMode; alongside the x, y, z point it takes the iv, jv, kv
		/// components.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809388)]
		[return: ComAliasName("BribeDor.ControllerErrorCodes")]
		public extern virtual ControllerErrorCodes ProbeVector([In] short Handle, [In] double x, [In] double y, [In] double z, [In] double iv, [In] double jv, [In] double kv, [In] bool MoveComplete);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809396)]
		[return: ComAliasName("BribeDor.ControllerErrorCodes")]
		public extern virtual ControllerErrorCodes CloseProfile();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809405)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public extern virtual string ErrorText([In, ComAliasName("BribeDor.ControllerErrorCodes")] ControllerErrorCodes ErrNum);

		/// <summary>
		/// The path and file name go as two separate BSTR strings, followed by the tip and sphere
		/// diameters, an approach vector, a stem vector and the stem diameter: twelve arguments
		/// whose order must match the COM signature.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809418)]
		[return: ComAliasName("BribeDor.ControllerErrorCodes")]
		public extern virtual ControllerErrorCodes TouchCalibrate([In] short Handle, [In, MarshalAs(UnmanagedType.BStr)] string CalibrationFilePath, [In, MarshalAs(UnmanagedType.BStr)] string CalibrationFileName, [In] double ProbeTipDiam, [In] double CalibrationSphereDiam, [In] double ivApproach, [In] double jvApproach, [In] double kvApproach, [In] double ivStem, [In] double jvStem, [In] double kvStem, [In] double StemDiam);
	}

	[ComImport]
	[Guid("37BDF4E8-3909-4A83-AF1D-89026EFB3276")]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ClassInterface(ClassInterfaceType.None)]
	public class ClassMultiAxisClass : _ClassMultiAxis, ClassMultiAxis
	{
		/// <summary>
		/// This method uses DispId 2 rather than the large IDs used elsewhere; pSource carries [In]
		/// while pDestination and bForward carry no direction attribute.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(2)]
		[return: ComAliasName("BribeDor.ControllerErrorCodes")]
		public extern virtual ControllerErrorCodes MultiAxisConnectionCalculate([In, MarshalAs(UnmanagedType.Interface)] ClassPoint pSource, [MarshalAs(UnmanagedType.Interface)] ClassPoint pDestination, bool bForward);
	}

	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[Guid("F15DEB27-D75F-4CA5-9EB1-962C3869B696")]
	[ClassInterface(ClassInterfaceType.None)]
	[ComSourceInterfaces("BribeDor.__ClassProbeHeadController\0\0")]
	public partial class ClassProbeHeadControllerClass : _ClassProbeHeadController, ClassProbeHeadController, __ClassProbeHeadController_Event
	{
		/// <summary>
		/// These calls report ProbeHeadControllerErrorCodes, a separate code type from
		/// ControllerErrorCodes, so their results go to this class's ErrorText rather than the
		/// controller's; RotateAB takes the two angles a and b as doubles.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809360)]
		[return: ComAliasName("BribeDor.ProbeHeadControllerErrorCodes")]
		public extern virtual ProbeHeadControllerErrorCodes RotateAB([In] double a, [In] double b);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809362)]
		[return: ComAliasName("BribeDor.ProbeHeadControllerErrorCodes")]
		public extern virtual ProbeHeadControllerErrorCodes SetAutoMode([In] bool AutoMode);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809366)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public extern virtual string ErrorText([In, ComAliasName("BribeDor.ProbeHeadControllerErrorCodes")] ProbeHeadControllerErrorCodes ErrNum);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809359)]
		[return: ComAliasName("BribeDor.ProbeHeadControllerErrorCodes")]
		public extern virtual ProbeHeadControllerErrorCodes Reset();

		/// <summary>
		/// EnableExtendedNotifications takes no arguments and returns a
		/// ProbeHeadControllerErrorCodes like the other commands in this class.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809377)]
		[return: ComAliasName("BribeDor.ProbeHeadControllerErrorCodes")]
		public extern virtual ProbeHeadControllerErrorCodes EnableExtendedNotifications();
	}
}
