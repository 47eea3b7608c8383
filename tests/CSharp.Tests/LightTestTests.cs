/*
 * Tests LightTest.Main against the light controller registers exposed by Lghtlib. Each UI action
 * is checked by reading a register back through Reg, and some tests write registers directly to
 * mimic the controller. Protected scroll, mouse, key and timer handlers are invoked through
 * reflection instead of real input. The controller's state is shared between tests, so stepper
 * tests take the current position as their starting point instead of assuming one.
 */
using System;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Velbetor;
using Xunit;

namespace Cmm.Tests
{
    public class LightTestTests
    {
        /// <summary>
        /// The second argument is always 0 in these tests.
        /// </summary>
        static int Reg(int r) { return Lghtlib.read_light((short)r, 0); }

        static LightTest.Main Open()
        {
            LightTest.Main form = null;
            // Construction can raise dialogs, so it runs inside Ui.Dialogs, and the form is shown
            // only afterwards.
            Ui.Dialogs(() => form = new LightTest.Main());
            return Ui.Show(form);
        }

        static void Raise(Control c, string method, EventArgs e)
        {
            // The method is looked up on the control's runtime type and invoked with a single
            // argument.
            c.GetType().GetMethod(method, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(c, new object[] { e });
        }

        static void Tick(LightTest.Main form)
        {
            form.GetType().GetMethod("_lightUtilTimer_Tick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, new object[] { null, EventArgs.Empty });
        }

        static void Scroll(ScrollBar bar, int value)
        {
            // Value is set before OnScroll so the handler reads the new position, which is also
            // passed in the event arguments.
            bar.Value = value;
            Raise(bar, "OnScroll", new ScrollEventArgs(ScrollEventType.ThumbPosition, value));
        }

        [Fact]
        public void RingEnablePowerWidthDirectionAreWritten()
        {
            using (var form = Open())
            {
                // Toggling instead of setting raises the change whatever the starting state.
                Ui.Find<CheckBox>(form, "_enableCheckBox").Checked = !Ui.Find<CheckBox>(form, "_enableCheckBox").Checked;
                // The vertical bars use negative values, and the register gets the magnitude: -200
                // is written as 200.
                Scroll(Ui.Find<VScrollBar>(form, "_powerVScrollBar"), -200);
                Scroll(Ui.Find<VScrollBar>(form, "_widthVScrollbar"), -12);
                Scroll(Ui.Find<HScrollBar>(form, "_directionHScrollbar"), 7);
                Assert.Equal(Ui.Find<CheckBox>(form, "_enableCheckBox").Checked ? 1 : 0, Reg(20));
                Assert.Equal(new[] { 200, 12, 7 }, new[] { Reg(21), Reg(23), Reg(25) });
                // The ring control shows its whole Power bar.
                Control power = Ui.Find<VScrollBar>(form, "_powerVScrollBar"), ringGroup = power.Parent;
                // The Power bar has to sit inside its group's client area, and the group inside
                // its parent's.
                Assert.True(ringGroup.ClientRectangle.Contains(power.Bounds) && ringGroup.Parent.ClientRectangle.Contains(ringGroup.Bounds));
                form.Close();
            }
        }

        [Fact]
        public void AuxMasterAndUvAreWritten()
        {
            using (var form = Open())
            {
                Scroll(Ui.Find<VScrollBar>(form, "_aux1PowerVScrollBar"), -90);
                Scroll(Ui.Find<VScrollBar>(form, "_aux2PowerVScrollBar"), -45);
                Ui.Find<CheckBox>(form, "_aux1EnableCheckBox").Checked = true;
                Ui.Find<CheckBox>(form, "_aux2EnableCheckBox").Checked = true;
                Ui.Find<CheckBox>(form, "_022ControlEnableCheckBox").Checked = true;
                Ui.Find<CheckBox>(form, "_026LightControl8UVCheckBox").Checked = true;
                // The text box shows the magnitude of the scrolled value.
                Assert.Equal("90", Ui.Find<TextBox>(form, "_aux1PowerTextBox").Text);
                Assert.Equal(new[] { 90, 45, 1, 1, 1, 1 }, new[] { Reg(31), Reg(41), Reg(30), Reg(40), Reg(10), Reg(12) });
                form.Close();
            }
        }

        [Fact]
        public void RecallRestoresStoredSettings()
        {
            using (var form = Open())
            {
                Scroll(Ui.Find<VScrollBar>(form, "_powerVScrollBar"), -150);
                // Stores 150 in slot 2 before the power is changed to 20.
                Ui.Find<Button>(form, "_022Store2Button").PerformClick();
                Scroll(Ui.Find<VScrollBar>(form, "_powerVScrollBar"), -20);
                // Recalling slot 2 writes 150 back to the register and refreshes the text box.
                Ui.Find<Button>(form, "_002Memory2Button").PerformClick();
                Assert.Equal(150, Reg(21));
                Assert.Equal("150", Ui.Find<TextBox>(form, "_powerTextBox").Text);
                form.Close();
            }
        }

        [Fact]
        public void TimerReadsBackTheController()
        {
            using (var form = Open())
            {
                Lghtlib.write_light(41, 0, 66);
                Lghtlib.write_light(31, 0, 300);   // above the aux maximum: refused, nothing breaks
                // Runs the timer handler twelve times.
                for (int i = 0; i < 12; i++) Tick(form);
                Assert.Equal("66", Ui.Find<TextBox>(form, "_aux2PowerTextBox").Text);
                Assert.True(Ui.Find<CheckBox>(form, "_022ControlReadyCheckbox").Checked);
                // The out-of-range aux value never ends up above 255.
                Assert.True(Reg(31) <= 255);
                form.Close();
            }
        }

        [Fact]
        public void StepperUpdateAndPlus5KMoveToTarget()
        {
            using (var form = Open())
            {
                // Other tests move the stepper, so the test starts from its current position.
                int start = Reg(50);
                Ui.Find<TextBox>(form, "_026StepperControlTargetTextBox").Text = start.ToString();
                Ui.Find<TextBox>(form, "_026StepperControlFeedTextBox").Text = "20000";
                Ui.Find<Button>(form, "_026StepperControlPlus5KButton").PerformClick();
                // The move runs after the click returns, so the test waits before checking.
                Thread.Sleep(400);
                Assert.Equal((start + 5000).ToString(), Ui.Find<TextBox>(form, "_026StepperControlTargetTextBox").Text);
                Assert.Equal(start + 5000, Reg(50));
                Ui.Find<TextBox>(form, "_026StepperControlTargetTextBox").Text = start.ToString();
                Ui.Find<Button>(form, "_026StepperControlUpdateButton").PerformClick();
                Thread.Sleep(400);
                // The position text box changes only on a timer tick.
                Tick(form);
                Assert.Equal(start.ToString(), Ui.Find<TextBox>(form, "_026StepperControlPositionTextBox").Text);
                form.Close();
            }
        }

        [Fact]
        public void JogMovesWhileHeldByMouseOrKey()
        {
            using (var form = Open())
            {
                var plus = Ui.Find<Button>(form, "_026StepperControlJobPosButton");
                var minus = Ui.Find<Button>(form, "_026StepperControlJogNegButton");
                var click = new MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0);
                int p0 = Reg(50);
                // The button is held for 200 ms between mouse down and mouse up.
                Raise(plus, "OnMouseDown", click); Thread.Sleep(200); Raise(plus, "OnMouseUp", click);
                int p1 = Reg(50);
                Thread.Sleep(100);
                // The position rose while held, stays unchanged 100 ms after release, and register
                // 52 reads 0.
                Assert.True(p1 > p0 && Reg(50) == p1 && Reg(52) == 0);
                // Holding Space on the minus button jogs the other way, just like the mouse.
                Raise(minus, "OnKeyDown", new KeyEventArgs(Keys.Space)); Thread.Sleep(200); Raise(minus, "OnKeyUp", new KeyEventArgs(Keys.Space));
                Assert.True(Reg(50) < p1 && Reg(52) == 0);
                form.Close();
            }
        }

        [Fact]
        public void FocusRunStopsAtTheSharpestPositionAndStopCaptureDetaches()
        {
            using (var form = Open())
            {
                Lghtlib.write_light(50, 0, 0);
                Lghtlib.write_light(52, 0, 50000);
                // Moves to 0 with register 52 set to 50000, then waits for the setup to settle.
                Thread.Sleep(300);
                // The focus counter is read before the run, so the test can check that it rises by
                // exactly one.
                int found = Reg(61);
                Ui.Find<TextBox>(form, "_026StepperControlFeedTextBox").Text = "20000";
                Ui.Find<Button>(form, "_026FocusControlFocusPositiveButton").PerformClick();
                Assert.NotEqual(0, Reg(60));
                // Waits up to three seconds while register 62 reads 1.
                for (int i = 0; i < 30 && Reg(62) == 1; i++) Thread.Sleep(100);
                Tick(form);
                Assert.Equal("2", Ui.Find<TextBox>(form, "_026FocusControlStateTextBox").Text);
                Assert.Equal((found + 1).ToString(), Ui.Find<TextBox>(form, "_026FocusControlFocusNumTextBox").Text);
                // The run is expected to stop between 11000 and 13000.
                Assert.InRange(Reg(50), 11000, 13000);
                Ui.Find<Button>(form, "_026FocusControlStopCaptureButton").PerformClick();
                // Stop Capture clears register 60, which the run set to a nonzero value.
                Assert.Equal(0, Reg(60));
                form.Close();
            }
        }

        [Fact]
        public void CloseReleasesTheController()
        {
            var form = Open();
            form.Close();
            Assert.True(form.IsDisposed);
            // Closing the form leaves register 11 at 0.
            Assert.Equal(0, Reg(11));
        }
    }
}
