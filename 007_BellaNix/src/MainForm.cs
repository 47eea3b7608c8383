/*
 * A Windows Forms front end that drives a motion controller through the Cntrl API and logs every
 * step. OnLoad reads the axis and system configs from the SystemRoot folder, opens the controller,
 * allocates one motion, registers three axes and only then starts a 10 ms timer. OnTick drains the
 * motion and joystick event queues, logs changes of the completion flag and the probe result,
 * refreshes the X/Y/Z position boxes, and pushes the joystick and probe enable state. The move
 * buttons refuse to start while a motion is in progress. Otherwise they build a MOVE_PARAMETER
 * with the probe settings from the combo box and check boxes, plus a list of MOVE_BLOCKs ended by
 * id 0, and send them through ExecuteMove. WriteOut accumulates the log in StatusText, which Save
 * Log writes to a file.
 */
using System;
using Velbetor;
using System.Runtime.InteropServices;
using System.IO;
using System.Windows.Forms;

namespace BellaNix
{
	/// <summary>
	/// Summary description for MainForm.
	/// </summary>
	public partial class MainForm : System.Windows.Forms.Form
	{
		/// <summary>
		/// Number of axes registered by OnLoad (3). OnTick, OnDatum and the probe-event logging
		/// loop over this many entries.
		/// </summary>
		private int _numAxes;
		/// <summary>
		/// Motion handle from allocate_motion_id, passed to every status, event and move call.
		/// OnLoad treats 0 as a failed allocation.
		/// </summary>
		private ushort _motionId;
		/// <summary>
		/// Length of the per-axis arrays and of every move-block array, and the bound that
		/// WriteEventError scans.
		/// </summary>
		private static int MAX_AXES = 16;
		/// <summary>
		/// Ids returned by register_axis. Index 0, 1 and 2 are X, Y and Z, and SetBlock turns an
		/// index into an id through this array.
		/// </summary>
		private ushort[] _axisId = new ushort[MAX_AXES];
		/// <summary>
		/// Filled by read_axis_config in OnLoad. Only name and datum_mode are read later.
		/// </summary>
		private Cntrl.REAL_AXIS_CONFIG[] _axisConfig = new Cntrl.REAL_AXIS_CONFIG[MAX_AXES];
		private Cntrl.REAL_AXIS_CONTROL[] _axisControl = new Cntrl.REAL_AXIS_CONTROL[MAX_AXES];
		/// <summary>
		/// Latest status per axis, refreshed on every tick and again just before the circle and
		/// helical moves read model_posn.
		/// </summary>
		private Cntrl.REAL_AXIS_STATUS[] _axisStatus = new Cntrl.REAL_AXIS_STATUS[MAX_AXES];
        
		/// <summary>
		/// The whole log so far. WriteOut appends to it and OnSave writes it out unchanged.
		/// </summary>
		private String StatusText;
        /// <summary>
        /// Last complete flag seen by OnTick, which logs only when the status differs. OnLoad sets
        /// it to 1 before the timer starts, so a first tick that finds a completed motion logs
        /// nothing.
        /// </summary>
        int MotionComplete = 3 /*MC_COMPLETE*/;

		private System.Windows.Forms.TextBox StatusTextBox;
		/// <summary>
		/// Ticks every 10 ms. It is enabled only at the end of a successful OnLoad and disabled
		/// first thing in OnClosing.
		/// </summary>
		private System.Windows.Forms.Timer MainTimer;
		private System.Windows.Forms.Button SaveButton;
		private System.Windows.Forms.CheckBox ProbeEnableCheckBox;
		private System.Windows.Forms.CheckBox JoystickEnableCheckBox;
		private System.Windows.Forms.Label XAxisLabel;
		private System.Windows.Forms.TextBox XAxisTextBox;
		private System.Windows.Forms.Label YAxisLabel;
		private System.Windows.Forms.TextBox YAxisTextBox;
		private System.Windows.Forms.Label ZAxisLabel;
		private System.Windows.Forms.TextBox ZAxisTextBox;
		private System.Windows.Forms.Label XTargetLabel;
		private System.Windows.Forms.NumericUpDown XTargetNumericUpDown;
		private System.Windows.Forms.Label YTargetLabel;
		private System.Windows.Forms.NumericUpDown YTargetNumericUpDown;
		private System.Windows.Forms.Label ZTargetLabel;
		private System.Windows.Forms.NumericUpDown ZTargetNumericUpDown;
		private System.Windows.Forms.Label RadiusLabel;
		private System.Windows.Forms.NumericUpDown RadiusNumericUpDown;
		private System.Windows.Forms.Label ProbeModeLabel;
		private System.Windows.Forms.ComboBox ProbeModeComboBox;
		private System.Windows.Forms.GroupBox ProbePointGroupBox;
		private System.Windows.Forms.GroupBox ProbeProtectGroupBox;
		private System.Windows.Forms.CheckBox InhibitReseatCheckBox;
		private System.Windows.Forms.CheckBox InhibitNoProbeErrCheckBox;
		private System.Windows.Forms.CheckBox StopCheckBox;
		private System.Windows.Forms.CheckBox RetractCheckBox;
		private System.Windows.Forms.CheckBox EmergencyParamsCheckBox;
		private System.Windows.Forms.CheckBox RetractUntilSeatedCheckBox;
		private System.Windows.Forms.Button DatumButton;
		private System.Windows.Forms.Button LinearButton;
		private System.Windows.Forms.Button CircleXYButton;
		private System.Windows.Forms.Button CircleXYZButton;
		private System.Windows.Forms.Button HelicalButton;
		private System.Windows.Forms.Button ResetButton;

		/// <summary>
		/// OnTick compares this with the status on each tick and logs codes 1 to 4 when it changes.
		/// </summary>
		UInt16 ProbeResult = 0;				// result of last probe move

		/// <summary>
		/// True from a successful open_control until FailStart clears it. OnClosing calls
		/// close_control only while it is set.
		/// </summary>
		bool m_DeviceOpened;
        private System.Windows.Forms.Button CloseButton;
		private System.ComponentModel.IContainer components;

