Imports System.ComponentModel
Imports System.Reflection
Imports BribeDor
Imports BribeDorServer

''' <summary>
''' 029 formSimpleActiveX on the controller stand-in (stubs/ole32 + stubs/BribeDorServer): the form
''' is driven through its controls, its Timer1 ticked by hand while the simulated machine runs.
''' </summary>
Public Class SimpleActiveXTests
    Implements IDisposable

    ''' <summary>
    ''' The form, the controller it created and that controller's machine; all three are built per
    ''' test in the constructor.
    ''' </summary>
    Private ReadOnly f As Form
    Private ReadOnly ctl As Controller
    Private ReadOnly sim As Machine

    ''' <summary>
    ''' xUnit creates a new instance of the class for each test, so every test starts with a fresh
    ''' form and machine, and Dispose tears them down.
    ''' </summary>
    Public Sub New()
        ' ole32's CoCreateInstance loads the server from here: the copy this test has loaded.
        Environment.SetEnvironmentVariable("BRIBEDOR_SERVER", GetType(Registry).Assembly.Location)
        f = Activator.CreateInstance(Type.GetType("SimpleActiveX.formSimpleActiveX, SimpleActiveX"))
        f.Show()
        ' Member reads the Timer1 property late-bound; once it is disabled, the timer's work
        ' happens only through Run.
        Member("Timer1").Enabled = False   ' ticked by hand
        ' Last() takes the most recently registered controller, which the test takes to be the one
        ' the form just created.
        ctl = Registry.Controllers.Last()
        sim = ctl.Machine
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Detaches the form's controller events (the form never does; their providers would be finalized at unload).
        f.GetType().GetProperty("Controller1").SetValue(f, Nothing)
        ' ToList takes a snapshot first, because closing a form removes it from OpenForms during
        ' the loop; this also closes extra forms such as StatusPanel.
        For Each o As Form In Application.OpenForms.Cast(Of Form)().ToList()
            o.Close()
        Next
        Application.DoEvents()   ' closed forms go (a message box would take one as its owner)
    End Sub

    ''' <summary>A member of the form, Friend ones too (the class is Friend).</summary>
    Private Function Member(name As String) As Object
        ' Public or NonPublic finds the form's Friend properties. An unknown name makes
        ' GetProperty return Nothing and GetValue throw.
        Return f.GetType().GetProperty(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    Private Function [Get](Of T As Control)(name As String) As T
        Return Find(Of T)(f, name)
    End Function

    Private Sub Click(name As String)
        [Get](Of Button)(name).PerformClick()
    End Sub

    ''' <summary>Ticks a check box as a user does (Mono raises CheckStateChanged for a click, not for Checked = True).</summary>
    Private Sub Tick(box As String)
        ' The click goes through the box's OnClick, so the handlers a user's click would start run
        ' here as well.
        Raise([Get](Of CheckBox)(box), "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>Types text into a box and leaves it: its Validating check runs. Returns the messages shown.</summary>
    Private Function Enter(box As String, text As String) As List(Of String)
        Dim t As TextBox = [Get](Of TextBox)(box)
        t.Text = text
        ' The text is set before validation, so the Validating handler sees the new value; any
        ' message boxes it opens are collected and returned.
        Return Dialogs(Sub() Raise(t, "OnValidating", New CancelEventArgs()))
    End Function

    ''' <summary>Runs the machine for some seconds, then lets Timer1 show it.</summary>
    Private Sub Run(Optional seconds As Double = 60)
        ' Advances the machine by the given seconds, then runs Timer1_Tick once. Run(0) only
        ' refreshes the form from the machine.
        sim.Advance(seconds)
        f.GetType().GetMethod("Timer1_Tick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Axes are enabled before the datum; MoveRefusedShowsTheErrorText shows that enabling alone
    ''' still leaves moves refused until a datum.
    ''' </summary>
    Private Sub Datum()
        Tick("checkEnableAxes")
        Click("cmdDatum")
        Run()
    End Sub

    ''' <summary>Where the machine stands, to the mm (it also runs by the clock between calls).</summary>
    Private Function At() As String
        ' InvariantCulture with "0" rounds to whole millimetres with a dot decimal, so an X of
        ' 109.6 reads "110".
        Return String.Format(Globalization.CultureInfo.InvariantCulture, "({0:0}, {1:0}, {2:0})", sim.Position.X, sim.Position.Y, sim.Position.Z)
    End Function

    Private Sub MoveTo(x As Double, y As Double, z As Double)
        ' Sends a non-probing linear move straight to the controller with handle 99, past the
        ' form, then runs the machine 60 s.
        ctl.Motion.Linear(99, ProbeModeTypes.ProbeOffType, x, y, z, False)
        Run()
    End Sub

    <Fact>
    Public Sub StartLoadsARowPerAxisAndShowsTheMachine()
        Run(0)
        Assert.True(sim.Initialised)
        Assert.Equal("Z", [Get](Of Label)("_labelAxisName_2").Text)
        Dim rows As Integer() = {0, 1, 2}.Select(Function(i) [Get](Of Button)("_cmdAxisDatum_" & i).Top).ToArray()
        ' Rows must be further apart than a button is tall, so they do not overlap, and spaced
        ' evenly.
        Assert.True(rows(1) - rows(0) > [Get](Of Button)("_cmdAxisDatum_0").Height AndAlso rows(2) - rows(1) = rows(1) - rows(0))
        Assert.Equal("-100.000", [Get](Of Label)("_labelComboAxisData_2").Text)
        Assert.True([Get](Of CheckBox)("_checkAtTarget_1").Checked)
        Assert.Equal(6, [Get](Of GroupBox)("frameDigitalInput").Controls.OfType(Of CheckBox)().Count(Function(c) c.Name.StartsWith("_checkDigInput_")))
        Assert.Equal("ProbeOffType", [Get](Of ComboBox)("comboProbe").Text)
        Assert.True([Get](Of CheckBox)("checkReadyForMove").Checked)
    End Sub

    <Fact>
    Public Sub CheckBoxesSwitchTheController()
        Tick("checkEnableAxes")
        Tick("checkFeedhold")
        Tick("checkJoystickEnable")
        Tick("checkProbeEnable")
        Tick("checkProbeBeepDisable")
        Assert.True(sim.Axes.All(Function(a) a.Enabled) AndAlso sim.Feedhold AndAlso ctl.Joystick.Enable AndAlso sim.ProbeEnabled AndAlso sim.BeepDisable)
    End Sub

    <Fact>
    Public Sub ChannelLockBoxesLockJoystickChannelsZYAndAngle()
        Tick("_checkChannelLock_2")
        ' Box index 2 locks joystick channel 2 and leaves channel 3 free; the Run(0) that follows
        ' must not uncheck the box.
        Assert.True(ctl.Joystick.get_JoyAxisArray(2).Locked)
        Assert.False(ctl.Joystick.get_JoyAxisArray(3).Locked)
        Run(0)
        Assert.True([Get](Of CheckBox)("_checkChannelLock_2").Checked)
    End Sub

    <Fact>
    Public Sub DigitalOutputBoxSetsTheOutputAndTheInputsShowTheMachine()
        Tick("_checkDigOutput_3")
        Run(0)
        ' The output lands in the Misc bank at indices 0 and 3.
        Assert.True(ctl.IO.get_IOSystemDigitalOutput(IOSystemTypes.Misc, 0, 3))
        Assert.True([Get](Of CheckBox)("_checkDigOutput_3").Checked)
        Datum()
        Assert.True([Get](Of CheckBox)("_checkDigInput_2").Checked)   ' axes homed
    End Sub

    <Fact>
    Public Sub AxisRowDatumsMovesAndOffsetsItsAxis()
        Tick("checkEnableAxes")
        Click("_cmdAxisDatum_1")
        Run()
        Assert.True(sim.Axes(1).Homed AndAlso Not sim.Axes(0).Homed)
        Click("cmdDatum")
        Run()
        [Get](Of TextBox)("_textAxisMoveTo_0").Text = "120.5"
        Click("_cmdAxisMoveToTarget_0")
        Run()
        Assert.Equal("120.500", [Get](Of Label)("_labelComboAxisData_0").Text)
        Click("_cmdAxisPositionOffset_0")
        Run(0)
        ' Pressing the offset button with 120.5 still in the box, while the axis stands at 120.5,
        ' makes the shown position 241.000.
        Assert.Equal("241.000", [Get](Of Label)("_labelComboAxisData_0").Text)
        ' With an offset of 5, targets and points are given as positions are shown.
        [Get](Of TextBox)("_textAxisMoveTo_0").Text = "5"
        Click("_cmdAxisPositionOffset_0")
        [Get](Of TextBox)("_textAxisMoveTo_0").Text = "255"
        Click("_cmdAxisMoveToTarget_0")
        Run()
        Assert.Equal("255.000", [Get](Of Label)("_labelComboAxisData_0").Text)
        Assert.True([Get](Of CheckBox)("_checkAtTarget_0").Checked)
        ' Goes above the part's top face; the +Z probe vector then triggers at Z -200.
        MoveTo(255, 200, -195)
        Tick("checkProbeEnable")
        [Get](Of ComboBox)("comboProbeVector").SelectedIndex = 4
        Click("cmdProbeVector")
        Run()
        Assert.Equal("ProbeTriggeredType. 255.000, 200.000, -200.000, 0.000, 0.000, 1.000", Member("labelProbeEvent").Text)
    End Sub

    <Fact>
    Public Sub JogRunsWhileTheButtonIsHeld()
        Datum()
        Dim jog As Button = [Get](Of Button)("_cmdJogPos_1")
        Dim press As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
        Raise(jog, "OnMouseDown", press)
        sim.Advance(2)
        Raise(jog, "OnMouseUp", press)
        ' Two seconds held at 10 mm/s gives Y = 20; the range up to 20.5 allows for the clock
        ' running between calls.
        Assert.InRange(sim.Position.Y, 20, 20.5)   ' jog speed 10 mm/s (and the clock's few ms)
        Assert.False(sim.Moving)
    End Sub

    <Fact>
    Public Sub SquareAndVectorReturnToTheStart()
        Datum()
        MoveTo(100, 100, -50)
        Click("cmdSquare")
        sim.Advance(0.5)
        Assert.Equal("(110, 100, -50)", At())   ' first corner, side 10 at 20 mm/s
        Run()
        Assert.Equal("(100, 100, -50)", At())
        Click("cmdVector")
        Run()
        ' After one vector move X must be 100 - 10/√3 ≈ 94.226, to six decimals; the second click
        ' brings the machine back.
        Assert.Equal(100 - 10 / Math.Sqrt(3), sim.Position.X, 6)
        Click("cmdVector")
        Run()
        Assert.Equal("(100, 100, -50)", At())
    End Sub

    <Fact>
    Public Sub CircleAndSphericalRunRoundAndBack()
        Datum()
        MoveTo(100, 100, -50)
        Click("cmdCircle")
        ' A radius 10 circle is 20π mm round, and half of it is 10π mm; at the default speed of 20
        ' mm/s that takes 10π/20 ≈ 1.571 s, reaching the opposite point (100, 120).
        sim.Advance(Math.PI * 10 / 20)   ' half of the circle round (100, 110)
        Assert.Equal("(100, 120, -50)", At())
        Run()
        Assert.Equal("(100, 100, -50)", At())
        Click("cmdSpherical")
        Run()
        Assert.Equal("(100, 100, -50)", At())
        Assert.EndsWith("MotionCompleteType.", Member("labelMotionEvent").Text)
    End Sub

    <Fact>
    Public Sub ProbeVectorNeedsTheProbeAndTouchesThePart()
        Datum()
        MoveTo(250, 200, -195)
        ' With the probe still disabled, ProbeVector is refused with exactly one message and the
        ' machine does not move.
        Dim shown As List(Of String) = Dialogs(Sub() Click("cmdProbeVector"))
        Assert.Single(shown)
        Assert.EndsWith("Probe must be enabled before calling ProbeVector!", shown(0))
        Tick("checkProbeEnable")
        [Get](Of ComboBox)("comboProbeVector").SelectedIndex = 4   ' +Z: searched downwards onto the top face
        Click("cmdProbeVector")
        Run()
        Assert.Equal("ProbeTriggeredType. 250.000, 200.000, -200.000, 0.000, 0.000, 1.000", Member("labelProbeEvent").Text)
    End Sub

    <Fact>
    Public Sub MoveRefusedShowsTheErrorText()
        Tick("checkEnableAxes")
        ' Axes are enabled but there has been no datum, so the move is refused with one message.
        Dim shown As List(Of String) = Dialogs(Sub() Click("_cmdAxisMoveToTarget_0"))
        Assert.Single(shown)
        Assert.EndsWith("No datum cycle", shown(0))
    End Sub

    <Fact>
    Public Sub BlendModeAndSpeedOverrideListsSetTheMotion()
        [Get](Of ComboBox)("comboBlendMode").SelectedIndex = 3
        [Get](Of ComboBox)("comboSpeedOverride").SelectedIndex = 0
        ' List index 3 selects FlyRadiusType and speed override index 0 means 10.
        Assert.Equal(BlendModeTypes.FlyRadiusType, sim.BlendMode)
        Assert.Equal(10, sim.SpeedOverride)
    End Sub

    <Fact>
    Public Sub ParameterBoxesSetTheMotionJoystickAndProbe()
        Assert.Empty(Enter("textSpeed", "12.3456"))
        ' The box rounds 12.3456 to three decimals, and the controller receives the same 12.346.
        Assert.Equal("12.346", [Get](Of TextBox)("textSpeed").Text)
        Assert.Empty(Enter("textAccel", "200"))
        Assert.Empty(Enter("textSpeedJog", "7"))
        Assert.Empty(Enter("textBlendParam", "2.5"))
        Assert.Empty(Enter("textJoystickSpeed", "30"))
        Assert.Empty(Enter("_textProbe_1", "6"))
        Assert.Empty(Enter("_textProbe_4", "3"))
        ' The expected array's order pairs each box with its setting; for example _textProbe_1
        ' sets DistanceApproach and _textProbe_4 sets SpeedSearch.
        Assert.Equal({12.346, 200, 7, 2.5, 6, 3}, {sim.Speed, sim.Acceleration, sim.SpeedJog, sim.BlendParameter, sim.DistanceApproach, sim.SpeedSearch})
        Assert.Equal(30, ctl.Joystick.Speed)
    End Sub

    <Fact>
    Public Sub ValidatingRefusesValuesOutsideTheMachinesLimits()
        Assert.EndsWith("Speed too large!", Enter("textSpeed", "1000").Single())
        Assert.EndsWith("Acceleration too small!", Enter("textAccel", "0.1").Single())
        Assert.EndsWith("Please enter a numeric value", Enter("_textProbe_2", "far").Single())
        ' The refused values never reach the machine: speed stays 20 and acceleration 100.
        Assert.Equal(20, sim.Speed)
        Assert.Equal(100, sim.Acceleration)
    End Sub

    <Fact>
    Public Sub ResetClearsAnErrorAndShowPanelOpensTheStatus()
        Tick("checkProbeEnable")
        Datum()
        MoveTo(250, 200, -190)
        ' The final True argument and the non-probing mode drive handle 98 down into the part,
        ' which raises the error checked below.
        ctl.Motion.Linear(98, ProbeModeTypes.ProbeOffType, 250, 200, -250, True)   ' into the part without probing
        Run()
        Assert.True([Get](Of CheckBox)("checkInError").Checked)
        ' The error label starts with the move's handle, 98, followed by "1, -52".
        Assert.StartsWith("98, 1, -52: Probe protection", Member("labelErrorEvent").Text)
        Click("cmdReset")
        Run(0)
        Assert.False([Get](Of CheckBox)("checkInError").Checked)
        Click("cmdShowPanel")
        ' The panel is a separate open form; Dispose closes it along with the main form.
        Assert.Contains(Application.OpenForms.Cast(Of Form)(), Function(o) o.Name = "StatusPanel")
    End Sub

    <Fact>
    Public Sub EventLabelsCountTheEventsInTheOrderTheyCame()
        Datum()
        Dim ids As Object = Member("labelEventID")
        Assert.EndsWith("MotionCompleteType.", Member("labelMotionEvent").Text)
        Assert.Equal("0.000, 0.000, 0.000, 0.000", Member("labelUpdatePosition").Text)
        Assert.Matches("Input [0-5]'s state is True", Member("labelIOEvent").Text)
        ' labelEventID is indexed by Short. The motion counter at index 1 must be higher than the
        ' IO counter at index 3.
        Assert.True(CInt(ids(CShort(1)).Text) > CInt(ids(CShort(3)).Text))   ' IO events come with the tick after the motion
    End Sub
End Class
