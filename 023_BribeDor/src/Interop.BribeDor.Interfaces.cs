/*
 * Declares the COM interfaces that managed code uses to call a native BribeDor component: axis
 * moves and autofocus, axis enabling, controller start-up and configuration, coordinate-system
 * rotation, error-map point conversion, digital I/O, multi-axis motion and probe-head rotation.
 * Each interface is marked ComImport with a fixed Guid, so the runtime routes calls to the native
 * object exposing that interface, and the managed declarations hold no code of their own. Many
 * methods report an error-code enum instead of throwing, and the ErrorText methods on the
 * controller, motion and probe-head interfaces turn such a code into a string. Points pass between
 * interfaces as ClassPoint objects.
 */
namespace BribeDor
{
    using System.Runtime.InteropServices;

    [TypeLibType(4288)]
    [Guid("DAA25A19-7710-442D-A8C5-E3BC3B9D7CD1")]
    [ComImport]
    public partial interface _ClassAxis
    {
        /// <summary>
        /// For a ComImport interface, a method's slot in the native table follows its order of
        /// declaration here, not its DispId. For example, MoveStop has DispId 0x60030062 but is
        /// declared sixth, after MoveTarget at 0x60030065, so it binds to the sixth slot.
        /// Reordering or inserting members would call the wrong native method.
        /// </summary>
        [DispId(0x60030060)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes MoveJogPos([In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode);
        [DispId(0x60030061)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes MoveJogNeg([In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode);
        [DispId(0x60030063)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes ManualDatum([In] short Handle, [In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In] bool MoveComplete);
        [DispId(0x60030064)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes MoveDatum([In] short Handle, [In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In] bool MoveComplete);
        [DispId(0x60030065)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes MoveTarget([In] short Handle, [In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In] bool MoveComplete, [In] double target);
        /// <summary>
        /// MoveStop takes no Handle or ProbeMode, unlike the move calls above it, so it does not
        /// name a particular move.
        /// </summary>
        [DispId(0x60030062)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes MoveStop();
        /// <summary>
        /// The capture argument is a plain int passed straight through, while the two search and
        /// measure calls below take the same Handle, ProbeMode and MoveComplete trio as the move
        /// methods.
        /// </summary>
        [DispId(0x60030087)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes AutoFocusEnable([In] int capture);
        [DispId(0x60030088)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes AutoFocusDisable();
        [DispId(0x60030089)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes AutoFocusSearch([In] short Handle, [In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In] bool MoveComplete, [In] bool SerchNegative);
        [DispId(0x6003008A)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes AutoFocusMeasure([In] short Handle, [In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In] bool MoveComplete, [In] bool SearchNegative);
    }

    [TypeLibType(4288)]
    [Guid("56851DEC-AB4D-4BF2-A6F8-141F71E459D6")]
    [ComImport]
    public partial interface _ClassAxisConnection
    {
        /// <summary>
        /// Both calls take no arguments and return only the shared ControllerErrorCodes status.
        /// </summary>
        [DispId(0x60030003)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes Enable();
        [DispId(0x60030004)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes Disable();
    }

    [TypeLibType(4288)]
    [Guid("3EAAE3CB-6903-4943-937E-687620497D87")]
    [ComImport]
    public partial interface _ClassController
    {
        /// <summary>
        /// Terminate has a lower DispId than Initialise but is declared after it, and the
        /// declaration order is what fixes its slot.
        /// </summary>
        [DispId(0x6003001A)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes Initialise();
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        [DispId(0x60030019)]
        ControllerErrorCodes Terminate();
        /// <summary>
        /// Turns a ControllerErrorCodes value returned by any method in this file that reports that
        /// enum into text. The native BStr result is marshalled into a managed string.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0x60030012)]
        string ErrorText([In, ComAliasName("BribeDor.ControllerErrorCodes")] ControllerErrorCodes ErrNum);
        [DispId(0x60030011)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes Reset();
        /// <summary>
        /// This is an indexed property getter exposed as a method. Index selects one coordinate
        /// system, and the native interface pointer comes back wrapped as ClassCoordinateSystem.
        /// </summary>
        [DispId(0x68030029)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ClassCoordinateSystem get_CoordinateSystemArray(short Index);
        [DispId(0x68030039)]
        short get_ChannelList([In] short Index);
        [DispId(0x6803000C)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_NameList([In] short Index);
        [DispId(0x60030015)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes ReloadConfigFiles();
        /// <summary>
        /// Status is passed by reference with In and Out, so the caller's value goes in and the
        /// native side's value is copied back. The bool result is separate from that status.
        /// </summary>
        [DispId(0x6003002F)]
        bool PowerStatusQueue([In, Out, ComAliasName("BribeDor.ControllerPowerStatusTypes")] ref ControllerPowerStatusTypes Status);
        [DispId(0x60030014)]
        bool ShowPanel();
    }

    /// <summary>
    /// Holds a rotation matrix that is read and written one element at a time, and uses it to
    /// rotate whole ClassPoint objects.
    /// </summary>
    [TypeLibType(4288)]
    [Guid("961BD502-3980-4D16-B812-53FF445A3B71")]
    [ComImport]
    public interface _ClassCoordinateSystem
    {
        /// <summary>
        /// The getter and setter share DispId 0x68030004 because they are the two accessors of one
        /// indexed property, addressed by Row and Col.
        /// </summary>
        [DispId(0x68030004)]
        double get_RotationMatrix([In] short Row, [In] short Col);
        [DispId(0x68030004)]
        void set_RotationMatrix([In] short Row, [In] short Col, [In] double pVal);
        /// <summary>
        /// The transposed matrix is a separate property with its own DispId, 0x68030003, and its
        /// own get and set pair.
        /// </summary>
        [DispId(0x68030003)]
        double get_TransposeRotationMatrix([In] short Row, [In] short Col);
        [DispId(0x68030003)]
        void set_TransposeRotationMatrix([In] short Row, [In] short Col, [In] double pVal);
        [DispId(0x60030005)]
        bool Initialise();
        [DispId(0x60030007)]
        bool RotateAroundAxis([In] short Index, [In] double angle);
        /// <summary>
        /// Both the argument and the result cross the boundary as interface pointers. The rotated
        /// point is therefore the ClassPoint object that the native side returns.
        /// </summary>
        [DispId(0x60030009)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ClassPoint RotatePoint([In, MarshalAs(UnmanagedType.Interface)] ClassPoint pt);
    }

    [TypeLibType(4288)]
    [Guid("172023FF-FB25-4E1D-804E-E70D37875A22")]
    [ComImport]
    public interface _ClassErrorMap
    {
        /// <summary>
        /// Both directions take the same pair of ClassPoint arguments, a coordinate and a probe
        /// point, and return a new ClassPoint interface.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x60030003)]
        ClassPoint FromCoordinateToMap([In, MarshalAs(UnmanagedType.Interface)] ClassPoint Coordinate, [In, MarshalAs(UnmanagedType.Interface)] ClassPoint Probe);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x60030018)]
        ClassPoint FromMapToCoordinate([In, MarshalAs(UnmanagedType.Interface)] ClassPoint Coordinate, [In, MarshalAs(UnmanagedType.Interface)] ClassPoint Probe);
    }

    [Guid("ED0C8F45-54B0-4C1F-82C9-A22058106EDE")]
    [ComImport]
    [TypeLibType(4288)]
    public partial interface _ClassIO
    {
        /// <summary>
        /// Each member is keyed first by the IOSystemTypes value. The input and output accessors
        /// also take a module number and an index within that module.
        /// </summary>
        [DispId(0x68030008)]
        short get_NumIOSystemDigitalOutputs([ComAliasName("BribeDor.IOSystemTypes")] IOSystemTypes IOSystem);
        [DispId(0x68030007)]
        bool get_IOSystemDigitalInput([ComAliasName("BribeDor.IOSystemTypes")] IOSystemTypes IOSystem, short ModuleNum, short Index);
        [DispId(0x68030006)]
        bool get_IOSystemDigitalOutput([ComAliasName("BribeDor.IOSystemTypes")] IOSystemTypes IOSystem, short ModuleNum, short Index);
        /// <summary>
        /// Like other COM property setters, it puts the new value pVal last, after the three index
        /// arguments, and it shares DispId 0x68030006 with the getter above.
        /// </summary>
        [DispId(0x68030006)]
        void set_IOSystemDigitalOutput([ComAliasName("BribeDor.IOSystemTypes")] IOSystemTypes IOSystem, short ModuleNum, short Index, [In] bool pVal);
    }

    [Guid("F921754F-5ED9-42DA-B77E-A08CBDBA1920")]
    [ComImport]
    [TypeLibType(4288)]
    public partial interface _ClassMotion
    {
        /// <summary>
        /// These methods take the same Handle and ProbeMode as the axis moves, but Linear,
        /// Spherical, Circular and ProbeVector place MoveComplete last, after the coordinates,
        /// rather than third.
        /// </summary>
        [DispId(0x60030028)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes Datum([In] short Handle, [In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In] bool MoveComplete);
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        [DispId(0x60030029)]
        ControllerErrorCodes Linear([In] short Handle, [In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In] double x, [In] double y, [In] double z, [In] bool MoveComplete);
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        [DispId(0x6003002B)]
        ControllerErrorCodes Spherical([In] short Handle, [In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In, ComAliasName("BribeDor.CircleModeTypes")] CircleModeTypes CircleMode, [In] double x, [In] double y, [In] double z, [In] double centrex, [In] double centrey, [In] double centrez, [In] bool MoveComplete);
        /// <summary>
        /// Circular is declared after Spherical despite its lower DispId. It adds a CircleAxesTypes
        /// argument before CircleMode, which Spherical lacks.
        /// </summary>
        [DispId(0x6003002A)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes Circular([In] short Handle, [In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In, ComAliasName("BribeDor.CircleAxesTypes")] CircleAxesTypes CircleAxes, [In, ComAliasName("BribeDor.CircleModeTypes")] CircleModeTypes CircleMode, [In] double x, [In] double y, [In] double z, [In] double centrex, [In] double centrey, [In] double centrez, [In] bool MoveComplete);
        [DispId(0x6003002C)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes ProbeVector([In] short Handle, [In] double x, [In] double y, [In] double z, [In] double iv, [In] double jv, [In] double kv, [In] bool MoveComplete);
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        [DispId(0x60030034)]
        ControllerErrorCodes CloseProfile();
        /// <summary>
        /// This ErrorText has the same signature as the controller's but a different DispId, so
        /// each interface resolves codes through its own native method.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0x6003003D)]
        string ErrorText([In, ComAliasName("BribeDor.ControllerErrorCodes")] ControllerErrorCodes ErrNum);
        /// <summary>
        /// The path and file name go across as two separate BStr strings, followed by the diameters
        /// and the approach and stem direction components as doubles.
        /// </summary>
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        [DispId(0x6003004A)]
        ControllerErrorCodes TouchCalibrate([In] short Handle, [In, MarshalAs(UnmanagedType.BStr)] string CalibrationFilePath, [In, MarshalAs(UnmanagedType.BStr)] string CalibrationFileName, [In] double ProbeTipDiam, [In] double CalibrationSphereDiam, [In] double ivApproach, [In] double jvApproach, [In] double kvApproach, [In] double ivStem, [In] double jvStem, [In] double kvStem, [In] double StemDiam);
    }

    [TypeLibType(4288)]
    [Guid("20BE4FFE-4601-4A77-BAD5-3104D966D39A")]
    [ComImport]
    public interface _ClassMultiAxis
    {
        /// <summary>
        /// pSource is marked In, but pDestination carries no direction attribute. Both are passed
        /// as interface pointers, and the result is reported as a ControllerErrorCodes value.
        /// </summary>
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        [DispId(2)]
        ControllerErrorCodes MultiAxisConnectionCalculate([In, MarshalAs(UnmanagedType.Interface)] ClassPoint pSource, [MarshalAs(UnmanagedType.Interface)] ClassPoint pDestination, bool bForward);
    }

    [TypeLibType(4288)]
    [Guid("DF343A84-EA6D-4C6B-A086-5F9C718B9924")]
    [ComImport]
    public partial interface _ClassProbeHeadController
    {
        /// <summary>
        /// The probe head reports through its own ProbeHeadControllerErrorCodes enum, so its codes
        /// are read with the ErrorText below and not with the controller's.
        /// </summary>
        [DispId(0x60030010)]
        [return: ComAliasName("BribeDor.ProbeHeadControllerErrorCodes")]
        ProbeHeadControllerErrorCodes RotateAB([In] double a, [In] double b);
        [DispId(0x60030012)]
        [return: ComAliasName("BribeDor.ProbeHeadControllerErrorCodes")]
        ProbeHeadControllerErrorCodes SetAutoMode([In] bool AutoMode);
        [DispId(0x60030016)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string ErrorText([In, ComAliasName("BribeDor.ProbeHeadControllerErrorCodes")] ProbeHeadControllerErrorCodes ErrNum);
        [return: ComAliasName("BribeDor.ProbeHeadControllerErrorCodes")]
        [DispId(0x6003000F)]
        ProbeHeadControllerErrorCodes Reset();
        /// <summary>
        /// Takes no arguments and, like the rest of this interface, returns a
        /// ProbeHeadControllerErrorCodes status.
        /// </summary>
        [DispId(0x60030021)]
        [return: ComAliasName("BribeDor.ProbeHeadControllerErrorCodes")]
        ProbeHeadControllerErrorCodes EnableExtendedNotifications();
    }
}
