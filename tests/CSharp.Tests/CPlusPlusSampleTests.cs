/*
 * Checks that LightingForm writes the lighting registers through Lghtlib when its scroll bars and
 * enable checkbox change, and that closing it re-enables the button given to its constructor. Each
 * test calls open_light first and reads registers back through Reg.
 */
using System;
using System.Reflection;
using System.Windows.Forms;
using CPlusPlusSample;
using Velbetor;
using Xunit;

namespace Cmm.Tests
{
    public class CPlusPlusSampleTests
    {
        /// <summary>
        /// Reads register r, always passing 0 as the second argument.
        /// </summary>
        static int Reg(int r) { return Lghtlib.read_light((short)r, 0); }

        static void Scroll(ScrollBar bar, int value)
        {
            // Setting Value alone raises no Scroll event, so OnScroll is invoked by reflection to
            // run the form's scroll handler.
            bar.Value = value;
            typeof(ScrollBar).GetMethod("OnScroll", BindingFlags.NonPublic | BindingFlags.Instance)
                .Invoke(bar, new object[] { new ScrollEventArgs(ScrollEventType.ThumbPosition, value) });
        }

        [Fact]
        public void WidthDirectionPowerAreWritten()
        {
            Lghtlib.open_light();
            using (var form = Ui.Show(new LightingForm(new Button())))
            {
                Scroll(Ui.Find<VScrollBar>(form, "WidthVScrollBar"), -9);
                Scroll(Ui.Find<HScrollBar>(form, "DirectionHScrollBar"), 5);
                Scroll(Ui.Find<VScrollBar>(form, "PowerVScrollBar"), -180);
                // The scroll values -9 and -180 are expected as the positive register values 9 and
                // 180. Width goes to register 23, direction to 25 and power to 21.
                Assert.Equal(new[] { 9, 5, 180 }, new[] { Reg(23), Reg(25), Reg(21) });
                Assert.Equal("180", Ui.Find<TextBox>(form, "PowerTextBox").Text);
            }
        }

        [Fact]
        public void EnableSwitchesMasterAndRing()
        {
            Lghtlib.open_light();
            // Register 10 is cleared first, so the 1 read later comes from the checkbox and not
            // from an earlier test.
            Lghtlib.write_light(10, 0, 0);
            using (var form = Ui.Show(new LightingForm(new Button())))
            {
                Ui.Find<CheckBox>(form, "EnableCheckBox").Checked = true;
                Assert.Equal(new[] { 1, 1 }, new[] { Reg(10), Reg(20) });
                Ui.Find<CheckBox>(form, "EnableCheckBox").Checked = false;
                Assert.Equal(new[] { 0, 0 }, new[] { Reg(10), Reg(20) });
            }
        }

        [Fact]
        public void CloseReenablesTheOpenersButton()
        {
            Lghtlib.open_light();
            // The opener starts disabled, so its Enabled state after the click proves that closing
            // the form re-enabled it.
            var opener = new Button { Enabled = false };
            var form = Ui.Show(new LightingForm(opener));
            Ui.Find<Button>(form, "CloseButton").PerformClick();
            Assert.True(opener.Enabled);
            Assert.True(form.IsDisposed);
        }
    }
}
