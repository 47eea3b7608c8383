Imports System.Reflection
Imports System.Threading
Imports Velbetor.Enclib

''' <summary>
''' Each test builds a fresh Example1 form. It checks the form's effect through read_encoder, which
''' returns what the form has set on the encoder card for a command and channel. The form type is
''' reached only by name, so its label arrays are read late-bound through Object.
''' </summary>
Public Class ProjectExample1Tests
    ' Example1 is Friend: created by name, its public fields reached late-bound.
    Private Shared Function Start() As Object
        ' Type.GetType with the assembly-qualified name loads ProjectExample1 by name; if the type
        ' cannot be found it returns Nothing and CreateInstance throws before any test code runs.
        Dim f As Form = Activator.CreateInstance(Type.GetType("ProjectExample1.Example1, ProjectExample1"))
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Invokes the private TimerUpdate_Tick handler directly, so each test decides exactly when the
    ''' readout labels are refreshed.
    ''' </summary>
    Private Shared Sub Tick(f As Object)
        f.GetType().GetMethod("TimerUpdate_Tick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Nothing, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub StartSetsUpTheCardAndThreeRows()
        Using f As Form = Start()
            Assert.Equal(10, read_encoder(COMMANDS.DIGITAL_FILTER, 1))
            Assert.Equal(1, read_encoder(COMMANDS.PROBE_MODE, 1))
            Assert.Equal({1, 1, 1}, {read_encoder(COMMANDS.POINTER, 0), read_encoder(COMMANDS.POINTER, 1), read_encoder(COMMANDS.POINTER, 2)})
            Dim rows As Object = CType(f, Object).LabelPosition
            Assert.True(rows(3).Visible)
            Assert.Equal(rows(1).Top - rows(0).Top, rows(3).Top - rows(2).Top)
            Assert.True(rows(1).Top > rows(0).Top)
        End Using
    End Sub

    <Fact>
    Public Sub ReadoutShowsEachChannel()
        Using f As Form = Start()
            ' Half a second passes before the single tick, so the feedback has time to change and
            ' the velocity label can be nonzero.
            Thread.Sleep(500)
            Tick(f)
            Dim o As Object = f
            Assert.Equal("z", o.LabelName(3).Text)
            For ch As Short = 1 To 3
                ' Feedback is read after the label was filled, so it may be ahead of the shown
                ' position by anything from 0 to 3000 but never behind.
                Assert.InRange(read_encoder(COMMANDS.FEEDBACK, ch - 1) - CInt(o.LabelPosition(ch).Text), 0, 3000)
                Assert.InRange(CInt(o.LabelMark(ch).Text), 12500 * ch - 100, 12500 * ch + 100)
                Assert.NotEqual(0, CInt(o.LabelVelocity(ch).Text))
                Assert.True(CLng(o.LabelAccel(ch).Text) * CLng(o.LabelPosition(ch).Text) < 0) ' pulled back towards the centre
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ProbeEnableLatchesWhereTheStylusLeavesThePart()
        Using f As Form = Start()
            Find(Of CheckBox)(f, "_ProbeEnableCheckBox").Checked = True
            Assert.NotEqual(0, read_encoder(COMMANDS.PROBE_ENABLE, 0))
            ' The form is ticked only once, after 2.7 s, so the probe label shows the latched
            ' value from that whole interval.
            Thread.Sleep(2700)
            Tick(f)
            Assert.InRange(CInt(CType(f, Object).LabelProbe(1).Text), 24900, 25000)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingClosesTheCard()
        ' There is no Using block because Close itself must shut the card; NUM_AXES is read
        ' afterwards and must be 0.
        Dim f As Form = Start()
        f.Close()
        Assert.Equal(0, read_encoder(COMMANDS.NUM_AXES, 0))
    End Sub
End Class
