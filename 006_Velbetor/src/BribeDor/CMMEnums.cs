/*
 * Defines eleven enumerations for probe modes, controller error codes, blend modes, scan settings
 * and rotary table moves and errors. Each enum has a fixed COM identity from its Guid attribute
 * and explicit integer values. Nine of them add alias members that reuse another member's value,
 * so several names compare equal. No member holds state or runs logic: the file only fixes names,
 * numbers and identities.
 */
using System.Runtime.InteropServices;

namespace BribeDor
{
	/// <summary>
	/// The Guid attribute sets the COM identity of the enum, so changing the string changes the
	/// type that COM clients see; the same holds for every Guid in this file.
	/// </summary>
	[Guid("6C24D0EF-9BFA-11D6-AD8C-000102B71593")]
	public enum ProbeModeTypes
	{
		/// <summary>
		/// The core values run from 0 to 6 with no gaps, and every alias below maps onto one of
		/// these seven.
		/// </summary>
		ProbeOffType = 0,
		ProbePointType = 1,
		ProbeProtectType = 2,
		ProbePointScanType = 3,
		ProbePointRetractType = 4,
		ProbeProtectNoReseatCheckType = 5,
		ProbePointScanBackoffType = 6,
		// The names the sample programs use for these values.
		pmMachineCoords = ProbeOffType,
		/// <summary>
		/// Each alias is the same number as its target, so ProbeModeTypes.AS_CONTINOUS ==
		/// ProbeModeTypes.ProbeOffType is true (both 0). ToString on 0 may return any of its four
		/// names, and a switch cannot use two aliases of one value as separate case labels, because
		/// the compiler rejects duplicate case values.
		/// </summary>
		pmtIgnoreCPropagate = ProbeOffType,
		ProbeMode_SKIP_ON_KEYPRESS_VIA_COMPUTER = ProbeOffType,
		AS_CONTINOUS = ProbeOffType,
		pmWorkPieceCoords = ProbePointType,
		pmtHaltPropagate = ProbePointType,
		TowardPart = ProbePointType,
		pmMachineCoordsStop = ProbeProtectType,
		pmtIgnoreHalt = ProbeProtectType,
		pmMachineCoordsPlaneSplit = ProbePointScanType,
		pmtIgnoreHaltPropagate = ProbePointScanType,
		pmMachineCoordsCrash = ProbePointRetractType,
		pmtHaltPropagatePrecontact = ProbePointRetractType,
		pmMachineCoordsToolOffset = ProbeProtectNoReseatCheckType,
		pmtHaltPrecontact = ProbeProtectNoReseatCheckType,
		pmMachineCoordsToolLength = ProbePointScanBackoffType,
		pmtIgnoreHaltPrecontact = ProbePointScanBackoffType,
	}

	/// <summary>
	/// The values form two ranges. Motion codes are zero or negative, and controller codes are
	/// positive values built on the masks further down.
	/// </summary>
	[Guid("0D85CF3D-AADA-11D6-AD9D-000102B71593")]
	public enum ControllerErrorCodes
	{
		motionOk = 0,
		/// <summary>
		/// Motion failures count down by one with no gaps, from -1 here to -118 at
		/// motionNoConfigurationLoadedError; for example motionQueueFull is -39, directly after
		/// motionQueueBlocked at -38.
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
		motionServoErrorStallImmediate = -113,
		motionServoErrorRunawayImmediate = -114,
		motionServoErrorStandstillImmediate = -115,
		motionScanningCalibrationInsufficientDataPoints = -116,
		motionScanningCalibrationRmsError = -117,
		motionNoConfigurationLoadedError = -118,
		/// <summary>
		/// The masks are plain members of the enum. The rotary table mask 0x30000000 equals the
		/// bitwise OR of the controller mask 0x10000000 and the probe head mask 0x20000000.
		/// </summary>
		devacmmControllerErrorMask = 0x10000000,
		devacmmProbeHeadControllerErrorMask = 0x20000000,
		devacmmRotaryTableErrorMask = 0x30000000,