		public MainForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
            m_DeviceOpened = false;
		}

		
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		[System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions]
        protected override void Dispose( [MarshalAs(UnmanagedType.U1)] bool disposing )
		{
			// When disposing, the designer components go first. The finally block still runs the
			// base Dispose if that throws.
			if( disposing )
			{
				try
				{
					if (components != null)
						components.Dispose();
				}
				finally
				{
					base.Dispose( disposing );
				}
			}
			else
				base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.components = new System.ComponentModel.Container();
            this.CloseButton = new System.Windows.Forms.Button();
            this.StatusTextBox = new System.Windows.Forms.TextBox();
            this.MainTimer = new System.Windows.Forms.Timer(this.components);
            this.SaveButton = new System.Windows.Forms.Button();
            this.ProbeEnableCheckBox = new System.Windows.Forms.CheckBox();
            this.JoystickEnableCheckBox = new System.Windows.Forms.CheckBox();
            this.XAxisLabel = new System.Windows.Forms.Label();
            this.XAxisTextBox = new System.Windows.Forms.TextBox();
            this.YAxisLabel = new System.Windows.Forms.Label();
            this.YAxisTextBox = new System.Windows.Forms.TextBox();
            this.ZAxisLabel = new System.Windows.Forms.Label();
            this.ZAxisTextBox = new System.Windows.Forms.TextBox();
            this.XTargetLabel = new System.Windows.Forms.Label();
            this.XTargetNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.YTargetLabel = new System.Windows.Forms.Label();
            this.YTargetNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.ZTargetLabel = new System.Windows.Forms.Label();
            this.ZTargetNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.RadiusLabel = new System.Windows.Forms.Label();
            this.RadiusNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.ProbeModeLabel = new System.Windows.Forms.Label();
            this.ProbeModeComboBox = new System.Windows.Forms.ComboBox();
            this.ProbePointGroupBox = new System.Windows.Forms.GroupBox();
            this.InhibitReseatCheckBox = new System.Windows.Forms.CheckBox();
            this.InhibitNoProbeErrCheckBox = new System.Windows.Forms.CheckBox();
            this.StopCheckBox = new System.Windows.Forms.CheckBox();
            this.RetractCheckBox = new System.Windows.Forms.CheckBox();
            this.ProbeProtectGroupBox = new System.Windows.Forms.GroupBox();
            this.EmergencyParamsCheckBox = new System.Windows.Forms.CheckBox();
            this.RetractUntilSeatedCheckBox = new System.Windows.Forms.CheckBox();
            this.DatumButton = new System.Windows.Forms.Button();
            this.LinearButton = new System.Windows.Forms.Button();
            this.CircleXYButton = new System.Windows.Forms.Button();
            this.CircleXYZButton = new System.Windows.Forms.Button();
            this.HelicalButton = new System.Windows.Forms.Button();
            this.ResetButton = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.XTargetNumericUpDown)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.YTargetNumericUpDown)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ZTargetNumericUpDown)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.RadiusNumericUpDown)).BeginInit();
            this.ProbePointGroupBox.SuspendLayout();
            this.ProbeProtectGroupBox.SuspendLayout();
            this.SuspendLayout();
            // 
            // CloseButton
            // 
            this.CloseButton.Location = new System.Drawing.Point(576, 340);
            this.CloseButton.Name = "CloseButton";
            this.CloseButton.Size = new System.Drawing.Size(75, 23);
            this.CloseButton.TabIndex = 0;
            this.CloseButton.Text = "Close";
            this.CloseButton.UseVisualStyleBackColor = true;
            this.CloseButton.Click += new System.EventHandler(this.OnClose);
            // 
            // StatusTextBox
            // 
            this.StatusTextBox.Location = new System.Drawing.Point(15, 278);
            this.StatusTextBox.Multiline = true;
            this.StatusTextBox.Name = "StatusTextBox";
            this.StatusTextBox.ReadOnly = true;
            this.StatusTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.StatusTextBox.Size = new System.Drawing.Size(525, 154);
            this.StatusTextBox.TabIndex = 1;
            // 
            // MainTimer
            // 
            this.MainTimer.Interval = 10;
            this.MainTimer.Tick += new System.EventHandler(this.OnTick);
            // 
            // SaveButton
            // 
            this.SaveButton.Location = new System.Drawing.Point(576, 296);
            this.SaveButton.Name = "SaveButton";
            this.SaveButton.Size = new System.Drawing.Size(75, 23);
            this.SaveButton.TabIndex = 2;
            this.SaveButton.Text = "Save Log";
            this.SaveButton.UseVisualStyleBackColor = true;
            this.SaveButton.Click += new System.EventHandler(this.OnSave);
            // 
            // ProbeEnableCheckBox
            // 
            this.ProbeEnableCheckBox.AutoSize = true;
            this.ProbeEnableCheckBox.Location = new System.Drawing.Point(26, 21);
            this.ProbeEnableCheckBox.Name = "ProbeEnableCheckBox";
            this.ProbeEnableCheckBox.Size = new System.Drawing.Size(90, 17);
            this.ProbeEnableCheckBox.TabIndex = 3;
            this.ProbeEnableCheckBox.Text = "Probe Enable";
            this.ProbeEnableCheckBox.UseVisualStyleBackColor = true;
            this.ProbeEnableCheckBox.CheckedChanged += new System.EventHandler(this.OnProbeEnableChanged);
            // 
            // JoystickEnableCheckBox
            // 
            this.JoystickEnableCheckBox.AutoSize = true;
            this.JoystickEnableCheckBox.Location = new System.Drawing.Point(146, 21);
            this.JoystickEnableCheckBox.Name = "JoystickEnableCheckBox";
            this.JoystickEnableCheckBox.Size = new System.Drawing.Size(100, 17);
            this.JoystickEnableCheckBox.TabIndex = 4;
            this.JoystickEnableCheckBox.Text = "Joystick Enable";
            this.JoystickEnableCheckBox.UseVisualStyleBackColor = true;
            this.JoystickEnableCheckBox.CheckedChanged += new System.EventHandler(this.OnJoystickEnableChanged);
            // 
            // XAxisLabel
            // 
            this.XAxisLabel.AutoSize = true;
            this.XAxisLabel.Location = new System.Drawing.Point(23, 56);
            this.XAxisLabel.Name = "XAxisLabel";
            this.XAxisLabel.Size = new System.Drawing.Size(31, 13);
            this.XAxisLabel.TabIndex = 5;
            this.XAxisLabel.Text = "xAxis";
            // 
            // XAxisTextBox
            // 
            this.XAxisTextBox.Location = new System.Drawing.Point(60, 53);
            this.XAxisTextBox.Name = "XAxisTextBox";
            this.XAxisTextBox.ReadOnly = true;
            this.XAxisTextBox.Size = new System.Drawing.Size(74, 20);
            this.XAxisTextBox.TabIndex = 6;
            this.XAxisTextBox.TabStop = false;
            // 
            // YAxisLabel
            // 
            this.YAxisLabel.AutoSize = true;
            this.YAxisLabel.Location = new System.Drawing.Point(155, 56);
            this.YAxisLabel.Name = "YAxisLabel";
            this.YAxisLabel.Size = new System.Drawing.Size(31, 13);
            this.YAxisLabel.TabIndex = 7;
            this.YAxisLabel.Text = "yAxis";
            // 
            // YAxisTextBox
            // 
            this.YAxisTextBox.Location = new System.Drawing.Point(192, 53);
            this.YAxisTextBox.Name = "YAxisTextBox";
            this.YAxisTextBox.ReadOnly = true;
            this.YAxisTextBox.Size = new System.Drawing.Size(70, 20);
            this.YAxisTextBox.TabIndex = 8;
            this.YAxisTextBox.TabStop = false;
            // 
            // ZAxisLabel
            // 
            this.ZAxisLabel.AutoSize = true;
            this.ZAxisLabel.Location = new System.Drawing.Point(287, 56);
            this.ZAxisLabel.Name = "ZAxisLabel";
            this.ZAxisLabel.Size = new System.Drawing.Size(31, 13);
            this.ZAxisLabel.TabIndex = 9;
            this.ZAxisLabel.Text = "zAxis";
            // 
            // ZAxisTextBox
            // 
            this.ZAxisTextBox.Location = new System.Drawing.Point(324, 53);
            this.ZAxisTextBox.Name = "ZAxisTextBox";
            this.ZAxisTextBox.ReadOnly = true;
            this.ZAxisTextBox.Size = new System.Drawing.Size(68, 20);
            this.ZAxisTextBox.TabIndex = 10;
            this.ZAxisTextBox.TabStop = false;
            // 
            // XTargetLabel
            // 
            this.XTargetLabel.AutoSize = true;
            this.XTargetLabel.Location = new System.Drawing.Point(23, 95);
            this.XTargetLabel.Name = "XTargetLabel";
            this.XTargetLabel.Size = new System.Drawing.Size(46, 13);
            this.XTargetLabel.TabIndex = 11;
            this.XTargetLabel.Text = "x Target";
            // 
            // XTargetNumericUpDown
            // 
            this.XTargetNumericUpDown.DecimalPlaces = 3;
            this.XTargetNumericUpDown.Location = new System.Drawing.Point(75, 93);
            this.XTargetNumericUpDown.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.XTargetNumericUpDown.Minimum = new decimal(new int[] {
            1000,
            0,
            0,
            -2147483648});
            this.XTargetNumericUpDown.Name = "XTargetNumericUpDown";
            this.XTargetNumericUpDown.Size = new System.Drawing.Size(80, 20);
            this.XTargetNumericUpDown.TabIndex = 12;
            // 
            // YTargetLabel
            // 
            this.YTargetLabel.AutoSize = true;
            this.YTargetLabel.Location = new System.Drawing.Point(172, 95);
            this.YTargetLabel.Name = "YTargetLabel";
            this.YTargetLabel.Size = new System.Drawing.Size(46, 13);
            this.YTargetLabel.TabIndex = 13;
            this.YTargetLabel.Text = "y Target";
            // 
            // YTargetNumericUpDown
            // 
            this.YTargetNumericUpDown.DecimalPlaces = 3;
            this.YTargetNumericUpDown.Location = new System.Drawing.Point(224, 93);
            this.YTargetNumericUpDown.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.YTargetNumericUpDown.Minimum = new decimal(new int[] {
            1000,
            0,
            0,
            -2147483648});
            this.YTargetNumericUpDown.Name = "YTargetNumericUpDown";
            this.YTargetNumericUpDown.Size = new System.Drawing.Size(76, 20);
            this.YTargetNumericUpDown.TabIndex = 14;
            // 
            // ZTargetLabel
            // 
            this.ZTargetLabel.AutoSize = true;
            this.ZTargetLabel.Location = new System.Drawing.Point(321, 95);
            this.ZTargetLabel.Name = "ZTargetLabel";
            this.ZTargetLabel.Size = new System.Drawing.Size(46, 13);
            this.ZTargetLabel.TabIndex = 15;
            this.ZTargetLabel.Text = "z Target";
            // 
            // ZTargetNumericUpDown
            // 
            this.ZTargetNumericUpDown.DecimalPlaces = 3;
            this.ZTargetNumericUpDown.Location = new System.Drawing.Point(373, 93);
            this.ZTargetNumericUpDown.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.ZTargetNumericUpDown.Minimum = new decimal(new int[] {
            1000,
            0,
            0,
            -2147483648});
            this.ZTargetNumericUpDown.Name = "ZTargetNumericUpDown";
            this.ZTargetNumericUpDown.Size = new System.Drawing.Size(78, 20);
            this.ZTargetNumericUpDown.TabIndex = 16;
            // 
            // RadiusLabel
            // 
            this.RadiusLabel.AutoSize = true;
            this.RadiusLabel.Location = new System.Drawing.Point(23, 136);
            this.RadiusLabel.Name = "RadiusLabel";
            this.RadiusLabel.Size = new System.Drawing.Size(40, 13);
            this.RadiusLabel.TabIndex = 17;
            this.RadiusLabel.Text = "Radius";
            // 
            // RadiusNumericUpDown
            // 
            this.RadiusNumericUpDown.DecimalPlaces = 3;
            this.RadiusNumericUpDown.Location = new System.Drawing.Point(75, 134);
            this.RadiusNumericUpDown.Name = "RadiusNumericUpDown";
            this.RadiusNumericUpDown.Size = new System.Drawing.Size(80, 20);
            this.RadiusNumericUpDown.TabIndex = 18;
            this.RadiusNumericUpDown.Value = new decimal(new int[] {
            10,
            0,
            0,
            0});
            // 
            // ProbeModeLabel
            // 
            this.ProbeModeLabel.AutoSize = true;
            this.ProbeModeLabel.Location = new System.Drawing.Point(172, 136);
            this.ProbeModeLabel.Name = "ProbeModeLabel";
            this.ProbeModeLabel.Size = new System.Drawing.Size(65, 13);
            this.ProbeModeLabel.TabIndex = 19;
            this.ProbeModeLabel.Text = "Probe Mode";
            // 
            // ProbeModeComboBox
            // 
            this.ProbeModeComboBox.FormattingEnabled = true;
            this.ProbeModeComboBox.Location = new System.Drawing.Point(256, 133);
            this.ProbeModeComboBox.Name = "ProbeModeComboBox";
            this.ProbeModeComboBox.Size = new System.Drawing.Size(136, 21);
            this.ProbeModeComboBox.TabIndex = 20;
            this.ProbeModeComboBox.SelectedIndexChanged += new System.EventHandler(this.OnProbeModeChanged);
            // 
            // ProbePointGroupBox
            // 
            this.ProbePointGroupBox.Controls.Add(this.InhibitReseatCheckBox);
            this.ProbePointGroupBox.Controls.Add(this.InhibitNoProbeErrCheckBox);
            this.ProbePointGroupBox.Controls.Add(this.StopCheckBox);
            this.ProbePointGroupBox.Controls.Add(this.RetractCheckBox);
            this.ProbePointGroupBox.Enabled = false;
            this.ProbePointGroupBox.Location = new System.Drawing.Point(15, 168);
            this.ProbePointGroupBox.Name = "ProbePointGroupBox";
            this.ProbePointGroupBox.Size = new System.Drawing.Size(247, 100);
            this.ProbePointGroupBox.TabIndex = 21;
            this.ProbePointGroupBox.TabStop = false;
            this.ProbePointGroupBox.Text = "Probe Point";
            // 
            // InhibitReseatCheckBox
            // 
            this.InhibitReseatCheckBox.AutoSize = true;
            this.InhibitReseatCheckBox.Location = new System.Drawing.Point(106, 65);
            this.InhibitReseatCheckBox.Name = "InhibitReseatCheckBox";
            this.InhibitReseatCheckBox.Size = new System.Drawing.Size(125, 17);
            this.InhibitReseatCheckBox.TabIndex = 3;
            this.InhibitReseatCheckBox.Text = "Inhibit Reseat Check";
            this.InhibitReseatCheckBox.UseVisualStyleBackColor = true;
            // 
            // InhibitNoProbeErrCheckBox
            // 
            this.InhibitNoProbeErrCheckBox.AutoSize = true;
            this.InhibitNoProbeErrCheckBox.Location = new System.Drawing.Point(106, 28);
            this.InhibitNoProbeErrCheckBox.Name = "InhibitNoProbeErrCheckBox";
            this.InhibitNoProbeErrCheckBox.Size = new System.Drawing.Size(118, 17);
            this.InhibitNoProbeErrCheckBox.TabIndex = 2;
            this.InhibitNoProbeErrCheckBox.Text = "Inhibit No Probe Err";
            this.InhibitNoProbeErrCheckBox.UseVisualStyleBackColor = true;
            // 
            // StopCheckBox
            // 
            this.StopCheckBox.AutoSize = true;
            this.StopCheckBox.Location = new System.Drawing.Point(21, 65);
            this.StopCheckBox.Name = "StopCheckBox";
            this.StopCheckBox.Size = new System.Drawing.Size(48, 17);
            this.StopCheckBox.TabIndex = 1;
            this.StopCheckBox.Text = "Stop";
            this.StopCheckBox.UseVisualStyleBackColor = true;
            // 
            // RetractCheckBox
            // 
            this.RetractCheckBox.AutoSize = true;
            this.RetractCheckBox.Location = new System.Drawing.Point(21, 28);
            this.RetractCheckBox.Name = "RetractCheckBox";
            this.RetractCheckBox.Size = new System.Drawing.Size(61, 17);
            this.RetractCheckBox.TabIndex = 0;
            this.RetractCheckBox.Text = "Retract";
            this.RetractCheckBox.UseVisualStyleBackColor = true;
            // 
            // ProbeProtectGroupBox
            // 
            this.ProbeProtectGroupBox.Controls.Add(this.EmergencyParamsCheckBox);
            this.ProbeProtectGroupBox.Controls.Add(this.RetractUntilSeatedCheckBox);
            this.ProbeProtectGroupBox.Enabled = false;
            this.ProbeProtectGroupBox.Location = new System.Drawing.Point(268, 168);
            this.ProbeProtectGroupBox.Name = "ProbeProtectGroupBox";
            this.ProbeProtectGroupBox.Size = new System.Drawing.Size(183, 100);
            this.ProbeProtectGroupBox.TabIndex = 22;
            this.ProbeProtectGroupBox.TabStop = false;
            this.ProbeProtectGroupBox.Text = "Probe Protect";
            // 
            // EmergencyParamsCheckBox
            // 
            this.EmergencyParamsCheckBox.AutoSize = true;
            this.EmergencyParamsCheckBox.Location = new System.Drawing.Point(22, 65);
            this.EmergencyParamsCheckBox.Name = "EmergencyParamsCheckBox";
            this.EmergencyParamsCheckBox.Size = new System.Drawing.Size(117, 17);
            this.EmergencyParamsCheckBox.TabIndex = 1;
            this.EmergencyParamsCheckBox.Text = "Emergency Params";
            this.EmergencyParamsCheckBox.UseVisualStyleBackColor = true;
            // 
            // RetractUntilSeatedCheckBox
            // 
            this.RetractUntilSeatedCheckBox.AutoSize = true;
            this.RetractUntilSeatedCheckBox.Location = new System.Drawing.Point(22, 28);
            this.RetractUntilSeatedCheckBox.Name = "RetractUntilSeatedCheckBox";
            this.RetractUntilSeatedCheckBox.Size = new System.Drawing.Size(120, 17);
            this.RetractUntilSeatedCheckBox.TabIndex = 0;
            this.RetractUntilSeatedCheckBox.Text = "Retract until Seated";
            this.RetractUntilSeatedCheckBox.UseVisualStyleBackColor = true;
            // 
            // DatumButton
            // 
            this.DatumButton.Location = new System.Drawing.Point(576, 36);
            this.DatumButton.Name = "DatumButton";
            this.DatumButton.Size = new System.Drawing.Size(75, 23);
            this.DatumButton.TabIndex = 23;
            this.DatumButton.Text = "Datum";
            this.DatumButton.UseVisualStyleBackColor = true;
            this.DatumButton.Click += new System.EventHandler(this.OnDatum);
            // 
            // LinearButton
            // 
            this.LinearButton.Location = new System.Drawing.Point(576, 78);
            this.LinearButton.Name = "LinearButton";
            this.LinearButton.Size = new System.Drawing.Size(75, 23);
            this.LinearButton.TabIndex = 24;
            this.LinearButton.Text = "Linear";
            this.LinearButton.UseVisualStyleBackColor = true;
            this.LinearButton.Click += new System.EventHandler(this.OnLinear);
            // 
            // CircleXYButton
            // 
            this.CircleXYButton.Location = new System.Drawing.Point(576, 123);
            this.CircleXYButton.Name = "CircleXYButton";
            this.CircleXYButton.Size = new System.Drawing.Size(75, 23);
            this.CircleXYButton.TabIndex = 25;
            this.CircleXYButton.Text = "CircleXY";
            this.CircleXYButton.UseVisualStyleBackColor = true;
            this.CircleXYButton.Click += new System.EventHandler(this.OnCircleXY);
            // 
            // CircleXYZButton
            // 
            this.CircleXYZButton.Location = new System.Drawing.Point(576, 168);
            this.CircleXYZButton.Name = "CircleXYZButton";
            this.CircleXYZButton.Size = new System.Drawing.Size(75, 23);
            this.CircleXYZButton.TabIndex = 26;
            this.CircleXYZButton.Text = "CircleXYZ";
            this.CircleXYZButton.UseVisualStyleBackColor = true;
            this.CircleXYZButton.Click += new System.EventHandler(this.OnCircleXYZ);
            // 
            // HelicalButton
            // 
            this.HelicalButton.Location = new System.Drawing.Point(576, 210);
            this.HelicalButton.Name = "HelicalButton";
            this.HelicalButton.Size = new System.Drawing.Size(75, 23);
            this.HelicalButton.TabIndex = 27;
            this.HelicalButton.Text = "Helical";
            this.HelicalButton.UseVisualStyleBackColor = true;
            this.HelicalButton.Click += new System.EventHandler(this.OnHelical);
            // 
            // ResetButton
            // 
            this.ResetButton.Location = new System.Drawing.Point(576, 251);
            this.ResetButton.Name = "ResetButton";
            this.ResetButton.Size = new System.Drawing.Size(75, 23);
            this.ResetButton.TabIndex = 28;
            this.ResetButton.Text = "Reset";
            this.ResetButton.UseVisualStyleBackColor = true;
            this.ResetButton.Click += new System.EventHandler(this.OnReset);
            // 
            // MainForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(663, 444);
            this.Controls.Add(this.ResetButton);
            this.Controls.Add(this.HelicalButton);
            this.Controls.Add(this.CircleXYZButton);
            this.Controls.Add(this.CircleXYButton);
            this.Controls.Add(this.LinearButton);
            this.Controls.Add(this.DatumButton);
            this.Controls.Add(this.ProbeProtectGroupBox);
            this.Controls.Add(this.ProbePointGroupBox);
            this.Controls.Add(this.ProbeModeComboBox);
            this.Controls.Add(this.ProbeModeLabel);
            this.Controls.Add(this.RadiusNumericUpDown);
            this.Controls.Add(this.RadiusLabel);
            this.Controls.Add(this.ZTargetNumericUpDown);
            this.Controls.Add(this.ZTargetLabel);
            this.Controls.Add(this.YTargetNumericUpDown);
            this.Controls.Add(this.YTargetLabel);
            this.Controls.Add(this.XTargetNumericUpDown);
            this.Controls.Add(this.XTargetLabel);
            this.Controls.Add(this.ZAxisTextBox);
            this.Controls.Add(this.ZAxisLabel);
            this.Controls.Add(this.YAxisTextBox);
            this.Controls.Add(this.YAxisLabel);
            this.Controls.Add(this.XAxisTextBox);
            this.Controls.Add(this.XAxisLabel);
            this.Controls.Add(this.JoystickEnableCheckBox);
            this.Controls.Add(this.ProbeEnableCheckBox);
            this.Controls.Add(this.SaveButton);
            this.Controls.Add(this.StatusTextBox);
            this.Controls.Add(this.CloseButton);
            this.Name = "MainForm";
            this.Text = "Velbetor 004 Sample";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.OnClosing);
            this.Load += new System.EventHandler(this.OnLoad);
            ((System.ComponentModel.ISupportInitialize)(this.XTargetNumericUpDown)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.YTargetNumericUpDown)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ZTargetNumericUpDown)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.RadiusNumericUpDown)).EndInit();
            this.ProbePointGroupBox.ResumeLayout(false);
            this.ProbePointGroupBox.PerformLayout();
            this.ProbeProtectGroupBox.ResumeLayout(false);
            this.ProbeProtectGroupBox.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

		}
		#endregion

		/// <summary>
		/// Close raises FormClosing, so OnClosing stops the timer and shuts the controller.
		/// </summary>
		private void OnClose(Object sender, EventArgs e)
		{
			Close();
		}

		private void OnClosing(Object sender, System.Windows.Forms.FormClosingEventArgs e)
		{
			WriteOut(" >> _mainView_FormClosing");

			// Stopping the timer before close_control keeps any later tick from calling into a
			// closed controller.
			MainTimer.Enabled = false;

			if(m_DeviceOpened)
			{
				Cntrl.close_control();
			}

		}


		/// <summary>
		/// Each call adds one line of the form "&lt;long time&gt;:&gt; message" plus CRLF and
		/// copies the whole log into the box, so the box always shows everything logged so far.
		/// </summary>
		private void WriteOut(String str)
		{
			String text;
			DateTime dateTime = DateTime.Now;
            text = StatusText + dateTime.ToLongTimeString() + ":> " + str + "\r\n";
			StatusText = text;
			StatusTextBox.Text = text;
		}

		/// <summary>
		/// A cancelled dialog leaves FileName empty and nothing is written. Otherwise the chosen
		/// file is overwritten with StatusText.
		/// </summary>
		private void OnSave(object sender, System.EventArgs e)
		{
			// create save file dialog			
			SaveFileDialog saveDialog = new SaveFileDialog();
			saveDialog.Filter = "Txt File|*.txt"; // txt
			saveDialog.Title = "Save a Log File";
			saveDialog.ShowDialog();

			// if a file name was chosen, write the log
			if(saveDialog.FileName != "")
			{
				StreamWriter writer = new StreamWriter(saveDialog.FileName);
				if(writer != null)
				{
					writer.Write(StatusText);
					writer.Close();
				}
			}
		}

		/// <summary>
		/// Left empty because OnTick reads ProbeEnableCheckBox on every tick and sends it with
		/// set_probe_control.
		/// </summary>
		private void OnProbeEnableChanged(object sender, System.EventArgs e)
		{
		}

		/// <summary>
		/// Checked means configure and then enable the joystick, and unchecked means disable it.
		/// Clearing the box after a failure raises this handler again with the box unchecked, which
		/// calls disable_joystick. OnTick also sets the box from the controller, so a change there
		/// lands here too.
		/// </summary>
		private void OnJoystickEnableChanged(Object sender, System.EventArgs e)
		{
			bool ischecked = true;
			if(JoystickEnableCheckBox.Checked == ischecked)// need to enable joystick
			{
				Cntrl.JOYSTICK_CONFIG config = new Cntrl.JOYSTICK_CONFIG();
				
				config.JoyId = 0;
				config.ProbeMode = Cntrl.PROBE_MODE_TYPES.PROBE_MODE_NONE;
				config.MaxSpeed = 500;
                
                // X, Y and R are position items on the axes at indices 0, 1 and 2, each with a
                // deadband of +10 and -10. Z is an inverted speed item from 10 to 100.
                ushort[] axisIdArray = this._axisId;
                
                // x
				config.XPosItem.type = Cntrl.JOYSTICK_ITEM_TYPES.JOYSTICK_POS;
				config.XPosItem.axis.id = axisIdArray[0];
				config.XPosItem.axis.invert = 0;
				config.XPosItem.axis.PosDeadband = 10;
				config.XPosItem.axis.NegDeadband = -10;

                // y
				config.YPosItem.type = Cntrl.JOYSTICK_ITEM_TYPES.JOYSTICK_POS;
				config.YPosItem.axis.id = axisIdArray[1];
				config.YPosItem.axis.invert = 0;
				config.YPosItem.axis.PosDeadband = 10;
				config.YPosItem.axis.NegDeadband = -10;

                // r
				config.RPosItem.type = Cntrl.JOYSTICK_ITEM_TYPES.JOYSTICK_POS;
				config.RPosItem.axis.id = axisIdArray[2];
				config.RPosItem.axis.invert = 0;
				config.RPosItem.axis.PosDeadband = 10;
				config.RPosItem.axis.NegDeadband = -10;

                // z
				config.ZPosItem.type = Cntrl.JOYSTICK_ITEM_TYPES.JOYSTICK_SPEED;
                config.ZPosItem.Speed.min = 10;
				config.ZPosItem.Speed.max = 100;
                config.ZPosItem.Speed.invert = 1;

                // config joystick
				if(Cntrl.configure_joystick(ref config) == 0)
				{
					MessageBox.Show("Error configuring joystick: " + Enum.GetName(typeof(Cntrl.MOTION_ERROR_CODES), Cntrl.motion_result()));
					WriteOut("Error configuring joystick: " + Enum.GetName(typeof(Cntrl.MOTION_ERROR_CODES), Cntrl.motion_result()));
					JoystickEnableCheckBox.Checked = false;
				}				
				else if(Cntrl.enable_joystick() == 0)
				{
					MessageBox.Show("Error enabling joystick: " + Enum.GetName(typeof(Cntrl.MOTION_ERROR_CODES), Cntrl.motion_result()));
					WriteOut("Error enabling joystick: " + Enum.GetName(typeof(Cntrl.MOTION_ERROR_CODES), Cntrl.motion_result()));
					JoystickEnableCheckBox.Checked = false;
				}							
			}
			else// need to disable joystick
			{
				if(Cntrl.disable_joystick() == 0)
				{
					MessageBox.Show("Error disabling joystick: " + Enum.GetName(typeof(Cntrl.MOTION_ERROR_CODES), Cntrl.motion_result()));
					WriteOut("Error disabling joystick: " + Enum.GetName(typeof(Cntrl.MOTION_ERROR_CODES), Cntrl.motion_result()));
				}			
			}
		}


		/// <summary>
		/// Only the option group that belongs to the chosen mode is enabled. The indices follow the
		/// order in which OnLoad adds the items.
		/// </summary>
		private void OnProbeModeChanged(Object sender, System.EventArgs e)
		{
			switch(ProbeModeComboBox.SelectedIndex)
			{
				case 0://none
					ProbeProtectGroupBox.Enabled = false;
					ProbePointGroupBox.Enabled = false;
					break;
				case 1://point
					ProbePointGroupBox.Enabled = true;
					ProbeProtectGroupBox.Enabled = false;
					break;
				case 2://protect
					ProbeProtectGroupBox.Enabled = true;
					ProbePointGroupBox.Enabled = false;
					break;
				case 3://clear
					ProbeProtectGroupBox.Enabled = false;
					ProbePointGroupBox.Enabled = false;
					break;
				default:
					break;
			}
		}

		/// <summary>
		/// The selected index is cast straight to PROBE_MODE_TYPES, so the combo box items must
		/// keep that enum's order. Each checked box in the active group adds its attribute value.
		/// For example, with Retract and Stop checked, point.attrib = RETRACT + STOP. For none and
		/// clear, the mode alone is sent.
		/// </summary>
		private Cntrl.PROBE_PARAMETER GetTheCurrentProbeParam()
		{
			WriteOut(" >> GetTheCurrentProbeParam");

			Cntrl.PROBE_PARAMETER probeParam = new Cntrl.PROBE_PARAMETER();

			int selIndex = ProbeModeComboBox.SelectedIndex;
			probeParam.mode = (Cntrl.PROBE_MODE_TYPES)selIndex;

			switch(selIndex)
			{
				case (int) Cntrl.PROBE_MODE_TYPES.PROBE_MODE_PROTECT:
					probeParam.protect.attrib = 0;
					if(RetractUntilSeatedCheckBox.Checked)
						probeParam.protect.attrib += (ushort) Cntrl.PROTECT_ATTRIB_TYPES.PROTECT_ATTRIB_RETRACT_UNTIL_SEATED;
					if(EmergencyParamsCheckBox.Checked)
						probeParam.protect.attrib += (ushort) Cntrl.PROTECT_ATTRIB_TYPES.PROTECT_ATTRIB_EMERGENCY_PARAMS;
					break;
				
				case (int) Cntrl.PROBE_MODE_TYPES.PROBE_MODE_POINT:
					probeParam.point.retract_speed = 0;
					probeParam.point.attrib = 0;
					if(RetractCheckBox.Checked)
						probeParam.point.attrib = (ushort) Cntrl.POINT_ATTRIB_TYPES.POINT_ATTRIB_RETRACT;
					if(StopCheckBox.Checked)
						probeParam.point.attrib += (ushort) Cntrl.POINT_ATTRIB_TYPES.POINT_ATTRIB_STOP;
					if(InhibitNoProbeErrCheckBox.Checked)
						probeParam.point.attrib += (ushort) Cntrl.POINT_ATTRIB_TYPES.POINT_ATTRIB_INHIBIT_NO_PROBE_ERR;
					if(InhibitReseatCheckBox.Checked)
						probeParam.point.attrib += (ushort) Cntrl.POINT_ATTRIB_TYPES.POINT_ATTRIB_INHIBIT_RESEAT_CHECK;
					break;
				case (int) Cntrl.PROBE_MODE_TYPES.PROBE_MODE_NONE:
				case (int) Cntrl.PROBE_MODE_TYPES.PROBE_MODE_CLEAR:
				default:
					break;
			}
			return( probeParam );
		}

		/// <summary>
		/// Loads the configs, opens the controller, allocates a motion and registers three axes
		/// (X, Y, Z at indices 0, 1, 2), then resets and starts the timer. Any failure is shown and
		/// closes the form.
		/// </summary>
		private void OnLoad(object sender, EventArgs e)
		{
			Cntrl.MOTION_CONTROL mc = new Cntrl.MOTION_CONTROL();
			// The config files are taken from the folder named by SystemRoot, for example
			// SystemRoot + "\axis.cfg".
			String root = Environment.GetEnvironmentVariable("SystemRoot");

			MotionComplete = 1;

			WriteOut("Calling Cntrl.load_axis_config");
			if(Cntrl.load_axis_config(root + "\\axis.cfg") == 0)
			{
				FailStart("Failed to load axis config file: ", false);
				return;
			}

			WriteOut("Calling Cntrl.load_system_config");
			if(Cntrl.load_system_config(root + "\\system.cfg") == 0)
			{
				FailStart("Failed to load system config file: ", false);
				return;
			}

			WriteOut("Calling Cntrl.open_control");
			// Failures up to this point pass false to FailStart because nothing has been opened
			// yet.
			if(Cntrl.open_control(ref Cntrl.NULL_SYSTEM_STATUS, ref Cntrl.NULL_SYSTEM_CONTROL) == 0)
			{
				FailStart("Failed to open connection to servo controller: ", false);
				return;
			}
			// Set before the later steps so that their failures make FailStart close the
			// controller.
			m_DeviceOpened = true;

			WriteOut("Calling Cntrl.allocate_motion_id");
			_motionId = (ushort)Cntrl.allocate_motion_id(16);
			if(_motionId == 0)
			{
				FailStart("Failed to allocate motion: ", true);
				return;
			}

			// no hold or feedhold, 100% override, no speed limit
			mc.model.@override = 100;
			WriteOut("Calling Cntrl.set_motion_control");
			if(Cntrl.set_motion_control(_motionId, ref mc) == 0)
			{
				FailStart("Failed to set motion control: ", true);
				return;
			}

			_numAxes = 3;
			WriteOut(" >> Starting axis registration");
			// For each axis: register it, report it to the motion at slot i, read its config, then
			// request the overtravel and datum switches, closed loop and servo enable. The first
			// failure ends the start.
			for(ushort i = 0; i < _numAxes; i++)
			{
				WriteOut("Calling Cntrl.register_axis on index " + i);
				_axisId[i] = (ushort)Cntrl.register_axis(i, ref Cntrl.NULL_REAL_AXIS_STATUS, ref Cntrl.NULL_REAL_AXIS_CONTROL);
				if(_axisId[i] == 0)
				{
					FailStart("Failed to register axis " + i + ": ", true);
					return;
				}

				WriteOut("Calling Cntrl.report_axis on index " + i);
				if(Cntrl.report_axis(_motionId, i, _axisId[i]) == 0)
				{
					FailStart("Failed to report axis: ", true);
					return;
				}

				// datum_mode (used by OnDatum) and name (used in the log) come from the config
				WriteOut("Calling Cntrl.read_axis_config on index " + i);
				Cntrl.read_axis_config(_axisId[i], ref _axisConfig[i]);
				_axisControl[i].pos_overtravel_switch = 1;
				_axisControl[i].neg_overtravel_switch = 1;
				_axisControl[i].datum_switch = 1;
				_axisControl[i].close_loop_req = 1;
				_axisControl[i].servo_enable_req = 1;
				WriteOut("Calling Cntrl.set_axis_control_by_id on index " + i);
				if(Cntrl.set_axis_control_by_id(_axisId[i], ref _axisControl[i]) == 0)
				{
					FailStart("Failed to set axis control by ID: ", true);
					return;
				}
			}
			WriteOut(" >> Axis Registration Complete");

			WriteOut("Calling Cntrl.reset_control");
			// Runs only after all three axes are set up.
			Cntrl.reset_control();

			ProbeEnableCheckBox.Checked = false;
			// in PROBE_MODE_TYPES order, as GetTheCurrentProbeParam casts the index
			ProbeModeComboBox.Items.AddRange(new String[] { "PROBE_MODE_NONE", "PROBE_MODE_POINT", "PROBE_MODE_PROTECT", "PROBE_MODE_CLEAR" });
			// Setting index 0 raises OnProbeModeChanged, which disables both option groups.
			ProbeModeComboBox.SelectedIndex = 0;
			ProbeResult = 0;

			// Enabled last so that OnTick never runs before _motionId and _axisId are filled.
			MainTimer.Enabled = true;
		}

		/// <summary>
		/// Shows why the start failed, closes the controller if it was opened, and closes the form.
		/// </summary>
		private void FailStart(String what, bool close)
		{
			// This can run from inside OnLoad. Clearing m_DeviceOpened before Close stops
			// OnClosing from closing the controller a second time after close_control here.
			MessageBox.Show(what + Enum.GetName(typeof(Cntrl.MOTION_ERROR_CODES), Cntrl.motion_result()) + " This application will now close", "File Load Failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
			if(close)
				Cntrl.close_control();
			m_DeviceOpened = false;
			Close();
		}

		/// <summary>
		/// Logs the first axis flagged in error, or the event's error code if none is.
		/// </summary>
		private void WriteEventError(ref Cntrl.EVENT_ITEM eventItem)
		{
			// i ends at MAX_AXES only when no axis entry is flagged, which selects the fallback
			// message. For example, an error on entry 1 logs the name from _axisConfig[1].
			int i;
			for(i = 0; i < MAX_AXES; i++)
			{
				if(eventItem.axis[i].error != 0)
				{
					WriteOut("Event Error (Axis " + _axisConfig[i].name + ")");
					break;
				}
			}
			if(i == MAX_AXES)
				WriteOut("Event Error: " + eventItem.error);
		}

		/// <summary>
		/// Every 10 ms: logs the motion and joystick events, motion and probe state changes, shows
		/// the X/Y/Z positions (resetting any axis in error), follows the joystick state and sends
		/// the probe enable.
		/// </summary>
		private void OnTick(object sender, EventArgs e)
		{
			Cntrl.EVENT_ITEM eventItem = new Cntrl.EVENT_ITEM();

			// Each tick empties the whole event queue. The loop ends when get_motion_event returns
			// 0.
			while(Cntrl.get_motion_event(_motionId, ref eventItem) != 0)
			{
				if(eventItem.type == Cntrl.EVENT_TYPE.EVENT_ERROR)
					WriteEventError(ref eventItem);
				else if(eventItem.type == Cntrl.EVENT_TYPE.EVENT_MOVE_RESULT)
				{
					switch(eventItem.result)
					{
						case Cntrl.EVENT_RESULT.EVENT_COMPLETE:
							WriteOut("Move Complete Event");
							System.Media.SystemSounds.Beep.Play();
							break;
						case Cntrl.EVENT_RESULT.EVENT_NO_PROBE_ERROR:
							WriteOut("No Probe Occured Event");
							System.Media.SystemSounds.Beep.Play();
							break;
						case Cntrl.EVENT_RESULT.EVENT_PROBE_SEEN:
							WriteOut("Probe Occured Event");
							for(int i = 0; i < _numAxes; i++)
								WriteOut(eventItem.axis[i].id + " : " + eventItem.axis[i].probe_posn);
							System.Media.SystemSounds.Beep.Play();
							break;
						default:	// no probe (inhibited) and probe protection are not logged
							break;
					}
				}
			}

			// The same eventItem is reused. Only error events from the joystick queue are logged.
			while(Cntrl.get_joystick_event(ref eventItem) != 0)
			{
				if(eventItem.type == Cntrl.EVENT_TYPE.EVENT_ERROR)
				{
					WriteOut("Error event");
					WriteEventError(ref eventItem);
				}
			}

			// log only changes of the complete flag and of the probe result
			Cntrl.MOTION_STATUS motionStatus = Cntrl.get_motion_status(_motionId);
			if(motionStatus.complete != MotionComplete)
			{
				WriteOut(motionStatus.complete == 1 ? "Motion Complete" : "Motion In Progress");
				MotionComplete = motionStatus.complete;
			}
			// Values other than 1 to 4 update ProbeResult without logging anything.
			if(ProbeResult != motionStatus.model.probe_result)
			{
				switch(motionStatus.model.probe_result)
				{
					case 1: WriteOut("probe not triggered"); break;
					case 2: WriteOut("probe complete"); break;
					case 3: WriteOut("probe protection"); break;
					case 4: WriteOut("probe not reset"); break;
				}
				ProbeResult = motionStatus.model.probe_result;
			}

			// The array order matches the axis indices, so box i shows axis i.
			TextBox[] axisTextBoxes = { XAxisTextBox, YAxisTextBox, ZAxisTextBox };
			for(int i = 0; i < _numAxes; i++)
			{
				_axisStatus[i] = Cntrl.get_axis_status_by_id(_axisId[i]);
				// warnings (error_type 2) are left; other axis errors are logged and reset
				if(_axisStatus[i].error != 0 && _axisStatus[i].error_type != 2)
				{
					WriteOut("Axis Error (Axis " + _axisConfig[i].name + ")");
					Cntrl.reset_axis(_axisId[i]);
				}
				// N3 gives three decimals with group separators; in an en-US culture, 1234.5 shows
				// as 1,234.500.
				axisTextBoxes[i].Text = String.Format("{0:N3}", _axisStatus[i].actual_posn);
			}

			// a change here runs OnJoystickEnableChanged
			JOYSTICK_STATUS joystickStatus = Cntrl.joystick_status();
			// Assigning a changed value raises OnJoystickEnableChanged, which then configures or
			// disables the joystick.
			JoystickEnableCheckBox.Checked = joystickStatus.Active != 0;

			// probe 0 follows the checkbox on every tick; on failure the box is cleared
			Cntrl.PROBE_CONTROL probeCntrl = new Cntrl.PROBE_CONTROL();
			// disable is 1 when the box is unchecked and 0 when it is checked. The request goes to
			// probe 0.
			probeCntrl.disable = (ushort)(ProbeEnableCheckBox.Checked ? 0 : 1);
			if(Cntrl.set_probe_control(0, ref probeCntrl) == 0)
			{
				WriteOut("Set Probe Control error: " + Enum.GetName(typeof(Cntrl.MOTION_ERROR_CODES), Cntrl.motion_result()));
				ProbeEnableCheckBox.Checked = false;
			}
		}

		/// <summary>
		/// True (and logged) while the motion has not completed its moves.
		/// </summary>
		private bool MotionInProgress(String text)
		{
			// Any non-zero complete value counts as finished.
			if(Cntrl.get_motion_status(_motionId).complete != 0)
				return false;
			WriteOut(text);
			return true;
		}

		/// <summary>
		/// Waits until the motion takes another move, then sends the blocks (ended by id 0).
		/// Shows and logs the reason if the move is refused.
		/// </summary>
		private bool ExecuteMove(ref Cntrl.MOVE_PARAMETER moveParams, ref Cntrl.MOVE_SETTINGS moveSettings, Cntrl.MOVE_BLOCK[] blocks)
		{
			// Waits until the motion can take another move. DoEvents keeps clicks and timer ticks
			// running during the wait, so OnTick keeps logging.
			while(Cntrl.motion_ready(_motionId) == 0)
				Application.DoEvents();

			// Only blocks[0] is passed. Each caller ends its list with a block whose id is 0.
			if(Cntrl.execute_move(_motionId, ref moveParams, ref moveSettings, ref blocks[0]) != 0)
				return true;
			String error = "Execute move Error: " + Enum.GetName(typeof(Cntrl.MOTION_ERROR_CODES), Cntrl.motion_result());
			MessageBox.Show(error);
			WriteOut(error);
			return false;
		}

		/// <summary>
		/// index selects the entry of _axisId, so 0, 1 and 2 mean X, Y and Z.
		/// </summary>
		private void SetBlock(ref Cntrl.MOVE_BLOCK block, int index, Cntrl.COORDINATE_AXIS_TYPES axis, Cntrl.AXIS_TRANSFORM_TYPES transform, double target, double centre)
		{
			block.id = _axisId[index];
			block.axis = axis;
			block.transform = transform;
			block.target = target;
			block.centre = centre;
		}

		/// <summary>
		/// One move per axis (handles 100, 101, 102): a datum cycle where the axis config asks
		/// for one, else a rapid move to 0.
		/// </summary>
		private void OnDatum(object sender, EventArgs e)
		{
			Cntrl.MOVE_PARAMETER moveParams = new Cntrl.MOVE_PARAMETER();
			Cntrl.MOVE_BLOCK[] blocks = new Cntrl.MOVE_BLOCK[MAX_AXES];

			WriteOut(" >> _datumButton_Click");
			if(MotionInProgress("Datum Error Motion In Progress"))
				return;

			moveParams.type = Cntrl.MOVE_PARAM_TYPES.NONE;
			moveParams.probe = GetTheCurrentProbeParam();
			// Each axis gets its own single-block move, with handles 100, 101 and 102. A datum
			// cycle is sent with max_speed 0, and a rapid move to 0 with speed 50.
			moveParams.handle = 100;
			for(int i = 0; i < _numAxes; i++)
			{
				bool datum = _axisConfig[i].datum_mode != 0;
				moveParams.mode = datum ? Cntrl.MOVE_MODE_TYPES.DATUM : Cntrl.MOVE_MODE_TYPES.RAPID;
				moveParams.max_speed = datum ? 0 : 50;
				SetBlock(ref blocks[0], i, Cntrl.COORDINATE_AXIS_TYPES.NONE, Cntrl.AXIS_TRANSFORM_TYPES.ABSOLUTE, 0, 0);
				blocks[1].id = 0;
				// A refused move is logged by ExecuteMove but does not stop the loop. The handle
				// still advances.
				if(ExecuteMove(ref moveParams, ref Cntrl.NULL_MOVE_SETTINGS, blocks))
					WriteOut("Datum In Progress Axis : " + i);
				moveParams.handle++;
			}
		}

		/// <summary>
		/// X, Y and Z together to the absolute targets in the boxes (handle 2).
		/// </summary>
		private void OnLinear(object sender, EventArgs e)
		{
			Cntrl.MOVE_PARAMETER moveParams = new Cntrl.MOVE_PARAMETER();
			Cntrl.MOVE_BLOCK[] blocks = new Cntrl.MOVE_BLOCK[MAX_AXES];

			WriteOut(" >> _linearButton_Click");
			if(MotionInProgress("Motion In Progress"))
				return;

			moveParams.type = Cntrl.MOVE_PARAM_TYPES.POINT_PARAMS;
			moveParams.mode = Cntrl.MOVE_MODE_TYPES.LINEAR;
			moveParams.probe = GetTheCurrentProbeParam();
			moveParams.handle = 2;
			moveParams.max_speed = 50;
			// The box values are decimals in the range -1000 to 1000 with three places, cast to
			// double.
			SetBlock(ref blocks[0], 0, Cntrl.COORDINATE_AXIS_TYPES.AXIS_X, Cntrl.AXIS_TRANSFORM_TYPES.ABSOLUTE, (double)XTargetNumericUpDown.Value, 0);
			SetBlock(ref blocks[1], 1, Cntrl.COORDINATE_AXIS_TYPES.AXIS_Y, Cntrl.AXIS_TRANSFORM_TYPES.ABSOLUTE, (double)YTargetNumericUpDown.Value, 0);
			SetBlock(ref blocks[2], 2, Cntrl.COORDINATE_AXIS_TYPES.AXIS_Z, Cntrl.AXIS_TRANSFORM_TYPES.ABSOLUTE, (double)ZTargetNumericUpDown.Value, 0);
			blocks[3].id = 0;
			ExecuteMove(ref moveParams, ref Cntrl.NULL_MOVE_SETTINGS, blocks);
		}

		/// <summary>
		/// Circle in X and Y (clockwise, handle 3): centre at the current position, target one
		/// radius further in X.
		/// </summary>
		private void OnCircleXY(object sender, EventArgs e)
		{
			Cntrl.MOVE_PARAMETER moveParams = new Cntrl.MOVE_PARAMETER();
			Cntrl.MOVE_BLOCK[] blocks = new Cntrl.MOVE_BLOCK[MAX_AXES];

			WriteOut(" >> _circle2DButton_Click");
			if(MotionInProgress("Motion In Progress"))
				return;

			// The current model positions fix the circle. For example, with X at 20 and radius 10,
			// the X target is 30 with centre 20, while Y keeps its position as both target and
			// centre.
			_axisStatus[0] = Cntrl.get_axis_status_by_id(_axisId[0]);
			_axisStatus[1] = Cntrl.get_axis_status_by_id(_axisId[1]);

			moveParams.type = Cntrl.MOVE_PARAM_TYPES.CIRCLE_PARAMS;
			moveParams.type_attrib = Cntrl.MOVE_PARAM_ATTRIBUTES.CIRCLE_CW;
			moveParams.mode = Cntrl.MOVE_MODE_TYPES.LINEAR;
			moveParams.probe = GetTheCurrentProbeParam();
			moveParams.handle = 3;
			moveParams.max_speed = 50;
			SetBlock(ref blocks[0], 0, Cntrl.COORDINATE_AXIS_TYPES.AXIS_X, Cntrl.AXIS_TRANSFORM_TYPES.RELATIVE_CENTRAL_ACS,
				_axisStatus[0].model_posn + (double)RadiusNumericUpDown.Value, _axisStatus[0].model_posn);
			SetBlock(ref blocks[1], 1, Cntrl.COORDINATE_AXIS_TYPES.AXIS_Y, Cntrl.AXIS_TRANSFORM_TYPES.RELATIVE_CENTRAL_ACS,
				_axisStatus[1].model_posn, _axisStatus[1].model_posn);
			blocks[2].id = 0;
			ExecuteMove(ref moveParams, ref Cntrl.NULL_MOVE_SETTINGS, blocks);
		}

		/// <summary>
		/// A linear move to X 100, Y 100, Z 0 (handle 5), then four 3-D arcs about the origin
		/// (handles 6 to 9) through Z 141.421, X/Y -100, Z -141.421 and back. The first refused
		/// move ends the sequence.
		/// </summary>
		private void OnCircleXYZ(object sender, EventArgs e)
		{
			Cntrl.MOVE_PARAMETER moveParams = new Cntrl.MOVE_PARAMETER();
			// A zeroed MOVE_SETTINGS instance is used here in place of NULL_MOVE_SETTINGS and is
			// shared by all five moves.
			Cntrl.MOVE_SETTINGS moveSettings = new Cntrl.MOVE_SETTINGS();
			Cntrl.MOVE_BLOCK[] blocks = new Cntrl.MOVE_BLOCK[MAX_AXES];
			// One row per arc, with columns X, Y and Z. Every target lies 141.421 from the origin,
			// the same distance as the start point (100, 100, 0).
			double[,] arcTargets = { { 0, 0, 141.421 }, { -100, -100, 0 }, { 0, 0, -141.421 }, { 100, 100, 0 } };

			WriteOut(" >> _circle3DButton_Click");
			if(MotionInProgress("Motion In Progress"))
				return;

			moveParams.type = Cntrl.MOVE_PARAM_TYPES.POINT_PARAMS;
			moveParams.mode = Cntrl.MOVE_MODE_TYPES.LINEAR;
			moveParams.probe = GetTheCurrentProbeParam();
			moveParams.handle = 5;
			moveParams.max_speed = 50;
			SetBlock(ref blocks[0], 0, Cntrl.COORDINATE_AXIS_TYPES.AXIS_X, Cntrl.AXIS_TRANSFORM_TYPES.ABSOLUTE, 100, 0);
			SetBlock(ref blocks[1], 1, Cntrl.COORDINATE_AXIS_TYPES.AXIS_Y, Cntrl.AXIS_TRANSFORM_TYPES.ABSOLUTE, 100, 0);
			SetBlock(ref blocks[2], 2, Cntrl.COORDINATE_AXIS_TYPES.AXIS_Z, Cntrl.AXIS_TRANSFORM_TYPES.ABSOLUTE, 0, 0);
			blocks[3].id = 0;
			if(!ExecuteMove(ref moveParams, ref moveSettings, blocks))
				return;

			// the arcs keep full speed between them and stop at the end of the last
			moveParams.type = Cntrl.MOVE_PARAM_TYPES.CIRCLE_3D_PARAMS;
			moveParams.type_attrib = Cntrl.MOVE_PARAM_ATTRIBUTES.CIRCLE_SHORTEST_PATH;
			// Block ids, axes and the zero centres stay as set for the linear move. Only the
			// transform and the targets change, so every arc is about the origin.
			for(int i = 0; i < 3; i++)
				blocks[i].transform = Cntrl.AXIS_TRANSFORM_TYPES.RELATIVE_CENTRAL_ACS;
			for(int arc = 0; arc < 4; arc++)
			{
				moveParams.handle = (ushort)(6 + arc);
				// Arcs 0 to 2 end at speed 50 and arc 3 ends at 0.
				moveParams.final_speed = arc < 3 ? 50 : 0;
				for(int i = 0; i < 3; i++)
					blocks[i].target = arcTargets[arc, i];
				if(!ExecuteMove(ref moveParams, ref moveSettings, blocks))
					return;
			}
		}

		/// <summary>
		/// A full clockwise turn in X/Y about a centre 50 in +X (handle 4) while Z moves to 100,
		/// or back to 0 unless Z stands exactly at 0.
		/// </summary>
		private void OnHelical(object sender, EventArgs e)
		{
			Cntrl.MOVE_PARAMETER moveParams = new Cntrl.MOVE_PARAMETER();
			Cntrl.MOVE_BLOCK[] blocks = new Cntrl.MOVE_BLOCK[MAX_AXES];

			WriteOut(" >> _helicalButton_Click");
			if(MotionInProgress("Motion In Progress"))
				return;

			for(int i = 0; i < 3; i++)
				_axisStatus[i] = Cntrl.get_axis_status_by_id(_axisId[i]);

			moveParams.type = Cntrl.MOVE_PARAM_TYPES.CIRCLE_PARAMS;
			moveParams.type_attrib = Cntrl.MOVE_PARAM_ATTRIBUTES.CIRCLE_CW;
			moveParams.mode = Cntrl.MOVE_MODE_TYPES.LINEAR;
			moveParams.probe = GetTheCurrentProbeParam();
			moveParams.handle = 4;
			moveParams.max_speed = 50;
			// The target equals the start point, so the circle is a full turn. With X at 0 the
			// centre is 50 and the target is 0.
			SetBlock(ref blocks[0], 0, Cntrl.COORDINATE_AXIS_TYPES.AXIS_X, Cntrl.AXIS_TRANSFORM_TYPES.RELATIVE_CENTRAL_ACS,
				_axisStatus[0].model_posn, _axisStatus[0].model_posn + 50);
			SetBlock(ref blocks[1], 1, Cntrl.COORDINATE_AXIS_TYPES.AXIS_Y, Cntrl.AXIS_TRANSFORM_TYPES.RELATIVE_CENTRAL_ACS,
				_axisStatus[1].model_posn, _axisStatus[1].model_posn);
			// This is an exact double comparison, so Z at 0.0001 moves to 0 rather than to 100.
			SetBlock(ref blocks[2], 2, Cntrl.COORDINATE_AXIS_TYPES.AXIS_Z, Cntrl.AXIS_TRANSFORM_TYPES.ABSOLUTE,
				_axisStatus[2].model_posn == 0 ? 100 : 0, 0);
			blocks[3].id = 0;
			ExecuteMove(ref moveParams, ref Cntrl.NULL_MOVE_SETTINGS, blocks);
		}

        private void OnReset(Object sender, System.EventArgs e)
        {
			// Sent directly, with no motion-in-progress check and nothing logged.
			Cntrl.reset_control();
		}
	}

}
