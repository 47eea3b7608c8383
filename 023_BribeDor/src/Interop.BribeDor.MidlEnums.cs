/*
 * Defines the integer codes that the BribeDor interop surface exchanges: datum-cycle and probe
 * modes, circle plane and direction, move blending, axis condition and call results, joystick
 * devices and button roles, scan probe and scan data settings, camera focus events, stylus shapes,
 * a version check and a multi-axis mode. Each enum uses C#'s default int underlying type and none
 * is marked [Flags]. Only the numbers cross the boundary, so changing any member's value changes
 * what the other side reads.
 */
namespace BribeDor {
    using System.Runtime.CompilerServices;
    
    
    /// <summary>
    /// Zero means no datum cycle, so a default-initialized field of this type reads as
    /// NoDatumCycleType. Members 6 and 7 are the no-marker forms of the switch choices 1 and 2.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0018 {
        
        NoDatumCycleType = 0,
        
        DatumSwitchPositiveType = 1,
        
        DatumSwitchNegativeType = 2,
        
        DatumNoSwitchPositiveType = 3,
        
        DatumNoSwitchNegativeType = 4,
        
        DatumManuallyType = 5,
        
        DatumSwitchPositiveNoMarkerType = 6,
        
        DatumSwitchNegativeNoMarkerType = 7,
    }
    
    /// <summary>
    /// Probe modes run without gaps from 0 to 6, and a zeroed value is ProbeOffType.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0019 {
        
        ProbeOffType = 0,
        
        ProbePointType = 1,
        
        ProbeProtectType = 2,
        
        ProbePointScanType = 3,
        
        ProbePointRetractType = 4,
        
        ProbeProtectNoReseatCheckType = 5,
        
        ProbePointScanBackoffType = 6,
    }
    
    /// <summary>
    /// Selects the plane for a circular move. C# does not range-check enum casts, so an int such as
    /// 3 still converts to this type as an unnamed value.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0020 {
        
        CircleXYType = 0,
        
        CircleXZType = 1,
        
        CircleYZType = 2,
    }
    
    /// <summary>
    /// Direction choices for an arc. The two path-length options come first, at 0 and 1, and the
    /// explicit clockwise and counter-clockwise options follow at 2 and 3.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0021 {
        
        CircleShortestPathType = 0,
        
        CircleLongestPathType = 1,
        
        CircleCwType = 2,
        
        CircleCcwType = 3,
    }
    
    /// <summary>
    /// Blending choices for joining moves, with 0 meaning no blending.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0022 {
        
        NoBlendModeType = 0,
        
        AddMaxRadiusType = 1,
        
        MaxDistanceFromTargetType = 2,
        
        FlyRadiusType = 3,
    }
    
    /// <summary>
    /// Per-axis condition levels, with 0 meaning no error.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0023 {
        
        motionNoError = 0,
        
        motionAxisEmergency = 1,
        
        motionAxisWarning = 2,
    }
    
    /// <summary>
    /// Result codes split by sign. 0 is success, -1 through -115 run without gaps as motion-layer
    /// failures, and the positive members sit at or above 268435456 (0x10000000).
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0024 {
        
        motionOk = 0,
        
        motionErrorOpeningDeviceDriver = -1,
        
        motionErrorDeviceDriverAccess = -2,
        
        motionErrorDeviceDriverCommandPtr = -3,
        
        motionTooManyConfiguredAxes = -4,
        
        motionServoTSRInstalled = -5,
        
        motionUpdateRateOutOfRange = -6,
        
        motionInterruptsNotDetected = -7,
        
        motionConfigFileNotOpened = -8,
        
        motionIllegalPitchConfig = -9,
        
        motionIllegalCountConfig = -10,
        
        motionIllegalMaxVoltConfig = -11,
        
        motionIllegalMaxVelyConfig = -12,
        
        motionIllegalConfigParameter = -13,
        
        motionAxisChannelNotConfigured = -14,
        
        motionNonExistantAxisId = -15,
        
        motionAxisControlPtrRequired = -16,
        
        motionAxisStatusPtrRequired = -17,
        
        motionNoFreeModels = -18,
        
        motionCircleWithoutCosAxis = -19,
        
        motionCircleWithoutSinAxis = -20,
        
        motionNonExistantMoveId = -21,
        
        motionNullDataPtr = -22,
        
        motionNotAbleToAllocDosMemory = -23,
        
        motionCosAxisAlreadyDefined = -24,
        
        motionSinAxisAlreadyDefined = -25,
        
        motionServoErrorStall = -26,
        
        motionServoErrorRunaway = -27,
        
        motionServoErrorStandstill = -28,
        
        motionServoErrorPositionTol = -29,
        
        motionSoftwareOvertravelPosLimit = -30,
        
        motionSoftwareOvertravelNegLimit = -31,
        
        motionInhibitMotionPos = -32,
        
        motionInhibitMotionNeg = -33,
        
        motionIllegalVFF = -34,
        
        motionIllegalErrNum = -35,
        
        motionNoDatumCycle = -36,
        
        motionAxisNotAtTarget = -37,
        
        motionQueueBlocked = -38,
        
        motionQueueFull = -39,
        
        motionQueueEmpty = -40,
        
        /// <summary>
        /// With this member kept, a returned -41 still converts to a named value rather than a bare
        /// integer.
        /// </summary>
        motionSpare3 = -41,
        
        motionQueueFlushedAndNotComplete = -42,
        
        motionCircleGeometryError = -43,
        
        motionAxisInErrorCondition = -44,
        
        motionInvalidMode = -45,
        
        motionInvalidType = -46,
        
        motionAxisNotAtStartPosition = -47,
        
        motionAxisStartAndTargetMismatch = -48,
        
        motionInvalid180Arc = -49,
        
        /// <summary>
        /// Holds -50 in the same way as motionSpare3 holds -41.
        /// </summary>
        motionSpare4 = -50,
        
        motionProbeNotReset = -51,
        
        motionProbeProtection = -52,
        
        motionIllegalProbeMode = -53,
        
        motionInvalidActionId = -54,
        
        motionIllegalMotionId = -55,
        
        motionNoFreeMotions = -56,
        
        motionNotEnoughFreeQueueItems = -57,
        
        motionProbeNotTriggered = -58,
        
        motionReportAxisFailure = -59,
        
        motionNoJoystickDriverDetected = -60,
        
        motionNoJoystickDeviceDetected = -61,
        
        motionNoMultimediaTimerAvailable = -62,
        
        motionInvalidIoSystem = -63,
        
        motionNoInputsAvailable = -64,
        
        motionNoOutputsAvailable = -65,
        
        motionProbeBackoffProtection = -66,
        
        motionEmergencyStopInput = -67,
        
        motionMeasurementAxis = -68,
        
        motionWatchdogOccurred = -69,
        
        motionMotionAbortAction = -70,
        
        motionEmergencyStopAction = -71,
        
        motionAxisSkewError = -72,
        
        motionFeedbackDisconnect = -73,
        
        motionFeedbackQuadratureError = -74,
        
        motionFeedbackParityError = -75,
        
        /// <summary>
        /// The ten numbered emergency-stop action codes follow the rule value = -75 - id. For
        /// example, Id3 is -75 - 3 = -78, and Id10 is -85.
        /// </summary>
        motionEmergencyStopActionId1 = -76,
        
        motionEmergencyStopActionId2 = -77,
        
        motionEmergencyStopActionId3 = -78,
        
        motionEmergencyStopActionId4 = -79,
        
        motionEmergencyStopActionId5 = -80,
        
        motionEmergencyStopActionId6 = -81,
        
        motionEmergencyStopActionId7 = -82,
        
        motionEmergencyStopActionId8 = -83,
        
        motionEmergencyStopActionId9 = -84,
        
        motionEmergencyStopActionId10 = -85,
        
        motionApplicationWatchdogTripped = -86,
        
        motionMismatchedDrivers = -87,
        
        motionNoFreeAxes = -88,
        
        motionConnectedAxisError = -89,
        
        motionCamMotionError = -90,
        
        motionSupplyOff = -91,
        
        motionEmergencyStop = -92,
        
        motionMachineFault = -93,
        
        motionMachineOff = -94,
        
        motionApplicationAlreadyRunning = -95,
        
        /// <summary>
        /// The OEM message ids 101 to 110 map to -96 through -105 by value = 5 - id. For example,
        /// 101 gives -96 and 110 gives -105.
        /// </summary>
        motionMessageOEMId101 = -96,
        
        motionMessageOEMId102 = -97,
        
        motionMessageOEMId103 = -98,
        
        motionMessageOEMId104 = -99,
        
        motionMessageOEMId105 = -100,
        
        motionMessageOEMId106 = -101,
        
        motionMessageOEMId107 = -102,
        
        motionMessageOEMId108 = -103,
        
        motionMessageOEMId109 = -104,
        
        motionMessageOEMId110 = -105,
        
        motionInvalidAxisId = -106,
        
        motionProbeNotCalibrated = -107,
        
        motionProbeNotInstalled = -108,
        
        motionMaxSurfaceDeviationExceeded = -109,
        
        motionFeedbackDataLoss = -110,
        
        motionFeedbackDeviceNotPresent = -111,
        
        motionFeedbackInputError = -112,
        
        /// <summary>
        /// These three codes follow the order of the servo errors at -26, -27 and -28 (stall,
        /// runaway, standstill), shifted down by 87.
        /// </summary>
        motionServoErrorStallImmediate = -113,
        
        motionServoErrorRunawayImmediate = -114,
        
        motionServoErrorStandstillImmediate = -115,
        
        /// <summary>
        /// The three range masks are 0x10000000, 0x20000000 and 0x30000000. The third equals the
        /// first two combined, so ranges are told apart by comparing the masked top bits as a
        /// whole, as in (code &amp; 0x30000000) == mask, not by testing one bit.
        /// </summary>
        devacmmControllerErrorMask = 268435456,
        
        devacmmProbeHeadControllerErrorMask = 536870912,
        
        devacmmRotaryTableErrorMask = 805306368,
        
        /// <summary>
        /// Each controller code is the controller mask plus an index from 1 to 11. For example,
        /// ControllerInvalidScanProbeType is 268435456 + 11 = 268435467, and subtracting the mask
        /// recovers the index.
        /// </summary>
        ControllerInvalidProbeHeadAngle = 268435457,
        
        ControllerAxisNotEnabled = 268435458,
        
        ControllerInvalidVectorLength = 268435459,
        
        ControllerInsufficientPointsMeasured = 268435460,
        
        ControllerPointsDoNotDefineSphere = 268435461,
        
        ControllerMeasuredSphereOutOfRange = 268435462,
        
        ControllerScanCalibrationFailed = 268435463,
        
        ControllerScanNotCalibrated = 268435464,
        
        ControllerScanNotInContact = 268435465,
        
        ControllerPointToPlaneDistanceExceedsLimit = 268435466,
        
        ControllerInvalidScanProbeType = 268435467,
    }
    
    /// <summary>
    /// Joystick device kinds, numbered 0 to 2.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0025 {
        
        JoystickMSCompatibleType = 0,
        
        JoystickEOSPOLIType = 1,
        
        JoystickVelbetor031Type = 2,
    }
    
    /// <summary>
    /// Chooses what the joystick controls, with probe-protect control as the zero default.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0026 {
        
        JoystickProbeProtectControlType = 0,
        
        JoystickProbeArmControlType = 1,
        
        JoystickUserConfigurableControlType = 2,
    }
    
    /// <summary>
    /// Button roles run without gaps from 0 to 51. They are not grouped by axis: the z probe roles
    /// come first at 0 and 1, while the matching x and y roles sit at 7 through 10.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0027 {
        
        zJoystickProbePositiveType = 0,
        
        zJoystickProbeNegativeType = 1,
        
        xJoystickLockToggleType = 2,
        
        yJoystickLockToggleType = 3,
        
        zJoystickLockToggleType = 4,
        
        JoystickClearAllLocksType = 5,
        
        JoystickFeedholdType = 6,
        
        xJoystickProbePositiveType = 7,
        
        xJoystickProbeNegativeType = 8,
        
        yJoystickProbePositiveType = 9,
        
        yJoystickProbeNegativeType = 10,
        
        xJoystickReverseType = 11,
        
        yJoystickReverseType = 12,
        
        zJoystickReverseType = 13,
        
        JoystickClearAllReverseType = 14,
        
        xJoystickDriveEnableType = 15,
        
        yJoystickDriveEnableType = 16,
        
        zJoystickDriveEnableType = 17,
        
        JoystickEnableAllDrivesType = 18,
        
        JoystickWayPointType = 19,
        
        JoystickDeletePointType = 20,
        
        JoystickProbePointInhibitType = 21,
        
        JoystickProbeEnableType = 22,
        
        JoystickShiftButtonType = 23,
        
        JoystickMinSpeedType = 24,
        
        JoystickMidSpeedType = 25,
        
        JoystickMaxSpeedType = 26,
        
        JoystickEnableType = 27,
        
        JoystickAbortMoveType = 28,
        
        JoystickResetControlType = 29,
        
        JoystickProbeArmType = 30,
        
        JoystickProbeArmOverrideType = 31,
        
        xJoystickInhibitDirectionPositiveType = 32,
        
        xJoystickInhibitDirectionNegativeType = 33,
        
        yJoystickInhibitDirectionPositiveType = 34,
        
        yJoystickInhibitDirectionNegativeType = 35,
        
        zJoystickInhibitDirectionPositiveType = 36,
        
        zJoystickInhibitDirectionNegativeType = 37,
        
        /// <summary>
        /// The ten OEM buttons take 38 through 47, so button n is 37 + n. For example, button 4 is
        /// 41.
        /// </summary>
        JoystickOEMButton1Type = 38,
        
        JoystickOEMButton2Type = 39,
        
        JoystickOEMButton3Type = 40,
        
        JoystickOEMButton4Type = 41,
        
        JoystickOEMButton5Type = 42,
        
        JoystickOEMButton6Type = 43,
        
        JoystickOEMButton7Type = 44,
        
        JoystickOEMButton8Type = 45,
        
        JoystickOEMButton9Type = 46,
        
        JoystickOEMButton10Type = 47,
        
        JoystickCNCPointButtonType = 48,
        
        JoystickCNCPointClickButtonType = 49,
        
        JoystickDeadmanButtonType = 50,
        
        JoystickDeadmanArmTimeoutButtonType = 51,
    }
    
    /// <summary>
    /// Scan probe kinds, where 0 means no scan probe.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0028 {
        
        NoScanProbeType = 0,
        
        ScanProbeTouchTriggerType = 1,
        
        ScanProbeSurfaceContactType = 2,
        
        ScanProbeNonContactType = 3,
    }
    
    /// <summary>
    /// Where scan data is collected, where 0 means no collection.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0029 {
        
        NoScanDataCollectionType = 0,
        
        ScanDataIntegratedDataCollectionType = 1,
        
        ScanDataExternalDataCollectionType = 2,
    }
    
    /// <summary>
    /// Stop rule for a scanning contact move. Stopping at the target is the zero default.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0030 {
        
        StopAtTargetScanContactType = 0,
        
        StopAtLoadScanContactType = 1,
    }
    
    /// <summary>
    /// Chooses whether scan samples are spaced by time or by position.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0031 {
        
        ScanDataTimeBaseIntervalType = 0,
        
        ScanDataPositionBaseIntervalType = 1,
    }
    
    /// <summary>
    /// Unit for a time-based scan interval. Because ticks is 0, a zeroed setting reads as ticks
    /// rather than milliseconds or seconds.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0032 {
        
        ScanTimeIntervalTicks = 0,
        
        ScanTimeIntervalMilliseconds = 1,
        
        ScanTimeIntervalSeconds = 2,
    }
    
    /// <summary>
    /// Scan event kinds, where 0 means no event.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0033 {
        
        NoScanEventType = 0,
        
        ScanPointType = 1,
    }
    
    /// <summary>
    /// Autofocus event kinds. Members 1 and 2 are the axis forms and members 3 and 4 are the motion
    /// forms, each with a search and a measure step.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0034 {
        
        NoCameraEventType = 0,
        
        CameraAxisAutoFocusSearchType = 1,
        
        CameraAxisAutoFocusMeasureType = 2,
        
        CameraMotionAutoFocusSearchType = 3,
        
        CameraMotionAutoFocusMeasureType = 4,
    }
    
    /// <summary>
    /// Stylus tip shapes, numbered 0 to 3.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0035 {
        
        SphereStylusType = 0,
        
        DiscStylusType = 1,
        
        CylinderStylusType = 2,
        
        CylinderPlusSphereStylusType = 3,
    }
    
    /// <summary>
    /// Only 0 and 17 are named. Any other integer still casts to this type, but Enum.IsDefined
    /// returns false for it.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0036 {
        
        VelbetorNoCheckType = 0,
        
        VelbetorCurrentVersionType = 17,
    }
    
    /// <summary>
    /// Multi-axis mode, where 0 means none and 1 and 2 choose below or above.
    /// </summary>
    public enum __MIDL___MIDL_itf_BribeDor_0001_0045_0037 {
        
        NoMultiAxisType = 0,
        
        DeltaBelowType = 1,
        
        DeltaAboveType = 2,
    }
}
