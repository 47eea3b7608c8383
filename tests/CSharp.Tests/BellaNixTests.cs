/*
 * Drives the BellaNix MainForm by clicking its buttons, setting its inputs and reading back its
 * status log and axis text boxes. Open shows the form, whose Load opens the controller, and then
 * switches off MainTimer. From then on OnTick runs only when a test calls Tick, which invokes the
 * private handler through reflection. Datumed builds on Open: it clicks DatumButton, waits on the
 * controller until axis 3 reports referenced, then ticks once so the display catches up. Await and
 * TickUntil poll against deadlines rather than sleeping a fixed time.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using BellaNix;
using Velbetor;
using Xunit;

namespace Cmm.Tests
{
    // 007 BellaNix's form (the program of 030 SimpleMovesNet) on the cntrl32 stand-in.
    public class BellaNixTests
    {
        /// <summary>
        /// Selects private instance members, which is how the tests reach MainTimer, OnTick,
        /// m_DeviceOpened and GetTheCurrentProbeParam.
        /// </summary>
        const BindingFlags Flags = BindingFlags.NonPublic | BindingFlags.Instance;

        /// <summary>Shows the form (its Load starts the controller); the tests tick its timer themselves.</summary>
        static MainForm Open()
        {
            // The variable is set before the form is constructed and shown, so it is already in
            // place when Load opens the controller.
            Environment.SetEnvironmentVariable("CNTRL32_TIME_SCALE", "50");
            // Show runs Load. The timer is disabled straight after it so that no background tick
            // races the assertions and the state changes only at the test's own Tick calls.
            var f = Ui.Show(new MainForm());
            ((System.Windows.Forms.Timer)typeof(MainForm).GetField("MainTimer", Flags).GetValue(f)).Enabled = false;
            return f;
        }

        /// <summary>
        /// Returns the whole log so far; callers that want only new output slice it from a
        /// remembered length.
        /// </summary>
        static string Log(MainForm f) { return Ui.Find<TextBox>(f, "StatusTextBox").Text; }
        /// <summary>
        /// Passes a null sender and EventArgs.Empty, so OnTick must not depend on who raised it.
        /// </summary>
        static void Tick(MainForm f) { typeof(MainForm).GetMethod("OnTick", Flags).Invoke(f, new object[] { null, EventArgs.Empty }); }
        static void Click(MainForm f, string name) { Ui.Find<Button>(f, name).PerformClick(); }

        /// <summary>
        /// Polls every 10 ms until the condition holds or 10 s pass. It never fails by itself, so a
        /// timeout shows up as a failure in the caller's next assertion.
        /// </summary>
        static void Await(Func<bool> condition)
        {
            for (var until = DateTime.Now.AddSeconds(10); !condition() && DateTime.Now < until; ) Thread.Sleep(10);
        }

        /// <summary>Ticks until the log shows the text as a new line (at most 5 s).</summary>
        static void TickUntil(MainForm f, string text)
        {
            // Remembering the length first means text already logged by earlier steps cannot
            // satisfy the check. For example, if the log is 120 characters long, only characters
            // from index 120 on are searched.
            int mark = Log(f).Length;
            // The condition is tested before any tick, so nothing is ticked if the text is already
            // there. Otherwise each pass sleeps 10 ms and then ticks.
            for (var until = DateTime.Now.AddSeconds(5); !Log(f).Substring(mark).Contains(text) && DateTime.Now < until; Tick(f)) Thread.Sleep(10);
            // Repeating the check outside the loop turns a 5 s timeout into a test failure instead
            // of a silent return.
            Assert.Contains(text, Log(f).Substring(mark));
        }

        /// <summary>
        /// Returns an open form whose axes have been datumed, with the display refreshed to the
        /// datumed positions.
        /// </summary>
        static MainForm Datumed()
        {
            var f = Open();
            Click(f, "DatumButton");
            // Waits on the controller's own axis status rather than on the form, because with the
            // timer off the form learns nothing until it is ticked.
            Await(() => Cntrl.get_axis_status_by_id(3).referenced == 1);
            // One tick after the datum finishes brings the log and the position boxes up to date;
            // DatumReferencesTheAxesAtZero depends on this.
            Tick(f);
            return f;
        }

        /// <summary>
        /// Only X and Z are set; the Y target keeps whatever value it already had.
        /// </summary>
        static void Target(MainForm f, decimal x, decimal z)
        {
            Ui.Find<NumericUpDown>(f, "XTargetNumericUpDown").Value = x;
            Ui.Find<NumericUpDown>(f, "ZTargetNumericUpDown").Value = z;
        }

        /// <summary>
        /// Joins the X, Y and Z boxes with single spaces in that order, the same layout Mm builds.
        /// With N3 and a culture using "." as decimal separator, Mm(120, 80, -40) gives "120.000
        /// 80.000 -40.000".
        /// </summary>
        static string Shown(MainForm f) { return string.Join(" ", new[] { "X", "Y", "Z" }.Select(a => Ui.Find<TextBox>(f, a + "AxisTextBox").Text)); }
        static string Mm(double x, double y, double z) { return string.Format("{0:N3} {1:N3} {2:N3}", x, y, z); }

        [Fact]
        public void StartOpensTheControllerAndTheTickShowsThePositions()
        {
            using (var f = Open())
            {
                // With no move issued, a single tick must log registration but no motion
                // completion, and show the controller's current positions.
                Tick(f);
                Assert.True((bool)typeof(MainForm).GetField("m_DeviceOpened", Flags).GetValue(f));
                Assert.Contains("Axis Registration Complete", Log(f));
                Assert.DoesNotContain("Motion Complete", Log(f));
                Assert.Equal(Mm(120, 80, -40), Shown(f));
                Assert.Equal(4, Ui.Find<ComboBox>(f, "ProbeModeComboBox").Items.Count);
                f.Close();
            }
        }

        [Fact]
        public void MoveBeforeDatumIsRefused()
        {
            using (var f = Open())
            {
                // Ui.Dialogs collects the text of the dialogs raised during the click. A move
                // before any datum should raise an error dialog instead of moving.
                var seen = Ui.Dialogs(() => Click(f, "LinearButton"));
                Assert.Contains(seen, s => s.Contains("Execute move Error: motionNoDatumCycle"));
                f.Close();
            }
        }

        [Fact]
        public void DatumReferencesTheAxesAtZero()
        {
            using (var f = Datumed())
            {
                Assert.Contains("Datum In Progress Axis : 2", Log(f));
                Assert.Equal(Mm(0, 0, 0), Shown(f));
                f.Close();
            }
        }

        /// <summary>
        /// Every row uses the same target (X 40, Z -20). Only the linear move ends on that target;
        /// the circle and helical buttons are expected to end at the points given in their rows.
        /// </summary>
        [Theory]
        [InlineData("LinearButton", 40, 0, -20)]
        [InlineData("CircleXYButton", 10, 0, 0)]
        [InlineData("HelicalButton", 0, 0, 100)]
        public void MoveEndsWhereTheButtonSends(string button, double x, double y, double z)
        {
            using (var f = Datumed())
            {
                Target(f, 40, -20);
                Click(f, button);
                // Completion is reported only through OnTick, so the test ticks until the event
                // line appears.
                TickUntil(f, "Move Complete Event");
                Assert.Equal(Mm(x, y, z), Shown(f));
                f.Close();
            }
        }

        [Fact]
        public void CircleXYZRunsFiveMovesBackTo100100()
        {
            using (var f = Datumed())
            {
                int mark = Log(f).Length;
                Click(f, "CircleXYZButton");
                // Waits for motion 1 to report complete on the controller, then ticks once to move
                // all queued event lines into the log.
                Await(() => Cntrl.get_motion_status(1).complete == 1);
                Tick(f);
                // Splitting on the phrase gives n + 1 pieces for n occurrences, so Length - 1
                // counts the completions logged after mark; five are expected, and the final
                // position must be (100, 100, 0).
                Assert.Equal(5, Log(f).Substring(mark).Split(new[] { "Move Complete Event" }, StringSplitOptions.None).Length - 1);
                Assert.Equal(Mm(100, 100, 0), Shown(f));
                f.Close();
            }
        }

        [Fact]
        public void ProtectModeSendsProtectFlagsAndStopsAtThePart()
        {
            using (var f = Datumed())
            {
                Ui.Find<CheckBox>(f, "ProbeEnableCheckBox").Checked = true;
                // Probe mode index 2 must enable the protect group, which the next line checks
                // before the group's checkbox is used.
                Ui.Find<ComboBox>(f, "ProbeModeComboBox").SelectedIndex = 2;
                Assert.True(Ui.Find<GroupBox>(f, "ProbeProtectGroupBox").Enabled);
                Ui.Find<CheckBox>(f, "RetractUntilSeatedCheckBox").Checked = true;
                // Reads, through the private method, the probe parameter the form would send. In
                // this mode protect.attrib must be 1 and point.attrib 0.
                var param = (Cntrl.PROBE_PARAMETER)typeof(MainForm).GetMethod("GetTheCurrentProbeParam", Flags).Invoke(f, null);
                Assert.Equal(1, param.protect.attrib);
                Assert.Equal(0, param.point.attrib);
                Target(f, 200, -150);
                Tick(f);
                Click(f, "LinearButton");
                TickUntil(f, "probe protection");
                // Axis 1 staying below 150 while the X target is 200 shows that the move was
                // halted short of the target.
                Assert.True(Cntrl.get_axis_status_by_id(1).actual_posn < 150);
                f.Close();
            }
        }

        [Fact]
        public void ResetStopsTheMove()
        {
            using (var f = Datumed())
            {
                Target(f, 400, 0);
                Click(f, "LinearButton");
                // Reset is clicked straight after the move starts. The 100 ms pause lets the
                // controller settle before checking that motion 1 is complete and X stopped short
                // of 400.
                Click(f, "ResetButton");
                Thread.Sleep(100);
                Assert.Equal(1, Cntrl.get_motion_status(1).complete);
                Assert.True(Cntrl.get_axis_status_by_id(1).actual_posn < 400);
                f.Close();
            }
        }

        [Fact]
        public void JoystickEnableFollowsTheController()
        {
            using (var f = Open())
            {
                var box = Ui.Find<CheckBox>(f, "JoystickEnableCheckBox");
                // Setting Checked raises the change handler at once, which is why unchecking is
                // seen on the controller without a tick. The tick in between checks that OnTick
                // keeps the box checked while the controller reports the joystick active.
                box.Checked = true;
                Tick(f);
                Assert.True(box.Checked);
                Assert.Equal(1, Cntrl.joystick_active());
                box.Checked = false;
                Assert.Equal(0, Cntrl.joystick_active());
                f.Close();
            }
        }

        [Fact]
        public void SaveLogWritesTheLog()
        {
            // A fresh file name in the temp folder keeps runs from reading each other's output.
            string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".txt");
            using (var f = Open())
            {
                Ui.Dialogs(() => Click(f, "SaveButton"), d =>
                {
                    // In the save dialog the file name field is taken to be the DropDown-style
                    // combo box; its text is set and Save is clicked.
                    d.Controls.OfType<ComboBox>().First(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = file;
                    d.Controls.OfType<Button>().First(b => b.Text == "Save").PerformClick();
                });
                Assert.Contains("Calling Cntrl.open_control", File.ReadAllText(file));
                f.Close();
            }
        }

        [Fact]
        public void CloseClosesTheController()
        {
            // There is no using block here because CloseButton disposes the form itself; a direct
            // close_control call afterwards is expected to return 0.
            var f = Open();
            Click(f, "CloseButton");
            Assert.True(f.IsDisposed);
            Assert.Equal(0, Cntrl.close_control());
        }
    }
}
