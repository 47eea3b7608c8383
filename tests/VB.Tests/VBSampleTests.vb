Imports System.Reflection
Imports System.Threading
Imports Velbetor
Imports VBSample

''' <summary>
''' Each test builds its own form, shows it through Open and closes it, so no state held by a form
''' carries from one test into the next. Camera and light state is read through the shared Camlib
''' and Lghtlib calls, so tests that switch these could see each other's effects if they ran at the
''' same time.
''' </summary>
Public Class VBSampleTests
    ''' <summary>
    ''' Show raises the form's Load. The single DoEvents then handles the messages queued by
    ''' showing, so the controls are live before a test clicks them.
    ''' </summary>
    Private Shared Function Open() As VBSampleForm
        Dim form As New VBSampleForm()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Private Shared Sub ChainTick(form As VBSampleForm)
        ' Calls the private OnChainTimer handler at once, with sender Nothing, so a test can force
        ' one chain update without waiting for its timer.
        form.GetType().GetMethod("OnChainTimer", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {Nothing, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub StartAndStopVideo()
        Using form = Open()
            Dim video = Ui.Find(Of Button)(form, "VideoButton")
            ' The button toggles. The first click turns its text to "Stop" and enables ModePanel,
            ' and the second click turns it back to "Start" and disables the panel again.
            video.PerformClick()
            Assert.Equal("Stop", video.Text)
            Assert.True(Ui.Find(Of Panel)(form, "ModePanel").Enabled)
            video.PerformClick()
            Assert.Equal("Start", video.Text)
            Assert.False(Ui.Find(Of Panel)(form, "ModePanel").Enabled)
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub StatisticsShowTheChainedFrames()
        Using form = Open()
            Ui.Find(Of Button)(form, "VideoButton").PerformClick()
            ' Lets the started video run for 700 ms before one forced chain tick updates the
            ' statistics boxes. The checks then need a frame number of at least 2 and a focus
            ' above zero.
            Thread.Sleep(700)
            ChainTick(form)
            Assert.True(Double.Parse(Ui.Find(Of TextBox)(form, "FrameNumberTextBox").Text) >= 2)
            Assert.True(Double.Parse(Ui.Find(Of TextBox)(form, "FocusTextBox").Text) > 0)
            Assert.Equal("100.000", Ui.Find(Of TextBox)(form, "IntegrationTimeTextBox").Text)
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AutoModeChangeIsAppliedByRestarting()
        Using form = Open()
            Ui.Find(Of Button)(form, "VideoButton").PerformClick()
            Ui.Find(Of ComboBox)(form, "AutoModeComboBox").SelectedIndex = 0
            Dim apply = Ui.Find(Of Button)(form, "ApplyButton")
            Assert.True(apply.Enabled)
            apply.PerformClick()
            Assert.False(apply.Enabled)
            Assert.Equal("Stop", Ui.Find(Of Button)(form, "VideoButton").Text)
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub LightsSwitchTheRingOnAtFullWidth()
        Using form = Open()
            Dim lights = Ui.Find(Of CheckBox)(form, "LightsCheckBox")
            lights.Checked = True
            ' With the lights checked, read_light(23, 0) must equal read_light(24, 0),
            ' read_light(10, 0) and read_light(20, 0) must return 1, and read_light(21, 0) must
            ' return 255.
            Assert.Equal({Lghtlib.read_light(24, 0), 1, 1, 255}, {Lghtlib.read_light(23, 0), Lghtlib.read_light(10, 0), Lghtlib.read_light(20, 0), Lghtlib.read_light(21, 0)})
            lights.Checked = False
            Assert.Equal({0, 0}, {Lghtlib.read_light(10, 0), Lghtlib.read_light(20, 0)})
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CloseReleasesCameraAndLights()
        ' No Using here, because the Close button must dispose the form itself. After it, no
        ' camera may remain open and read_light(11, 0) must read 0.
        Dim form = Open()
        Ui.Find(Of Button)(form, "VideoButton").PerformClick()
        Ui.Find(Of Button)(form, "CloseButton").PerformClick()
        Assert.True(form.IsDisposed)
        Assert.Equal(0UI, Camlib.num_cameras())
        Assert.Equal(0, Lghtlib.read_light(11, 0))
    End Sub
End Class
