/*
 * Defines the integer codes and COM class wrappers that .NET code uses to talk to a COM type
 * library for a measuring machine controller, covering its probes, joysticks, probe heads, rotary
 * table and scanner. Each enum's numeric values are what cross the COM boundary, so the numbers
 * matter, not the order in which members are written. Many enums add alias members that reuse an
 * existing value, so sample code written with either name compiles to the same integer. The
 * partial, ComImport classes have no C# bodies: each extern method is implemented by the runtime,
 * which forwards the call to the COM object through the DispId on that method.
 */
namespace BribeDor
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Security;

    /// <summary>
    /// The Guid gives each enum its identity in the COM type library metadata. The zero value,
    /// motionNoError, is what an unset field of this type holds; cetErrTyepNone is the same zero
    /// under its sample-program spelling.
    /// </summary>
    [Guid("6C24D0F3-9BFA-11D6-AD8C-000102B71593")]
    public enum ControllerErrorTypes
    {
        /// <summary>
        /// Values are written out of numeric order, so compare against members rather than assuming
        /// that a larger number means a worse state.
        /// </summary>
        motionAxisEmergency = 1,
        motionAxisWarning = 2,
        motionNoError = 0,
        // The names the sample programs use for these values.
        cetErrTyepNone = motionNoError,
    }

    /// <summary>
    /// The default zero is ControllerManualMachineType, alias Manual. Powerstat is an alias of the
    /// joystick value 2, not a separate machine type.
    /// </summary>
    [Guid("6DC2CEE2-5228-45BE-B67A-0439BED38E27")]
    public enum ControllerMachineTypes
    {
        ControllerCNCMachineType = 1,
        ControllerJoystickMachineType = 2,
        ControllerManualMachineType = 0,
        // The names the sample programs use for these values.
        CNCMachine = ControllerCNCMachineType,
        Manual = ControllerManualMachineType,
        Powerstat = ControllerJoystickMachineType,
    }

    /// <summary>
    /// Values run from 0 to 4 without gaps, and an unset value reads as ControllerSupplyOffType.
    /// ControllerMachineOnType (4) is the only member in this enum with no sample-program alias.
    /// </summary>
    [Guid("F058E6B3-2218-4705-9D77-8321FFB1094B")]
    public enum ControllerPowerStatusTypes
    {
        ControllerEmergencyStopType = 2,
        ControllerMachineFaultType = 1,
        ControllerMachineOffType = 3,
        ControllerMachineOnType = 4,
        ControllerSupplyOffType = 0,
        // The names the sample programs use for these values.
        cttPwrStEmergencyStop = ControllerEmergencyStopType,
        cttPwrStMachineFaulted = ControllerMachineFaultType,
        cttPwrStMachineOff = ControllerMachineOffType,
        cttPwrStSupplyOff = ControllerSupplyOffType,
    }

    /// <summary>
    /// Values 0 to 7 are all used, once each. Zero means no datum cycle, so a field left at its
    /// default requests none.
    /// </summary>
    [Guid("43119130-188C-4396-B90D-58690722D2C0")]
    public enum DatumCycleTypes
    {
        DatumManuallyType = 5,
        DatumNoSwitchNegativeType = 4,
        DatumNoSwitchPositiveType = 3,
        DatumSwitchNegativeNoMarkerType = 7,
        DatumSwitchNegativeType = 2,
        DatumSwitchPositiveNoMarkerType = 6,
        DatumSwitchPositiveType = 1,
        NoDatumCycleType = 0
    }

    /// <summary>
    /// Only two values exist: 0 skips the check, and 0x11, which is 17, is shared by
    /// VelbetorCurrentVersionType and its alias.
    /// </summary>
    [Guid("B1A25DA8-2929-4F47-9B32-A27793543EBC")]
    public enum VelbetorVersionCheckTypes
    {
        VelbetorCurrentVersionType = 0x11,
        VelbetorNoCheckType = 0,
        // The names the sample programs use for these values.
        Tablet60WiFiNewVelbetorType = VelbetorCurrentVersionType,
    }

    [Guid("75B521EC-88CE-4703-A961-F99C71ABBECD")]
    public enum ErrorCompensationTypes
    {
        VelbetorCMMErrorCompensationFileType = 1,
        ExternalErrorCompensationActiveXDLL = 3,
        ExternalErrorCompensationDLL = 2,
        NoErrorCompensationType = 0
    }

    /// <summary>
    /// Values 0 to 8 are each used once by the primary names, and the default zero is the
    /// user-defined IO type.
    /// </summary>
    [Guid("47A4CC09-2682-43D3-A371-FA2D6D3A5C92")]
    public enum IOSystemTypes
    {
        Velbetor002DigitalIOType = 2,
        Velbetor004AnalogOutputType = 3,
        Velbetor004AxisDigitalIOType = 4,
        Velbetor004AxisEventInputType = 6,
        Velbetor004BoardEventInputType = 5,
        Velbetor004DigitalIOType = 1,
        Velbetor004PICSIOType = 8,
        Velbetor004TTLIOType = 7,
        UserDefinedDigitalIOType = 0,
        // The names the sample programs use for these values.
        Misc = Velbetor004DigitalIOType,
        ControllerIOSystemType = Velbetor004DigitalIOType,
    }

    [Guid("ADA0AD56-DC7B-44F3-A42E-2B955F35A867")]
    public enum JoystickAxisControlTypes
    {
        JoystickAxisControlNotUsedType = 0,
        JoystickAxisMotionControlType = 1,
        JoystickAxisThrottleControlType = 2
    }

    /// <summary>
    /// The 52 members cover every value from 0 to 51 (0x33) exactly once, mixing hex and decimal
    /// literals. A switch over this enum can therefore list each member as a case without a
    /// duplicate-label error.
    /// </summary>
    [Guid("6C793C0E-E687-4C43-B6A7-E566A9C80EEC")]
    public enum JoystickButtonActionTypes
    {
        JoystickAbortMoveType = 0x1c,
        JoystickCNCPointButtonType = 0x30,
        JoystickCNCPointClickButtonType = 0x31,
        JoystickClearAllLocksType = 5,
        JoystickClearAllReverseType = 14,
        JoystickDeadmanArmTimeoutButtonType = 0x33,
        JoystickDeadmanButtonType = 50,
        JoystickDeletePointType = 20,
        JoystickEnableAllDrivesType = 0x12,
        JoystickEnableType = 0x1b,
        JoystickFeedholdType = 6,
        JoystickMaxSpeedType = 0x1a,
        JoystickMidSpeedType = 0x19,
        JoystickMinSpeedType = 0x18,
        /// <summary>
        /// OEM buttons map to 37 plus the button number: OEMButton1 is 0x26 (38), OEMButton3 is
        /// written as 40, and OEMButton10 is 0x2f (47).
        /// </summary>
        JoystickOEMButton1Type = 0x26,
        JoystickOEMButton10Type = 0x2f,
        JoystickOEMButton2Type = 0x27,
        JoystickOEMButton3Type = 40,
        JoystickOEMButton4Type = 0x29,
        JoystickOEMButton5Type = 0x2a,
        JoystickOEMButton6Type = 0x2b,
        JoystickOEMButton7Type = 0x2c,
        JoystickOEMButton8Type = 0x2d,
        JoystickOEMButton9Type = 0x2e,
        JoystickProbeArmOverrideType = 0x1f,
        JoystickProbeArmType = 30,
        JoystickProbeEnableType = 0x16,
        JoystickProbePointInhibitType = 0x15,
        JoystickResetControlType = 0x1d,
        JoystickShiftButtonType = 0x17,
        JoystickWayPointType = 0x13,
        xJoystickDriveEnableType = 15,
        xJoystickInhibitDirectionNegativeType = 0x21,
        xJoystickInhibitDirectionPositiveType = 0x20,
        xJoystickLockToggleType = 2,
        xJoystickProbeNegativeType = 8,
        xJoystickProbePositiveType = 7,
        xJoystickReverseType = 11,
        yJoystickDriveEnableType = 0x10,
        yJoystickInhibitDirectionNegativeType = 0x23,
        yJoystickInhibitDirectionPositiveType = 0x22,
        yJoystickLockToggleType = 3,
        yJoystickProbeNegativeType = 10,
        yJoystickProbePositiveType = 9,
        yJoystickReverseType = 12,
        zJoystickDriveEnableType = 0x11,
        zJoystickInhibitDirectionNegativeType = 0x25,
        zJoystickInhibitDirectionPositiveType = 0x24,
        zJoystickLockToggleType = 4,
        zJoystickProbeNegativeType = 1,
        /// <summary>
        /// This member is zero, so default(JoystickButtonActionTypes), or any field never assigned,
        /// reads as the z positive probe action rather than as "no action".
        /// </summary>
        zJoystickProbePositiveType = 0,
        zJoystickReverseType = 13
    }

    /// <summary>
    /// Values run from 0 to 4. JoystickButtonType and JoystickPOVType alias the pressed-event
    /// values 1 and 2.
    /// </summary>
    [Guid("6C24D0F8-9BFA-11D6-AD8C-000102B71593")]
    public enum JoystickEventTypes
    {
        JoyAsciiKeyType = 4,
        JoyButtonActionType = 3,
        JoyButtonPressedType = 1,
        JoyPOVPressedType = 2,
        NoJoystickEventType = 0,
        // The names the sample programs use for these values.
        ettJoyEventNone = NoJoystickEventType,
        JoystickButtonType = JoyButtonPressedType,
        JoystickPOVType = JoyPOVPressedType,
    }

    [Guid("BFF9F601-39B2-4E3A-BA1D-E40E9E3B0747")]
    public enum JoystickTypes
    {
        JoystickVelbetor031Type = 2,
        JoystickEOSPOLIType = 1,
        JoystickMSCompatibleType = 0
    }

    [Guid("10DAD7B0-0FF9-429D-82CB-290BC90B4AB8")]
    public enum JoystickControlTypes
    {
        JoystickProbeArmControlType = 1,
        JoystickProbeProtectControlType = 0,
        JoystickUserConfigurableControlType = 2
    }

    /// <summary>
    /// Value 1 carries five names in all, and 2 carries three. A switch that lists both
    /// MotionCompleteType and MoveComplete as cases fails to compile because they are the same
    /// constant.
    /// </summary>
    [Guid("6C24D0EB-9BFA-11D6-AD8C-000102B71593")]
    public enum MotionEventTypes
    {
        MotionCompleteType = 1,
        MotionFailureType = 2,
        NoMotionEventType = 0,
        // The names the sample programs use for these values.
        emtMotionNone = NoMotionEventType,
        emtMotionComplete = MotionCompleteType,
        MotionEvent_DONE = MotionCompleteType,
        /// <summary>
        /// DetectedEvent is also defined in ProbeEventTypes, where it equals ProbeTriggeredType.
        /// Both happen to be 1, but they are distinct enum types, so the name must be qualified and
        /// casting between the two types is needed to compare them.
        /// </summary>
        DetectedEvent = MotionCompleteType,
        MoveComplete = MotionCompleteType,
        emtMotionFailure = MotionFailureType,
        MotionFailure = MotionFailureType,
    }

    [Guid("1245008A-D0D0-46F3-BDD6-CF567AB71329")]
    public enum MultiAxisTypes
    {
        DeltaAboveType = 2,
        DeltaBelowType = 1,
        NoMultiAxisType = 0
    }

    /// <summary>
    /// Values 0 to 7 are each used once by the primary names. ProbeClosedType (7) and
    /// ProbeNotResetType (3) have no aliases.
    /// </summary>
    [Guid("6C24D100-9BFA-11D6-AD8C-000102B71593")]
    public enum ProbeEventTypes
    {
        NoProbeEventType = 0,
        ProbeBackoffProtectionType = 5,
        ProbeClosedType = 7,
        ProbeIllegalTouchType = 6,
        ProbeNotResetType = 3,
        ProbeNotTriggeredType = 2,
        ProbeProtectionType = 4,
        ProbeTriggeredType = 1,
        // The names the sample programs use for these values.
        ettProbeEventNone = NoProbeEventType,
        ettProbeEventTrigger = ProbeTriggeredType,
        DetectedEvent = ProbeTriggeredType,
        ProbeTriggered = ProbeTriggeredType,
        ProbeNotTriggered = ProbeNotTriggeredType,
        ProbeProtection = ProbeProtectionType,
        ProbeBackoffProtection = ProbeBackoffProtectionType,
        ProbeIllegalTouch = ProbeIllegalTouchType,
    }

    [Guid("4E126D35-6B1B-45F9-A285-89821601C814")]
    public enum ProbeHeadControllerControlTypes
    {
        NoProbeHeadControllerType = 0,
        ProbeHeadControllerPHC10 = 1,
        ProbeHeadControllerPHC10e = 2,
        ProbeHeadControllerTesaStar50 = 3,
        ProbeHeadControllerTesaStar75 = 4
    }

    /// <summary>
    /// Codes 0 to 14 are each used once. Zero is the no-error result and has three alias spellings,
    /// so test success against the value 0, not against a particular name.
    /// </summary>
    [Guid("972DC781-AB33-4101-9FB1-951FCE3C17EF")]
    public enum ProbeHeadControllerErrorCodes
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
        UpdateAnglesFailed = 12,
        // The names the sample programs use for these values.
        PHC_NOERROR = NoProbeHeadControllerError,
        PanelProbeHeadController_ERR_NONE = NoProbeHeadControllerError,
        cerNone = NoProbeHeadControllerError,
    }

    /// <summary>
    /// AngleChangedEvent aliases the move-complete value 1, and ErrorEvent aliases the error value
    /// 2. The auto-change value 3 has no alias.
    /// </summary>
    [Guid("06276AC7-1542-4E56-9122-FB0A594DB9EE")]
    public enum ProbeHeadControllerEventTypes
    {
        NoProbeHeadControllerEventType = 0,
        ProbeHeadControllerAutoChangeType = 3,
        ProbeHeadControllerErrorType = 2,
        ProbeHeadControllerMoveCompleteType = 1,
        // The names the sample programs use for these values.
        phcetNone = NoProbeHeadControllerEventType,
        AngleChangedEvent = ProbeHeadControllerMoveCompleteType,
        ErrorEvent = ProbeHeadControllerErrorType,
    }

    [Guid("AF4849CB-B242-4CAC-AA29-89BF5EB20C16")]
    public enum ProbeHeadControllerMoveTypes
    {
        NoProbeHeadControllerMoveType = 0,
        ProbeHeadControllerAutoMode = 3,
        ProbeHeadControllerManualABMoveType = 2,
        ProbeHeadControllerManualMode = 4,
        ProbeHeadControllerRotateABMoveType = 1
    }

    [Guid("9A623C23-954C-4B69-A996-53721931991F")]
    public enum ProbeStylusTypes
    {
        CylinderPlusSphereStylusType = 3,
        CylinderStylusType = 2,
        DiscStylusType = 1,
        SphereStylusType = 0
    }

    [Guid("EC95929F-3435-4D5A-A5F6-064843D11811")]
    public enum RotaryTableControlTypes
    {
        NoRotaryTableType = 0,
        RotaryTableServoAxisType = 1
    }

    /// <summary>
    /// Only two values exist. ScanEventData aliases ScanPointType (1).
    /// </summary>
    [Guid("2289266C-EB29-4BAF-AA87-B24BA0414D15")]
    public enum ScanEventTypes
    {
        NoScanEventType = 0,
        ScanPointType = 1,
        // The names the sample programs use for these values.
        ScanEventData = ScanPointType,
    }

    [Guid("9E3E8CBA-080A-4CB4-938B-6A93EFF23108")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComImport, TypeLibType(TypeLibTypeFlags.FHidden)]
    public partial class ClassRotaryTableClass : _ClassRotaryTable, ClassRotaryTable
    {
        /// <summary>
        /// Each rotary table operation returns a RotaryTableErrorCodes value, and ErrorText
        /// converts such a code into text. ComAliasName keeps the type library's type names for the
        /// enum parameters and returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030017)]
        [return: ComAliasName("BribeDor.RotaryTableErrorCodes")]
        public virtual extern RotaryTableErrorCodes MoveJogPos([In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030018)]
        [return: ComAliasName("BribeDor.RotaryTableErrorCodes")]
        public virtual extern RotaryTableErrorCodes MoveJogNeg([In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030019)]
        [return: ComAliasName("BribeDor.RotaryTableErrorCodes")]
        public virtual extern RotaryTableErrorCodes MoveStop();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001a)]
        [return: ComAliasName("BribeDor.RotaryTableErrorCodes")]
        public virtual extern RotaryTableErrorCodes MoveDatum([In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode);
        /// <summary>
        /// MoveTarget takes a double target and a 16-bit short turn count. A turn count outside the
        /// short range must be checked by the caller, because the cast to short wraps silently in
        /// unchecked code.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001b)]
        [return: ComAliasName("BribeDor.RotaryTableErrorCodes")]
        public virtual extern RotaryTableErrorCodes MoveTarget([In, ComAliasName("BribeDor.RotaryTableMoveTypes")] RotaryTableMoveTypes MoveMode, [In, ComAliasName("BribeDor.ProbeModeTypes")] ProbeModeTypes ProbeMode, [In] double target, [In] short NumTurns);
        /// <summary>
        /// The BStr returned by the COM side is marshalled into a .NET string. The DispId here is
        /// lower than those of the move methods around it, so dispatch ids cannot be inferred from
        /// the order of declaration.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030014)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string ErrorText([In, ComAliasName("BribeDor.RotaryTableErrorCodes")] RotaryTableErrorCodes ErrNum);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003001d)]
        [return: ComAliasName("BribeDor.RotaryTableErrorCodes")]
        public virtual extern RotaryTableErrorCodes Reset();
    }

    [Guid("35E68F58-1240-4A35-A2F8-617E273EFD51")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComImport, TypeLibType(TypeLibTypeFlags.FHidden)]
    public partial class ClassScannerClass : _ClassScanner, ClassScanner
    {
        /// <summary>
        /// SelectCalibration takes a path and a file name as two separate BStr strings. The scanner
        /// methods after it report status as ControllerErrorCodes.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030013)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        public virtual extern ControllerErrorCodes SelectCalibration([In, MarshalAs(UnmanagedType.BStr)] string CalibrationFilePath, [In, MarshalAs(UnmanagedType.BStr)] string CalibrationFileName);
        /// <summary>
        /// The calibration is described by two tip diameters, an approach vector (ivApproach,
        /// jvApproach, kvApproach), a stem vector and a stem diameter, all passed as doubles in
        /// this exact order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030014)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        public virtual extern ControllerErrorCodes ScanCalibrate([In] short Handle, [In, MarshalAs(UnmanagedType.BStr)] string CalibrationFilePath, [In, MarshalAs(UnmanagedType.BStr)] string CalibrationFileName, [In] double ProbeTipDiam, [In] double CalibrationTipDiam, [In] double ivApproach, [In] double jvApproach, [In] double kvApproach, [In] double ivStem, [In] double jvStem, [In] double kvStem, [In] double StemDiam);
        /// <summary>
        /// The array returned here is marshalled as a COM interface pointer, not copied into a .NET
        /// array, so its items are read through that interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030008)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ClassScanItemArray QueueItemArray();
        /// <summary>
        /// Most scan methods take a short Handle first and a MoveComplete flag last. The contact
        /// position is x, y, z and the direction is iv, jv, kv.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030009)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        public virtual extern ControllerErrorCodes MakeContactVector([In] short Handle, [In, ComAliasName("BribeDor.ScanContactTypes")] ScanContactTypes ContactType, [In] double x, [In] double y, [In] double z, [In] double iv, [In] double jv, [In] double kv, [In] bool MoveComplete);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000a)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        public virtual extern ControllerErrorCodes BreakContactVector([In] short Handle, [In] double iv, [In] double jv, [In] double kv, [In] bool MoveComplete);
        /// <summary>
        /// With ScanLinear, the Interval value is read according to the chosen IntervalType, and x,
        /// y, z give the end point of the line.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000b)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        public virtual extern ControllerErrorCodes ScanLinear([In] short Handle, [In, ComAliasName("BribeDor.ScanDataIntervalTypes")] ScanDataIntervalTypes IntervalType, [In] double Interval, [In] double x, [In] double y, [In] double z, [In] bool MoveComplete);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6003000c)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        public virtual extern ControllerErrorCodes ScanCircularPlane([In] short Handle, [In, ComAliasName("BribeDor.ScanDataIntervalTypes")] ScanDataIntervalTypes IntervalType, [In] double Interval, [In] double angle, [In] double pitch, [In] double centrex, [In] double centrey, [In] double centrez, [In] double iv, [In] double jv, [In] double kv, [In] bool MoveComplete);
        /// <summary>
        /// This call takes sixteen arguments, all positional. The start point, end point (xend,
        /// yend, zend) and end direction (iend, jend, kend) are easy to swap, and the type system
        /// cannot catch a swap because they are all doubles.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030024)]
        [return: ComAliasName("BribeDor.ControllerErrorCodes")]
        public virtual extern ControllerErrorCodes ScanUnknownPlane([In] short Handle, [In, ComAliasName("BribeDor.ScanDataIntervalTypes")] ScanDataIntervalTypes IntervalType, [In] double Interval, [In] double x, [In] double y, [In] double z, [In, ComAliasName("BribeDor.ScanUnknownEndTypes")] ScanUnknownEndTypes EndType, [In] short n, [In] double diameter, [In] double xend, [In] double yend, [In] double zend, [In] double iend, [In] double jend, [In] double kend, [In] bool MoveComplete);
    }

    [Guid("67876B75-4E2D-4738-9DC8-ECA326BD3094")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComImport, TypeLibType(TypeLibTypeFlags.FHidden)]
    public partial class ClassUserDisplayClass : _ClassUserDisplay, ClassUserDisplay
    {
        /// <summary>
        /// The single exposed method sets a display position from three doubles and returns the COM
        /// side's bool result.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030002)]
        public virtual extern bool SetPosition([In] double x, [In] double y, [In] double z);
    }

    [ComImport, ClassInterface(ClassInterfaceType.None), Guid("2A2E8EA3-C6BB-4AEF-AA6D-62F039BAC8CF"), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public partial class ClassVectorClass : _ClassVector, ClassVector
    {
        /// <summary>
        /// Unlike the other classes here, ClassVectorClass is flagged FCanCreate instead of
        /// FHidden. Normalise and Invert return nothing and act on the COM object's own vector
        /// state.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030005)]
        public virtual extern void Normalise();
        /// <summary>
        /// Invert, like Normalise, has no arguments and no result, so any change can only be read
        /// back through the vector's own members.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60030006)]
        public virtual extern void Invert();
    }
}
