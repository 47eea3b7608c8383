using System;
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
        static T Field<T>(object o, string name)
        {
            return (T)o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);
        }

        static void Call(object o, string method, object args = null)
        {
            o.GetType().GetMethod(method, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(o, new object[] { null, args ?? EventArgs.Empty });
        }

        // Runs the 10 ms timer until the condition holds (at most 5 s).
        static void TickUntil(AxisTunerForm form, Func<bool> done)
        {
            for (int i = 0; i < 500 && !done(); i++)
            {
                Call(form, "OnFormTimerTick");
                Thread.Sleep(10);
            }
            Assert.True(done());
        }

        // Starts the tuner (X selected, positions 240 and 260, speed 100), runs the test, closes
        // it (Close disposes the form).
        static void Run(Action<AxisTunerForm> test, bool closeLoop = true)
        {
            var form = Ui.Show(new AxisTunerForm());
            try
            {
                if (closeLoop) Ui.Find<Button>(form, "AxisLoopButton0").PerformClick();
                Ui.Find<NumericUpDown>(form, "AutoPosition1NumericUpDown").Value = 240;
                Ui.Find<NumericUpDown>(form, "AutoPosition2NumericUpDown").Value = 260;
                Ui.Find<NumericUpDown>(form, "AutoSpeedNumericUpDown").Value = 100;
                test(form);
            }
            finally { form.Close(); }
        }

        [Fact]
        public void StartShowsPowerAxesAndInterruptStatistics()
        {
            Run(form =>
            {
                Call(form, "OnFormTimerTick");
                Assert.Equal("Machine on", Ui.Find<Label>(form, "MachineStatusLabel").Text);
                Assert.Equal(new[] { "X", "Y", "Z" }, Ui.Find<ComboBox>(form, "AxisComboBox").Items.Cast<string>());
                Assert.Equal("0", Ui.Find<TextBox>(form, "CollisionsTextBox").Text);
                Assert.Equal("250.0000", Ui.Find<TextBox>(form, "PositionTextBox").Text);
            }, false);
        }

        [Fact]
        public void SingleMoveGoesToOtherPositionWithTrace()
        {
            Run(form =>
            {
                Ui.Find<Button>(form, "GraphButton").PerformClick();
                Ui.Find<Button>(form, "AutoSingleButton").PerformClick();
                Assert.False(Ui.Find<Button>(form, "AutoSingleButton").Enabled);
                var graph = Field<GraphForm>(form, "m_GraphForm");
                TickUntil(form, () => Field<int>(form, "m_nFifoEmptyReads") == -1 && Ui.Find<Button>(form, "AutoSingleButton").Enabled);
                Assert.Equal("260.0000", Ui.Find<TextBox>(form, "PositionTextBox").Text);
                Assert.Equal(100, graph.GetYAxisMax(), 3);
            });
        }
    }
}
