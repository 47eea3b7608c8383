/*
 * A Windows Forms panel opens a native driver, counts the attached devices and lets the user pick
 * a device and one of three axes on it. Connect opens the driver only when it is closed and stores
 * the device count and a channel count of three per device. UpdateUI then rebuilds the selectors
 * and switches controls on or off from that channel count, and Refresh closes the driver before
 * reopening it. Selection changes fold the device and axis into one flat axis index and publish
 * the device to a static field on JalsaliaNativeWrapper, guarded by an interlocked flag. Closing
 * the form stops the timer and closes the driver, and disposing deletes four native objects.
 */
namespace JalsaliaStatusPanel
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Threading;
    using System.Windows.Forms;

    public partial class JalsaliaStatusPanelForm : Form
    {
        private System.Windows.Forms.Button CloseButton;
        private System.Windows.Forms.Timer FormTimer;
        private System.Windows.Forms.TextBox DeviceTextBox;
        private System.Windows.Forms.ComboBox DeviceComboBox;
        private System.Windows.Forms.TextBox StatusTextBox;
        private System.Windows.Forms.Button ConnectButton;
        private System.Windows.Forms.Button RefreshButton;
        private TextBox AxisIndexTextBox;
        private ComboBox AxisIndexComboBox;
        private System.Windows.Forms.Label NumDevicesLabel;
        private System.Windows.Forms.TextBox NumDevicesTextBox;
        private System.Windows.Forms.TextBox AxisPropertyTextBox;
        private System.Windows.Forms.ComboBox PropertyComboBox;
        private System.Windows.Forms.TextBox ValueTextBox;
        private System.Windows.Forms.NumericUpDown ValueNumericUpDown;
        private System.Windows.Forms.Button SendButton;
        private System.Windows.Forms.TextBox PropertyNameTextBox;
        private System.Windows.Forms.TextBox PropertyValueTextBox;
        private System.Windows.Forms.GroupBox CommandsGroupBox;
        private System.Windows.Forms.GroupBox StatusGroupBox;
        private TextBox[] m_pPropertyNames;
        private TextBox[] m_pPropertyValues;
        private TextBox[] m_pStatusNames;
        private TextBox[] m_pStatusValues;
        private Label Axis0Label;
        private Label Axis1Label;
        private Label Axis2Label;
        private Label BoardStatusLabel;
        private TextBox BoardStatusTextBox;
        private WorkerThread USBThread;

        #region Member variables
        private int m_nDeviceCount;
        /// <summary>
        /// Device count times three; zero means the driver is closed or reported no devices, and
        /// UpdateUI uses it to choose between its enabled and disabled layouts.
        /// </summary>
        private int m_nChannelCount;
        private int m_nSelectedDevice;
        private int m_nSelectedAxis;
        /// <summary>
        /// Flat index across all devices, set by SetCurrentAxis as device * 3 + axis.
        /// </summary>
        private int m_nCurrentAxis;
        #endregion

        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// The container owns FormTimer, so disposing it also disposes the timer; the native
        /// objects are then deleted in reverse order, 4 down to 1.
        /// </summary>
        private void ReleaseResources()
        {
            IContainer container = components;
            if (container != null)
            {
                container.Dispose();
            }
            JalsaliaNativeWrapper.Delete(JalsaliaNativeWrapper.m_pNativeObject4);
            JalsaliaNativeWrapper.Delete(JalsaliaNativeWrapper.m_pNativeObject3);
            JalsaliaNativeWrapper.Delete(JalsaliaNativeWrapper.m_pNativeObject2);
            JalsaliaNativeWrapper.Delete(JalsaliaNativeWrapper.m_pNativeObject1);
        }

        /// <summary>
        /// The finally block makes base.Dispose run even if deleting a native object throws.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                try
                {
                    this.ReleaseResources();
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
            this.FormTimer = new System.Windows.Forms.Timer(this.components);
            this.DeviceTextBox = new System.Windows.Forms.TextBox();
            this.DeviceComboBox = new System.Windows.Forms.ComboBox();
            this.StatusTextBox = new System.Windows.Forms.TextBox();
            this.ConnectButton = new System.Windows.Forms.Button();
            this.RefreshButton = new System.Windows.Forms.Button();
            this.AxisIndexTextBox = new System.Windows.Forms.TextBox();
            this.AxisIndexComboBox = new System.Windows.Forms.ComboBox();
            this.NumDevicesLabel = new System.Windows.Forms.Label();
            this.NumDevicesTextBox = new System.Windows.Forms.TextBox();
            this.AxisPropertyTextBox = new System.Windows.Forms.TextBox();
            this.PropertyComboBox = new System.Windows.Forms.ComboBox();
            this.ValueTextBox = new System.Windows.Forms.TextBox();
            this.ValueNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.SendButton = new System.Windows.Forms.Button();
            this.PropertyNameTextBox = new System.Windows.Forms.TextBox();
            this.PropertyValueTextBox = new System.Windows.Forms.TextBox();
            this.CommandsGroupBox = new System.Windows.Forms.GroupBox();
            this.StatusGroupBox = new System.Windows.Forms.GroupBox();
            this.Axis0Label = new System.Windows.Forms.Label();
            this.Axis1Label = new System.Windows.Forms.Label();
            this.Axis2Label = new System.Windows.Forms.Label();
            this.BoardStatusLabel = new System.Windows.Forms.Label();
            this.BoardStatusTextBox = new System.Windows.Forms.TextBox();
            ((System.ComponentModel.ISupportInitialize)(this.ValueNumericUpDown)).BeginInit();
            this.SuspendLayout();
            // 
            // CloseButton
            // 
            this.CloseButton.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.CloseButton.Location = new System.Drawing.Point(882, 48);
            this.CloseButton.Name = "CloseButton";
            this.CloseButton.Size = new System.Drawing.Size(75, 23);
            this.CloseButton.TabIndex = 0;
            this.CloseButton.Text = "Close";
            this.CloseButton.UseVisualStyleBackColor = true;
            this.CloseButton.Click += new System.EventHandler(this.OnClose);
            // 
            // FormTimer
            // 
            this.FormTimer.Interval = 20;
            this.FormTimer.Tick += new System.EventHandler(this.OnTick);
            // 
            // DeviceTextBox
            // 
            this.DeviceTextBox.Location = new System.Drawing.Point(12, 12);
            this.DeviceTextBox.Name = "DeviceTextBox";
            this.DeviceTextBox.ReadOnly = true;
            this.DeviceTextBox.Size = new System.Drawing.Size(50, 20);
            this.DeviceTextBox.TabIndex = 1;
            this.DeviceTextBox.Text = "Device";
            // 
            // DeviceComboBox
            // 
            this.DeviceComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.DeviceComboBox.Enabled = false;
            this.DeviceComboBox.FormattingEnabled = true;
            this.DeviceComboBox.Location = new System.Drawing.Point(68, 12);
            this.DeviceComboBox.Name = "DeviceComboBox";
            this.DeviceComboBox.Size = new System.Drawing.Size(68, 21);
            this.DeviceComboBox.TabIndex = 2;
            this.DeviceComboBox.SelectedIndexChanged += new System.EventHandler(this.OnDeviceIndexChanged);
            // 
            // StatusTextBox
            // 
            this.StatusTextBox.Location = new System.Drawing.Point(13, 842);
            this.StatusTextBox.Name = "StatusTextBox";
            this.StatusTextBox.ReadOnly = true;
            this.StatusTextBox.Size = new System.Drawing.Size(944, 20);
            this.StatusTextBox.TabIndex = 3;
            // 
            // ConnectButton
            // 
            this.ConnectButton.Location = new System.Drawing.Point(706, 48);
            this.ConnectButton.Name = "ConnectButton";
            this.ConnectButton.Size = new System.Drawing.Size(75, 23);
            this.ConnectButton.TabIndex = 4;
            this.ConnectButton.Text = "Connect";
            this.ConnectButton.UseVisualStyleBackColor = true;
            this.ConnectButton.Click += new System.EventHandler(this.OnConnect);
            // 
            // RefreshButton
            // 
            this.RefreshButton.Location = new System.Drawing.Point(794, 48);
            this.RefreshButton.Name = "RefreshButton";
            this.RefreshButton.Size = new System.Drawing.Size(75, 23);
            this.RefreshButton.TabIndex = 5;
            this.RefreshButton.Text = "Refresh";
            this.RefreshButton.UseVisualStyleBackColor = true;
            this.RefreshButton.Click += new System.EventHandler(this.OnRefresh);
            // 
            // AxisIndexTextBox
            // 
            this.AxisIndexTextBox.Location = new System.Drawing.Point(142, 13);
            this.AxisIndexTextBox.Name = "AxisIndexTextBox";
            this.AxisIndexTextBox.ReadOnly = true;
            this.AxisIndexTextBox.Size = new System.Drawing.Size(76, 20);
            this.AxisIndexTextBox.TabIndex = 7;
            this.AxisIndexTextBox.TabStop = false;
            this.AxisIndexTextBox.Text = "Axis Index";
            // 
            // AxisIndexComboBox
            // 
            this.AxisIndexComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.AxisIndexComboBox.Enabled = false;
            this.AxisIndexComboBox.FormattingEnabled = true;
            this.AxisIndexComboBox.Location = new System.Drawing.Point(224, 13);
            this.AxisIndexComboBox.Name = "AxisIndexComboBox";
            this.AxisIndexComboBox.Size = new System.Drawing.Size(74, 21);
            this.AxisIndexComboBox.TabIndex = 8;
            this.AxisIndexComboBox.SelectedIndexChanged += new System.EventHandler(this.OnAxisIndexChanged);
            // 
            // NumDevicesLabel
            // 
            this.NumDevicesLabel.AutoSize = true;
            this.NumDevicesLabel.Location = new System.Drawing.Point(304, 16);
            this.NumDevicesLabel.Name = "NumDevicesLabel";
            this.NumDevicesLabel.Size = new System.Drawing.Size(71, 13);
            this.NumDevicesLabel.TabIndex = 14;
            this.NumDevicesLabel.Text = "Num Devices";
            // 
            // NumDevicesTextBox
            // 
            this.NumDevicesTextBox.Location = new System.Drawing.Point(381, 14);
            this.NumDevicesTextBox.Name = "NumDevicesTextBox";
            this.NumDevicesTextBox.ReadOnly = true;
            this.NumDevicesTextBox.Size = new System.Drawing.Size(31, 20);
            this.NumDevicesTextBox.TabIndex = 15;
            this.NumDevicesTextBox.TabStop = false;
            // 
            // AxisPropertyTextBox
            // 
            this.AxisPropertyTextBox.Location = new System.Drawing.Point(418, 12);
            this.AxisPropertyTextBox.Name = "AxisPropertyTextBox";
            this.AxisPropertyTextBox.ReadOnly = true;
            this.AxisPropertyTextBox.Size = new System.Drawing.Size(76, 20);
            this.AxisPropertyTextBox.TabIndex = 16;
            this.AxisPropertyTextBox.Text = "Axis Property";
            // 
            // PropertyComboBox
            // 
            this.PropertyComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.PropertyComboBox.Enabled = false;
            this.PropertyComboBox.FormattingEnabled = true;
            this.PropertyComboBox.Location = new System.Drawing.Point(500, 13);
            this.PropertyComboBox.Name = "PropertyComboBox";
            this.PropertyComboBox.Size = new System.Drawing.Size(166, 21);
            this.PropertyComboBox.TabIndex = 17;
            // 
            // ValueTextBox
            // 
            this.ValueTextBox.Location = new System.Drawing.Point(672, 14);
            this.ValueTextBox.Name = "ValueTextBox";
            this.ValueTextBox.ReadOnly = true;
            this.ValueTextBox.Size = new System.Drawing.Size(53, 20);
            this.ValueTextBox.TabIndex = 18;
            this.ValueTextBox.Text = "Value";
            // 
            // ValueNumericUpDown
            // 
            this.ValueNumericUpDown.Enabled = false;
            this.ValueNumericUpDown.Location = new System.Drawing.Point(749, 13);
            this.ValueNumericUpDown.Maximum = new decimal(new int[] {
            1215752192,
            23,
            0,
            0});
            this.ValueNumericUpDown.Name = "ValueNumericUpDown";
            this.ValueNumericUpDown.Size = new System.Drawing.Size(120, 20);
            this.ValueNumericUpDown.TabIndex = 19;
            // 
            // SendButton
            // 
            this.SendButton.Location = new System.Drawing.Point(882, 11);
            this.SendButton.Name = "SendButton";
            this.SendButton.Size = new System.Drawing.Size(75, 23);
            this.SendButton.TabIndex = 20;
            this.SendButton.Text = "Send";
            this.SendButton.UseVisualStyleBackColor = true;
            this.SendButton.Click += new System.EventHandler(this.OnSendUpdate);
            // 
            // PropertyNameTextBox
            // 
            this.PropertyNameTextBox.Location = new System.Drawing.Point(12, 96);
            this.PropertyNameTextBox.Name = "PropertyNameTextBox";
            this.PropertyNameTextBox.ReadOnly = true;
            this.PropertyNameTextBox.Size = new System.Drawing.Size(124, 20);
            this.PropertyNameTextBox.TabIndex = 21;
            // 
            // PropertyValueTextBox
            // 
            this.PropertyValueTextBox.Location = new System.Drawing.Point(150, 96);
            this.PropertyValueTextBox.Name = "PropertyValueTextBox";
            this.PropertyValueTextBox.ReadOnly = true;
            this.PropertyValueTextBox.Size = new System.Drawing.Size(96, 20);
            this.PropertyValueTextBox.TabIndex = 22;
            // 
            // CommandsGroupBox
            // 
            this.CommandsGroupBox.BackColor = System.Drawing.SystemColors.ControlLight;
            this.CommandsGroupBox.ForeColor = System.Drawing.SystemColors.ControlText;
            this.CommandsGroupBox.Location = new System.Drawing.Point(12, 84);
            this.CommandsGroupBox.Name = "CommandsGroupBox";
            this.CommandsGroupBox.Size = new System.Drawing.Size(945, 484);
            this.CommandsGroupBox.TabIndex = 23;
            this.CommandsGroupBox.TabStop = false;
            this.CommandsGroupBox.Text = "Commands";
            // 
            // StatusGroupBox
            // 
            this.StatusGroupBox.BackColor = System.Drawing.SystemColors.Control;
            this.StatusGroupBox.Location = new System.Drawing.Point(13, 574);
            this.StatusGroupBox.Name = "StatusGroupBox";
            this.StatusGroupBox.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.StatusGroupBox.Size = new System.Drawing.Size(944, 260);
            this.StatusGroupBox.TabIndex = 24;
            this.StatusGroupBox.TabStop = false;
            this.StatusGroupBox.Text = "Statuses";
            // 
            // Axis0Label
            // 
            this.Axis0Label.AutoSize = true;
            this.Axis0Label.Location = new System.Drawing.Point(170, 65);
            this.Axis0Label.Name = "Axis0Label";
            this.Axis0Label.Size = new System.Drawing.Size(35, 13);
            this.Axis0Label.TabIndex = 25;
            this.Axis0Label.Text = "Axis 0";
            // 
            // Axis1Label
            // 
            this.Axis1Label.AutoSize = true;
            this.Axis1Label.Location = new System.Drawing.Point(373, 65);
            this.Axis1Label.Name = "Axis1Label";
            this.Axis1Label.Size = new System.Drawing.Size(35, 13);
            this.Axis1Label.TabIndex = 26;
            this.Axis1Label.Text = "Axis 1";
            // 
            // Axis2Label
            // 
            this.Axis2Label.AutoSize = true;
            this.Axis2Label.Location = new System.Drawing.Point(572, 65);
            this.Axis2Label.Name = "Axis2Label";
            this.Axis2Label.Size = new System.Drawing.Size(35, 13);
            this.Axis2Label.TabIndex = 27;
            this.Axis2Label.Text = "Axis 2";
            // 
            // BoardStatusLabel
            // 
            this.BoardStatusLabel.AutoSize = true;
            this.BoardStatusLabel.Location = new System.Drawing.Point(12, 48);
            this.BoardStatusLabel.Name = "BoardStatusLabel";
            this.BoardStatusLabel.Size = new System.Drawing.Size(68, 13);
            this.BoardStatusLabel.TabIndex = 28;
            this.BoardStatusLabel.Text = "Board Status";
            // 
            // BoardStatusTextBox
            // 
            this.BoardStatusTextBox.Location = new System.Drawing.Point(84, 44);
            this.BoardStatusTextBox.Name = "BoardStatusTextBox";
            this.BoardStatusTextBox.ReadOnly = true;
            this.BoardStatusTextBox.Size = new System.Drawing.Size(70, 20);
            this.BoardStatusTextBox.TabIndex = 29;
            this.BoardStatusTextBox.Text = "0";
            // 
            // JalsaliaStatusPanelForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(971, 874);
            this.Controls.Add(this.BoardStatusTextBox);
            this.Controls.Add(this.BoardStatusLabel);
            this.Controls.Add(this.CloseButton);
            this.Controls.Add(this.Axis2Label);
            this.Controls.Add(this.Axis1Label);
            this.Controls.Add(this.Axis0Label);
            this.Controls.Add(this.StatusGroupBox);
            this.Controls.Add(this.CommandsGroupBox);
            this.Controls.Add(this.PropertyValueTextBox);
            this.Controls.Add(this.PropertyNameTextBox);
            this.Controls.Add(this.SendButton);
            this.Controls.Add(this.ValueNumericUpDown);
            this.Controls.Add(this.ValueTextBox);
            this.Controls.Add(this.PropertyComboBox);
            this.Controls.Add(this.AxisPropertyTextBox);
            this.Controls.Add(this.NumDevicesTextBox);
            this.Controls.Add(this.NumDevicesLabel);
            this.Controls.Add(this.AxisIndexComboBox);
            this.Controls.Add(this.AxisIndexTextBox);
            this.Controls.Add(this.RefreshButton);
            this.Controls.Add(this.ConnectButton);
            this.Controls.Add(this.StatusTextBox);
            this.Controls.Add(this.DeviceComboBox);
            this.Controls.Add(this.DeviceTextBox);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.Name = "JalsaliaStatusPanelForm";
            this.Text = "Velbetor 045 Test Program";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.OnClosing);
            this.Load += new System.EventHandler(this.OnLoad);
            ((System.ComponentModel.ISupportInitialize)(this.ValueNumericUpDown)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }


        private void OnClose(object sender, System.EventArgs e)
        {
            this.Close();
        }

        private void OnClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
        {
            FormTimer.Enabled = false;
            // The timer is disabled first so no further Tick events are raised while the driver is
            // closing.
            this.CloseDriver();
        }

        /// <summary>
        /// Does nothing when the driver is not open; otherwise it zeroes both counts, so UpdateUI
        /// takes its disabled branch and re-enables Connect.
        /// </summary>
        private void CloseDriver()
        {
            if( JalsaliaNativeWrapper.JalsaliaIsDriverOpen() )
            {
                JalsaliaNativeWrapper.JalsaliaCloseDriver();
                m_nDeviceCount = 0;
                NumDevicesTextBox.Text = m_nDeviceCount.ToString();
                m_nChannelCount = 0;
                UpdateUI();
            }
        }

        /// <summary>
        /// Does nothing if the driver is already open, so pressing Connect twice is harmless. If
        /// opening fails, the stored counts are kept and only the text box is rewritten with them.
        /// </summary>
        private void OpenDriverAndGetCount()
        {
            if( JalsaliaNativeWrapper.JalsaliaIsDriverOpen() == false)
            {
                if( JalsaliaNativeWrapper.JalsaliaOpenDriver())
                {
                    int nDeviceCount = JalsaliaNativeWrapper.JalsaliaGetDeviceCount();
                    m_nDeviceCount = nDeviceCount;
                    int nChannelCount = m_nDeviceCount * 3;
                    m_nChannelCount = nChannelCount;
                    // For example, two devices give six channels. With zero devices UpdateUI is
                    // skipped, and the controls keep their previous state.
                    if( nChannelCount > 0)
                    {
                        UpdateUI();
                    }
                }
                NumDevicesTextBox.Text = m_nDeviceCount.ToString();


            }
        }

        private void SetStatus(string StatusText)
        {
            StatusTextBox.Text = StatusText;
        }

        /// <summary>
        /// The axis list always gets exactly three entries, matching the three channels per device.
        /// </summary>
        private void UpdateUI()
        {
            if (m_nChannelCount != 0)
            {
                DeviceComboBox.Items.Clear();
                DeviceComboBox.Enabled = true;
                AxisIndexComboBox.Items.Clear();
                AxisIndexComboBox.Enabled = true;

                int nDevice = 0;
                if (0 < m_nDeviceCount)
                {
                    do
                    {
                        int nDevice2 = nDevice;
                        DeviceComboBox.Items.Add("Device" + nDevice2.ToString());
                        ++nDevice;
                    } while (nDevice < m_nDeviceCount);
                }

                int nAxis = 0;
                do
                {
                    int nAxis2 = nAxis;
                    AxisIndexComboBox.Items.Add("Axis" + nAxis2.ToString());
                    ++nAxis;
                }
                while (nAxis < 3);
                // Moving SelectedIndex from -1 to 0 after clearing raises the index-changed
                // handlers, so the selection and the shared device field reset to device 0, axis
                // 0.
                DeviceComboBox.SelectedIndex = 0;
                AxisIndexComboBox.SelectedIndex = 0;
                ConnectButton.Enabled = false;
                RefreshButton.Enabled = true;
                SendButton.Enabled = true;
                PropertyComboBox.Enabled = true;
                ValueNumericUpDown.Enabled = true;
            }
            else
            {
                DeviceComboBox.Enabled = false;
                AxisIndexComboBox.Enabled = false;
                PropertyComboBox.Enabled = false;
                ValueNumericUpDown.Enabled = false;
                ConnectButton.Enabled = true;
                SendButton.Enabled = false;
            }
        }

        private void OnConnect(object sender, System.EventArgs e)
        {
            this.OpenDriverAndGetCount();
        }

        private void OnRefresh(object sender, System.EventArgs e)
        {
            this.CloseDriver();
            this.OpenDriverAndGetCount();
        }

        private void OnAxisIndexChanged(object sender, System.EventArgs e)
        {
            m_nSelectedAxis = AxisIndexComboBox.SelectedIndex;
            SetCurrentAxis();
        }

        private void SetCurrentAxis()
        {
            // For example, device 1 and axis 2 give 1 * 3 + 2 = 5.
            int nCurrentAxis = (m_nSelectedDevice * 3) + m_nSelectedAxis;
            m_nCurrentAxis = nCurrentAxis;
        }

        private void OnDeviceIndexChanged(object sender, System.EventArgs e)
        {
            this.m_nSelectedDevice = this.DeviceComboBox.SelectedIndex;
            SetCurrentAxis();
            // Exchange stores 1 and returns the previous flag; a returned 1 means the flag is
            // already held, so the UI thread waits about a millisecond (Join(1) on the current
            // thread) and tries again.
            if (1 == Interlocked.Exchange(ref JalsaliaNativeWrapper.m_nSelectedDevice_Lock, 1))
            {
                do
                {
                    Thread.CurrentThread.Join(1);
                }
                while (1 == Interlocked.Exchange(ref JalsaliaNativeWrapper.m_nSelectedDevice_Lock, 1));
            }
            JalsaliaNativeWrapper.m_nSelectedDevice = this.m_nSelectedDevice;
            // Storing 0 releases the flag only after the device number is written.
            Interlocked.Exchange(ref JalsaliaNativeWrapper.m_nSelectedDevice_Lock, 0);
        }
    }
}
