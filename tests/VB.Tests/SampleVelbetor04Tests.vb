' 019 SampleVelbetor04Application: the form's jobs on the cntrl32 stand-in (stubs/cntrl32).
Imports System.IO
Imports System.Reflection
Imports SampleVelbetor04Application
Imports Velbetor

''' <summary>
''' Drives MainForm through its buttons, boxes and a hand-invoked MainTimerTick. Results are checked
''' both in the StatusTextBox log and directly through Cntrl's status calls.
''' </summary>
Public Class SampleVelbetor04Tests
    ''' <summary>
    ''' These flags select the non-public instance members used below: the MainTimer property and
    ''' the MainTimerTick method.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>Shows the form (its Load starts the controller); the tests tick its timer themselves.</summary>
    Private Shared Function Open() As MainForm
        ' The variable is set before Show, so it is already in place when the form's Load opens
        ' the controller.
        Environment.SetEnvironmentVariable("CNTRL32_TIME_SCALE", "50")
        Dim f As New MainForm()
        f.Show()
        Application.DoEvents()
        ' The timer is switched off after Load, so MainTimerTick runs only when a test calls Tick
        ' and log checks happen at predictable points.
        CType(GetType(MainForm).GetProperty("MainTimer", Flags).GetValue(f), Timer).Enabled = False
        Return f
    End Function

    Private Shared Function Log(f As MainForm) As String
        Return Find(Of TextBox)(f, "StatusTextBox").Text
    End Function

    Private Shared Sub Tick(f As MainForm)
        GetType(MainForm).GetMethod("MainTimerTick", Flags).Invoke(f, {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>Ticks until the log shows the text as a new line (at most 5 s).</summary>
    Private Shared Sub TickUntil(f As MainForm, text As String)
        ' The log length is recorded first, so only text appended after this call counts; a "Move
        ' Complete Event" left from an earlier move cannot end the wait.
        Dim mark = Log(f).Length, until = Date.Now.AddSeconds(5)
        ' Sleeps 10 ms before each tick and gives up after 5 s. The Assert.Contains below then
        ' fails and shows the new log text.
        While Not Log(f).Substring(mark).Contains(text) AndAlso Date.Now < until
            Threading.Thread.Sleep(10)
            Tick(f)
        End While
        Assert.Contains(text, Log(f).Substring(mark))
    End Sub

    ''' <summary>Waits (at most 10 s) until the stand-in shows the condition.</summary>
    Private Shared Sub Await(condition As Func(Of Boolean))
        ' Unlike TickUntil, this never ticks the form and never fails by itself: after 10 s it
        ' just returns and leaves the failure to the following assertion.
        Dim until = Date.Now.AddSeconds(10)
        While Not condition() AndAlso Date.Now < until
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Private Shared Sub Click(f As MainForm, name As String)
        Find(Of Button)(f, name).PerformClick()
    End Sub

    ''' <summary>
    ''' Starts the datum cycle, waits until axis 3 reports referenced, then ticks once so the log
    ''' and the position boxes catch up.
    ''' </summary>
    Private Shared Function Datumed() As MainForm
        Dim f = Open()
        Click(f, "DatumButton")
        Await(Function() Cntrl.get_axis_status_by_id(3).referenced = 1)
        Tick(f)
        Return f
    End Function

    Private Shared Sub Target(f As MainForm, x As Decimal, z As Decimal)
        Find(Of NumericUpDown)(f, "XTargetNumericUpDown").Value = x
        Find(Of NumericUpDown)(f, "ZTargetNumericUpDown").Value = z
    End Sub

    ''' <summary>What the X, Y and Z boxes show.</summary>
    Private Shared Function Shown(f As MainForm) As String
        ' Joins XAxisTextBox, YAxisTextBox and ZAxisTextBox in that order with single spaces, in
        ' the same shape Mm produces.
        Return String.Join(" ", {"X", "Y", "Z"}.Select(Function(a) Find(Of TextBox)(f, a & "AxisTextBox").Text))
    End Function

    ''' <summary>
    ''' N3 gives three decimals in the current culture, so Mm(120, 80, -40) is "120.000 80.000
    ''' -40.000"; Shown matches only when the form formats its boxes the same way.
    ''' </summary>
    Private Shared Function Mm(x As Double, y As Double, z As Double) As String
        Return String.Format("{0:N3} {1:N3} {2:N3}", x, y, z)
    End Function

    ''' <summary>Types the file name into Mono's save dialog and presses Save.</summary>
    Private Shared Sub AnswerSave(d As Form, file As String)
        ' Takes the first editable (DropDown style) combo box as the file name field and the
        ' button captioned Save, so this depends on the dialog's control layout.
        d.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
        d.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
    End Sub

    <Fact>
    Public Sub StartRegistersThreeAxesAndTheTickShowsTheirPositions()
        Using f = Open()
            Tick(f)
            Assert.Contains("Axis Registration Complete", Log(f))
            Assert.Equal(Mm(120, 80, -40), Shown(f))
            ' Counts axis ids 1, 2 and 3 whose servo_enable_ack is 1; all three must be
            ' acknowledged.
            Assert.Equal(3, Enumerable.Range(1, 3).Count(Function(id) Cntrl.get_axis_status_by_id(CUShort(id)).servo_enable_ack = 1))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub FailedStartShowsOneMessageAndStops()
        Dim root = Environment.GetEnvironmentVariable("SystemRoot")
        ' SystemRoot points at a folder that does not exist, so loading the motion configuration
        ' fails. Finally restores the old value even if the assertion throws, because later tests
        ' in the process read it too.
        Environment.SetEnvironmentVariable("SystemRoot", Path.Combine(Path.GetTempPath(), "no-such-dir"))
        Try
            Dim seen = Dialogs(Sub() Open().Dispose())
            ' Single requires exactly one "File Load Failed" message, so a repeated message fails
            ' the test just as a missing one does.
            Assert.Contains("motionConfigFileNotOpened", seen.Single(Function(s) s.StartsWith("File Load Failed")))
        Finally
            Environment.SetEnvironmentVariable("SystemRoot", root)
        End Try
    End Sub

    <Fact>
    Public Sub DatumReferencesTheAxesAtZero()
        Using f = Datumed()
            Assert.Contains("Datum In Progress Axis : 2", Log(f))
            Assert.Equal(Mm(0, 0, 0), Shown(f))
            Assert.Equal(1, Cntrl.get_axis_status_by_id(1).referenced)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub MoveBeforeDatumIsRefused()
        Using f = Open()
            Dim seen = Dialogs(Sub() Click(f, "LinearButton"))
            Assert.Contains(seen, Function(s) s.Contains("Execute move Error: motionNoDatumCycle"))
            f.Close()
        End Using
    End Sub

    <Theory>
    <InlineData("LinearButton", 40, 0, -20)>
    <InlineData("CircleXYButton", 10, 0, 0)>
    <InlineData("HelicalButton", 0, 0, 100)>
    Public Sub MoveEndsWhereTheButtonSends(button As String, x As Double, y As Double, z As Double)
        Using f = Datumed()
            ' The targets are X 40 and Z -20 for every row. Each InlineData row gives where its
            ' button ends from there, for example Linear at 40, 0, -20.
            Target(f, 40, -20)
            Click(f, button)
            TickUntil(f, "Move Complete Event")
            Assert.Equal(Mm(x, y, z), Shown(f))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CircleXYZRunsFiveMovesBackTo100100()
        Using f = Datumed()
            Dim mark = Log(f).Length
            Click(f, "CircleXYZButton")
            ' The wait is on motion 1's complete flag rather than on the log, because the log
            ' grows only when the form is ticked.
            Await(Function() Cntrl.get_motion_status(1).complete = 1)
            Tick(f)
            ' Splitting the new text on the marker gives one piece more than there are markers: "a
            ' M b M c" gives 3 pieces for 2 events. So Length - 1 must be 5.
            Assert.Equal(5, Log(f).Substring(mark).Split({"Move Complete Event"}, StringSplitOptions.None).Length - 1)
            Assert.Equal(Mm(100, 100, 0), Shown(f))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub PointProbeMoveStopsAtThePart()
        Using f = Datumed()
            Find(Of CheckBox)(f, "ProbeEnableCheckBox").Checked = True
            ' Choosing index 1 in the probe mode list must enable the point probe group before the
            ' move is sent.
            Find(Of ComboBox)(f, "ProbeModeComboBox").SelectedIndex = 1
            Assert.True(Find(Of GroupBox)(f, "ProbePointGroupBox").Enabled)
            Target(f, 200, -150)
            Tick(f)
            Click(f, "LinearButton")
            TickUntil(f, "probe complete")
            Assert.Contains("Probe Occured Event", Log(f))
            ' Ending the match with vbCrLf pins "1 : 150" to a line end, so a longer number
            ' starting with 150 on that line would not pass.
            Assert.Contains("1 : 150" & vbCrLf, Log(f))
            Assert.Equal(Mm(150, 0, -112.5), Shown(f))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub WithoutProbeTheMachineStallsAndRefusesMovesUntilTheTickResetsTheAxes()
        Using f = Datumed()
            Target(f, 200, -150)
            Click(f, "LinearButton")
            ' Once axis 1 reports an error, a second Linear click must be refused. Only the
            ' following tick logs the event and axis errors and brings axis 1's error back to 0.
            Await(Function() Cntrl.get_axis_status_by_id(1).error <> 0)
            Dim seen = Dialogs(Sub() Click(f, "LinearButton"))
            Assert.Contains(seen, Function(s) s.Contains("motionAxisInErrorCondition"))
            Tick(f)
            Assert.Contains("Event Error (Axis 88)", Log(f))
            Assert.Contains("Axis Error (Axis 88)", Log(f))
            Assert.Equal(0, Cntrl.get_axis_status_by_id(1).error)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ResetStopsTheMove()
        Using f = Datumed()
            Target(f, 400, 0)
            Click(f, "LinearButton")
            Click(f, "ResetButton")
            ' Gives the reset 100 ms to take effect before the tick; the axis must have stopped
            ' short of the 400 target.
            Threading.Thread.Sleep(100)
            Tick(f)
            Assert.Equal(1, Cntrl.get_motion_status(1).complete)
            Assert.True(Cntrl.get_axis_status_by_id(1).actual_posn < 400)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub JoystickEnableFollowsTheController()
        Using f = Open()
            Dim box = Find(Of CheckBox)(f, "JoystickEnableCheckBox")
            box.Checked = True
            Tick(f)
            Assert.True(box.Checked)
            ' The controller follows the box both ways: 1 after checking it and ticking, 0
            ' straight after unchecking it with no tick in between.
            Assert.Equal(1, Cntrl.joystick_active())
            box.Checked = False
            Assert.Equal(0, Cntrl.joystick_active())
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SaveLogWritesTheLog()
        ' A GUID name means the file cannot exist beforehand, so the text read back can only come
        ' from this save.
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".txt")
        Using f = Open()
            ' The second action answers the dialog raised by the click: it types the path and
            ' presses Save.
            Dialogs(Sub() Click(f, "SaveLogButton"), Sub(d) AnswerSave(d, file))
            Assert.Contains("Calling Cntrl.open_control", IO.File.ReadAllText(file))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CloseClosesTheController()
        ' Not in a Using block, because CloseButton must dispose the form itself.
        Dim f = Open()
        Click(f, "CloseButton")
        Assert.True(f.IsDisposed)
        ' Afterwards close_control returns 0 and motion_result must equal
        ' motionErrorOpeningDeviceDriver as a Short.
        Assert.Equal(0, Cntrl.close_control())
        Assert.Equal(CShort(Cntrl.MOTION_ERROR_CODES.motionErrorOpeningDeviceDriver), Cntrl.motion_result())
    End Sub
End Class
