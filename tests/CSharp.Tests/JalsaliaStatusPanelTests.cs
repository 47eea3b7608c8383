/*
 * Tests JalsaliaStatusPanelForm together with the static state of JalsaliaNativeWrapper: the
 * device count, properties sent to an axis, a reader that copies the chosen device's data into
 * native memory, and the driver's lifetime. Tests read the wrapper's static fields directly, so
 * each one closes its form to leave the driver for the next test. The JALSALIA_DEVICES variable
 * changes the count that a refresh reports.
 */
using System;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;
using JalsaliaStatusPanel;
using Xunit;

namespace Cmm.Tests
{
    public class JalsaliaStatusPanelTests
    {
        // Waits for the USB reader to read the device, then runs the form's 20 ms tick.
        static void TickAfterRead(JalsaliaStatusPanelForm form, int device)
        {
            // Polls up to 100 times at 10 ms, about one second, until the int at m_pNativeObject4
            // equals the requested device.
            for (int i = 0; i < 100 && Marshal.ReadInt32(JalsaliaNativeWrapper.m_pNativeObject4) != device; i++) Thread.Sleep(10);
            Thread.Sleep(30);
            // OnTick takes a sender and EventArgs, so the call passes null as the sender.
            typeof(JalsaliaStatusPanelForm).GetMethod("OnTick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, new object[] { null, EventArgs.Empty });
        }

        /// <summary>
        /// The property and value must both be set before the click, because Send reads them when
        /// it runs.
        /// </summary>
        static void Send(Form form, int property, int value)
        {
            Ui.Find<ComboBox>(form, "PropertyComboBox").SelectedIndex = property;
            Ui.Find<NumericUpDown>(form, "ValueNumericUpDown").Value = value;
            Ui.Find<Button>(form, "SendButton").PerformClick();
        }

        [Fact]
        public void ConnectAndRefreshCountDevices()
        {
            using (var form = Ui.Show(new JalsaliaStatusPanelForm()))
            {
                // Two devices are found when the variable is unset.
                Assert.Equal("2", Ui.Find<TextBox>(form, "NumDevicesTextBox").Text);
                Environment.SetEnvironmentVariable("JALSALIA_DEVICES", "3");
                try { Ui.Find<Button>(form, "RefreshButton").PerformClick(); }
                finally { Environment.SetEnvironmentVariable("JALSALIA_DEVICES", null); }
                Assert.Equal("3", Ui.Find<TextBox>(form, "NumDevicesTextBox").Text);
                // The device list gets one entry per counted device.
                Assert.Equal(3, Ui.Find<ComboBox>(form, "DeviceComboBox").Items.Count);
                Assert.True(Ui.Find<Button>(form, "SendButton").Enabled);
                form.Close();
            }
        }

        [Fact]
        public void SentPropertiesShowInLivePanelsOfChosenAxis()
        {
            using (var form = Ui.Show(new JalsaliaStatusPanelForm()))
            {
                Ui.Find<ComboBox>(form, "AxisIndexComboBox").SelectedIndex = 2;
                Send(form, 4, 200);
                // The status line names the axis chosen before sending, here Axis2, along with the
                // property and the value.
                Assert.Equal("Axis2 Demand Current (mA) set to 200", Ui.Find<TextBox>(form, "StatusTextBox").Text);
                Send(form, 5, 1);
                TickAfterRead(form, 0);
                Assert.Equal("3", Ui.Find<TextBox>(form, "BoardStatusTextBox").Text);
                Assert.Equal("200", Ui.Find<TextBox>(form, "PropertyValue16").Text);
                // The 200 sent to axis 2 appears in both the property and the status panels after
                // one tick.
                Assert.Equal("200", Ui.Find<TextBox>(form, "StatusValue8").Text);
                form.Close();
            }
        }

        [Fact]
        public void ChosenDeviceIsHandedToReader()
        {
            using (var form = Ui.Show(new JalsaliaStatusPanelForm()))
            {
                Send(form, 0, 700);
                Ui.Find<ComboBox>(form, "DeviceComboBox").SelectedIndex = 1;
                // Choosing a device updates the wrapper's static field right away, before any
                // tick.
                Assert.Equal(1, JalsaliaNativeWrapper.m_nSelectedDevice);
                TickAfterRead(form, 1);
                // The shown 1000 comes from device 1, not the 700 sent before the switch.
                Assert.Equal("1000", Ui.Find<TextBox>(form, "PropertyValueTextBox").Text);
                form.Close();
            }
        }

        [Fact]
        public void SendIsRefusedWhileDriverIsClosed()
        {
            using (var form = Ui.Show(new JalsaliaStatusPanelForm()))
            {
                // The driver is closed behind the form's back, so the form still offers Send.
                JalsaliaNativeWrapper.JalsaliaCloseDriver();
                Send(form, 0, 10);
                Assert.EndsWith("not set", Ui.Find<TextBox>(form, "StatusTextBox").Text);
                form.Close();
            }
        }

        [Fact]
        public void CloseStopsReaderAndReleasesDriver()
        {
            var form = Ui.Show(new JalsaliaStatusPanelForm());
            Ui.Find<Button>(form, "CloseButton").PerformClick();
            Assert.True(form.IsDisposed);
            Assert.False(JalsaliaNativeWrapper.JalsaliaIsDriverOpen());
            // Closing also clears this native pointer.
            Assert.Equal(IntPtr.Zero, JalsaliaNativeWrapper.m_pNativeObject2);
        }
    }
}
