' Runs a three-axis servo controller through the Velbetor Cntrl API from a Windows form: loading
' sets up the controller and registers the axes, buttons start moves, and a timer polls events and
' status. OnFormLoad must do its steps in order (the two config files, open_control,
' allocate_motion_id, set_motion_control, then register, report, read config and set control for
' each axis) before MainTimer is enabled, because every later call depends on _motionId and
' _axisId. Each move handler returns early while motion is incomplete. Otherwise it fills a
' MOVE_PARAMETER and a MOVE_BLOCK list, waits on motion_ready and calls execute_move. All output
' goes through WriteOut into the StatusText log, which SaveLogButton_Click can write to a text
' file.
Imports Velbetor
Imports Velbetor.Cntrl
Public Class MainForm
    ''' <summary>
    ''' Bounds every per-axis array and the axis scan in the error-event handling; only the first
    ''' _numAxes entries are ever filled.
    ''' </summary>
    Const MAX_AXES As Integer = 16

    ''' <summary>
    ''' Controller ids returned by register_axis, indexed by axis number; a 0 from register_axis
    ''' makes OnFormLoad stop, so ids in use are nonzero.
    ''' </summary>
    Private _axisId(MAX_AXES) As UShort
    ''' <summary>
    ''' Set to 3 in OnFormLoad; the X/Y/Z text boxes in MainTimerTick and the fixed indices 0 to 2
    ''' in the move handlers rely on exactly three axes.
    ''' </summary>
    Private _numAxes As Integer
    ''' <summary>
    ''' Motion id from allocate_motion_id, passed to every status, ready, event and execute_move
    ''' call; 0 there ends the load.
    ''' </summary>
    Private _motionId As UShort
    ''' <summary>
    ''' Refreshed for each axis on every timer tick and just before moves that need current model
    ''' positions.
    ''' </summary>
    Private _axisStatus(MAX_AXES - 1) As REAL_AXIS_STATUS
    Private _axisControl(MAX_AXES - 1) As REAL_AXIS_CONTROL
    ''' <summary>
    ''' Read once per axis at registration; its name labels error messages and its datum_mode picks
    ''' the move type in OnDatum.
    ''' </summary>
    Private _axisConfig(MAX_AXES - 1) As REAL_AXIS_CONFIG

    ''' <summary>
    ''' The whole log; WriteOut appends to it and SaveLogButton_Click saves it.
    ''' </summary>
    Private StatusText As String
    ''' <summary>
    ''' Last seen motion complete flag, used by MainTimerTick to log only changes. It starts at 1,
    ''' so an idle controller after load produces no message.
    ''' </summary>
    Private MotionComplete As Integer
    ''' <summary>
    ''' Last seen probe_result, so MainTimerTick logs a probe outcome only when it changes.
    ''' </summary>
    Private ProbeResult As UShort

    ''' <summary>
    ''' Closing raises FormClosing, which stops the timer and calls close_control.
    ''' </summary>
    Private Sub OnClose(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Appends one timestamped line and then puts the whole log back into the text box, so the box
    ''' always shows the full history.
    ''' </summary>
    Private Sub WriteOut(ByVal str As String)
        StatusText = StatusText + Date.Now.ToLongTimeString + ":> " + str + vbCrLf
        StatusTextBox.Text = StatusText
    End Sub

    ''' <summary>
    ''' Brings the controller up step by step. Any failed step shows the controller's error name
    ''' (from motion_result) and closes the form. Failures before open_control succeeds exit
    ''' directly; later ones also call close_control first.
    ''' </summary>
    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim mc As MOTION_CONTROL
        Dim i As Integer

        Me.MotionComplete = 1

        'zero our structures
        For i = 0 To MAX_AXES - 1
            Me._axisStatus(i) = Nothing
            Me._axisControl(i) = Nothing
            Me._axisConfig(i) = Nothing
        Next

        WriteOut("Calling Cntrl.load_axis_config")
        ' Both config files are read from the folder named by the SystemRoot environment variable.
        If Cntrl.load_axis_config(Environment.GetEnvironmentVariable("SystemRoot") + "\axis.cfg") = 0 Then
            MessageBox.Show("Failed to load axis config file: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()) + " This application will now close", "File Load Failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
            Exit Sub
        End If

        WriteOut("Calling Cntrl.load_system_config")
        If Cntrl.load_system_config(Environment.GetEnvironmentVariable("SystemRoot") + "\system.cfg") = 0 Then
            MessageBox.Show("Failed to load system config file: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()) + " This application will now close", "File Load Failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
            Exit Sub
        End If

        WriteOut("Calling Cntrl.open_control")
        ' Opens the controller with the NULL status and control arguments.
        If Cntrl.open_control(Cntrl.NULL_SYSTEM_STATUS, Cntrl.NULL_SYSTEM_CONTROL) = 0 Then
            MessageBox.Show("Failed to open connection to servo controller: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()) + " This application will now close", "File Load Failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
            Exit Sub
        End If

        WriteOut("Calling Cntrl.allocate_motion_id")
        Me._motionId = CType(Cntrl.allocate_motion_id(16), UShort)
        If Me._motionId = 0 Then
            MessageBox.Show("Failed to allocate motion: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()) + " This application will now close", "File Load Failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Cntrl.close_control()
            Me.Close()
            Exit Sub
        End If

        ' Motion control starts with hold and feedhold off, override at 100 and no speed limit.
        mc.hold = 0
        mc.model.feedhold = 0
        mc.model.override = 100
        mc.model.speed_limit_enable = 0
        mc.model.speed_limit = 0

        WriteOut("Calling Cntrl.set_motion_control")
        If Cntrl.set_motion_control(Me._motionId, mc) = 0 Then
            MessageBox.Show("Failed to set motion control: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()) + " This application will now close", "File Load Failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Cntrl.close_control()
            Me.Close()
            Exit Sub
        End If

        Me._numAxes = 3

        WriteOut(" >> Starting axis registration")
        ' For each axis index the order is register, report to the motion id, read config, then
        ' request servo enable and closed loop; set_axis_control_by_id needs the id from
        ' register_axis.
        For i = 0 To Me._numAxes - 1
            WriteOut("Calling Cntrl.register_aixs on index " + i.ToString())
            Me._axisId(i) = CType(Cntrl.register_axis(i, Cntrl.NULL_REAL_AXIS_STATUS, Cntrl.NULL_REAL_AXIS_CONTROL), UShort)
            If Me._axisId(i) = 0 Then
                MessageBox.Show("Failed to register axis " + i.ToString() + ": " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()) + " This application will now close", "File Load Failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Cntrl.close_control()
                Me.Close()
                Exit Sub
            End If

            WriteOut("Calling Cntrl.report_axis on index " + i.ToString())
            Dim axisId As UShort = CType(Me._axisId(i), UShort)
            If Cntrl.report_axis(Me._motionId, i, axisId) = 0 Then
                MessageBox.Show("Failed to report axis: " + vbCrLf + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()) + vbCrLf + vbCrLf + "This application will now close", "File Load Failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Cntrl.close_control()
                Me.Close()
                Exit Sub
            End If

            WriteOut("Calling Cntrl.read_axis_config on index " + i.ToString())
            ' The return value is not checked; a failed read leaves the zeroed config, so
            ' datum_mode reads as 0 and name as empty.
            Cntrl.read_axis_config(Me._axisId(i), Me._axisConfig(i))
            ' Overtravel and datum switch flags and the closed-loop and servo-enable requests are
            ' all set to 1 for each axis.
            Me._axisControl(i).pos_overtravel_switch = 1
            Me._axisControl(i).neg_overtravel_switch = 1
            Me._axisControl(i).datum_switch = 1
            Me._axisControl(i).close_loop_req = 1
            Me._axisControl(i).servo_enable_req = 1
            WriteOut("Calling Cntrl.set_axis_control_by_id on index " + i.ToString())
            If Cntrl.set_axis_control_by_id(Me._axisId(i), Me._axisControl(i)) = 0 Then
                MessageBox.Show("Failed to set axis control by ID: " + vbCrLf + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()) + vbCrLf + vbCrLf + "This application will now close", "File Load Failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Cntrl.close_control()
                Me.Close()
                Exit Sub
            End If
        Next i

        WriteOut(" >> Axis Registration Complete")

        WriteOut("Calling Cntrl.reset_control")
        ' Reset runs only after all three axes are registered and configured.
        Cntrl.reset_control()

        Dim probeCntrl As PROBE_CONTROL = Nothing
        ProbeEnableCheckBox.Checked = False

        ' The list holds 004's four modes in value order, and the selected index is later cast
        ' straight to PROBE_MODE_TYPES. An index maps to the right mode only while the enum values
        ' run 0, 1, 2 in step with this list. GetTheCurrentProbeParam and OnProbeModeChanged both
        ' take index 1 as point and 2 as protect.
        ' (Enum.GetNames would add the older aliases of the same values.)
        ProbeModeComboBox.Items.AddRange(New String() {"PROBE_OFF", "PROBE_POINT", "PROBE_PROTECT", "PROBE_JOYSTICK"})
        ' Setting the index raises OnProbeModeChanged, which disables both probe group boxes for
        ' index 0.
        ProbeModeComboBox.SelectedIndex = 0

        ProbeResult = 0

        ' The timer starts last, so MainTimerTick never runs before _motionId and the axis ids are
        ' set.
        MainTimer.Enabled = True

    End Sub

    ''' <summary>
    ''' Stops polling before closing the controller, so no tick calls Cntrl after close_control.
    ''' </summary>
    Private Sub OnForm_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        WriteOut(" >> _mainView_FormClosing")
        MainTimer.Enabled = False
        Cntrl.close_control()
    End Sub


    ''' <summary>
    ''' Builds the probe settings from the UI. The mode comes from the combo index, and only the
    ''' point or protect sub-record for that mode is filled; the other stays zeroed. Point attrib
    ''' adds 1 for retract, 2 for stop, 4 for inhibit no-probe error and 8 for inhibit reseat check.
    ''' For example, retract and inhibit no-probe ticked give 1 + 4 = 5. Protect attrib adds 1 for
    ''' retract-until-seated and 2 for emergency params.
    ''' </summary>
    Private Function GetTheCurrentProbeParam() As PROBE_PARAMETER
        Dim retval As PROBE_PARAMETER = Nothing

        WriteOut(" >> GetTheCurrentProbeParam")
        retval.mode = CType(Me.ProbeModeComboBox.SelectedIndex(), PROBE_MODE_TYPES)
        ' The case values are compared against the numeric enum value; 0, 256 and any other value
        ' leave the record zeroed apart from mode.
        Select Case retval.mode
            Case 1 'PROBE_POINT
                retval.point.retract_speed = 0
                retval.point.attrib = 0
                If Me.RetractCheckBox.Checked Then
                    retval.point.attrib += 1
                End If
                If Me.StopCheckBox.Checked Then
                    retval.point.attrib += 2
                End If
                If Me.InhibitNoProbeErrCheckBox.Checked Then
                    retval.point.attrib += 4
                End If
                If Me.InhibitReseatCheckCheckBox.Checked Then
                    retval.point.attrib += 8
                End If
            Case 2 'PROBE_PROTECT
                retval.protect.attrib = 0
                If Me.RetractUntilSeatedCheckBox.Checked Then
                    retval.protect.attrib += 1
                End If
                If Me.EmergencyParamsCheckBox.Checked Then
                    retval.protect.attrib += 2
                End If
            Case 256
            Case 0 'PROBE_DISABLED
            Case Else
        End Select
        Return retval
    End Function

    ''' <summary>
    ''' Sends one single-axis move to each registered axis in turn, with handles 100, 101 and 102.
    ''' An axis whose config has datum_mode set gets a DATUM move with max_speed 0. Every other axis
    ''' gets a RAPID move to absolute 0 at max_speed 50.
    ''' </summary>
    Private Sub OnDatum(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DatumButton.Click
        Dim i As Short
        Dim motionStatus As MOTION_STATUS = Nothing
        Dim moveParam As MOVE_PARAMETER = Nothing
        Dim blocks(MAX_AXES - 1) As MOVE_BLOCK

        WriteOut(" >> _datumButton_Click")

        ' Clears all blocks so unused fields are zero before any are filled.
        For i = 0 To MAX_AXES - 1
            blocks(i) = Nothing
        Next

        motionStatus = Cntrl.get_motion_status(Me._motionId)

        ' Refuses to start while the motion id still reports incomplete motion.
        If motionStatus.complete = 0 Then
            WriteOut("Datum Error Motion In Progress")
            Exit Sub
        End If

        moveParam.type = MOVE_PARAM_TYPES.NONE
        moveParam.type_attrib = 0
        ' The probe settings are read once and reused for every axis move.
        moveParam.probe = Me.GetTheCurrentProbeParam()
        moveParam.handle = 100
        moveParam.final_speed = 0

        For i = 0 To Me._numAxes - 1
            If Me._axisConfig(i).datum_mode Then
                moveParam.mode = MOVE_MODE_TYPES.DATUM
                moveParam.max_speed = 0
            Else
                moveParam.mode = MOVE_MODE_TYPES.RAPID
                moveParam.max_speed = 50
            End If

            ' Only block 0 is used for each axis; block 1 gets id 0, the same end-of-list pattern
            ' every move in this form uses.
            blocks(0).id = Me._axisId(i)
            blocks(0).axis = COORDINATE_AXIS_TYPES.NONE
            blocks(0).transform = AXIS_TRANSFORM_TYPES.ABSOLUTE
            blocks(0).target = 0
            blocks(1).id = 0

            ' Busy-waits until the controller accepts another move; DoEvents keeps the form and
            ' MainTimer running during the wait.
            While (Cntrl.motion_ready(Me._motionId) = 0)
                Application.DoEvents()
            End While

            ' A failed axis is reported but the loop still goes on to the next axis.
            If Cntrl.execute_move(Me._motionId, moveParam, Cntrl.NULL_MOVE_SETTINGS, blocks(0)) = 0 Then
                MessageBox.Show("Execute move Error: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
                WriteOut("Execute move Error: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
            Else
                WriteOut("Datum In Progress Axis : " + i.ToString())
            End If

            ' Each move gets its own handle, so the moves carry distinct handles.
            moveParam.handle += 1
        Next
    End Sub

    ''' <summary>
    ''' Polls the controller once per timer interval. It drains the motion event queue and then the
    ''' joystick event queue, logs changes in the complete flag and in probe_result, and updates
    ''' each axis status and position box. It also resets any axis in error, unless its error_type
    ''' is 2. Finally it syncs the joystick checkbox and pushes the probe-enable state.
    ''' </summary>
    Private Sub MainTimerTick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainTimer.Tick
        Dim event_item As EVENT_ITEM = Nothing
        Dim i As Integer
        Dim joystickStatus As JOYSTICK_STATUS = Nothing
        Dim motionControl As MOTION_CONTROL = Nothing
        Dim motionstatus As MOTION_STATUS = Nothing
        Dim probeCntrl As PROBE_CONTROL = Nothing

        ' Keeps reading until get_motion_event returns 0, so all pending events are handled in one
        ' tick.
        While (Cntrl.get_motion_event(Me._motionId, event_item))
            Select Case event_item.type
                Case EVENT_TYPE.EVENT_ERROR
                    i = -1
                    ' Finds the first axis flagged in error and logs its name. Setting i to
                    ' MAX_AXES makes Next raise it to 17 and leave the loop. With no flagged axis,
                    ' the loop ends with i at 16, so only then is the general error code logged
                    ' below.
                    For i = 0 To MAX_AXES - 1
                        If event_item.axis(i).error Then
                            WriteOut("Event Error (Axis " & Me._axisConfig(i).name & ")")
                            i = MAX_AXES
                        End If
                    Next
                    If i = MAX_AXES Then
                        WriteOut("Event Error: " + event_item.error.ToString())
                    End If
                Case EVENT_TYPE.EVENT_MOVE_RESULT
                    Select Case event_item.result
                        ' EVENT_NO_PROBE and EVENT_PROBE_PROTECTION results are taken from the
                        ' queue without any log.
                        Case EVENT_RESULT.EVENT_NO_PROBE
                        Case EVENT_RESULT.EVENT_COMPLETE
                            WriteOut("Move Complete Event")
                            System.Media.SystemSounds.Beep.Play()

                        Case EVENT_RESULT.EVENT_NO_PROBE_ERROR
                            WriteOut("No Probe Occured Event")
                            System.Media.SystemSounds.Beep.Play()

                        Case EVENT_RESULT.EVENT_PROBE_SEEN
                            WriteOut("Probe Occured Event")
                            ' Probe positions are logged only for the registered axes, each with
                            ' its id.
                            For i = 0 To Me._numAxes - 1
                                WriteOut(event_item.axis(i).id.ToString() + " : " + event_item.axis(i).probe_posn.ToString())
                            Next
                            System.Media.SystemSounds.Beep.Play()

                        Case EVENT_RESULT.EVENT_PROBE_PROTECTION
                    End Select

            End Select
        End While

        ' Same draining as above for joystick events, reusing event_item; this handler has an
        ' extra "Error event" line and logs probe positions without axis ids.
        While (Cntrl.get_joystick_event(event_item))
            Select Case event_item.type
                Case EVENT_TYPE.EVENT_ERROR
                    WriteOut("Error event")
                    i = -1
                    For i = 0 To MAX_AXES - 1
                        If event_item.axis(i).error Then
                            WriteOut("Event Error (Axis " & Me._axisConfig(i).name & ")")
                            i = MAX_AXES
                        End If
                    Next
                    If i = MAX_AXES Then
                        WriteOut("Event Error: " + event_item.error.ToString())
                    End If
                Case EVENT_TYPE.EVENT_MOVE_RESULT
                    Select Case event_item.result
                        Case EVENT_RESULT.EVENT_COMPLETE
                            WriteOut("Move complete event")
                            System.Media.SystemSounds.Beep.Play()

                        Case EVENT_RESULT.EVENT_PROBE_SEEN
                            WriteOut("Probe occurred event")
                            For i = 0 To Me._numAxes - 1
                                WriteOut(event_item.axis(i).probe_posn.ToString())
                            Next
                            System.Media.SystemSounds.Beep.Play()

                        Case EVENT_RESULT.EVENT_NO_PROBE_ERROR
                            WriteOut("No probe occurred event")
                            System.Media.SystemSounds.Beep.Play()

                        Case Else
                    End Select

            End Select

        End While

        motionstatus = Cntrl.get_motion_status(Me._motionId)

        ' Logs only on a change. The first tick after load logs nothing if motion is already
        ' complete, since MotionComplete starts at 1.
        If motionstatus.complete <> MotionComplete Then
            If motionstatus.complete = 1 Then
                WriteOut("Motion Complete")
            Else
                WriteOut("Motion In Progress")
            End If
            MotionComplete = motionstatus.complete
        End If

        ' Logs text for probe_result values 1 to 4; a change to 0 or any other value only updates
        ' the stored value.
        If ProbeResult <> motionstatus.model.probe_result Then
            Select Case motionstatus.model.probe_result
                Case 0
                Case 1
                    WriteOut("probe not triggered")
                Case 2
                    WriteOut("probe complete")
                Case 3
                    WriteOut("probe protection")
                Case 4
                    WriteOut("probe not reset")
            End Select
            ProbeResult = motionstatus.model.probe_result
        End If

        For i = 0 To Me._numAxes - 1
            Me._axisStatus(i) = Cntrl.get_axis_status_by_id(Me._axisId(i))

            ' Any axis error other than error_type 2 is logged and the axis is reset at once, on
            ' every tick that still sees it.
            If Me._axisStatus(i).error AndAlso Me._axisStatus(i).error_type <> 2 Then
                WriteOut("Axis Error (Axis " & Me._axisConfig(i).name & ")")
                Cntrl.reset_axis(Me._axisId(i))
            End If
            Select Case i
                Case 0
                    ' N3 gives three decimals with culture grouping, for example 1234.5 shows as
                    ' 1,234.500 under an English culture.
                    XAxisTextBox.Text = String.Format("{0:N3}", Me._axisStatus(i).actual_posn)
                Case 1
                    YAxisTextBox.Text = String.Format("{0:N3}", Me._axisStatus(i).actual_posn)
                Case 2
                    ZAxisTextBox.Text = String.Format("{0:N3}", Me._axisStatus(i).actual_posn)
            End Select

        Next

        joystickStatus = Cntrl.joystick_status
        ' Setting Checked raises CheckedChanged only when the value changes, so a change in the
        ' controller's joystick state makes OnJoystickEnableChanged configure and enable the
        ' joystick, or disable it.
        If joystickStatus.Active <> 0 Then
            JoystickEnableCheckBox.Checked = True
        Else
            JoystickEnableCheckBox.Checked = False
        End If


        ' Probe control is sent on every tick, with disable set to 1 whenever the checkbox is
        ' clear.
        probeCntrl = Nothing
        If (Me.ProbeEnableCheckBox.Checked = True) Then
            probeCntrl.disable = 0
        Else
            probeCntrl.disable = 1
        End If

        ' On failure the checkbox is cleared, so the next tick sends disable = 1.
        If (Cntrl.set_probe_control(0, probeCntrl) = 0) Then
            WriteOut("Set Probe Control error: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
            Me.ProbeEnableCheckBox.Checked = False
        End If

    End Sub


    ''' <summary>
    ''' Resets the controller as a whole; MainTimerTick separately resets single axes that show
    ''' errors.
    ''' </summary>
    Private Sub OnReset(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetButton.Click
        Cntrl.reset_control()
    End Sub

    ''' <summary>
    ''' Nothing happens here; MainTimerTick reads the checkbox and passes it to set_probe_control on
    ''' the next tick.
    ''' </summary>
    Private Sub OnProbeEnableChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProbeEnableCheckBox.CheckedChanged

    End Sub

    ''' <summary>
    ''' When checked, it maps analogue X, Y and R joystick items to axes 0, 1 and 2 with a deadband
    ''' of plus or minus 10, and a digital Z speed item from 10 to 100, inverted. It then configures
    ''' and enables the joystick. If either call fails, it clears the box, which runs this handler
    ''' again and calls disable_joystick. When unchecked, it calls disable_joystick.
    ''' </summary>
    Private Sub OnJoystickEnableChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JoystickEnableCheckBox.CheckedChanged
        Dim joystickConfig As JOYSTICK_CONFIG = Nothing

        If JoystickEnableCheckBox.Checked Then

            joystickConfig.JoyId = 0
            ' The joystick itself is set up with probing disabled, whatever the combo box shows.
            joystickConfig.ProbeMode = PROBE_MODE_TYPES.DISABLED
            joystickConfig.MaxSpeed = 500

            joystickConfig.XPosItem.type = JOYSTICK_ITEM_TYPES.JOY_ANALOGUE
            joystickConfig.XPosItem.axis.id = Me._axisId(0)
            joystickConfig.XPosItem.axis.invert = 0
            joystickConfig.XPosItem.axis.PosDeadband = 10
            joystickConfig.XPosItem.axis.NegDeadband = -10
            joystickConfig.YPosItem.type = JOYSTICK_ITEM_TYPES.JOY_ANALOGUE
            joystickConfig.YPosItem.axis.id = Me._axisId(1)
            joystickConfig.YPosItem.axis.invert = 0
            joystickConfig.YPosItem.axis.PosDeadband = 10
            joystickConfig.YPosItem.axis.NegDeadband = -10
            joystickConfig.RPosItem.type = JOYSTICK_ITEM_TYPES.JOY_ANALOGUE
            joystickConfig.RPosItem.axis.id = Me._axisId(2)
            joystickConfig.RPosItem.axis.invert = 0
            joystickConfig.RPosItem.axis.PosDeadband = 10
            joystickConfig.RPosItem.axis.NegDeadband = -10
            joystickConfig.ZPosItem.type = JOYSTICK_ITEM_TYPES.JOY_DIGITAL_SPEED
            joystickConfig.ZPosItem.Speed.min = 10
            joystickConfig.ZPosItem.Speed.max = 100
            joystickConfig.ZPosItem.Speed.invert = 1

            If (Cntrl.configure_joystick(joystickConfig) = 0) Then
                MessageBox.Show("Error configuring joystick: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
                WriteOut("Error configuring joystick: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
                JoystickEnableCheckBox.Checked = False
            Else
                If (Cntrl.enable_joystick() = 0) Then
                    MessageBox.Show("Error enabling joystick: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
                    WriteOut("Error enabling joystick: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
                    JoystickEnableCheckBox.Checked = False
                End If
            End If
        Else
            If (Cntrl.disable_joystick() = 0) Then
                MessageBox.Show("Error disabling joystick: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
                WriteOut("Error disabling joystick: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves X, Y and Z together in a linear move to the absolute targets in the three numeric
    ''' boxes, at max_speed 50 with handle 2, using the current probe settings.
    ''' </summary>
    Private Sub OnLinear(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinearButton.Click
        Dim i As Integer
        Dim motionStatus As MOTION_STATUS = Nothing
        Dim moveParams As MOVE_PARAMETER = Nothing
        Dim blocks(MAX_AXES - 1) As MOVE_BLOCK

        WriteOut(" >> _linearButton_Click")

        For i = 0 To MAX_AXES - 1
            blocks(i) = Nothing
        Next

        motionStatus = Cntrl.get_motion_status(Me._motionId)

        If motionStatus.complete = 0 Then
            WriteOut("Motion In Progress")
            Exit Sub
        End If

        ' These statuses are refreshed but none of their fields is read in this method.
        Me._axisStatus(0) = Cntrl.get_axis_status_by_id(Me._axisId(0))
        Me._axisStatus(1) = Cntrl.get_axis_status_by_id(Me._axisId(1))
        Me._axisStatus(2) = Cntrl.get_axis_status_by_id(Me._axisId(2))

        moveParams.type = MOVE_PARAM_TYPES.POINT_PARAMS
        moveParams.type_attrib = 0
        moveParams.mode = MOVE_MODE_TYPES.LINEAR
        moveParams.probe = GetTheCurrentProbeParam()

        moveParams.handle = 2
        moveParams.max_speed = 50
        moveParams.final_speed = 0

        blocks(0).id = Me._axisId(0)
        blocks(0).axis = COORDINATE_AXIS_TYPES.AXIS_X
        blocks(0).transform = AXIS_TRANSFORM_TYPES.ABSOLUTE
        blocks(0).target = Me.XTargetNumericUpDown.Value

        blocks(1).id = Me._axisId(1)
        blocks(1).axis = COORDINATE_AXIS_TYPES.AXIS_Y
        blocks(1).transform = AXIS_TRANSFORM_TYPES.ABSOLUTE
        blocks(1).target = Me.YTargetNumericUpDown.Value

        blocks(2).id = Me._axisId(2)
        blocks(2).axis = COORDINATE_AXIS_TYPES.AXIS_Z
        blocks(2).transform = AXIS_TRANSFORM_TYPES.ABSOLUTE
        blocks(2).target = Me.ZTargetNumericUpDown.Value

        ' Block 3 gets id 0, after the three axis blocks.
        blocks(3).id = 0

        While (Cntrl.motion_ready(Me._motionId) = 0)
            Application.DoEvents()
        End While

        ' execute_move receives the first block; blocks 1 to 3 follow it in the same array.
        If Cntrl.execute_move(Me._motionId, moveParams, Cntrl.NULL_MOVE_SETTINGS, blocks(0)) = 0 Then
            MessageBox.Show("Execute move Error: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
            WriteOut("Execute move Error: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
        End If
    End Sub

    ''' <summary>
    ''' Starts an X/Y circle at the current position. The X target is the current model position
    ''' plus the radius, and the X centre is the current position. Y keeps target and centre at its
    ''' current position. For example, X at 10 with radius 25 gives target 35 and centre 10.
    ''' </summary>
    Private Sub OnCircleXY(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CircleXYButton.Click
        Dim i As Integer
        Dim motionStatus As MOTION_STATUS = Nothing
        Dim moveParams As MOVE_PARAMETER = Nothing
        Dim blocks(MAX_AXES - 1) As MOVE_BLOCK

        WriteOut(" >> _circle2DButton_Click")

        For i = 0 To MAX_AXES - 1
            blocks(i) = Nothing
        Next

        motionStatus = Cntrl.get_motion_status(Me._motionId)

        If motionStatus.complete = 0 Then
            WriteOut("Motion In Progress")
            Exit Sub
        End If

        ' Model positions are read just before building the blocks, so the circle starts from
        ' where the axes are now.
        Me._axisStatus(0) = Cntrl.get_axis_status_by_id(Me._axisId(0))
        Me._axisStatus(1) = Cntrl.get_axis_status_by_id(Me._axisId(1))

        moveParams.type = MOVE_PARAM_TYPES.CIRCLE_PARAMS
        ' The circle uses CIRCLE_PARAMS with type_attrib 3 and mode LINEAR, as does OnHelical.
        moveParams.type_attrib = 3
        moveParams.mode = MOVE_MODE_TYPES.LINEAR
        moveParams.probe = GetTheCurrentProbeParam()

        moveParams.handle = 3
        moveParams.max_speed = 50
        moveParams.final_speed = 0

        blocks(0).id = Me._axisId(0)
        blocks(0).axis = COORDINATE_AXIS_TYPES.AXIS_X
        blocks(0).transform = AXIS_TRANSFORM_TYPES.RELATIVE_CENTRAL_ACS
        blocks(0).target = Me._axisStatus(0).model_posn + Me.RadiusNumericUpDown.Value
        blocks(0).centre = Me._axisStatus(0).model_posn

        blocks(1).id = Me._axisId(1)
        blocks(1).axis = COORDINATE_AXIS_TYPES.AXIS_Y
        blocks(1).transform = AXIS_TRANSFORM_TYPES.RELATIVE_CENTRAL_ACS
        blocks(1).target = Me._axisStatus(1).model_posn
        blocks(1).centre = Me._axisStatus(1).model_posn

        blocks(2).id = 0

        While (Cntrl.motion_ready(Me._motionId) = 0)
            Application.DoEvents()
        End While

        If Cntrl.execute_move(Me._motionId, moveParams, Cntrl.NULL_MOVE_SETTINGS, blocks(0)) = 0 Then
            MessageBox.Show("Execute move Error: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
            WriteOut("Execute move Error: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Runs five moves in a row on one block array. The first is a linear move to absolute (100,
    ''' 100, 0) with handle 5. Then come four CIRCLE_3D_PARAMS moves with handles 6 to 9, which
    ''' change only the targets and final_speed between steps. Each move waits for motion_ready
    ''' first, and any failed execute_move ends the sequence.
    ''' </summary>
    Private Sub OnCircelXYZ(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CircleXYZButton.Click
        Dim i As Integer
        Dim motionStatus As MOTION_STATUS = Nothing
        Dim moveParams As MOVE_PARAMETER = Nothing
        Dim blocks(MAX_AXES - 1) As MOVE_BLOCK
        ' A zeroed MOVE_SETTINGS is passed here, while the other handlers pass
        ' Cntrl.NULL_MOVE_SETTINGS.
        Dim moveSettings As MOVE_SETTINGS = Nothing

        WriteOut(" >> _circle3DButton_Click")

        For i = 0 To MAX_AXES - 1
            blocks(i) = Nothing
        Next

        motionStatus = Cntrl.get_motion_status(Me._motionId)

        If motionStatus.complete = 0 Then
            WriteOut("Motion In Progress")
            Exit Sub
        End If

        moveParams.type = MOVE_PARAM_TYPES.POINT_PARAMS
        moveParams.type_attrib = 0
        moveParams.mode = MOVE_MODE_TYPES.LINEAR
        moveParams.probe = GetTheCurrentProbeParam()

        moveParams.handle = 5
        moveParams.max_speed = 50
        moveParams.final_speed = 0

        blocks(0).id = Me._axisId(0)
        blocks(0).axis = COORDINATE_AXIS_TYPES.AXIS_X
        blocks(0).transform = AXIS_TRANSFORM_TYPES.ABSOLUTE
        blocks(0).target = 100

        blocks(1).id = Me._axisId(1)
        blocks(1).axis = COORDINATE_AXIS_TYPES.AXIS_Y
        blocks(1).transform = AXIS_TRANSFORM_TYPES.ABSOLUTE
        blocks(1).target = 100

        blocks(2).id = Me._axisId(2)
        blocks(2).axis = COORDINATE_AXIS_TYPES.AXIS_Z
        blocks(2).transform = AXIS_TRANSFORM_TYPES.ABSOLUTE
        blocks(2).target = 0

        blocks(3).id = 0

        While (Cntrl.motion_ready(Me._motionId) = 0)
            Application.DoEvents()
        End While

        If Cntrl.execute_move(Me._motionId, moveParams, moveSettings, blocks(0)) = 0 Then
            MessageBox.Show("Execute move Error: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
            WriteOut("Execute move Error: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
            Exit Sub
        End If

        ' From here on, blocks 0 to 2 use RELATIVE_CENTRAL_ACS with centre 0. Block 3 keeps id 0,
        ' but its target is set on each step (50, 0, 50, 0).
        moveParams.type = MOVE_PARAM_TYPES.CIRCLE_3D_PARAMS
        moveParams.type_attrib = 1
        moveParams.handle = 6
        moveParams.max_speed = 50
        ' final_speed stays 50 for handles 6 to 8 and drops to 0 only for the last move, handle 9.
        moveParams.final_speed = 50

        blocks(0).transform = AXIS_TRANSFORM_TYPES.RELATIVE_CENTRAL_ACS
        blocks(0).target = 0
        blocks(0).centre = 0

        blocks(1).transform = AXIS_TRANSFORM_TYPES.RELATIVE_CENTRAL_ACS
        blocks(1).target = 0
        blocks(1).centre = 0

        blocks(2).transform = AXIS_TRANSFORM_TYPES.RELATIVE_CENTRAL_ACS
        blocks(2).target = 141.421
        blocks(2).centre = 0

        blocks(3).target = 50

        While (Cntrl.motion_ready(Me._motionId) = 0)
            Application.DoEvents()
        End While

        If Cntrl.execute_move(Me._motionId, moveParams, moveSettings, blocks(0)) = 0 Then
            MessageBox.Show("Execute move Error: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
            WriteOut("Execute move Error: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
            Exit Sub
        End If

        ' Only the handle and the targets change; type, type_attrib and transforms carry over from
        ' the previous step.
        moveParams.handle = 7

        blocks(0).target = -100
        blocks(1).target = -100
        blocks(2).target = 0
        blocks(3).target = 0

        While (Cntrl.motion_ready(Me._motionId) = 0)
            Application.DoEvents()
        End While

        If Cntrl.execute_move(Me._motionId, moveParams, moveSettings, blocks(0)) = 0 Then
            MessageBox.Show("Execute move Error: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
            WriteOut("Execute move Error: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
            Exit Sub
        End If

        moveParams.handle = 8

        blocks(0).target = 0
        blocks(1).target = 0
        blocks(2).target = -141.421
        blocks(3).target = 50

        While (Cntrl.motion_ready(Me._motionId) = 0)
            Application.DoEvents()
        End While

        If Cntrl.execute_move(Me._motionId, moveParams, moveSettings, blocks(0)) = 0 Then
            MessageBox.Show("Execute move Error: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
            WriteOut("Execute move Error: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
            Exit Sub
        End If

        ' Last step: final_speed goes back to 0 and the targets return to 100, 100 and 0.
        moveParams.handle = 9
        moveParams.final_speed = 0

        blocks(0).target = 100
        blocks(1).target = 100
        blocks(2).target = 0
        blocks(3).target = 0

        While (Cntrl.motion_ready(Me._motionId) = 0)
            Application.DoEvents()
        End While

        If Cntrl.execute_move(Me._motionId, moveParams, moveSettings, blocks(0)) = 0 Then
            MessageBox.Show("Execute move Error: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
            WriteOut("Execute move Error: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Runs a circle in X/Y while Z moves linearly, using handle 4. X and Y targets equal their
    ''' current model positions, and the X centre lies 50 beyond the current X. Z goes to absolute
    ''' 100 only when its model position is exactly 0, and to 0 otherwise. So Z at 0 goes to 100,
    ''' while Z at 100 or at 0.001 goes to 0.
    ''' </summary>
    Private Sub OnHelical(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelicalButton.Click
        Dim i As Integer
        Dim motionStatus As MOTION_STATUS = Nothing
        Dim moveParams As MOVE_PARAMETER = Nothing
        Dim blocks(MAX_AXES - 1) As MOVE_BLOCK

        WriteOut(" >> _helicalButton_Click")

        For i = 0 To MAX_AXES - 1
            blocks(i) = Nothing
        Next

        motionStatus = Cntrl.get_motion_status(Me._motionId)

        If motionStatus.complete = 0 Then
            WriteOut("Motion In Progress")
            Exit Sub
        End If

        Me._axisStatus(0) = Cntrl.get_axis_status_by_id(Me._axisId(0))
        Me._axisStatus(1) = Cntrl.get_axis_status_by_id(Me._axisId(1))
        Me._axisStatus(2) = Cntrl.get_axis_status_by_id(Me._axisId(2))

        moveParams.type = MOVE_PARAM_TYPES.CIRCLE_PARAMS
        moveParams.type_attrib = 3
        moveParams.mode = MOVE_MODE_TYPES.LINEAR
        moveParams.probe = GetTheCurrentProbeParam()

        moveParams.handle = 4
        moveParams.max_speed = 50
        moveParams.final_speed = 0

        blocks(0).id = Me._axisId(0)
        blocks(0).axis = COORDINATE_AXIS_TYPES.AXIS_X
        blocks(0).transform = AXIS_TRANSFORM_TYPES.RELATIVE_CENTRAL_ACS
        blocks(0).target = Me._axisStatus(0).model_posn
        blocks(0).centre = Me._axisStatus(0).model_posn + 50

        blocks(1).id = Me._axisId(1)
        blocks(1).axis = COORDINATE_AXIS_TYPES.AXIS_Y
        blocks(1).transform = AXIS_TRANSFORM_TYPES.RELATIVE_CENTRAL_ACS
        blocks(1).target = Me._axisStatus(1).model_posn
        blocks(1).centre = Me._axisStatus(1).model_posn

        blocks(2).id = Me._axisId(2)
        blocks(2).axis = COORDINATE_AXIS_TYPES.AXIS_Z
        blocks(2).transform = AXIS_TRANSFORM_TYPES.ABSOLUTE
        ' The test is an exact equality on the model position, so a Z position near but not
        ' exactly 0 takes the else branch.
        If Me._axisStatus(2).model_posn = 0 Then
            blocks(2).target = 100
        Else
            blocks(2).target = 0
        End If

        blocks(3).id = 0

        While (Cntrl.motion_ready(Me._motionId) = 0)
            Application.DoEvents()
        End While

        If Cntrl.execute_move(Me._motionId, moveParams, Cntrl.NULL_MOVE_SETTINGS, blocks(0)) = 0 Then
            MessageBox.Show("Execute move Error: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
            WriteOut("Execute move Error: " + [Enum].GetName(GetType(MOTION_ERROR_CODES), Cntrl.motion_result()))
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Saves the log as ASCII. The byte count passed is StatusText.Length, which matches because
    ''' ASCII encodes one byte per character.
    ''' </summary>
    Private Sub SaveLogButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveLogButton.Click
        Dim FileStream As IO.FileStream
        ' Create a new SaveFileDialog to request a save file name.
        Dim SaveFileDialog1 As New SaveFileDialog
        ' Initialize the filter and the dialog box title.
        SaveFileDialog1.Filter = "Txt File|*.txt"
        SaveFileDialog1.Title = "Save a Log File"
        SaveFileDialog1.ShowDialog()

        ' if the filename is empty then the user clicked Cancel on the SaveFileDialog and we do nothing
        If SaveFileDialog1.FileName <> "" Then
            ' OpenFile returns a Stream, which is cast to FileStream before writing.
            FileStream = CType(SaveFileDialog1.OpenFile, IO.FileStream)

            FileStream.Write(System.Text.Encoding.ASCII.GetBytes(StatusText), 0, StatusText.Length)
            FileStream.Close()
        End If
    End Sub

    ''' <summary>
    ''' Enables only the group box that matches the selected mode: index 1 for point, 2 for protect.
    ''' Indices 0 and 3 disable both. These are the same indices GetTheCurrentProbeParam uses.
    ''' </summary>
    Private Sub OnProbeModeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProbeModeComboBox.SelectedIndexChanged
        Select Case Me.ProbeModeComboBox.SelectedIndex
            Case 1
                ProbePointGroupBox.Enabled = True
                ProbeProtectGroupBox.Enabled = False
            Case 2
                ProbeProtectGroupBox.Enabled = True
                ProbePointGroupBox.Enabled = False
            Case 0
                ProbeProtectGroupBox.Enabled = False
                ProbePointGroupBox.Enabled = False
            Case 3
                ProbeProtectGroupBox.Enabled = False
                ProbePointGroupBox.Enabled = False
        End Select
    End Sub
End Class