		/// <summary>
		/// Controller codes count up by one from 0x10000001 to 0x10000021, so each value minus
		/// devacmmControllerErrorMask gives its index. For example,
		/// ControllerPointToPlaneDistanceExceedsLimit at 0x1000000a has index 10.
		/// </summary>
		ControllerInvalidProbeHeadAngle = 0x10000001,
		ControllerAxisNotEnabled = 0x10000002,
		ControllerInvalidVectorLength = 0x10000003,
		ControllerInsufficientPointsMeasured = 0x10000004,
		ControllerPointsDoNotDefineSphere = 0x10000005,
		ControllerMeasuredSphereOutOfRange = 0x10000006,

		ControllerScanCalibrationFailed = 0x10000007,
		ControllerScanNotCalibrated = 0x10000008,
		ControllerScanNotInContact = 0x10000009,
		ControllerPointToPlaneDistanceExceedsLimit = 0x1000000a,
		ControllerInvalidScanProbeType = 0x1000000b,
		ControllerInvalidScanningProbeStylusType = 0x1000000c,
		ControllerScanCalibrationFailedFifoFull = 0x1000000d,
		ControllerScanCalibrationTemporaryFileIoFailed = 0x1000000e,
		ControllerScanCalibrationFileIoFailed = 0x1000000f,
		ControllerScanCalibrationInsufficientData = 0x10000010,

		ControllerTemperatureMeasurementDeviceRemoved = 0x10000011,
		ControllerErrorOpeningTemperatureInterface = 0x10000012,

		ControllerRackandToolFail = 0x10000013,
		ControllerRackandToolNoTool = 0x10000014,
		ControllerRackandToolWrongTool = 0x10000015,
		ControllerRackandToolWrongPortType = 0x10000016,
		ControllerRackandToolEmpty = 0x10000017,
		ControllerRackandToolNotEmpty = 0x10000018,
		ControllerRackandToolInvalidPort = 0x10000019,
		ControllerRackandToolInvalidRack = 0x1000001a,
		ControllerRackandToolAlreadyAttached = 0x1000001b,
		ControllerRackandToolMachineNotDatumed = 0x1000001c,
		ControllerRackandToolRacksNotInstalled = 0x1000001d,
		ControllerRackandToolToolsNotInstalled = 0x1000001e,
		ControllerRackandToolRacksNotInUse = 0x1000001f,
		ControllerRackandToolToolsNotInUse = 0x10000020,
		ControllerRackAndToolProbeHeadControllerError = 0x10000021,
		// The names the sample programs use for these values.
		Cntrl_ERR_NONE = motionOk,
		/// <summary>
		/// All eight success aliases equal motionOk, which is 0, so any of them compares equal to a
		/// zero result. Together with motionOk, ToString on 0 may print any of the nine names.
		/// </summary>
		GPEC_NOERROR = motionOk,
		cerNone = motionOk,
		ControllerNoError = motionOk,
		cncNoErrorCode = motionOk,
		ccSuccess = motionOk,
		cErrorNoError = motionOk,
		ErrNone = motionOk,
	}

	/// <summary>
	/// Blend modes use 0 to 3. Each alias set below maps onto these four values, though not every
	/// set names all four.
	/// </summary>
	[Guid("6C24D0F2-9BFA-11D6-AD8C-000102B71593")]
	public enum BlendModeTypes
	{
		NoBlendModeType = 0,
		AddMaxRadiusType = 1,
		MaxDistanceFromTargetType = 2,
		FlyRadiusType = 3,
		// The names the sample programs use for these values.
		bmTangential = NoBlendModeType,
		bmtBlendLinear = NoBlendModeType,
		BlendNone = NoBlendModeType,
		/// <summary>
		/// Aliases from different naming sets share values, so bmAligned, bmtBlendDelay and
		/// BlendNextPosition are all 1 and compare equal.
		/// </summary>
		bmAligned = AddMaxRadiusType,
		bmtBlendDelay = AddMaxRadiusType,
		BlendNextPosition = AddMaxRadiusType,
		bmFlow = MaxDistanceFromTargetType,
		bmtBlendTangent = MaxDistanceFromTargetType,
		bmRadial = FlyRadiusType,
		bmtBlendNurb = FlyRadiusType,
	}

