/*
 * A Windows Forms panel drives a machine through the BribeDor ClassController held in
 * axController. It jogs, moves and datums up to four displayed axis rows, indexes the probe head,
 * runs scan calibration and sets probe offsets. Handlers that take controller items (position,
 * motion, probe, error and probe-head items) and a polling timer feed the labels and check boxes,
 * while button handlers issue commands and record busy rows as bits in m_AxesMotionsInProgress.
 * UpdateUIBusyStatus turns that mask into enabled and disabled controls; motion and error items,
 * Reset, or the timer clear the bits again once a jog or fourth-row move has stopped. The fourth
 * row is switchable: AxisComboBox sets m_Axis4Index, and m_AxisObjects maps that row index to a
 * controller axis. Captions come from an XML prompt file, parsed at construction into a localized
 * table with a United States English fallback, which GetPrompt reads.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;
using System.Xml;
using System.Xml.XPath;
using BribeDor;

namespace VelbetorCmmControlPanel
{
	public partial class VelbetorCmmControlForm : System.Windows.Forms.Form
	{
		#region " resource ID strings "
		/// <summary>
		/// Each constant is a key into the prompt table read by GetPrompt, and its text equals its
		/// own name; the public ones are reachable from other classes that hold this form.
		/// </summary>
		private const string ID_CURRENT_VALUE = "ID_CURRENT_VALUE";
		private const string ID_CLOSE = "ID_CLOSE";
		public const string ID_OUTPUTS = "ID_OUTPUTS";
		private const string ID_SCANNING_TAB = "ID_SCANNING_TAB";
		private const string ID_PROBE_HEAD_TAB = "ID_PROBE_HEAD_TAB";
		private const string ID_ACTIVE_TEXT = "ID_ACTIVE_TEXT";
		private const string ID_MANUAL_TEXT = "ID_MANUAL_TEXT";
		private const string ID_CNC_TEXT = "ID_CNC_TEXT";
		private const string ID_JOYSTICK_TEXT = "ID_JOYSTICK_TEXT";
		private const string ID_UNKNOWN_TEXT = "ID_UNKNOWN_TEXT";
		private const string ID_DATUMMED_TEXT = "ID_DATUMMED_TEXT";
		private const string ID_POSITION_TEXT = "ID_POSITION_TEXT";
		private const string ID_AT_TARGET_TEXT = "ID_AT_TARGET_TEXT";		
		private const string ID_PROBE_TEXT = "ID_PROBE_TEXT";
		private const string ID_A_TEXT = "ID_A_TEXT";
		private const string ID_B_TEXT = "ID_B_TEXT";
		private const string ID_CHANNEL_NAME_TEXT = "ID_CHANNEL_NAME_TEXT";
		private const string ID_INUSE_TEXT = "ID_INUSE_TEXT";
		private const string ID_ENABLE_TEXT = "ID_ENABLE_TEXT";
		private const string ID_INCREMENT_TEXT = "ID_INCREMENT_TEXT";
		private const string ID_MIN_ANGLE_TEXT = "ID_MIN_ANGLE_TEXT";
		private const string ID_MAX_ANGLE_TEXT = "ID_MAX_ANGLE_TEXT";
		private const string ID_AUTO_TEXT = "ID_AUTO_TEXT";
		private const string ID_IN_OPERATION_TEXT = "ID_IN_OPERATION_TEXT";
		private const string ID_MACHINE_TEXT = "ID_MACHINE_TEXT";
		private const string ID_DATUM_TEXT = "ID_DATUM_TEXT";
		private const string ID_RESET_TEXT = "ID_RESET_TEXT";
		private const string ID_STATUS_PANEL_TEXT = "ID_STATUS_PANEL_TEXT";
		private const string ID_SETUP_TEXT = "ID_SETUP_TEXT";
		public const string ID_OK = "ID_OK";
		private const string ID_AXES_TEXT = "ID_AXES_TEXT";
		private const string ID_JOG_PLUS_TEXT = "ID_JOG_PLUS_TEXT";
		private const string ID_JOG_MINUS_TEXT = "ID_JOG_MINUS_TEXT";
		private const string ID_MOVE_TEXT = "ID_MOVE_TEXT";
		private const string ID_SERVO_TEXT = "ID_SERVO_TEXT";
		private const string ID_MEASUREMENT_TEXT = "ID_MEASUREMENT_TEXT";
		private const string ID_CALIBRATION_FILE_NAME = "ID_CALIBRATION_FILE_NAME";
		public const string ID_DIGITAL_OUTPUTS_TEXT = "ID_DIGITAL_OUTPUTS_TEXT";
		public const string ID_TTL_OUTPUTS_TEXT = "ID_TTL_OUTPUTS_TEXT";
		public const string ID_PICS_OUTPUTS_TEXT = "ID_PICS_OUTPUTS_TEXT";
		private const string ID_A_B_ANGLES_TEXT = "ID_A_B_ANGLES_TEXT";
		private const string ID_SELECT_TEXT = "ID_SELECT_TEXT";
		private const string ID_CALIB_SPHERE_APPROACH_IJK_TEXT = "ID_CALIB_SPHERE_APPROACH_IJK_TEXT";
		private const string ID_STEM_IJK_TEXT = "ID_STEM_IJK_TEXT";
		private const string ID_INDEX_TEXT = "ID_INDEX_TEXT";
		private const string ID_CALIB_SPHERE_DIAM = "ID_CALIB_SPHERE_DIAM";
		private const string ID_PROBE_TIP_DIAM = "ID_PROBE_TIP_DIAM";
		private const string ID_STEM_DIAM = "ID_STEM_DIAM";
		private const string ID_RESET_SCANNING = "ID_RESET_SCANNING";
		private const string ID_CALIBRATE = "ID_CALIBRATE";
		private const string ID_SCANNING_FILE_FILTER = "ID_SCANNING_FILE_FILTER";
		private const string ID_SELECT_SCANNING_FILE = "ID_SELECT_SCANNING_FILE";
		private const string ID_SELECT_SCANNING_FILE_TO_CALIBRATE = "ID_SELECT_SCANNING_FILE_TO_CALIBRATE";
		public const string ID_STOP_TEXT = "ID_STOP_TEXT";
		public const string ID_PPOFF_TEXT = "ID_PPOFF_TEXT";
		public const string ID_PDAMP_TEXT = "ID_PDAMP_TEXT";
		public const string ID_READ_TEXT = "ID_READ_TEXT";
		public const string ID_LED_OFF_TEXT = "ID_LED_OFF_TEXT";
		private const string ID_DEVACMM_CONTROL_PANEL_TEXT = "ID_DEVACMM_CONTROL_PANEL_TEXT";
		private const string ID_XAXIS_TEXT = "ID_XAXIS_TEXT";
        private const string ID_YAXIS_TEXT = "ID_YAXIS_TEXT";
        private const string ID_ZAXIS_TEXT = "ID_ZAXIS_TEXT";
        private const string ID_SAXIS_TEXT = "ID_SAXIS_TEXT";
        private const string ID_AXIS_TAB = "ID_AXIS_TAB";
        private const string ID_AUX_AXIS_ENABLE_TEXT = "ID_AUX_AXIS_ENABLE_TEXT";
		private const string ID_AUX_AXIS_CONNECT_TEXT = "ID_AUX_AXIS_CONNECT_TEXT";
		private const string ID_X_TEXT = "ID_X_TEXT";
		private const string ID_Y_TEXT = "ID_Y_TEXT";
		private const string ID_Z_TEXT = "ID_Z_TEXT";
		private const string ID_APPLY_TEXT = "ID_APPLY_TEXT";
		private const string ID_PROBE_OFFSETS_TEXT = "ID_PROBE_OFFSETS_TEXT";
		#endregion
		/// <summary>
		/// Number of controller axis slots walked by the position, probe and timer loops; m_AxisPos
		/// and m_ProbePos are indexed 0 to 15 by those loops, so both arrays need at least this
		/// many elements.
		/// </summary>
		private const int MAX_AXES = 16;

		private System.ComponentModel.Container components = null;
		private System.Windows.Forms.GroupBox ControlGroupBox;
		private System.Windows.Forms.CheckBox EnableCheckBox;
		private System.Windows.Forms.CheckBox JoystickCheckBox;
		private System.Windows.Forms.CheckBox ProbeCheckBox;
		private System.Windows.Forms.Button DatumButton;
		private System.Windows.Forms.Button ResetButton;
		private System.Windows.Forms.Button StatusPanelButton;
		private System.Windows.Forms.Button SetupButton;
		private System.Windows.Forms.Button CloseButton;
		private System.Windows.Forms.TextBox ErrorTextBox;
		private System.Windows.Forms.GroupBox AxisGroupBox;
		private System.Windows.Forms.Label AxisLabel3;
		private System.Windows.Forms.Label AxisLabel2;
		private System.Windows.Forms.Label AxisLabel1;
		private System.Windows.Forms.Label AxisPos4;
		private System.Windows.Forms.Label AxisPos3;
		private System.Windows.Forms.Label AxisPos2;
		private System.Windows.Forms.Label AxisPos1;
		private System.Windows.Forms.Button Axis4JogPosButton;
		private System.Windows.Forms.Button Axis3JogPosButton;
		private System.Windows.Forms.Button Axis2JogPosButton;
		private System.Windows.Forms.Button Axis1JogPosButton;
		private System.Windows.Forms.Button Axis4NegJogButton;
		private System.Windows.Forms.Button Axis3NegJogButton;
		private System.Windows.Forms.Button Axis2NegJogButton;
		private System.Windows.Forms.Button Axis1NegJogButton;
		private System.Windows.Forms.NumericUpDown Axis4Target;
		private System.Windows.Forms.NumericUpDown Axis3Target;
		private System.Windows.Forms.NumericUpDown Axis2Target;
		private System.Windows.Forms.NumericUpDown Axis1Target;
		private System.Windows.Forms.Button Axis4MoveButton;
		private System.Windows.Forms.Button Axis3MoveButton;
		private System.Windows.Forms.Button Axis2MoveButton;
		private System.Windows.Forms.Button Axis1MoveButton;
		private System.Windows.Forms.Button Axis1DatumButton;
		private System.Windows.Forms.Button Axis4DatumButton;
		private System.Windows.Forms.Button Axis3DatumButton;
		private System.Windows.Forms.Button Axis2DatumButton;
		private System.Windows.Forms.CheckBox Axis4AtTargetCheckBox;
		private System.Windows.Forms.CheckBox Axis3AtTargetCheckBox;
		private System.Windows.Forms.CheckBox Axis2AtTargetCheckBox;
		private System.Windows.Forms.CheckBox Axis1AtTargetCheckBox;
		private System.Windows.Forms.Timer FormTimer;
		private System.Windows.Forms.Label Axis4ProbeLabel;
		private System.Windows.Forms.Label Axis3ProbeLabel;
		private System.Windows.Forms.Label Axis2ProbeLabel;
		private System.Windows.Forms.Label Axis1ProbeLabel;
		private System.Windows.Forms.Label ProbePosLabel;
		private System.Windows.Forms.Label AxisPosLabel;
		private System.Windows.Forms.PictureBox ProbeStatePictureBox;
		private System.Windows.Forms.GroupBox PHCGroupBox;
		private System.Windows.Forms.Label MachineTypeLabel;
		private System.Windows.Forms.Label Axis1TypeLabel;
		private System.Windows.Forms.Label Axis2TypeLabel;
		private System.Windows.Forms.Label Axis4TypeLabel;
		private System.Windows.Forms.Label Axis3TypeLabel;
		private System.Windows.Forms.CheckBox AutoCheckBox;
		private System.Windows.Forms.Label BLabel;
		private System.Windows.Forms.Label ALabel;
		private System.Windows.Forms.Label MaxLabel;
		private System.Windows.Forms.Label IncLabel;
		private System.Windows.Forms.Label MinLabel;
		private System.Windows.Forms.Label IncBLabel;
		private System.Windows.Forms.Label IncALabel;
		private System.Windows.Forms.Label MinBLabel;
		private System.Windows.Forms.Label MinALabel;
		private System.Windows.Forms.Label MaxBLabel;
		private System.Windows.Forms.Label MaxALabel;
		private System.Windows.Forms.GroupBox ABGroupBox;
		private System.Windows.Forms.Label BPosLabel;
		private System.Windows.Forms.Label APosLabel;
		private System.Windows.Forms.Label CurrentLabel;
		private System.Windows.Forms.GroupBox PhcMoveGroupBox;
		private System.Windows.Forms.Label AAxisLabel;
		private System.Windows.Forms.Label BAxisLabel;
		private System.Windows.Forms.Button PHCMoveButton;
		private System.Windows.Forms.ComboBox BPosComboBox;
		private System.Windows.Forms.ComboBox APosComboBox;
		private System.Windows.Forms.ComboBox AxisComboBox;
		private System.Windows.Forms.CheckBox ActiveCheckBox;
		private System.Windows.Forms.CheckBox InUseCheckBox;
		private System.Windows.Forms.CheckBox InOperationCheckBox;
		private System.Windows.Forms.GroupBox ScanningGroupBox;
		private System.Windows.Forms.Button CalibrateButton;
		private System.Windows.Forms.Button ScanningResetButton;
		private System.Windows.Forms.Button SelectCalibrationFileButton;
		private System.Windows.Forms.Label StemDiamLabel;
		private System.Windows.Forms.Label ProbeTipDiamLabel;
		private System.Windows.Forms.Label CalibrationSphereDiameterLabel;
		private System.Windows.Forms.Label CalShereApproachijkLabel;
		private System.Windows.Forms.Label StemijkLabel;
		private System.Windows.Forms.NumericUpDown CalibSphereDiamNumericUpDown;
		private System.Windows.Forms.NumericUpDown ProbeTipDiamNumericUpDown;
		private System.Windows.Forms.NumericUpDown StemDiamNumericUpDown;
		private System.Windows.Forms.NumericUpDown CalibSphereApproachjNumericUpDown;
		private System.Windows.Forms.NumericUpDown CalibSphereApproachiNumericUpDown;
		private System.Windows.Forms.NumericUpDown CalibSphereApproachkNumericUpDown;
		private System.Windows.Forms.NumericUpDown StemkNumericUpDown;
		private System.Windows.Forms.NumericUpDown StemjNumericUpDown;
		private System.Windows.Forms.NumericUpDown StemiNumericUpDown;
		private System.Windows.Forms.Label AxisNameLabel;
		private System.Windows.Forms.Label Channel1Label;
		private System.Windows.Forms.Label ChannelNameLabel;
		private System.Windows.Forms.Label Channel4Label;
		private System.Windows.Forms.Label Channel3Label;
		private System.Windows.Forms.Label Channel2Label;
		private System.Windows.Forms.CheckBox AuxAxisEnableCheckBox;
		private System.Windows.Forms.Label MoveSpeedLabel;
		private System.Windows.Forms.Label ScanSpeedLabel;
		private System.Windows.Forms.NumericUpDown ScanSpeedNumericUpDown;
		private System.Windows.Forms.NumericUpDown MoveSpeedNumericUpDown;
		private System.Windows.Forms.NumericUpDown ProbingNumericUpDown;
		private System.Windows.Forms.Label ProbingLabel;
		private System.Windows.Forms.Button OutputButton;
		private System.Windows.Forms.CheckBox AuxAxisConnectCheckBox;
		private System.Windows.Forms.GroupBox ProbeOffsetGroupBox;
		private System.Windows.Forms.Button ProbeOffsetApplyButton;
		private System.Windows.Forms.NumericUpDown ZProbeOffsetNumericUpDown;
		private System.Windows.Forms.NumericUpDown YProbeOffsetNumericUpDown;
		private System.Windows.Forms.NumericUpDown XProbeOffsetNumericUpDown;
		private System.Windows.Forms.Label ZProbeOffsetLabel;
		private System.Windows.Forms.Label YProbeOffsetLabel;
		private System.Windows.Forms.Label XProbeOffsetLabel;
		/// <summary>
		/// Localized prompt texts, stored at the same index as their key in m_PromptNames.
		/// </summary>
		public string[] m_Prompts;
		/// <summary>
		/// United States English prompt texts, parallel to m_PromptNames; GetPrompt falls back to
		/// these when the localized entry at the same slot is null or empty.
		/// </summary>
		public string[] m_USPrompts;
		/// <summary>
		/// Key table shared by both prompt arrays; a key takes the first null slot the first time
		/// SetPrompts or SetUSPrompts sees it, and that slot index then serves both languages.
		/// </summary>
		public string[] m_PromptNames;
		/// <summary>
		/// Count of entries found by the latest parse that found any; the extraction walk in
		/// LoadDataFromXML runs only while this is above zero.
		/// </summary>
		public int m_NumPrompts = 0;
		/// <summary>
		/// Length of m_PromptNames; the key table is reallocated only when a parse needs more slots
		/// than this.
		/// </summary>
		private int m_nPromptNamesSize = 0;
		/// <summary>
		/// Controller object that every command and status read goes through; it has to be set
		/// before any handler or the timer runs, since none of them tests it for null.
		/// </summary>
		public BribeDor.ClassController axController;
		/// <summary>
		/// Bit mask of busy rows: bits 1, 2 and 4 for the first three rows and 1 &lt;&lt;
		/// m_Axis4Index for the fourth; -1 sets every bit and locks all motion controls. Example:
		/// moving rows 1 and 3 gives 1 | 4 = 5.
		/// </summary>
		private short m_AxesMotionsInProgress = 0;
		/// <summary>
		/// Busy bit queued by a jog end handler; OnFormTimer removes it from
		/// m_AxesMotionsInProgress only once motion is no longer active, so a jog's row stays
		/// locked until the axis has actually stopped.
		/// </summary>
		private short m_JogClearMask = 0;
		/// <summary>
		/// Row index shown in the fourth line, 3 plus the AxisComboBox selection; it indexes
		/// m_AxisObjects, m_AxisType, m_AxisIndexes and m_AxisConnectionEnabled and gives the
		/// fourth row's busy bit 1 &lt;&lt; m_Axis4Index.
		/// </summary>
		private short m_Axis4Index = 3;
		/// <summary>
		/// Number of configured axes; with a zero mask UpdateUIBusyStatus enables a row only when
		/// this count covers it.
		/// </summary>
		private int m_NumAxis = 0;
		/// <summary>
		/// Last reported position per axis slot, so position labels are rewritten only when a value
		/// changes.
		/// </summary>
		private double[] m_AxisPos;
		/// <summary>
		/// Last probe trigger position per axis slot; the fourth row's probe label is restored from
		/// it when AxisComboBox changes.
		/// </summary>
		private double[] m_ProbePos;
		/// <summary>
		/// Control type per row index; only Servo rows get jog, move and target controls enabled.
		/// </summary>
		private AxisControlTypes[] m_AxisType;
		
		/// <summary>
		/// Controller axis index being jogged, or -1 while no jog button is held.
		/// </summary>
		private short m_JogAxis = -1;
		/// <summary>
		/// Direction of the current jog; decides which of the row's two jog buttons stays enabled
		/// while the row is locked.
		/// </summary>
		private bool m_JogUp = false;
		/// <summary>
		/// Image shown in the probe state box while the probe is enabled and not deflected;
		/// assigning null clears the box.
		/// </summary>
		private Image ProbeStatusRedImage;
		private ControllerMachineTypes m_MachineType;
		/// <summary>
		/// True only while ScanCalibrate runs; UpdateUIBusyStatus and UpdatePHCUI then also lock
		/// the scanning parameters and the Auto box.
		/// </summary>
		private bool m_bScanning = false;
		/// <summary>
		/// Channel number per row index, shown before the axis name in the fourth row's channel
		/// label.
		/// </summary>
		private short[] m_AxisIndexes;
		/// <summary>
		/// Maps a row index to the controller axis index passed to get_AxisArray.
		/// </summary>
		private short[] m_AxisObjects;
		/// <summary>
		/// Per row index, whether enabling its axis connection last succeeded; used to restore the
		/// connect box when the row is shown again or its axis is re-enabled.
		/// </summary>
		private bool[] m_AxisConnectionEnabled;
		/// <summary>
		/// Fourth-row position when its last Move started; with the target and the position from
		/// the previous tick, OnFormTimer uses it to decide that the move has finished.
		/// </summary>
		private double m_Axis4StartPos;
		private double m_Axis4Target;
		/// <summary>
		/// Fourth-row position read at the previous timer tick during a move.
		/// </summary>
		private double m_Axis4LastPositionActual;
		/// <summary>
		/// Probe-head auto mode as last shown; OnFormTimer compares it with the controller so the
		/// check box and combos are updated only when the mode changes.
		/// </summary>
		private bool m_bLastAutoMode = false;
		/// <summary>
		/// Whether the red image is shown now, so the timer assigns the image only on a change
		/// rather than on every tick.
		/// </summary>
		private bool m_bProbeImageRed = false;

		/// <summary>
		/// Releases the designer's component container, which holds FormTimer, before the base form
		/// disposes its controls.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
				if (components != null) 
				{
					components.Dispose();
				}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
			this.ControlGroupBox = new System.Windows.Forms.GroupBox();
			this.OutputButton = new System.Windows.Forms.Button();
			this.MachineTypeLabel = new System.Windows.Forms.Label();
			this.ProbeStatePictureBox = new System.Windows.Forms.PictureBox();
			this.CloseButton = new System.Windows.Forms.Button();
			this.SetupButton = new System.Windows.Forms.Button();
			this.StatusPanelButton = new System.Windows.Forms.Button();
			this.ResetButton = new System.Windows.Forms.Button();
			this.DatumButton = new System.Windows.Forms.Button();
			this.ProbeCheckBox = new System.Windows.Forms.CheckBox();
			this.JoystickCheckBox = new System.Windows.Forms.CheckBox();
			this.EnableCheckBox = new System.Windows.Forms.CheckBox();
			this.ErrorTextBox = new System.Windows.Forms.TextBox();
			this.AxisGroupBox = new System.Windows.Forms.GroupBox();
			this.AuxAxisConnectCheckBox = new System.Windows.Forms.CheckBox();
			this.AuxAxisEnableCheckBox = new System.Windows.Forms.CheckBox();
			this.Channel4Label = new System.Windows.Forms.Label();
			this.Channel3Label = new System.Windows.Forms.Label();
			this.Channel2Label = new System.Windows.Forms.Label();
			this.Channel1Label = new System.Windows.Forms.Label();
			this.ChannelNameLabel = new System.Windows.Forms.Label();
			this.Axis2TypeLabel = new System.Windows.Forms.Label();
			this.AxisNameLabel = new System.Windows.Forms.Label();
			this.AxisComboBox = new System.Windows.Forms.ComboBox();
			this.Axis4TypeLabel = new System.Windows.Forms.Label();
			this.Axis3TypeLabel = new System.Windows.Forms.Label();
			this.Axis1TypeLabel = new System.Windows.Forms.Label();
			this.ProbePosLabel = new System.Windows.Forms.Label();
			this.AxisPosLabel = new System.Windows.Forms.Label();
			this.Axis4ProbeLabel = new System.Windows.Forms.Label();
			this.Axis3ProbeLabel = new System.Windows.Forms.Label();
			this.Axis2ProbeLabel = new System.Windows.Forms.Label();
			this.Axis1ProbeLabel = new System.Windows.Forms.Label();
			this.Axis4AtTargetCheckBox = new System.Windows.Forms.CheckBox();
			this.Axis3AtTargetCheckBox = new System.Windows.Forms.CheckBox();
			this.Axis2AtTargetCheckBox = new System.Windows.Forms.CheckBox();
			this.Axis1AtTargetCheckBox = new System.Windows.Forms.CheckBox();
			this.Axis4DatumButton = new System.Windows.Forms.Button();
			this.Axis3DatumButton = new System.Windows.Forms.Button();
			this.Axis2DatumButton = new System.Windows.Forms.Button();
			this.Axis1DatumButton = new System.Windows.Forms.Button();
			this.Axis4MoveButton = new System.Windows.Forms.Button();
			this.Axis3MoveButton = new System.Windows.Forms.Button();
			this.Axis2MoveButton = new System.Windows.Forms.Button();
			this.Axis1MoveButton = new System.Windows.Forms.Button();
			this.Axis4Target = new System.Windows.Forms.NumericUpDown();
			this.Axis3Target = new System.Windows.Forms.NumericUpDown();
			this.Axis2Target = new System.Windows.Forms.NumericUpDown();
			this.Axis1Target = new System.Windows.Forms.NumericUpDown();
			this.Axis4NegJogButton = new System.Windows.Forms.Button();
			this.Axis3NegJogButton = new System.Windows.Forms.Button();
			this.Axis2NegJogButton = new System.Windows.Forms.Button();
			this.Axis1NegJogButton = new System.Windows.Forms.Button();
			this.Axis4JogPosButton = new System.Windows.Forms.Button();
			this.Axis3JogPosButton = new System.Windows.Forms.Button();
			this.Axis2JogPosButton = new System.Windows.Forms.Button();
			this.Axis1JogPosButton = new System.Windows.Forms.Button();
			this.AxisPos4 = new System.Windows.Forms.Label();
			this.AxisPos3 = new System.Windows.Forms.Label();
			this.AxisPos2 = new System.Windows.Forms.Label();
			this.AxisPos1 = new System.Windows.Forms.Label();
			this.AxisLabel3 = new System.Windows.Forms.Label();
			this.AxisLabel2 = new System.Windows.Forms.Label();
			this.AxisLabel1 = new System.Windows.Forms.Label();
			this.FormTimer = new System.Windows.Forms.Timer(this.components);
			this.PHCGroupBox = new System.Windows.Forms.GroupBox();
			this.InOperationCheckBox = new System.Windows.Forms.CheckBox();
			this.ActiveCheckBox = new System.Windows.Forms.CheckBox();
			this.InUseCheckBox = new System.Windows.Forms.CheckBox();
			this.PhcMoveGroupBox = new System.Windows.Forms.GroupBox();
			this.BPosComboBox = new System.Windows.Forms.ComboBox();
			this.APosComboBox = new System.Windows.Forms.ComboBox();
			this.AAxisLabel = new System.Windows.Forms.Label();
			this.BAxisLabel = new System.Windows.Forms.Label();
			this.PHCMoveButton = new System.Windows.Forms.Button();
			this.ABGroupBox = new System.Windows.Forms.GroupBox();
			this.BPosLabel = new System.Windows.Forms.Label();
			this.APosLabel = new System.Windows.Forms.Label();
			this.CurrentLabel = new System.Windows.Forms.Label();
			this.IncBLabel = new System.Windows.Forms.Label();
			this.IncALabel = new System.Windows.Forms.Label();
			this.MinBLabel = new System.Windows.Forms.Label();
			this.MinALabel = new System.Windows.Forms.Label();
			this.MaxBLabel = new System.Windows.Forms.Label();
			this.MaxALabel = new System.Windows.Forms.Label();
			this.IncLabel = new System.Windows.Forms.Label();
			this.MinLabel = new System.Windows.Forms.Label();
			this.MaxLabel = new System.Windows.Forms.Label();
			this.BLabel = new System.Windows.Forms.Label();
			this.ALabel = new System.Windows.Forms.Label();
			this.AutoCheckBox = new System.Windows.Forms.CheckBox();
			this.ScanningGroupBox = new System.Windows.Forms.GroupBox();
			this.ProbingNumericUpDown = new System.Windows.Forms.NumericUpDown();
			this.ProbingLabel = new System.Windows.Forms.Label();
			this.MoveSpeedNumericUpDown = new System.Windows.Forms.NumericUpDown();
			this.ScanSpeedNumericUpDown = new System.Windows.Forms.NumericUpDown();
			this.MoveSpeedLabel = new System.Windows.Forms.Label();
			this.ScanSpeedLabel = new System.Windows.Forms.Label();
			this.StemkNumericUpDown = new System.Windows.Forms.NumericUpDown();
			this.StemjNumericUpDown = new System.Windows.Forms.NumericUpDown();
			this.StemiNumericUpDown = new System.Windows.Forms.NumericUpDown();
			this.CalibSphereApproachkNumericUpDown = new System.Windows.Forms.NumericUpDown();
			this.CalibSphereApproachjNumericUpDown = new System.Windows.Forms.NumericUpDown();
			this.CalibSphereApproachiNumericUpDown = new System.Windows.Forms.NumericUpDown();
			this.StemDiamNumericUpDown = new System.Windows.Forms.NumericUpDown();
			this.ProbeTipDiamNumericUpDown = new System.Windows.Forms.NumericUpDown();
			this.CalibSphereDiamNumericUpDown = new System.Windows.Forms.NumericUpDown();
			this.StemijkLabel = new System.Windows.Forms.Label();
			this.CalShereApproachijkLabel = new System.Windows.Forms.Label();
			this.StemDiamLabel = new System.Windows.Forms.Label();
			this.ProbeTipDiamLabel = new System.Windows.Forms.Label();
			this.CalibrationSphereDiameterLabel = new System.Windows.Forms.Label();
			this.SelectCalibrationFileButton = new System.Windows.Forms.Button();
			this.CalibrateButton = new System.Windows.Forms.Button();
			this.ScanningResetButton = new System.Windows.Forms.Button();
			this.ProbeOffsetGroupBox = new System.Windows.Forms.GroupBox();
			this.ProbeOffsetApplyButton = new System.Windows.Forms.Button();
			this.XProbeOffsetNumericUpDown = new System.Windows.Forms.NumericUpDown();
			this.YProbeOffsetNumericUpDown = new System.Windows.Forms.NumericUpDown();
			this.ZProbeOffsetNumericUpDown = new System.Windows.Forms.NumericUpDown();
			this.XProbeOffsetLabel = new System.Windows.Forms.Label();
			this.YProbeOffsetLabel = new System.Windows.Forms.Label();
			this.ZProbeOffsetLabel = new System.Windows.Forms.Label();
			this.ControlGroupBox.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.ProbeStatePictureBox)).BeginInit();
			this.AxisGroupBox.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.Axis4Target)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.Axis3Target)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.Axis2Target)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.Axis1Target)).BeginInit();
			this.PHCGroupBox.SuspendLayout();
			this.PhcMoveGroupBox.SuspendLayout();
			this.ABGroupBox.SuspendLayout();
			this.ScanningGroupBox.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.ProbingNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.MoveSpeedNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.ScanSpeedNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.StemkNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.StemjNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.StemiNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.CalibSphereApproachkNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.CalibSphereApproachjNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.CalibSphereApproachiNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.StemDiamNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.ProbeTipDiamNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.CalibSphereDiamNumericUpDown)).BeginInit();
			this.ProbeOffsetGroupBox.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.XProbeOffsetNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.YProbeOffsetNumericUpDown)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.ZProbeOffsetNumericUpDown)).BeginInit();
			this.SuspendLayout();
			// 
			// ControlGroupBox
			// 
			this.ControlGroupBox.Controls.Add(this.OutputButton);
			this.ControlGroupBox.Controls.Add(this.MachineTypeLabel);
			this.ControlGroupBox.Controls.Add(this.ProbeStatePictureBox);
			this.ControlGroupBox.Controls.Add(this.StatusPanelButton);
			this.ControlGroupBox.Controls.Add(this.ResetButton);
			this.ControlGroupBox.Controls.Add(this.DatumButton);
			this.ControlGroupBox.Controls.Add(this.ProbeCheckBox);
			this.ControlGroupBox.Controls.Add(this.JoystickCheckBox);
			this.ControlGroupBox.Controls.Add(this.EnableCheckBox);
			this.ControlGroupBox.Location = new System.Drawing.Point(12, 1);
			this.ControlGroupBox.Name = "ControlGroupBox";
			this.ControlGroupBox.Size = new System.Drawing.Size(790, 36);
			this.ControlGroupBox.TabIndex = 0;
			this.ControlGroupBox.TabStop = false;
			// 
			// OutputButton
			// 
			this.OutputButton.Location = new System.Drawing.Point(322, 9);
			this.OutputButton.Name = "OutputButton";
			this.OutputButton.Size = new System.Drawing.Size(75, 23);
			this.OutputButton.TabIndex = 3;
			this.OutputButton.Text = "Outputs";
			this.OutputButton.UseVisualStyleBackColor = true;
			this.OutputButton.Click += new System.EventHandler(this.OnOutputsClicked);
			// 
			// MachineTypeLabel
			// 
			this.MachineTypeLabel.AutoSize = true;
			this.MachineTypeLabel.Location = new System.Drawing.Point(215, 14);
			this.MachineTypeLabel.Name = "MachineTypeLabel";
			this.MachineTypeLabel.Size = new System.Drawing.Size(75, 13);
			this.MachineTypeLabel.TabIndex = 3;
			this.MachineTypeLabel.Text = "Machine Type";
			// 
			// ProbeStatePictureBox
			// 
			this.ProbeStatePictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.ProbeStatePictureBox.Location = new System.Drawing.Point(190, 12);
			this.ProbeStatePictureBox.Name = "ProbeStatePictureBox";
			this.ProbeStatePictureBox.Size = new System.Drawing.Size(16, 16);
			this.ProbeStatePictureBox.TabIndex = 3;
			this.ProbeStatePictureBox.TabStop = false;
			// 
			// CloseButton
			// 
			this.CloseButton.Location = new System.Drawing.Point(864, 10);
			this.CloseButton.Name = "CloseButton";
			this.CloseButton.Size = new System.Drawing.Size(75, 23);
			this.CloseButton.TabIndex = 8;
			this.CloseButton.Text = "Close";
			this.CloseButton.UseVisualStyleBackColor = true;
			this.CloseButton.Click += new System.EventHandler(this.OnClose);
			// 
			// SetupButton
			// 
			this.SetupButton.Location = new System.Drawing.Point(757, 10);
			this.SetupButton.Name = "SetupButton";
			this.SetupButton.Size = new System.Drawing.Size(75, 23);
			this.SetupButton.TabIndex = 7;
			this.SetupButton.Text = "Config";
			this.SetupButton.UseVisualStyleBackColor = true;
			this.SetupButton.Click += new System.EventHandler(this.OnSetup);
			// 
			// StatusPanelButton
			// 
			this.StatusPanelButton.Location = new System.Drawing.Point(636, 9);
			this.StatusPanelButton.Name = "StatusPanelButton";
			this.StatusPanelButton.Size = new System.Drawing.Size(75, 23);
			this.StatusPanelButton.TabIndex = 6;
			this.StatusPanelButton.Text = "Status Panel";
			this.StatusPanelButton.UseVisualStyleBackColor = true;
			this.StatusPanelButton.Click += new System.EventHandler(this.OnStatusPanel);
			// 
			// ResetButton
			// 
			this.ResetButton.Location = new System.Drawing.Point(532, 9);
			this.ResetButton.Name = "ResetButton";
			this.ResetButton.Size = new System.Drawing.Size(75, 23);
			this.ResetButton.TabIndex = 5;
			this.ResetButton.Text = "Reset";
			this.ResetButton.UseVisualStyleBackColor = true;
			this.ResetButton.Click += new System.EventHandler(this.OnReset);
			// 
			// DatumButton
			// 
			this.DatumButton.Location = new System.Drawing.Point(427, 9);
			this.DatumButton.Name = "DatumButton";
			this.DatumButton.Size = new System.Drawing.Size(75, 23);
			this.DatumButton.TabIndex = 4;
			this.DatumButton.Text = "Datum";
			this.DatumButton.UseVisualStyleBackColor = true;
			this.DatumButton.Click += new System.EventHandler(this.OnDatum);
			// 
			// ProbeCheckBox
			// 
			this.ProbeCheckBox.AutoSize = true;
			this.ProbeCheckBox.Checked = true;
			this.ProbeCheckBox.CheckState = System.Windows.Forms.CheckState.Checked;
			this.ProbeCheckBox.Location = new System.Drawing.Point(135, 13);
			this.ProbeCheckBox.Name = "ProbeCheckBox";
			this.ProbeCheckBox.Size = new System.Drawing.Size(54, 17);
			this.ProbeCheckBox.TabIndex = 2;
			this.ProbeCheckBox.Text = "Probe";
			this.ProbeCheckBox.UseVisualStyleBackColor = true;
			this.ProbeCheckBox.CheckedChanged += new System.EventHandler(this.OnProbeChanged);
			// 
			// JoystickCheckBox
			// 
			this.JoystickCheckBox.AutoSize = true;
			this.JoystickCheckBox.Checked = true;
			this.JoystickCheckBox.CheckState = System.Windows.Forms.CheckState.Checked;
			this.JoystickCheckBox.Location = new System.Drawing.Point(70, 13);
			this.JoystickCheckBox.Name = "JoystickCheckBox";
			this.JoystickCheckBox.Size = new System.Drawing.Size(64, 17);
			this.JoystickCheckBox.TabIndex = 1;
			this.JoystickCheckBox.Text = "Joystick";
			this.JoystickCheckBox.UseVisualStyleBackColor = true;
			this.JoystickCheckBox.CheckedChanged += new System.EventHandler(this.OnJoystickChanged);
			// 
			// EnableCheckBox
			// 
			this.EnableCheckBox.AutoSize = true;
			this.EnableCheckBox.Checked = true;
			this.EnableCheckBox.CheckState = System.Windows.Forms.CheckState.Checked;
			this.EnableCheckBox.Location = new System.Drawing.Point(9, 13);
			this.EnableCheckBox.Name = "EnableCheckBox";
			this.EnableCheckBox.Size = new System.Drawing.Size(59, 17);
			this.EnableCheckBox.TabIndex = 0;
			this.EnableCheckBox.Text = "Enable";
			this.EnableCheckBox.UseVisualStyleBackColor = true;
			this.EnableCheckBox.CheckedChanged += new System.EventHandler(this.OnEnableChanged);
			// 
			// ErrorTextBox
			// 
			this.ErrorTextBox.Location = new System.Drawing.Point(12, 476);
			this.ErrorTextBox.Name = "ErrorTextBox";
			this.ErrorTextBox.ReadOnly = true;
			this.ErrorTextBox.Size = new System.Drawing.Size(959, 20);
			this.ErrorTextBox.TabIndex = 1;
			this.ErrorTextBox.TabStop = false;
			// 
			// AxisGroupBox
			// 
			this.AxisGroupBox.Controls.Add(this.AuxAxisConnectCheckBox);
			this.AxisGroupBox.Controls.Add(this.AuxAxisEnableCheckBox);
			this.AxisGroupBox.Controls.Add(this.Channel4Label);
			this.AxisGroupBox.Controls.Add(this.Channel3Label);
			this.AxisGroupBox.Controls.Add(this.Channel2Label);
			this.AxisGroupBox.Controls.Add(this.Channel1Label);
			this.AxisGroupBox.Controls.Add(this.ChannelNameLabel);
			this.AxisGroupBox.Controls.Add(this.Axis2TypeLabel);
			this.AxisGroupBox.Controls.Add(this.AxisNameLabel);
			this.AxisGroupBox.Controls.Add(this.AxisComboBox);
			this.AxisGroupBox.Controls.Add(this.Axis4TypeLabel);
			this.AxisGroupBox.Controls.Add(this.Axis3TypeLabel);
			this.AxisGroupBox.Controls.Add(this.Axis1TypeLabel);
			this.AxisGroupBox.Controls.Add(this.ProbePosLabel);
			this.AxisGroupBox.Controls.Add(this.AxisPosLabel);
			this.AxisGroupBox.Controls.Add(this.Axis4ProbeLabel);
			this.AxisGroupBox.Controls.Add(this.Axis3ProbeLabel);
			this.AxisGroupBox.Controls.Add(this.Axis2ProbeLabel);
			this.AxisGroupBox.Controls.Add(this.Axis1ProbeLabel);
			this.AxisGroupBox.Controls.Add(this.Axis4AtTargetCheckBox);
			this.AxisGroupBox.Controls.Add(this.Axis3AtTargetCheckBox);
			this.AxisGroupBox.Controls.Add(this.Axis2AtTargetCheckBox);
			this.AxisGroupBox.Controls.Add(this.Axis1AtTargetCheckBox);
			this.AxisGroupBox.Controls.Add(this.Axis4DatumButton);
			this.AxisGroupBox.Controls.Add(this.Axis3DatumButton);
			this.AxisGroupBox.Controls.Add(this.Axis2DatumButton);
			this.AxisGroupBox.Controls.Add(this.Axis1DatumButton);
			this.AxisGroupBox.Controls.Add(this.Axis4MoveButton);
			this.AxisGroupBox.Controls.Add(this.Axis3MoveButton);
			this.AxisGroupBox.Controls.Add(this.Axis2MoveButton);
			this.AxisGroupBox.Controls.Add(this.Axis1MoveButton);
			this.AxisGroupBox.Controls.Add(this.Axis4Target);
			this.AxisGroupBox.Controls.Add(this.Axis3Target);
			this.AxisGroupBox.Controls.Add(this.Axis2Target);
			this.AxisGroupBox.Controls.Add(this.Axis1Target);
			this.AxisGroupBox.Controls.Add(this.Axis4NegJogButton);
			this.AxisGroupBox.Controls.Add(this.Axis3NegJogButton);
			this.AxisGroupBox.Controls.Add(this.Axis2NegJogButton);
			this.AxisGroupBox.Controls.Add(this.Axis1NegJogButton);
			this.AxisGroupBox.Controls.Add(this.Axis4JogPosButton);
			this.AxisGroupBox.Controls.Add(this.Axis3JogPosButton);
			this.AxisGroupBox.Controls.Add(this.Axis2JogPosButton);
			this.AxisGroupBox.Controls.Add(this.Axis1JogPosButton);
			this.AxisGroupBox.Controls.Add(this.AxisPos4);
			this.AxisGroupBox.Controls.Add(this.AxisPos3);
			this.AxisGroupBox.Controls.Add(this.AxisPos2);
			this.AxisGroupBox.Controls.Add(this.AxisPos1);
			this.AxisGroupBox.Controls.Add(this.AxisLabel3);
			this.AxisGroupBox.Controls.Add(this.AxisLabel2);
			this.AxisGroupBox.Controls.Add(this.AxisLabel1);
			this.AxisGroupBox.Location = new System.Drawing.Point(13, 43);
			this.AxisGroupBox.Name = "AxisGroupBox";
			this.AxisGroupBox.Size = new System.Drawing.Size(932, 179);
			this.AxisGroupBox.TabIndex = 9;
			this.AxisGroupBox.TabStop = false;
			this.AxisGroupBox.Text = "Axes";
			// 
			// AuxAxisConnectCheckBox
			// 
			this.AuxAxisConnectCheckBox.AutoSize = true;
			this.AuxAxisConnectCheckBox.Location = new System.Drawing.Point(145, 153);
			this.AuxAxisConnectCheckBox.Name = "AuxAxisConnectCheckBox";
			this.AuxAxisConnectCheckBox.Size = new System.Drawing.Size(109, 17);
			this.AuxAxisConnectCheckBox.TabIndex = 26;
			this.AuxAxisConnectCheckBox.Text = "Aux Axis Connect";
			this.AuxAxisConnectCheckBox.UseVisualStyleBackColor = true;
			this.AuxAxisConnectCheckBox.CheckedChanged += new System.EventHandler(this.UaxAxis4ConnectChanged);
			// 
			// AuxAxisEnableCheckBox
			// 
			this.AuxAxisEnableCheckBox.AutoSize = true;
			this.AuxAxisEnableCheckBox.Location = new System.Drawing.Point(25, 153);
			this.AuxAxisEnableCheckBox.Name = "AuxAxisEnableCheckBox";
			this.AuxAxisEnableCheckBox.Size = new System.Drawing.Size(102, 17);
			this.AuxAxisEnableCheckBox.TabIndex = 25;
			this.AuxAxisEnableCheckBox.Text = "Aux Axis Enable";
			this.AuxAxisEnableCheckBox.UseVisualStyleBackColor = true;
			this.AuxAxisEnableCheckBox.CheckedChanged += new System.EventHandler(this.OnAxis4EnableChheckedChange);
			// 
			// Channel4Label
			// 
			this.Channel4Label.AutoSize = true;
			this.Channel4Label.Location = new System.Drawing.Point(85, 123);
			this.Channel4Label.Name = "Channel4Label";
			this.Channel4Label.Size = new System.Drawing.Size(27, 13);
			this.Channel4Label.TabIndex = 48;
			this.Channel4Label.Text = "3 - s";
			// 
			// Channel3Label
			// 
			this.Channel3Label.AutoSize = true;
			this.Channel3Label.Location = new System.Drawing.Point(85, 92);
			this.Channel3Label.Name = "Channel3Label";
			this.Channel3Label.Size = new System.Drawing.Size(27, 13);
			this.Channel3Label.TabIndex = 47;
			this.Channel3Label.Text = "2 - z";
			// 
			// Channel2Label
			// 
			this.Channel2Label.AutoSize = true;
			this.Channel2Label.Location = new System.Drawing.Point(85, 64);
			this.Channel2Label.Name = "Channel2Label";
			this.Channel2Label.Size = new System.Drawing.Size(27, 13);
			this.Channel2Label.TabIndex = 46;
			this.Channel2Label.Text = "1 - y";
			// 
			// Channel1Label
			// 
			this.Channel1Label.AutoSize = true;
			this.Channel1Label.Location = new System.Drawing.Point(85, 37);
			this.Channel1Label.Name = "Channel1Label";
			this.Channel1Label.Size = new System.Drawing.Size(27, 13);
			this.Channel1Label.TabIndex = 45;
			this.Channel1Label.Text = "0 - x";
			// 
			// ChannelNameLabel
			// 
			this.ChannelNameLabel.AutoSize = true;
			this.ChannelNameLabel.Location = new System.Drawing.Point(81, 16);
			this.ChannelNameLabel.Name = "ChannelNameLabel";
			this.ChannelNameLabel.Size = new System.Drawing.Size(46, 13);
			this.ChannelNameLabel.TabIndex = 44;
			this.ChannelNameLabel.Text = "Channel";
			// 
			// Axis2TypeLabel
			// 
			this.Axis2TypeLabel.AutoSize = true;
			this.Axis2TypeLabel.Location = new System.Drawing.Point(831, 65);
			this.Axis2TypeLabel.Name = "Axis2TypeLabel";
			this.Axis2TypeLabel.Size = new System.Drawing.Size(50, 13);
			this.Axis2TypeLabel.TabIndex = 39;
			this.Axis2TypeLabel.Text = "AxisType";
			// 
			// AxisNameLabel
			// 
			this.AxisNameLabel.AutoSize = true;
			this.AxisNameLabel.Location = new System.Drawing.Point(7, 16);
			this.AxisNameLabel.Name = "AxisNameLabel";
			this.AxisNameLabel.Size = new System.Drawing.Size(57, 13);
			this.AxisNameLabel.TabIndex = 43;
			this.AxisNameLabel.Text = "Axis Name";
			// 
			// AxisComboBox
			// 
			this.AxisComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.AxisComboBox.FormattingEnabled = true;
			this.AxisComboBox.Location = new System.Drawing.Point(12, 119);
			this.AxisComboBox.Name = "AxisComboBox";
			this.AxisComboBox.Size = new System.Drawing.Size(55, 21);
			this.AxisComboBox.TabIndex = 18;
			this.AxisComboBox.SelectedIndexChanged += new System.EventHandler(this.OnAxis4Changed);
			// 
			// Axis4TypeLabel
			// 
			this.Axis4TypeLabel.AutoSize = true;
			this.Axis4TypeLabel.Location = new System.Drawing.Point(831, 123);
			this.Axis4TypeLabel.Name = "Axis4TypeLabel";
			this.Axis4TypeLabel.Size = new System.Drawing.Size(50, 13);
			this.Axis4TypeLabel.TabIndex = 41;
			this.Axis4TypeLabel.Text = "AxisType";
			// 
			// Axis3TypeLabel
			// 
			this.Axis3TypeLabel.AutoSize = true;
			this.Axis3TypeLabel.Location = new System.Drawing.Point(831, 92);
			this.Axis3TypeLabel.Name = "Axis3TypeLabel";
			this.Axis3TypeLabel.Size = new System.Drawing.Size(50, 13);
			this.Axis3TypeLabel.TabIndex = 40;
			this.Axis3TypeLabel.Text = "AxisType";
			// 
			// Axis1TypeLabel
			// 
			this.Axis1TypeLabel.AutoSize = true;
			this.Axis1TypeLabel.Location = new System.Drawing.Point(831, 34);
			this.Axis1TypeLabel.Name = "Axis1TypeLabel";
			this.Axis1TypeLabel.Size = new System.Drawing.Size(50, 13);
			this.Axis1TypeLabel.TabIndex = 38;
			this.Axis1TypeLabel.Text = "AxisType";
			// 
			// ProbePosLabel
			// 
			this.ProbePosLabel.AutoSize = true;
			this.ProbePosLabel.Location = new System.Drawing.Point(205, 16);
			this.ProbePosLabel.Name = "ProbePosLabel";
			this.ProbePosLabel.Size = new System.Drawing.Size(35, 13);
			this.ProbePosLabel.TabIndex = 37;
			this.ProbePosLabel.Text = "Probe";
			// 
			// AxisPosLabel
			// 
			this.AxisPosLabel.AutoSize = true;
			this.AxisPosLabel.Location = new System.Drawing.Point(134, 16);
			this.AxisPosLabel.Name = "AxisPosLabel";
			this.AxisPosLabel.Size = new System.Drawing.Size(44, 13);
			this.AxisPosLabel.TabIndex = 36;
			this.AxisPosLabel.Text = "Position";
			// 
			// Axis4ProbeLabel
			// 
			this.Axis4ProbeLabel.Location = new System.Drawing.Point(191, 123);
			this.Axis4ProbeLabel.Name = "Axis4ProbeLabel";
			this.Axis4ProbeLabel.Size = new System.Drawing.Size(49, 13);
			this.Axis4ProbeLabel.TabIndex = 35;
			this.Axis4ProbeLabel.Text = "0.000";
			this.Axis4ProbeLabel.TextAlign = System.Drawing.ContentAlignment.TopRight;
			// 
			// Axis3ProbeLabel
			// 
			this.Axis3ProbeLabel.Location = new System.Drawing.Point(191, 92);
			this.Axis3ProbeLabel.Name = "Axis3ProbeLabel";
			this.Axis3ProbeLabel.Size = new System.Drawing.Size(49, 13);
			this.Axis3ProbeLabel.TabIndex = 34;
			this.Axis3ProbeLabel.Text = "0.000";
			this.Axis3ProbeLabel.TextAlign = System.Drawing.ContentAlignment.TopRight;
			// 
			// Axis2ProbeLabel
			// 
			this.Axis2ProbeLabel.Location = new System.Drawing.Point(191, 65);
			this.Axis2ProbeLabel.Name = "Axis2ProbeLabel";
			this.Axis2ProbeLabel.Size = new System.Drawing.Size(49, 13);
			this.Axis2ProbeLabel.TabIndex = 33;
			this.Axis2ProbeLabel.Text = "0.000";
			this.Axis2ProbeLabel.TextAlign = System.Drawing.ContentAlignment.TopRight;
			// 
			// Axis1ProbeLabel
			// 
			this.Axis1ProbeLabel.Location = new System.Drawing.Point(191, 37);
			this.Axis1ProbeLabel.Name = "Axis1ProbeLabel";
			this.Axis1ProbeLabel.Size = new System.Drawing.Size(49, 13);
			this.Axis1ProbeLabel.TabIndex = 32;
			this.Axis1ProbeLabel.Text = "0.000";
			this.Axis1ProbeLabel.TextAlign = System.Drawing.ContentAlignment.TopRight;
			// 
			// Axis4AtTargetCheckBox
			// 
			this.Axis4AtTargetCheckBox.AutoSize = true;
			this.Axis4AtTargetCheckBox.Enabled = false;
			this.Axis4AtTargetCheckBox.Location = new System.Drawing.Point(746, 121);
			this.Axis4AtTargetCheckBox.Name = "Axis4AtTargetCheckBox";
			this.Axis4AtTargetCheckBox.Size = new System.Drawing.Size(70, 17);
			this.Axis4AtTargetCheckBox.TabIndex = 24;
			this.Axis4AtTargetCheckBox.Text = "At Target";
			this.Axis4AtTargetCheckBox.UseVisualStyleBackColor = true;
			// 
			// Axis3AtTargetCheckBox
			// 
			this.Axis3AtTargetCheckBox.AutoSize = true;
			this.Axis3AtTargetCheckBox.Enabled = false;
			this.Axis3AtTargetCheckBox.Location = new System.Drawing.Point(746, 91);
			this.Axis3AtTargetCheckBox.Name = "Axis3AtTargetCheckBox";
			this.Axis3AtTargetCheckBox.Size = new System.Drawing.Size(70, 17);
			this.Axis3AtTargetCheckBox.TabIndex = 17;
			this.Axis3AtTargetCheckBox.Text = "At Target";
			this.Axis3AtTargetCheckBox.UseVisualStyleBackColor = true;
			// 
			// Axis2AtTargetCheckBox
			// 
			this.Axis2AtTargetCheckBox.AutoSize = true;
			this.Axis2AtTargetCheckBox.Enabled = false;
			this.Axis2AtTargetCheckBox.Location = new System.Drawing.Point(746, 63);
			this.Axis2AtTargetCheckBox.Name = "Axis2AtTargetCheckBox";
			this.Axis2AtTargetCheckBox.Size = new System.Drawing.Size(70, 17);
			this.Axis2AtTargetCheckBox.TabIndex = 11;
			this.Axis2AtTargetCheckBox.Text = "At Target";
			this.Axis2AtTargetCheckBox.UseVisualStyleBackColor = true;
			// 
			// Axis1AtTargetCheckBox
			// 
			this.Axis1AtTargetCheckBox.AutoSize = true;
			this.Axis1AtTargetCheckBox.Enabled = false;
			this.Axis1AtTargetCheckBox.Location = new System.Drawing.Point(746, 32);
			this.Axis1AtTargetCheckBox.Name = "Axis1AtTargetCheckBox";
			this.Axis1AtTargetCheckBox.Size = new System.Drawing.Size(70, 17);
			this.Axis1AtTargetCheckBox.TabIndex = 5;
			this.Axis1AtTargetCheckBox.Text = "At Target";
			this.Axis1AtTargetCheckBox.UseVisualStyleBackColor = true;
			// 
			// Axis4DatumButton
			// 
			this.Axis4DatumButton.Location = new System.Drawing.Point(640, 118);
			this.Axis4DatumButton.Name = "Axis4DatumButton";
			this.Axis4DatumButton.Size = new System.Drawing.Size(75, 23);
			this.Axis4DatumButton.TabIndex = 23;
			this.Axis4DatumButton.Text = "Datum";
			this.Axis4DatumButton.UseVisualStyleBackColor = true;
			this.Axis4DatumButton.Click += new System.EventHandler(this.OnAxis4Datum);
			// 
			// Axis3DatumButton
			// 
			this.Axis3DatumButton.Location = new System.Drawing.Point(640, 87);
			this.Axis3DatumButton.Name = "Axis3DatumButton";
			this.Axis3DatumButton.Size = new System.Drawing.Size(75, 23);
			this.Axis3DatumButton.TabIndex = 16;
			this.Axis3DatumButton.Text = "Datum";
			this.Axis3DatumButton.UseVisualStyleBackColor = true;
			this.Axis3DatumButton.Click += new System.EventHandler(this.OnAxis3Datum);
			// 
			// Axis2DatumButton
			// 
			this.Axis2DatumButton.Location = new System.Drawing.Point(640, 60);
			this.Axis2DatumButton.Name = "Axis2DatumButton";
			this.Axis2DatumButton.Size = new System.Drawing.Size(75, 23);
			this.Axis2DatumButton.TabIndex = 10;
			this.Axis2DatumButton.Text = "Datum";
			this.Axis2DatumButton.UseVisualStyleBackColor = true;
			this.Axis2DatumButton.Click += new System.EventHandler(this.OnAxis2Datum);
			// 
			// Axis1DatumButton
			// 
			this.Axis1DatumButton.Location = new System.Drawing.Point(640, 32);
			this.Axis1DatumButton.Name = "Axis1DatumButton";
			this.Axis1DatumButton.Size = new System.Drawing.Size(75, 23);
			this.Axis1DatumButton.TabIndex = 4;
			this.Axis1DatumButton.Text = "Datum";
			this.Axis1DatumButton.UseVisualStyleBackColor = true;
			this.Axis1DatumButton.Click += new System.EventHandler(this.OnAxis1Datum);
			// 
			// Axis4MoveButton
			// 
			this.Axis4MoveButton.Location = new System.Drawing.Point(545, 119);
			this.Axis4MoveButton.Name = "Axis4MoveButton";
			this.Axis4MoveButton.Size = new System.Drawing.Size(75, 23);
			this.Axis4MoveButton.TabIndex = 22;
			this.Axis4MoveButton.Text = "Move";
			this.Axis4MoveButton.UseVisualStyleBackColor = true;
			this.Axis4MoveButton.Click += new System.EventHandler(this.OnAxis4Move);
			// 
			// Axis3MoveButton
			// 
			this.Axis3MoveButton.Location = new System.Drawing.Point(545, 87);
			this.Axis3MoveButton.Name = "Axis3MoveButton";
			this.Axis3MoveButton.Size = new System.Drawing.Size(75, 23);
			this.Axis3MoveButton.TabIndex = 15;
			this.Axis3MoveButton.Text = "Move";
			this.Axis3MoveButton.UseVisualStyleBackColor = true;
			this.Axis3MoveButton.Click += new System.EventHandler(this.OnAxis3Move);
			// 
			// Axis2MoveButton
			// 
			this.Axis2MoveButton.Location = new System.Drawing.Point(544, 60);
			this.Axis2MoveButton.Name = "Axis2MoveButton";
			this.Axis2MoveButton.Size = new System.Drawing.Size(75, 23);
			this.Axis2MoveButton.TabIndex = 9;
			this.Axis2MoveButton.Text = "Move";
			this.Axis2MoveButton.UseVisualStyleBackColor = true;
			this.Axis2MoveButton.Click += new System.EventHandler(this.OnAxis2Move);
			// 
			// Axis1MoveButton
			// 
			this.Axis1MoveButton.Location = new System.Drawing.Point(545, 32);
			this.Axis1MoveButton.Name = "Axis1MoveButton";
			this.Axis1MoveButton.Size = new System.Drawing.Size(75, 23);
			this.Axis1MoveButton.TabIndex = 3;
			this.Axis1MoveButton.Text = "Move";
			this.Axis1MoveButton.UseVisualStyleBackColor = true;
			this.Axis1MoveButton.Click += new System.EventHandler(this.OnAxis1Move);
			// 
			// Axis4Target
			// 
			this.Axis4Target.DecimalPlaces = 3;
			this.Axis4Target.Location = new System.Drawing.Point(462, 121);
			this.Axis4Target.Name = "Axis4Target";
			this.Axis4Target.Size = new System.Drawing.Size(58, 20);
			this.Axis4Target.TabIndex = 21;
			this.Axis4Target.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			this.Axis4Target.ValueChanged += new System.EventHandler(this.OnAxis4ValueChanged);
			// 
			// Axis3Target
			// 
			this.Axis3Target.DecimalPlaces = 3;
			this.Axis3Target.Location = new System.Drawing.Point(462, 90);
			this.Axis3Target.Name = "Axis3Target";
			this.Axis3Target.Size = new System.Drawing.Size(58, 20);
			this.Axis3Target.TabIndex = 14;
			this.Axis3Target.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			this.Axis3Target.ValueChanged += new System.EventHandler(this.OnAxis3ValueChanged);
			// 
			// Axis2Target
			// 
			this.Axis2Target.DecimalPlaces = 3;
			this.Axis2Target.Location = new System.Drawing.Point(462, 63);
			this.Axis2Target.Name = "Axis2Target";
			this.Axis2Target.Size = new System.Drawing.Size(58, 20);
			this.Axis2Target.TabIndex = 8;
			this.Axis2Target.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			this.Axis2Target.ValueChanged += new System.EventHandler(this.OnAxis2ValueChanged);
			// 
			// Axis1Target
			// 
			this.Axis1Target.DecimalPlaces = 3;
			this.Axis1Target.Location = new System.Drawing.Point(462, 32);
			this.Axis1Target.Name = "Axis1Target";
			this.Axis1Target.Size = new System.Drawing.Size(58, 20);
			this.Axis1Target.TabIndex = 2;
			this.Axis1Target.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			this.Axis1Target.ValueChanged += new System.EventHandler(this.OnAxis1ValueChanged);
			// 
			// Axis4NegJogButton
			// 
			this.Axis4NegJogButton.Location = new System.Drawing.Point(356, 118);
			this.Axis4NegJogButton.Name = "Axis4NegJogButton";
			this.Axis4NegJogButton.Size = new System.Drawing.Size(75, 23);
			this.Axis4NegJogButton.TabIndex = 20;
			this.Axis4NegJogButton.Text = "Jog -";
			this.Axis4NegJogButton.UseVisualStyleBackColor = true;
			this.Axis4NegJogButton.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnAxis4JogMinus);
			this.Axis4NegJogButton.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnAxis4JogMinusEnd);
			// 
			// Axis3NegJogButton
			// 
			this.Axis3NegJogButton.Location = new System.Drawing.Point(356, 87);
			this.Axis3NegJogButton.Name = "Axis3NegJogButton";
			this.Axis3NegJogButton.Size = new System.Drawing.Size(75, 23);
			this.Axis3NegJogButton.TabIndex = 13;
			this.Axis3NegJogButton.Text = "Jog -";
			this.Axis3NegJogButton.UseVisualStyleBackColor = true;
			this.Axis3NegJogButton.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnAxis3JogMinus);
			this.Axis3NegJogButton.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnAxis3JogMinusEnd);
			// 
			// Axis2NegJogButton
			// 
			this.Axis2NegJogButton.Location = new System.Drawing.Point(356, 59);
			this.Axis2NegJogButton.Name = "Axis2NegJogButton";
			this.Axis2NegJogButton.Size = new System.Drawing.Size(75, 23);
			this.Axis2NegJogButton.TabIndex = 7;
			this.Axis2NegJogButton.Text = "Jog -";
			this.Axis2NegJogButton.UseVisualStyleBackColor = true;
			this.Axis2NegJogButton.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnAxis2JogMinus);
			this.Axis2NegJogButton.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnAxis2JogMinusEnd);
			// 
			// Axis1NegJogButton
			// 
			this.Axis1NegJogButton.Location = new System.Drawing.Point(358, 28);
			this.Axis1NegJogButton.Name = "Axis1NegJogButton";
			this.Axis1NegJogButton.Size = new System.Drawing.Size(75, 23);
			this.Axis1NegJogButton.TabIndex = 1;
			this.Axis1NegJogButton.Text = "Jog -";
			this.Axis1NegJogButton.UseVisualStyleBackColor = true;
			this.Axis1NegJogButton.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnAxis1JogMinus);
			this.Axis1NegJogButton.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnAxis1JogMinusEnd);
			// 
			// Axis4JogPosButton
			// 
			this.Axis4JogPosButton.Location = new System.Drawing.Point(258, 118);
			this.Axis4JogPosButton.Name = "Axis4JogPosButton";
			this.Axis4JogPosButton.Size = new System.Drawing.Size(75, 23);
			this.Axis4JogPosButton.TabIndex = 19;
			this.Axis4JogPosButton.Text = "Jog +";
			this.Axis4JogPosButton.UseVisualStyleBackColor = true;
			this.Axis4JogPosButton.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnAxis4JogPlus);
			this.Axis4JogPosButton.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnAxis4JogPlusEnd);
			// 
			// Axis3JogPosButton
			// 
			this.Axis3JogPosButton.Location = new System.Drawing.Point(258, 87);
			this.Axis3JogPosButton.Name = "Axis3JogPosButton";
			this.Axis3JogPosButton.Size = new System.Drawing.Size(75, 23);
			this.Axis3JogPosButton.TabIndex = 12;
			this.Axis3JogPosButton.Text = "Jog +";
			this.Axis3JogPosButton.UseVisualStyleBackColor = true;
			this.Axis3JogPosButton.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnAxis3JogPlus);
			this.Axis3JogPosButton.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnAxis3JogPlusEnd);
			// 
			// Axis2JogPosButton
			// 
			this.Axis2JogPosButton.Location = new System.Drawing.Point(258, 60);
			this.Axis2JogPosButton.Name = "Axis2JogPosButton";
			this.Axis2JogPosButton.Size = new System.Drawing.Size(75, 23);
			this.Axis2JogPosButton.TabIndex = 6;
			this.Axis2JogPosButton.Text = "Jog +";
			this.Axis2JogPosButton.UseVisualStyleBackColor = true;
			this.Axis2JogPosButton.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnAxis2JogPlus);
			this.Axis2JogPosButton.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnAxis2JogPlusEnd);
			// 
			// Axis1JogPosButton
			// 
			this.Axis1JogPosButton.Location = new System.Drawing.Point(258, 29);
			this.Axis1JogPosButton.Name = "Axis1JogPosButton";
			this.Axis1JogPosButton.Size = new System.Drawing.Size(75, 23);
			this.Axis1JogPosButton.TabIndex = 0;
			this.Axis1JogPosButton.Text = "Jog +";
			this.Axis1JogPosButton.UseVisualStyleBackColor = true;
			this.Axis1JogPosButton.MouseDown += new System.Windows.Forms.MouseEventHandler(this.OnAxis1JogPlus);
			this.Axis1JogPosButton.MouseUp += new System.Windows.Forms.MouseEventHandler(this.OnAxis1JogPlusEnd);
			// 
			// AxisPos4
			// 
			this.AxisPos4.Location = new System.Drawing.Point(124, 123);
			this.AxisPos4.Name = "AxisPos4";
			this.AxisPos4.Size = new System.Drawing.Size(51, 13);
			this.AxisPos4.TabIndex = 7;
			this.AxisPos4.Text = "0.000";
			this.AxisPos4.TextAlign = System.Drawing.ContentAlignment.TopRight;
			// 
			// AxisPos3
			// 
			this.AxisPos3.Location = new System.Drawing.Point(124, 92);
			this.AxisPos3.Name = "AxisPos3";
			this.AxisPos3.Size = new System.Drawing.Size(51, 13);
			this.AxisPos3.TabIndex = 6;
			this.AxisPos3.Text = "0.000";
			this.AxisPos3.TextAlign = System.Drawing.ContentAlignment.TopRight;
			// 
			// AxisPos2
			// 
			this.AxisPos2.Location = new System.Drawing.Point(124, 64);
			this.AxisPos2.Name = "AxisPos2";
			this.AxisPos2.Size = new System.Drawing.Size(51, 13);
			this.AxisPos2.TabIndex = 5;
			this.AxisPos2.Text = "0.000";
			this.AxisPos2.TextAlign = System.Drawing.ContentAlignment.TopRight;
			// 
			// AxisPos1
			// 
			this.AxisPos1.Location = new System.Drawing.Point(124, 37);
			this.AxisPos1.Name = "AxisPos1";
			this.AxisPos1.Size = new System.Drawing.Size(51, 13);
			this.AxisPos1.TabIndex = 4;
			this.AxisPos1.Text = "0.000";
			this.AxisPos1.TextAlign = System.Drawing.ContentAlignment.TopRight;
			// 
			// AxisLabel3
			// 
			this.AxisLabel3.AutoSize = true;
			this.AxisLabel3.Location = new System.Drawing.Point(22, 92);
			this.AxisLabel3.Name = "AxisLabel3";
			this.AxisLabel3.Size = new System.Drawing.Size(32, 13);
			this.AxisLabel3.TabIndex = 2;
			this.AxisLabel3.Text = "Axis3";
			// 
			// AxisLabel2
			// 
			this.AxisLabel2.AutoSize = true;
			this.AxisLabel2.Location = new System.Drawing.Point(22, 64);
			this.AxisLabel2.Name = "AxisLabel2";
			this.AxisLabel2.Size = new System.Drawing.Size(32, 13);
			this.AxisLabel2.TabIndex = 1;
			this.AxisLabel2.Text = "Axis2";
			// 
			// AxisLabel1
			// 
			this.AxisLabel1.AutoSize = true;
			this.AxisLabel1.Location = new System.Drawing.Point(22, 37);
			this.AxisLabel1.Name = "AxisLabel1";
			this.AxisLabel1.Size = new System.Drawing.Size(32, 13);
			this.AxisLabel1.TabIndex = 0;
			this.AxisLabel1.Text = "Axis1";
			// 
			// FormTimer
			// 
			this.FormTimer.Interval = 10;
			this.FormTimer.Tick += new System.EventHandler(this.OnFormTimer);
			// 
			// PHCGroupBox
			// 
			this.PHCGroupBox.Controls.Add(this.InOperationCheckBox);
			this.PHCGroupBox.Controls.Add(this.ActiveCheckBox);
			this.PHCGroupBox.Controls.Add(this.InUseCheckBox);
			this.PHCGroupBox.Controls.Add(this.PhcMoveGroupBox);
			this.PHCGroupBox.Controls.Add(this.ABGroupBox);
			this.PHCGroupBox.Controls.Add(this.AutoCheckBox);
			this.PHCGroupBox.Location = new System.Drawing.Point(13, 230);
			this.PHCGroupBox.Name = "PHCGroupBox";
			this.PHCGroupBox.Size = new System.Drawing.Size(314, 236);
			this.PHCGroupBox.TabIndex = 10;
			this.PHCGroupBox.TabStop = false;
			this.PHCGroupBox.Text = "Probe Head";
			// 
			// InOperationCheckBox
			// 
			this.InOperationCheckBox.AutoSize = true;
			this.InOperationCheckBox.Enabled = false;
			this.InOperationCheckBox.Location = new System.Drawing.Point(202, 24);
			this.InOperationCheckBox.Name = "InOperationCheckBox";
			this.InOperationCheckBox.Size = new System.Drawing.Size(81, 17);
			this.InOperationCheckBox.TabIndex = 3;
			this.InOperationCheckBox.Text = "InOperation";
			this.InOperationCheckBox.UseVisualStyleBackColor = true;
			// 
			// ActiveCheckBox
			// 
			this.ActiveCheckBox.AutoSize = true;
			this.ActiveCheckBox.Enabled = false;
			this.ActiveCheckBox.Location = new System.Drawing.Point(140, 24);
			this.ActiveCheckBox.Name = "ActiveCheckBox";
			this.ActiveCheckBox.Size = new System.Drawing.Size(56, 17);
			this.ActiveCheckBox.TabIndex = 2;
			this.ActiveCheckBox.Text = "Active";
			this.ActiveCheckBox.UseVisualStyleBackColor = true;
			// 
			// InUseCheckBox
			// 
			this.InUseCheckBox.AutoSize = true;
			this.InUseCheckBox.Enabled = false;
			this.InUseCheckBox.Location = new System.Drawing.Point(76, 24);
			this.InUseCheckBox.Name = "InUseCheckBox";
			this.InUseCheckBox.Size = new System.Drawing.Size(54, 17);
			this.InUseCheckBox.TabIndex = 1;
			this.InUseCheckBox.Text = "InUse";
			this.InUseCheckBox.UseVisualStyleBackColor = true;
			// 
			// PhcMoveGroupBox
			// 
			this.PhcMoveGroupBox.Controls.Add(this.BPosComboBox);
			this.PhcMoveGroupBox.Controls.Add(this.APosComboBox);
			this.PhcMoveGroupBox.Controls.Add(this.AAxisLabel);
			this.PhcMoveGroupBox.Controls.Add(this.BAxisLabel);
			this.PhcMoveGroupBox.Controls.Add(this.PHCMoveButton);
			this.PhcMoveGroupBox.Location = new System.Drawing.Point(185, 65);
			this.PhcMoveGroupBox.Name = "PhcMoveGroupBox";
			this.PhcMoveGroupBox.Size = new System.Drawing.Size(114, 165);
			this.PhcMoveGroupBox.TabIndex = 14;
			this.PhcMoveGroupBox.TabStop = false;
			// 
			// BPosComboBox
			// 
			this.BPosComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.BPosComboBox.FormattingEnabled = true;
			this.BPosComboBox.Location = new System.Drawing.Point(30, 74);
			this.BPosComboBox.Name = "BPosComboBox";
			this.BPosComboBox.Size = new System.Drawing.Size(76, 21);
			this.BPosComboBox.TabIndex = 5;
			// 
			// APosComboBox
			// 
			this.APosComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.APosComboBox.FormattingEnabled = true;
			this.APosComboBox.ItemHeight = 13;
			this.APosComboBox.Location = new System.Drawing.Point(30, 42);
			this.APosComboBox.Name = "APosComboBox";
			this.APosComboBox.Size = new System.Drawing.Size(76, 21);
			this.APosComboBox.TabIndex = 4;
			// 
			// AAxisLabel
			// 
			this.AAxisLabel.AutoSize = true;
			this.AAxisLabel.Location = new System.Drawing.Point(6, 48);
			this.AAxisLabel.Name = "AAxisLabel";
			this.AAxisLabel.Size = new System.Drawing.Size(14, 13);
			this.AAxisLabel.TabIndex = 0;
			this.AAxisLabel.Text = "A";
			// 
			// BAxisLabel
			// 
			this.BAxisLabel.AutoSize = true;
			this.BAxisLabel.Location = new System.Drawing.Point(6, 80);
			this.BAxisLabel.Name = "BAxisLabel";
			this.BAxisLabel.Size = new System.Drawing.Size(14, 13);
			this.BAxisLabel.TabIndex = 2;
			this.BAxisLabel.Text = "B";
			// 
			// PHCMoveButton
			// 
			this.PHCMoveButton.Location = new System.Drawing.Point(30, 110);
			this.PHCMoveButton.Name = "PHCMoveButton";
			this.PHCMoveButton.Size = new System.Drawing.Size(75, 23);
			this.PHCMoveButton.TabIndex = 6;
			this.PHCMoveButton.Text = "Index";
			this.PHCMoveButton.UseVisualStyleBackColor = true;
			this.PHCMoveButton.Click += new System.EventHandler(this.OnPHCMove);
			// 
			// ABGroupBox
			// 
			this.ABGroupBox.Controls.Add(this.BPosLabel);
			this.ABGroupBox.Controls.Add(this.APosLabel);
			this.ABGroupBox.Controls.Add(this.CurrentLabel);
			this.ABGroupBox.Controls.Add(this.IncBLabel);
			this.ABGroupBox.Controls.Add(this.IncALabel);
			this.ABGroupBox.Controls.Add(this.MinBLabel);
			this.ABGroupBox.Controls.Add(this.MinALabel);
			this.ABGroupBox.Controls.Add(this.MaxBLabel);
			this.ABGroupBox.Controls.Add(this.MaxALabel);
			this.ABGroupBox.Controls.Add(this.IncLabel);
			this.ABGroupBox.Controls.Add(this.MinLabel);
			this.ABGroupBox.Controls.Add(this.MaxLabel);
			this.ABGroupBox.Controls.Add(this.BLabel);
			this.ABGroupBox.Controls.Add(this.ALabel);
			this.ABGroupBox.Location = new System.Drawing.Point(7, 65);
			this.ABGroupBox.Name = "ABGroupBox";
			this.ABGroupBox.Size = new System.Drawing.Size(172, 165);
			this.ABGroupBox.TabIndex = 12;
			this.ABGroupBox.TabStop = false;
			this.ABGroupBox.Text = "A/B Angles";
			// 
			// BPosLabel
			// 
			this.BPosLabel.Location = new System.Drawing.Point(123, 50);
			this.BPosLabel.Name = "BPosLabel";
			this.BPosLabel.Size = new System.Drawing.Size(39, 13);
			this.BPosLabel.TabIndex = 14;
			this.BPosLabel.Text = "0.0";
			this.BPosLabel.TextAlign = System.Drawing.ContentAlignment.TopRight;
			// 
			// APosLabel
			// 
			this.APosLabel.Location = new System.Drawing.Point(86, 50);
			this.APosLabel.Name = "APosLabel";
			this.APosLabel.Size = new System.Drawing.Size(37, 13);
			this.APosLabel.TabIndex = 13;
			this.APosLabel.Text = "0.0";
			this.APosLabel.TextAlign = System.Drawing.ContentAlignment.TopRight;
			// 
			// CurrentLabel
			// 
			this.CurrentLabel.AutoSize = true;
			this.CurrentLabel.Location = new System.Drawing.Point(6, 50);
			this.CurrentLabel.Name = "CurrentLabel";
			this.CurrentLabel.Size = new System.Drawing.Size(41, 13);
			this.CurrentLabel.TabIndex = 12;
			this.CurrentLabel.Text = "Current";
			// 
			// IncBLabel
			// 
			this.IncBLabel.Location = new System.Drawing.Point(129, 139);
			this.IncBLabel.Name = "IncBLabel";
			this.IncBLabel.Size = new System.Drawing.Size(34, 13);
			this.IncBLabel.TabIndex = 11;
			this.IncBLabel.Text = "15.0";
			this.IncBLabel.TextAlign = System.Drawing.ContentAlignment.TopRight;
			// 
			// IncALabel
			// 
			this.IncALabel.Location = new System.Drawing.Point(85, 139);
			this.IncALabel.Name = "IncALabel";
			this.IncALabel.Size = new System.Drawing.Size(38, 13);
			this.IncALabel.TabIndex = 10;
			this.IncALabel.Text = "15.0";
			this.IncALabel.TextAlign = System.Drawing.ContentAlignment.TopRight;
			// 
			// MinBLabel
			// 
			this.MinBLabel.Location = new System.Drawing.Point(126, 110);
			this.MinBLabel.Name = "MinBLabel";
			this.MinBLabel.Size = new System.Drawing.Size(37, 13);
			this.MinBLabel.TabIndex = 9;
			this.MinBLabel.Text = "-180.0";
			this.MinBLabel.TextAlign = System.Drawing.ContentAlignment.TopRight;
			// 
			// MinALabel
			// 
			this.MinALabel.Location = new System.Drawing.Point(86, 110);
			this.MinALabel.Name = "MinALabel";
			this.MinALabel.Size = new System.Drawing.Size(37, 13);
			this.MinALabel.TabIndex = 8;
			this.MinALabel.Text = "-180.0";
			this.MinALabel.TextAlign = System.Drawing.ContentAlignment.TopRight;
			// 
			// MaxBLabel
			// 
			this.MaxBLabel.Location = new System.Drawing.Point(129, 79);
			this.MaxBLabel.Name = "MaxBLabel";
			this.MaxBLabel.Size = new System.Drawing.Size(34, 13);
			this.MaxBLabel.TabIndex = 7;
			this.MaxBLabel.Text = "360.0";
			this.MaxBLabel.TextAlign = System.Drawing.ContentAlignment.TopRight;
			// 
			// MaxALabel
			// 
			this.MaxALabel.Location = new System.Drawing.Point(86, 79);
			this.MaxALabel.Name = "MaxALabel";
			this.MaxALabel.Size = new System.Drawing.Size(37, 13);
			this.MaxALabel.TabIndex = 6;
			this.MaxALabel.Text = "360.0";
			this.MaxALabel.TextAlign = System.Drawing.ContentAlignment.TopRight;
			// 
			// IncLabel
			// 
			this.IncLabel.AutoSize = true;
			this.IncLabel.Location = new System.Drawing.Point(6, 139);
			this.IncLabel.Name = "IncLabel";
			this.IncLabel.Size = new System.Drawing.Size(22, 13);
			this.IncLabel.TabIndex = 5;
			this.IncLabel.Text = "Inc";
			// 
			// MinLabel
			// 
			this.MinLabel.AutoSize = true;
			this.MinLabel.Location = new System.Drawing.Point(6, 109);
			this.MinLabel.Name = "MinLabel";
			this.MinLabel.Size = new System.Drawing.Size(24, 13);
			this.MinLabel.TabIndex = 4;
			this.MinLabel.Text = "Min";
			// 
			// MaxLabel
			// 
			this.MaxLabel.AutoSize = true;
			this.MaxLabel.Location = new System.Drawing.Point(6, 79);
			this.MaxLabel.Name = "MaxLabel";
			this.MaxLabel.Size = new System.Drawing.Size(27, 13);
			this.MaxLabel.TabIndex = 3;
			this.MaxLabel.Text = "Max";
			// 
			// BLabel
			// 
			this.BLabel.AutoSize = true;
			this.BLabel.Location = new System.Drawing.Point(144, 24);
			this.BLabel.Name = "BLabel";
			this.BLabel.Size = new System.Drawing.Size(14, 13);
			this.BLabel.TabIndex = 2;
			this.BLabel.Text = "B";
			// 
			// ALabel
			// 
			this.ALabel.AutoSize = true;
			this.ALabel.Location = new System.Drawing.Point(105, 24);
			this.ALabel.Name = "ALabel";
			this.ALabel.Size = new System.Drawing.Size(14, 13);
			this.ALabel.TabIndex = 1;
			this.ALabel.Text = "A";
			// 
			// AutoCheckBox
			// 
			this.AutoCheckBox.AutoSize = true;
			this.AutoCheckBox.Location = new System.Drawing.Point(15, 24);
			this.AutoCheckBox.Name = "AutoCheckBox";
			this.AutoCheckBox.Size = new System.Drawing.Size(48, 17);
			this.AutoCheckBox.TabIndex = 0;
			this.AutoCheckBox.Text = "Auto";
			this.AutoCheckBox.UseVisualStyleBackColor = true;
			this.AutoCheckBox.CheckedChanged += new System.EventHandler(this.OnAutoMode);
			// 
			// ScanningGroupBox
			// 
			this.ScanningGroupBox.Controls.Add(this.ProbingNumericUpDown);
			this.ScanningGroupBox.Controls.Add(this.ProbingLabel);
			this.ScanningGroupBox.Controls.Add(this.MoveSpeedNumericUpDown);
			this.ScanningGroupBox.Controls.Add(this.ScanSpeedNumericUpDown);
			this.ScanningGroupBox.Controls.Add(this.MoveSpeedLabel);
			this.ScanningGroupBox.Controls.Add(this.ScanSpeedLabel);
			this.ScanningGroupBox.Controls.Add(this.StemkNumericUpDown);
			this.ScanningGroupBox.Controls.Add(this.StemjNumericUpDown);
			this.ScanningGroupBox.Controls.Add(this.StemiNumericUpDown);
			this.ScanningGroupBox.Controls.Add(this.CalibSphereApproachkNumericUpDown);
			this.ScanningGroupBox.Controls.Add(this.CalibSphereApproachjNumericUpDown);
			this.ScanningGroupBox.Controls.Add(this.CalibSphereApproachiNumericUpDown);
			this.ScanningGroupBox.Controls.Add(this.StemDiamNumericUpDown);
			this.ScanningGroupBox.Controls.Add(this.ProbeTipDiamNumericUpDown);
			this.ScanningGroupBox.Controls.Add(this.CalibSphereDiamNumericUpDown);
			this.ScanningGroupBox.Controls.Add(this.StemijkLabel);
			this.ScanningGroupBox.Controls.Add(this.CalShereApproachijkLabel);
			this.ScanningGroupBox.Controls.Add(this.StemDiamLabel);
			this.ScanningGroupBox.Controls.Add(this.ProbeTipDiamLabel);
			this.ScanningGroupBox.Controls.Add(this.CalibrationSphereDiameterLabel);
			this.ScanningGroupBox.Controls.Add(this.SelectCalibrationFileButton);
			this.ScanningGroupBox.Controls.Add(this.CalibrateButton);
			this.ScanningGroupBox.Controls.Add(this.ScanningResetButton);
			this.ScanningGroupBox.Location = new System.Drawing.Point(338, 230);
			this.ScanningGroupBox.Name = "ScanningGroupBox";
			this.ScanningGroupBox.Size = new System.Drawing.Size(463, 236);
			this.ScanningGroupBox.TabIndex = 11;
			this.ScanningGroupBox.TabStop = false;
			this.ScanningGroupBox.Text = "Scanning";
			// 
			// ProbingNumericUpDown
			// 
			this.ProbingNumericUpDown.DecimalPlaces = 2;
			this.ProbingNumericUpDown.Location = new System.Drawing.Point(84, 159);
			this.ProbingNumericUpDown.Name = "ProbingNumericUpDown";
			this.ProbingNumericUpDown.Size = new System.Drawing.Size(58, 20);
			this.ProbingNumericUpDown.TabIndex = 10;
			this.ProbingNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			this.ProbingNumericUpDown.Value = new decimal(new int[] {
            5,
            0,
            0,
            0});
			// 
			// ProbingLabel
			// 
			this.ProbingLabel.AutoSize = true;
			this.ProbingLabel.Location = new System.Drawing.Point(28, 161);
			this.ProbingLabel.Name = "ProbingLabel";
			this.ProbingLabel.Size = new System.Drawing.Size(43, 13);
			this.ProbingLabel.TabIndex = 16;
			this.ProbingLabel.Text = "Probing";
			// 
			// MoveSpeedNumericUpDown
			// 
			this.MoveSpeedNumericUpDown.DecimalPlaces = 2;
			this.MoveSpeedNumericUpDown.Location = new System.Drawing.Point(233, 159);
			this.MoveSpeedNumericUpDown.Name = "MoveSpeedNumericUpDown";
			this.MoveSpeedNumericUpDown.Size = new System.Drawing.Size(61, 20);
			this.MoveSpeedNumericUpDown.TabIndex = 11;
			this.MoveSpeedNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			this.MoveSpeedNumericUpDown.Value = new decimal(new int[] {
            10,
            0,
            0,
            0});
			// 
			// ScanSpeedNumericUpDown
			// 
			this.ScanSpeedNumericUpDown.DecimalPlaces = 2;
			this.ScanSpeedNumericUpDown.Location = new System.Drawing.Point(378, 159);
			this.ScanSpeedNumericUpDown.Name = "ScanSpeedNumericUpDown";
			this.ScanSpeedNumericUpDown.Size = new System.Drawing.Size(58, 20);
			this.ScanSpeedNumericUpDown.TabIndex = 12;
			this.ScanSpeedNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			this.ScanSpeedNumericUpDown.Value = new decimal(new int[] {
            5,
            0,
            0,
            0});
			// 
			// MoveSpeedLabel
			// 
			this.MoveSpeedLabel.AutoSize = true;
			this.MoveSpeedLabel.Location = new System.Drawing.Point(158, 161);
			this.MoveSpeedLabel.Name = "MoveSpeedLabel";
			this.MoveSpeedLabel.Size = new System.Drawing.Size(68, 13);
			this.MoveSpeedLabel.TabIndex = 13;
			this.MoveSpeedLabel.Text = "Move Speed";
			// 
			// ScanSpeedLabel
			// 
			this.ScanSpeedLabel.AutoSize = true;
			this.ScanSpeedLabel.Location = new System.Drawing.Point(306, 161);
			this.ScanSpeedLabel.Name = "ScanSpeedLabel";
			this.ScanSpeedLabel.Size = new System.Drawing.Size(66, 13);
			this.ScanSpeedLabel.TabIndex = 12;
			this.ScanSpeedLabel.Text = "Scan Speed";
			// 
			// StemkNumericUpDown
			// 
			this.StemkNumericUpDown.DecimalPlaces = 3;
			this.StemkNumericUpDown.Increment = new decimal(new int[] {
            1,
            0,
            0,
            131072});
			this.StemkNumericUpDown.Location = new System.Drawing.Point(363, 122);
			this.StemkNumericUpDown.Maximum = new decimal(new int[] {
            1,
            0,
            0,
            0});
			this.StemkNumericUpDown.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            -2147483648});
			this.StemkNumericUpDown.Name = "StemkNumericUpDown";
			this.StemkNumericUpDown.Size = new System.Drawing.Size(58, 20);
			this.StemkNumericUpDown.TabIndex = 9;
			this.StemkNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			this.StemkNumericUpDown.Value = new decimal(new int[] {
            1,
            0,
            0,
            -2147483648});
			// 
			// StemjNumericUpDown
			// 
			this.StemjNumericUpDown.DecimalPlaces = 3;
			this.StemjNumericUpDown.Increment = new decimal(new int[] {
            1,
            0,
            0,
            131072});
			this.StemjNumericUpDown.Location = new System.Drawing.Point(363, 87);
			this.StemjNumericUpDown.Maximum = new decimal(new int[] {
            1,
            0,
            0,
            0});
			this.StemjNumericUpDown.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            -2147483648});
			this.StemjNumericUpDown.Name = "StemjNumericUpDown";
			this.StemjNumericUpDown.Size = new System.Drawing.Size(58, 20);
			this.StemjNumericUpDown.TabIndex = 6;
			this.StemjNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			// 
			// StemiNumericUpDown
			// 
			this.StemiNumericUpDown.DecimalPlaces = 3;
			this.StemiNumericUpDown.Increment = new decimal(new int[] {
            1,
            0,
            0,
            131072});
			this.StemiNumericUpDown.Location = new System.Drawing.Point(363, 52);
			this.StemiNumericUpDown.Maximum = new decimal(new int[] {
            1,
            0,
            0,
            0});
			this.StemiNumericUpDown.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            -2147483648});
			this.StemiNumericUpDown.Name = "StemiNumericUpDown";
			this.StemiNumericUpDown.Size = new System.Drawing.Size(58, 20);
			this.StemiNumericUpDown.TabIndex = 3;
			this.StemiNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			// 
			// CalibSphereApproachkNumericUpDown
			// 
			this.CalibSphereApproachkNumericUpDown.DecimalPlaces = 3;
			this.CalibSphereApproachkNumericUpDown.Increment = new decimal(new int[] {
            1,
            0,
            0,
            131072});
			this.CalibSphereApproachkNumericUpDown.Location = new System.Drawing.Point(255, 122);
			this.CalibSphereApproachkNumericUpDown.Maximum = new decimal(new int[] {
            1,
            0,
            0,
            0});
			this.CalibSphereApproachkNumericUpDown.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            -2147483648});
			this.CalibSphereApproachkNumericUpDown.Name = "CalibSphereApproachkNumericUpDown";
			this.CalibSphereApproachkNumericUpDown.Size = new System.Drawing.Size(56, 20);
			this.CalibSphereApproachkNumericUpDown.TabIndex = 8;
			this.CalibSphereApproachkNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			this.CalibSphereApproachkNumericUpDown.Value = new decimal(new int[] {
            1,
            0,
            0,
            -2147483648});
			// 
			// CalibSphereApproachjNumericUpDown
			// 
			this.CalibSphereApproachjNumericUpDown.DecimalPlaces = 3;
			this.CalibSphereApproachjNumericUpDown.Increment = new decimal(new int[] {
            1,
            0,
            0,
            131072});
			this.CalibSphereApproachjNumericUpDown.Location = new System.Drawing.Point(255, 87);
			this.CalibSphereApproachjNumericUpDown.Maximum = new decimal(new int[] {
            1,
            0,
            0,
            0});
			this.CalibSphereApproachjNumericUpDown.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            -2147483648});
			this.CalibSphereApproachjNumericUpDown.Name = "CalibSphereApproachjNumericUpDown";
			this.CalibSphereApproachjNumericUpDown.Size = new System.Drawing.Size(56, 20);
			this.CalibSphereApproachjNumericUpDown.TabIndex = 5;
			this.CalibSphereApproachjNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			// 
			// CalibSphereApproachiNumericUpDown
			// 
			this.CalibSphereApproachiNumericUpDown.DecimalPlaces = 3;
			this.CalibSphereApproachiNumericUpDown.Increment = new decimal(new int[] {
            1,
            0,
            0,
            131072});
			this.CalibSphereApproachiNumericUpDown.Location = new System.Drawing.Point(255, 52);
			this.CalibSphereApproachiNumericUpDown.Maximum = new decimal(new int[] {
            1,
            0,
            0,
            0});
			this.CalibSphereApproachiNumericUpDown.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            -2147483648});
			this.CalibSphereApproachiNumericUpDown.Name = "CalibSphereApproachiNumericUpDown";
			this.CalibSphereApproachiNumericUpDown.Size = new System.Drawing.Size(56, 20);
			this.CalibSphereApproachiNumericUpDown.TabIndex = 2;
			this.CalibSphereApproachiNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			// 
			// StemDiamNumericUpDown
			// 
			this.StemDiamNumericUpDown.DecimalPlaces = 3;
			this.StemDiamNumericUpDown.Location = new System.Drawing.Point(152, 122);
			this.StemDiamNumericUpDown.Name = "StemDiamNumericUpDown";
			this.StemDiamNumericUpDown.Size = new System.Drawing.Size(60, 20);
			this.StemDiamNumericUpDown.TabIndex = 7;
			this.StemDiamNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			this.StemDiamNumericUpDown.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
			// 
			// ProbeTipDiamNumericUpDown
			// 
			this.ProbeTipDiamNumericUpDown.DecimalPlaces = 3;
			this.ProbeTipDiamNumericUpDown.Location = new System.Drawing.Point(152, 89);
			this.ProbeTipDiamNumericUpDown.Name = "ProbeTipDiamNumericUpDown";
			this.ProbeTipDiamNumericUpDown.Size = new System.Drawing.Size(61, 20);
			this.ProbeTipDiamNumericUpDown.TabIndex = 4;
			this.ProbeTipDiamNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			this.ProbeTipDiamNumericUpDown.Value = new decimal(new int[] {
            4,
            0,
            0,
            0});
			// 
			// CalibSphereDiamNumericUpDown
			// 
			this.CalibSphereDiamNumericUpDown.DecimalPlaces = 3;
			this.CalibSphereDiamNumericUpDown.Location = new System.Drawing.Point(152, 52);
			this.CalibSphereDiamNumericUpDown.Name = "CalibSphereDiamNumericUpDown";
			this.CalibSphereDiamNumericUpDown.Size = new System.Drawing.Size(61, 20);
			this.CalibSphereDiamNumericUpDown.TabIndex = 1;
			this.CalibSphereDiamNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			this.CalibSphereDiamNumericUpDown.Value = new decimal(new int[] {
            1905,
            0,
            0,
            131072});
			// 
			// StemijkLabel
			// 
			this.StemijkLabel.AutoSize = true;
			this.StemijkLabel.Location = new System.Drawing.Point(369, 24);
			this.StemijkLabel.Name = "StemijkLabel";
			this.StemijkLabel.Size = new System.Drawing.Size(44, 13);
			this.StemijkLabel.TabIndex = 9;
			this.StemijkLabel.Text = "Stem ijk";
			// 
			// CalShereApproachijkLabel
			// 
			this.CalShereApproachijkLabel.AutoSize = true;
			this.CalShereApproachijkLabel.Location = new System.Drawing.Point(209, 23);
			this.CalShereApproachijkLabel.Name = "CalShereApproachijkLabel";
			this.CalShereApproachijkLabel.Size = new System.Drawing.Size(129, 13);
			this.CalShereApproachijkLabel.TabIndex = 8;
			this.CalShereApproachijkLabel.Text = "Calib Sphere Approach ijk";
			// 
			// StemDiamLabel
			// 
			this.StemDiamLabel.AutoSize = true;
			this.StemDiamLabel.Location = new System.Drawing.Point(28, 124);
			this.StemDiamLabel.Name = "StemDiamLabel";
			this.StemDiamLabel.Size = new System.Drawing.Size(58, 13);
			this.StemDiamLabel.TabIndex = 7;
			this.StemDiamLabel.Text = "Stem Diam";
			// 
			// ProbeTipDiamLabel
			// 
			this.ProbeTipDiamLabel.AutoSize = true;
			this.ProbeTipDiamLabel.Location = new System.Drawing.Point(28, 91);
			this.ProbeTipDiamLabel.Name = "ProbeTipDiamLabel";
			this.ProbeTipDiamLabel.Size = new System.Drawing.Size(80, 13);
			this.ProbeTipDiamLabel.TabIndex = 6;
			this.ProbeTipDiamLabel.Text = "Probe Tip Diam";
			// 
			// CalibrationSphereDiameterLabel
			// 
			this.CalibrationSphereDiameterLabel.AutoSize = true;
			this.CalibrationSphereDiameterLabel.Location = new System.Drawing.Point(28, 54);
			this.CalibrationSphereDiameterLabel.Name = "CalibrationSphereDiameterLabel";
			this.CalibrationSphereDiameterLabel.Size = new System.Drawing.Size(94, 13);
			this.CalibrationSphereDiameterLabel.TabIndex = 5;
			this.CalibrationSphereDiameterLabel.Text = "Calib Sphere Diam";
			// 
			// SelectCalibrationFileButton
			// 
			this.SelectCalibrationFileButton.Location = new System.Drawing.Point(210, 199);
			this.SelectCalibrationFileButton.Name = "SelectCalibrationFileButton";
			this.SelectCalibrationFileButton.Size = new System.Drawing.Size(75, 23);
			this.SelectCalibrationFileButton.TabIndex = 14;
			this.SelectCalibrationFileButton.Text = "Select";
			this.SelectCalibrationFileButton.UseVisualStyleBackColor = true;
			this.SelectCalibrationFileButton.Click += new System.EventHandler(this.OnSelectCalibrationFile);
			// 
			// CalibrateButton
			// 
			this.CalibrateButton.Location = new System.Drawing.Point(318, 199);
			this.CalibrateButton.Name = "CalibrateButton";
			this.CalibrateButton.Size = new System.Drawing.Size(75, 23);
			this.CalibrateButton.TabIndex = 15;
			this.CalibrateButton.Text = "Calibrate";
			this.CalibrateButton.UseVisualStyleBackColor = true;
			this.CalibrateButton.Click += new System.EventHandler(this.OnCalibrate);
			// 
			// ScanningResetButton
			// 
			this.ScanningResetButton.Location = new System.Drawing.Point(77, 199);
			this.ScanningResetButton.Name = "ScanningResetButton";
			this.ScanningResetButton.Size = new System.Drawing.Size(99, 23);
			this.ScanningResetButton.TabIndex = 13;
			this.ScanningResetButton.Text = "Reset Calibration";
			this.ScanningResetButton.UseVisualStyleBackColor = true;
			this.ScanningResetButton.Click += new System.EventHandler(this.OnResetScanning);
			// 
			// ProbeOffsetGroupBox
			// 
			this.ProbeOffsetGroupBox.Controls.Add(this.ZProbeOffsetLabel);
			this.ProbeOffsetGroupBox.Controls.Add(this.YProbeOffsetLabel);
			this.ProbeOffsetGroupBox.Controls.Add(this.XProbeOffsetLabel);
			this.ProbeOffsetGroupBox.Controls.Add(this.ZProbeOffsetNumericUpDown);
			this.ProbeOffsetGroupBox.Controls.Add(this.YProbeOffsetNumericUpDown);
			this.ProbeOffsetGroupBox.Controls.Add(this.XProbeOffsetNumericUpDown);
			this.ProbeOffsetGroupBox.Controls.Add(this.ProbeOffsetApplyButton);
			this.ProbeOffsetGroupBox.Location = new System.Drawing.Point(807, 230);
			this.ProbeOffsetGroupBox.Name = "ProbeOffsetGroupBox";
			this.ProbeOffsetGroupBox.Size = new System.Drawing.Size(138, 246);
			this.ProbeOffsetGroupBox.TabIndex = 12;
			this.ProbeOffsetGroupBox.TabStop = false;
			this.ProbeOffsetGroupBox.Text = "Probe Offsets";
			// 
			// ProbeOffsetApplyButton
			// 
			this.ProbeOffsetApplyButton.Location = new System.Drawing.Point(40, 199);
			this.ProbeOffsetApplyButton.Name = "ProbeOffsetApplyButton";
			this.ProbeOffsetApplyButton.Size = new System.Drawing.Size(75, 23);
			this.ProbeOffsetApplyButton.TabIndex = 4;
			this.ProbeOffsetApplyButton.Text = "Apply";
			this.ProbeOffsetApplyButton.UseVisualStyleBackColor = true;
			this.ProbeOffsetApplyButton.Click += new System.EventHandler(this.OnProbeOffsetApply);
			// 
			// XProbeOffsetNumericUpDown
			// 
			this.XProbeOffsetNumericUpDown.DecimalPlaces = 3;
			this.XProbeOffsetNumericUpDown.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
			this.XProbeOffsetNumericUpDown.Location = new System.Drawing.Point(57, 52);
			this.XProbeOffsetNumericUpDown.Maximum = new decimal(new int[] {
            100000,
            0,
            0,
            0});
			this.XProbeOffsetNumericUpDown.Minimum = new decimal(new int[] {
            100000,
            0,
            0,
            -2147483648});
			this.XProbeOffsetNumericUpDown.Name = "XProbeOffsetNumericUpDown";
			this.XProbeOffsetNumericUpDown.Size = new System.Drawing.Size(58, 20);
			this.XProbeOffsetNumericUpDown.TabIndex = 1;
			this.XProbeOffsetNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			// 
			// YProbeOffsetNumericUpDown
			// 
			this.YProbeOffsetNumericUpDown.DecimalPlaces = 3;
			this.YProbeOffsetNumericUpDown.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
			this.YProbeOffsetNumericUpDown.Location = new System.Drawing.Point(57, 89);
			this.YProbeOffsetNumericUpDown.Maximum = new decimal(new int[] {
            100000,
            0,
            0,
            0});
			this.YProbeOffsetNumericUpDown.Minimum = new decimal(new int[] {
            100000,
            0,
            0,
            -2147483648});
			this.YProbeOffsetNumericUpDown.Name = "YProbeOffsetNumericUpDown";
			this.YProbeOffsetNumericUpDown.Size = new System.Drawing.Size(58, 20);
			this.YProbeOffsetNumericUpDown.TabIndex = 2;
			this.YProbeOffsetNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			// 
			// ZProbeOffsetNumericUpDown
			// 
			this.ZProbeOffsetNumericUpDown.DecimalPlaces = 3;
			this.ZProbeOffsetNumericUpDown.Increment = new decimal(new int[] {
            1,
            0,
            0,
            196608});
			this.ZProbeOffsetNumericUpDown.Location = new System.Drawing.Point(57, 122);
			this.ZProbeOffsetNumericUpDown.Maximum = new decimal(new int[] {
            100000,
            0,
            0,
            0});
			this.ZProbeOffsetNumericUpDown.Minimum = new decimal(new int[] {
            100000,
            0,
            0,
            -2147483648});
			this.ZProbeOffsetNumericUpDown.Name = "ZProbeOffsetNumericUpDown";
			this.ZProbeOffsetNumericUpDown.Size = new System.Drawing.Size(58, 20);
			this.ZProbeOffsetNumericUpDown.TabIndex = 3;
			this.ZProbeOffsetNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			// 
			// XProbeOffsetLabel
			// 
			this.XProbeOffsetLabel.AutoSize = true;
			this.XProbeOffsetLabel.Location = new System.Drawing.Point(19, 54);
			this.XProbeOffsetLabel.Name = "XProbeOffsetLabel";
			this.XProbeOffsetLabel.Size = new System.Drawing.Size(12, 13);
			this.XProbeOffsetLabel.TabIndex = 7;
			this.XProbeOffsetLabel.Text = "x";
			// 
			// YProbeOffsetLabel
			// 
			this.YProbeOffsetLabel.AutoSize = true;
			this.YProbeOffsetLabel.Location = new System.Drawing.Point(19, 89);
			this.YProbeOffsetLabel.Name = "YProbeOffsetLabel";
			this.YProbeOffsetLabel.Size = new System.Drawing.Size(12, 13);
			this.YProbeOffsetLabel.TabIndex = 8;
			this.YProbeOffsetLabel.Text = "y";
			// 
			// ZProbeOffsetLabel
			// 
			this.ZProbeOffsetLabel.AutoSize = true;
			this.ZProbeOffsetLabel.Location = new System.Drawing.Point(19, 124);
			this.ZProbeOffsetLabel.Name = "ZProbeOffsetLabel";
			this.ZProbeOffsetLabel.Size = new System.Drawing.Size(12, 13);
			this.ZProbeOffsetLabel.TabIndex = 9;
			this.ZProbeOffsetLabel.Text = "z";
			// 
			// VelbetorCmmControlForm
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.AutoSize = true;
			this.ClientSize = new System.Drawing.Size(952, 507);
			this.Controls.Add(this.ProbeOffsetGroupBox);
			this.Controls.Add(this.ScanningGroupBox);
			this.Controls.Add(this.PHCGroupBox);
			this.Controls.Add(this.SetupButton);
			this.Controls.Add(this.CloseButton);
			this.Controls.Add(this.AxisGroupBox);
			this.Controls.Add(this.ErrorTextBox);
			this.Controls.Add(this.ControlGroupBox);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.MaximizeBox = false;
			this.Name = "VelbetorCmmControlForm";
			this.Text = "Select";
			this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.OnClose);
			this.Load += new System.EventHandler(this.VelbetorCmmControlForm_Load);
			this.ControlGroupBox.ResumeLayout(false);
			this.ControlGroupBox.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.ProbeStatePictureBox)).EndInit();
			this.AxisGroupBox.ResumeLayout(false);
			this.AxisGroupBox.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.Axis4Target)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.Axis3Target)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.Axis2Target)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.Axis1Target)).EndInit();
			this.PHCGroupBox.ResumeLayout(false);
			this.PHCGroupBox.PerformLayout();
			this.PhcMoveGroupBox.ResumeLayout(false);
			this.PhcMoveGroupBox.PerformLayout();
			this.ABGroupBox.ResumeLayout(false);
			this.ABGroupBox.PerformLayout();
			this.ScanningGroupBox.ResumeLayout(false);
			this.ScanningGroupBox.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.ProbingNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.MoveSpeedNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.ScanSpeedNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.StemkNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.StemjNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.StemiNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.CalibSphereApproachkNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.CalibSphereApproachjNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.CalibSphereApproachiNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.StemDiamNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.ProbeTipDiamNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.CalibSphereDiamNumericUpDown)).EndInit();
			this.ProbeOffsetGroupBox.ResumeLayout(false);
			this.ProbeOffsetGroupBox.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.XProbeOffsetNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.YProbeOffsetNumericUpDown)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.ZProbeOffsetNumericUpDown)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion

		/// <summary>
		/// Builds the controls, sets the icon and loads VelbetorControlPanel.xml from the
		/// application base directory, or from the current directory when the base directory string
		/// is empty. A failed load has already been reported by LoadXml, so the constructor just
		/// stops.
		/// </summary>
		public VelbetorCmmControlForm()
		{
			InitializeComponent();
			Icon = Properties.Resources.Panel;
			string baseDir = AppDomain.CurrentDomain.BaseDirectory;
			if(baseDir != "")
			{
				if( !LoadXml(baseDir + "VelbetorControlPanel.xml") )
					return;
			}
			else
			{
				// The result is not checked here because nothing follows either branch.
				LoadXml(Environment.CurrentDirectory + "\\VelbetorControlPanel.xml");
			}
		}

		//************************************************************************
		//	LoadXml - Opens the given prompts file and loads the prompts either
		//	  in the system default language, or falls back on United States English
		//	Parameters
		//		String FileName
		//	Return
		//		bool - false if the file could not be loaded
		//************************************************************************
		private bool LoadXml( String FileName )
		{
			// Whether the first pass stored any localized prompt; it decides the mask retry and is
			// handed to the second pass.
			bool	bPrompt = false;

			// Both passes open the file fresh, with external resolution turned off on the text and
			// the validating reader and schema problems routed to valHandler; any exception from
			// opening, reading or parsing ends the load with a message box and false.
			try
			{			
				StreamReader sr = new StreamReader(FileName);
				XmlTextReader xrdr = new XmlTextReader(sr);
				xrdr.XmlResolver = null;
				XmlValidatingReader vrdr = new XmlValidatingReader( xrdr );
				vrdr.XmlResolver = null;
				vrdr.ValidationType = ValidationType.Schema;
				vrdr.ValidationEventHandler += new System.Xml.Schema.ValidationEventHandler( valHandler );
				xrdr.MoveToContent();
				// First pass: each node read is handed to the parser with the 0xFFFF mask, and
				// while nothing has matched yet it is retried with 0xFF. Example: with a parent
				// code 0x0007, a prompt coded 0x0407 fails the 0xFFFF test but passes 0xFF, since
				// 0x0407 & 0xFF is 0x07.
				while( vrdr.Read() )
				{
					string xml = xrdr.ReadOuterXml();
					if(LoadDataFromXML(xml, false, false, 0xFFFF))
					{
						bPrompt = true;
					}
					// Once any fragment has produced prompts, later fragments get only the 0xFFFF
					// attempt.
					if(!bPrompt)
						if(LoadDataFromXML(xml, false, false, 0xFF))
						{
							bPrompt = true;
						}
				}
				// Readers are closed from the outermost inward before the same file is reopened.
				vrdr.Close();
				xrdr.Close();
				sr.Close();


				// Second pass rereads the file from the start to fill m_USPrompts with entries
				// coded exactly 1033, whatever the first pass found.
				sr = new StreamReader(FileName);
				xrdr = new XmlTextReader(sr);
				xrdr.XmlResolver = null;
				vrdr = new XmlValidatingReader( xrdr );
				vrdr.XmlResolver = null;
				vrdr.ValidationType = ValidationType.Schema;
				vrdr.ValidationEventHandler += new System.Xml.Schema.ValidationEventHandler( valHandler );
				xrdr.MoveToContent();
				while( vrdr.Read() )
				{
					string xml = xrdr.ReadOuterXml();
					LoadDataFromXML(xml, true, bPrompt, 0xFFFF);
				}
				vrdr.Close();
				xrdr.Close();
				sr.Close();

			}
			catch( Exception e)
			{
				// Returning false makes the constructor stop after this message.
				MessageBox.Show( e.Message, "Error in Load Xml" );
				return false;
			}
			return true;

		}

		//************************************************************************
		//	valHandler - XMLValidation Failed
		//************************************************************************
		private static void valHandler( object sender, System.Xml.Schema.ValidationEventArgs e )
		{
			// A validation message is shown only when the sender's type name string is exactly
			// this text; for any other sender the warning is not shown and reading carries on.
			if( sender.GetType().ToString() == "VelbetorCmmControlForm"  )
			{				
				MessageBox.Show( (VelbetorCmmControlForm)sender, "XML file Validation failed: " + e.Message );
			}
		}

		//************************************************************************
		//	LoadDataFromXML - Loads all prompts from XML string matching the required lcid
		//	Parameters
		//		string XmlString
		//		bool useUS
		//		bool bDone
		//		int MaskLcid
		//	Return
		//		bool - true if any prompt was loaded
		//************************************************************************
		private bool LoadDataFromXML( string XmlString, bool useUS, bool bDone, int MaskLcid )
		{
			// Return value: set once at least one entry matched the language and was stored.
			bool	bPrompt = false;
			// Culture codes of the calling thread; the parent code lets a regional culture use
			// prompts coded for its neutral language.
			int	Required_LCID = System.Threading.Thread.CurrentThread.CurrentCulture.LCID;
			int Parent_LCID = System.Threading.Thread.CurrentThread.CurrentCulture.Parent.LCID;

			// The US pass needs an exact match on 1033, and MatchLcid also skips the parent test
			// when useUS is set.
			if(useUS)
				Required_LCID =	1033;	//US English
			
			if( XmlString.Equals("") )
			{return false;}
			int iStart = 0;
			int index = -1;
			int index1 = -1;
			//parse the xml string
			try
			{
				// Only text between the first <Prompts> and the first </Prompts> is searched;
				// without both tags the method returns false.
				index = XmlString.IndexOf( "<Prompts>", iStart, XmlString.Length - iStart );
				index1 = XmlString.IndexOf( "</Prompts>", iStart, XmlString.Length - iStart );
				if( index != -1 && index1 != -1 )
				{
					int	nPromptEntries = 0;
					int nEntriesFound = 0;
					int	placeHolder = iStart;
					//while parsing count how many entries are in the xml file so that the
					//arrays can be sized properly ***(this 'do-while' structure is duplicated below)
					do
					{
						// Counts closing entry tags before </Prompts>; each hit moves placeHolder
						// one character on so the next search starts past it. This count only
						// gates the walk below.
						placeHolder = XmlString.IndexOf("</PromptEntries>", placeHolder,  index1-placeHolder);
						if( placeHolder != -1)
						{
							placeHolder++;
							nPromptEntries++;
						}
					}while(placeHolder != -1);
						
					if(nPromptEntries > 0)
					{
						int index2 = 0;
						nEntriesFound = 0;
						placeHolder = iStart;
						// Second count: only entries whose opening tag has a closing tag before
						// </Prompts> add to nEntriesFound, which sizes the arrays.
						do
						{
							placeHolder = XmlString.IndexOf( "<PromptEntries>", placeHolder, index1-	placeHolder);
							if( placeHolder != -1)
							{
								index2 = XmlString.IndexOf("</PromptEntries>", placeHolder,  index1-placeHolder);
								if( placeHolder != -1 && index2 != -1 )
								{
									// Key
									int index3, index4;
									index3 = XmlString.IndexOf("<TextEntryIndex>", placeHolder,  index2-placeHolder);
									index4 = XmlString.IndexOf("</TextEntryIndex>", placeHolder,  index2-placeHolder);
									nEntriesFound++;
								}
							}
							if( placeHolder != -1)
								placeHolder++;
						}while(placeHolder != -1);
					}

					if( nEntriesFound > 0 )
					{
						// Alloc Prompts Array
						if( (m_PromptNames == null) || (m_nPromptNamesSize < (nEntriesFound + 1)) )
						{
							// One slot more than the entries found, so 3 entries give 4 slots, all
							// null. A key table that is already large enough is kept, so the US
							// pass reuses the slots the localized pass assigned.
							m_PromptNames = new string[nEntriesFound + 1];
							m_nPromptNamesSize = nEntriesFound + 1;	
							for(int i = 0; i < nEntriesFound + 1 ; i++)
							{
								m_PromptNames[i] = null;
							}				
						}

						// The array of the current pass is replaced whenever entries are found, so
						// texts stored from an earlier fragment of the same pass are dropped.
						if( !useUS )
						{
							m_Prompts = new string[nEntriesFound + 1];
						}
						else
						{
							m_USPrompts = new string[nEntriesFound + 1];
						}
						m_NumPrompts = nEntriesFound;
					}	

					if( m_NumPrompts > 0 )
					{
						int	index2 = 0;
						nEntriesFound = 0;
						placeHolder = iStart;
						// Third walk over the same entries, now extracting key, language code and
						// text.
						do
						{
							placeHolder = XmlString.IndexOf( "<PromptEntries>", placeHolder, index1 - placeHolder);
							if( placeHolder != -1)
							{
								index2 = XmlString.IndexOf("</PromptEntries>", placeHolder,  index1-placeHolder);
								if( placeHolder != -1 && index2 != -1 )
								{
									// Key
									int index3, index4;
									index3 = XmlString.IndexOf("<TextEntryIndex>", placeHolder,  index2-placeHolder);
									index4 = XmlString.IndexOf("</TextEntryIndex>", placeHolder,  index2-placeHolder);
									// 16 is the length of "<TextEntryIndex>", so the key is the
									// text between the tags;
									// "<TextEntryIndex>ID_OK</TextEntryIndex>" gives "ID_OK".
									string Key = XmlString.Substring( index3+16, index4-(index3+16) );
									// Locale
									int index5,index6;
									index5 = XmlString.IndexOf("<TextEntryLanguageCode>", placeHolder,  index2-placeHolder);
									index6 = XmlString.IndexOf("</TextEntryLanguageCode>", placeHolder,  index2-placeHolder);
									// 23 is the length of "<TextEntryLanguageCode>".
									string sLCID = XmlString.Substring( index5+23, index6-(index5+23) );
									int	indexNum = sLCID.IndexOf("0x", 0, sLCID.Length );
									// The code is expected to begin with "0x"; the remainder is
									// parsed as hexadecimal, so "0x0409" gives 1033. A value that
									// does not parse throws, and the catch below ends the walk.
									string sLCIDNum = sLCID.Substring( indexNum+2, sLCID.Length - 2 );
									
									if (MatchLcid(Int32.Parse(sLCIDNum, System.Globalization.NumberStyles.HexNumber), Required_LCID, Parent_LCID, MaskLcid, useUS))
									{
										// Prompt Name
										int index7,index8;					
										index7 = XmlString.IndexOf("<TextEntryString>", placeHolder,  index2-placeHolder);
										index8 = XmlString.IndexOf("</TextEntryString>", placeHolder,  index2-placeHolder);
										if( !useUS )
										{
											// 17 is the length of "<TextEntryString>"; the text
											// goes to the localized or the US array depending on
											// the pass.
											SetPrompts( Key, XmlString.Substring( index7+17, index8-(index7+17) ) );
										}
										else
										{
											SetUSPrompts( Key, XmlString.Substring( index7+17, index8-(index7+17) ) );
										}
										bPrompt = true;
									}
								}
							}
							// Stepping one character past the current opening tag makes the next
							// search find the following entry.
							if( placeHolder != -1)
								placeHolder++;
						}while(placeHolder != -1);
					}
									
				}
				else
				{
					return false;
				}
			}
			catch( Exception e )
			{
				// Parse errors are shown but not rethrown; entries stored before the failure
				// remain, and the return value reports whether there were any.
				MessageBox.Show( e.Message, "Error Parsing Xml Data" );
			}
			return bPrompt;
		}

		//**************************************************************************
		//	Match LCID - Match the full Required LCID, or the Reduced (Parent) LCID
		//**************************************************************************
		private bool MatchLcid(int promptLcid, int requiredLcid, int parentLcid, int LcidMask, bool useUS)
		{
		
			// An exact culture match is accepted in both passes.
			if (promptLcid == requiredLcid) 
			{
				return true;
			}

			// Otherwise, only for the localized pass, the prompt code cut to LcidMask must equal
			// the parent code. Example with parent 0x0009: 0x0809 & 0xFF is 0x09 and matches,
			// while 0x0809 & 0xFFFF stays 0x0809 and does not.
			if (!useUS && (parentLcid == (promptLcid & LcidMask))) 
			{
				return true;
			}

			return false;
		}

		//************************************************************************
		//	SetPrompts - save prompts in an array
		//	Parameters
		//		string Key
		//		string PromptName
		//	Return
		//		none
		//************************************************************************
		private void SetPrompts( string Key, string PromptName )
		{
			int	i;
			int	iFound = -1;

			// An existing key is looked up first, so a later entry for the same key overwrites the
			// earlier text.
			for(i = 0; i < m_nPromptNamesSize; i++)
			{
				if( (m_PromptNames[i] != null) && (m_PromptNames[i] == Key) )
				{
					iFound =i;
					break;
				}
			}
			if(iFound == -1)
			{
				// A new key takes the first null slot; when none is left the text is dropped.
				for(i = 0; i < m_nPromptNamesSize; i++)
				{
					if(m_PromptNames[i] == null)
					{
						m_PromptNames[i] = Key;
						iFound =i;
						break;
					}
				}
			}
			if(iFound != -1)
			{
				m_Prompts[iFound] = PromptName;
			}

		}

		//************************************************************************
		//	SetUSPrompts - save prompts in an array
		//	Parameters
		//		string Key
		//		string PromptName
		//	Return
		//		none
		//************************************************************************
		private void SetUSPrompts( string Key, string PromptName )
		{
			int	i;
			int	iFound = -1;

			// Same slot search as SetPrompts, so a key keeps one index for both languages and
			// GetPrompt can fall back by index.
			for(i = 0; i < m_nPromptNamesSize; i++)
			{
				if( (m_PromptNames[i] != null) && (m_PromptNames[i] == Key) )
				{
					iFound =i;
					break;
				}
			}
			if(iFound == -1)
			{
				for(i = 0; i < m_nPromptNamesSize; i++)
				{
					if(m_PromptNames[i] == null)
					{
						m_PromptNames[i] = Key;
						iFound =i;
						break;
					}
				}
			}
			if(iFound != -1)
			{
				m_USPrompts[iFound] = PromptName;
			}
		}

		//************************************************************************
		//	GetPrompt - retrieves a prompt stored in the app prompts string array
		//	Parameters
		//		string Key
		//		string pDefault
		//	Return
		//		string
		//************************************************************************
		public string GetPrompt( string Key, string pDefault )
		{
			// Lookup order is localized text, then the US text at the same slot, then pDefault.
			// When no localized entries were loaded m_Prompts is null and the default is returned
			// even if US texts exist.
			if( m_Prompts == null )
			{
				return pDefault;
			}
			else
			{
				int	i;
				int	iFound = -1;

				// Linear search over the key table. Example: "ID_OK" found at slot 2 with
				// m_Prompts[2] empty and m_USPrompts[2] "OK" returns "OK".
				for(i = 0; i < m_nPromptNamesSize; i++)
				{
					if( (m_PromptNames[i] != null) && (m_PromptNames[i] == Key) )
					{
						iFound =i;
						break;
					}
				}
				if(iFound == -1)
				{
					return pDefault;
				}
				if( (m_Prompts[iFound] == null) || (m_Prompts[iFound] == "" ) )
				{
					if (m_USPrompts != null)
					{
						if( (m_USPrompts[iFound] == null) || (m_USPrompts[iFound] == "" ) )
						{
							return pDefault;
						}
						else
						{
							return m_USPrompts[iFound];
						}
					}
					else
					{
						return pDefault;
					}
				}
				else
				{
					return m_Prompts[iFound];
				}
			}
		}	


		/// <summary>
		/// Joins a type prompt and the machine suffix prompt; with no prompt file CNCMachine gives
		/// "CNC Machine" and Powerstat gives "Joystick Machine".
		/// </summary>
		private string GetMachineTypeText(ControllerMachineTypes Type)
		{
			string sType ="";
			switch(Type)
			{
				case ControllerMachineTypes.CNCMachine:		
					sType = GetPrompt(ID_CNC_TEXT, "CNC") + GetPrompt(ID_MACHINE_TEXT, " Machine");
					break;
				case ControllerMachineTypes.Powerstat:		
					sType = GetPrompt(ID_JOYSTICK_TEXT, "Joystick") + GetPrompt(ID_MACHINE_TEXT, " Machine");
					break;
				case ControllerMachineTypes.Manual:		
					sType = GetPrompt(ID_MANUAL_TEXT, "Manual") + GetPrompt(ID_MACHINE_TEXT, " Machine");
					break;
				default:
					sType = GetPrompt(ID_UNKNOWN_TEXT, "Unknown") + GetPrompt(ID_MACHINE_TEXT, " Machine");
					break;
			}
			return sType;
		}

		/// <summary>
		/// Any type other than Measurement or Servo shows the unknown text.
		/// </summary>
		private string GetAxisTypeText(AxisControlTypes Type)
		{
			switch(Type)
			{
				case AxisControlTypes.Measurement:		
					return GetPrompt(ID_MEASUREMENT_TEXT, "Measurement");
				case AxisControlTypes.Servo:		
					return GetPrompt(ID_SERVO_TEXT, "Servo");
				default:
					return GetPrompt(ID_UNKNOWN_TEXT, "Unknown");
			}
		}
		/// <summary>
		/// Compares every slot with the cached position and touches the UI only for slots that
		/// changed. Slots 0 to 2 map straight to rows 1 to 3, and the At Target box is refreshed
		/// along with the position.
		/// </summary>
		private void OnUpdatePosition(BribeDor.ClassPoint point)
		{
			short i;
			for(i  = 0; i < MAX_AXES; i++)
			{
				if(m_AxisPos[i] != point.get_Value(i))
				{	
					m_AxisPos[i] = point.get_Value(i);
					switch(i)
					{
						case 0:
							AxisPos1.Text = m_AxisPos[i].ToString("N3");
							Axis1AtTargetCheckBox.Checked = ((ClassAxis)(axController.get_AxisArray(0))).AtTarget;
							break;
						case 1:
							AxisPos2.Text = m_AxisPos[i].ToString("N3");
							Axis2AtTargetCheckBox.Checked = ((ClassAxis)(axController.get_AxisArray(1))).AtTarget;
							break;
						case 2:
							AxisPos3.Text = m_AxisPos[i].ToString("N3");
							Axis3AtTargetCheckBox.Checked = ((ClassAxis)(axController.get_AxisArray(2))).AtTarget;
							break;
						default:
							// A higher slot is shown only when it is the fourth row's mapped axis;
							// if m_AxisObjects[m_Axis4Index] is 5, only slot 5 updates the fourth
							// row.
							if( i == m_AxisObjects[m_Axis4Index])
							{
								AxisPos4.Text = m_AxisPos[i].ToString("N3");
								Axis4AtTargetCheckBox.Checked = ((ClassAxis)(axController.get_AxisArray(i))).AtTarget;
							}
							break;
					}
				}
			}
		}

		private void OnErrorEvent(BribeDor.ClassErrorItem Item)
		{
			// Items without an error code or text are ignored. A real error shows its text and
			// clears every busy bit at once, re-enabling all rows through UpdateUIBusyStatus.
			if(Item.ErrCode != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE && Item.ErrStr != null && Item.ErrStr !="")
			{
				ErrorTextBox.Text = Item.ErrStr;
				if(m_AxesMotionsInProgress != 0)
				{
					m_AxesMotionsInProgress = 0;
					UpdateUIBusyStatus();
				}
			}
		}

		private void OnIOEvent(BribeDor.ClassIOItem Item)
		{
		}

		private void OnJoystickEvent(BribeDor.ClassJoystickItem Item)
		{
		}
		
		/// <summary>
		/// Item.Handle is treated as the busy bits of the finished motion, since moves and datums
		/// pass their row bit as the handle. A completion or a detected item clears just those
		/// bits: a mask of 5 with handle 4 leaves 5 &amp; ~4 = 1.
		/// </summary>
		private void OnMotionEvent(BribeDor.ClassMotionItem Item)
		{
			if(Item.EventType == MotionEventTypes.MotionEvent_DONE)
			{
				if(m_AxesMotionsInProgress != 0)
				{
					m_AxesMotionsInProgress &= (short)(~(Item.Handle));
					UpdateUIBusyStatus();
				}
			}
			if(Item.EventType == MotionEventTypes.DetectedEvent)
			{
				if(m_AxesMotionsInProgress != 0)
				{
					m_AxesMotionsInProgress &= (short)(~(Item.Handle));
					UpdateUIBusyStatus();
				}
			}
		}

		/// <summary>
		/// On a probe trigger every slot of the trigger point is copied, unlike position updates
		/// which skip unchanged slots; the fourth row uses the slot of its mapped axis.
		/// </summary>
		private void OnProbeEvent(BribeDor.ClassProbeItem Item)
		{
			if(Item.EventType == ProbeEventTypes.DetectedEvent)
			{
				short i;
				for(i = 0; i < MAX_AXES; i++)
				{
					m_ProbePos[i] = ((ClassPoint)Item.Point).get_Value(i);
					switch(i)
					{
						case 0:
							Axis1ProbeLabel.Text = m_ProbePos[i].ToString("N3");
							Axis1AtTargetCheckBox.Checked = ((ClassAxis)(axController.get_AxisArray(0))).AtTarget;
							break;
						case 1:
							Axis2ProbeLabel.Text = m_ProbePos[i].ToString("N3");
							Axis2AtTargetCheckBox.Checked = ((ClassAxis)(axController.get_AxisArray(1))).AtTarget;
							break;
						case 2:
							Axis3ProbeLabel.Text = m_ProbePos[i].ToString("N3");
							Axis3AtTargetCheckBox.Checked = ((ClassAxis)(axController.get_AxisArray(2))).AtTarget;
							break;
						default:
							if( i == m_AxisObjects[m_Axis4Index])
							{
								Axis4ProbeLabel.Text = m_ProbePos[i].ToString("N3");
								Axis4AtTargetCheckBox.Checked = ((ClassAxis)(axController.get_AxisArray(m_AxisObjects[m_Axis4Index]))).AtTarget;
							}
							break;
					}
				}
			}
		}
		
		//Probe Head
		private void OnProbeHeadControllerEvent(BribeDor.ClassProbeHeadControllerItem Item)
		{
			switch(Item.EventType)
			{
				case ProbeHeadControllerEventTypes.AngleChangedEvent:
					// Angles are read back from the controller rather than from the item, and
					// shown to one decimal.
					APosLabel.Text = ((ClassProbeHeadController)axController.ProbeHeadController).AAngle.ToString("N1");
					BPosLabel.Text = ((ClassProbeHeadController)axController.ProbeHeadController).BAngle.ToString("N1");
					break;
				case ProbeHeadControllerEventTypes.ErrorEvent:
					// Only real probe-head errors replace the error line.
					if(Item.ErrorItem.ErrCode != BribeDor.ProbeHeadControllerErrorCodes.PanelProbeHeadController_ERR_NONE)
					{
						ErrorTextBox.Text = Item.ErrorItem.ErrStr;
					}
					break;
				default:
					break;
			}
		}
		
		//Stop
		private void OnResetEvent()
		{
			// Clears the error line.
			ErrorTextBox.Text = "";
		}

		private void OnEnableChanged(object sender, System.EventArgs e)
		{
			// Writes the check state to the controller; when the timer copies the controller state
			// back into the box, this handler runs again with the same value.
			axController.EnableAxes = EnableCheckBox.Checked;
		}

		private void OnJoystickChanged(object sender, System.EventArgs e)
		{
			axController.Joystick.Enable = JoystickCheckBox.Checked;
		}

		private void OnProbeChanged(object sender, System.EventArgs e)
		{
			// Enabling the probe shows the red image at once; the timer then keeps it in step with
			// the deflected state.
			axController.Probe.Enable = ProbeCheckBox.Checked;
			if(ProbeCheckBox.Checked)
			{
				ProbeStatePictureBox.Image = ProbeStatusRedImage;
				m_bProbeImageRed = true;
			}
			else
			{
				ProbeStatePictureBox.Image = null;
				m_bProbeImageRed = false;
			}
		}

		private void OnDatum(object sender, System.EventArgs e)
		{
			// -1 is passed to Datum and ORed into the mask, setting every bit so
			// UpdateUIBusyStatus takes its lock-all case. The mask is set even when Datum returns
			// an error, so the panel stays locked until an error item, a motion item or Reset
			// clears it.
			short axIdx = -1;
			BribeDor.ControllerErrorCodes error = axController.Motion.Datum(axIdx, ProbeModeTypes.ProbeMode_SKIP_ON_KEYPRESS_VIA_COMPUTER, true);
			if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
				ErrorTextBox.Text = axController.ErrorText(error);
			m_AxesMotionsInProgress |= axIdx;
			UpdateUIBusyStatus();
		}

		/// <summary>
		/// Maps the busy mask to enabled states. Zero unlocks every configured row and the scanning
		/// controls, -1 locks all motion controls, 1, 2, 4, 3 and 7 lock the matching rows among
		/// the first three, and any other value reaches the default branch, which tests bit by bit.
		/// Calibrate is disabled whenever any bit is set. In non-zero cases only the held jog
		/// button is re-enabled, so locked controls stay locked until the mask is 0 again.
		/// </summary>
		private void UpdateUIBusyStatus()
		{
			switch(m_AxesMotionsInProgress)
			{
				case 0:
					if(m_NumAxis > 0)
					{
						DatumButton.Enabled = true;
						Axis1DatumButton.Enabled = true;
						// A non-servo row keeps its datum button but cannot be jogged, moved or
						// given a target.
						if(m_AxisType[0] == BribeDor.AxisControlTypes.Servo)
						{
							Axis1JogPosButton.Enabled = true;
							Axis1NegJogButton.Enabled = true;
							Axis1MoveButton.Enabled = true;
							Axis1Target.Enabled = true;
						}
						else
						{
							Axis1JogPosButton.Enabled = false;
							Axis1NegJogButton.Enabled = false;
							Axis1MoveButton.Enabled = false;
							Axis1Target.Enabled = false;
						}
					}
					if(m_NumAxis > 1)
					{
						Axis2DatumButton.Enabled = true;
						if(m_AxisType[1] == BribeDor.AxisControlTypes.Servo)
						{
							Axis2JogPosButton.Enabled = true;
							Axis2NegJogButton.Enabled = true;
							Axis2MoveButton.Enabled = true;
							Axis2Target.Enabled = true;
						}
						else
						{
							Axis2JogPosButton.Enabled = false;
							Axis2NegJogButton.Enabled = false;
							Axis2MoveButton.Enabled = false;
							Axis2Target.Enabled = false;
						}
					}
					if(m_NumAxis > 2)
					{
						Axis3DatumButton.Enabled = true;
						if(m_AxisType[2] == BribeDor.AxisControlTypes.Servo)
						{
							Axis3JogPosButton.Enabled = true;
							Axis3NegJogButton.Enabled = true;
							Axis3MoveButton.Enabled = true;
							Axis3Target.Enabled = true;
						}
						else
						{
							Axis3JogPosButton.Enabled = false;
							Axis3NegJogButton.Enabled = false;
							Axis3MoveButton.Enabled = false;
							Axis3Target.Enabled = false;
						}
					}
					// The fourth row uses m_AxisType at m_Axis4Index, and the axis selector is
					// enabled only when more than three axes exist.
					if(m_NumAxis > 3)
					{
						Axis4DatumButton.Enabled = true;
						if(m_AxisType[m_Axis4Index] == BribeDor.AxisControlTypes.Servo)
						{
							Axis4JogPosButton.Enabled = true;
							Axis4NegJogButton.Enabled = true;
							Axis4MoveButton.Enabled = true;
							Axis4Target.Enabled = true;
						}
						else
						{
							Axis4JogPosButton.Enabled = false;
							Axis4NegJogButton.Enabled = false;
							Axis4MoveButton.Enabled = false;
							Axis4Target.Enabled = false;
						}
						AxisComboBox.Enabled = true;
					}
					ScanningResetButton.Enabled = true;
					SelectCalibrationFileButton.Enabled = true;
					CalibrateButton.Enabled = true;
					CalibSphereDiamNumericUpDown.Enabled = true;
					CalibSphereApproachiNumericUpDown.Enabled = true;
					CalibSphereApproachjNumericUpDown.Enabled = true;
					CalibSphereApproachkNumericUpDown.Enabled = true;
					ProbeTipDiamNumericUpDown.Enabled = true;
					StemDiamNumericUpDown.Enabled = true;
					StemiNumericUpDown.Enabled = true;
					StemjNumericUpDown.Enabled = true;
					StemkNumericUpDown.Enabled = true;
					break;
				// The scanning parameters and the file buttons are also locked, but only while
				// calibration is running.
				case -1:
					DatumButton.Enabled = false;
					Axis1JogPosButton.Enabled = false;
					Axis2JogPosButton.Enabled = false;
					Axis3JogPosButton.Enabled = false;
					Axis4JogPosButton.Enabled = false;
					Axis1NegJogButton.Enabled = false;
					Axis2NegJogButton.Enabled = false;
					Axis3NegJogButton.Enabled = false;
					Axis4NegJogButton.Enabled = false;
					Axis1MoveButton.Enabled = false;
					Axis2MoveButton.Enabled = false;
					Axis3MoveButton.Enabled = false;
					Axis4MoveButton.Enabled = false;
					Axis1DatumButton.Enabled = false;
					Axis2DatumButton.Enabled = false;
					Axis3DatumButton.Enabled = false;
					Axis4DatumButton.Enabled = false;
					Axis1Target.Enabled = false;
					Axis2Target.Enabled = false;
					Axis3Target.Enabled = false;
					Axis4Target.Enabled = false;
					AxisComboBox.Enabled = false;
					CalibrateButton.Enabled = false;
					if(m_bScanning)
					{
						ScanningResetButton.Enabled = false;
						SelectCalibrationFileButton.Enabled = false;
						CalibSphereDiamNumericUpDown.Enabled = false;
						CalibSphereApproachiNumericUpDown.Enabled = false;
						CalibSphereApproachjNumericUpDown.Enabled = false;
						CalibSphereApproachkNumericUpDown.Enabled = false;
						ProbeTipDiamNumericUpDown.Enabled = false;
						StemDiamNumericUpDown.Enabled = false;
						StemiNumericUpDown.Enabled = false;
						StemjNumericUpDown.Enabled = false;
						StemkNumericUpDown.Enabled = false;
					}
					break;
				case 1:
					DatumButton.Enabled = false;
					Axis1JogPosButton.Enabled = false;
					Axis1NegJogButton.Enabled = false;
					Axis1MoveButton.Enabled = false;
					Axis1DatumButton.Enabled = false;
					Axis1Target.Enabled = false;
					// The held jog button stays enabled, because a disabled button gets no mouse
					// events and its MouseUp handler would then never stop the jog.
					if((m_JogAxis == 0))
					{
						if(m_JogUp)
							Axis1JogPosButton.Enabled = true;
						else
							Axis1NegJogButton.Enabled = true;
					}
					CalibrateButton.Enabled = false;
					break;
				case 2:
					DatumButton.Enabled = false;
					Axis2JogPosButton.Enabled = false;
					Axis2NegJogButton.Enabled = false;
					Axis2MoveButton.Enabled = false;
					Axis2DatumButton.Enabled = false;
					Axis2Target.Enabled = false;
					if((m_JogAxis == 1))
					{
						if(m_JogUp)
							Axis2JogPosButton.Enabled = true;
						else
							Axis2NegJogButton.Enabled = true;
					}
					CalibrateButton.Enabled = false;
					break;
				case 4:
					DatumButton.Enabled = false;
					Axis3JogPosButton.Enabled = false;
					Axis3NegJogButton.Enabled = false;
					Axis3MoveButton.Enabled = false;
					Axis3DatumButton.Enabled = false;
					Axis3Target.Enabled = false;
					if((m_JogAxis == 2))
					{
						if(m_JogUp)
							Axis3JogPosButton.Enabled = true;
						else
							Axis3NegJogButton.Enabled = true;
					}
					CalibrateButton.Enabled = false;
					break;
				// 3 is 1 | 2, so rows 1 and 2 are locked.
				case 3:
					DatumButton.Enabled = false;
					Axis1JogPosButton.Enabled = false;
					Axis1NegJogButton.Enabled = false;
					Axis1MoveButton.Enabled = false;
					Axis1DatumButton.Enabled = false;
					Axis1Target.Enabled = false;
					if((m_JogAxis == 0))
					{
						if(m_JogUp)
							Axis1JogPosButton.Enabled = true;
						else
							Axis1NegJogButton.Enabled = true;
					}
					Axis2JogPosButton.Enabled = false;
					Axis2NegJogButton.Enabled = false;
					Axis2MoveButton.Enabled = false;
					Axis2DatumButton.Enabled = false;
					Axis2Target.Enabled = false;
					if((m_JogAxis == 1))
					{
						if(m_JogUp)
							Axis2JogPosButton.Enabled = true;
						else
							Axis2NegJogButton.Enabled = true;
					}
					CalibrateButton.Enabled = false;
					break;
				// 7 is 1 | 2 | 4, so rows 1 to 3 are locked.
				case 7:
					DatumButton.Enabled = false;
					Axis1JogPosButton.Enabled = false;
					Axis1NegJogButton.Enabled = false;
					Axis1MoveButton.Enabled = false;
					Axis1DatumButton.Enabled = false;
					Axis1Target.Enabled = false;
					if((m_JogAxis == 0))
					{
						if(m_JogUp)
							Axis1JogPosButton.Enabled = true;
						else
							Axis1NegJogButton.Enabled = true;
					}
					Axis2JogPosButton.Enabled = false;
					Axis2NegJogButton.Enabled = false;
					Axis2MoveButton.Enabled = false;
					Axis2DatumButton.Enabled = false;
					Axis2Target.Enabled = false;
					if((m_JogAxis == 1))
					{
						if(m_JogUp)
							Axis2JogPosButton.Enabled = true;
						else
							Axis2NegJogButton.Enabled = true;
					}
					Axis3JogPosButton.Enabled = false;
					Axis3NegJogButton.Enabled = false;
					Axis3MoveButton.Enabled = false;
					Axis3DatumButton.Enabled = false;
					Axis3Target.Enabled = false;
					if((m_JogAxis == 2))
					{
						if(m_JogUp)
							Axis3JogPosButton.Enabled = true;
						else
							Axis3NegJogButton.Enabled = true;
					}
					CalibrateButton.Enabled = false;
					break;
						
				// Each set bit locks its row. Example with m_Axis4Index 3: a mask of 9 (1 | 8)
				// locks rows 1 and 4, and 5 locks rows 1 and 3.
				default:
					DatumButton.Enabled = false;
					if((m_AxesMotionsInProgress & (short)(1 << m_Axis4Index)) != 0)
					{
						Axis4JogPosButton.Enabled = false;
						Axis4NegJogButton.Enabled = false;
						Axis4MoveButton.Enabled = false;
						Axis4DatumButton.Enabled = false;
						Axis4Target.Enabled = false;
						AxisComboBox.Enabled = false;
					}
					// m_JogAxis holds a controller axis index, so it is compared with the fourth
					// row's mapped axis, not with the row index.
					if(m_JogAxis == m_AxisObjects[m_Axis4Index])
					{
						if(m_JogUp)
							Axis4JogPosButton.Enabled = true;
						else
							Axis4NegJogButton.Enabled = true;
					}
					if((m_AxesMotionsInProgress & (short)1) == 1)
					{
						Axis1JogPosButton.Enabled = false;
						Axis1NegJogButton.Enabled = false;
						Axis1MoveButton.Enabled = false;
						Axis1DatumButton.Enabled = false;
						Axis1Target.Enabled = false;
						if((m_JogAxis == 0))
						{
							if(m_JogUp)
								Axis1JogPosButton.Enabled = true;
							else
								Axis1NegJogButton.Enabled = true;
						}
					}
					if((m_AxesMotionsInProgress & (short)2) == 2)
					{
						Axis2JogPosButton.Enabled = false;
						Axis2NegJogButton.Enabled = false;
						Axis2MoveButton.Enabled = false;
						Axis2DatumButton.Enabled = false;
						Axis2Target.Enabled = false;
						if((m_JogAxis == 1))
						{
							if(m_JogUp)
								Axis2JogPosButton.Enabled = true;
							else
								Axis2NegJogButton.Enabled = true;
						}
					}
					if((m_AxesMotionsInProgress & (short)4) == 4)
					{
						Axis3JogPosButton.Enabled = false;
						Axis3NegJogButton.Enabled = false;
						Axis3MoveButton.Enabled = false;
						Axis3DatumButton.Enabled = false;
						Axis3Target.Enabled = false;
						if((m_JogAxis == 2))
						{
							if(m_JogUp)
								Axis3JogPosButton.Enabled = true;
							else
								Axis3NegJogButton.Enabled = true;
						}
					}
					CalibrateButton.Enabled = false;
					break;
			}
		}

		/// <summary>
		/// Resets the controller, then the rotary table and the probe head when installed; each
		/// failure overwrites the error line, so the last one remains. The busy mask is cleared
		/// whatever the results.
		/// </summary>
		private void OnReset(object sender, System.EventArgs e)
		{
			BribeDor.ControllerErrorCodes error = axController.Reset();
			if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
				ErrorTextBox.Text = axController.ErrorText(error);
			if(axController.RotaryTable.Installed)
			{
				BribeDor.RotaryTableErrorCodes errorRT =	axController.RotaryTable.Reset();
			    if(errorRT != BribeDor.RotaryTableErrorCodes.RT_ERR_NONE)
					ErrorTextBox.Text = axController.RotaryTable.ErrorText(errorRT);
			}
			if(axController.ProbeHeadController.Installed)
			{
				BribeDor.ProbeHeadControllerErrorCodes errorCode = axController.ProbeHeadController.Reset();
				if(errorCode != BribeDor.ProbeHeadControllerErrorCodes.PanelProbeHeadController_ERR_NONE)
					ErrorTextBox.Text = axController.ProbeHeadController.ErrorText(errorCode);
			}
			m_AxesMotionsInProgress = 0;
			UpdateUIBusyStatus();
		}

		private void OnStatusPanel(object sender, System.EventArgs e)
		{
			axController.ShowPanel();
		}

		private void OnSetup(object sender, System.EventArgs e)
		{
			try
			{
				// Starts the config editor by program name; if it cannot be started the exception
				// text is shown.
				System.Diagnostics.Process.Start("VelbetorConfigEditor");
			}
			catch(Exception ex)
			{
				MessageBox.Show(ex.Message, "Error Running Config Editor ");
			}
		}

		/// <summary>
		/// Serves both the Close button and FormClosing; Close is called only for the button,
		/// because in the FormClosing case the form is already closing.
		/// </summary>
		private void OnClose(object sender, System.EventArgs e)
		{
			if(!(e is FormClosingEventArgs))
				Close();
		}

		/// <summary>
		/// Starts a continuous jog in the given direction with the keypress-skip probe mode. The
		/// error text is shown here and the code is returned, so the button handlers can skip
		/// marking the row busy.
		/// </summary>
		private BribeDor.ControllerErrorCodes JogAxis(short Axis, bool bPos)
		{
			BribeDor.ControllerErrorCodes error;
			if(bPos)
			{
				error = axController.get_AxisArray(Axis).MoveJogPos(BribeDor.ProbeModeTypes.ProbeMode_SKIP_ON_KEYPRESS_VIA_COMPUTER);
				if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
					ErrorTextBox.Text = axController.ErrorText(error);
			}
			else
			{
				error = axController.get_AxisArray(Axis).MoveJogNeg(BribeDor.ProbeModeTypes.ProbeMode_SKIP_ON_KEYPRESS_VIA_COMPUTER);
				if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
					ErrorTextBox.Text = axController.ErrorText(error);
			}
			return error;
		}

		/// <summary>
		/// Starts the row-1 move with handle 1, the same bit later ORed into the busy mask, so
		/// OnMotionEvent can clear it. On error the row stays unlocked.
		/// </summary>
		private void OnAxis1Move(object sender, System.EventArgs e)
		{
			BribeDor.ControllerErrorCodes error;
			double target = double.Parse(Axis1Target.Text);
			error = axController.get_AxisArray(0).MoveTarget(1, BribeDor.ProbeModeTypes.ProbeMode_SKIP_ON_KEYPRESS_VIA_COMPUTER, true, target);
			if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
			{
				ErrorTextBox.Text = axController.ErrorText(error);
				return;
			}
			m_AxesMotionsInProgress |= (short)1;
			UpdateUIBusyStatus();
		}

		/// <summary>
		/// Row-2 version of OnAxis1Move, using handle and bit 2.
		/// </summary>
		private void OnAxis2Move(object sender, System.EventArgs e)
		{
			BribeDor.ControllerErrorCodes error;
			double target = double.Parse(Axis2Target.Text);
			error = axController.get_AxisArray(1).MoveTarget(2, BribeDor.ProbeModeTypes.ProbeMode_SKIP_ON_KEYPRESS_VIA_COMPUTER, true, target);
			if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
			{
				ErrorTextBox.Text = axController.ErrorText(error);
				return;
			}
			m_AxesMotionsInProgress |= (short)2;
			UpdateUIBusyStatus();
		}

		/// <summary>
		/// Row-3 version of OnAxis1Move, using handle and bit 4.
		/// </summary>
		private void OnAxis3Move(object sender, System.EventArgs e)
		{
			BribeDor.ControllerErrorCodes error;
			double target = double.Parse(Axis3Target.Text);
			error = axController.get_AxisArray(2).MoveTarget(4, BribeDor.ProbeModeTypes.ProbeMode_SKIP_ON_KEYPRESS_VIA_COMPUTER, true, target);
			if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
			{
				ErrorTextBox.Text = axController.ErrorText(error);
				return;
			}
			m_AxesMotionsInProgress |= (short)4;
			UpdateUIBusyStatus();
		}

		/// <summary>
		/// Records the axis position as both the start and the last position and keeps the target,
		/// so OnFormTimer can detect the end of this row's move. The handle and busy bit are 1
		/// &lt;&lt; m_Axis4Index, such as 16 when m_Axis4Index is 4, and the mapped controller axis
		/// is moved.
		/// </summary>
		private void OnAxis4Move(object sender, System.EventArgs e)
		{
			BribeDor.ControllerErrorCodes error;
			double target = double.Parse(Axis4Target.Text);
			m_Axis4LastPositionActual = ((ClassAxis)axController.get_AxisArray(m_AxisObjects[m_Axis4Index])).PositionActual;
			m_Axis4StartPos = m_Axis4LastPositionActual;
			m_Axis4Target = target;
			error = axController.get_AxisArray(m_AxisObjects[m_Axis4Index]).MoveTarget((short)(1 << m_Axis4Index), BribeDor.ProbeModeTypes.ProbeMode_SKIP_ON_KEYPRESS_VIA_COMPUTER, true, target);
			if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
			{
				ErrorTextBox.Text = axController.ErrorText(error);
				return;
			}
			m_AxesMotionsInProgress |= (short)(1 << m_Axis4Index);
			UpdateUIBusyStatus();
		}

		/// <summary>
		/// Datums row 1 alone, with handle and busy bit 1; rows 2 and 3 below use 2 and 4.
		/// </summary>
		private void OnAxis1Datum(object sender, System.EventArgs e)
		{
			BribeDor.ControllerErrorCodes error = axController.get_AxisArray(0).MoveDatum(1, BribeDor.ProbeModeTypes.ProbeMode_SKIP_ON_KEYPRESS_VIA_COMPUTER, true);
			if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
			{
				ErrorTextBox.Text = axController.ErrorText(error);
				return;
			}
			m_AxesMotionsInProgress |= (short)1;
			UpdateUIBusyStatus();
		}

		private void OnAxis2Datum(object sender, System.EventArgs e)
		{
			BribeDor.ControllerErrorCodes error = axController.get_AxisArray(1).MoveDatum(2, BribeDor.ProbeModeTypes.ProbeMode_SKIP_ON_KEYPRESS_VIA_COMPUTER, true);
			if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
			{
				ErrorTextBox.Text = axController.ErrorText(error);
				return;
			}
			m_AxesMotionsInProgress |= (short)2;
			UpdateUIBusyStatus();
		}

		private void OnAxis3Datum(object sender, System.EventArgs e)
		{
			BribeDor.ControllerErrorCodes error = axController.get_AxisArray(2).MoveDatum(4, BribeDor.ProbeModeTypes.ProbeMode_SKIP_ON_KEYPRESS_VIA_COMPUTER, true);
			if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
			{
				ErrorTextBox.Text = axController.ErrorText(error);
				return;
			}
			m_AxesMotionsInProgress |= (short)4;
			UpdateUIBusyStatus();
		}

		/// <summary>
		/// Datums the fourth row's mapped axis, using the row bit 1 &lt;&lt; m_Axis4Index as handle
		/// and busy bit.
		/// </summary>
		private void OnAxis4Datum(object sender, System.EventArgs e)
		{
			BribeDor.ControllerErrorCodes error = axController.get_AxisArray(m_AxisObjects[m_Axis4Index]).MoveDatum((short)(1 << m_Axis4Index), BribeDor.ProbeModeTypes.ProbeMode_SKIP_ON_KEYPRESS_VIA_COMPUTER, true);
			if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
			{
				ErrorTextBox.Text = axController.ErrorText(error);
				return;
			}
			m_AxesMotionsInProgress |= (short)(1 << m_Axis4Index);
			UpdateUIBusyStatus();
		}

		private void OnAxis1ValueChanged(object sender, System.EventArgs e)
		{
		}

		private void OnAxis2ValueChanged(object sender, System.EventArgs e)
		{
		}

		private void OnAxis3ValueChanged(object sender, System.EventArgs e)
		{
		}

		private void OnAxis4ValueChanged(object sender, System.EventArgs e)
		{
		}

		/// <summary>
		/// Repoints the fourth row: m_Axis4Index becomes 3 plus the selection, so the first entry
		/// is row index 3. Position, probe, At Target and type labels are then refreshed for the
		/// newly mapped axis.
		/// </summary>
		private void OnAxis4Changed(object sender, System.EventArgs e)
		{
			m_Axis4Index = (short)(3 + AxisComboBox.SelectedIndex);
			AxisPos4.Text = ((ClassAxis)axController.get_AxisArray(m_AxisObjects[m_Axis4Index])).PositionActual.ToString("N3");
			Axis4ProbeLabel.Text = m_ProbePos[m_AxisObjects[m_Axis4Index]].ToString("N3");
			Axis4AtTargetCheckBox.Checked = ((ClassAxis)axController.get_AxisArray(m_AxisObjects[m_Axis4Index])).AtTarget;
			Axis4TypeLabel.Text = GetAxisTypeText(m_AxisType[m_Axis4Index]);
			// Shows the channel number and the controller's name list entry for the row index.
			Channel4Label.Text = m_AxisIndexes[m_Axis4Index].ToString() + " - "  + axController.get_NameList(m_Axis4Index) ;
			// An entry whose text equals the sAxis prompt cannot have its enable changed from this
			// form.
			if( ((string)AxisComboBox.Items[AxisComboBox.SelectedIndex]) == GetPrompt(ID_SAXIS_TEXT, "sAxis"))
			{
				AuxAxisEnableCheckBox.Enabled = false;
			}
			else
			{
				AuxAxisEnableCheckBox.Enabled = true;
				AuxAxisEnableCheckBox.Checked = ((ClassAxis)axController.get_AxisArray(m_AxisObjects[m_Axis4Index])).Enable;
			}		
			// The connect box appears only for an axis with a master channel, and its state is
			// restored from m_AxisConnectionEnabled. Changing Checked raises
			// UaxAxis4ConnectChanged, which enables or disables the connection.
			if(((ClassAxisConnection)((ClassAxis)axController.get_AxisArray(m_AxisObjects[m_Axis4Index])).Connection).MasterChn != -1)
			{
				AuxAxisConnectCheckBox.Enabled = true;
				AuxAxisConnectCheckBox.Visible = true;
				if( m_AxisConnectionEnabled[m_Axis4Index])
				{
					AuxAxisConnectCheckBox.Checked = true;
				}
				else
				{
					AuxAxisConnectCheckBox.Checked = false;
				}
			}
			else
			{
				AuxAxisConnectCheckBox.Enabled = false;
				AuxAxisConnectCheckBox.Visible = false;
				AuxAxisConnectCheckBox.Checked = false;
			}
			// Reapplies the locks for the row now shown.
			UpdateUIBusyStatus();
		}

		/// <summary>
		/// On mouse down a jog starts only when no motion is active, and a failed start leaves the
		/// row unmarked. When motion is already active, the jog state and busy bit are still set
		/// without a new command. The timer interval drops to 10 ms so the state is polled quickly
		/// while jogging.
		/// </summary>
		private void OnAxis1JogPlus(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			
			if(!((ClassMotion)axController.Motion).Active)
			{
				BribeDor.ControllerErrorCodes error = JogAxis(0, true);
				if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
					return;
			}
			m_JogAxis = 0;
			m_JogUp = true;
			m_AxesMotionsInProgress |= (short)1;
			UpdateUIBusyStatus();
			FormTimer.Interval = 10;
		}

		/// <summary>
		/// On mouse up, stops whichever axis is being jogged and clears the jog state; the row's
		/// busy bit stays until OnFormTimer sees motion inactive.
		/// </summary>
		private void OnAxis1JogPlusEnd(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if(m_JogAxis != -1)
			{
				BribeDor.ControllerErrorCodes error = axController.get_AxisArray(m_JogAxis).MoveStop();
				if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
					ErrorTextBox.Text = axController.ErrorText(error);
			}
			// The assignment replaces any bit still pending. With no jog running, 1 << -1 is 1 <<
			// 31 in C#, and the short cast keeps its low 16 bits, which are 0, so nothing is
			// queued.
			m_JogClearMask = (short)(1 << m_JogAxis);
			m_JogAxis = -1;
			m_JogUp = false;
		}

		/// <summary>
		/// Row-2 version of OnAxis1JogPlus, with bit 2.
		/// </summary>
		private void OnAxis2JogPlus(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if(!((ClassMotion)axController.Motion).Active)
			{
				BribeDor.ControllerErrorCodes error = JogAxis(1, true);
				if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
					return;
			}
			m_JogAxis = 1;
			m_JogUp = true;
			m_AxesMotionsInProgress |= (short)2;
			UpdateUIBusyStatus();
			FormTimer.Interval = 10;
		}

		private void OnAxis2JogPlusEnd(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if(m_JogAxis != -1)
			{
				BribeDor.ControllerErrorCodes error = axController.get_AxisArray(m_JogAxis).MoveStop();
				if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
					ErrorTextBox.Text = axController.ErrorText(error);
			}
			m_JogClearMask = (short)(1 << m_JogAxis);
			m_JogAxis = -1;
			m_JogUp = false;
		}
		
		/// <summary>
		/// Row-3 version of OnAxis1JogPlus, with bit 4.
		/// </summary>
		private void OnAxis3JogPlus(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if(!((ClassMotion)axController.Motion).Active)
			{
				BribeDor.ControllerErrorCodes error = JogAxis(2, true);
				if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
					return;
			}
			m_JogAxis = 2;
			m_JogUp = true;
			m_AxesMotionsInProgress |= (short)4;
			UpdateUIBusyStatus();
			FormTimer.Interval = 10;
		}

		private void OnAxis3JogPlusEnd(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if(m_JogAxis != -1)
			{
				BribeDor.ControllerErrorCodes error = axController.get_AxisArray(m_JogAxis).MoveStop();
				if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
					ErrorTextBox.Text = axController.ErrorText(error);
			}
			m_JogClearMask = (short)(1 << m_JogAxis);
			m_JogAxis = -1;
			m_JogUp = false;
		}

		/// <summary>
		/// Jogs the fourth row's mapped controller axis and stores that axis in m_JogAxis, but
		/// marks the row bit 1 &lt;&lt; m_Axis4Index.
		/// </summary>
		private void OnAxis4JogPlus(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if(!((ClassMotion)axController.Motion).Active)
			{
				BribeDor.ControllerErrorCodes error = JogAxis(m_AxisObjects[m_Axis4Index], true);
				if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
					return;
			}
			m_JogAxis = m_AxisObjects[m_Axis4Index];
			m_JogUp = true;
			m_AxesMotionsInProgress |= (short)(1 << m_Axis4Index);
			UpdateUIBusyStatus();
			FormTimer.Interval = 10;
		}

		private void OnAxis4JogPlusEnd(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if(m_JogAxis != -1)
			{
				BribeDor.ControllerErrorCodes error = axController.get_AxisArray(m_JogAxis).MoveStop();
				if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
					ErrorTextBox.Text = axController.ErrorText(error);
			}				
			// The row bit is queued rather than 1 << m_JogAxis, because m_JogAxis holds the
			// controller axis index for this row; with no jog running nothing is queued.
			m_JogClearMask = (short)(m_JogAxis != -1 ? (1 << m_Axis4Index) : 0);
			m_JogAxis = -1;
			m_JogUp = false;
		}

		/// <summary>
		/// Negative-direction version of OnAxis1JogPlus; m_JogUp false keeps the minus button
		/// enabled while the row is locked.
		/// </summary>
		private void OnAxis1JogMinus(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if(!((ClassMotion)axController.Motion).Active)
			{
				BribeDor.ControllerErrorCodes error = JogAxis(0, false);
				if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
					return;
			}
			m_JogAxis = 0;
			m_JogUp = false;
			m_AxesMotionsInProgress |= (short)1;
			UpdateUIBusyStatus();
			FormTimer.Interval = 10;
		}

		private void OnAxis1JogMinusEnd(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if(m_JogAxis != -1)
			{
				BribeDor.ControllerErrorCodes error = axController.get_AxisArray(m_JogAxis).MoveStop();
				if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
					ErrorTextBox.Text = axController.ErrorText(error);
			}
			m_JogClearMask = (short)(1 << m_JogAxis);
			m_JogAxis = -1;
			m_JogUp = false;
		}

		private void OnAxis2JogMinus(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if(!((ClassMotion)axController.Motion).Active)
			{
				BribeDor.ControllerErrorCodes error = JogAxis(1, false);
				if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
					return;
			}
			m_JogAxis = 1;
			m_JogUp = false;
			m_AxesMotionsInProgress |= (short)2;
			UpdateUIBusyStatus();
			FormTimer.Interval = 10;
		}

		private void OnAxis2JogMinusEnd(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if(m_JogAxis != -1)
			{
				BribeDor.ControllerErrorCodes error = axController.get_AxisArray(m_JogAxis).MoveStop();
				if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
					ErrorTextBox.Text = axController.ErrorText(error);
			}
			m_JogClearMask = (short)(1 << m_JogAxis);
			m_JogAxis = -1;
			m_JogUp = false;
		}

		private void OnAxis3JogMinus(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if(!((ClassMotion)axController.Motion).Active)
			{
				BribeDor.ControllerErrorCodes error = JogAxis(2, false);
				if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
					return;
			}
			m_JogAxis = 2;
			m_JogUp = false;
			m_AxesMotionsInProgress |= (short)4;
			UpdateUIBusyStatus();
			FormTimer.Interval = 10;
		}

		private void OnAxis3JogMinusEnd(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if(m_JogAxis != -1)
			{
				BribeDor.ControllerErrorCodes error = axController.get_AxisArray(m_JogAxis).MoveStop();
				if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
					ErrorTextBox.Text = axController.ErrorText(error);
			}
			m_JogClearMask = (short)(1 << m_JogAxis);
			m_JogAxis = -1;
			m_JogUp = false;
		}

		/// <summary>
		/// Negative-direction version of OnAxis4JogPlus.
		/// </summary>
		private void OnAxis4JogMinus(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if(!((ClassMotion)axController.Motion).Active)
			{
				BribeDor.ControllerErrorCodes error = JogAxis(m_AxisObjects[m_Axis4Index], false);
				if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
					return;
			}
			m_JogAxis = m_AxisObjects[m_Axis4Index];
			m_JogUp = false;
			m_AxesMotionsInProgress |= (short)(1 << m_Axis4Index);
			UpdateUIBusyStatus();
			FormTimer.Interval = 10;
		}

		private void OnAxis4JogMinusEnd(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if(m_JogAxis != -1)
			{
				BribeDor.ControllerErrorCodes error = axController.get_AxisArray(m_JogAxis).MoveStop();
				if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
					ErrorTextBox.Text = axController.ErrorText(error);
			}				
			// Same row-bit queueing as OnAxis4JogPlusEnd.
			m_JogClearMask = (short)(m_JogAxis != -1 ? (1 << m_Axis4Index) : 0);
			m_JogAxis = -1;
			m_JogUp = false;
		}

		/// <summary>
		/// Polls the controller each tick. It refreshes At Target for all four rows, detects the
		/// end of fourth-row moves, releases queued jog bits once motion has stopped, and mirrors
		/// enable, joystick, probe-head and probe state into the controls.
		/// </summary>
		private void OnFormTimer(object sender, System.EventArgs e)
		{
			short i;
			for(i = 0; i < MAX_AXES; i++)
			{
				switch(i)
				{
					case 0:
						Axis1AtTargetCheckBox.Checked = ((ClassAxis)(axController.get_AxisArray(0))).AtTarget;
						break;
					case 1:
						Axis2AtTargetCheckBox.Checked = ((ClassAxis)(axController.get_AxisArray(1))).AtTarget;
						break;
					case 2:
						Axis3AtTargetCheckBox.Checked = ((ClassAxis)(axController.get_AxisArray(2))).AtTarget;
						break;
					default:
						// The loop counter is compared with the row index m_Axis4Index, and the
						// row's controller axis is then read through m_AxisObjects.
						if( i == m_Axis4Index)
						{
							// Nothing is read while no entry is selected, since SelectedIndex is
							// then -1.
							if(AxisComboBox.SelectedIndex >= 0)
							{
								Axis4AtTargetCheckBox.Checked = ((ClassAxis)(axController.get_AxisArray(m_AxisObjects[i]))).AtTarget;
								AuxAxisEnableCheckBox.Checked = ((ClassAxis)(axController.get_AxisArray(m_AxisObjects[i]))).Enable;
								// Move-end detection runs only for a non-sAxis fourth row that is
								// busy and not being jogged.
								if( ((string)AxisComboBox.Items[AxisComboBox.SelectedIndex])!= GetPrompt(ID_SAXIS_TEXT, "sAxis")	
									&& ((m_AxesMotionsInProgress & (short)(1 << m_Axis4Index)) != 0) && m_JogAxis == -1)
								{
									// && binds tighter than ||: the move counts as finished when
									// the position equals the last tick's and differs from the
									// start, or when the target equals the start. Example: start
									// 10.0, target 25.0; ticks reading 17.9 then 18.2 keep it
									// busy, and two ticks both reading 25.0 clear the bit. A move
									// that never leaves 10.0 stays busy.
									if(((ClassAxis)axController.get_AxisArray(m_AxisObjects[m_Axis4Index])).PositionActual == m_Axis4LastPositionActual 
										&& ((ClassAxis)axController.get_AxisArray(m_AxisObjects[m_Axis4Index])).PositionActual != m_Axis4StartPos
										|| m_Axis4StartPos == m_Axis4Target)
									{
										m_AxesMotionsInProgress &= (short)~(1 << m_Axis4Index);
										UpdateUIBusyStatus();
									}
									// Kept for the comparison on the next tick.
									m_Axis4LastPositionActual = ((ClassAxis)axController.get_AxisArray(m_AxisObjects[m_Axis4Index])).PositionActual;
								}
							}
						}
						break;
				}
			}
			// With no jog held and no motion active, polling slows to 100 ms and the bits queued
			// by the jog end handlers are removed from the mask.
			if(m_JogAxis == -1 && !((ClassMotion)axController.Motion).Active)
			{
				FormTimer.Interval = 100;
				m_AxesMotionsInProgress = (short)(m_AxesMotionsInProgress & ~m_JogClearMask);
				m_JogClearMask = (short)0;
				UpdateUIBusyStatus();
			}
			// Copies controller state into the boxes only on a difference; the assignment raises
			// the box's handler, which writes the same value back.
			if(EnableCheckBox.Checked != axController.EnableAxes)
				EnableCheckBox.Checked = axController.EnableAxes;
			if(JoystickCheckBox.Checked != axController.Joystick.Enable)
				JoystickCheckBox.Checked = axController.Joystick.Enable;

			InUseCheckBox.Checked = axController.ProbeHeadController.InUse;
			ActiveCheckBox.Checked = axController.ProbeHeadController.Active;
			InOperationCheckBox.Checked = axController.ProbeHeadController.InOperation;
			if(JoystickCheckBox.Checked && !axController.Joystick.Enable)
			{
				JoystickCheckBox.Checked = false;
			}
			// Auto mode is reapplied only when the controller's mode differs from the last one
			// shown.
			if(m_bLastAutoMode != axController.ProbeHeadController.AutoMode)
			{
				AutoCheckBox.Checked = axController.ProbeHeadController.AutoMode;
				UpdatePHCUI(AutoCheckBox.Checked);
				m_bLastAutoMode = (bool)axController.ProbeHeadController.AutoMode;
			}
			// Red means the probe is enabled and not deflected; otherwise the box is cleared.
			if(axController.Probe.Enable && !axController.Probe.Deflected)
			{
				if(!m_bProbeImageRed)
				{
					ProbeStatePictureBox.Image = ProbeStatusRedImage;
					m_bProbeImageRed = true;
				}
			}
			else
			{
				if(m_bProbeImageRed)
				{
					ProbeStatePictureBox.Image = null;
					m_bProbeImageRed = false;
				}
			}
		}
		//Probe Head
		private void OnAutoMode(object sender, System.EventArgs e)
		{
			// Requests the mode and then reads it back, so the box shows what the controller
			// accepted. If the two differ, assigning Checked raises this handler once more with
			// the accepted value. Recording it in m_bLastAutoMode keeps the timer from repeating
			// the update.
			axController.ProbeHeadController.SetAutoMode(AutoCheckBox.Checked);
			AutoCheckBox.Checked = axController.ProbeHeadController.AutoMode;
			UpdatePHCUI(AutoCheckBox.Checked);
			m_bLastAutoMode = AutoCheckBox.Checked;
		}

		//Probe Head
		private void UpdatePHCUI(bool bAuto)
		{
			// While scanning, the Auto box is disabled; the block below still sets the A/B combos
			// and the Index button from the Auto box's check state alone.
			if(m_bScanning)
			{
				APosComboBox.Enabled = false;
				BPosComboBox.Enabled = false;
				PHCMoveButton.Enabled = false;
				AutoCheckBox.Enabled = false;
			}
			else
			{
				AutoCheckBox.Enabled = true;
			}
			if (AutoCheckBox.Checked)
			{
				APosComboBox.Enabled = true;
				BPosComboBox.Enabled = true;
				PHCMoveButton.Enabled = true;
			}
			else
			{
				APosComboBox.Enabled = false;
				BPosComboBox.Enabled = false;
				PHCMoveButton.Enabled = false;
			}
		}

		//Probe Head
		private void OnPHCMove(object sender, System.EventArgs e)
		{
			double a = 0;
			double b = 0;

			// Both combo texts must parse as numbers in the current culture; on empty or
			// non-numeric text nothing is sent.
			if(!double.TryParse(APosComboBox.Text, out a) || !double.TryParse(BPosComboBox.Text, out b))
				return;
			// Both angles go in one RotateAB call; the displayed angles change when an
			// AngleChangedEvent arrives.
			BribeDor.ProbeHeadControllerErrorCodes error = axController.ProbeHeadController.RotateAB (a,b);         
			if( error != BribeDor.ProbeHeadControllerErrorCodes.PanelProbeHeadController_ERR_NONE )
			{
				ErrorTextBox.Text = axController.ProbeHeadController.ErrorText(error); 
			}
		}

		/// <summary>
		/// Asks for a target file, where CheckFileExists false allows a new name. After OK it locks
		/// every control through the -1 mask, writes the speeds to the controller and runs
		/// ScanCalibrate with the diameters and ijk vectors from the form.
		/// </summary>
		private void OnCalibrate(object sender, System.EventArgs e)
		{
			short	axIdx = -1;
			SaveFileDialog saveFileDialog = new SaveFileDialog();
			saveFileDialog.InitialDirectory = Application.LocalUserAppDataPath;
			saveFileDialog.Filter = GetPrompt(ID_SCANNING_FILE_FILTER,"cfg files (*.cfg)|*.cfg|All files (*.*)|*.*");
			saveFileDialog.FilterIndex = 0 ;
			saveFileDialog.CheckFileExists = false;
			saveFileDialog.RestoreDirectory = true;
			saveFileDialog.Title = GetPrompt( ID_SELECT_SCANNING_FILE_TO_CALIBRATE, "Select Scanning Configuration File to Calibrate");

			if(saveFileDialog.ShowDialog() != DialogResult.OK)
				return;
			
			BribeDor.ControllerErrorCodes error;

			// ORing -1 sets every bit, the lock-all case of UpdateUIBusyStatus.
			m_AxesMotionsInProgress |= (short)axIdx;
			UpdateUIBusyStatus();
			string dir = System.IO.Path.GetDirectoryName(saveFileDialog.FileName);
			string filename = System.IO.Path.GetFileName(saveFileDialog.FileName);

			axController.Probe.SpeedScan = (double)ScanSpeedNumericUpDown.Value;
			// Scan acceleration is twice the scan speed, so a speed of 5 gives 10.
			axController.Probe.AccelerationScan = (double)ScanSpeedNumericUpDown.Value * 2;
			axController.Motion.Speed = (double)MoveSpeedNumericUpDown.Value;
			axController.Probe.SpeedSearch = (double)ProbingNumericUpDown.Value;

			// True only for the duration of the ScanCalibrate call.
			m_bScanning = true;
			error = axController.Scanner.ScanCalibrate((short)-1, dir, filename,
				(double) ProbeTipDiamNumericUpDown.Value, 
				(double) CalibSphereDiamNumericUpDown.Value, 
				(double) CalibSphereApproachiNumericUpDown.Value,
				(double) CalibSphereApproachjNumericUpDown.Value,
				(double) CalibSphereApproachkNumericUpDown.Value,
				(double) StemiNumericUpDown.Value,
				(double) StemjNumericUpDown.Value,
				(double) StemkNumericUpDown.Value,
				(double) StemDiamNumericUpDown.Value);

			if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
			{
				ErrorTextBox.Text = axController.ErrorText(error);
				// ANDing with ~(-1), which is 0, clears the whole mask on failure. On success the
				// -1 mask stays until an error item, a motion item or Reset clears it.
				m_AxesMotionsInProgress &= (short)~axIdx;
			}
			m_bScanning = false;
		}

		private void OnResetScanning(object sender, System.EventArgs e)
		{
			// Calls SelectCalibration with an empty directory and the name "Null" instead of a
			// chosen file; a failure code is shown.
			BribeDor.ControllerErrorCodes error = axController.Scanner.SelectCalibration("", "Null");
			if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
			{
				ErrorTextBox.Text = axController.ErrorText(error);
			}
		}

		private void OnSelectCalibrationFile(object sender, System.EventArgs e)
		{
			OpenFileDialog openFileDialog = new OpenFileDialog();
			openFileDialog.InitialDirectory = Application.LocalUserAppDataPath;
			openFileDialog.Filter = GetPrompt(ID_SCANNING_FILE_FILTER,"cfg files (*.cfg)|*.cfg|All files (*.*)|*.*");
			openFileDialog.FilterIndex = 0 ;
			openFileDialog.Title = GetPrompt( ID_SELECT_SCANNING_FILE, "Select Scanning Configuration File");
			openFileDialog.RestoreDirectory = true;

			if(openFileDialog.ShowDialog() == DialogResult.OK)
			{
				// The chosen path is split into directory and file name, the same form
				// ScanCalibrate receives.
				BribeDor.ControllerErrorCodes error = axController.Scanner.SelectCalibration(System.IO.Path.GetDirectoryName(openFileDialog.FileName), System.IO.Path.GetFileName(openFileDialog.FileName));
				if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
				{
					ErrorTextBox.Text = axController.ErrorText(error);
				}
			}
		}

		/// <summary>
		/// Sets every caption from the prompt table with its English default, so with no prompt
		/// file the defaults apply. Some keys serve several controls, such as ID_PROBE_TEXT for the
		/// probe check box and the probe column heading.
		/// </summary>
		private void LoadTextStrings()
		{
			EnableCheckBox.Text = GetPrompt(ID_ENABLE_TEXT, "Enable");
			JoystickCheckBox.Text = GetPrompt(ID_JOYSTICK_TEXT, "Joystick");
			ProbeCheckBox.Text= GetPrompt(ID_PROBE_TEXT, "Probe");
			DatumButton.Text= GetPrompt(ID_DATUM_TEXT, "Datum");
			ResetButton.Text= GetPrompt(ID_RESET_TEXT, "Reset");
			StatusPanelButton.Text= GetPrompt(ID_STATUS_PANEL_TEXT, "Status Panel");
			SetupButton.Text= GetPrompt(ID_SETUP_TEXT, "Config");
			CloseButton.Text= GetPrompt(ID_CLOSE, "Close");
			OutputButton.Text= GetPrompt(ID_OUTPUTS, "Outputs");
			
			AxisGroupBox.Text = GetPrompt(ID_AXES_TEXT, "Axes");
			
			AxisPosLabel.Text = GetPrompt(ID_POSITION_TEXT, "Position");
			ProbePosLabel.Text = GetPrompt(ID_PROBE_TEXT, "Probe");
			
			Axis1JogPosButton.Text = GetPrompt(ID_JOG_PLUS_TEXT, "Jog +");
			Axis1NegJogButton.Text = GetPrompt(ID_JOG_MINUS_TEXT, "Jog -");
			Axis2JogPosButton.Text = GetPrompt(ID_JOG_PLUS_TEXT, "Jog +");
			Axis2NegJogButton.Text = GetPrompt(ID_JOG_MINUS_TEXT, "Jog -");
			Axis3JogPosButton.Text = GetPrompt(ID_JOG_PLUS_TEXT, "Jog +");
			Axis3NegJogButton.Text = GetPrompt(ID_JOG_MINUS_TEXT, "Jog -");
			Axis4JogPosButton.Text = GetPrompt(ID_JOG_PLUS_TEXT, "Jog +");
			Axis4NegJogButton.Text = GetPrompt(ID_JOG_MINUS_TEXT, "Jog -");
			
			Axis1MoveButton.Text = GetPrompt(ID_MOVE_TEXT, "Move");	
			Axis2MoveButton.Text = GetPrompt(ID_MOVE_TEXT, "Move");	
			Axis3MoveButton.Text = GetPrompt(ID_MOVE_TEXT, "Move");	
			Axis4MoveButton.Text = GetPrompt(ID_MOVE_TEXT, "Move");	

			Axis1DatumButton.Text = GetPrompt(ID_DATUM_TEXT, "Datum");	
			Axis2DatumButton.Text = GetPrompt(ID_DATUM_TEXT, "Datum");	
			Axis3DatumButton.Text = GetPrompt(ID_DATUM_TEXT, "Datum");	
			Axis4DatumButton.Text = GetPrompt(ID_DATUM_TEXT, "Datum");	

			Axis1AtTargetCheckBox.Text = GetPrompt(ID_AT_TARGET_TEXT, "At Target");
			Axis2AtTargetCheckBox.Text = GetPrompt(ID_AT_TARGET_TEXT, "At Target");
			Axis3AtTargetCheckBox.Text = GetPrompt(ID_AT_TARGET_TEXT, "At Target");
			Axis4AtTargetCheckBox.Text = GetPrompt(ID_AT_TARGET_TEXT, "At Target");	

			PHCGroupBox.Text = GetPrompt(ID_PROBE_HEAD_TAB, "Probe head");
			ScanningGroupBox.Text = GetPrompt(ID_SCANNING_TAB, "Scanning");

			AutoCheckBox.Text = GetPrompt(ID_AUTO_TEXT, "Auto");
			InUseCheckBox.Text = GetPrompt(ID_INUSE_TEXT, "InUse");
			ActiveCheckBox.Text = GetPrompt(ID_ACTIVE_TEXT, "Active");
			InOperationCheckBox.Text = GetPrompt(ID_IN_OPERATION_TEXT, "InOperation");

			ABGroupBox.Text = GetPrompt(ID_A_B_ANGLES_TEXT, "A/B Angles");
			SelectCalibrationFileButton.Text = GetPrompt(	ID_SELECT_TEXT, "Select");
			CalShereApproachijkLabel.Text = GetPrompt( ID_CALIB_SPHERE_APPROACH_IJK_TEXT, "Calib Sphere Approach ijk");
			StemijkLabel.Text = GetPrompt( ID_STEM_IJK_TEXT, "Stem ijk");

			ALabel.Text = GetPrompt( ID_A_TEXT, "A");
			BLabel.Text= GetPrompt( ID_B_TEXT, "B");
			AAxisLabel.Text= GetPrompt( ID_A_TEXT, "A");
			BAxisLabel.Text= GetPrompt( ID_B_TEXT, "B");
			CurrentLabel.Text= GetPrompt( ID_CURRENT_VALUE, "Current Value");
			MaxLabel.Text= GetPrompt( ID_MAX_ANGLE_TEXT, "Max Angle");
			MinLabel.Text= GetPrompt( ID_MIN_ANGLE_TEXT, "Min Angle");
			IncLabel.Text= GetPrompt( ID_INCREMENT_TEXT, "Increment");
			PHCMoveButton.Text= GetPrompt( ID_INDEX_TEXT, "Index");

			CalibrationSphereDiameterLabel.Text= GetPrompt( ID_CALIB_SPHERE_DIAM, "Calib Sphere Diam");
			ProbeTipDiamLabel.Text= GetPrompt( ID_PROBE_TIP_DIAM, "Probe Tip Diam");
			StemDiamLabel.Text= GetPrompt( ID_STEM_DIAM, "Stem Diam");

			ScanningResetButton.Text= GetPrompt( ID_RESET_SCANNING, "Reset Calibration");
			CalibrateButton.Text= GetPrompt( ID_CALIBRATE, "Calibrate");
			AxisNameLabel.Text= GetPrompt( ID_CHANNEL_NAME_TEXT, "Channel Name");
			Text = GetPrompt( ID_DEVACMM_CONTROL_PANEL_TEXT, "VelbetorCmm Control Panel");
			AuxAxisEnableCheckBox.Text = GetPrompt(ID_AUX_AXIS_ENABLE_TEXT, "Aux Axis Enable");
			AuxAxisConnectCheckBox.Text= GetPrompt( ID_AUX_AXIS_CONNECT_TEXT, "Aux Axis Connect");
			XProbeOffsetLabel.Text = GetPrompt( ID_X_TEXT, "x");
			YProbeOffsetLabel.Text= GetPrompt( ID_Y_TEXT, "y");
			ZProbeOffsetLabel.Text= GetPrompt( ID_Z_TEXT, "z");
			ProbeOffsetApplyButton.Text= GetPrompt( ID_APPLY_TEXT, "Apply");
			ProbeOffsetGroupBox.Text= GetPrompt(ID_PROBE_OFFSETS_TEXT, "Probe Offsets");
		}


		private void OnAxis4EnableChheckedChange(object sender, System.EventArgs e)
		{
			// Only a servo axis has its Enable written; for other axes the box change has no
			// controller effect.
			if(((ClassAxis)axController.get_AxisArray(m_AxisObjects[m_Axis4Index])).ControlType == AxisControlTypes.Servo)
				((ClassAxis)axController.get_AxisArray(m_AxisObjects[m_Axis4Index])).Enable = AuxAxisEnableCheckBox.Checked;
			
			// Unchecking and rechecking raises two CheckedChanged events, so
			// UaxAxis4ConnectChanged first disables and then re-enables the connection after the
			// axis enable changed. If the box was already unchecked, only the enable runs.
			if(((ClassAxisConnection)((ClassAxis)axController.get_AxisArray(m_AxisObjects[m_Axis4Index])).Connection).MasterChn != -1)
			{
				AuxAxisConnectCheckBox.Enabled = true;
				AuxAxisConnectCheckBox.Visible = true;
				if( AuxAxisEnableCheckBox.Checked && m_AxisConnectionEnabled[m_Axis4Index])
				{
					AuxAxisConnectCheckBox.Checked = false;
					AuxAxisConnectCheckBox.Checked = true;
				}
			}
			else
			{
				AuxAxisConnectCheckBox.Enabled = false;
				AuxAxisConnectCheckBox.Visible = false;
				AuxAxisConnectCheckBox.Checked = false;
			}
		}

		private void OnOutputsClicked(object sender, System.EventArgs e)
		{
			// Opens a modeless OutputForm given this form; each click opens another one.
			OutputForm of = new OutputForm(this);
			of.Show();
		}

		/// <summary>
		/// Turns the fourth row's axis connection on or off to match the box. A successful enable
		/// is remembered in m_AxisConnectionEnabled. A failed enable unchecks the box, which raises
		/// this handler again to disable, and any failure shows its text and clears the remembered
		/// flag.
		/// </summary>
		private void UaxAxis4ConnectChanged(object sender, System.EventArgs e)
		{
			if(((ClassAxisConnection)((ClassAxis)axController.get_AxisArray(m_AxisObjects[m_Axis4Index])).Connection).MasterChn != -1)
			{
				BribeDor.ControllerErrorCodes error;
				if(!AuxAxisConnectCheckBox.Checked)
				{
					error = ((ClassAxisConnection)((ClassAxis)axController.get_AxisArray(m_AxisObjects[m_Axis4Index])).Connection).Disable();
				}
				else
				{
					error = ((ClassAxisConnection)((ClassAxis)axController.get_AxisArray(m_AxisObjects[m_Axis4Index])).Connection).Enable();
					if(error == BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
					{
						m_AxisConnectionEnabled[m_Axis4Index] = true;	
					}
					else 
					{
						AuxAxisConnectCheckBox.Checked = false;	
					}

				}
				if(error != BribeDor.ControllerErrorCodes.Cntrl_ERR_NONE)
				{
					ErrorTextBox.Text = axController.ErrorText(error);
					m_AxisConnectionEnabled[m_Axis4Index] = false;
					return;
				}
			}
			else
			{
				// Without a master channel the box is hidden and unchecked.
				AuxAxisConnectCheckBox.Enabled = false;
				AuxAxisConnectCheckBox.Visible = false;
				AuxAxisConnectCheckBox.Checked = false;
			}
		}

		/// <summary>
		/// Writes the three offset boxes into the controller's probe offset point; each box is
		/// limited to plus or minus 100000 with three decimals.
		/// </summary>
		private void OnProbeOffsetApply(object sender, System.EventArgs e)
		{
			((BribeDor.ClassPoint)this.axController.Probe.Offset ).x = (double)this.XProbeOffsetNumericUpDown.Value;
			((BribeDor.ClassPoint)this.axController.Probe.Offset ).y = (double)this.YProbeOffsetNumericUpDown.Value;
			((BribeDor.ClassPoint)this.axController.Probe.Offset ).z = (double)this.ZProbeOffsetNumericUpDown.Value;
		}

	}
}
