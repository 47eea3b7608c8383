Option Strict Off
Option Explicit On
Imports BribeDor
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

' The form's start (none came with it): Sub Main, and the Load that creates the controller, loads
' the control-array elements that Timer1 indexes, fills the lists and starts Timer1.
Partial Friend Class formSimpleActiveX
	Inherits System.Windows.Forms.Form

	<System.STAThread()> Public Shared Sub Main()
		Application.Run(New formSimpleActiveX)
	End Sub

	''' <summary>
	''' VB6 Load of element Index: placed dx, dy (layout units, scaled as the form is to its font)
	''' per index from element 0, named like it, shown.
	''' </summary>
	Private Sub LoadElement(ByVal array As Object, ByVal Index As Short, ByVal dx As Integer, ByVal dy As Integer)
		Dim first As Control = array.Item(CShort(0))
		array.Load(Index)
		With array.Item(Index)
			.Name = first.Name.Substring(0, first.Name.Length - 1) & Index
			.Left = first.Left + CInt(dx * Index * layoutScale.Width)
			.Top = first.Top + CInt(dy * Index * layoutScale.Height)
			.Visible = True
		End With
	End Sub

	Private Sub formSimpleActiveX_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
		Dim muRet As ControllerErrorCodes
		Dim i As Short

		Controller1 = New ClassControllerClass
		muRet = Controller1.Initialise()
		If muRet <> 0 Then
			MsgBox(Controller1.ErrorText(muRet))
			Exit Sub
		End If

		' One row per axis.
		For i = 0 To Controller1.NumAxes - 1
			If i > 0 Then
				For Each a As Object In New Object() {labelAxisName, checkAxisType, comboAxis, labelComboAxisData, checkAtTarget, textAxisMoveTo, cmdAxisMoveToTarget, cmdAxisPositionOffset, cmdAxisDatum, cmdJogNeg, cmdJogPos}
					LoadElement(a, i, 0, 28)
				Next
			End If
			labelAxisName(i).Text = Controller1.get_NameList(i)
			checkAxisType(i).Checked = Controller1.get_AxisArray(i).ControlType = AxisControlTypes.ServoAxisType
			comboAxis(i).Items.AddRange(New Object() {"Actual", "Model", "Probe"})
			comboAxis(i).SelectedIndex = 0
		Next
		frameAxis.Height = cmdJogPos(Controller1.NumAxes - 1).Bottom + 8

		' Joystick channels 0 and 1 and the angle channel (2) that checkChannelLock(0..2) lock.
		For i = 1 To 2
			LoadElement(checkChannelLock, i, 80, 0)
			LoadElement(labelJoystickControlChannelName, i, 80, 0)
		Next
		labelJoystickControlChannelName(0).Text = "Z+/Z-"
		labelJoystickControlChannelName(1).Text = "Y+/Y-"
		labelJoystickControlChannelName(2).Text = "Angle"

		' The digital inputs and outputs Timer1 shows.
		For i = 1 To Controller1.IO.get_NumIOSystemDigitalInputs(IOSystemTypes.ControllerIOSystemType) - 1
			LoadElement(checkDigInput, i, 34, 0)
			checkDigInput(i).Text = CStr(i)
		Next
		For i = 1 To Controller1.IO.get_NumIOSystemDigitalOutputs(IOSystemTypes.Misc) - 1
			LoadElement(checkDigOutput, i, 34, 0)
			checkDigOutput(i).Text = CStr(i)
		Next

		' Lists in the order of the values they stand for (their index is passed as the value).
		comboProbe.Items.AddRange(New Object() {"ProbeOffType", "ProbePointType", "ProbeProtectType", "ProbePointScanType", "ProbePointRetractType", "ProbeProtectNoReseatCheckType", "ProbePointScanBackoffType"})
		comboProbe.SelectedIndex = 0
		comboAxes.Items.AddRange(New Object() {"XY", "XZ", "YZ"})
		comboAxes.SelectedIndex = 0
		comboPath.Items.AddRange(New Object() {"CircleShortestPathType", "CircleLongestPathType", "CircleCwType", "CircleCcwType"})
		comboPath.SelectedIndex = 2
		comboProbeVector.Items.AddRange(New Object() {"+X", "-X", "+Y", "-Y", "+Z", "-Z"})
		comboProbeVector.SelectedIndex = 0
		comboBlendMode.Items.AddRange(New Object() {"NoBlendModeType", "AddMaxRadiusType", "MaxDistanceFromTargetType", "FlyRadiusType"})
		comboBlendMode.SelectedIndex = Controller1.Motion.BlendMode
		comboSpeedOverride.Items.AddRange(New Object() {"10%", "50%", "100%", "200%"})
		comboSpeedOverride.SelectedIndex = 2

		' The controller's settings as they stand.
		checkEnableAxes.Checked = Controller1.EnableAxes
		checkProbeEnable.Checked = Controller1.Probe.Enable
		checkProbeBeepDisable.Checked = Controller1.Probe.BeepDisable
		checkMoveComplete.Checked = True
		textSpeed.Text = VB6.Format(Controller1.Motion.Speed, "####0.000")
		textAccel.Text = VB6.Format(Controller1.Motion.Acceleration, "####0.000")
		textSpeedJog.Text = VB6.Format(Controller1.Motion.SpeedJog, "####0.000")
		textBlendParam.Text = CStr(Controller1.Motion.BlendParameter)
		textJoystickSpeed.Text = VB6.Format(Controller1.Joystick.Speed, "####0.000")
		textProbe(0).Text = CStr(Controller1.Probe.AccelerationSearch)
		textProbe(1).Text = CStr(Controller1.Probe.DistanceApproach)
		textProbe(2).Text = CStr(Controller1.Probe.DistanceBackoff)
		textProbe(3).Text = CStr(Controller1.Probe.DistanceSearch)
		textProbe(4).Text = CStr(Controller1.Probe.SpeedSearch)

		Timer1.Enabled = True
	End Sub
End Class
