/*
 * Exercises BelveDorForm and its JalsaliaGraphForm against jalsalia.dll. Three of the dll's
 * exports are imported so tests can close the driver, check whether it is open and read test data
 * directly. Tests show the form, whose load connects and fills the device and axis lists, then
 * click buttons and call the private OnTick by reflection to step a test response into the graph.
 * The last test fills the graph's buffer by hand to check how several axes are combined into one
 * aggregate.
 */
using System;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;
using BelveDor;
using Xunit;

namespace Cmm.Tests
{
    public class BelveDorTests
    {
        [DllImport("jalsalia.dll")] static extern void JalsaliaCloseDriver();
        [DllImport("jalsalia.dll")] static extern bool JalsaliaIsDriverOpen();
        /// <summary>
        /// Takes a raw double buffer, so the caller must pass a pointer to memory holding at least
        /// max values; hence the unsafe test below.
        /// </summary>
        [DllImport("jalsalia.dll")] static extern unsafe int Velbetor_Read_045_Test_Data(int axis, double* buf, int max, int start);

        /// <summary>
        /// Reads a private instance field by name and casts it; a field holding null comes back as
        /// null for a reference type.
        /// </summary>
        static T Field<T>(object o, string name)
        {
            return (T)o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);
        }

        static void Tick(BelveDorForm form)
        {
            typeof(BelveDorForm).GetMethod("OnTick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, new object[] { null, EventArgs.Empty });
        }

        [Fact]
        public void LoadConnectsAndListsDevicesAndAxes()
        {
            using (var form = Ui.Show(new BelveDorForm()))
            {
                // Load has already connected, which is why Connect is disabled while TestAxis is
                // enabled.
                Assert.Equal("2", Ui.Find<TextBox>(form, "NumDevicesTextBox").Text);
                Assert.Equal(2, Ui.Find<ComboBox>(form, "DeviceComboBox").Items.Count);
                Assert.Equal(3, Ui.Find<ComboBox>(form, "AxisIndexComboBox").Items.Count);
                Assert.True(Ui.Find<Button>(form, "TestAxisButton").Enabled);
                Assert.False(Ui.Find<Button>(form, "ConnectButton").Enabled);
                form.Close();
            }
        }

        [Fact]
        public void RefreshRecountsDevices()
        {
            using (var form = Ui.Show(new BelveDorForm()))
            {
                // The device count is set only around the Refresh click and cleared in finally, so
                // other tests still see two devices even if the click throws.
                Environment.SetEnvironmentVariable("JALSALIA_DEVICES", "1");
                try { Ui.Find<Button>(form, "RefreshButton").PerformClick(); }
                finally { Environment.SetEnvironmentVariable("JALSALIA_DEVICES", null); }
                Assert.Equal("1", Ui.Find<TextBox>(form, "NumDevicesTextBox").Text);
                Assert.Single(Ui.Find<ComboBox>(form, "DeviceComboBox").Items);
                form.Close();
            }
        }

        [Fact]
        public unsafe void TestAxisOfChosenAxisIsGraphedUntilComplete()
        {
            using (var form = Ui.Show(new BelveDorForm()))
            {
                // Chooses device index 1 and axis index 2, then starts a test on them.
                Ui.Find<ComboBox>(form, "DeviceComboBox").SelectedIndex = 1;
                Ui.Find<ComboBox>(form, "AxisIndexComboBox").SelectedIndex = 2;
                Ui.Find<Button>(form, "TestAxisButton").PerformClick();
                var status = Ui.Find<TextBox>(form, "StatusTextBox");
                Assert.Equal("Test Started", status.Text);
                // 60000 doubles take 480,000 bytes of stack; the read below asks for at most 30000
                // of them.
                double* buf = stackalloc double[60000];
                // A 60 ms pause gives the driver time to produce response data before the form is
                // first ticked.
                Thread.Sleep(60);
                Assert.Equal(0, Velbetor_Read_045_Test_Data(0, buf, 30000, 0));
                // The response arrives in two ticks: the first receives its 400 points and the
                // second marks the test complete.
                Tick(form);
                Assert.StartsWith("Receiving Test Response Data 400", status.Text);
                Tick(form);
                Assert.Equal("Test Completed", status.Text);
                // Step of 500 mA: the graph's value axis spans the response, which nears 500 mA.
                var graph = Field<JalsaliaGraphForm>(form, "m_GraphForm");
                // With 400 samples indexed 0 to 399, the X axis ends at 399. A 500 mA step whose
                // response approaches 500 should give a Y maximum between 490 and 500.
                Assert.InRange(graph.GetYAxisMax(), 490, 500);
                Assert.Equal(399, graph.GetXAxisMax());
                form.Close();
            }
        }

        [Fact]
        public void TestIsRefusedWhileDriverIsClosed()
        {
            using (var form = Ui.Show(new BelveDorForm()))
            {
                // Once the driver is closed, clicking TestAxis must leave the status box empty,
                // meaning no test was started.
                JalsaliaCloseDriver();
                Ui.Find<Button>(form, "TestAxisButton").PerformClick();
                Assert.Equal("", Ui.Find<TextBox>(form, "StatusTextBox").Text);
                form.Close();
            }
        }

        [Fact]
        public void GraphButtonReopensClosedGraphAndTimerSkipsWithoutIt()
        {
            using (var form = Ui.Show(new BelveDorForm()))
            {
                // Closing the graph must clear the form's reference to it, which is asserted next.
                Field<JalsaliaGraphForm>(form, "m_GraphForm").Close();
                Assert.Null(Field<JalsaliaGraphForm>(form, "m_GraphForm"));
                // A test followed by a tick must run without a graph, and GraphButton must then
                // create a new, visible graph.
                Ui.Find<Button>(form, "TestAxisButton").PerformClick();
                Tick(form);
                Ui.Find<Button>(form, "GraphButton").PerformClick();
                Assert.True(Field<JalsaliaGraphForm>(form, "m_GraphForm").Visible);
                form.Close();
            }
        }

        [Fact]
        public void CloseReleasesDriver()
        {
            // No using block, because CloseButton disposes the form; the driver must then report
            // itself closed.
            var form = Ui.Show(new BelveDorForm());
            Ui.Find<Button>(form, "CloseButton").PerformClick();
            Assert.True(form.IsDisposed);
            Assert.False(JalsaliaIsDriverOpen());
        }

        [Fact]
        public unsafe void AggregateOfSeveralAxesIsRootSumOfSquares()
        {
            // The graph is given a parent form that is never shown.
            using (var form = new BelveDorForm())
            using (var graph = Ui.Show(new JalsaliaGraphForm(form)))
            {
                graph.SetAxisList(2, 0);
                // The buffer is read as rows of 30000 doubles, so index k * 30000 + i is sample i
                // of row k. Rows 1 and 6 are filled and the aggregate is read from row 21.
                double* p = graph.GetBuffer();
                p[1 * 30000] = 3; p[6 * 30000] = 4;
                p[1 * 30000 + 1] = -5; p[6 * 30000 + 1] = 12;
                graph.AddData(2, true, false);
                // Each aggregate sample is the root of the sum of squares: sample 0 gives sqrt(3²
                // + 4²) = 5 and sample 1 gives sqrt(25 + 144) = 13, so squaring removes the minus
                // sign on -5.
                Assert.Equal(5, p[21 * 30000]);
                Assert.Equal(13, p[21 * 30000 + 1]);
            }
        }
    }
}
