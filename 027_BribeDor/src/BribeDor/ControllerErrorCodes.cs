/*
 * Defines a motion controller's numeric result codes as one enum backed by int. Zero means
 * success, and motion-level failures count down from -1 to -118. Three positive masks in the top
 * bits mark which component a code belongs to, and the controller-specific codes add a small
 * offset to the controller mask. A raw int result can be cast to this enum, and a value not listed
 * here still casts but has no member name.
 */
namespace BribeDor
{
    /// <summary>
    /// Members are int by default, so every value here, up to 0x30000000, fits. No value is listed
    /// twice, so each number maps back to a single name.
    /// </summary>
    public enum ControllerErrorCodes
    {
        /// <summary>
        /// Zero is also the default for an unset field of this enum type, so an uninitialised
        /// result reads as motionOk.
        /// </summary>
        motionOk = 0,
        /// <summary>
        /// Motion codes are negative and consecutive: each member is one less than the member
        /// before it, from -1 here down to -118.
        /// </summary>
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
        /// motionSpare3 and motionSpare4 (-50) occupy their slots, so the sequence has no gaps.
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
        /// The ten numbered emergency stop actions follow value = -75 - n, so Id1 is -76 and Id10
        /// is -85.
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
        /// The OEM message ids 101 to 110 follow value = 5 - id, so 101 gives -96 and 110 gives
        /// -105.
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
        /// Each Immediate variant is 87 below its plain form: stall goes from -26 to -113, runaway
        /// from -27 to -114, and standstill from -28 to -115.
        /// </summary>
        motionServoErrorStallImmediate = -113,
        motionServoErrorRunawayImmediate = -114,
        motionServoErrorStandstillImmediate = -115,

        // scan calibration errors
        motionScanningCalibrationInsufficientDataPoints = -116,
        motionScanningCalibrationRmsError = -117,

        /// <summary>
        /// At -118, this is the most negative motion code in the enum.
        /// </summary>
        motionNoConfigurationLoadedError = -118,


        // error component masks
        devacmmControllerErrorMask = 0x10000000,
        /// <summary>
        /// The masks use bits 28 and 29. The controller mask sets bit 28, the probe head mask sets
        /// bit 29, and the rotary table mask (0x30000000) sets both, so ANDing a rotary table value
        /// with either single mask gives a nonzero result.
        /// </summary>
        devacmmProbeHeadControllerErrorMask = 0x20000000,
        /// <summary>
        /// In two's complement every negative motion code also has bits 28 and 29 set; for example,
        /// -1 &amp; 0x30000000 equals 0x30000000. No member here is built on the probe head or
        /// rotary table masks.
        /// </summary>
        devacmmRotaryTableErrorMask = 0x30000000,



        // specific controller error codes
        ControllerInvalidProbeHeadAngle = (devacmmControllerErrorMask + 1),
        /// <summary>
        /// Each controller code is the controller mask plus an offset from 1 to 33, so this one is
        /// 0x10000001 (268435457) and ControllerRackAndToolProbeHeadControllerError is 0x10000021.
        /// Subtracting the mask recovers the offset.
        /// </summary>
        ControllerAxisNotEnabled = (devacmmControllerErrorMask + 2),
        ControllerInvalidVectorLength = (devacmmControllerErrorMask + 3),
        ControllerInsufficientPointsMeasured = (devacmmControllerErrorMask + 4),
        ControllerPointsDoNotDefineSphere = (devacmmControllerErrorMask + 5),
        ControllerMeasuredSphereOutOfRange = (devacmmControllerErrorMask + 6),

        // scan calibration error codes
        ControllerScanCalibrationFailed = (devacmmControllerErrorMask + 7),
        /// <summary>
        /// Scan calibration codes continue the controller offsets without restarting, using 7
        /// through 16.
        /// </summary>
        ControllerScanNotCalibrated = (devacmmControllerErrorMask + 8),
        ControllerScanNotInContact = (devacmmControllerErrorMask + 9),
        ControllerPointToPlaneDistanceExceedsLimit = (devacmmControllerErrorMask + 10),
        ControllerInvalidScanProbeType = (devacmmControllerErrorMask + 11),
        ControllerInvalidScanningProbeStylusType = (devacmmControllerErrorMask + 12),
        ControllerScanCalibrationFailedFifoFull = (devacmmControllerErrorMask + 13),
        ControllerScanCalibrationTemporaryFileIoFailed = (devacmmControllerErrorMask + 14),
        ControllerScanCalibrationFileIoFailed = (devacmmControllerErrorMask + 15),
        ControllerScanCalibrationInsufficientData = (devacmmControllerErrorMask + 16),


        // temperature measurement error codes
        ControllerTemperatureMeasurementDeviceRemoved = (devacmmControllerErrorMask + 17),
        /// <summary>
        /// Temperature codes take offsets 17 and 18, which give 0x10000011 and 0x10000012.
        /// </summary>
        ControllerErrorOpeningTemperatureInterface = (devacmmControllerErrorMask + 18),


        // rack and tool errors
        ControllerRackandToolFail = (devacmmControllerErrorMask + 19),
        /// <summary>
        /// Rack and tool codes run from offset 19 (0x10000013) through 33.
        /// </summary>
        ControllerRackandToolNoTool = (devacmmControllerErrorMask + 20),
        ControllerRackandToolWrongTool = (devacmmControllerErrorMask + 21),
        ControllerRackandToolWrongPortType = (devacmmControllerErrorMask + 22),
        ControllerRackandToolEmpty = (devacmmControllerErrorMask + 23),
        ControllerRackandToolNotEmpty = (devacmmControllerErrorMask + 24),
        ControllerRackandToolInvalidPort = (devacmmControllerErrorMask + 25),
        ControllerRackandToolInvalidRack = (devacmmControllerErrorMask + 26),
        ControllerRackandToolAlreadyAttached = (devacmmControllerErrorMask + 27),
        ControllerRackandToolMachineNotDatumed = (devacmmControllerErrorMask + 28),
        ControllerRackandToolRacksNotInstalled = (devacmmControllerErrorMask + 29),
        ControllerRackandToolToolsNotInstalled = (devacmmControllerErrorMask + 30),
        ControllerRackandToolRacksNotInUse = (devacmmControllerErrorMask + 31),
        ControllerRackandToolToolsNotInUse = (devacmmControllerErrorMask + 32),
        /// <summary>
        /// Despite its name, this value is built on the controller mask, not on
        /// devacmmProbeHeadControllerErrorMask.
        /// </summary>
        ControllerRackAndToolProbeHeadControllerError = (devacmmControllerErrorMask + 33)
    }
}
