/*
 * Adds properties, methods and events to the controller's COM interfaces and to their coclass
 * wrappers, so managed callers can reach them through either. Each partial interface appends
 * members after its other part, and each member's vtable slot follows from its position: a
 * property's get accessor takes one slot and its set accessor the next. Each partial class repeats
 * the same members as virtual extern members whose bodies the runtime supplies, so a call on the
 * class goes to the COM object rather than to managed code. An interface and its class change
 * together: a member added, removed or reordered in one needs the same change in the other, with
 * the same DispId, signature and marshaling attributes.
 */
namespace BribeDor
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    // Members of the controller's interfaces that the callers use but the decompiled interfaces
    // lack. They follow each interface's own members (new vtable slots after the old ones); each
    // coclass declares them as its other members, so a call on the coclass reaches the server.
    public partial interface _ClassController
    {
        /// <summary>
        /// The first property added to the controller interface. Its getter lands after ShowPanel
        /// only if the compiler emits this part after the part that holds ShowPanel, and the
        /// compiler sets the order of parts across files, so both files must stay in one
        /// compilation in that order. Each returned subsystem object arrives as a COM interface
        /// pointer that the runtime wraps.
        /// </summary>
        [DispId(0x68030101)] ClassMotion Motion { [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030102)] ClassProbe Probe { [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030103)] ClassJoystick Joystick { [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030104)] ClassProbeHeadController ProbeHeadController { [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030105)] ClassRotaryTable RotaryTable { [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030106)] ClassScanner Scanner { [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030107)] ClassIO IO { [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030108)] ClassUserDisplay UserDisplay { [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030109)] ClassTools Tools { [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x6803010A)] ClassRacks Racks { [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// A read-write property takes two slots, getter then setter, so the next property's getter
        /// is two slots on. Adding or dropping a setter here moves every later slot by one.
        /// </summary>
        [DispId(0x6803010B)] bool EnableAxes { get; set; }
        [DispId(0x6803010C)] bool AxesHomed { get; }
        [DispId(0x6803010D)] bool InError { get; }
        [DispId(0x6803010E)] bool AxesInMotion { get; }
        /// <summary>
        /// NumAxes is a 16-bit short, the same width as the Index of get_AxisArray and the other
        /// indexed getters, so a count read here can be passed back as an index without a cast.
        /// </summary>
        [DispId(0x6803010F)] short NumAxes { get; }
        /// <summary>
        /// Both positions come back as ClassPoint objects rather than plain numbers, so their
        /// values are read through further COM calls on the returned object.
        /// </summary>
        [DispId(0x68030110)] ClassPoint PositionModel { [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030111)] ClassPoint PositionActual { [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// ComAliasName only records the type library's alias for the enum. The value marshals as
        /// the enum's underlying integer whether or not the attribute is present.
        /// </summary>
        [DispId(0x68030112)] ControllerMachineTypes MachineType { [return: ComAliasName("BribeDor.ControllerMachineTypes")] get; }
        [DispId(0x68030113)] ControllerPowerStatusTypes PowerStatus { [return: ComAliasName("BribeDor.ControllerPowerStatusTypes")] get; }
        [DispId(0x68030114)] ClassErrorItem ErrorQueueItem { [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030115)] bool SysTrayIcon { get; set; }
        /// <summary>
        /// C# has no named indexed properties, so the indexed AxisArray getter is written as a
        /// plain get_ method taking its index. It still occupies the getter's vtable slot and uses
        /// the getter's DispId, and it has no setter.
        /// </summary>
        [DispId(0x68030116)] [return: MarshalAs(UnmanagedType.Interface)] ClassAxis get_AxisArray([In] short Index);
        /// <summary>
        /// The only plain method added to the controller. It follows get_AxisArray, so it holds the
        /// interface's last slot, and anything added later goes below it.
        /// </summary>
        [DispId(0x60030117)] [return: ComAliasName("BribeDor.ControllerErrorCodes")] ControllerErrorCodes Start();
    }
    public partial interface _ClassAxis
    {
        /// <summary>
        /// Axis DispIds start again from the same values as the controller's added members. DispIds
        /// only need to be unique within one interface, so the repeats do not collide.
        /// </summary>
        [DispId(0x68030101)] bool Enable { get; set; }
        [DispId(0x68030102)] bool AtTarget { get; }
        [DispId(0x68030103)] double PositionActual { get; }
        [DispId(0x68030104)] double PositionOffset { get; set; }
        [DispId(0x68030105)] AxisControlTypes ControlType { [return: ComAliasName("BribeDor.AxisControlTypes")] get; }
        /// <summary>
        /// Connection returns the axis's ClassAxisConnection, on which Enable, Disable and
        /// MasterChn are called.
        /// </summary>
        [DispId(0x68030106)] ClassAxisConnection Connection { [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030107)] ClassErrorItem ErrorStatus { [return: MarshalAs(UnmanagedType.Interface)] get; }
    }
    public partial interface _ClassAxisConnection
    {
        /// <summary>
        /// MasterChn is a 32-bit int, while the controller's get_ChannelList returns 16-bit shorts.
        /// The width must match the server's declaration, because the server writes the result at
        /// its own declared size.
        /// </summary>
        [DispId(0x68030101)] int MasterChn { get; }
    }
    public partial interface _ClassMotion
    {
        /// <summary>
        /// Motion settings are plain doubles passed by value, and nothing on this side checks their
        /// range. SpeedMax and AccelerationMax below can only be read, so a caller that wants to
        /// stay within them compares against them before assigning.
        /// </summary>
        [DispId(0x68030101)] double Speed { get; set; }
        [DispId(0x68030102)] double Acceleration { get; set; }
        [DispId(0x68030103)] double BlendParameter { get; set; }
        /// <summary>
        /// ComAliasName sits only on the getter's return. The setter's value is the same enum and
        /// marshals the same way.
        /// </summary>
        [DispId(0x68030104)] BlendModeTypes BlendMode { [return: ComAliasName("BribeDor.BlendModeTypes")] get; set; }
        [DispId(0x68030105)] bool Active { get; }
        [DispId(0x68030106)] ClassMotionItem QueueItem { [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030107)] bool Feedhold { get; set; }
        [DispId(0x68030108)] bool Ready { get; }
        [DispId(0x68030109)] double SpeedJog { get; set; }
        [DispId(0x6803010A)] double SpeedMax { get; }
        [DispId(0x6803010B)] double AccelerationMax { get; }
        /// <summary>
        /// SpeedOverride is an int, while the other motion settings are doubles. Assigning a
        /// computed double needs an explicit cast, which truncates toward zero: (int)95.7 becomes
        /// 95.
        /// </summary>
        [DispId(0x6803010C)] int SpeedOverride { get; set; }
        /// <summary>
        /// The one method among the added motion members, placed after SpeedOverride's setter slot.
        /// Arguments go by position: calling with target 2 and NumTurns 90 compiles and sends 2.0
        /// as the target, while swapping in 90.0 for NumTurns fails to compile, because double does
        /// not convert implicitly to int.
        /// </summary>
        [DispId(0x6003010D)] [return: ComAliasName("BribeDor.ControllerErrorCodes")] ControllerErrorCodes RotaryTableMove([In] short Handle, [In, ComAliasName("BribeDor.RotaryTableMoveTypes")] RotaryTableMoveTypes MoveType, [In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In] double target, [In] int NumTurns, [In] bool MoveComplete);
    }
    public partial interface _ClassProbeHeadController
    {
        /// <summary>
        /// AAngle and BAngle can only be read here. The angles are changed through RotateAB, whose
        /// result is a ProbeHeadControllerErrorCodes value.
        /// </summary>
        [DispId(0x68030101)] double AAngle { get; }
        [DispId(0x68030102)] double BAngle { get; }
        [DispId(0x68030103)] bool Active { get; }
        [DispId(0x68030104)] bool AutoMode { get; }
        [DispId(0x68030105)] bool InOperation { get; }
        /// <summary>
        /// InUse is the only read-write probe head property, so its setter slot pushes Installed
        /// and QueueItem one slot further than a read-only InUse would.
        /// </summary>
        [DispId(0x68030106)] bool InUse { get; set; }
        [DispId(0x68030107)] bool Installed { get; }
        /// <summary>
        /// Probe head queue entries come back as ClassProbeHeadControllerItem, a type separate from
        /// the motion and scanner queue items, so each queue is read through its own controller
        /// object.
        /// </summary>
        [DispId(0x68030108)] ClassProbeHeadControllerItem QueueItem { [return: MarshalAs(UnmanagedType.Interface)] get; }
    }
    public partial interface _ClassRotaryTable
    {
        /// <summary>
        /// Several names here (Enable, Feedhold, Speed, PositionOffset) repeat axis and motion
        /// members, but each is its own slot and DispId on this interface. Seven of these sixteen
        /// properties have setters, so this part spans 23 slots.
        /// </summary>
        [DispId(0x68030101)] bool InUse { get; set; }
        [DispId(0x68030102)] bool Enable { get; set; }
        [DispId(0x68030103)] bool Active { get; }
        [DispId(0x68030104)] bool Homed { get; }
        [DispId(0x68030105)] bool Feedhold { get; set; }
        [DispId(0x68030106)] bool Installed { get; }
        /// <summary>
        /// Chn is a 16-bit short like the controller's channel list entries, unlike the 32-bit
        /// MasterChn on an axis connection.
        /// </summary>
        [DispId(0x68030107)] short Chn { get; }
        [DispId(0x68030108)] string Name { [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x68030109)] double Speed { get; set; }
        [DispId(0x6803010A)] double Acceleration { get; set; }
        [DispId(0x6803010B)] double PositionProbe { get; }
        [DispId(0x6803010C)] double PositionActual { get; }
        [DispId(0x6803010D)] double PositionModel { get; }
        [DispId(0x6803010E)] double PositionOffset { get; set; }
        [DispId(0x6803010F)] int SpeedOverride { get; set; }
        /// <summary>
        /// Rotary table errors come back as ClassRotaryTableErrorItem, while the controller and
        /// axes return ClassErrorItem, so code that handles both needs two paths.
        /// </summary>
        [DispId(0x68030110)] ClassRotaryTableErrorItem ErrorQueueItem { [return: MarshalAs(UnmanagedType.Interface)] get; }
    }
    public partial interface _ClassScanner
    {
        /// <summary>
        /// Eleven arguments go by position through the vtable: Handle, IntervalType, Interval, x,
        /// y, z, Speed, iend, jend, kend, MoveComplete. Their order and types must match the server
        /// exactly.
        /// </summary>
        [DispId(0x60030101)] [return: ComAliasName("BribeDor.ControllerErrorCodes")] ControllerErrorCodes ScanOnCurve([In] short Handle, [In, ComAliasName("BribeDor.ScanDataIntervalTypes")] ScanDataIntervalTypes IntervalType, [In] double Interval, [In] double x, [In] double y, [In] double z, [In] double Speed, [In] double iend, [In] double jend, [In] double kend, [In] bool MoveComplete);
        /// <summary>
        /// Same arguments as ScanOnCurve with r inserted after z, for twelve in all. A call
        /// rewritten from ScanOnCurve must shift every later argument: Speed moves from seventh to
        /// eighth.
        /// </summary>
        [DispId(0x60030102)] [return: ComAliasName("BribeDor.ControllerErrorCodes")] ControllerErrorCodes ScanOnCurveRotaryTable([In] short Handle, [In, ComAliasName("BribeDor.ScanDataIntervalTypes")] ScanDataIntervalTypes IntervalType, [In] double Interval, [In] double x, [In] double y, [In] double z, [In] double r, [In] double Speed, [In] double iend, [In] double jend, [In] double kend, [In] bool MoveComplete);
        /// <summary>
        /// Thirteen arguments, including two adjacent triples of doubles, iv, jv, kv and ip, jp,
        /// kp, plus two bools at the end. Swapping either triple or the bools still compiles and is
        /// sent as written.
        /// </summary>
        [DispId(0x60030103)] [return: ComAliasName("BribeDor.ControllerErrorCodes")] ControllerErrorCodes MakeContactVectorEx([In] short Handle, [In, ComAliasName("BribeDor.ScanContactTypes")] ScanContactTypes ContactType, [In] double x, [In] double y, [In] double z, [In] double iv, [In] double jv, [In] double kv, [In] double ip, [In] double jp, [In] double kp, [In] bool TakePoint, [In] bool MoveComplete);
        [DispId(0x68030104)] ClassScanItem QueueItem { [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// These three enum settings are read-write, so each takes two slots. That puts six slots
        /// between QueueItem's getter and ScanManual's getter.
        /// </summary>
        [DispId(0x68030105)] ScanDataCollectionTypes ScanDataCollectionType { [return: ComAliasName("BribeDor.ScanDataCollectionTypes")] get; set; }
        [DispId(0x68030106)] ScanProbeTypes ScanProbeType { [return: ComAliasName("BribeDor.ScanProbeTypes")] get; set; }
        [DispId(0x68030107)] ScanTimeIntervalUnitTypes ScanTimeIntervalUnits { [return: ComAliasName("BribeDor.ScanTimeIntervalUnitTypes")] get; set; }
        [DispId(0x68030108)] bool ScanManual { get; set; }
        [DispId(0x68030109)] string SelectedCalibrationFile { [return: MarshalAs(UnmanagedType.BStr)] get; }
    }
    public partial interface _ClassUserDisplay
    {
        [DispId(0x68030101)] ClassPoint Position { [return: MarshalAs(UnmanagedType.Interface)] get; }
    }
    public partial interface _ClassVector
    {
        /// <summary>
        /// Six read-write components at two slots each, plus Length's single getter, make thirteen
        /// slots in this part.
        /// </summary>
        [DispId(0x68030101)] double x { get; set; }
        [DispId(0x68030102)] double y { get; set; }
        [DispId(0x68030103)] double z { get; set; }
        [DispId(0x68030104)] double i { get; set; }
        [DispId(0x68030105)] double j { get; set; }
        [DispId(0x68030106)] double k { get; set; }
        [DispId(0x68030107)] double Length { get; }
    }
    public partial interface _ClassIO
    {
        /// <summary>
        /// Its slot follows set_IOSystemDigitalOutput rather than sitting next to
        /// get_NumIOSystemDigitalOutputs, because new slots only go at the end. The [In] here
        /// changes nothing, since a by-value enum is marshaled in by default, as on the other part.
        /// </summary>
        [DispId(0x68030101)] short get_NumIOSystemDigitalInputs([In, ComAliasName("BribeDor.IOSystemTypes")] IOSystemTypes IOSystem);
    }

    public partial class ClassControllerClass
    {
        /// <summary>
        /// An event declared this way gets add and remove accessors whose bodies the runtime
        /// supplies. The method: target places MethodImpl on both accessors, not on the event
        /// itself.
        /// </summary>
        [method: MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] public virtual extern event __ClassController_ErrorEventEventHandler ErrorEvent;
        [method: MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] public virtual extern event __ClassController_ProbeEventEventHandler ProbeEvent;
        [method: MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] public virtual extern event __ClassController_MotionEventEventHandler MotionEvent;
        [method: MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] public virtual extern event __ClassController_JoystickEventEventHandler JoystickEvent;
        [method: MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] public virtual extern event __ClassController_IOEventEventHandler IOEvent;
        [method: MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] public virtual extern event __ClassController_UpdatePositionEventHandler UpdatePosition;
        [method: MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] public virtual extern event __ClassController_ResetEventEventHandler ResetEvent;
        [method: MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] public virtual extern event __ClassController_ProbeHeadControllerEventEventHandler ProbeHeadControllerEvent;
        [method: MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] public virtual extern event __ClassController_CameraEventEventHandler CameraEvent;
        /// <summary>
        /// Each class member repeats its interface twin's DispId and marshaling, and being virtual
        /// extern with a runtime accessor, forwards the call to the COM object. A twin that drifts
        /// in name or signature no longer describes the same call.
        /// </summary>
        [DispId(0x68030101)] public virtual extern ClassMotion Motion { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030102)] public virtual extern ClassProbe Probe { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030103)] public virtual extern ClassJoystick Joystick { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030104)] public virtual extern ClassProbeHeadController ProbeHeadController { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030105)] public virtual extern ClassRotaryTable RotaryTable { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030106)] public virtual extern ClassScanner Scanner { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030107)] public virtual extern ClassIO IO { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030108)] public virtual extern ClassUserDisplay UserDisplay { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030109)] public virtual extern ClassTools Tools { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x6803010A)] public virtual extern ClassRacks Racks { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// MethodImpl marks only the accessor it is written on, so each accessor of a read-write
        /// property carries its own copy.
        /// </summary>
        [DispId(0x6803010B)] public virtual extern bool EnableAxes { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x6803010C)] public virtual extern bool AxesHomed { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x6803010D)] public virtual extern bool InError { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x6803010E)] public virtual extern bool AxesInMotion { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x6803010F)] public virtual extern short NumAxes { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x68030110)] public virtual extern ClassPoint PositionModel { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030111)] public virtual extern ClassPoint PositionActual { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030112)] public virtual extern ControllerMachineTypes MachineType { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: ComAliasName("BribeDor.ControllerMachineTypes")] get; }
        [DispId(0x68030113)] public virtual extern ControllerPowerStatusTypes PowerStatus { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: ComAliasName("BribeDor.ControllerPowerStatusTypes")] get; }
        [DispId(0x68030114)] public virtual extern ClassErrorItem ErrorQueueItem { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030115)] public virtual extern bool SysTrayIcon { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        /// <summary>
        /// As on the interface, AxisArray is a get_ method taking an index, so callers write
        /// get_AxisArray(i) and not an indexer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x68030116)]
        [return: MarshalAs(UnmanagedType.Interface)] public virtual extern ClassAxis get_AxisArray([In] short Index);
        /// <summary>
        /// Start's result can be turned into text with the controller's ErrorText, which takes the
        /// same ControllerErrorCodes type.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60030117)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")] public virtual extern ControllerErrorCodes Start();
    }
    public partial class ClassAxisClass
    {
        /// <summary>
        /// The axis class follows the added part of _ClassAxis in the same order. Only Enable and
        /// PositionOffset have setters, in both places.
        /// </summary>
        [DispId(0x68030101)] public virtual extern bool Enable { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030102)] public virtual extern bool AtTarget { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x68030103)] public virtual extern double PositionActual { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x68030104)] public virtual extern double PositionOffset { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030105)] public virtual extern AxisControlTypes ControlType { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: ComAliasName("BribeDor.AxisControlTypes")] get; }
        [DispId(0x68030106)] public virtual extern ClassAxisConnection Connection { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030107)] public virtual extern ClassErrorItem ErrorStatus { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    }
    public partial class ClassAxisConnectionClass
    {
        /// <summary>
        /// On the connection, Enable and Disable are methods, while the axis's Enable above is a
        /// property, so they are called differently.
        /// </summary>
        [DispId(0x68030101)] public virtual extern int MasterChn { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
    }
    public partial class ClassMotionClass
    {
        /// <summary>
        /// The motion class has its own MotionEvent with its own handler type, separate from the
        /// controller class's MotionEvent.
        /// </summary>
        [method: MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] public virtual extern event __ClassMotion_MotionEventEventHandler MotionEvent;
        [DispId(0x68030101)] public virtual extern double Speed { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030102)] public virtual extern double Acceleration { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030103)] public virtual extern double BlendParameter { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030104)] public virtual extern BlendModeTypes BlendMode { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: ComAliasName("BribeDor.BlendModeTypes")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030105)] public virtual extern bool Active { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x68030106)] public virtual extern ClassMotionItem QueueItem { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030107)] public virtual extern bool Feedhold { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030108)] public virtual extern bool Ready { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x68030109)] public virtual extern double SpeedJog { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x6803010A)] public virtual extern double SpeedMax { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x6803010B)] public virtual extern double AccelerationMax { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x6803010C)] public virtual extern int SpeedOverride { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        /// <summary>
        /// The parameter list and its attributes repeat the interface declaration one for one. A
        /// parameter changed in only one of the two stops the class member matching the interface
        /// member.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x6003010D)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")] public virtual extern ControllerErrorCodes RotaryTableMove([In] short Handle, [In, ComAliasName("BribeDor.RotaryTableMoveTypes")] RotaryTableMoveTypes MoveType, [In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In] double target, [In] int NumTurns, [In] bool MoveComplete);
    }
    public partial class ClassProbeHeadControllerClass
    {
        /// <summary>
        /// The probe head class has its own ProbeHeadControllerEvent, separate from the controller
        /// class's event of the same name, with a different handler type.
        /// </summary>
        [method: MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] public virtual extern event __ClassProbeHeadController_ProbeHeadControllerEventEventHandler ProbeHeadControllerEvent;
        [DispId(0x68030101)] public virtual extern double AAngle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x68030102)] public virtual extern double BAngle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x68030103)] public virtual extern bool Active { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x68030104)] public virtual extern bool AutoMode { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x68030105)] public virtual extern bool InOperation { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x68030106)] public virtual extern bool InUse { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030107)] public virtual extern bool Installed { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x68030108)] public virtual extern ClassProbeHeadControllerItem QueueItem { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    }
    public partial class ClassRotaryTableClass
    {
        /// <summary>
        /// Rotary table class members mirror the interface part in the same order, with setters on
        /// the same seven properties.
        /// </summary>
        [DispId(0x68030101)] public virtual extern bool InUse { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030102)] public virtual extern bool Enable { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030103)] public virtual extern bool Active { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x68030104)] public virtual extern bool Homed { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x68030105)] public virtual extern bool Feedhold { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030106)] public virtual extern bool Installed { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x68030107)] public virtual extern short Chn { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x68030108)] public virtual extern string Name { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x68030109)] public virtual extern double Speed { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x6803010A)] public virtual extern double Acceleration { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x6803010B)] public virtual extern double PositionProbe { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x6803010C)] public virtual extern double PositionActual { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x6803010D)] public virtual extern double PositionModel { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x6803010E)] public virtual extern double PositionOffset { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x6803010F)] public virtual extern int SpeedOverride { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030110)] public virtual extern ClassRotaryTableErrorItem ErrorQueueItem { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    }
    public partial class ClassScannerClass
    {
        /// <summary>
        /// As on the interface, the scanner's three methods come before its properties, which keeps
        /// the member order of class and interface aligned.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60030101)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")] public virtual extern ControllerErrorCodes ScanOnCurve([In] short Handle, [In, ComAliasName("BribeDor.ScanDataIntervalTypes")] ScanDataIntervalTypes IntervalType, [In] double Interval, [In] double x, [In] double y, [In] double z, [In] double Speed, [In] double iend, [In] double jend, [In] double kend, [In] bool MoveComplete);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60030102)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")] public virtual extern ControllerErrorCodes ScanOnCurveRotaryTable([In] short Handle, [In, ComAliasName("BribeDor.ScanDataIntervalTypes")] ScanDataIntervalTypes IntervalType, [In] double Interval, [In] double x, [In] double y, [In] double z, [In] double r, [In] double Speed, [In] double iend, [In] double jend, [In] double kend, [In] bool MoveComplete);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60030103)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")] public virtual extern ControllerErrorCodes MakeContactVectorEx([In] short Handle, [In, ComAliasName("BribeDor.ScanContactTypes")] ScanContactTypes ContactType, [In] double x, [In] double y, [In] double z, [In] double iv, [In] double jv, [In] double kv, [In] double ip, [In] double jp, [In] double kp, [In] bool TakePoint, [In] bool MoveComplete);
        [DispId(0x68030104)] public virtual extern ClassScanItem QueueItem { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030105)] public virtual extern ScanDataCollectionTypes ScanDataCollectionType { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: ComAliasName("BribeDor.ScanDataCollectionTypes")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030106)] public virtual extern ScanProbeTypes ScanProbeType { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: ComAliasName("BribeDor.ScanProbeTypes")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030107)] public virtual extern ScanTimeIntervalUnitTypes ScanTimeIntervalUnits { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: ComAliasName("BribeDor.ScanTimeIntervalUnitTypes")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030108)] public virtual extern bool ScanManual { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030109)] public virtual extern string SelectedCalibrationFile { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
    }
    public partial class ClassUserDisplayClass
    {
        /// <summary>
        /// The user display's Position is a ClassPoint wrapper, read the same way as the
        /// controller's positions.
        /// </summary>
        [DispId(0x68030101)] public virtual extern ClassPoint Position { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    }
    public partial class ClassVectorClass
    {
        /// <summary>
        /// Each component is a separate COM call, so setting all six costs six setter calls, and
        /// reading Length costs one more.
        /// </summary>
        [DispId(0x68030101)] public virtual extern double x { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030102)] public virtual extern double y { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030103)] public virtual extern double z { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030104)] public virtual extern double i { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030105)] public virtual extern double j { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030106)] public virtual extern double k { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030107)] public virtual extern double Length { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
    }
    public partial class ClassIOClass
    {
        /// <summary>
        /// Subscribing here and to the controller class's IOEvent are separate subscriptions on
        /// separate objects with different handler types.
        /// </summary>
        [method: MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] public virtual extern event __ClassIO_IOEventEventHandler IOEvent;
        /// <summary>
        /// The class twin of the interface's get_NumIOSystemDigitalInputs, with the same [In] and
        /// alias on IOSystem.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x68030101)]
        public virtual extern short get_NumIOSystemDigitalInputs([In, ComAliasName("BribeDor.IOSystemTypes")] IOSystemTypes IOSystem);
    }
}
