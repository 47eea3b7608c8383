' Mirrors a motion controller's state onto this form and passes values typed into the form back to
' the controller. The probe and position-update events write their data into labels. Both stamp
' the shared EventCount into a labelEventID slot before incrementing it, so the two slots show
' sequence numbers from one common count. The Validating handlers check that a box holds a number,
' and some also check a range, reformat the text and assign it to a controller property.
' Timer1_Tick polls per-axis data, joystick channels, digital I/O and motion flags and copies them
' into check boxes and labels.
Option Explicit On

Imports BribeDor
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class formSimpleActiveX
	Inherits System.Windows.Forms.Form

  Public WithEvents textJoystickSpeed As System.Windows.Forms.TextBox
  Public WithEvents checkAxesHomed As System.Windows.Forms.CheckBox
  Public WithEvents checkInError As System.Windows.Forms.CheckBox
  Public WithEvents checkAxesInMotion As System.Windows.Forms.CheckBox
  Public WithEvents labelProbeEvent As System.Windows.Forms.Label
  Public WithEvents labelUpdatePosition As System.Windows.Forms.Label
  ''' <summary>
  ''' These control arrays are indexed by axis number in Timer1_Tick, except checkDigInput, which is
  ''' indexed by input number. Their sizes must cover NumAxes and the input count reported by the
  ''' controller.
  ''' </summary>
  Public WithEvents checkAtTarget As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
  Public WithEvents checkDigInput As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
  Public WithEvents comboAxis As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
  Public WithEvents labelComboAxisData As Microsoft.VisualBasic.Compatibility.VB6.LabelArray

    ''' <summary>
    ''' Shows the probe event's type in labelProbeEvent. Slot 4 of labelEventID receives the count
    ''' before it is incremented, so the first event ever received shows "0".
    ''' </summary>
    Private Sub Controller1_ProbeEvent(ByVal eventArgs As BribeDor.ClassProbeItem) Handles Controller1.ProbeEvent
        labelEventID(4).Text = CStr(VB6.Format(EventCount, "####0"))
    With eventArgs
      ' Each listed probe type writes its own name. A type not listed here leaves the previous
      ' label text in place.
      Select Case .EventType
      Case ProbeEventTypes.NoProbeEventType
        labelProbeEvent.Text = "NoProbeEventType"
      Case ProbeEventTypes.ProbeBackoffProtectionType
        labelProbeEvent.Text = "ProbeBackoffProtectionType"
      Case ProbeEventTypes.ProbeClosedType
        labelProbeEvent.Text = "ProbeClosedType"
      Case ProbeEventTypes.ProbeIllegalTouchType
        labelProbeEvent.Text = "ProbeIllegalTouchType"
      Case ProbeEventTypes.ProbeNotResetType
        labelProbeEvent.Text = "ProbeNotResetType"
      Case ProbeEventTypes.ProbeNotTriggeredType
        labelProbeEvent.Text = "ProbeNotTriggeredType"
      Case ProbeEventTypes.ProbeProtectionType
        labelProbeEvent.Text = "ProbeProtectionType"
      Case ProbeEventTypes.ProbeTriggeredType
        ' Only a triggered probe adds its touch point and vector, each to three decimals; for
        ' example, a Point.X of 1.5 is shown as "1.500".
        labelProbeEvent.Text = "ProbeTriggeredType. " & _
          VB6.Format(.Point.X, "####0.000") & ", " & _
          VB6.Format(.Point.Y, "####0.000") & ", " & _
          VB6.Format(.Point.Z, "####0.000") & ", " & _
          VB6.Format(.Vector.X, "####0.000") & ", " & _
          VB6.Format(.Vector.Y, "####0.000") & ", " & _
          VB6.Format(.Vector.Z, "####0.000")
      End Select
    End With
    ' The same counter is incremented by UpdatePosition, so numbers in slots 4 and 5 interleave
    ' rather than count each event kind separately.
    EventCount = CShort(EventCount + 1)
  End Sub
  ''' <summary>
  ''' Writes X, Y, Z and S to three decimals in labelUpdatePosition, and stamps slot 5 of
  ''' labelEventID with the shared count before incrementing it.
  ''' </summary>
  Private Sub Controller1_UpdatePosition(ByVal eventArgs As BribeDor.ClassPoint) Handles Controller1.UpdatePosition
    labelEventID(5).Text = CStr(VB6.Format(EventCount, "####0"))
       labelUpdatePosition.Text = _
       VB6.Format(eventArgs.X, "####0.000") & ", " & _
       VB6.Format(eventArgs.Y, "####0.000") & ", " & _
       VB6.Format(eventArgs.Z, "####0.000") & ", " & _
       VB6.Format(eventArgs.S, "####0.000")
    EventCount = CShort(EventCount + 1)
  End Sub
  ''' <summary>
  ''' Accepts an acceleration from one hundredth of AccelerationMax up to AccelerationMax, both ends
  ''' included. With a maximum of 1000, 10 through 1000 pass, 5 is "too small" and 1200 is "too
  ''' large".
  ''' </summary>
  Private Sub textAccel_Validating(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles textAccel.Validating
		' Starts from any cancel already set and writes it back at the end. A True result keeps
		' focus in the box until the entry is fixed.
		Dim Cancel As Boolean = eventArgs.Cancel
		With textAccel
			If Not IsNumeric(.Text) Then
				MsgBox("Please enter a numeric value")
				Cancel = True
			Else
				'  validate acceleration
				If CDbl(.Text) < (Controller1.Motion.AccelerationMax / 100) Then
					MsgBox("Acceleration too small!")
					Cancel = True
				ElseIf CDbl(.Text) > Controller1.Motion.AccelerationMax Then
					MsgBox("Acceleration too large!")
					Cancel = True
				Else
					' The text is reformatted before conversion, so the controller receives the
					' value rounded to three decimals, for example 12.34567 becomes 12.346.
					.Text = VB6.Format(.Text, "####0.000")
          Controller1.Motion.Acceleration = CDbl(.Text)
				End If
			End If
		End With
		eventArgs.Cancel = Cancel
	End Sub
  Private Sub textAxisMoveTo_Validating(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles textAxisMoveTo.Validating
		Dim Cancel As Boolean = eventArgs.Cancel
		With textAxisMoveTo
			' textAxisMoveTo is a control array, and GetIndex finds which element raised the
			' event. This handler only checks that the text is numeric; it does not send the value
			' anywhere.
			Dim Index As Short = .GetIndex(CType(eventSender, System.Windows.Forms.TextBox))
			If Not IsNumeric(.Item(Index).Text) Then
				MsgBox("Please enter a numeric value")
				Cancel = True
			Else
			End If
		End With
		eventArgs.Cancel = Cancel
	End Sub
  Private Sub textBlendParam_Validating(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles textBlendParam.Validating
		Dim Cancel As Boolean = eventArgs.Cancel
		With textBlendParam
			If Not IsNumeric(.Text) Then
				MsgBox("Please enter a numeric value")
				Cancel = True
			Else
        ' BlendParameter takes the typed value unrounded and without any range check, unlike
        ' acceleration and speed.
        Controller1.Motion.BlendParameter = CDbl(.Text)
			End If
		End With
		eventArgs.Cancel = Cancel
	End Sub
  ''' <summary>
  ''' Checks only that the radius text is numeric; no controller property is set here.
  ''' </summary>
  Private Sub textRadius_Validating(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles textRadius.Validating
		Dim Cancel As Boolean = eventArgs.Cancel
		With textRadius
			If Not IsNumeric(.Text) Then
				MsgBox("Please enter a numeric value")
				Cancel = True
			Else
			End If
		End With
		eventArgs.Cancel = Cancel
  End Sub
  ''' <summary>
  ''' Joystick speed is rounded to three decimals and sent with no range limit.
  ''' </summary>
  Private Sub textJoystickSpeed_Validating(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles textJoystickSpeed.Validating
    Dim Cancel As Boolean = eventArgs.Cancel
    With textJoystickSpeed
      If Not IsNumeric(.Text) Then
        MsgBox("Please enter a numeric value")
        Cancel = True
      Else
        .Text = VB6.Format(.Text, "####0.000")
        Controller1.Joystick.speed = CDbl(.Text)
      End If
    End With
    eventArgs.Cancel = Cancel
  End Sub
  Private Sub textProbe_Validating(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles textProbe.Validating
    Dim Cancel As Boolean = eventArgs.Cancel
    Dim Value As Double
    With textProbe
      ' The element index selects the probe setting: 0 search acceleration, 1 approach distance, 2
      ' backoff distance, 3 search distance, 4 search speed. Any other index passes the numeric
      ' check but sets nothing.
      Dim Index As Short = .GetIndex(CType(eventSender, System.Windows.Forms.TextBox))
      If Not IsNumeric(.Item(Index).Text) Then
        MsgBox("Please enter a numeric value")
        Cancel = True
      Else
        Value = CDbl(.Item(Index).Text)
        Select Case Index
          Case 0
            Controller1.Probe.AccelerationSearch = Value
          Case 1
            Controller1.Probe.DistanceApproach = Value
          Case 2
            Controller1.Probe.DistanceBackoff = Value
          Case 3
            Controller1.Probe.DistanceSearch = Value
          Case 4
            Controller1.Probe.SpeedSearch = Value
        End Select
      End If
    End With
    eventArgs.Cancel = Cancel
  End Sub
	''' <summary>
	''' Accepts a speed from one thousandth of SpeedMax up to SpeedMax. With SpeedMax 500, values
	''' from 0.5 to 500 pass.
	''' </summary>
	Private Sub textSpeed_Validating(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles textSpeed.Validating
		Dim Cancel As Boolean = eventArgs.Cancel
		With textSpeed
			If Not IsNumeric(.Text) Then
				MsgBox("Please enter a numeric value")
				Cancel = True
			Else
				'  validate speed
        If CDbl(.Text) < (Controller1.Motion.SpeedMax / 1000) Then
          MsgBox("Speed too small!")
          Cancel = True
        ElseIf CDbl(.Text) > Controller1.Motion.SpeedMax Then
          MsgBox("Speed too large!")
          Cancel = True
        Else
          .Text = VB6.Format(.Text, "####0.000")
          Controller1.Motion.Speed = CDbl(.Text)
        End If
			End If
		End With
		eventArgs.Cancel = Cancel
	End Sub
  ''' <summary>
  ''' Jog speed is rounded to three decimals and sent with no range check.
  ''' </summary>
  Private Sub textSpeedJog_Validating(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles textSpeedJog.Validating
    Dim Cancel As Boolean = eventArgs.Cancel
    With textSpeedJog
      If Not IsNumeric(.Text) Then
        MsgBox("Please enter a numeric value")
        Cancel = True
      Else
        .Text = VB6.Format(.Text, "####0.000")
        Controller1.Motion.SpeedJog = CDbl(.Text)
      End If
    End With
    eventArgs.Cancel = Cancel
  End Sub
	''' <summary>
	''' Checks only that the text is numeric; nothing is sent to the controller.
	''' </summary>
	Private Sub textSquare_Validating(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles textSquare.Validating
		Dim Cancel As Boolean = eventArgs.Cancel
		With textSquare
			If Not IsNumeric(.Text) Then
				MsgBox("Please enter a numeric value")
				Cancel = True
			Else
			End If
		End With
		eventArgs.Cancel = Cancel
	End Sub
  ''' <summary>
  ''' Checks only that the text is numeric; nothing is sent to the controller.
  ''' </summary>
  Private Sub textVector_Validating(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles textVector.Validating
    Dim Cancel As Boolean = eventArgs.Cancel
    With textVector
      If Not IsNumeric(.Text) Then
        MsgBox("Please enter a numeric value")
        Cancel = True
      Else
      End If
    End With
    eventArgs.Cancel = Cancel
  End Sub
  ''' <summary>
  ''' Polls the controller on each timer tick rather than waiting for events. The axis and I/O
  ''' counts are read again on every pass.
  ''' </summary>
  Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
    Dim ErrCode As ControllerErrorCodes
    Dim ErrType As ControllerErrorTypes
    Dim i As Short
    Dim ErrStr As String
    Dim val As Double
    For i = 0 To Controller1.NumAxes - 1
      With comboAxis(i)
        ' Selection 0 shows the actual position, 1 the model position and 2 the last probe point.
        ' Any other selection leaves val unchanged, so the label repeats the previous axis's
        ' value, or 0 for the first axis.
        Select Case .SelectedIndex
          Case 0
            val = Controller1.PositionActual.get_Value(i)
          Case 1
            val = Controller1.PositionModel.get_Value(i)
          Case 2
            val = Controller1.Probe.ProbeItem.Point.get_Value(i)
        End Select
        labelComboAxisData(i).Text = VB6.Format(val, "####0.000")
      End With
      ' IIf yields 1 or 0, which convert to CheckState.Checked or CheckState.Unchecked.
      checkAtTarget(i).CheckState = CType(IIf(Controller1.get_AxisArray(i).AtTarget, 1, 0), CheckState)
      ErrCode = Controller1.get_AxisArray(i).ErrorStatus.ErrCode
      ErrType = Controller1.get_AxisArray(i).ErrorStatus.ErrType
      ErrStr = Controller1.get_AxisArray(i).ErrorStatus.ErrStr
    Next i
    ' Joystick channels 0 to 2 are read by fixed index, independent of NumAxes.
    checkChannelLock(CShort(0)).CheckState = CType(IIf(Controller1.Joystick.get_JoyAxisArray(CShort(0)).Locked, 1, 0), CheckState)
    checkChannelLock(CShort(1)).CheckState = CType(IIf(Controller1.Joystick.get_JoyAxisArray(CShort(1)).Locked, 1, 0), CheckState)
    checkChannelLock(CShort(2)).CheckState = CType(IIf(Controller1.Joystick.get_JoyAxisArray(CShort(2)).Locked, 1, 0), CheckState)
    checkJoystickEnable.CheckState = CType(IIf(Controller1.Joystick.Enable, 1, 0), CheckState)
    ' Reads digital inputs from the controller's own I/O system, at subsystem index 0.
    For i = 0 To Controller1.IO.get_NumIOSystemDigitalInputs(IOSystemTypes.ControllerIOSystemType) - 1
      checkDigInput(i).CheckState = CType(IIf(Controller1.IO.get_IOSystemDigitalInput(IOSystemTypes.ControllerIOSystemType, 0, i), 1, 0), CheckState)
    Next i
    For i = 0 To Controller1.IO.get_NumIOSystemDigitalOutputs(IOSystemTypes.ControllerIOSystemType) - 1
      checkDigOutput(i).CheckState = CType(IIf(Controller1.IO.get_IOSystemDigitalOutput(IOSystemTypes.ControllerIOSystemType, 0, i), 1, 0), CheckState)
    Next i
    ' These flags describe the controller as a whole, not a single axis.
    checkMoveActive.CheckState = CType(IIf(Controller1.Motion.Active, 1, 0), CheckState)
    checkReadyForMove.CheckState = CType(IIf(Controller1.Motion.Ready, 1, 0), CheckState)
    checkAxesHomed.CheckState = CType(IIf(Controller1.AxesHomed, 1, 0), CheckState)
    checkAxesInMotion.CheckState = CType(IIf(Controller1.AxesInMotion, 1, 0), CheckState)
    checkInError.CheckState = CType(IIf(Controller1.InError, 1, 0), CheckState)
  End Sub
  ''' <summary>
  ''' Finds which checkChannelLock element was clicked and passes its index to the
  ''' checkJoystickLock_Click overload that takes an index.
  ''' </summary>
  Private Sub checkJoystickLock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles checkChannelLock.Click
    checkJoystickLock_Click(checkChannelLock.GetIndex(CType(sender, System.Windows.Forms.CheckBox)))
  End Sub
End Class
