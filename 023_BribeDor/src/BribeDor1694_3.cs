/*
 * Declares IDispatch-only callback interfaces for probe and controller events, a delegate matching
 * the probe callback, and a set of enums with explicit numeric values. Because the interfaces are
 * IDispatch-only, each callback is matched by its DispId through Invoke, not by declaration order.
 * __ClassController gathers nine callbacks. Two of them have the same names and parameter types as
 * __ClassProbe.ProbeEvent and __ClassCamera.CameraEvent but use different DispIds. Every enum
 * member has an explicit value, so listing order carries no meaning, and the member holding 0 is
 * what a default-initialised variable holds.
 */
namespace BribeDor
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [      ComImport, TypeLibType(0x1000), Guid("983109B7-3A97-498B-9A2B-30A00C1DF65F"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface __ClassProbe
    {
        /// <summary>
        /// PreserveSig with a void return keeps any HRESULT out of the signature. The probe item
        /// arrives as a COM interface marshalled to ClassProbeItem.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
        void ProbeEvent([In, MarshalAs(UnmanagedType.Interface)] ClassProbeItem pItem);
    }

    /// <summary>
    /// The DispIds 1 to 9 are what a caller uses to reach these methods, so renumbering one routes
    /// its calls to a different method.
    /// </summary>
    [      ComImport, Guid("446C96BD-2E66-4525-9B8B-EAD064627BB2"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(0x1080)]
    public interface __ClassController
    {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
        void ErrorEvent([In, MarshalAs(UnmanagedType.Interface)] ClassErrorItem pError);
        /// <summary>
        /// Has the same name and parameter as __ClassProbe.ProbeEvent but uses DispId 2, not 1.
        /// DispIds are scoped to each interface, so the two declarations cannot be shared.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)]
        void ProbeEvent([In, MarshalAs(UnmanagedType.Interface)] ClassProbeItem pItem);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)]
        void MotionEvent([In, MarshalAs(UnmanagedType.Interface)] ClassMotionItem pItem);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)]
        void JoystickEvent([In, MarshalAs(UnmanagedType.Interface)] ClassJoystickItem pItem);
        [DispId(5), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void IOEvent([In, MarshalAs(UnmanagedType.Interface)] ClassIOItem pItem);
        /// <summary>
        /// Delivers a ClassPoint rather than an event item. Its matching delegate is
        /// __ClassController_UpdatePositionEventHandler.
        /// </summary>
        [DispId(6), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void UpdatePosition([In, MarshalAs(UnmanagedType.Interface)] ClassPoint pPos);
        /// <summary>
        /// This is the only callback here with no argument, which is why its delegate takes no
        /// parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)]
        void ResetEvent();
        [DispId(8), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ProbeHeadControllerEvent([In, MarshalAs(UnmanagedType.Interface)] ClassProbeHeadControllerItem pItem);
        /// <summary>
        /// Uses DispId 9 on this interface, whereas __ClassCamera uses 1 for the same signature.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(9)]
        void CameraEvent([In, MarshalAs(UnmanagedType.Interface)] ClassCameraItem CameraItem);
    }

    /// <summary>
    /// Its parameter list mirrors __ClassProbe.ProbeEvent, and ComVisible(false) keeps the delegate
    /// type out of COM exports.
    /// </summary>
    [      ComVisible(false)]
    public delegate void __ClassProbe_ProbeEventEventHandler([In, MarshalAs(UnmanagedType.Interface)] ClassProbeItem pItem);

    #region Enumerations
    /// <summary>
    /// Values run 0 to 2 and are assigned explicitly, so reordering the members in source changes
    /// no constant.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0001
    {
        ScanUnknownEndCylinderType = 2,
        ScanUnknownEndPlaneType = 1,
        ScanUnknownEndSphereType = 0
    }
    /// <summary>
    /// Values run 0 to 7, with NoProbeEventType at 0, but the members are not listed in numeric
    /// order; read the explicit values, not positions.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0002
    {
        NoProbeEventType = 0,
        ProbeBackoffProtectionType = 5,
        ProbeClosedType = 7,
        ProbeIllegalTouchType = 6,
        ProbeNotResetType = 3,
        ProbeNotTriggeredType = 2,
        ProbeProtectionType = 4,
        ProbeTriggeredType = 1
    }
    /// <summary>
    /// Holds three values, with NoMotionEventType at 0, just as the probe, joystick and probe-head
    /// event enums put their no-event member at 0.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0003
    {
        MotionCompleteType = 1,
        MotionFailureType = 2,
        NoMotionEventType = 0
    }
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0004
    {
        JoyAsciiKeyType = 4,
        JoyButtonActionType = 3,
        JoyButtonPressedType = 1,
        JoyPOVPressedType = 2,
        NoJoystickEventType = 0
    }
    /// <summary>
    /// ControllerManualMachineType is 0, so an unset field of this enum reads as that member.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0005
    {
        ControllerCNCMachineType = 1,
        ControllerJoystickMachineType = 2,
        ControllerManualMachineType = 0
    }
    /// <summary>
    /// ControllerSupplyOffType holds 0, so a default-initialised value of this enum reads as supply
    /// off, not as machine on.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0006
    {
        ControllerEmergencyStopType = 2,
        ControllerMachineFaultType = 1,
        ControllerMachineOffType = 3,
        ControllerMachineOnType = 4,
        ControllerSupplyOffType = 0
    }
    /// <summary>
    /// JoystickAxisControlNotUsedType is 0 and therefore the default.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0007
    {
        JoystickAxisControlNotUsedType = 0,
        JoystickAxisMotionControlType = 1,
        JoystickAxisThrottleControlType = 2
    }
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0008
    {
        NoProbeHeadControllerEventType = 0,
        ProbeHeadControllerAutoChangeType = 3,
        ProbeHeadControllerErrorType = 2,
        ProbeHeadControllerMoveCompleteType = 1
    }
    /// <summary>
    /// Values 3 and 4 are listed out of order: ProbeHeadControllerAutoMode is 3 and
    /// ProbeHeadControllerManualMode is 4.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0009
    {
        NoProbeHeadControllerMoveType = 0,
        ProbeHeadControllerManualABMoveType = 2,
        ProbeHeadControllerManualMode = 4,
        ProbeHeadControllerRotateABMoveType = 1,
        ProbeHeadControllerAutoMode = 3
    }
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0010
    {
        NoRotaryTableType = 0,
        RotaryTableServoAxisType = 1
    }
    /// <summary>
    /// RotaryTableMovePosType is 0, so an unset value selects it rather than
    /// RotaryTableMoveShortestType.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0011
    {
        RotaryTableMoveNegType = 1,
        RotaryTableMovePosType = 0,
        RotaryTableMoveShortestType = 2
    }
    /// <summary>
    /// Defines only two codes, yet a variable can still hold other numbers, since C# enums accept
    /// any value of their underlying type.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0012
    {
        NoRotaryTableError = 0,
        RotaryTableAxisInError = 1
    }
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0013
    {
        NoProbeHeadControllerType = 0,
        ProbeHeadControllerPHC10 = 1,
        ProbeHeadControllerPHC10e = 2,
        ProbeHeadControllerTesaStar50 = 3,
        ProbeHeadControllerTesaStar75 = 4
    }
    /// <summary>
    /// Fifteen codes cover 0 to 14 with no gaps, and NoProbeHeadControllerError is 0.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0014
    {
        CodeFOverloadError = 6,
        CodeOOverloadError = 4,
        CodeXOverloadError = 5,
        CommunicationError = 9,
        ComPortError = 11,
        DatumError = 7,
        InvalidAngleError = 2,
        InvalidCommandError = 3,
        NoProbeHeadControllerError = 0,
        ProbeHeadControllerBusy = 1,
        ProbeHeadControllerNotInOperation = 14,
        ProbeHeadControllerNotInUse = 13,
        ProbeHeadMissingError = 8,
        TimeOutError = 10,
        UpdateAnglesFailed = 12
    }
    /// <summary>
    /// Nine members cover 0 to 8, and UserDefinedDigitalIOType is the zero default.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0015
    {
        Velbetor002DigitalIOType = 2,
        Velbetor004AnalogOutputType = 3,
        Velbetor004AxisDigitalIOType = 4,
        Velbetor004AxisEventInputType = 6,
        Velbetor004BoardEventInputType = 5,
        Velbetor004DigitalIOType = 1,
        Velbetor004PICSIOType = 8,
        Velbetor004TTLIOType = 7,
        UserDefinedDigitalIOType = 0
    }
    /// <summary>
    /// Four members cover 0 to 3, and NoErrorCompensationType is the zero default.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0016
    {
        VelbetorCMMErrorCompensationFileType = 1,
        ExternalErrorCompensationActiveXDLL = 3,
        ExternalErrorCompensationDLL = 2,
        NoErrorCompensationType = 0
    }
    /// <summary>
    /// ServoAxisType is 0 and MeasurementAxisType is 1, so an unset value reads as servo.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0017
    {
        MeasurementAxisType = 1,
        ServoAxisType = 0
    }
    #endregion
}
