/*
 * A Windows Forms window that opens a motion driver through Module1 and lists its devices with
 * three axes each. It runs a current-and-duration test on one axis, then polls for the response
 * samples and passes them to a graph window. OpenDriverAndGetCount and CloseDriver change the
 * device and channel counts, and UpdateUI turns on or rebuilds the controls from those counts. The
 * device and axis combo boxes keep m_nCurrentAxis up to date, and OnTestAxis starts FormTimer.
 * OnTick then reads into the graph's buffer until the driver's total sample count is reached.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using BelveDor;
using System.Runtime.InteropServices;

namespace BelveDor
{
    public class BelveDorForm : System.Windows.Forms.Form
    {
        Button CloseButton;
        ComboBox DeviceComboBox;
        TextBox DeviceTextBox;
        Button ConnectButton;
        Button RefreshButton;
        ComboBox AxisIndexComboBox;
        TextBox AxisIndexTextBox;
        Button TestAxisButton;
        TextBox DurationTextBox;
        NumericUpDown DurationNumericUpDown;
        TextBox CurrentTextBox;
        NumericUpDown CurrentNumericUpDown;
        System.Windows.Forms.Timer FormTimer;
        JalsaliaGraphForm m_GraphForm;
        Button GraphButton;
        private System.ComponentModel.IContainer components = null;
        private static unsafe SizeF* currentScaleFactor;
        /// <summary>
        /// Set to the time a test starts successfully; OnTick subtracts it from the current time on
        /// each tick.
        /// </summary>
        DateTime m_MotionEndTime;
        int m_lDuration;
        int m_nDeviceCount;
        int m_nChannelCount;
        /// <summary>
        /// Selected indices from the combo boxes, and the flat axis number built from them by
        /// SetCurrentAxis for driver calls.
        /// </summary>
        int m_nSelectedDevice;
        int m_nSelectedAxis;
        int m_nCurrentAxis;
        private System.Windows.Forms.Label NumDevicesLabel;
        private System.Windows.Forms.TextBox NumDevicesTextBox;
        private System.Windows.Forms.Label StatusLabel;
        private System.Windows.Forms.TextBox StatusTextBox;
        private System.Windows.Forms.ComboBox TestNumComboBox;
        private System.Windows.Forms.TextBox TestTextBox;

        /// <summary>
        /// If InitializeComponent throws, the finally block disposes the partly built form before
        /// the exception leaves the constructor.
        /// </summary>
        public BelveDorForm()
        {
            bool constructed = false;
            try
            {
                InitializeComponent();
                m_nDeviceCount = 0;
                m_nChannelCount = 0;
                m_nSelectedDevice = 0;
                m_nSelectedAxis = 0;
                m_nCurrentAxis = 0;
                m_GraphForm = null;
                m_lDuration = 0;
                constructed = true;
            }
            finally
            {
                if (!constructed)
                {
                    base.Dispose(true);
                }
            }
        }

        /// <summary>
        /// The base Dispose runs in a finally block, so it runs even if disposing the container
        /// throws; the container owns FormTimer.
        /// </summary>
        protected override void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
        {
            if (disposing)
            {
                try
                {
                    if (components != null)
                    {
                        components.Dispose();
                    }
                }
                finally
                {
                    base.Dispose(true);
                }
            }
            else
            {
                base.Dispose(false);
            }
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.CloseButton = new System.Windows.Forms.Button();
            this.DeviceComboBox = new System.Windows.Forms.ComboBox();
            this.DeviceTextBox = new System.Windows.Forms.TextBox();
            this.ConnectButton = new System.Windows.Forms.Button();
            this.RefreshButton = new System.Windows.Forms.Button();
            this.AxisIndexComboBox = new System.Windows.Forms.ComboBox();
            this.AxisIndexTextBox = new System.Windows.Forms.TextBox();
            this.TestAxisButton = new System.Windows.Forms.Button();
            this.DurationTextBox = new System.Windows.Forms.TextBox();
            this.DurationNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.CurrentTextBox = new System.Windows.Forms.TextBox();
            this.CurrentNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.FormTimer = new System.Windows.Forms.Timer(this.components);
            this.GraphButton = new System.Windows.Forms.Button();
            this.NumDevicesLabel = new System.Windows.Forms.Label();
            this.NumDevicesTextBox = new System.Windows.Forms.TextBox();
            this.StatusLabel = new System.Windows.Forms.Label();
            this.StatusTextBox = new System.Windows.Forms.TextBox();
            this.TestNumComboBox = new System.Windows.Forms.ComboBox();
            this.TestTextBox = new System.Windows.Forms.TextBox();
            ((System.ComponentModel.ISupportInitialize)(this.DurationNumericUpDown)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.CurrentNumericUpDown)).BeginInit();
            this.SuspendLayout();
            // 
            // CloseButton
            // 
            this.CloseButton.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.CloseButton.Location = new System.Drawing.Point(539, 118);
            this.CloseButton.Name = "CloseButton";
            this.CloseButton.Size = new System.Drawing.Size(75, 23);
            this.CloseButton.TabIndex = 9;
            this.CloseButton.Text = "Close";
            this.CloseButton.UseVisualStyleBackColor = true;
            this.CloseButton.Click += new System.EventHandler(this.OnClose);
            // 
            // DeviceComboBox
            // 
            this.DeviceComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.DeviceComboBox.Enabled = false;
            this.DeviceComboBox.FormattingEnabled = true;
            this.DeviceComboBox.Location = new System.Drawing.Point(83, 21);
            this.DeviceComboBox.Name = "DeviceComboBox";
            this.DeviceComboBox.Size = new System.Drawing.Size(92, 21);
            this.DeviceComboBox.TabIndex = 1;
            this.DeviceComboBox.SelectedIndexChanged += new System.EventHandler(this.OnDeviceIndexChanged);
            // 
            // DeviceTextBox
            // 
            this.DeviceTextBox.Location = new System.Drawing.Point(12, 21);
            this.DeviceTextBox.Name = "DeviceTextBox";
            this.DeviceTextBox.ReadOnly = true;
            this.DeviceTextBox.Size = new System.Drawing.Size(62, 20);
            this.DeviceTextBox.TabIndex = 2;
            this.DeviceTextBox.TabStop = false;
            this.DeviceTextBox.Text = "Device";
            // 
            // ConnectButton
            // 
            this.ConnectButton.Location = new System.Drawing.Point(539, 51);
            this.ConnectButton.Name = "ConnectButton";
            this.ConnectButton.Size = new System.Drawing.Size(75, 23);
            this.ConnectButton.TabIndex = 7;
            this.ConnectButton.Text = "Connect";
            this.ConnectButton.UseVisualStyleBackColor = true;
            this.ConnectButton.Click += new System.EventHandler(this.OnConnect);
            // 
            // RefreshButton
            // 
            this.RefreshButton.Enabled = false;
            this.RefreshButton.Location = new System.Drawing.Point(539, 85);
            this.RefreshButton.Name = "RefreshButton";
            this.RefreshButton.Size = new System.Drawing.Size(75, 23);
            this.RefreshButton.TabIndex = 8;
            this.RefreshButton.Text = "Refresh";
            this.RefreshButton.UseVisualStyleBackColor = true;
            this.RefreshButton.Click += new System.EventHandler(this.OnRefresh);
            // 
            // AxisIndexComboBox
            // 
            this.AxisIndexComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.AxisIndexComboBox.Enabled = false;
            this.AxisIndexComboBox.FormattingEnabled = true;
            this.AxisIndexComboBox.Location = new System.Drawing.Point(286, 21);
            this.AxisIndexComboBox.Name = "AxisIndexComboBox";
            this.AxisIndexComboBox.Size = new System.Drawing.Size(74, 21);
            this.AxisIndexComboBox.TabIndex = 2;
            this.AxisIndexComboBox.SelectedIndexChanged += new System.EventHandler(this.OnAxisChanged);
            // 
            // AxisIndexTextBox
            // 
            this.AxisIndexTextBox.Location = new System.Drawing.Point(191, 21);
            this.AxisIndexTextBox.Name = "AxisIndexTextBox";
            this.AxisIndexTextBox.ReadOnly = true;
            this.AxisIndexTextBox.Size = new System.Drawing.Size(76, 20);
            this.AxisIndexTextBox.TabIndex = 6;
            this.AxisIndexTextBox.TabStop = false;
            this.AxisIndexTextBox.Text = "Axis Index";
            // 
            // TestAxisButton
            // 
            this.TestAxisButton.Enabled = false;
            this.TestAxisButton.Location = new System.Drawing.Point(12, 69);
            this.TestAxisButton.Name = "TestAxisButton";
            this.TestAxisButton.Size = new System.Drawing.Size(75, 23);
            this.TestAxisButton.TabIndex = 3;
            this.TestAxisButton.Text = "Test Axis";
            this.TestAxisButton.UseVisualStyleBackColor = true;
            this.TestAxisButton.Click += new System.EventHandler(this.OnTestAxis);
            // 
            // DurationTextBox
            // 
            this.DurationTextBox.Location = new System.Drawing.Point(212, 71);
            this.DurationTextBox.Name = "DurationTextBox";
            this.DurationTextBox.ReadOnly = true;
            this.DurationTextBox.Size = new System.Drawing.Size(73, 20);
            this.DurationTextBox.TabIndex = 8;
            this.DurationTextBox.TabStop = false;
            this.DurationTextBox.Text = "Duration (ms)";
            // 
            // DurationNumericUpDown
            // 
            this.DurationNumericUpDown.Enabled = false;
            this.DurationNumericUpDown.Location = new System.Drawing.Point(292, 72);
            this.DurationNumericUpDown.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.DurationNumericUpDown.Name = "DurationNumericUpDown";
            this.DurationNumericUpDown.Size = new System.Drawing.Size(62, 20);
            this.DurationNumericUpDown.TabIndex = 4;
            this.DurationNumericUpDown.Value = new decimal(new int[] {
            40,
            0,
            0,
            0});
            // 
            // CurrentTextBox
            // 
            this.CurrentTextBox.Location = new System.Drawing.Point(360, 71);
            this.CurrentTextBox.Name = "CurrentTextBox";
            this.CurrentTextBox.ReadOnly = true;
            this.CurrentTextBox.Size = new System.Drawing.Size(74, 20);
            this.CurrentTextBox.TabIndex = 10;
            this.CurrentTextBox.TabStop = false;
            this.CurrentTextBox.Text = "Current (ma)";
            // 
            // CurrentNumericUpDown
            // 
            this.CurrentNumericUpDown.Enabled = false;
            this.CurrentNumericUpDown.Location = new System.Drawing.Point(439, 72);
            this.CurrentNumericUpDown.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.CurrentNumericUpDown.Minimum = new decimal(new int[] {
            1000,
            0,
            0,
            -2147483648});
            this.CurrentNumericUpDown.Name = "CurrentNumericUpDown";
            this.CurrentNumericUpDown.Size = new System.Drawing.Size(75, 20);
            this.CurrentNumericUpDown.TabIndex = 5;
            this.CurrentNumericUpDown.Value = new decimal(new int[] {
            500,
            0,
            0,
            0});
            // 
            // FormTimer
            // 
            this.FormTimer.Interval = 1;
            this.FormTimer.Tick += new System.EventHandler(this.OnTick);
            // 
            // GraphButton
            // 
            this.GraphButton.Location = new System.Drawing.Point(539, 19);
            this.GraphButton.Name = "GraphButton";
            this.GraphButton.Size = new System.Drawing.Size(75, 23);
            this.GraphButton.TabIndex = 6;
            this.GraphButton.Text = "Graph";
            this.GraphButton.UseVisualStyleBackColor = true;
            this.GraphButton.Click += new System.EventHandler(this.OnGraphButton);
            // 
            // NumDevicesLabel
            // 
            this.NumDevicesLabel.AutoSize = true;
            this.NumDevicesLabel.Location = new System.Drawing.Point(376, 24);
            this.NumDevicesLabel.Name = "NumDevicesLabel";
            this.NumDevicesLabel.Size = new System.Drawing.Size(71, 13);
            this.NumDevicesLabel.TabIndex = 13;
            this.NumDevicesLabel.Text = "Num Devices";
            // 
            // NumDevicesTextBox
            // 
            this.NumDevicesTextBox.Location = new System.Drawing.Point(453, 21);
            this.NumDevicesTextBox.Name = "NumDevicesTextBox";
            this.NumDevicesTextBox.ReadOnly = true;
            this.NumDevicesTextBox.Size = new System.Drawing.Size(31, 20);
            this.NumDevicesTextBox.TabIndex = 14;
            this.NumDevicesTextBox.TabStop = false;
            // 
            // StatusLabel
            // 
            this.StatusLabel.AutoSize = true;
            this.StatusLabel.Location = new System.Drawing.Point(12, 123);
            this.StatusLabel.Name = "StatusLabel";
            this.StatusLabel.Size = new System.Drawing.Size(37, 13);
            this.StatusLabel.TabIndex = 15;
            this.StatusLabel.Text = "Status";
            // 
            // StatusTextBox
            // 
            this.StatusTextBox.Location = new System.Drawing.Point(55, 120);
            this.StatusTextBox.Name = "StatusTextBox";
            this.StatusTextBox.ReadOnly = true;
            this.StatusTextBox.Size = new System.Drawing.Size(457, 20);
            this.StatusTextBox.TabIndex = 16;
            this.StatusTextBox.TabStop = false;
            // 
            // TestNumComboBox
            // 
            this.TestNumComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.TestNumComboBox.Enabled = false;
            this.TestNumComboBox.FormattingEnabled = true;
            this.TestNumComboBox.Location = new System.Drawing.Point(144, 70);
            this.TestNumComboBox.Name = "TestNumComboBox";
            this.TestNumComboBox.Size = new System.Drawing.Size(59, 21);
            this.TestNumComboBox.TabIndex = 17;
            // 
            // TestTextBox
            // 
            this.TestTextBox.Location = new System.Drawing.Point(98, 71);
            this.TestTextBox.Name = "TestTextBox";
            this.TestTextBox.ReadOnly = true;
            this.TestTextBox.Size = new System.Drawing.Size(34, 20);
            this.TestTextBox.TabIndex = 18;
            this.TestTextBox.Text = "Test";
            // 
            // BelveDorForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(642, 167);
            this.Controls.Add(this.TestTextBox);
            this.Controls.Add(this.TestNumComboBox);
            this.Controls.Add(this.StatusTextBox);
            this.Controls.Add(this.StatusLabel);
            this.Controls.Add(this.NumDevicesTextBox);
            this.Controls.Add(this.NumDevicesLabel);
            this.Controls.Add(this.GraphButton);
            this.Controls.Add(this.CurrentNumericUpDown);
            this.Controls.Add(this.CurrentTextBox);
            this.Controls.Add(this.DurationNumericUpDown);
            this.Controls.Add(this.DurationTextBox);
            this.Controls.Add(this.TestAxisButton);
            this.Controls.Add(this.AxisIndexTextBox);
            this.Controls.Add(this.AxisIndexComboBox);
            this.Controls.Add(this.RefreshButton);
            this.Controls.Add(this.ConnectButton);
            this.Controls.Add(this.DeviceTextBox);
            this.Controls.Add(this.DeviceComboBox);
            this.Controls.Add(this.CloseButton);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.Name = "BelveDorForm";
            this.Text = "Velbetor 045 Utility";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.OnClosing);
            this.Load += new System.EventHandler(this.OnLoad);
            ((System.ComponentModel.ISupportInitialize)(this.DurationNumericUpDown)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.CurrentNumericUpDown)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// Clearing the reference makes OnGraphButton create a new graph window and makes OnTick
        /// skip reading data.
        /// </summary>
        public void OnGraphClosed()
        {
            m_GraphForm = null;
        }

        public unsafe SizeF* GetScaleFactor()
        {
            return currentScaleFactor;
        }

        private void OnClose(Object sender, EventArgs e)
        {
            this.Close();
        }

        private void OnDeviceIndexChanged(Object sender, EventArgs e)
        {
            m_nSelectedDevice = DeviceComboBox.SelectedIndex;
            SetCurrentAxis();
        }

        /// <summary>
        /// The Test combo gets entries 0 to 5, and its selected index goes to JalsaliaTestAxis as
        /// the algorithm number.
        /// </summary>
        private void OnLoad(Object sender, EventArgs e)
        {
            OpenDriverAndGetCount();
            m_GraphForm = new JalsaliaGraphForm(this);
            m_GraphForm.Show();

            for (int index = 0; index < 6; ++index)
            {
                TestNumComboBox.Items.Add(index.ToString());
            }
            TestNumComboBox.SelectedIndex = 0;
        }

        /// <summary>
        /// The timer is stopped first so no tick reads into the graph or the driver after they are
        /// closed.
        /// </summary>
        private void OnClosing(Object sender, FormClosingEventArgs e)
        {
            FormTimer.Enabled = false;
            if (m_GraphForm != null)
            {
                m_GraphForm.Close();
            }
            CloseDriver();
        }

        private void OnConnect(Object sender, EventArgs e)
        {
            OpenDriverAndGetCount();
        }

        /// <summary>
        /// A close must come first, because OpenDriverAndGetCount does nothing while the driver is
        /// already open; the reopen then rebuilds the device and axis lists.
        /// </summary>
        private void OnRefresh(Object sender, EventArgs e)
        {
            CloseDriver();
            OpenDriverAndGetCount();
        }

        /// <summary>
        /// Does nothing if the driver is not open. Otherwise it zeroes the counts, and UpdateUI
        /// then disables the test controls and enables Connect.
        /// </summary>
        private void CloseDriver()
        {
            if (Module1.JalsaliaIsDriverOpen())
            {
                Module1.JalsaliaCloseDriver();
                m_nDeviceCount = 0;
                int num = 0;
                NumDevicesTextBox.Text = num.ToString();
                m_nChannelCount = 0;
                UpdateUI();
            }
        }

        /// <summary>
        /// Each device has three channels, so two devices give six channels. The UI is rebuilt only
        /// when there is at least one channel. If the open fails, the count box shows the device
        /// count left from before.
        /// </summary>
        private void OpenDriverAndGetCount()
        {
            if (Module1.JalsaliaIsDriverOpen() == false)
            {
                if (Module1.JalsaliaOpenDriver() != false)
                {
                    int nCount;
                    int deviceCount = Module1.JalsaliaGetDeviceCount();
                    m_nDeviceCount = deviceCount;
                    nCount = m_nDeviceCount * 3;
                    m_nChannelCount = nCount;
                    if (nCount > 0)
                    {
                        UpdateUI();
                    }
                }
                int num = m_nDeviceCount;
                NumDevicesTextBox.Text = num.ToString();
            }
        }

        private void SetStatus(string StatusText)
        {
            StatusTextBox.Text = StatusText;
        }

        /// <summary>
        /// Nonzero channels clear and refill both lists and enable the test controls. Zero channels
        /// disable the controls but leave the existing list entries.
        /// </summary>
        private void UpdateUI()
        {
        
            if (m_nChannelCount != 0)
            {
                DeviceComboBox.Items.Clear();
                DeviceComboBox.Enabled = true;
                AxisIndexComboBox.Items.Clear();
                AxisIndexComboBox.Enabled = true;
                int nCount;
                int index = 0;
                if (0 < m_nDeviceCount)
                {
                    do
                    {
                        int num = index;
                        DeviceComboBox.Items.Add("Device" + num.ToString());
                        index = index + 1;
                    }
                    while (index < m_nDeviceCount);
                }
                nCount = 0;
                do
                {
                    int num = nCount;
                    AxisIndexComboBox.Items.Add("Axis" + num.ToString());
                    nCount = nCount + 1;
                }
                while (nCount < 3);
                // Setting SelectedIndex raises OnDeviceIndexChanged and OnAxisChanged, which reset
                // the selection to device 0, axis 0 and recompute m_nCurrentAxis.
                DeviceComboBox.SelectedIndex = 0;
                AxisIndexComboBox.SelectedIndex = 0;
                ConnectButton.Enabled = false;
                RefreshButton.Enabled = true;
                TestAxisButton.Enabled = true;
                DurationNumericUpDown.Enabled = true;
                CurrentNumericUpDown.Enabled = true;
                TestNumComboBox.Enabled = true;
            }
            else
            {
                DeviceComboBox.Enabled = false;
                AxisIndexComboBox.Enabled = false;
                ConnectButton.Enabled = true;
                TestAxisButton.Enabled = false;
                DurationNumericUpDown.Enabled = false;
                CurrentNumericUpDown.Enabled = false;
                TestNumComboBox.Enabled = false;
            }
        }

        private void OnAxisChanged(Object sender, EventArgs e)
        {
            m_nSelectedAxis = AxisIndexComboBox.SelectedIndex;
            SetCurrentAxis();
        }

        /// <summary>
        /// Device 1 with axis 2 gives 1 * 3 + 2 = 5.
        /// </summary>
        private void SetCurrentAxis()
        {
            m_nCurrentAxis = m_nSelectedDevice * 3 + m_nSelectedAxis;
        }

        /// <summary>
        /// Reads the current and duration from the controls and starts the test on the driver. Only
        /// on success does it reset the graph to this one axis and start polling.
        /// </summary>
        private void OnTestAxis(Object sender, EventArgs e)
        {
            int nAxis = m_nCurrentAxis;
            int milliAmps = 0;
            int nDuration = 0;
            DateTime dateTime;
            int nAlgorithm = TestNumComboBox.SelectedIndex;
            try
            {
                // The decimal goes through double and then int, which truncates toward zero. If
                // the conversion throws, 100 mA is used instead.
                milliAmps = (Int32)(Double)CurrentNumericUpDown.Value;
            }
            catch (Exception)
            {
                milliAmps = 100;
            }
            try
            {
                nDuration = ((Int32)(Double)DurationNumericUpDown.Value);
            }
            catch (Exception)
            {
                // The fallback duration is 1000 ms, which is the same as the control's maximum.
                nDuration = 1000;
            }
            if (Module1.JalsaliaTestAxis(nAxis, milliAmps, nDuration, nAlgorithm) != false)
            { 
                // The timer starts here, so OnTick begins polling right after the driver accepts
                // the test.
                m_lDuration = nDuration;
                dateTime = DateTime.Now;
                m_MotionEndTime = dateTime;
                FormTimer.Enabled = true;
                if (m_GraphForm != null)
                {
                    m_GraphForm.ResetData();
                    m_GraphForm.SetAxisList(1, nAxis);
                }
                SetStatus("Test Started");
            }
        }

        /// <summary>
        /// Either makes a new graph window if the last one was closed, or restores a minimized one
        /// and brings it to the front.
        /// </summary>
        private void OnGraphButton(Object sender, EventArgs e)
        {
            if (m_GraphForm == null)
            {
                m_GraphForm = new JalsaliaGraphForm(this);
                m_GraphForm.Show();
            }
            else
            {
                if (m_GraphForm.WindowState == FormWindowState.Minimized)
                {
                    m_GraphForm.WindowState = FormWindowState.Normal;
                }
                m_GraphForm.Activate();
            }
        }

        /// <summary>
        /// The timer interval is 1 ms, so this runs as often as the message loop allows. Each tick
        /// either ends the test or fetches the next batch of samples.
        /// </summary>
        private unsafe void OnTick(Object sender, EventArgs e)
        {
            int nCount;
            String summary;
            TimeSpan timeSpan = DateTime.Now.Subtract(m_MotionEndTime);
            // With the graph window closed nothing is read. The test counts as complete once the
            // graph holds at least the total sample count reported by the driver.
            if (m_GraphForm != null && m_GraphForm.GetCount() >= Module1.Velbetor_Total_Sample_Count())
            {
                FormTimer.Enabled = false;
                // This final call adds zero new samples and passes true as the second argument,
                // once all samples have arrived.
                m_GraphForm.AddData(0, true, false);
                SetStatus("Test Completed");
            }
            else
            {
                if (m_GraphForm != null)
                {
                    // The read starts at the graph's current sample count, so each batch is
                    // appended after the last one. It asks for at most 30000 samples.
                    nCount = Module1.Velbetor_Read_045_Test_Data(m_nCurrentAxis, m_GraphForm.GetBuffer(), 30000, m_GraphForm.GetCount());
                    if (nCount > 0)
                    {
                        // If the graph holds 200 samples and 50 arrive, the status shows
                        // "Receiving Test Response Data 250 Samples".
                        int nTotalCount = m_GraphForm.GetCount() + nCount;
                        summary = "Receiving Test Response Data " + nTotalCount.ToString() + " Samples";
                        SetStatus(summary);
                        m_GraphForm.AddData(nCount, false, false);
                    }
                }
            }
        }
    }
}
