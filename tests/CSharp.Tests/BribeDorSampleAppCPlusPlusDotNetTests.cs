/*
 * Tests the sample MainForm against a simulated controller, which the tests reach through sim. The
 * shared base class receives a factory for the form and the name of its polling handler, and
 * supplies Get, Set, Click, Run, Datum, MoveTo and Status. Tests change controls, let Run advance
 * the form, then compare its text boxes and status log with the simulator's state. Controller
 * reads the form's private ClassController by reflection so tests can change or inspect it
 * directly.
 */
using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using BribeDor;
using BribeDorSampleAppCPlusPlusDotNet;
using BribeDorServer;
using Xunit;

namespace Cmm.Tests
{
    /// <summary>012 MainForm on the controller stand-in (stubs/ole32 + stubs/BribeDorServer); it only polls.</summary>
    public class BribeDorSampleAppCPlusPlusDotNetTests : BribeDorSampleScreen<MainForm>
    {
        /// <summary>
        /// The form is built through the lambda, and "OnTick" names the private handler the base
        /// class uses for polling.
        /// </summary>
        public BribeDorSampleAppCPlusPlusDotNetTests() : base(() => new MainForm(), "OnTick") { }

        /// <summary>
        /// Reflects on every access, so it always returns the field's current value.
        /// </summary>
        ClassController Controller => (ClassController)typeof(MainForm).GetField("Controller", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form);

        [Fact]
        public void EnableCheckBoxesSwitchAxesJoystickAndProbe()
        {
            Get<CheckBox>("EnableAxesCheckBox").Checked = true;
            Get<CheckBox>("JoystickEnableCheckBox").Checked = true;
            Get<CheckBox>("ProbeEnableCheckBox").Checked = true;
            // Axis 1 of the joystick is locked on the controller side; after Run the form must
            // mirror the lock on axis 1 only, with axis 0 left unlocked.
            Controller.Joystick.get_JoyAxisArray(1).Locked = true;
            Run(0);
            Assert.True(sim.Axes.All(a => a.Enabled) && sim.ProbeEnabled && Controller.Joystick.Enable);
            Assert.True(Get<CheckBox>("Axis2EnabledCheckBox").Checked);
            Assert.True(Get<CheckBox>("JoystickAxis1LockedCheckBox").Checked && !Get<CheckBox>("JoystickAxis0LockedCheckBox").Checked);
        }

        [Fact]
        public void ProbeOffsetsAndParametersReachTheController()
        {
            // Each setting reaches the simulator as soon as the control changes, with no Run in
            // between. The axis 1 offset lands in ProbeOffset.Y, and blend index 3 selects
            // FlyRadiusType.
            Set("Axis1ProbeOffsetNumericUpDown", 1.5m);
            Set("SpeedNumericUpDown", 12);
            Set("AccelerationNumericUpDown", 80);
            Set("SpeedSearchNumericUpDown", 3);
            Set("DistanceBackoffNumericUpDown", 4);
            Get<ComboBox>("BlendTypeComboBox").SelectedIndex = 3;
            Assert.Equal(1.5, sim.ProbeOffset.Y);
            Assert.Equal(12, sim.Speed);
            Assert.Equal(80, sim.Acceleration);
            Assert.Equal(3, sim.SpeedSearch);
            Assert.Equal(4, sim.DistanceBackoff);
            Assert.Equal(BlendModeTypes.FlyRadiusType, sim.BlendMode);
        }

        [Fact]
        public void DatumThenLinearMoveShowsThePositions()
        {
            // One Run before the datum is enough for the power box to read Machine On.
            Run(0);
            Assert.Equal("Machine On", Get<TextBox>("PowerTextBox").Text);
            Datum();
            Assert.True(Get<CheckBox>("AxesHomedCheckBox").Checked);
            // After the move, positions show to three decimals and the completion line carries
            // handle 32.
            MoveTo(100, 50, -40);
            Assert.Equal("100.000", Get<TextBox>("Axis0PosTextBox").Text);
            Assert.Equal("-40.000", Get<TextBox>("Axis2PosTextBox").Text);
            Assert.Contains("Motion Complete Event Handle 32", Status);
            Assert.True(Get<Button>("LinearButton").Enabled);
        }

        [Fact]
        public void DatumRefusedWithAxesOffIsShown()
        {
            // The axes were never enabled, so the datum is refused with ControllerAxisNotEnabled
            // and the button stays usable.
            Click("DatumButton");
            Assert.Contains("Error Datuming : ControllerAxisNotEnabled", Status);
            Assert.True(Get<Button>("DatumButton").Enabled);
        }

        [Fact]
        public void FailedMotionReleasesTheHandleAndResets()
        {
            Get<CheckBox>("EnableAxesCheckBox").Checked = true;
            // While the datum is running, Linear is disabled.
            Click("DatumButton");
            Assert.False(Get<Button>("LinearButton").Enabled);
            Get<CheckBox>("EnableAxesCheckBox").Checked = false;   // the controller drops the datum
            // After the datum is dropped and an error is raised, one Run must report the failure
            // with handle 16, clear the error and re-enable Linear.
            sim.InError = true;
            Run(0);
            Assert.Contains("Motion Failure Event Handle 16", Status);
            Assert.False(sim.InError);
            Assert.True(Get<Button>("LinearButton").Enabled);
        }

