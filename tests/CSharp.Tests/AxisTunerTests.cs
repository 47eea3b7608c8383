/*
 * Drives the AxisTuner form against the simulated controller and checks what it shows. Run writes
 * an axis configuration into a per-process temporary folder, points windir at it only while the
 * form is built, closes X's loop unless told not to, and hands the form to each test. Tests press
 * buttons, call private handlers by reflection and step the form's timer by hand with
 * OnFormTimerTick or TickUntil instead of waiting for it. Results are read back from named
 * controls found through Ui and from private fields read with Field.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using AxisTuner;
using Xunit;

namespace Cmm.Tests
{
    public class AxisTunerTests
    {
        /// <summary>
        /// Reads the simulated controller's power status straight from the native wrapper, so a
        /// test can check it after the form has gone.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("libn5api_wrapper")] static extern ushort Velbetor_Get_Power_Status();

        /// <summary>
        /// Reads a private instance field by name; a name that matches no field leaves GetField
        /// returning null, so the call ends in a NullReferenceException.
        /// </summary>
        static T Field<T>(object o, string name)
        {
            return (T)o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);
        }

        /// <summary>
        /// Invokes a private event handler as the form's own events would, with a null sender and
        /// EventArgs.Empty unless other args are given; an exception thrown by the handler arrives
        /// wrapped in a TargetInvocationException.
        /// </summary>
        static void Call(object o, string method, object args = null)
        {
            o.GetType().GetMethod(method, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(o, new object[] { null, args ?? EventArgs.Empty });
        }

        // Runs the 10 ms timer until the condition holds (at most 5 s).
        static void TickUntil(AxisTunerForm form, Func<bool> done)
        {
            // 500 ticks with 10 ms sleeps bound the wait at about 5 s plus the handler's own time;
            // the condition is tested before each tick, so a condition that already holds runs no
            // tick at all.
            for (int i = 0; i < 500 && !done(); i++)
            {
                Call(form, "OnFormTimerTick");
                Thread.Sleep(10);
            }
            // Fails the test when the loop ran out with the condition still false.
            Assert.True(done());
        }

        // The machine's axis.cfg: X (datum at 118, + limit at 160), a gantry Y with a second
        // encoder (aux channel 4) and the skew axis Y2 (axis 3), 0.04 beside it; Z counted over a
        // 10 mm pitch.
        static readonly string Machine = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "axistuner-machine-" + System.Diagnostics.Process.GetCurrentProcess().Id)).FullName;
        const string AxisCfg = @"X.channel = 0
X.min = -500
X.max = 160
X.datum_posn = 118
X.position = 120
Y.channel = 1
Y.min = -400
Y.max = 400
Y.position = 80
Y.aux_channel = 4
Y.skew_axis = 3
Z.channel = 2
Z.min = -300
Z.max = 300
Z.position = -40
Z.pitch = 10
Y2.channel = 3
Y2.min = -400
Y2.max = 400
Y2.position = 80.04
";

        // Starts the tuner on that machine (X at 120 selected, positions 110 and 130, speed 100),
        // runs the test, closes it (Close disposes the form).
        static void Run(Action<AxisTunerForm> test, bool closeLoop = true)
        {
            // Written afresh before every test, so each form starts from the same file.
            File.WriteAllText(Path.Combine(Machine, "axis.cfg"), AxisCfg);
            string windir = Environment.GetEnvironmentVariable("windir");
            // The form reads the machine from windir while it is built and shown; the old value is
            // put back straight after, even when construction throws, so the rest of the process
            // sees the variable as it was.
            Environment.SetEnvironmentVariable("windir", Machine);
            AxisTunerForm form;
            try { form = Ui.Show(new AxisTunerForm()); }
            finally { Environment.SetEnvironmentVariable("windir", windir); }
            try
            {
                // Closing X's loop comes before the settings below; tests that pass false keep X
                // in open loop to see a move refused or to use the force drive.
                if (closeLoop) Ui.Find<Button>(form, "AxisLoopButton0").PerformClick();
                // X starts at 120 from the file, so a single move starting there heads for 130
                // (the tests assert 130 as the end) and a cycle runs between 110 and 130.
                Ui.Find<NumericUpDown>(form, "AutoPosition1NumericUpDown").Value = 110;
                Ui.Find<NumericUpDown>(form, "AutoPosition2NumericUpDown").Value = 130;
                Ui.Find<NumericUpDown>(form, "AutoSpeedNumericUpDown").Value = 100;
                test(form);
            }
            finally { form.Close(); }
        }

        [Fact]
        public void StartShowsPowerAxesInterruptStatisticsAndAxisChannels()
        {
            Run(form =>
            {
                // One tick fills the status, statistics and position fields that the asserts read.
                Call(form, "OnFormTimerTick");
                Assert.Equal("Machine on", Ui.Find<Label>(form, "MachineStatusLabel").Text);
                // The axes are listed in the order of axis.cfg, so Y2 comes last.
                Assert.Equal(new[] { "X", "Y", "Z", "Y2" }, Ui.Find<ComboBox>(form, "AxisComboBox").Items.Cast<string>());
                Assert.Equal("0", Ui.Find<TextBox>(form, "CollisionsTextBox").Text);
                Assert.Equal("120.0000", Ui.Find<TextBox>(form, "PositionTextBox").Text);
                // With X selected, which has no aux channel and no skew axis, the aux label is
                // disabled and the skew position box stays empty.
                Assert.False(Ui.Find<Label>(form, "AuxIOLabel").Enabled);
                Assert.Equal("", Text(form, "SkewPositionTextBox"));
                Ui.Find<ComboBox>(form, "AxisComboBox").SelectedIndex = 1;   // Y: aux channel and skew axis
                Assert.True(Ui.Find<Label>(form, "AuxIOLabel").Enabled);
                // The aux reading and skew axis 3 come from Y's lines in the file; the offset 0.04
                // is Y2's 80.04 less Y's 80, and it is shown green, as the next assert checks.
                Assert.Equal(new[] { "80.0000", "3", "80.0400", "None", "1.0000", "0.0400" },
                    new[] { "AuxPositionTextBox", "SkewTextBox", "SkewPositionTextBox", "SkewRefMarkTextBox", "ScaleTextBox", "OffsetTextBox" }.Select(n => Text(form, n)));
                Assert.Equal(System.Drawing.Color.Green, Ui.Find<PictureBox>(form, "OffsetStatusPictureBox").BackColor);
                Ui.Find<ComboBox>(form, "AxisComboBox").SelectedIndex = 2;   // Z: 1000 counts a mm
                // Z's position is shown with three decimals, unlike the four of X and Y.
                Assert.Equal("-40.000", Text(form, "PositionTextBox"));
            }, false);
        }

        // Rows of text in the graph's left margin above its bottom border: the value labels.
        static int ValueLabels(GraphForm graph)
        {
            // The graph is read back as pixels of the Bitmap in its picture box.
            var image = (System.Drawing.Bitmap)Ui.Find<PictureBox>(graph, "PictureBox").Image;
            // Only columns left of m_lxoffset less 4 are scanned, which keeps the plot area out of
            // the count.
            int labels = 0, margin = Field<int>(graph, "m_lxoffset") - 4;
            bool before = false;
            // Stopping 20 rows above the bottom keeps the bottom border out of the count.
            for (int y = 0; y < image.Height - 20; y++)
            {
                bool text = Enumerable.Range(0, margin).Any(x => image.GetPixel(x, y).R > 128);
                // A label is counted at each row where bright pixels begin after a row without
                // any, so a label several rows tall counts once; 0, ±10 up to ±60 gives 1 + 2 × 6
                // = 13.
                if (text && !before) labels++;
                before = text;
            }
            return labels;
        }

        [Fact]
        public void SingleMoveGoesToOtherPositionWithTrace()
        {
            Run(form =>
            {
                // At speed 60 the trace should peak at 60, which becomes the graph's Y axis
                // maximum asserted below.
                Ui.Find<NumericUpDown>(form, "AutoSpeedNumericUpDown").Value = 60;
                Ui.Find<Button>(form, "GraphButton").PerformClick();
                Ui.Find<Button>(form, "AutoSingleButton").PerformClick();
                // The button stays disabled while the move runs; Idle waits for it to be enabled
                // again.
                Assert.False(Ui.Find<Button>(form, "AutoSingleButton").Enabled);
                var graph = Field<GraphForm>(form, "m_GraphForm");
                TickUntil(form, () => Idle(form));
                Assert.Equal("130.0000", Ui.Find<TextBox>(form, "PositionTextBox").Text);
                Assert.Equal(60, graph.GetYAxisMax(), 3);
                Assert.Equal(13, ValueLabels(graph));   // 0, +-10 ... +-60
                // A second move traced with these options checks values far above the first move's
                // 60.
                Ui.Find<ComboBox>(graph, "Option0ComboBox").SelectedIndex = 12;   // Int latency time
                Ui.Find<ComboBox>(graph, "Option1ComboBox").SelectedIndex = 0;
                Ui.Find<Button>(form, "AutoSingleButton").PerformClick();
                TickUntil(form, () => Idle(form));
                Assert.True(graph.GetYAxisMax() > 1000);   // the updates due since the last call run late
            });
        }

        /// <summary>
        /// Every control under c, depth first, each listed before its children; used to search
        /// dialogs whose controls have no names to find them by.
        /// </summary>
        static System.Collections.Generic.IEnumerable<Control> All(Control c) { return c.Controls.Cast<Control>().SelectMany(x => new[] { x }.Concat(All(x))); }

        static string Text(Form form, string name) { return Ui.Find<TextBox>(form, name).Text; }

        /// <summary>
        /// A move counts as finished only when the FIFO read counter is back at -1 and the
        /// single-move button is enabled again.
        /// </summary>
        static bool Idle(AxisTunerForm form)
        {
            return Field<int>(form, "m_nFifoEmptyReads") == -1 && Ui.Find<Button>(form, "AutoSingleButton").Enabled;
        }

        [Fact]
        public void MoveIsRefusedOutsideCloseLoop()
        {
            Run(form =>
            {
                // Ui.Dialogs returns the texts of the message boxes raised while the action runs,
                // here the single refusal.
                var seen = Ui.Dialogs(() => Ui.Find<Button>(form, "AutoSingleButton").PerformClick());
                Assert.Equal(new[] { "prepare move error: Axis not in close loop" }, seen);
                Assert.Equal("Axis not in close loop", Text(form, "StatusTextBox"));
                // The refusal leaves the button enabled, so the user can try again.
                Assert.True(Ui.Find<Button>(form, "AutoSingleButton").Enabled);
            }, false);
        }

        [Fact]
        public void CycleReversesUntilStopped()
        {
            Run(form =>
            {
                // The cycle first reaches 130, then reverses, seen as the target turning to 110;
                // stopping at that point halts X before it gets back, so the final position is not
                // 110.
                Ui.Find<Button>(form, "AutoCycleButton").PerformClick();
                TickUntil(form, () => Text(form, "PositionTextBox") == "130.0000");
                TickUntil(form, () => Text(form, "TargetTextBox") == "110.0000");
                Ui.Find<Button>(form, "AutoStopButton").PerformClick();
                TickUntil(form, () => Idle(form));
                Assert.NotEqual("110.0000", Text(form, "PositionTextBox"));
            });
        }

        // Holds a jog or force button for 100 ms; returns the position shown 100 ms after.
        static double Hold(AxisTunerForm form, string down, string up)
        {
            // Left button, one click, at 0,0; the down and up handlers both receive these args.
            var click = new MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0);
            Call(form, down, click);
            // The axis moves for about as long as this sleep; the second sleep and the tick that
            // follows refresh the position box before it is parsed.
            Thread.Sleep(100);
            Call(form, up, click);
            Thread.Sleep(100);
            Call(form, "OnFormTimerTick");
            return double.Parse(Text(form, "PositionTextBox"));
        }

        [Fact]
        public void JogZeroResetAndDatum()
        {
            Run(form =>
            {
                Ui.Find<NumericUpDown>(form, "ManualSpeedNumericUpDown").Value = 50;
                // A plus jog from 120 at speed 50; the window 124 to 130 leaves room for the
                // hold's timing.
                Assert.InRange(Hold(form, "OnManualPlusMouseDown", "OnManulaPlusMouseUp"), 124, 130);
                Ui.Find<Button>(form, "ManualZeroButton").PerformClick();
                Call(form, "OnFormTimerTick");
                // Zeroing makes the current place read 0.
                Assert.Equal("0.0000", Text(form, "PositionTextBox"));
                Ui.Find<Button>(form, "ManualDatumButton").PerformClick();
                Call(form, "OnFormTimerTick");
                // Datum search starts with the reference mark not yet found and the target at
                // X.datum_posn, 118; the axis then finds the mark and ends at its target.
                Assert.Equal("None", Text(form, "RefMarkTextBox"));
                Assert.Equal("118.0000", Text(form, "TargetTextBox"));
                TickUntil(form, () => Text(form, "RefMarkTextBox") == "Found");
                Assert.True(Ui.Find<CheckBox>(form, "AtTargetCheckBox").Checked);
            });
        }

        [Fact]
        public void ForceMovesAxisInOpenLoop()
        {
            Run(form =>
            {
                // In open loop the force drive still moves X: a minus hold takes it from 120 to
                // between 110 and 116.
                Ui.Find<ComboBox>(form, "ForceTypeComboBox").SelectedIndex = 1;
                Ui.Find<NumericUpDown>(form, "ForceBoxNumericUpDown").Value = 50;
                Assert.InRange(Hold(form, "OnForceMinusMouseDown", "OnForceMinusMouseUp"), 110, 116);
            }, false);
        }

        [Fact]
        public void LimitsRefuseTargetUntilDisabledAndLetAnAxisBeyondComeBack()
        {
            Run(form =>
            {
                // 170 lies beyond X.max, 160, so the move is refused until the limits are
                // disabled.
                Ui.Find<NumericUpDown>(form, "AutoPosition2NumericUpDown").Value = 170;
                var seen = Ui.Dialogs(() => Ui.Find<Button>(form, "AutoSingleButton").PerformClick());
                Assert.Equal(new[] { "prepare move error: Target outside the axis limits" }, seen);
                Ui.Find<CheckBox>(form, "DisbaleLimitsCheckBox").Checked = true;
                Ui.Find<Button>(form, "AutoSingleButton").PerformClick();
                TickUntil(form, () => Idle(form));
                Assert.Equal("170.0000", Text(form, "PositionTextBox"));
                // With limits back on and X at 170, beyond its plus limit, a minus jog is still
                // allowed and ends between 162 and 169, so an axis outside its range can come
                // back.
                Ui.Find<CheckBox>(form, "DisbaleLimitsCheckBox").Checked = false;
                Ui.Find<NumericUpDown>(form, "ManualSpeedNumericUpDown").Value = 50;
                Assert.InRange(Hold(form, "OnManualMinusMouseDown", "OnMaualMinusMouseUp"), 162, 169);
            });
        }

        [Fact]
        public void MultiAxisMoveTracesAndAggregates()
        {
            Run(form =>
            {
                // Y's loop must be closed and its box checked before the multi-axis group is
                // shown.
                Ui.Find<Button>(form, "AxisLoopButton1").PerformClick();
                Ui.Find<CheckBox>(form, "AxisCheckBox1").Checked = true;
                Assert.True(Ui.Find<GroupBox>(form, "MultiGroupBox").Visible);
                // X runs 120 to 130 as in single moves, while Y, at 80 from the file, is sent to
                // 170.
                Ui.Find<NumericUpDown>(form, "MultiPosition1_0").Value = 110;
                Ui.Find<NumericUpDown>(form, "MultiPosition2_0").Value = 130;
                Ui.Find<NumericUpDown>(form, "MultiPosition1_1").Value = 200;
                Ui.Find<NumericUpDown>(form, "MultiPosition2_1").Value = 170;
                Ui.Find<Button>(form, "GraphButton").PerformClick();
                Ui.Find<Button>(form, "AutoSingleButton").PerformClick();
                TickUntil(form, () => Idle(form));
                Assert.Equal("170.0000", Text(form, "MultiCurrent_1"));
                var graph = Field<GraphForm>(form, "m_GraphForm");
                Ui.Find<ComboBox>(graph, "AxisComboBox").SelectedIndex = 2;   // All
                // With both axes moving at speed 100, the All trace peaks at √(100² + 100²) ≈
                // 141.421.
                Assert.Equal(100 * Math.Sqrt(2), graph.GetYAxisMax(), 3);
            });
        }

        [Fact]
        public void IoWindowSetsOutputsDriveEnableAndStop()
        {
            Run(form =>
            {
                Ui.Find<Button>(form, "DisplayIOButton").PerformClick();
                // The IO window is created by the button above and reached through the form's
                // private m_IoForm.
                var io = Field<IOForm>(form, "m_IoForm");
                // Setting digital output 3 shows input 3 on after the next tick.
                Ui.Find<Button>(io, "DigitalOutput3").PerformClick();
                Call(form, "OnFormTimerTick");
                Assert.True(Ui.Find<IOButton>(io, "DigitalInput3").GetState());
                // Dropping drive enable 0 opens X's loop, seen on its axis button after a tick.
                Ui.Find<Button>(io, "DriveEnable0").PerformClick();
                Call(form, "OnFormTimerTick");
                Assert.False(Ui.Find<AxisButton>(form, "AxisLoopButton0").GetState());
                Ui.Find<Button>(io, "PicsOutput0").PerformClick();   // STOP
                Call(form, "OnFormTimerTick");
                Assert.Equal("Emergency stop", Ui.Find<Label>(form, "MachineStatusLabel").Text);
            });
        }

        [Fact]
        public void VersionInfoAndClose()
        {
            // Built without Run, so windir is not redirected and no axis file is written; only the
            // version dialog and closing are checked.
            var form = Ui.Show(new AxisTunerForm());
            var seen = Ui.Dialogs(() => Ui.Find<Button>(form, "DriverInfoButton").PerformClick());
            Assert.Equal(new[] { "Version Info: Velbetor controller simulation 1.0 (stand-in)" }, seen);
            // OK closes and disposes the form, after which the controller reports power status 0.
            Ui.Find<Button>(form, "OKButton").PerformClick();
            Assert.True(form.IsDisposed);
            Assert.Equal(0, Velbetor_Get_Power_Status());
        }

        [Fact]
        public void ProbeMoveStopsAtPartSurface()
        {
            Run(form =>
            {
                // With probing on, a move toward 150 stops at 130, where the simulated surface is
                // met, and IO box 3 turns red.
                Ui.Find<CheckBox>(form, "ProbeEnableCheckBox").Checked = true;
                Ui.Find<NumericUpDown>(form, "ProbeSpeedNumericUpDown").Value = 50;
                Ui.Find<NumericUpDown>(form, "AutoPosition2NumericUpDown").Value = 150;
                Ui.Find<Button>(form, "AutoSingleButton").PerformClick();
                TickUntil(form, () => Idle(form));
                Assert.Equal("130.0000", Text(form, "PositionTextBox"));
                Assert.Equal(System.Drawing.Color.Red, Ui.Find<TextBox>(form, "IOTextBox3").BackColor);
            });
        }

        [Fact]
        public void OneWayIncrementalAndProbeCycleStoppedBetweenMoves()
        {
            Run(form =>
            {
                // One-way: the axis first goes down to about 110 and then ends at 130.
                Ui.Find<CheckBox>(form, "AutoOneWayCheckBox").Checked = true;
                Ui.Find<Button>(form, "AutoSingleButton").PerformClick();
                double min = 120;
                // min takes the lowest position seen on each check; the > 0 test only serves to
                // run that update inside the condition.
                TickUntil(form, () => (min = Math.Min(min, double.Parse(Text(form, "PositionTextBox")))) > 0 && Idle(form));
                Assert.InRange(min, 109, 112);
                Assert.Equal("130.0000", Text(form, "PositionTextBox"));
                Ui.Find<CheckBox>(form, "AutoOneWayCheckBox").Checked = false;
                Ui.Find<CheckBox>(form, "AutoIncrementalCheckBox").Checked = true;
                Ui.Find<Button>(form, "AutoSingleButton").PerformClick();
                TickUntil(form, () => Idle(form));
                // An incremental move from 130 ends at 150, 20 further on.
                Assert.Equal("150.0000", Text(form, "PositionTextBox"));
                Ui.Find<CheckBox>(form, "AutoIncrementalCheckBox").Checked = false;
                Ui.Find<CheckBox>(form, "ProbeEnableCheckBox").Checked = true;   // surface midway, at 120
                Ui.Find<NumericUpDown>(form, "ProbeSpeedNumericUpDown").Value = 50;
                Ui.Find<Button>(form, "AutoCycleButton").PerformClick();
                // Waiting for m_bMotionInProgress to clear catches the cycle between two moves,
                // where Stop must still end it; X stays at the surface, 120.
                TickUntil(form, () => !Field<bool>(form, "m_bMotionInProgress"));
                Ui.Find<Button>(form, "AutoStopButton").PerformClick();   // between two moves
                TickUntil(form, () => Idle(form));
                Assert.Equal("120.0000", Text(form, "PositionTextBox"));
            });
        }

        [Fact]
        public void IncrementalProbeMovesGoBackAndForth()
        {
            Run(form =>
            {
                Ui.Find<CheckBox>(form, "ProbeEnableCheckBox").Checked = true;   // surface midway
                Ui.Find<NumericUpDown>(form, "ProbeSpeedNumericUpDown").Value = 50;
                Ui.Find<CheckBox>(form, "AutoIncrementalCheckBox").Checked = true;
                // From 120 the first incremental probe move ends at 130 and the next one comes
                // back to 120.
                foreach (string end in new[] { "130.0000", "120.0000" })
                {
                    Ui.Find<Button>(form, "AutoSingleButton").PerformClick();
                    TickUntil(form, () => Idle(form));
                    Assert.Equal(end, Text(form, "PositionTextBox"));
                }
            });
        }

        [Fact]
        public void GraphPlotsAgainstPositionAndZooms()
        {
            Run(form =>
            {
                Ui.Find<Button>(form, "GraphButton").PerformClick();
                Ui.Find<Button>(form, "AutoSingleButton").PerformClick();
                TickUntil(form, () => Idle(form));
                var graph = Field<GraphForm>(form, "m_GraphForm");
                // Index 1 plots against position, so the range becomes the 120 to 130 travelled.
                Ui.Find<ComboBox>(graph, "Option4ComboBox").SelectedIndex = 1;
                Assert.Equal(120, Field<double>(graph, "m_dPosMin"), 0);
                Assert.Equal(130, Field<double>(graph, "m_dPosMax"), 0);
                // Zoom 5 makes the plot five windows wide; at 20 units a window the whole is 100,
                // and the maximum of 80 is where the last window starts.
                Ui.Find<ComboBox>(graph, "Option4IntervalComboBox").SelectedIndex = 2;   // zoom 5
                Assert.True(Ui.Find<HScrollBar>(graph, "hScrollBar").Enabled);
                Assert.Equal(80, graph.GetScrollMax(), 6);   // 20 scroll units a window, 5 windows
            });
        }

        [Fact]
        public void CalibrationFileIsLoaded()
        {
            // A temporary file with two lines of numbers serves as the calibration file.
            string file = System.IO.Path.GetTempFileName();
            System.IO.File.WriteAllText(file, "0 2.001\n90 2.002\n");
            Run(form =>
            {
                Ui.Find<CheckBox>(form, "ProbeEnableCheckBox").Checked = true;
                // The open-file dialog is handled in place: the single plain ComboBox with
                // DropDown style, its file-name box, gets the path, and Open is pressed.
                Ui.Dialogs(() => Ui.Find<Button>(form, "SelectCalibrationButton").PerformClick(), dialog =>
                {
                    All(dialog).OfType<ComboBox>().Single(c => c.GetType() == typeof(ComboBox) && c.DropDownStyle == ComboBoxStyle.DropDown).Text = file;
                    All(dialog).OfType<Button>().Single(b => b.Text == "Open").PerformClick();
                });
                // The label shows only the file's name, without its folder.
                Assert.Equal(System.IO.Path.GetFileName(file), Ui.Find<Label>(form, "CalibrationFileLabel").Text);
            });
        }
    }
}
