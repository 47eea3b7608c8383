/*
 * Drives BribeDorForm through its own controls with the helpers of BribeDorSampleScreen, then
 * checks the form's text boxes, its status log and the machine model `sim` that the form's
 * controller runs on. Each test gets a new form and machine from the base constructor. `Run`
 * advances the machine and then calls the form's MainTimerTick handler eight times, which is how
 * the form picks up positions, events and errors. Some tests read the private `Controller` field
 * by reflection to check state the form does not display. Order matters: the axes must be enabled
 * and datumed before a move, because a datum with the axes off is refused and the controller is
 * reset.
 */
using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using BribeDor;
using BribeDorSampleAppCSharp;
using BribeDorServer;
using Xunit;

namespace Cmm.Tests
{
    /// <summary>013 BribeDorForm on the controller stand-in (stubs/ole32 + stubs/BribeDorServer).</summary>
    public class BribeDorSampleAppCSharpTests : BribeDorSampleScreen<BribeDorForm>
    {
        /// <summary>
        /// The base class finds "MainTimerTick" by reflection as a private instance method, so
        /// renaming that handler in the form breaks every call to Run.
        /// </summary>
        public BribeDorSampleAppCSharpTests() : base(() => new BribeDorForm(), "MainTimerTick") { }

        [Fact]
        public void EnableCheckBoxesSwitchAxesJoystickAndProbe()
        {
            Get<CheckBox>("EnableAxesCheckBox").Checked = true;
            Get<CheckBox>("JoystickEnableCheckBox").Checked = true;
            Get<CheckBox>("ProbeEnableCheckBox").Checked = true;
            // Only joystick axis 1 is locked, and the check below expects axis 0 to stay unlocked,
            // so this checkbox must map to index 1 of JoyAxisArray.
            Get<CheckBox>("JoystickAxis1LockedCheckBox").Checked = true;
            // Zero seconds adds no machine time, so this only lets the timer handler poll before
            // the checks.
            Run(0);
            Assert.True(sim.Axes.All(a => a.Enabled) && sim.ProbeEnabled);
            // This checkbox was never touched. It is checked only because the form reads the
            // machine's axis state back during the poll.
            Assert.True(Get<CheckBox>("Axis2EnabledCheckBox").Checked);
            // The form keeps its ClassController in a private field named "Controller". The
            // reflection lookup returns null if that field is renamed, and the cast then fails.
            var joystick = (ClassJoystick)((ClassController)typeof(BribeDorForm).GetField("Controller", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form)).Joystick;
            Assert.True(joystick.Enable && joystick.get_JoyAxisArray(1).Locked && !joystick.get_JoyAxisArray(0).Locked);
        }

        [Fact]
        public void ParametersReachTheController()
        {
            // There is no Run in this test, so each value must reach the machine as soon as the
            // control's value changes, not on a later timer tick.
            Set("Axis0ProbeOffsetNumericUpDown", 1.5m);
            Set("SpeedNumericUpDown", 12);
            Set("SpeedSearchNumericUpDown", 3);
            Set("DistanceBackoffNumericUpDown", 4);
            // The test expects item 3 of BlendTypeComboBox to be FlyRadiusType.
            Get<ComboBox>("BlendTypeComboBox").SelectedIndex = 3;
            Assert.Equal(1.5, sim.ProbeOffset.X);
            Assert.Equal(12, sim.Speed);
            Assert.Equal(3, sim.SpeedSearch);
            Assert.Equal(4, sim.DistanceBackoff);
            Assert.Equal(BlendModeTypes.FlyRadiusType, sim.BlendMode);
        }

        [Fact]
        public void DatumThenLinearMoveShowsThePositions()
        {
            // The form must poll once before "Machine On" appears, even though no datum has been
            // done yet.
            Run(0);
            Assert.Equal("Machine On", Get<TextBox>("PowerTextBox").Text);
            Datum();
            Assert.True(Get<CheckBox>("AxesHomedCheckBox").Checked);
            MoveTo(100, 50, -40);
            // Positions are shown with three decimals, so the target 100 reads "100.000" and -40
            // reads "-40.000".
            Assert.Equal("100.000", Get<TextBox>("Axis0PosTextBox").Text);
            Assert.Equal("-40.000", Get<TextBox>("Axis2PosTextBox").Text);
            // Handle 32 is the one this linear move reports. The probe-search test passes 0x20,
            // which is 32, for the same kind of message.
            Assert.Contains("Motion Complete Event Handle 32", Status);
            // The button is only enabled again after the poll has seen the move complete.
            Assert.True(Get<Button>("LinearButton").Enabled);
        }

