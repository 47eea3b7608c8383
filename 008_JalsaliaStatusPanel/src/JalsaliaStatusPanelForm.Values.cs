/*
 * Builds a grid of read-only name and value boxes with one value column per device axis, then
 * starts the background reader and a timer that copies the reader's latest readings into those
 * boxes. The reader and the timer share the wrapper's native buffers, so each read here happens
 * inside the wrapper's spin lock. Only readings tagged with the selected device are shown. Send
 * writes one property of the current axis to the driver and reports success or failure through
 * SetStatus.
 */
namespace JalsaliaStatusPanel
{
    using System;
    using System.Drawing;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;

    // The form's start, its property and status panels (a column of name and value boxes per
    // axis of the selected device), the 20 ms display of the USB reader's readings and Send.
    public partial class JalsaliaStatusPanelForm
    {
        public JalsaliaStatusPanelForm()
        {
            InitializeComponent();
            // Allocated here, before OnLoad starts the reader and the timer, since OnTick reads
            // all four buffers.
            JalsaliaNativeWrapper.CreateNativeObjects();
            USBThread = new WorkerThread(components);
            int nAxes = JalsaliaNativeWrapper.AxesPerDevice;
            string[] properties = JalsaliaNativeWrapper.PropertyNames, statuses = JalsaliaNativeWrapper.StatusNames;
            m_pPropertyNames = new TextBox[properties.Length];
            // Value boxes are axis-major: index = axis * rowCount + row. With six properties, axis
            // 1's Proportional Gain (row 1) sits at 1 * 6 + 1 = 7.
            m_pPropertyValues = new TextBox[nAxes * properties.Length];
            m_pStatusNames = new TextBox[statuses.Length];
            m_pStatusValues = new TextBox[nAxes * statuses.Length];
            // The designer's name and value boxes are the first row of axis 0; the other rows
            // follow every 26 pixels, with a value column every 200 pixels under each axis label.
            m_pPropertyNames[0] = PropertyNameTextBox;
            // Seeding slot 0 with the designer's boxes makes AddPanelRow reuse them instead of
            // stacking a new box on top. Status slots are not seeded, so every status box is
            // created.
            m_pPropertyValues[0] = PropertyValueTextBox;
            for (int n = 0; n < properties.Length; n++)
                AddPanelRow(m_pPropertyNames, m_pPropertyValues, n, properties[n], PropertyNameTextBox.Top + 26 * n);
            for (int n = 0; n < statuses.Length; n++)
                AddPanelRow(m_pStatusNames, m_pStatusValues, n, statuses[n], StatusGroupBox.Top + 22 + 26 * n);
            foreach (string name in properties)
                PropertyComboBox.Items.Add(name);
            PropertyComboBox.SelectedIndex = 0;
        }

        private void AddPanelRow(TextBox[] names, TextBox[] values, int n, string name, int y)
        {
            int nRows = names.Length;
            for (int nAxis = 0; nAxis < JalsaliaNativeWrapper.AxesPerDevice; nAxis++)
            {
                int index = nAxis * nRows + n;
                // Only empty slots get a new box. Existing ones keep their settings and are just
                // raised above the designer's controls.
                if (values[index] == null)
                {
                    values[index] = new TextBox { ReadOnly = true, TabStop = false, Size = PropertyValueTextBox.Size };
                    values[index].Name = (names == m_pPropertyNames ? "PropertyValue" : "StatusValue") + index;
                    // Each axis shifts its column 200 pixels right, so axis 2 sits at Left + 400.
                    values[index].Location = new Point(PropertyValueTextBox.Left + 200 * nAxis, y);
                    Controls.Add(values[index]);
                }
                values[index].BringToFront();
            }
            if (names[n] == null)
            {
                names[n] = new TextBox { ReadOnly = true, TabStop = false, Size = PropertyNameTextBox.Size };
                names[n].Location = new Point(PropertyNameTextBox.Left, y);
                Controls.Add(names[n]);
            }
            names[n].Text = name;
            names[n].BringToFront();
        }

        private void OnLoad(object sender, EventArgs e)
        {
            // The driver is opened and the device count read before the reader or the timer can
            // run.
            OpenDriverAndGetCount();
            USBThread.Start();
            FormTimer.Enabled = true;
        }

        /// <summary>Shows the reader's latest readings when they are of the selected device.</summary>
        private void OnTick(object sender, EventArgs e)
        {
            JalsaliaNativeWrapper.Lock();
            try
            {
                // The device tag starts at -1, so nothing shows until a reading of the selected
                // device arrives. Returning here still runs the finally block, which releases the
                // lock.
                if (m_nChannelCount == 0 || Marshal.ReadInt32(JalsaliaNativeWrapper.m_pNativeObject4) != m_nSelectedDevice)
                    return;
                BoardStatusTextBox.Text = Marshal.ReadInt32(JalsaliaNativeWrapper.m_pNativeObject1).ToString();
                ShowValues(m_pStatusValues, JalsaliaNativeWrapper.m_pNativeObject2);
                ShowValues(m_pPropertyValues, JalsaliaNativeWrapper.m_pNativeObject3);
            }
            finally
            {
                JalsaliaNativeWrapper.Unlock();
            }
        }

        private static void ShowValues(TextBox[] boxes, IntPtr values)
        {
            double[] read = new double[boxes.Length];
            // Copies exactly boxes.Length doubles, matching the axes-times-names size that
            // CreateNativeObjects allocated.
            Marshal.Copy(values, read, 0, read.Length);
            for (int n = 0; n < boxes.Length; n++)
                boxes[n].Text = read[n].ToString("0.##");
        }

        /// <summary>Sends the chosen property value to the selected axis.</summary>
        private void OnSendUpdate(object sender, EventArgs e)
        {
            // The combo is filled from PropertyNames, so its index is that property's number. This
            // call is not made under the lock.
            int nProperty = PropertyComboBox.SelectedIndex;
            double dValue = (double)ValueNumericUpDown.Value;
            if (JalsaliaNativeWrapper.JalsaliaSetAxisProperty(m_nCurrentAxis, nProperty, dValue))
                SetStatus("Axis" + m_nCurrentAxis + " " + PropertyComboBox.Text + " set to " + dValue);
            else
                SetStatus("Axis" + m_nCurrentAxis + " " + PropertyComboBox.Text + " not set");
        }
    }
}