	[Guid("A7DE8D31-E2E8-4BCD-BF53-BB76B95F3A37")]
	public enum ScanUnknownEndTypes
	{
		/// <summary>
		/// The values are 0 to 2, and each has exactly one alias below.
		/// </summary>
		ScanUnknownEndSphereType = 0,
		ScanUnknownEndPlaneType = 1,
		ScanUnknownEndCylinderType = 2,
		// The names the sample programs use for these values.
		ScanUnknownEndApproach = ScanUnknownEndSphereType,
		ScanUnknownEndEndPoint = ScanUnknownEndPlaneType,
		ScanUnknownEndCylinder = ScanUnknownEndCylinderType,
	}

	[Guid("8AF36951-615D-46BD-8040-38F13568C5E5")]
	public enum ScanContactTypes
	{
		/// <summary>
		/// Values 0 to 7 combine a stop condition with the presence or absence of an approach. Only
		/// 0 and 1 get aliases below; values 2 to 7 have just one name each.
		/// </summary>
		StopAtTargetScanContactType = 0,
		StopAtLoadScanContactType = 1,
		StopAtTargetNoApproachScanContactType = 2,
		StopAtLoadNoApproachScanContactType = 3,
		StopAtCentreScanContactType = 4,
		StopAtCentreNoApproachScanContactType = 5,
		StopAtLoadLockedScanContactType = 6,
		StopAtLoadLockedNoApproachScanContactType = 7,
		// The names the sample programs use for these values.
		ScanContactSweep = StopAtTargetScanContactType,
		ScanContactTouch = StopAtLoadScanContactType,
	}

	[Guid("BA589A1B-4BA6-494B-853A-DA477E52033B")]
	public enum ScanProbeTypes
	{
		/// <summary>
		/// Only value 1 gets an alias below, so TouchProbeOnScanner and ScanProbeTouchTriggerType
		/// are the same value.
		/// </summary>
		NoScanProbeType = 0,
		ScanProbeTouchTriggerType = 1,
		ScanProbeSurfaceContactType = 2,
		ScanProbeNonContactType = 3,
		// The names the sample programs use for these values.
		TouchProbeOnScanner = ScanProbeTouchTriggerType,
	}

	[Guid("9E7C570E-3B41-4D44-8CA5-6B3663748F93")]
	public enum ScanDataCollectionTypes
	{
		/// <summary>
		/// The value 0 stands for no collection type, and only value 1 gets an alias below.
		/// </summary>
		NoScanDataCollectionType = 0,
		ScanDataIntegratedDataCollectionType = 1,
		ScanDataExternalDataCollectionType = 2,
		// The names the sample programs use for these values.
		FIFODataCollectionInUse = ScanDataIntegratedDataCollectionType,
	}

	[Guid("1FB00424-60BF-4390-BEDC-7BBD23649269")]
	public enum ScanDataIntervalTypes
	{
		/// <summary>
		/// DefaultInterval below is 1, the position-based value. default(ScanDataIntervalTypes) or
		/// an unset field is 0, the time-based value, so the two differ.
		/// </summary>
		ScanDataTimeBaseIntervalType = 0,
		ScanDataPositionBaseIntervalType = 1,
		// The names the sample programs use for these values.
		DefaultInterval = ScanDataPositionBaseIntervalType,
	}

	[Guid("8C37D5BA-BE09-4835-ADEB-64F579D4C841")]
	public enum ScanTimeIntervalUnitTypes
	{
		/// <summary>
		/// The three units are 0 to 2 and have no aliases, so each value has one name.
		/// </summary>
		ScanTimeIntervalTicks = 0,
		ScanTimeIntervalMilliseconds = 1,
		ScanTimeIntervalSeconds = 2,
	}

	[Guid("554A75A7-40B9-4F37-BE44-08A1BD278734")]
	public enum RotaryTableMoveTypes
	{
		/// <summary>
		/// The three move choices are 0 to 2 and have no aliases.
		/// </summary>
		RotaryTableMovePosType = 0,
		RotaryTableMoveNegType = 1,
		RotaryTableMoveShortestType = 2,
	}

	[Guid("5F461317-603F-471E-9C2F-041D5AD5F787")]
	public enum RotaryTableErrorCodes
	{
		/// <summary>
		/// These codes form a separate enum from ControllerErrorCodes. The error value here is a
		/// positive 1, while motion codes in that enum are negative.
		/// </summary>
		NoRotaryTableError = 0,
		RotaryTableAxisInError = 1,
		// The names the sample programs use for these values.
		RT_ERR_NONE = NoRotaryTableError,
	}
}
