Imports System.IO
Imports System.Reflection
Imports BribeDor
Imports BribeDorServer

''' <summary>
''' 031 SimpleScanner on the controller stand-in (stubs/ole32 + stubs/BribeDorServer): the form is
''' driven through its controls, its Timer1 ticked by hand while the simulated machine runs. The
''' part has a bore down from the top (centre 225, 225, radius 15, -200 to -240) and one into the
''' right face (axis y 175, z -260, x 260 to 300).
''' </summary>
Public Class SimpleScannerTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own uniquely named folder, which Dispose deletes recursively.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "SimpleScanner" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The starting directory is saved so Dispose can switch back to it before deleting the test
    ''' folder.
    ''' </summary>
    Private ReadOnly home As String = Environment.CurrentDirectory
    ''' <summary>
    ''' f, ctl and sim are not ReadOnly because Start runs again in
    ''' ClosingSavesWhatTheNextStartLoads and replaces all three.
    ''' </summary>
    Private f As Object   ' late-bound: the form class is Friend
    Private ctl As Controller
    Private sim As Machine

    Public Sub New()
        ' ole32's CoCreateInstance loads the server from here: the copy this test has loaded.
        Environment.SetEnvironmentVariable("BRIBEDOR_SERVER", GetType(Registry).Assembly.Location)
        Directory.CreateDirectory(dir)
        Environment.CurrentDirectory = dir   ' SimpleScannerData.cfg and ScanCalib.cfg go here
        Start()
    End Sub

    ''' <summary>
    ''' Can be called again after Close; each call rebinds ctl and sim to the newest controller in
    ''' Registry.
    ''' </summary>
    Private Sub Start()
        f = Activator.CreateInstance(Type.GetType("SimpleScannerProject.SimpleScanner, SimpleScannerProject"))
        f.Show()
        ' Timer1 is reached late-bound through Object; with it disabled, only Tick runs the form's
        ' timer code.
        f.Timer1.Enabled = False   ' ticked by hand
        ctl = Registry.Controllers.Last()
        sim = ctl.Machine
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' A test may already have closed the form; closing only when it is still open avoids a
        ' second Close.
        If Not f.IsDisposed Then f.Close()
        Application.DoEvents()   ' the closed form goes (a message box would take it as its owner)
        Environment.CurrentDirectory = home
        Directory.Delete(dir, True)
    End Sub

    Private ReadOnly Property Status As String
        Get
            Return f.txtStatus.Text
        End Get
    End Property

    Private Sub Tick(Optional n As Integer = 1)
        Dim m As MethodInfo = f.GetType().GetMethod("Timer1_Tick", BindingFlags.NonPublic Or BindingFlags.Instance)
        For i As Integer = 1 To n
            m.Invoke(f, {Nothing, EventArgs.Empty})
        Next
    End Sub

    ''' <summary>Runs the machine two seconds a tick until the status shows text.</summary>
    Private Sub RunUntil(text As String)
        ' At most 400 rounds of 2 s, that is 800 simulated seconds. After that it throws, showing
        ' the whole status.
        For i As Integer = 1 To 400
            sim.Advance(2)
            Tick()
            ' The whole status is searched, so text already present before the call ends the loop
            ' after the first round.
            If Status.Contains(text) Then Return
        Next
        Throw New Xunit.Sdk.XunitException("no """ & text & """ in:" & vbCrLf & Status)
    End Sub

    Private Sub Datum()
        Find(Of Button)(f, "DatumButton").PerformClick()
        RunUntil("Motion Event (5): Move Complete")
    End Sub

    ''' <summary>The operator's moves, as linear moves of the controller: to each point without probing.</summary>
    Private Sub MoveTo(ParamArray points As Vec())
        For Each p As Vec In points
            ' Each move must be accepted with motionOk. The moves queue up, and a single
            ' Advance(200) runs them all.
            Assert.Equal(ControllerErrorCodes.motionOk, ctl.Motion.Linear(9, ProbeModeTypes.ProbeOffType, p.X, p.Y, p.Z, False))
        Next
        sim.Advance(200)
    End Sub

    ''' <summary>From a point, a probing move of 30 mm in direction d that triggers on the part.</summary>
    Private Sub Touch(from As Vec, d As Vec)
        MoveTo(from)
        ' p = from + 30·d: from BoreXY (225, 225, -220) with d = (1, 0, 0) the target is (255,
        ' 225, -220), past the wall at x 240, so the probe triggers on the way.
        Dim p As Vec = from + d * 30
        ctl.Motion.Linear(9, ProbeModeTypes.ProbePointType, p.X, p.Y, p.Z, False)
        sim.Advance(200)
        ' Three ticks give the form time to take in the probe event before the next touch.
        Tick(3)
    End Sub

    Private Shared Function Dir2(degrees As Double, Optional yz As Boolean = False) As Vec
        Dim a As Double = degrees * Math.PI / 180
        ' With yz False the direction lies in XY as (cos, sin, 0); with yz True it is (0, cos,
        ' sin). Dir2(90) is therefore (≈0, 1, 0).
        Return If(yz, New Vec(0, Math.Cos(a), Math.Sin(a)), New Vec(Math.Cos(a), Math.Sin(a), 0))
    End Function

    ''' <summary>
    ''' BoreXY is the top bore's centre at mid depth, -220 between -200 and -240; BoreYZ is the side
    ''' bore's axis at x 280, midway from 260 to 300.
    ''' </summary>
    Private Shared ReadOnly BoreXY As New Vec(225, 225, -220), BoreYZ As New Vec(280, 175, -260)

    ''' <summary>Holds a button of the operator's pendant (the stand-in's window) while the machine runs, then lets go.</summary>
    Private Sub Hold(button As String)
        ' Uses the last visible form named Pendant, so a pendant left from an earlier teach is not
        ' chosen.
        Dim pendant As Form = Application.OpenForms.Cast(Of Form)().Last(Function(o) o.Name = "Pendant" AndAlso o.Visible)
        Dim b As Button = Find(Of Button)(pendant, button)
        Dim press As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
        Raise(b, "OnMouseDown", press)
        sim.Advance(200)
        Raise(b, "OnMouseUp", press)
        Tick(3)
    End Sub

    ''' <summary>Teaches the bore's circle as an operator does: into the bore, then X+, Y+ and X- on the pendant until the probe touches.</summary>
    Private Sub TeachCircleXY()
        Datum()
        ' Goes down to z -150 over the bore's centre, then into it at mid depth.
        MoveTo(New Vec(225, 225, -150), BoreXY)
        f.TeachCircleXY.PerformClick()
        Tick(2)
        For Each button As String In {"JogXPos", "JogYPos", "JogXNeg"}
            ' The X+, Y+ and X- jogs touch the wall at three different points, enough for the
            ' circle fit.
            Hold(button)
        Next
        Tick(2)
    End Sub

    ''' <summary>The scan data lines as points (x, y, z) of the axis.</summary>
    Private Function ScanPoints() As List(Of Vec)
        Dim pts As New List(Of Vec)
        For Each line As String In f.txtScanData.Text.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            ' Takes the text between "axis (" and the next ")" and splits it at commas.
            ' Double.Parse uses the current culture.
            Dim xyz As String() = line.Substring(line.IndexOf("axis (") + 6).Split(")"c)(0).Split(","c)
            pts.Add(New Vec(Double.Parse(xyz(0)), Double.Parse(xyz(1)), Double.Parse(xyz(2))))
        Next
        Return pts
    End Function

    <Fact>
    Public Sub StartInitialisesTheControllerAndScanner()
        Assert.True(sim.Initialised AndAlso sim.ProbeEnabled AndAlso sim.Axes.All(Function(a) a.Enabled))
        Assert.Equal(10, sim.Speed)
        Assert.Equal(10, sim.AccelerationScan)   ' twice the scan speed
        Assert.Equal(0.5, sim.MakeContactTolerance)
        Assert.Equal(5, sim.DistanceBackoff)
        Assert.Equal(ScanProbeTypes.TouchProbeOnScanner, ctl.Scanner.ScanProbeType)
        Assert.Equal(ScanDataCollectionTypes.FIFODataCollectionInUse, ctl.Scanner.ScanDataCollectionType)
        Assert.True(ctl.SysTrayIcon)
        Assert.Equal(BlendModeTypes.FlyRadiusType, sim.BlendMode)
    End Sub

    <Fact>
    Public Sub DatumHomesTheAxes()
        Datum()
        Assert.True(sim.AxesHomed)
        Assert.Equal(New Vec(0, 0, 0).ToString(), sim.Position.ToString())
    End Sub

    <Fact>
    Public Sub SettingsReachTheController()
        f.txtSpeed.Text = "12"
        f.txtSpeedScan.Text = "8"
        f.txtSpeedProbe.Text = "3"
        f.txtSpeedJoystick.Text = "20"
        f.txtTolerance.Text = "0.2"
        f.cmbBlendMode.SelectedIndex = 2
        f.txtFlyRadius.Text = "2.5"
        ' AccelerationScan follows the scan speed, 16 for 8, while the other values are taken as
        ' typed.
        Assert.Equal({12.0, 8, 16, 3, 0.2, 2.5}, {sim.Speed, sim.SpeedScan, sim.AccelerationScan, sim.SpeedSearch, sim.MakeContactTolerance, sim.BlendParameter})
        Assert.Equal(20, ctl.Joystick.Speed)
        Assert.Equal(BlendModeTypes.MaxDistanceFromTargetType, sim.BlendMode)
        f.txtSpeed.Text = "-"    ' a value being typed: the controller keeps its speed
        f.txtTolerance.Text = "."
        Assert.Equal({12.0, 0.2}, {sim.Speed, sim.MakeContactTolerance})
    End Sub

    <Fact>
    Public Sub CalibrateWritesTheFileThatSelectAndClearSwitch()
        f._txtStemIJK_2.Text = ""   ' blank fields get defaults
        f.cmdScanCalibrate.PerformClick()
        Assert.Equal("-1", f._txtStemIJK_2.Text)
        Assert.Contains("tip_diameter = 4", File.ReadAllText("ScanCalib.cfg"))
        Assert.EndsWith("ScanCalib.cfg", ctl.Scanner.SelectedCalibrationFile)
        f.cmdScanClear.PerformClick()
        Assert.Equal("", ctl.Scanner.SelectedCalibrationFile)
        f.cmdScanSelect.PerformClick()
        Assert.EndsWith("ScanCalib.cfg", ctl.Scanner.SelectedCalibrationFile)
        f.txtScanCalibrationFile.Text = "Missing.cfg"
        f.cmdScanSelect.PerformClick()
        Assert.Contains("Method Error: Config file not opened", Status)
    End Sub

    <Fact>
    Public Sub TeachWithThePendantAndScanCircleXYInTheBore()
        TeachCircleXY()
        Assert.Contains("Probe point #1, xyz(240.0000,225.0000,-220.0000)", Status)
        ' Either 15 or 14.9999 is accepted, allowing for rounding in the fitted radius.
        Assert.Matches("Measured circle, radius (15|14\.9999)", Status)
        Assert.Contains("centre (225.0000,225.0000,-220.0000)", Status)
        f.ScanCircleXY.PerformClick()
        RunUntil("Break contact complete")
        Dim pts As List(Of Vec) = ScanPoints()
        Assert.Equal(19, pts.Count)   ' 2 pi 15 / 5 mm spacing
        ' The axis runs the stylus's deflection (0.3 mm) beyond the bore wall.
        Assert.All(pts, Sub(p) Assert.Equal(15.3, (p - BoreXY).Length, 3))
        Assert.Contains(" probe (0.3000,0.0000,0.0000) Normal (1.0000,0.0000,0.0000)", f.txtScanData.Text)
        Assert.False(sim.InError)
    End Sub

    <Fact>
    Public Sub TeachAndScanCircleYZInTheSideBore()
        Datum()
        MoveTo(New Vec(320, 175, -100), New Vec(320, 175, -260))
        f.TeachCircleYZ.PerformClick()
        Tick(2)
        ' Touches at 20°, 130° and 250° in the YZ plane give three wall points spread round the
        ' side bore.
        For Each a As Double In {20, 130, 250}
            Touch(BoreYZ, Dir2(a, True))
        Next
        Tick(2)
        Assert.Contains("centre (280.0000,175.0000,-260.0000)", Status)
        f.ScanCircleYZ.PerformClick()
        RunUntil("Break contact complete")
        Assert.All(ScanPoints(), Sub(p) Assert.Equal(15.3, (p - BoreYZ).Length, 3))
    End Sub

    <Fact>
    Public Sub TeachAndScanLineOnTheTopFace()
        Datum()
        f.TeachLine.PerformClick()
        Tick(2)
        Touch(New Vec(210, 160, -190), New Vec(0, 0, -1))
        Touch(New Vec(290, 190, -190), New Vec(0, 0, -1))
        Tick(2)
        ' The touches are at (210, 160) and (290, 190): √(80² + 30²) = √7300 ≈ 85.44.
        Assert.Contains("Measured line, length 85.44", Status)
        f.ScanLine.PerformClick()
        RunUntil("Break contact complete")
        Dim pts As List(Of Vec) = ScanPoints()
        Assert.Equal(18, pts.Count)
        ' The top face is at -200, so adding the 0.3 deflection puts every point at -200.3.
        Assert.All(pts, Sub(p) Assert.Equal(-200.3, p.Z, 6))
        ' The scan data lists the newest line first, so First() is where the scan ended, over the
        ' second taught point.
        Assert.Equal(New Vec(290, 190, -200.3).ToString(), pts.First().ToString())   ' newest line first
    End Sub

    <Fact>
    Public Sub TeachAndScanBlendThroughSixPoints()
        Datum()
        f.TeachBlend.PerformClick()
        Tick(2)
        ' Six touches on the top face at Z -190, each probing 30 mm downwards.
        For Each xy As Double() In New Double()() {New Double() {210, 160}, New Double() {240, 160}, New Double() {240, 190}, New Double() {270, 190}, New Double() {270, 220}, New Double() {290, 220}}
            Touch(New Vec(xy(0), xy(1), -190), New Vec(0, 0, -1))
        Next
        Tick(2)
        Assert.Contains("Blend path complete", Status)
        f.ScanBlend.PerformClick()
        RunUntil("Break contact complete")
        Assert.Equal(New Vec(290, 220, -200.3).ToString(), ScanPoints().First().ToString())
        ' After the blend scan the machine's blend mode must be BlendNone.
        Assert.Equal(BlendModeTypes.BlendNone, sim.BlendMode)
    End Sub

    ''' <summary>Teaches two points on the bore wall with the button, then scans the unknown contour with the other.</summary>
    Private Sub TeachAndScanUnknown(teach As String, scan As String)
        Datum()
        MoveTo(New Vec(225, 225, -150))
        CallByName(f, teach, CallType.Get).PerformClick()
        Tick(2)
        ' From the bore's centre, Dir2(0) touches at (240, 225, -220) and Dir2(90) touches at
        ' (225, 240, -220).
        Touch(BoreXY, Dir2(0))
        Touch(BoreXY, Dir2(90))
        Tick(2)
        CallByName(f, scan, CallType.Get).PerformClick()
        RunUntil("Break contact complete")
    End Sub

    <Fact>
    Public Sub UnknownSphereScanGoesRoundTheBoreBackToTheStart()
        TeachAndScanUnknown("TeachUnknownShpere", "ScanUnknownSphere")
        Dim pts As List(Of Vec) = ScanPoints()
        ' The newest point is back at the first touch, pushed out 0.3 to (240.3, 225, -220).
        Assert.Equal(New Vec(240.3, 225, -220).ToString(), pts.First().ToString())
        Assert.True(pts.Count > 15)
    End Sub

    <Fact>
    Public Sub UnknownPlaneScanEndsAtTheSecondPoint()
        TeachAndScanUnknown("TeachUnknownPlane", "ScanUnknownPlane")
        Assert.Equal(New Vec(225, 240.3, -220).ToString(), ScanPoints().First().ToString())
    End Sub

    <Fact>
    Public Sub UnknownCylinderScanEndsAtTheSecondPoint()
        TeachAndScanUnknown("TeachUnknownCylinder", "ScanUnknownCylinder")
        Dim last As Vec = ScanPoints().First()
        ' Within 5.1 mm of the second touch point, pushed out by the 0.3 deflection.
        Assert.True((last - New Vec(225, 240.3, -220)).Length < 5.1)
    End Sub

    <Fact>
    Public Sub QueueSendsTheScanStepsWithoutWaiting()
        TeachCircleXY()
        f.QueueMoves.Checked = True
        f.ScanCircleXY.PerformClick()
        ' Twelve ticks with no Advance in between: the status already shows break contact while
        ' the machine is still moving.
        Tick(12)
        Assert.Contains("Break contact", Status)
        Assert.True(sim.Moving)
    End Sub

    <Fact>
    Public Sub ScanBeforeTeachingIsRefusedUntilReset()
        Datum()
        f.ScanLine.PerformClick()
        Tick(3)
        ' Nothing has been taught, so the scan fails with "Invalid vector length". ScanLine stays
        ' disabled until Reset enables it and TeachLine again.
        Assert.Contains("Method Error (Handle 2 ): Invalid vector length", Status)
        Assert.False(f.ScanLine.Enabled)
        f.cmdReset.PerformClick()
        Assert.True(f.ScanLine.Enabled AndAlso f.TeachLine.Enabled)
    End Sub

    <Fact>
    Public Sub CircleFitNeedsASlopingFirstChord()
        ' CircleCalculatexy is a shared method of ModuleDefs, reached by reflection; args(1)
        ' receives its ByRef result object.
        Dim fit As MethodInfo = f.GetType().Assembly.GetType("SimpleScannerProject.ModuleDefs").GetMethod("CircleCalculatexy")
        Dim pt As ClassProbeItem() = {Item(1, 0), Item(0, 1), Item(-1, 0)}
        Dim args As Object() = {pt, Nothing}
        ' Three points on the unit circle fit with radius 1, checked to nine decimals.
        Assert.True(fit.Invoke(Nothing, args))
        Assert.Equal(1, args(1).dRadius, 9)
        ' Here the first chord, from (0, 1) to (2, 1), is level; this too is refused.
        Assert.False(fit.Invoke(Nothing, {New ClassProbeItem() {Item(0, 1), Item(2, 1), Item(1, 0)}, Nothing}))
        Assert.False(fit.Invoke(Nothing, {New ClassProbeItem() {Item(1, 0), Item(1, 2), Item(0, 1)}, Nothing}))    ' an upright first chord
    End Sub

    Private Shared Function Item(x As Double, y As Double) As ClassProbeItem
        ' Builds a triggered probe item at (x, y, 0) with the point as its first position.
        Return New ProbeItem(ProbeEventTypes.ProbeTriggeredType, 0, New BribeDorServer.Point(New Vec(x, y, 0)), New BribeDorServer.Point())
    End Function

    <Fact>
    Public Sub ClosingSavesWhatTheNextStartLoads()
        TeachCircleXY()
        f.Close()
        Assert.False(sim.Initialised)   ' Terminate
        Assert.Contains("225.0000", File.ReadAllText("SimpleScannerData.cfg"))
        ' The new form starts in the same folder and loads SimpleScannerData.cfg, so ScanCircleXY
        ' runs with no teaching and gives the same 19 points.
        Start()
        Datum()
        f.ScanCircleXY.PerformClick()
        RunUntil("Break contact complete")
        Assert.Equal(19, ScanPoints().Count)
    End Sub
End Class