        [Fact]
        public void CircularGoesRoundTheSquareCornersOfTheTarget()
        {
            Datum();
            // With target (100, 100) and radius 10, the square's corners lie at 90 and 110 on each
            // axis. Starting at the (110, 110) corner, the move must end at (90, 110) with Z still
            // -50. Vec values are compared through ToString.
            MoveTo(110, 110, -50);
            Set("RadiusNumericUpDown", 10);
            Set("TargetXNumericUpDown", 100); Set("TargetYNumericUpDown", 100);
            Click("CircularButton");
            Assert.False(Get<Button>("CircularButton").Enabled);
            Run();
            Assert.Equal(new Vec(90, 110, -50).ToString(), sim.Position.ToString());
            Assert.True(Get<Button>("CircularButton").Enabled);
        }

        [Fact]
        public void SphericalEndsOnTheCubeCornerRoundTheTarget()
        {
            Datum();
            // Radius 10 around (100, 100, -50) puts the cube's corners 10 away on each axis, and
            // the expected end is (110, 110, -60).
            Set("TargetXNumericUpDown", 100); Set("TargetYNumericUpDown", 100); Set("TargetZNumericUpDown", -50);
            Set("RadiusNumericUpDown", 10);
            Click("SphericalButton");
            Run();
            Assert.Equal(new Vec(110, 110, -60).ToString(), sim.Position.ToString());
            Assert.Contains("Motion Complete Event Handle 32", Status);
        }

        [Fact]
        public void ProbingMoveTriggersOnThePartAndProbeVectorRepeatsIt()
        {
            Get<CheckBox>("ProbeEnableCheckBox").Checked = true;
            Datum();
            // A plain move to Z -180 must leave ProbeVector disabled.
            MoveTo(250, 200, -180);
            Assert.False(Get<Button>("ProbeVectorButton").Enabled);
            // The probing move towards -250 must trigger on the part at Z -200, and only then does
            // ProbeVector become available.
            MoveTo(250, 200, -250, probeMode: 1);
            Assert.Equal("-200.000", Get<TextBox>("Axis2ProbeTextBox").Text);
            Assert.True(Get<Button>("ProbeVectorButton").Enabled);
            Click("ProbeVectorButton");
            Run();
            // Exactly two matching probe items are expected: one from the probing move and one
            // from the ProbeVector repeat, both at (250, 200, -200) with vector (0, 0, 1).
            Assert.Equal(2, Status.Split('\n').Count(l => l.StartsWith("Probe Item Received") && l.Contains("xyz 250,200,-200 Vector xyz 0,0,1")));
        }

        [Fact]
        public void SingleAxisDatumAndMoveUseTheAxisBit()
        {
            Get<CheckBox>("EnableAxesCheckBox").Checked = true;
            // Axis index 1 is datumed alone, so only axis 1 may end up homed.
            Get<ComboBox>("AxisComboBox").SelectedIndex = 1;
            Click("AxisDatumButton");
            Run();
            Assert.True(sim.Axes[1].Homed && !sim.Axes[0].Homed);
            Set("AxisTargetNumericUpDown", 40);
            Click("AxisMoveButton");
            Run();
            Assert.Equal("40.000", Get<TextBox>("Axis1PosTextBox").Text);
            // The single-axis move reports handle 2, which is 1 shifted left by 1 and matches axis
            // index 1.
            Assert.Contains("Motion Complete Event Handle 2", Status);
        }

        [Fact]
        public void ProbeHeadTurnsAndResetClearsItsQueue()
        {
            // The chosen combo entries must arrive at the head as A 15 and B -150.
            Get<ComboBox>("AComboBox").SelectedIndex = 2;
            Get<ComboBox>("BComboBox").SelectedIndex = 4;
            Click("RotateABButton");
            Assert.Equal(15, Controller.ProbeHeadController.AAngle);
            Assert.Equal(-150, Controller.ProbeHeadController.BAngle);
            // After a head reset, Run must log no head controller items.
            Click("PhcResetButton");
            Run(0);
            Assert.DoesNotContain("Probe Head Controller Item", Status);
        }

        [Fact]
        public void RefusedRotationPutsTheCombosBackOnTheHeadsAngles()
        {
            // With the head marked not in use, the rotation is refused and the A combo returns to
            // index 0, which matches the head's current angle.
            Controller.ProbeHeadController.InUse = false;
            Get<ComboBox>("AComboBox").SelectedIndex = 3;
            Click("RotateABButton");
            Assert.Contains("Error on RotateAB Move : ProbeHeadControllerNotInUse", Status);
            Assert.Equal(0, Get<ComboBox>("AComboBox").SelectedIndex);
        }

        [Fact]
        public void StatusOpensThePanelAndResetClearsHandles()
        {
            Click("StatusButton");
            // The status panel is found among the open forms by its name, and its text must
            // include the power state.
            Form panel = Application.OpenForms.Cast<Form>().Single(f => f.Name == "StatusPanel");
            Assert.Contains("Power: ControllerMachineOnType", Ui.Find<TextBox>(panel, "StatusText").Text);
            panel.Close();
            Get<CheckBox>("EnableAxesCheckBox").Checked = true;
            // Reset during a datum must stop the simulator's motion and re-enable Datum.
            Click("DatumButton");
            Click("ResetButton");
            Assert.False(sim.Moving);
            Assert.True(Get<Button>("DatumButton").Enabled);
        }

        [Fact]
        public void ExitTerminatesTheController()
        {
            // Exit must dispose the form and leave the simulator no longer initialised.
            Click("ExitButton");
            Assert.True(form.IsDisposed);
            Assert.False(sim.Initialised);
        }
    }
}
