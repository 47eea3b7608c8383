namespace BribeDor
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    // Interop types that the interop and its callers use but no file of the first commit defines,
    // written in the interop's own style: coclass interfaces (tlbimp names the coclass's default
    // interface after the coclass), the event interfaces that bind the event providers, and the
    // item, point and vector interfaces the controller hands out. Members added to the default
    // interfaces (_ClassController …) sit in Interop.BribeDor.Members.cs.

    [ComImport, Guid("3EAAE3CB-6903-4943-937E-687620497D87"), CoClass(typeof(ClassControllerClass))]
    public interface ClassController : _ClassController, __ClassController_Event { }

    [ComImport, Guid("DAA25A19-7710-442D-A8C5-E3BC3B9D7CD1"), CoClass(typeof(ClassAxisClass))]
    public interface ClassAxis : _ClassAxis { }

    [ComImport, Guid("56851DEC-AB4D-4BF2-A6F8-141F71E459D6"), CoClass(typeof(ClassAxisConnectionClass))]
    public interface ClassAxisConnection : _ClassAxisConnection { }

    [ComImport, Guid("961BD502-3980-4D16-B812-53FF445A3B71"), CoClass(typeof(ClassCoordinateSystemClass))]
    public interface ClassCoordinateSystem : _ClassCoordinateSystem { }

    [ComImport, Guid("172023FF-FB25-4E1D-804E-E70D37875A22"), CoClass(typeof(ClassErrorMapClass))]
    public interface ClassErrorMap : _ClassErrorMap { }

    [ComImport, Guid("ED0C8F45-54B0-4C1F-82C9-A22058106EDE"), CoClass(typeof(ClassIOClass))]
    public interface ClassIO : _ClassIO, __ClassIO_Event { }

    [ComImport, Guid("F921754F-5ED9-42DA-B77E-A08CBDBA1920"), CoClass(typeof(ClassMotionClass))]
    public interface ClassMotion : _ClassMotion, __ClassMotion_Event { }

    [ComImport, Guid("20BE4FFE-4601-4A77-BAD5-3104D966D39A"), CoClass(typeof(ClassMultiAxisClass))]
    public interface ClassMultiAxis : _ClassMultiAxis { }

    [ComImport, Guid("DF343A84-EA6D-4C6B-A086-5F9C718B9924"), CoClass(typeof(ClassProbeHeadControllerClass))]
    public interface ClassProbeHeadController : _ClassProbeHeadController, __ClassProbeHeadController_Event { }

    [ComImport, Guid("CAB13295-270E-4CBA-9B76-A33CE599AFFD"), CoClass(typeof(ClassRotaryTableClass))]
    public interface ClassRotaryTable : _ClassRotaryTable { }

    [ComImport, Guid("2B7BCA8F-B0B9-461B-B868-1AA1219308CA"), CoClass(typeof(ClassScannerClass))]
    public interface ClassScanner : _ClassScanner { }

    [ComImport, Guid("9F6D8353-B995-4EAA-9627-9EEF47375CDF"), CoClass(typeof(ClassUserDisplayClass))]
    public interface ClassUserDisplay : _ClassUserDisplay { }

    [ComImport, Guid("D0C468EF-BD4A-4FEB-A1AF-D15A5C6880DB"), CoClass(typeof(ClassVectorClass))]
    public interface ClassVector : _ClassVector { }

    [ComImport, Guid("F69F86C5-D430-4952-94D7-D8723D905C66"), CoClass(typeof(ClassPointClass))]
    public interface ClassPoint : _ClassPoint { }

    [ComImport, Guid("F69F86C5-D430-4952-94D7-D8723D905C66"), TypeLibType(4288)]
    public interface _ClassPoint
    {
        [DispId(0x68030001)] double x { get; set; }
        [DispId(0x68030002)] double y { get; set; }
        [DispId(0x68030003)] double z { get; set; }
        [DispId(0x68030004)] double s { get; set; }
        [DispId(0x68030005)] double get_Value([In] short Index);
        [DispId(0x68030005)] void set_Value([In] short Index, [In] double pVal);
    }

    [ComImport, ClassInterface(ClassInterfaceType.None), Guid("455111FC-A9D1-4EFE-91D4-9D6EA868C57B"), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class ClassPointClass : _ClassPoint, ClassPoint
    {
        [DispId(0x68030001)] public virtual extern double x { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030002)] public virtual extern double y { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030003)] public virtual extern double z { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [DispId(0x68030004)] public virtual extern double s { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x68030005)]
        public virtual extern double get_Value([In] short Index);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x68030005)]
        public virtual extern void set_Value([In] short Index, [In] double pVal);
    }

    [ComImport, Guid("301F6133-B3E7-4A66-BB3B-84B3B8289C23"), CoClass(typeof(ClassVersionInfoClass))]
    public interface ClassVersionInfo : _ClassVersionInfo { }

    [ComImport, Guid("301F6133-B3E7-4A66-BB3B-84B3B8289C23"), TypeLibType(4288)]
    public interface _ClassVersionInfo
    {
        [DispId(0x68030001)] VelbetorVersionCheckTypes MinimumVersion { get; set; }
    }

    [ComImport, ClassInterface(ClassInterfaceType.None), Guid("85831A82-09D8-42F8-BBA6-566985EB068F"), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class ClassVersionInfoClass : _ClassVersionInfo, ClassVersionInfo
    {
        [DispId(0x68030001)] public virtual extern VelbetorVersionCheckTypes MinimumVersion { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }
    }

    // Objects the controller hands out (no coclass of their own in the type library).
    [ComImport, Guid("5E4084B2-95D6-49A4-8C90-11CC90CD94D1"), TypeLibType(4288)]
    public interface ClassProbe
    {
        [DispId(0x68030001)] bool Enable { get; set; }
        [DispId(0x68030002)] double SpeedSearch { get; set; }
        [DispId(0x68030003)] double SpeedBackoff { get; set; }
        [DispId(0x68030004)] double SpeedScan { get; set; }
        [DispId(0x68030005)] double AccelerationSearch { get; set; }
        [DispId(0x68030006)] double AccelerationScan { get; set; }
        [DispId(0x68030007)] double DistanceApproach { get; set; }
        [DispId(0x68030008)] double DistanceSearch { get; set; }
        [DispId(0x68030009)] double DistanceBackoff { get; set; }
        [DispId(0x6803000A)] ClassPoint Offset { [return: MarshalAs(UnmanagedType.Interface)] get; [param: MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x6803000B)] bool Deflected { get; }
        [DispId(0x6803000C)] ClassProbeItem QueueItem { [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x6803000D)] ClassProbeItem ProbeItem { [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x6803000E)] bool BeepDisable { get; set; }
        [DispId(0x6803000F)] double MakeContactTolerance { get; set; }
    }

    [ComImport, Guid("F76F7A6E-59E3-43DC-B3B9-176F47ADF4C9"), TypeLibType(4288)]
    public interface ClassJoystick
    {
        [DispId(0x68030001)] bool Enable { get; set; }
        [DispId(0x68030002)] double Speed { get; set; }
        [DispId(0x68030003)] ClassJoystickItem QueueItem { [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030004)] [return: MarshalAs(UnmanagedType.Interface)] ClassJoystickAxis get_JoyAxisArray([In] short Index);
    }

    [ComImport, Guid("F3AADF85-A8E7-4222-8D6C-45406B04A89D"), TypeLibType(4288)]
    public interface ClassJoystickAxis
    {
        [DispId(0x68030001)] bool Locked { get; set; }
    }

    // Queue and event items.
    [ComImport, Guid("1624407E-3984-4B66-8260-BAD3A649634B"), TypeLibType(4288)]
    public interface ClassErrorItem
    {
        [DispId(0x68030001)] ControllerErrorCodes ErrCode { get; }
        [DispId(0x68030002)] string ErrStr { [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x68030003)] ControllerErrorTypes ErrType { get; }
        [DispId(0x68030004)] short Handle { get; }
        [DispId(0x68030005)] short AxisIndex { get; }
    }

    [ComImport, Guid("98BF9337-73D4-4F21-9D35-EBA49F61E783"), TypeLibType(4288)]
    public interface ClassMotionItem
    {
        [DispId(0x68030001)] MotionEventTypes EventType { get; }
        [DispId(0x68030002)] short Handle { get; }
    }

    [ComImport, Guid("3448D90A-1910-4B83-95E5-0DDB7AD45193"), TypeLibType(4288)]
    public interface ClassProbeItem
    {
        [DispId(0x68030001)] ProbeEventTypes EventType { get; }
        [DispId(0x68030002)] short Handle { get; }
        [DispId(0x68030003)] ClassPoint Point { [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030004)] ClassPoint Vector { [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    [ComImport, Guid("9FB38F96-D2DE-46E6-8D87-A8CBF068BCCB"), TypeLibType(4288)]
    public interface ClassJoystickItem
    {
        [DispId(0x68030001)] JoystickEventTypes EventType { get; }
        [DispId(0x68030002)] short Value { get; }
    }

    [ComImport, Guid("F1DC3A90-AAB2-4761-9A47-B91F687859BF"), TypeLibType(4288)]
    public interface ClassIOItem
    {
        [DispId(0x68030001)] short InputNum { get; }
        [DispId(0x68030002)] bool InputState { get; }
    }

    [ComImport, Guid("0BB5648F-3122-4D75-A8BD-435D2B1AAFC5"), TypeLibType(4288)]
    public interface ClassProbeHeadControllerItem
    {
        [DispId(0x68030001)] ProbeHeadControllerEventTypes EventType { get; }
        [DispId(0x68030002)] ProbeHeadControllerMoveTypes MoveType { get; }
        [DispId(0x68030003)] ClassProbeHeadControllerErrorItem ErrorItem { [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    [ComImport, Guid("7A2C7D05-D6FE-4D55-AA5A-D09358239DAD"), TypeLibType(4288)]
    public interface ClassProbeHeadControllerErrorItem
    {
        [DispId(0x68030001)] ProbeHeadControllerErrorCodes ErrCode { get; }
        [DispId(0x68030002)] string ErrStr { [return: MarshalAs(UnmanagedType.BStr)] get; }
    }

    [ComImport, Guid("3EA30FA6-D2BA-40F8-B8B1-7611A1AEDC47"), TypeLibType(4288)]
    public interface ClassCameraItem
    {
        [DispId(0x68030001)] CameraEventTypes EventType { get; }
    }

    [ComImport, Guid("E1CB5800-35E4-49F4-A571-A1ED843495DF"), TypeLibType(4288)]
    public interface ClassRotaryTableErrorItem
    {
        [DispId(0x68030001)] RotaryTableErrorCodes ErrCode { get; }
    }

    [ComImport, Guid("C1665349-98FA-46D7-9600-B960E0996394"), TypeLibType(4288)]
    public interface ClassScanItem
    {
        [DispId(0x68030001)] ScanEventTypes EventType { get; }
        [DispId(0x68030002)] int ItemCount { get; }
        [DispId(0x68030003)] double TimeStamp { get; }
        [DispId(0x68030004)] ClassPoint FilteredActualPosition { [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030005)] ClassPoint FilteredProbeDeflection { [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030006)] ClassVector Normal { [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    [ComImport, Guid("8756B622-14A5-4015-AA64-E353DF576B76"), TypeLibType(4288)]
    public interface ClassScanItemArray
    {
        [DispId(0x68030001)] int NumItems { get; }
        [DispId(0)] ClassScanItem this[int Index] { [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    // The tool changer (015): the tools the controller knows, the racks and their ports.
    [ComImport, Guid("54DA4648-2D04-4561-B2AA-33CDADE7A4E9"), TypeLibType(4288)]
    public interface ClassTools
    {
        [DispId(0x60030001)] [return: MarshalAs(UnmanagedType.Interface)] ClassTool CurrentTool();
        [DispId(0)] ClassTool this[int Index] { [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x68030002)] string CurrentComponentList { [return: MarshalAs(UnmanagedType.BStr)] get; [param: MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x60030003)] ControllerErrorCodes ChangeTool([In, MarshalAs(UnmanagedType.BStr)] string Name, [In] short Handle);
        [DispId(0x60030004)] ControllerErrorCodes StoreCurrentInPorts([In] short Handle);
        [DispId(0x60030005)] ControllerErrorCodes LoadPortOnToCurrent([In] int Rack, [In] int Port, [In] short Handle);
    }

    [ComImport, Guid("CFBAEE93-B41D-499F-8C04-85ACBCD8AC2A"), TypeLibType(4288)]
    public interface ClassTool
    {
        [DispId(0x68030001)] string FriendlyName { [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x68030002)] string ComponentList { [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x60030003)] ControllerErrorCodes Store([In] short Handle);
    }

    [ComImport, Guid("E3FE79AA-FC80-455B-A26D-3C305E6E6B26"), TypeLibType(4288)]
    public interface ClassRacks
    {
        [DispId(0x68030001)] int RackCount { get; }
        [DispId(0)] ClassRack this[int Index] { [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    [ComImport, Guid("DC9E5A33-5785-41D3-906F-1E92E1B53B25"), TypeLibType(4288)]
    public interface ClassRack
    {
        [DispId(0x68030001)] int NumPorts { get; }
        [DispId(0)] ClassPort this[int Index] { [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    [ComImport, Guid("7E2BE378-4347-4654-A0FF-E964DB60CFE5"), TypeLibType(4288)]
    public interface ClassPort
    {
        [DispId(0x68030001)] string Contents { [return: MarshalAs(UnmanagedType.BStr)] get; }
    }

    // Event interfaces: each binds a source interface to the event provider that advises it. The
    // Guid lets Mono reach the object behind a coclass for the event accessors (it has no
    // ComEventInterface support of its own; the COM server stand-in runs the provider).
    [ComEventInterface(typeof(__ClassController), typeof(__ClassController_EventProvider)), ComVisible(false), TypeLibType(16), Guid("7770BB86-F9E5-44F1-B7DE-CA2E0A46ADBD")]
    public interface __ClassController_Event
    {
        event __ClassController_ErrorEventEventHandler ErrorEvent;
        event __ClassController_ProbeEventEventHandler ProbeEvent;
        event __ClassController_MotionEventEventHandler MotionEvent;
        event __ClassController_JoystickEventEventHandler JoystickEvent;
        event __ClassController_IOEventEventHandler IOEvent;
        event __ClassController_UpdatePositionEventHandler UpdatePosition;
        event __ClassController_ResetEventEventHandler ResetEvent;
        event __ClassController_ProbeHeadControllerEventEventHandler ProbeHeadControllerEvent;
        event __ClassController_CameraEventEventHandler CameraEvent;
    }

    [ComEventInterface(typeof(__ClassIO), typeof(__ClassIO_EventProvider)), ComVisible(false), TypeLibType(16), Guid("83C330AD-54FA-4DBC-B7A3-B0177EF2AA4A")]
    public interface __ClassIO_Event { event __ClassIO_IOEventEventHandler IOEvent; }

    [ComEventInterface(typeof(__ClassMotion), typeof(__ClassMotion_EventProvider)), ComVisible(false), TypeLibType(16), Guid("407D2209-2A96-4F39-84B1-53FE8DDD97B8")]
    public interface __ClassMotion_Event { event __ClassMotion_MotionEventEventHandler MotionEvent; }

    [ComEventInterface(typeof(__ClassProbe), typeof(__ClassProbe_EventProvider)), ComVisible(false), TypeLibType(16), Guid("D756C55D-1427-409B-A312-6F66329A4FC7")]
    public interface __ClassProbe_Event { event __ClassProbe_ProbeEventEventHandler ProbeEvent; }

    [ComEventInterface(typeof(__ClassJoystick), typeof(__ClassJoystick_EventProvider)), ComVisible(false), TypeLibType(16), Guid("973ED822-D5BB-441A-A7E8-A31826FA927E")]
    public interface __ClassJoystick_Event { event __ClassJoystick_JoystickEventEventHandler JoystickEvent; }

    [ComEventInterface(typeof(__ClassProbeHeadController), typeof(__ClassProbeHeadController_EventProvider)), ComVisible(false), TypeLibType(16), Guid("3E4EA958-9B51-485A-A752-7B8F9797210A")]
    public interface __ClassProbeHeadController_Event { event __ClassProbeHeadController_ProbeHeadControllerEventEventHandler ProbeHeadControllerEvent; }

    [ComEventInterface(typeof(__ClassCamera), typeof(__ClassCamera_EventProvider)), ComVisible(false), TypeLibType(16), Guid("611983F3-D57B-451A-A401-A5437F50F1AF")]
    public interface __ClassCamera_Event { event __ClassCamera_CameraEventEventHandler CameraEvent; }

    // The source interface of the former ActiveX control; its event provider has no events.
    [ComImport, Guid("2F9C6179-1AB5-4E1E-B2DE-810AF97FCDF3"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(0x1000)]
    public interface _DBribeDorEvents { }

    [ComEventInterface(typeof(_DBribeDorEvents), typeof(_DBribeDorEvents_EventProvider)), ComVisible(false), TypeLibType(16)]
    public interface _DBribeDorEvents_Event { }

    // The providers' add_X/remove_X methods implement the event interfaces (C# cannot let plain
    // methods implement an interface event, CS0470).
    internal sealed partial class __ClassController_EventProvider
    {
        event __ClassController_ErrorEventEventHandler __ClassController_Event.ErrorEvent { add { add_ErrorEvent(value); } remove { remove_ErrorEvent(value); } }
        event __ClassController_ProbeEventEventHandler __ClassController_Event.ProbeEvent { add { add_ProbeEvent(value); } remove { remove_ProbeEvent(value); } }
        event __ClassController_MotionEventEventHandler __ClassController_Event.MotionEvent { add { add_MotionEvent(value); } remove { remove_MotionEvent(value); } }
        event __ClassController_JoystickEventEventHandler __ClassController_Event.JoystickEvent { add { add_JoystickEvent(value); } remove { remove_JoystickEvent(value); } }
        event __ClassController_IOEventEventHandler __ClassController_Event.IOEvent { add { add_IOEvent(value); } remove { remove_IOEvent(value); } }
        event __ClassController_UpdatePositionEventHandler __ClassController_Event.UpdatePosition { add { add_UpdatePosition(value); } remove { remove_UpdatePosition(value); } }
        event __ClassController_ResetEventEventHandler __ClassController_Event.ResetEvent { add { add_ResetEvent(value); } remove { remove_ResetEvent(value); } }
        event __ClassController_ProbeHeadControllerEventEventHandler __ClassController_Event.ProbeHeadControllerEvent { add { add_ProbeHeadControllerEvent(value); } remove { remove_ProbeHeadControllerEvent(value); } }
        event __ClassController_CameraEventEventHandler __ClassController_Event.CameraEvent { add { add_CameraEvent(value); } remove { remove_CameraEvent(value); } }
    }
    internal sealed partial class __ClassIO_EventProvider
    {
        event __ClassIO_IOEventEventHandler __ClassIO_Event.IOEvent { add { add_IOEvent(value); } remove { remove_IOEvent(value); } }
    }
    internal sealed partial class __ClassMotion_EventProvider
    {
        event __ClassMotion_MotionEventEventHandler __ClassMotion_Event.MotionEvent { add { add_MotionEvent(value); } remove { remove_MotionEvent(value); } }
    }
    internal sealed partial class __ClassProbe_EventProvider
    {
        event __ClassProbe_ProbeEventEventHandler __ClassProbe_Event.ProbeEvent { add { add_ProbeEvent(value); } remove { remove_ProbeEvent(value); } }
    }
    internal sealed partial class __ClassJoystick_EventProvider
    {
        event __ClassJoystick_JoystickEventEventHandler __ClassJoystick_Event.JoystickEvent { add { add_JoystickEvent(value); } remove { remove_JoystickEvent(value); } }
    }
    internal sealed partial class __ClassProbeHeadController_EventProvider
    {
        event __ClassProbeHeadController_ProbeHeadControllerEventEventHandler __ClassProbeHeadController_Event.ProbeHeadControllerEvent { add { add_ProbeHeadControllerEvent(value); } remove { remove_ProbeHeadControllerEvent(value); } }
    }
    internal sealed partial class __ClassCamera_EventProvider
    {
        event __ClassCamera_CameraEventEventHandler __ClassCamera_Event.CameraEvent { add { add_CameraEvent(value); } remove { remove_CameraEvent(value); } }
    }
}