        [Fact]
        public void DatumRefusedWithAxesOffResetsTheController()
        {
            // ShowEventsCheckBox must be on, or the reset event line would not be written to the
            // status text.
            Get<CheckBox>("ShowEventsCheckBox").Checked = true;
            // EnableAxesCheckBox is left off, so the datum is refused with
            // ControllerAxisNotEnabled. No Run is needed because the click itself logs both lines.
            Click("DatumButton");
            Assert.Contains("Error Datuming : ControllerAxisNotEnabled", Status);
            Assert.Contains("OnResetEvent Called", Status);
        }

        [Fact]
        public void CircularMakesFourArcsRoundTheTarget()
        {
            Datum();
            MoveTo(110, 100, -50);
            // Target Y and Z keep the values 100 and -50 left by the MoveTo above, so only the
            // radius and target X are changed.
            Set("RadiusNumericUpDown", 10);
            Set("TargetXNumericUpDown", 100);
            Click("CircularButton");
            // The button stays disabled while the arcs run, and the Run below must poll their
            // completion before it is enabled again.
            Assert.False(Get<Button>("CircularButton").Enabled);
            Run();
            // Positions are compared by their string form, so this check depends on how Vec
            // formats its numbers.
            Assert.Equal(new Vec(90, 110, -50).ToString(), sim.Position.ToString());
            Assert.True(Get<Button>("CircularButton").Enabled);
        }

        [Fact]
        public void SphericalEndsOnTheSphereRoundTheTarget()
        {
            Datum();
            Set("TargetXNumericUpDown", 100); Set("TargetYNumericUpDown", 100); Set("TargetZNumericUpDown", -50);
            Set("RadiusNumericUpDown", 10);
            Click("SphericalButton");
            Run();
            // The expected end point is the target (100, 100, -50) moved by the radius 10 on each
            // axis: +10 in X, +10 in Y and -10 in Z.
            Assert.Equal(new Vec(110, 110, -60).ToString(), sim.Position.ToString());
        }

        [Fact]
        public void ProbingMoveTriggersOnThePartAndProbeVectorRepeatsIt()
        {
            Get<CheckBox>("ProbeEnableCheckBox").Checked = true;
            Datum();
            MoveTo(250, 200, -180);
            // Probe mode 1 turns the approach from Z -180 down toward -250 into a probing move.
            // The part stops it at -200.
            MoveTo(250, 200, -250, probeMode: 1);
            Assert.Equal("-200.000", Get<TextBox>("Axis2ProbeTextBox").Text);
            Assert.Contains("Vector xyz 0,0,1", Status);
            // The probing move records the contact at -200 but the machine ends 2 above it, at
            // -198. The non-probing test below stays at -200 instead.
            Assert.Equal(-198, sim.Position.Z, 6);
            Click("ProbeVectorButton");
            Run();
            // Status is split on '\n' and only the received-probe lines at the same point are
            // counted. The expected 2 are the first probe and its repeat by ProbeVector.
            Assert.Equal(2, Status.Split('\n').Count(l => l.StartsWith("Probe Item Received") && l.Contains("xyz 250,200,-200")));
        }

        [Fact]
        public void ProbeSearchThatMissesIsAnErrorAndResets()
        {
            Get<CheckBox>("ProbeEnableCheckBox").Checked = true;
            Datum();
            var controller = (ClassController)typeof(BribeDorForm).GetField("Controller", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);
            // motionOk only means the request was accepted. The miss is reported later as events,
            // which the following Run lets the form poll.
            Assert.Equal(ControllerErrorCodes.motionOk, controller.Motion.ProbeVector(0x20, 100, 100, -100, 0, 0, 1, true));
            Run();
            Assert.Contains("Probe Item Received Type ProbeNotTriggered", Status);
            Assert.Contains("Error Item Received Type motionAxisWarning Code motionProbeNotTriggered", Status);
            Assert.Contains("Motion Failure Event Handle 32", Status);
            // The form resets the controller after the failure, so the machine is no longer in
            // error.
            Assert.False(sim.InError);
        }

