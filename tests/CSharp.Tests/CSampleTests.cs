/*
 * Checks CPlusPlusSampleForm against the encoder values read directly with Enclib: the axis list,
 * the count shown after a timer tick, the probe latch, closing the card and a card that cannot be
 * opened. Tick calls the form's private OnTick handler directly instead of waiting for its timer.
 * The tests sleep so that the counts have changed in real time before they are read.
 */
using System;
using System.IO;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using CSample;
using Velbetor;
using Xunit;

namespace Cmm.Tests
{
    public class CSampleTests
    {
        static void Tick(Form form)
        {
            // The handler is found by name as a private instance method, so renaming OnTick breaks
            // the helper.
            form.GetType().GetMethod("OnTick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, new object[] { null, EventArgs.Empty });
        }

        [Fact]
        public void ChosenAxisShowsItsCount()
        {
            using (var form = Ui.Show(new CPlusPlusSampleForm()))
            {
                var axis = Ui.Find<ComboBox>(form, "AxisComboBox");
                Assert.Equal(new[] { "0", "1", "2" }, new[] { axis.Items[0], axis.Items[1], axis.Items[2] });
                // The sleep gives axis 2's count time to move well away from zero before the form
                // reads it.
                Thread.Sleep(300);
                axis.SelectedIndex = 2;
                Tick(form);
                int shown = int.Parse(Ui.Find<TextBox>(form, "CountTextBox").Text);
                // The live count is read after the form showed its value, so it may be up to 2000
                // ahead but never behind.
                Assert.InRange(Enclib.read_encoder(Enclib.COMMANDS.CHC_POSITION, 2) - shown, 0, 2000);
                Assert.InRange(shown, 20000, 150000);
            }
        }

        [Fact]
        public void ProbeEnableLatchesTheProbeCount()
        {
            using (var form = Ui.Show(new CPlusPlusSampleForm()))
            {
                Ui.Find<CheckBox>(form, "ProbeEnableCheckBox").Checked = true;
                // Checking the box sets the probe mode for axis 0 to 1 at once, with no tick
                // needed.
                Assert.Equal(1, Enclib.read_encoder(Enclib.COMMANDS.IDX_PRB_MODE, 0));
                Thread.Sleep(700);
                Tick(form);
                // After 700 ms the latched probe count is expected between 25000 and 25100.
                Assert.InRange(int.Parse(Ui.Find<TextBox>(form, "ProbeTextBox").Text), 25000, 25100);
            }
        }

        [Fact]
        public unsafe void CloseClosesTheCardAndFreesTheArrays()
        {
            var form = Ui.Show(new CPlusPlusSampleForm());
            Ui.Find<Button>(form, "CloseButton").PerformClick();
            // NUM_AXES reads 0 once the card is closed.
            Assert.Equal(0, Enclib.read_encoder(Enclib.COMMANDS.NUM_AXES, 0));
            foreach (string name in new[] { "m_lCount", "m_lProbe" })
                Assert.True(Pointer.Unbox(typeof(CPlusPlusSampleForm).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(form)) == null);
        }

        [Fact]
        public void MissingCardIsReported()
        {
            string windir = Environment.GetEnvironmentVariable("windir");
            // Pointing windir at the temp folder makes opening the card fail. The old value is
            // restored in finally because environment variables are shared by the whole process.
            Environment.SetEnvironmentVariable("windir", Path.GetTempPath());
            try
            {
                CPlusPlusSampleForm form = null;
                // The texts shown in dialogs while the form opens are gathered in seen.
                var seen = Ui.Dialogs(() => form = Ui.Show(new CPlusPlusSampleForm()));
                Assert.Contains(seen, s => s.Contains("Unable to open the encoder card"));
                // When the card cannot be opened the axis list stays empty, and the form is still
                // disposed by hand.
                Assert.Empty(Ui.Find<ComboBox>(form, "AxisComboBox").Items);
                form.Dispose();
            }
            finally { Environment.SetEnvironmentVariable("windir", windir); }
        }
    }
}
