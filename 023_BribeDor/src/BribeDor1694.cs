/*
 * Declares managed views of COM interfaces for a rotary table, a scanner, a user display, a vector
 * and a camera callback, so managed code can call the COM objects through them. The four
 * single-underscore interfaces have no InterfaceType attribute, so they default to dual, and
 * early-bound calls go through vtable slots in declaration order. __ClassCamera is IDispatch-only,
 * so calls reach it by DispId through Invoke and its member order does not matter. The runtime
 * supplies every method body. Most methods return a device error-code enum, while a failing
 * HRESULT from any non-PreserveSig method is thrown as an exception instead.
 */
namespace BribeDor
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [      ComImport, Guid("CAB13295-270E-4CBA-9B76-A33CE599AFFD"), TypeLibType(4288)]
    public partial interface _ClassRotaryTable
    {
        /// <summary>
        /// The error code comes back as the COM retval, but a COM-level failure throws rather than
        /// returning a code, so callers must handle both channels. ComAliasName only records the
        /// type-library alias; the value crosses as the enum's underlying value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030017)]
        [return: ComAliasName("BribeDor.RotaryTableErrorCodes")]
        RotaryTableErrorCodes MoveJogPos([In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode);
        /// <summary>
        /// Has the same signature as MoveJogPos. Swapping their declaration order would still
        /// compile but would silently invoke the other vtable slot, so it would not fail.
        /// </summary>
        [DispId(0x60030018), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: ComAliasName("BribeDor.RotaryTableErrorCodes")]
        RotaryTableErrorCodes MoveJogNeg([In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode);
        /// <summary>
        /// Takes no arguments. As with the move calls, its outcome arrives only as a
        /// RotaryTableErrorCodes value unless the call itself fails.
        /// </summary>
        [DispId(0x60030019), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: ComAliasName("BribeDor.RotaryTableErrorCodes")]
        RotaryTableErrorCodes MoveStop();
        [DispId(0x6003001a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: ComAliasName("BribeDor.RotaryTableErrorCodes")]
        RotaryTableErrorCodes MoveDatum([In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode);
        /// <summary>
        /// All four inputs pass by value. NumTurns is a 16-bit short, so an int turn count must be
        /// narrowed explicitly by the caller, and anything outside -32768 to 32767 cannot be
        /// expressed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001b)]
        [return: ComAliasName("BribeDor.RotaryTableErrorCodes")]
        RotaryTableErrorCodes MoveTarget([In, ComAliasName("BribeDor.RotaryTableMoveTypes")] RotaryTableMoveTypes MoveMode, [In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In] double target, [In] short NumTurns);
        /// <summary>
        /// The marshaller converts the returned BSTR to a managed string and frees the native copy.
        /// The DispId must match the type library for late-bound callers even though vtable calls
        /// ignore it.
        /// </summary>
        [DispId(0x60030014), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string ErrorText([In, ComAliasName("BribeDor.RotaryTableErrorCodes")] RotaryTableErrorCodes ErrNum);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001d)]
        [return: ComAliasName("BribeDor.RotaryTableErrorCodes")]
        RotaryTableErrorCodes Reset();
    }

    [      ComImport, Guid("2B7BCA8F-B0B9-461B-B868-1AA1219308CA"), TypeLibType(4288)]
    public partial interface _ClassScanner
    {
        /// <summary>
        /// Both strings are marshalled as BSTRs that exist only for the call. Path and file name
        /// travel as separate arguments, and nothing here joins them.
        /// </summary>
        [DispId(0x60030013), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes SelectCalibration([In, MarshalAs(UnmanagedType.BStr)] string CalibrationFilePath, [In, MarshalAs(UnmanagedType.BStr)] string CalibrationFileName);
        /// <summary>
        /// Takes twelve arguments by value: a short Handle, two BSTRs, then nine doubles. The
        /// approach and stem directions travel as separate i, j, k components, so position alone
        /// keeps them apart, and a transposition still compiles.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030014)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes ScanCalibrate([In] short Handle, [In, MarshalAs(UnmanagedType.BStr)] string CalibrationFilePath, [In, MarshalAs(UnmanagedType.BStr)] string CalibrationFileName, [In] double ProbeTipDiam, [In] double CalibrationTipDiam, [In] double ivApproach, [In] double jvApproach, [In] double kvApproach, [In] double ivStem, [In] double jvStem, [In] double kvStem, [In] double StemDiam);
        /// <summary>
        /// The returned interface pointer is wrapped in a runtime callable wrapper typed as
        /// ClassScanItemArray. That wrapper keeps a reference on the COM object until it is
        /// released or collected.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030008)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ClassScanItemArray QueueItemArray();
        /// <summary>
        /// A bool parameter on a COM interface marshals as VARIANT_BOOL by default, so MoveComplete
        /// = true crosses as -1, not 1.
        /// </summary>
        [DispId(0x60030009), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes MakeContactVector([In] short Handle, [In, ComAliasName("BribeDor.ScanContactTypes")] ScanContactTypes ContactType, [In] double x, [In] double y, [In] double z, [In] double iv, [In] double jv, [In] double kv, [In] bool MoveComplete);
        [DispId(0x6003000a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes BreakContactVector([In] short Handle, [In] double iv, [In] double jv, [In] double kv, [In] bool MoveComplete);
        [DispId(0x6003000b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes ScanLinear([In] short Handle, [In, ComAliasName("BribeDor.ScanDataIntervalTypes")] ScanDataIntervalTypes IntervalType, [In] double Interval, [In] double x, [In] double y, [In] double z, [In] bool MoveComplete);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000c)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes ScanCircularPlane([In] short Handle, [In, ComAliasName("BribeDor.ScanDataIntervalTypes")] ScanDataIntervalTypes IntervalType, [In] double Interval, [In] double angle, [In] double pitch, [In] double centrex, [In] double centrey, [In] double centrez, [In] double iv, [In] double jv, [In] double kv, [In] bool MoveComplete);
        /// <summary>
        /// Takes sixteen arguments, including a run of six end doubles (xend to kend). Call sites
        /// need checking against this exact order, because a swap compiles silently.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030024)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        ControllerErrorCodes ScanUnknownPlane([In] short Handle, [In, ComAliasName("BribeDor.ScanDataIntervalTypes")] ScanDataIntervalTypes IntervalType, [In] double Interval, [In] double x, [In] double y, [In] double z, [In, ComAliasName("BribeDor.ScanUnknownEndTypes")] ScanUnknownEndTypes EndType, [In] short n, [In] double diameter, [In] double xend, [In] double yend, [In] double zend, [In] double iend, [In] double jend, [In] double kend, [In] bool MoveComplete);
    }

    [      ComImport, Guid("9F6D8353-B995-4EAA-9627-9EEF47375CDF"), TypeLibType(4288)]
    public partial interface _ClassUserDisplay
    {
        /// <summary>
        /// Returns bool rather than an error-code enum, so a false result carries no reason code.
        /// </summary>
        [DispId(0x60030002), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool SetPosition([In] double x, [In] double y, [In] double z);
    }

    [      ComImport, TypeLibType(4288), Guid("D0C468EF-BD4A-4FEB-A1AF-D15A5C6880DB")]
    public partial interface _ClassVector
    {
        /// <summary>
        /// Returns void, so any failure can surface only as an exception raised from the HRESULT.
        /// </summary>
        [DispId(0x60030005), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Normalise();
        [DispId(0x60030006), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Invert();
    }

    /// <summary>
    /// An implementer receives CameraEvent through IDispatch::Invoke keyed by DispId 1, so changing
    /// that DispId breaks delivery while reordering members does not.
    /// </summary>
    [      ComImport, Guid("961933EA-F365-4895-9EA7-45C112D6D9A2"), TypeLibType(4240), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface __ClassCamera
    {
        /// <summary>
        /// PreserveSig keeps the void signature as written instead of reading a hidden HRESULT
        /// retval, so the handler has no result to report back.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
        void CameraEvent([In, MarshalAs(UnmanagedType.Interface)] ClassCameraItem CameraItem);
    }
}
