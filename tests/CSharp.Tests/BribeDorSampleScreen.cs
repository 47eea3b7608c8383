using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using BribeDorServer;

namespace Cmm.Tests
{
    /// <summary>
    /// The sample screen that 012 and 013 share (same control names), on the controller stand-in
    /// (stubs/ole32 + stubs/BribeDorServer): the form, its simulated machine, and the user's steps.
    /// </summary>
    public abstract class BribeDorSampleScreen<TForm> : IDisposable where TForm : Form
    {
        protected readonly TForm form;
        protected readonly Machine sim;
        readonly MethodInfo tick;

        protected BribeDorSampleScreen(Func<TForm> create, string tickHandler)
        {
            // ole32's CoCreateInstance loads the server from here: the copy this test has loaded.
            Environment.SetEnvironmentVariable("BRIBEDOR_SERVER", typeof(Registry).Assembly.Location);
            form = Ui.Show(create());
            sim = Registry.Controllers.Last().Machine;
            tick = typeof(TForm).GetMethod(tickHandler, BindingFlags.NonPublic | BindingFlags.Instance);
        }

        public void Dispose() { if (!form.IsDisposed) form.Close(); form.Dispose(); }

        protected T Get<T>(string name) where T : Control => Ui.Find<T>(form, name);
        protected string Status => Get<TextBox>("StatusTextBox").Text;
        protected void Click(string button) => Get<Button>(button).PerformClick();
        protected void Set(string upDown, decimal value) => Get<NumericUpDown>(upDown).Value = value;

        /// <summary>Runs the machine for some seconds, then lets the form's timer poll it.</summary>
        protected void Run(double seconds = 60)
        {
            sim.Advance(seconds);
            for (int i = 0; i < 8; i++) tick.Invoke(form, new object[] { null, EventArgs.Empty });
        }

        protected void Datum()
        {
            Get<CheckBox>("EnableAxesCheckBox").Checked = true;
            Click("DatumButton");
            Run();
        }

        protected void MoveTo(decimal x, decimal y, decimal z, int probeMode = 0)
        {
            Get<ComboBox>("ProbeModeComboBox").SelectedIndex = probeMode;
            Set("TargetXNumericUpDown", x); Set("TargetYNumericUpDown", y); Set("TargetZNumericUpDown", z);
            Click("LinearButton");
            Run();
        }
    }
}
