' Saves and restores taught geometry in a fixed text file, passes edited settings to the
' controller, and starts teach or scan sequences by setting state codes. SaveData and LoadData go
' through the same fields in the same order using the point and vector helpers, so the file layout
' depends only on position. Each teach or scan button sets TeachState or ScanState only when both
' are zero, so only one sequence can be started at a time. Reset_Renamed clears both states and
' ResetRequired, then UpdateButtonsState enables or disables the buttons from that flag.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class SimpleScanner
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Controller object behind every hardware call here; the TextChanged handlers check it for
	''' Nothing because their events can fire before it is assigned.
	''' </summary>
	Dim WithEvents gControl As BribeDor.ClassController


	''' <summary>
	''' Overwrites the file in the current working directory using file number 1, which must not
	''' already be open. Fields are written in exactly the order LoadData reads them, so any field
	''' added, removed or moved here must change in LoadData as well.
	''' </summary>
	Private Sub SaveData()

		FileOpen(1, "SimpleScannerData.cfg", OpenMode.Output, , OpenShare.Shared)
		WriteFileClassPoint(1, CircXY.dCentre)
		' A radius goes on a line of its own, formatted to four decimals, so 12.5 is written as
		' "12.5000".
		WriteLine(1, VB6.Format(CircXY.dRadius, "###0.0000"))
		WriteFileClassPoint(1, CircYZ.dCentre)
		WriteLine(1, VB6.Format(CircYZ.dRadius, "###0.0000"))
		WriteFileClassPoint(1, LinePts(0))
		WriteFileClassPoint(1, LinePts(1))
		WriteFileClassPoint(1, UnknownPlanePts(0))
		WriteFileClassPoint(1, UnknownPlanePts(1))
		WriteFileClassPoint(1, UnknownSpherePts(0))
		WriteFileClassPoint(1, UnknownSpherePts(1))
		WriteFileClassPoint(1, UnknownCylinderPts(0))
		WriteFileClassPoint(1, UnknownCylinderPts(1))
		WriteFileClassPoint(1, BlendPts(0))
		WriteFileClassPoint(1, BlendPts(1))
		WriteFileClassPoint(1, BlendPts(2))
		WriteFileClassPoint(1, BlendPts(3))
		WriteFileClassPoint(1, BlendPts(4))
		WriteFileClassPoint(1, BlendPts(5))
		' Vectors follow all the points; LoadData relies on this order.
		WriteFileClassVector(1, LineNormalVect)
		WriteFileClassVector(1, UnknownPlaneNormalVect)
		WriteFileClassVector(1, UnknownSphereNormalVect)
		WriteFileClassVector(1, UnknownCylinderNormalVect)
		WriteFileClassVector(1, BlendNormalVect)
		WriteFileClassVector(1, UnknownPlane)
		WriteFileClassVector(1, UnknownCylinder)

		FileClose(1)

	End Sub
	''' <summary>
	''' Writes one line of four comma-separated quoted fields, x, y, z and s, each with four
	''' decimals. For example, x = -1.25 becomes "-1.2500".
	''' </summary>
	Private Sub WriteFileClassPoint(ByRef num As Short, ByRef point As BribeDor.ClassPoint)

		WriteLine(num, VB6.Format(point.x, "###0.0000"), VB6.Format(point.y, "###0.0000"), VB6.Format(point.z, "###0.0000"), VB6.Format(point.s, "###0.0000"))

	End Sub

	''' <summary>
	''' Same format as the point writer but with only the three components i, j and k.
	''' </summary>
	Private Sub WriteFileClassVector(ByRef num As Short, ByRef vector As BribeDor.ClassVector)

		WriteLine(num, VB6.Format(vector.i, "###0.0000"), VB6.Format(vector.j, "###0.0000"), VB6.Format(vector.k, "###0.0000"))

	End Sub
	''' <summary>
	''' Each Input call reads the next comma-separated field, so this must consume exactly the four
	''' fields WriteFileClassPoint wrote. CDbl raises an error if a field is not numeric or if the
	''' file ends early.
	''' </summary>
	Private Sub ReadFileClassPoint(ByRef num As Short, ByRef point As BribeDor.ClassPoint)

		Dim sTemp As String = ""
		Input(num, sTemp)
		point.x = CDbl(sTemp)
		Input(num, sTemp)
		point.y = CDbl(sTemp)
		Input(num, sTemp)
		point.z = CDbl(sTemp)
		Input(num, sTemp)
		point.s = CDbl(sTemp)

	End Sub

	''' <summary>
	''' Reads the three fields written by WriteFileClassVector, in the order i, j, k.
	''' </summary>
	Private Sub ReadFileClassVector(ByRef num As Short, ByRef vector As BribeDor.ClassVector)

		Dim sTemp As String = ""

		Input(num, sTemp)
		vector.i = CDbl(sTemp)
		Input(num, sTemp)
		vector.j = CDbl(sTemp)
		Input(num, sTemp)
		vector.k = CDbl(sTemp)

	End Sub
	''' <summary>
	''' Loads nothing when the file is absent, so every field keeps its current value. The read
	''' order mirrors SaveData field for field; one misplaced call would shift every value after it.
	''' </summary>
	Private Sub LoadData()

		Dim sTemp As String = ""

		' Dir returns the file name only when a match exists in the current directory, and returns
		' an empty string otherwise.
		If Dir("SimpleScannerData.cfg") = "SimpleScannerData.cfg" Then
			FileOpen(1, "SimpleScannerData.cfg", OpenMode.Input)
			ReadFileClassPoint(1, CircXY.dCentre)
			Input(1, sTemp)
			CircXY.dRadius = CDbl(sTemp)
			ReadFileClassPoint(1, CircYZ.dCentre)
			Input(1, sTemp)
			CircYZ.dRadius = CDbl(sTemp)
			ReadFileClassPoint(1, LinePts(0))
			ReadFileClassPoint(1, LinePts(1))
			ReadFileClassPoint(1, UnknownPlanePts(0))
			ReadFileClassPoint(1, UnknownPlanePts(1))
			ReadFileClassPoint(1, UnknownSpherePts(0))
			ReadFileClassPoint(1, UnknownSpherePts(1))
			ReadFileClassPoint(1, UnknownCylinderPts(0))
			ReadFileClassPoint(1, UnknownCylinderPts(1))
			ReadFileClassPoint(1, BlendPts(0))
			ReadFileClassPoint(1, BlendPts(1))
			ReadFileClassPoint(1, BlendPts(2))
			ReadFileClassPoint(1, BlendPts(3))
			ReadFileClassPoint(1, BlendPts(4))
			ReadFileClassPoint(1, BlendPts(5))
			ReadFileClassVector(1, LineNormalVect)
			ReadFileClassVector(1, UnknownPlaneNormalVect)
			ReadFileClassVector(1, UnknownSphereNormalVect)
			ReadFileClassVector(1, UnknownCylinderNormalVect)
			ReadFileClassVector(1, BlendNormalVect)
			ReadFileClassVector(1, UnknownPlane)
			ReadFileClassVector(1, UnknownCylinder)
			FileClose(1)

		End If

	End Sub


	''' <summary>
	''' Passes the combo's SelectedIndex through unchanged as the blend mode; it is -1 when nothing
	''' is selected.
	''' </summary>
	Private Sub cmbBlendMode_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbBlendMode.TextChanged

		If (gControl Is Nothing) Then
			Exit Sub
		Else
			gControl.Motion.BlendMode = cmbBlendMode.SelectedIndex
		End If

	End Sub

	''' <summary>
	''' Needs gControl to be set. Blank inputs are first replaced with defaults that are written
	''' back into the text boxes, so the user sees the values actually used. For example, an empty
	''' tip diameter becomes "4", and both the approach and stem directions default to (0, 0, -1).
	''' </summary>
	Private Sub cmdScanCalibrate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdScanCalibrate.Click
		Dim ErrorCode As BribeDor.ControllerErrorCodes

		txtScanCalibrationFilePath.Text = IIf(txtScanCalibrationFilePath.Text = "", ".\", txtScanCalibrationFilePath.Text)
		txtScanCalibrationFile.Text = IIf(txtScanCalibrationFile.Text = "", "ScanCalib.cfg", txtScanCalibrationFile.Text)
		txtProbeTipDiam.Text = IIf(txtProbeTipDiam.Text = "", "4", txtProbeTipDiam.Text)
		txtCalSphereDiam.Text = IIf(txtCalSphereDiam.Text = "", "19.05", txtCalSphereDiam.Text)
		txtCalSphereApproachIJK(0).Text = IIf(txtCalSphereApproachIJK(0).Text = "", "0", txtCalSphereApproachIJK(0).Text)
		txtCalSphereApproachIJK(1).Text = IIf(txtCalSphereApproachIJK(1).Text = "", "0", txtCalSphereApproachIJK(1).Text)
		txtCalSphereApproachIJK(2).Text = IIf(txtCalSphereApproachIJK(2).Text = "", "-1", txtCalSphereApproachIJK(2).Text)
		txtStemIJK(0).Text = IIf(txtStemIJK(0).Text = "", "0", txtStemIJK(0).Text)
		txtStemIJK(1).Text = IIf(txtStemIJK(1).Text = "", "0", txtStemIJK(1).Text)
		txtStemIJK(2).Text = IIf(txtStemIJK(2).Text = "", "-1", txtStemIJK(2).Text)
		txtStemDiam.Text = IIf(txtStemDiam.Text = "", "1", txtStemDiam.Text)
		' Every CDbl here raises an error if its text box holds non-numeric text.
		ErrorCode = gControl.Scanner.ScanCalibrate(4, txtScanCalibrationFilePath.Text, txtScanCalibrationFile.Text, CDbl(txtProbeTipDiam.Text), CDbl(txtCalSphereDiam.Text), CDbl(txtCalSphereApproachIJK(0).Text), CDbl(txtCalSphereApproachIJK(1).Text), CDbl(txtCalSphereApproachIJK(2).Text), CDbl(txtStemIJK(0).Text), CDbl(txtStemIJK(1).Text), CDbl(txtStemIJK(2).Text), CDbl(txtStemDiam.Text))
		' Any result other than cErrorNoError is reported through ShowError with the controller's
		' text for that code.
		If (ErrorCode <> BribeDor.ControllerErrorCodes.cErrorNoError) Then
			ShowError(gControl.ErrorText(ErrorCode), "Method Error", 4)
		End If

	End Sub

	Private Sub cmdScanClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdScanClear.Click

		' Err.Number only holds the returned code, and zero is treated as success. The call passes
		' an empty path and the literal name "Null".
		Err.Number = gControl.Scanner.SelectCalibration("", "Null")
		If (Err.Number <> 0) Then
			TextOut("Method Error: " & gControl.ErrorText(CType(Err.Number, BribeDor.ControllerErrorCodes)))
		End If

	End Sub

	Private Sub cmdScanSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdScanSelect.Click

		' Rejects a blank file name before calling the controller; a blank path is passed as it
		' is.
		If (txtScanCalibrationFile.Text = "") Then
			TextOut("Blank Entry: Failed to select Calibration File due to missing file name.")
			Exit Sub
		Else
			Err.Number = gControl.Scanner.SelectCalibration(txtScanCalibrationFilePath.Text, txtScanCalibrationFile.Text)
		End If
		If (Err.Number <> 0) Then
			TextOut("Method Error: " & gControl.ErrorText(CType(Err.Number, BribeDor.ControllerErrorCodes)))
		End If

	End Sub

	''' <summary>
	''' Scan start codes are 1, 11, 21, 31, 41, 51 and 61, one for each shape. A click while either
	''' state is nonzero is ignored without a message.
	''' </summary>
	Private Sub ScanCirclexy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ScanCircleXY.Click

		If ((ScanState = 0) And (TeachState = 0)) Then
			TextOut("Scan circle XY start")
			ScanState = 1
		End If

	End Sub

	Private Sub ScanCircleyz_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ScanCircleYZ.Click

		If ((ScanState = 0) And (TeachState = 0)) Then
			TextOut("Scan circle YZ start")
			ScanState = 11
		End If

	End Sub

	Private Sub ScanLine_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ScanLine.Click

		If ((ScanState = 0) And (TeachState = 0)) Then
			TextOut("Scan line start")
			ScanState = 21
		End If

	End Sub

	Private Sub ScanBlend_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ScanBlend.Click

		If ((ScanState = 0) And (TeachState = 0)) Then
			TextOut("Scan blend start")
			ScanState = 31
		End If

	End Sub

	Private Sub ScanUnknownCylinder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ScanUnknownCylinder.Click

		If ((ScanState = 0) And (TeachState = 0)) Then
			TextOut("Scan unknown end in cylinder start")
			ScanState = 61
		End If

	End Sub

	Private Sub ScanUnknownSphere_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ScanUnknownSphere.Click

		If ((ScanState = 0) And (TeachState = 0)) Then
			TextOut("Scan unknown end in sphere start")
			ScanState = 41
		End If

	End Sub

	Private Sub ScanUnknownPlane_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ScanUnknownPlane.Click

		If ((ScanState = 0) And (TeachState = 0)) Then
			TextOut("Scan unknown end in plane start")
			ScanState = 51
		End If

	End Sub

	''' <summary>
	''' Teach sequences use the same start code as the scan for the same shape, but store it in
	''' TeachState.
	''' </summary>
	Private Sub TeachCirclexy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TeachCircleXY.Click

		If ((TeachState = 0) And (ScanState = 0)) Then
			TextOut("Teach circle XY with 3 points start")
			TeachState = 1
		End If

	End Sub

	Private Sub TeachCircleyz_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TeachCircleYZ.Click

		If ((TeachState = 0) And (ScanState = 0)) Then
			TextOut("Teach circle YZ with 3 points start")
			TeachState = 11
		End If

	End Sub

	Private Sub TeachLine_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TeachLine.Click

		If ((TeachState = 0) And (ScanState = 0)) Then
			TextOut("Teach line with 2 points start")
			TeachState = 21
		End If

	End Sub

	Private Sub TeachBlend_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TeachBlend.Click

		If ((TeachState = 0) And (ScanState = 0)) Then
			TextOut("Teach blend with 6 points start")
			TeachState = 31
		End If

	End Sub

	''' <summary>
	''' Runs the same reset path as Reset_Renamed, which also re-enables the buttons.
	''' </summary>
	Private Sub cmdReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReset.Click

		Reset_Renamed()

	End Sub

	Private Sub TeachUnknownCylinder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TeachUnknownCylinder.Click

		If ((TeachState = 0) And (ScanState = 0)) Then
			TextOut("Teach unknown end in cylinder with 2 points start")
			TeachState = 61
		End If

	End Sub

	Private Sub TeachUnknownShpere_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TeachUnknownShpere.Click

		If ((TeachState = 0) And (ScanState = 0)) Then
			TextOut("Teach unknown end in sphere with 2 points start")
			TeachState = 41
		End If

	End Sub

	Private Sub TeachUnknownPlane_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TeachUnknownPlane.Click

		If ((TeachState = 0) And (ScanState = 0)) Then
			TextOut("Teach unknown end in plane with 2 points start")
			TeachState = 51
		End If

	End Sub

	''' <summary>
	''' Applies the value only when the text is non-empty and numeric, so partial input such as "-"
	''' keeps the previous blend parameter.
	''' </summary>
	Private Sub txtFlyRadius_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFlyRadius.TextChanged

		If (gControl Is Nothing) Then
			Exit Sub
		ElseIf (txtFlyRadius.Text <> "") AndAlso IsNumeric(txtFlyRadius.Text) Then
			gControl.Motion.BlendParameter = CDbl(txtFlyRadius.Text)
		End If

	End Sub

	''' <summary>
	''' Same guard as the other TextChanged handlers; non-numeric text leaves the contact tolerance
	''' unchanged.
	''' </summary>
	Private Sub txtTolerance_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTolerance.TextChanged

		If (gControl Is Nothing) Then
			Exit Sub
		ElseIf (txtTolerance.Text <> "") AndAlso IsNumeric(txtTolerance.Text) Then
			gControl.Probe.MakeContactTolerance = CDbl(txtTolerance.Text)
		End If

	End Sub

	Private Sub txtSpeed_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSpeed.TextChanged

		If (gControl Is Nothing) Then
			Exit Sub
		ElseIf (txtSpeed.Text <> "") AndAlso IsNumeric(txtSpeed.Text) Then
			gControl.Motion.Speed = CDbl(txtSpeed.Text)
		End If

	End Sub

	Private Sub txtSpeedJoystick_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSpeedJoystick.TextChanged

		If (gControl Is Nothing) Then
			Exit Sub
		ElseIf (txtSpeedJoystick.Text <> "") AndAlso IsNumeric(txtSpeedJoystick.Text) Then
			gControl.Joystick.Speed = CDbl(txtSpeedJoystick.Text)
		End If

	End Sub

	Private Sub txtSpeedProbe_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSpeedProbe.TextChanged

		If (gControl Is Nothing) Then
			Exit Sub
		ElseIf (txtSpeedProbe.Text <> "") AndAlso IsNumeric(txtSpeedProbe.Text) Then
			gControl.Probe.SpeedSearch = CDbl(txtSpeedProbe.Text)
		End If

	End Sub

	''' <summary>
	''' Scan acceleration is derived from the speed read back from the probe, so a speed of 5 gives
	''' an acceleration of 10.
	''' </summary>
	Private Sub txtSpeedScan_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSpeedScan.TextChanged

		If (gControl Is Nothing) Then
			Exit Sub
		ElseIf (txtSpeedScan.Text <> "") AndAlso IsNumeric(txtSpeedScan.Text) Then
			gControl.Probe.SpeedScan = CDbl(txtSpeedScan.Text)
			' Runs only in this handler, so the acceleration changes only when the scan speed text
			' changes.
			gControl.Probe.AccelerationScan = gControl.Probe.SpeedScan * 2
		End If

	End Sub

	''' <summary>
	''' Resets the controller first, then clears both state codes so no teach or scan sequence stays
	''' active. Clearing ResetRequired before UpdateButtonsState lets the buttons come back enabled.
	''' </summary>
	Private Sub Reset_Renamed()

		TextOut("Reset")
		gControl.Reset()
		TeachState = 0
		ScanState = 0
		ResetRequired = False
		UpdateButtonsState()

	End Sub
	''' <summary>
	''' Every teach and scan button, plus calibrate, is enabled exactly when ResetRequired is False.
	''' The select, clear and reset buttons are left untouched, so a reset is always possible.
	''' </summary>
	Private Sub UpdateButtonsState()

		TeachCircleXY.Enabled = Not (ResetRequired)
		TeachCircleYZ.Enabled = Not (ResetRequired)
		TeachLine.Enabled = Not (ResetRequired)
		TeachBlend.Enabled = Not (ResetRequired)
		TeachUnknownShpere.Enabled = Not (ResetRequired)
		TeachUnknownPlane.Enabled = Not (ResetRequired)
		TeachUnknownCylinder.Enabled = Not (ResetRequired)
		cmdScanCalibrate.Enabled = Not (ResetRequired)
		ScanCircleXY.Enabled = Not (ResetRequired)
		ScanCircleYZ.Enabled = Not (ResetRequired)
		ScanLine.Enabled = Not (ResetRequired)
		ScanBlend.Enabled = Not (ResetRequired)
		ScanUnknownSphere.Enabled = Not (ResetRequired)
		ScanUnknownPlane.Enabled = Not (ResetRequired)
		ScanUnknownCylinder.Enabled = Not (ResetRequired)

	End Sub


End Class
