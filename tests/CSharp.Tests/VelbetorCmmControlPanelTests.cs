/*
 * Drives the VelbetorCmmControlForm WinForms panel through its named controls, on the machine
 * setup under stubs/machine/auxaxes, which has a rotary table S and a second X drive X2. The
 * constructor sets BRIBEDOR_SERVER and windir, makes sure the AppDomain's base directory ends with
 * a slash, shows the form and syncs it once. Machine time passes only in Run, which advances the
 * machine and then calls the form's private OnFormTimer three times so the boxes and buttons catch
 * up; Check, Click, Move and Mouse act on the controls as a user would. Dispose closes the form,
 * releases its COM controller and restores windir.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using BribeDor;
using BribeDorServer;
using VelbetorCmmControlPanel;
using Xunit;

namespace Cmm.Tests
{
    /// <summary>011 VelbetorCmmControlForm on the controller stand-in, on a machine with auxiliary axes S (rotary table) and X2.</summary>
    public class VelbetorCmmControlPanelTests : IDisposable
    {
        readonly string windir = Environment.GetEnvironmentVariable("windir");
        readonly VelbetorCmmControlForm form;
        readonly Machine sim;

        public VelbetorCmmControlPanelTests()
        {
            Environment.SetEnvironmentVariable("BRIBEDOR_SERVER", typeof(Registry).Assembly.Location);
            // Set before the form is created below; the form's controller then has the aux axes
            // sAxis and x2Axis that the tests expect.
            Environment.SetEnvironmentVariable("windir", Root("stubs/machine/auxaxes"));
            // The form joins its folder and the prompt file's name with no separator: a program's
            // base directory ends with one, the test host's does not.
            string dir = AppDomain.CurrentDomain.BaseDirectory;
            var setup = (AppDomainSetup)typeof(AppDomain).GetProperty("SetupInformationNoCopy", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(AppDomain.CurrentDomain);
            if (!dir.EndsWith("/")) setup.ApplicationBase = dir + "/";
            form = Ui.Show(new VelbetorCmmControlForm());
            // The form creates its own controller inside Ui.Show; being the last one in Registry,
            // it gives the tests its Machine.
            sim = Registry.Controllers.Last().Machine;
            Run(0);   // the form's timer has synced its boxes (Enable starts checked) with the controller, as a user sees it
        }

        public void Dispose()
        {
            // CloseButtonClosesThePanel has already disposed the form, so Close runs only on a
            // form still alive; Dispose is called either way.
            if (!form.IsDisposed) form.Close();
            form.Dispose();
            // The panel never releases its controller; left to the finalizer, Mono's release of the
            // COM wrapper crashes the test host now and then.
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(form.axController);
            Environment.SetEnvironmentVariable("windir", windir);
        }

        static string Root(string path)
        {
            string dir = AppDomain.CurrentDomain.BaseDirectory;
            while (!Directory.Exists(Path.Combine(dir, "stubs"))) dir = Path.GetDirectoryName(dir.TrimEnd('/'));
            return Path.Combine(dir, path);
        }

        /// <summary>
        /// Every helper looks its control up by name anywhere under the form; Ui.Find requires
        /// exactly one match.
        /// </summary>
        T Get<T>(string name) where T : Control => Ui.Find<T>(form, name);
        string Text(string name) => Get<Control>(name).Text;
        bool Enabled(string name) => Get<Control>(name).Enabled;
        void Click(string button) => Get<Button>(button).PerformClick();
        void Check(string box, bool on = true) => Get<CheckBox>(box).Checked = on;
        /// <summary>
        /// Aux axes in the machine's order: index 0 is the rotary table S and index 1 is X2, the
        /// same order as the AxisComboBox items.
        /// </summary>
        AuxAxis S => sim.AuxAxes[0];
        AuxAxis X2 => sim.AuxAxes[1];

        /// <summary>Runs the machine for some seconds, then lets the form's timer poll it.</summary>
        void Run(double seconds = 60)
        {
            sim.Advance(seconds);
            // OnFormTimer is non-public, so it is found and invoked by reflection with a null
            // sender; Run(0) runs only these ticks and leaves the machine where it is.
            MethodInfo tick = typeof(VelbetorCmmControlForm).GetMethod("OnFormTimer", BindingFlags.NonPublic | BindingFlags.Instance);
            for (int i = 0; i < 3; i++) tick.Invoke(form, new object[] { null, EventArgs.Empty });
        }

        /// <summary>Presses (or releases) a button with the mouse.</summary>
        void Mouse(string button, bool down)
        {
            // The protected mouse handlers are raised by reflection because PerformClick gives
            // only a click, not the separate press and release that start and stop a jog.
            MethodInfo raise = typeof(Control).GetMethod(down ? "OnMouseDown" : "OnMouseUp", BindingFlags.NonPublic | BindingFlags.Instance);
            raise.Invoke(Get<Button>(button), new object[] { new MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0) });
        }

        void Datum()
        {
            Check("EnableCheckBox");
            Click("DatumButton");
            Run();
        }

        void Move(int row, decimal target)
        {
            // Rows count from 1: rows 1 to 3 are the machine axes and row 4 is the axis chosen in
            // AxisComboBox; the NumericUpDown throws if the target lies outside its range.
            Get<NumericUpDown>("Axis" + row + "Target").Value = target;
            Click("Axis" + row + "MoveButton");
        }

        /// <summary>Clicks a button that opens a file dialog and picks file there.</summary>
        static void PickFile(Action click, string file, string button) => Ui.Dialogs(click, dlg =>
        {
            Descendants(dlg).OfType<ComboBox>().First(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = file;
            Descendants(dlg).OfType<Button>().First(b => b.Text.Contains(button)).PerformClick();
        });

        /// <summary>
        /// Depth-first list of every nested control, since a Controls collection holds only direct
        /// children and the file dialog's box and button sit inside containers.
        /// </summary>
        static IEnumerable<Control> Descendants(Control c) =>
            c.Controls.Cast<Control>().SelectMany(child => new[] { child }.Concat(Descendants(child)));

        [Fact]
        public void StartShowsTheMachineAndItsAxes()
        {
            // Nothing has been clicked yet: the labels, axis names and combo box items come from
            // the form's start and the constructor's one Run(0).
            Assert.Equal("CNC Machine", Text("MachineTypeLabel"));
            Assert.Equal("zAxis", Text("AxisLabel3"));
            Assert.Equal("2 - Z", Text("Channel3Label"));
            Assert.Equal(new[] { "sAxis", "x2Axis" }, Get<ComboBox>("AxisComboBox").Items.Cast<string>());
            Assert.Equal("105.0", Text("MaxALabel"));
            Assert.Equal("VelbetorCmm Control Panel", form.Text);
        }

        [Fact]
        public void EnableCheckBoxesSwitchAxesJoystickAndProbe()
        {
            Check("EnableCheckBox");
            Check("JoystickCheckBox");
            Check("ProbeCheckBox");
            // Each box acts on the machine at once, with no Run: axes and S enabled, probe on,
            // joystick on; clearing the probe box removes the state picture.
            Assert.True(sim.Axes.All(a => a.Enabled) && S.Enable && sim.ProbeEnabled && form.axController.Joystick.Enable);
            Assert.NotNull(Get<PictureBox>("ProbeStatePictureBox").Image);
            Check("ProbeCheckBox", false);
            Assert.Null(Get<PictureBox>("ProbeStatePictureBox").Image);
        }

        [Fact]
        public void DatumAllHomesTheMachineWhileTheRowsWait()
        {
            Check("EnableCheckBox");
            Click("DatumButton");
            // While the datum of all axes runs, the row buttons are disabled; the Run that follows
            // reports it finished and enables them again.
            Assert.False(Enabled("Axis1MoveButton") || Enabled("Axis4DatumButton"));
            Run();
            Assert.True(sim.AxesHomed);
            Assert.Equal("0.000", Text("AxisPos2"));
            Assert.True(Enabled("Axis1MoveButton") && Enabled("DatumButton"));
        }

        [Fact]
        public void RowsDatumAndMoveTheirAxes()
        {
            Check("EnableCheckBox");
            Click("Axis1DatumButton");
            Click("Axis4DatumButton");
            Run();
            // Row 1's datum homes machine axis 0 only, and row 4's datum homes S.
            Assert.True(sim.Axes[0].Homed && S.Config.Homed);
            Move(1, 80);
            Move(4, 90);
            Assert.False(Enabled("Axis1MoveButton") || Enabled("Axis4MoveButton"));
            Run();
            Assert.Equal("80.000", Text("AxisPos1"));
            Assert.Equal("90.000", Text("AxisPos4"));
            Assert.True(Get<CheckBox>("Axis1AtTargetCheckBox").Checked && Enabled("Axis1MoveButton") && Enabled("Axis4MoveButton"));
        }

        [Fact]
        public void BadTargetsAreRefused()
        {
            Datum();
            Move(3, 50);
            // Row 3 is zAxis; a target of 50 is beyond its positive software limit, so the refusal
            // shows at once, with no Run, and the row's Move button stays enabled.
            Assert.Equal("Software overtravel pos limit", Text("ErrorTextBox"));
            Assert.True(Enabled("Axis3MoveButton"));
        }

        [Fact]
        public void JogMovesWhileTheButtonIsHeld()
        {
            Check("EnableCheckBox");
            // The jog starts on mouse down, and the row's Move button stays disabled while the
            // button is held.
            Mouse("Axis2JogPosButton", true);
            Assert.False(Enabled("Axis2MoveButton"));
            sim.Advance(2);
            Mouse("Axis2JogPosButton", false);
            Run(0);
            // Two seconds of jog from 0 read about 220, so this axis jogs near 110 per second; S
            // below jogs about 10 per second the other way.
            Assert.Equal(220, double.Parse(Text("AxisPos2")), 0);
            Assert.True(Enabled("Axis2MoveButton"));
            Mouse("Axis4NegJogButton", true);
            sim.Advance(1);
            Mouse("Axis4NegJogButton", false);
            Run(0);
            Assert.Equal(-10, S.Position, 0);
        }

        [Fact]
        public void JogRefusedWhileMotionIsActiveLeavesTheMoveRunning()
        {
            Datum();
            Move(1, 100);
            Mouse("Axis2JogPosButton", true);
            // With a move running, pressing jog adds no jog segment: no segment has a JogAxis of 0
            // or more, and the move still ends at 100.
            Assert.DoesNotContain(sim.Segments, s => s.JogAxis >= 0);
            Mouse("Axis2JogPosButton", false);
            Run();
            Assert.Equal("100.000", Text("AxisPos1"));
            Assert.True(Enabled("Axis1MoveButton") && Enabled("Axis2MoveButton"));
        }

        [Fact]
        public void ResetStopsTheRotaryTableAndClearsTheError()
        {
            Datum();
            Click("Axis4DatumButton");
            Run();
            Move(4, 90);
            // The Z move is refused with an error while S keeps turning toward 90; Reset must both
            // stop S and clear that error text.
            Move(3, 50);
            sim.Advance(1);
            Click("ResetButton");
            Assert.False(S.Moving);
            Assert.Equal("", Text("ErrorTextBox"));
            Assert.True(Enabled("Axis4MoveButton"));
        }

        [Fact]
        public void StatusPanelButtonShowsTheControllersPanel()
        {
            Click("StatusPanelButton");
            // The status panel opens as a separate form named StatusPanel, found among the open
            // forms and closed by the test.
            Form panel = Application.OpenForms.Cast<Form>().Single(f => f.Name == "StatusPanel");
            Assert.Contains("Machine: ControllerCNCMachineType", Ui.Find<TextBox>(panel, "StatusText").Text);
            panel.Close();
        }

        [Fact]
        public void ConfigStartsTheConfigEditor()
        {
            string path = Environment.GetEnvironmentVariable("PATH");
            // Puts the folder with a VelbetorConfigEditor program first on PATH so that
            // SetupButton starts it; ":" is the Unix PATH separator, and finally restores PATH.
            Environment.SetEnvironmentVariable("PATH", Root("stubs/VelbetorConfigEditor") + ":" + path);
            try
            {
                // Ui.Dialogs closes and records any window that opens; starting the editor must
                // open none.
                Assert.Empty(Ui.Dialogs(() => Click("SetupButton")));
                var editors = new List<System.Diagnostics.Process>();
                // Polls /proc up to 50 times, 100 ms apart (about 5 s), for a process whose
                // command line mentions VelbetorConfigEditor; a process that ends while being read
                // counts as no match.
                for (int i = 0; i < 50 && editors.Count == 0; i++, System.Threading.Thread.Sleep(100))
                    editors = Directory.GetDirectories("/proc").Where(d => int.TryParse(Path.GetFileName(d), out _))
                        .Where(d => { try { return File.ReadAllText(d + "/cmdline").Contains("VelbetorConfigEditor"); } catch (Exception) { return false; } })
                        .Select(d => System.Diagnostics.Process.GetProcessById(int.Parse(Path.GetFileName(d)))).ToList();
                Assert.NotEmpty(editors);
                // Every match is killed so no editor outlives the test.
                editors.ForEach(p => p.Kill());
            }
            finally { Environment.SetEnvironmentVariable("PATH", path); }
        }

        [Fact]
        public void OutputsSetAndReadTheControllersOutputs()
        {
            Click("OutputButton");
            OutputForm outputs = Application.OpenForms.OfType<OutputForm>().Single();
            ClassIO io = form.axController.IO;
            // Checking a box sets that output on the controller at once: digital bit 3 and PICS
            // bit 1 read back true.
            Ui.Find<CheckBox>(outputs, "Digital3").Checked = true;
            Ui.Find<CheckBox>(outputs, "Pics1").Checked = true;
            Assert.True(io.get_IOSystemDigitalOutput(IOSystemTypes.Velbetor004DigitalIOType, 0, 3) && io.get_IOSystemDigitalOutput(IOSystemTypes.Velbetor004PICSIOType, 0, 1));
            Assert.Equal("PPOff", Ui.Find<CheckBox>(outputs, "Pics1").Text);
            // Set on the controller directly, so only ReadButton brings TTL bit 2 into the form.
            io.set_IOSystemDigitalOutput(IOSystemTypes.Velbetor004TTLIOType, 0, 2, true);
            Ui.Find<Button>(outputs, "ReadButton").PerformClick();
            Assert.True(Ui.Find<CheckBox>(outputs, "Ttl2").Checked);
            Ui.Find<Button>(outputs, "OkButton").PerformClick();
            // OK both closes and disposes the output form.
            Assert.True(outputs.IsDisposed);
        }

        [Fact]
        public void AuxAxisChoiceShowsItsRow()
        {
            // Index 1 is X2: row 4 relabels to "4 - X2" and the connect box shows; index 0 (S)
            // hides it and disables the enable box.
            Get<ComboBox>("AxisComboBox").SelectedIndex = 1;
            Assert.Equal("4 - X2", Text("Channel4Label"));
            Assert.True(Get<CheckBox>("AuxAxisConnectCheckBox").Visible && Enabled("AuxAxisEnableCheckBox"));
            Get<ComboBox>("AxisComboBox").SelectedIndex = 0;
            Assert.False(Get<CheckBox>("AuxAxisConnectCheckBox").Visible || Enabled("AuxAxisEnableCheckBox"));
        }

        [Fact]
        public void AuxAxisEnableAndConnectCoupleTheSecondDrive()
        {
            Datum();
            Get<ComboBox>("AxisComboBox").SelectedIndex = 1;
            Check("AuxAxisConnectCheckBox");
            // Connecting couples X2 to the row 1 axis, so a row 1 move to 60 also shows 60 in row
            // 4.
            Assert.True(X2.Link.Connected);
            Move(1, 60);
            Run();
            Assert.Equal("60.000", Text("AxisPos4"));
            // Clearing enable also breaks the link, and setting enable again restores both.
            Check("AuxAxisEnableCheckBox", false);
            Assert.False(X2.Enable || X2.Link.Connected);
            Check("AuxAxisEnableCheckBox");
            Assert.True(X2.Enable && X2.Link.Connected);
        }

        [Fact]
        public void ProbeHeadAutoModeAndIndex()
        {
            Check("AutoCheckBox");
            // Auto mode turns on PHCMoveButton; after the move, the A and B labels show the chosen
            // index positions.
            Assert.True(form.axController.ProbeHeadController.AutoMode && Enabled("PHCMoveButton"));
            Get<ComboBox>("APosComboBox").SelectedItem = "30.0";
            Get<ComboBox>("BPosComboBox").SelectedItem = "-90.0";
            Click("PHCMoveButton");
            Assert.Equal("30.0", Text("APosLabel"));
            Assert.Equal("-90.0", Text("BPosLabel"));
        }

        [Fact]
        public void ScanCalibrationCalibratesSelectsAndResets()
        {
            // A new name in the temp folder for each run, deleted at the end of the test.
            string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".cfg");
            var scanner = (BribeDorServer.Scanner)form.axController.Scanner;
            Datum();
            // Saving in the dialog writes the calibration file and selects it on the scanner.
            PickFile(() => Click("CalibrateButton"), file, "Save");
            Assert.Contains("sphere_diameter = 19.05", File.ReadAllText(file));
            Assert.Equal(file, scanner.SelectedCalibrationFile);
            Assert.True(Enabled("CalibrateButton"));
            // Reset clears the selection to an empty string; picking the same file in an Open
            // dialog selects it again.
            Click("ScanningResetButton");
            Assert.Equal("", scanner.SelectedCalibrationFile);
            PickFile(() => Click("SelectCalibrationFileButton"), file, "Open");
            Assert.Equal(file, scanner.SelectedCalibrationFile);
            File.Delete(file);
        }

        [Fact]
        public void ProbeOffsetsApplyToTheProbe()
        {
            // Only X and Z are set, so Y stays 0 and the probe offset becomes (1.5, 0, -40).
            Get<NumericUpDown>("XProbeOffsetNumericUpDown").Value = 1.5m;
            Get<NumericUpDown>("ZProbeOffsetNumericUpDown").Value = -40;
            Click("ProbeOffsetApplyButton");
            Assert.Equal(new Vec(1.5, 0, -40).ToString(), sim.ProbeOffset.ToString());
        }

        [Fact]
        public void TimerShowsTheMachineAndAnErrorEventFreesTheRows()
        {
            Check("ProbeCheckBox");
            Datum();
            Assert.True(Get<CheckBox>("InUseCheckBox").Checked && Get<CheckBox>("Axis3AtTargetCheckBox").Checked);
            Assert.NotNull(Get<PictureBox>("ProbeStatePictureBox").Image);
            Move(1, 100);
            Assert.False(Enabled("Axis1MoveButton"));
            // Fail raises an error on handle 1 during the move; the form shows its text and frees
            // row 1 with no Run.
            sim.Fail(1, ControllerErrorCodes.motionServoErrorStall, ControllerErrorTypes.motionAxisEmergency, 0);
            Assert.Equal("Servo error stall", Text("ErrorTextBox"));
            Assert.True(Enabled("Axis1MoveButton"));
        }

        [Fact]
        public void CloseButtonClosesThePanel()
        {
            Click("CloseButton");
            // The close button disposes the form, so Dispose later skips its own Close.
            Assert.True(form.IsDisposed);
        }
    }
}
