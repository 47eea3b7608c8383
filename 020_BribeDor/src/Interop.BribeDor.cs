/*
 * Declares managed views of COM dual interfaces from a type library: axis jogging, datum and
 * target moves, auto-focus, controller setup and error text, coordinate-system rotation, error-map
 * point conversion, digital I/O, motion commands, probe-head rotation and rotary-table moves.
 * Every interface is imported, so nothing here holds logic; calls are forwarded to the native
 * object through its vtable or through IDispatch using the listed GUIDs and dispatch IDs. Commands
 * report status as error-code enum values, and ErrorText methods turn such a code into a BSTR
 * message. ClassPoint and ClassCoordinateSystem objects cross between these interfaces as COM
 * interface pointers.
 */
using System.Runtime.InteropServices;

namespace BribeDor;

/// <summary>
/// The Guid is the interface ID the runtime asks for through QueryInterface. With no InterfaceType
/// attribute, the interface is treated as dual, so declaration order, not DispId, sets each vtable
/// slot. MoveStop (1610809442) sits after MoveTarget (1610809445), and moving it to follow DispId
/// order would shift the slots that early-bound calls use.
/// </summary>
[ComImport]
[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
[Guid("DAA25A19-7710-442D-A8C5-E3BC3B9D7CD1")]
public interface _ClassAxis
{
    /// <summary>
    /// PreserveSig is not set, so a failing HRESULT is thrown as a COMException, and the
    /// ControllerErrorCodes result is the method's retval. A call can therefore succeed at COM
    /// level and still return a controller error code. ComAliasName only records the type-library
    /// name and does not change marshaling.
    /// </summary>
    [DispId(1610809440)]
    [return: ComAliasName("BribeDor.ControllerErrorCodes")]
    ControllerErrorCodes MoveJogPos([In][ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode);
    [DispId(1610809441)]
    [return: ComAliasName("BribeDor.ControllerErrorCodes")]
    ControllerErrorCodes MoveJogNeg([In][ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode);
    [DispId(1610809443)]
    [return: ComAliasName("BribeDor.ControllerErrorCodes")]
    ControllerErrorCodes ManualDatum([In] short Handle, [In][ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In] bool MoveComplete);
    [DispId(1610809444)]
    [return: ComAliasName("BribeDor.ControllerErrorCodes")]
    ControllerErrorCodes MoveDatum([In] short Handle, [In][ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In] bool MoveComplete);
    /// <summary>
    /// Arguments are passed by position. Here target is the fourth argument, after the same Handle,
    /// ProbeMode and MoveComplete arguments that ManualDatum and MoveDatum take.
    /// </summary>
    [DispId(1610809445)]
    [return: ComAliasName("BribeDor.ControllerErrorCodes")]
    ControllerErrorCodes MoveTarget([In] short Handle, [In][ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In] bool MoveComplete, [In] double target);
    [DispId(1610809442)]
    [return: ComAliasName("BribeDor.ControllerErrorCodes")]
    ControllerErrorCodes MoveStop();
    /// <summary>
    /// capture is a 32-bit int, while the Handle parameters elsewhere are 16-bit shorts. Widening
    /// either would break the native stack layout.
    /// </summary>
    [DispId(1610809479)]
    [return: ComAliasName("BribeDor.ControllerErrorCodes")]
    ControllerErrorCodes AutoFocusEnable([In] int capture);
    [DispId(1610809480)]
    [return: ComAliasName("BribeDor.ControllerErrorCodes")]
    ControllerErrorCodes AutoFocusDisable();
    [DispId(1610809481)]
    [return: ComAliasName("BribeDor.ControllerErrorCodes")]
    ControllerErrorCodes AutoFocusSearch([In] short Handle, [In][ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In] bool MoveComplete, [In] bool SerchNegative);
    [DispId(1610809482)]
    [return: ComAliasName("BribeDor.ControllerErrorCodes")]
    ControllerErrorCodes AutoFocusMeasure([In] short Handle, [In][ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In] bool MoveComplete, [In] bool SearchNegative);
}

/// <summary>
/// DispIds are scoped to each interface, so 1610809347 here does not clash with the same value on
/// _ClassErrorMap.FromCoordinateToMap.
/// </summary>
[ComImport]
[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
[Guid("56851DEC-AB4D-4BF2-A6F8-141F71E459D6")]
public interface _ClassAxisConnection
{
    [DispId(1610809347)]
    [return: ComAliasName("BribeDor.ControllerErrorCodes")]
    ControllerErrorCodes Enable();
    [DispId(1610809348)]
    [return: ComAliasName("BribeDor.ControllerErrorCodes")]
    ControllerErrorCodes Disable();
}

[ComImport]
[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
[Guid("3EAAE3CB-6903-4943-937E-687620497D87")]
public interface _ClassController
{
    /// <summary>
    /// Initialise (1610809370) is declared before Terminate (1610809369). Slot order follows this
    /// listing, not the lower ID.
    /// </summary>
    [DispId(1610809370)]
    [return: ComAliasName("BribeDor.ControllerErrorCodes")]
    ControllerErrorCodes Initialise();
    [DispId(1610809369)]
    [return: ComAliasName("BribeDor.ControllerErrorCodes")]
    ControllerErrorCodes Terminate();
    /// <summary>
    /// The returned BSTR is converted to a managed string, and the marshaler frees the native copy.
    /// </summary>
    [DispId(1610809362)]
    [return: MarshalAs(UnmanagedType.BStr)]
    string ErrorText([In][ComAliasName("BribeDor.ControllerErrorCodes")] ControllerErrorCodes ErrNum);
    [DispId(1610809361)]
    [return: ComAliasName("BribeDor.ControllerErrorCodes")]
    ControllerErrorCodes Reset();
    /// <summary>
    /// This is an indexed property getter written as a plain method, because C# cannot declare
    /// indexed properties on an interface. The returned interface pointer is wrapped in a runtime
    /// callable wrapper.
    /// </summary>
    [DispId(1745027113)]
    [return: MarshalAs(UnmanagedType.Interface)]
    ClassCoordinateSystem get_CoordinateSystemArray(short Index);
    /// <summary>
    /// ChannelList and NameList are also read-only indexed properties keyed by a 16-bit Index. No
    /// matching setters are declared.
    /// </summary>
    [DispId(1745027129)]
    short get_ChannelList([In] short Index);
    [DispId(1745027084)]
    [return: MarshalAs(UnmanagedType.BStr)]
    string get_NameList([In] short Index);
    [DispId(1610809365)]
    [return: ComAliasName("BribeDor.ControllerErrorCodes")]
    ControllerErrorCodes ReloadConfigFiles();
    /// <summary>
    /// Because of the ref with In and Out, the caller's Status value is sent in and the callee's
    /// value is copied back into the same variable. The bool result is separate from that status.
    /// </summary>
    [DispId(1610809391)]
    bool PowerStatusQueue([In][Out][ComAliasName("BribeDor.ControllerPowerStatusTypes")] ref ControllerPowerStatusTypes Status);
    /// <summary>
    /// By default, bool in a COM interface method marshals as VARIANT_BOOL.
    /// </summary>
    [DispId(1610809364)]
    bool ShowPanel();
}

[ComImport]
[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
[Guid("961BD502-3980-4D16-B812-53FF445A3B71")]
public interface _ClassCoordinateSystem
{
    /// <summary>
    /// The get_ and set_ methods share DispId 1745027076, forming the propget/propput pair of one
    /// indexed property addressed by Row and Col. The getter stays ahead of the setter to keep the
    /// slot order.
    /// </summary>
    [DispId(1745027076)]
    double get_RotationMatrix([In] short Row, [In] short Col);
    [DispId(1745027076)]
    void set_RotationMatrix([In] short Row, [In] short Col, [In] double pVal);
    /// <summary>
    /// This is a second indexed property pair with its own shared DispId, addressed the same way by
    /// Row and Col.
    /// </summary>
    [DispId(1745027075)]
    double get_TransposeRotationMatrix([In] short Row, [In] short Col);
    [DispId(1745027075)]
    void set_TransposeRotationMatrix([In] short Row, [In] short Col, [In] double pVal);
    /// <summary>
    /// Unlike the controller-level commands, coordinate-system operations report success as a bool
    /// instead of an error-code enum.
    /// </summary>
    [DispId(1610809349)]
    bool Initialise();
    [DispId(1610809351)]
    bool RotateAroundAxis([In] short Index, [In] double angle);
    [DispId(1610809353)]
    [return: MarshalAs(UnmanagedType.Interface)]
    ClassPoint RotatePoint([In][MarshalAs(UnmanagedType.Interface)] ClassPoint pt);
}

[ComImport]
[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
[Guid("172023FF-FB25-4E1D-804E-E70D37875A22")]
public interface _ClassErrorMap
{
    /// <summary>
    /// Both conversions take a coordinate point and a probe point as interface pointers and return
    /// a ClassPoint interface.
    /// </summary>
    [DispId(1610809347)]
    [return: MarshalAs(UnmanagedType.Interface)]
    ClassPoint FromCoordinateToMap(
        [In][MarshalAs(UnmanagedType.Interface)] ClassPoint Coordinate,
        [In][MarshalAs(UnmanagedType.Interface)] ClassPoint Probe);
    [DispId(1610809368)]
    [return: MarshalAs(UnmanagedType.Interface)]
    ClassPoint FromMapToCoordinate(
        [In][MarshalAs(UnmanagedType.Interface)] ClassPoint Coordinate,
        [In][MarshalAs(UnmanagedType.Interface)] ClassPoint Probe);
}

[ComImport]
[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
[Guid("ED0C8F45-54B0-4C1F-82C9-A22058106EDE")]
public interface _ClassIO
{
    /// <summary>
    /// The output count is read per IOSystem. Digital inputs have only a getter, while digital
    /// outputs pair get_ and set_ on DispId 1745027078.
    /// </summary>
    [DispId(1745027080)]
    short get_NumIOSystemDigitalOutputs([In][ComAliasName("BribeDor.IOSystemTypes")] IOSystemTypes IOSystem);
    /// <summary>
    /// ModuleNum and Index have no [In] attribute, but by-value parameters are input-only anyway,
    /// so marshaling matches the parameters that do have it.
    /// </summary>
    [DispId(1745027079)]
    bool get_IOSystemDigitalInput([In][ComAliasName("BribeDor.IOSystemTypes")] IOSystemTypes IOSystem, short ModuleNum, short Index);
    [DispId(1745027078)]
    bool get_IOSystemDigitalOutput([In][ComAliasName("BribeDor.IOSystemTypes")] IOSystemTypes IOSystem, short ModuleNum, short Index);
    [DispId(1745027078)]
    void set_IOSystemDigitalOutput([In][ComAliasName("BribeDor.IOSystemTypes")] IOSystemTypes IOSystem, short ModuleNum, short Index, [In] bool pVal);
}

[ComImport]
[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
[Guid("F921754F-5ED9-42DA-B77E-A08CBDBA1920")]
public interface _ClassMotion
{
    [DispId(1610809384)]
    [return: ComAliasName("BribeDor.ControllerErrorCodes")]
    ControllerErrorCodes Datum(
        [In] short Handle,
        [In][ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode,
        [In] bool MoveComplete);
    [DispId(1610809385)]
    [return: ComAliasName("BribeDor.ControllerErrorCodes")]
    ControllerErrorCodes Linear(
        [In] short Handle,
        [In][ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode,
        [In] double x, [In] double y, [In] double z,
        [In] bool MoveComplete);
    /// <summary>
    /// Spherical is declared before Circular even though its DispId (1610809387) is higher, so the
    /// slot order follows this listing.
    /// </summary>
    [DispId(1610809387)]
    [return: ComAliasName("BribeDor.ControllerErrorCodes")]
    ControllerErrorCodes Spherical(
        [In] short Handle,
        [In][ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode,
        [In][ComAliasName("BribeDor.CircleModeTypes")] CircleModeTypes CircleMode,
        [In] double x, [In] double y, [In] double z,
        [In] double centrex, [In] double centrey, [In] double centrez,
        [In] bool MoveComplete);
    /// <summary>
    /// Circular takes CircleAxes before CircleMode, then the end point and centre coordinates.
    /// Swapping any of the positional doubles would silently pass wrong values.
    /// </summary>
    [DispId(1610809386)]
    [return: ComAliasName("BribeDor.ControllerErrorCodes")]
    ControllerErrorCodes Circular(
        [In] short Handle,
        [In][ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode,
        [In][ComAliasName("BribeDor.CircleAxesTypes")] CircleAxesTypes CircleAxes,
        [In][ComAliasName("BribeDor.CircleModeTypes")] CircleModeTypes CircleMode,
        [In] double x, [In] double y, [In] double z,
        [In] double centrex, [In] double centrey, [In] double centrez,
        [In] bool MoveComplete);
    /// <summary>
    /// ProbeVector takes no ProbeMode. Its parameters are a position x, y, z and a direction iv,
    /// jv, kv, followed by MoveComplete.
    /// </summary>
    [DispId(1610809388)]
    [return: ComAliasName("BribeDor.ControllerErrorCodes")]
    ControllerErrorCodes ProbeVector(
        [In] short Handle,
        [In] double x,
        [In] double y,
        [In] double z,
        [In] double iv,
        [In] double jv,
        [In] double kv,
        [In] bool MoveComplete);
    [DispId(1610809396)]
    [return: ComAliasName("BribeDor.ControllerErrorCodes")]
    ControllerErrorCodes CloseProfile();
    [DispId(1610809405)]
    [return: MarshalAs(UnmanagedType.BStr)]
    string ErrorText([In][ComAliasName("BribeDor.ControllerErrorCodes")] ControllerErrorCodes ErrNum);
    /// <summary>
    /// For the duration of the call, the two strings are marshaled as BSTR copies. The ten doubles
    /// after them are positional, so their order must match the native signature exactly.
    /// </summary>
    [DispId(1610809418)]
    [return: ComAliasName("BribeDor.ControllerErrorCodes")]
    ControllerErrorCodes TouchCalibrate(
        [In] short Handle,
        [In][MarshalAs(UnmanagedType.BStr)] string CalibrationFilePath,
        [In][MarshalAs(UnmanagedType.BStr)] string CalibrationFileName,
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

[ComImport]
[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
[Guid("DF343A84-EA6D-4C6B-A086-5F9C718B9924")]
public interface _ClassProbeHeadController
{
    /// <summary>
    /// Probe-head calls return ProbeHeadControllerErrorCodes, and this interface's ErrorText
    /// accepts only that enum. Codes from other interfaces go to their own ErrorText.
    /// </summary>
    [DispId(1610809360)]
    [return: ComAliasName("BribeDor.ProbeHeadControllerErrorCodes")]
    ProbeHeadControllerErrorCodes RotateAB([In] double a, [In] double b);
    [DispId(1610809362)]
    [return: ComAliasName("BribeDor.ProbeHeadControllerErrorCodes")]
    ProbeHeadControllerErrorCodes SetAutoMode([In] bool AutoMode);
    [DispId(1610809366)]
    [return: MarshalAs(UnmanagedType.BStr)]
    string ErrorText([In][ComAliasName("BribeDor.ProbeHeadControllerErrorCodes")] ProbeHeadControllerErrorCodes ErrNum);
    [DispId(1610809359)]
    [return: ComAliasName("BribeDor.ProbeHeadControllerErrorCodes")]
    ProbeHeadControllerErrorCodes Reset();
    [DispId(1610809377)]
    [return: ComAliasName("BribeDor.ProbeHeadControllerErrorCodes")]
    ProbeHeadControllerErrorCodes EnableExtendedNotifications();
}

[ComImport]
[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
[Guid("CAB13295-270E-4CBA-9B76-A33CE599AFFD")]
public interface _ClassRotaryTable
{
    /// <summary>
    /// MoveJogPos shares its name with the _ClassAxis method but returns RotaryTableErrorCodes. Its
    /// DispId comes from this interface's own numbering.
    /// </summary>
    [DispId(1610809367)]
    [return: ComAliasName("BribeDor.RotaryTableErrorCodes")]
    RotaryTableErrorCodes MoveJogPos([In][ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode);
    [DispId(1610809368)]
    [return: ComAliasName("BribeDor.RotaryTableErrorCodes")]
    RotaryTableErrorCodes MoveJogNeg([In][ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode);
    [DispId(1610809369)]
    [return: ComAliasName("BribeDor.RotaryTableErrorCodes")]
    RotaryTableErrorCodes MoveStop();
    /// <summary>
    /// Unlike the axis version, MoveDatum here takes no Handle and no MoveComplete, only ProbeMode.
    /// </summary>
    [DispId(1610809370)]
    [return: ComAliasName("BribeDor.RotaryTableErrorCodes")]
    RotaryTableErrorCodes MoveDatum([In][ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode);
    /// <summary>
    /// MoveTarget adds a RotaryTableMoveTypes mode ahead of ProbeMode and a 16-bit NumTurns count
    /// after the double target.
    /// </summary>
    [DispId(1610809371)]
    [return: ComAliasName("BribeDor.RotaryTableErrorCodes")]
    RotaryTableErrorCodes MoveTarget(
        [In][ComAliasName("BribeDor.RotaryTableMoveTypes")] RotaryTableMoveTypes MoveMode,
        [In][ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode,
        [In] double target,
        [In] short NumTurns);
    [DispId(1610809364)]
    [return: MarshalAs(UnmanagedType.BStr)]
    string ErrorText([In][ComAliasName("BribeDor.RotaryTableErrorCodes")] RotaryTableErrorCodes ErrNum);
    [DispId(1610809373)]
    [return: ComAliasName("BribeDor.RotaryTableErrorCodes")]
    RotaryTableErrorCodes Reset();
}
