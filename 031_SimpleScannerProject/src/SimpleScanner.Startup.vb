' Starts up and shuts down the scanner form. Load creates the controller, clears the status text
' and scan-ready flags, then calls Init, which initialises the controller and copies the text-box
' settings into its probe, joystick, motion and scanner objects. If Init fails, Load shows the
' error text and returns, leaving IsInitialized False and the timer off. Otherwise it allocates
' the point and vector objects, calls LoadData, sets blend defaults, starts the timer and applies
' the speed boxes again, skipping empty ones. On close, SaveData runs before the controller is
' terminated.
Imports BribeDor
Partial Friend Class SimpleScanner
	Inherits System.Windows.Forms.Form

	Dim d As Integer

	Private Sub SimpleScanner_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim Result As ControllerErrorCodes

		gControl = New ClassControllerClass
		IsInitialized = False

		txtStatus.Text = ""
		txtScanData.Text = ""
		ScanCircleXYReadyFlag = False
		ScanCircleYZReadyFlag = False
		ScanLineReadyFlag = False
		ScanBlendReadyFlag = False

		' Runs while IsInitialized is False and every ready flag is cleared.
		UpdateButtonsState()

		Result = Init()
		If Result <> ControllerErrorCodes.ccSuccess Then
			MsgBox(gControl.ErrorText(Result))
			IsInitialized = False
			Exit Sub
		End If

		CircXY.dCentre = New ClassPointClass()
		CircYZ.dCentre = New ClassPointClass()
		LineNormalVect = New ClassVectorClass()
		BlendNormalVect = New ClassVectorClass()
		LinePts(0) = New ClassPointClass()
		LinePts(1) = New ClassPointClass()
		UnknownPlanePts(0) = New ClassPointClass()
		UnknownPlanePts(1) = New ClassPointClass()
		UnknownSpherePts(0) = New ClassPointClass()
		UnknownSpherePts(1) = New ClassPointClass()
		UnknownCylinderPts(0) = New ClassPointClass()
		UnknownCylinderPts(1) = New ClassPointClass()
		BlendPts(0) = New ClassPointClass()
		BlendPts(1) = New ClassPointClass()
		BlendPts(2) = New ClassPointClass()
		BlendPts(3) = New ClassPointClass()
		BlendPts(4) = New ClassPointClass()
		BlendPts(5) = New ClassPointClass()

		' Runs only after all the point and vector objects above exist.
		Call LoadData()

		cmbBlendMode.Items.Insert(0, "NoBlendModeType")
		cmbBlendMode.Items.Insert(1, "AddMaxRadiusType")
		cmbBlendMode.Items.Insert(2, "MaxDistanceFromTargetType")
		cmbBlendMode.Items.Insert(3, "FlyRadiusType")

		' Blend mode is fixed to FlyRadiusType here, whatever the list shows.
		gControl.Motion.BlendParameter = txtFlyRadius.Text
		gControl.Motion.BlendMode = BlendModeTypes.FlyRadiusType

		' Set before the timer is enabled, so the first tick already sees True.
		IsInitialized = True
		Timer1.Interval = 100
		Timer1.Enabled = True
		If txtSpeed.Text <> "" Then
			gControl.Motion.Speed = txtSpeed.Text
		End If
		If txtSpeedJoystick.Text <> "" Then
			gControl.Joystick.Speed = txtSpeedJoystick.Text
		End If
		If txtSpeedProbe.Text <> "" Then
			gControl.Probe.SpeedSearch = txtSpeedProbe.Text
		End If
		If txtSpeedScan.Text <> "" Then
			gControl.Probe.SpeedScan = txtSpeedScan.Text
			' Scan acceleration is kept at twice scan speed, e.g. 10 gives 20.
			gControl.Probe.AccelerationScan = gControl.Probe.SpeedScan * 2
		End If
	End Sub

	Private Sub Form_Terminate_Renamed(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		' Settings are saved while the controller is still live, before Terminate.
		Call SaveData()
		Call gControl.Terminate()
	End Sub

	Private Function Init() As ControllerErrorCodes
		Dim VersionInfo As New ClassVersionInfoClass

		VersionInfo.MinimumVersion = VelbetorVersionCheckTypes.Tablet60WiFiNewVelbetorType

		' Err.Number holds the Initialise result, and any nonzero value is returned at once as the
		' failure code.
		Err.Number = gControl.Initialise()

		If Err.Number Then
			Init = Err.Number
			Exit Function
		End If
		gControl.Probe.Enable = True
		gControl.Reset()
		gControl.EnableAxes = True
		gControl.Joystick.Enable = True
		gControl.Joystick.Speed = txtSpeedJoystick.Text
		gControl.Probe.SpeedSearch = txtSpeedProbe.Text
		gControl.Probe.SpeedScan = txtSpeedScan.Text
		gControl.Probe.MakeContactTolerance = txtTolerance.Text
		gControl.Probe.AccelerationScan = gControl.Probe.SpeedScan * 2
		gControl.Motion.Speed = txtSpeed.Text
		gControl.SysTrayIcon = True
		gControl.ProbeHeadController.InUse = True
		gControl.Probe.DistanceBackoff = 5

		gControl.Scanner.ScanProbeType = ScanProbeTypes.TouchProbeOnScanner
		gControl.Scanner.ScanDataCollectionType = ScanDataCollectionTypes.FIFODataCollectionInUse

		' Returns the value still held in Err.Number.
		Init = Err.Number
	End Function

End Class