        [Fact]
        public void MoveTouchingThePartWithoutProbingStopsWithProtectionError()
        {
            Get<CheckBox>("ProbeEnableCheckBox").Checked = true;
            Datum();
            MoveTo(250, 200, -180);
            // Probe mode stays 0 here, so touching the part at -200 is treated as a protection
            // error rather than a probe hit.
            MoveTo(250, 200, -250);
            Assert.Equal(-200, sim.Position.Z, 6);
            Assert.Contains("Code motionProbeProtection", Status);
        }

        [Fact]
        public void SingleAxisDatumAndMoveUseTheAxisHandle()
        {
            Get<CheckBox>("EnableAxesCheckBox").Checked = true;
            // Index 1 selects axis 1, so only that axis is homed and axis 0 is not.
            Get<ComboBox>("AxisComboBox").SelectedIndex = 1;
            Click("AxisDatumButton");
            Run();
            Assert.True(sim.Axes[1].Homed && !sim.Axes[0].Homed);
            // "AxisTragetNumericUpDown" is the control's actual name, spelled as it is in the
            // form.
            Set("AxisTragetNumericUpDown", 40);
            Click("AxisMoveButton");
            Run();
            Assert.Equal("40.000", Get<TextBox>("Axis1PosTextBox").Text);
            // A single-axis move reports handle 2, not the 32 used by the linear move.
            Assert.Contains("Motion Complete Event Handle 2", Status);
        }

        [Fact]
        public void ProbeHeadTurnsAndResets()
        {
            Get<ComboBox>("AComboBox").SelectedIndex = 2;
            Get<ComboBox>("BComboBox").SelectedIndex = 4;
            // The test expects item 2 of AComboBox to give A 15 and item 4 of BComboBox to give B
            // -150.
            Click("RotateABButton");
            Run(0);
            var controller = (ClassController)typeof(BribeDorForm).GetField("Controller", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);
            Assert.Equal(15, controller.ProbeHeadController.AAngle);
            Assert.Equal(-150, controller.ProbeHeadController.BAngle);
            Assert.Contains("Probe Head Controller Item Received Type", Status);
            // Nothing is asserted after this click. The reset only has to run without throwing.
            Click("PhcResetButton");
        }

        [Fact]
        public void StatusOpensTheControllerPanelAndResetClearsHandles()
        {
            Click("StatusButton");
            // The status panel is a separate form, found through the application-wide OpenForms
            // list. Single fails if there is none or more than one with that name.
            Form panel = Application.OpenForms.Cast<Form>().Single(f => f.Name == "StatusPanel");
            Assert.Contains("Power: ControllerMachineOnType", Ui.Find<TextBox>(panel, "StatusText").Text);
            // The panel is closed at once so that it does not stay in OpenForms, where a later
            // Single lookup would find two.
            panel.Close();
            Get<CheckBox>("EnableAxesCheckBox").Checked = true;
            Click("DatumButton");
            // Reset is clicked while the datum is still under way, with no Run between the clicks.
            // The asserts expect the motion stopped and Datum available again.
            Click("ResetButton");
            Assert.False(sim.Moving);
            Assert.True(Get<Button>("DatumButton").Enabled);
        }

        [Fact]
        public void ShowEventsLogsControllerEventsAndExitDetachesThem()
        {
            Get<CheckBox>("ShowEventsCheckBox").Checked = true;
            Datum();
            Assert.Contains("OnMotionEvent Called Type:", Status);
            Assert.Contains("OnUpdatePosition Called x:0", Status);
            // Showing events attaches event sinks to the machine. Exit must detach every one of
            // them and leave the machine uninitialised.
            Assert.True(sim.Events.SinkCount > 0);
            Click("ExitButton");
            Assert.Equal(0, sim.Events.SinkCount);
            Assert.False(sim.Initialised);
        }
    }
}
