/*
 * Provides a Windows Forms panel that monitors and drives a motion controller through the single
 * ClassController held in Controller. MainTimerTick runs on each MainTimer tick (10 ms interval).
 * It copies any changed controller state into the controls and reads one item from each event
 * queue: probe, joystick, error, motion and, when installed, probe head. User handlers push
 * settings straight into Controller and start moves. Every move that starts without error ORs its
 * handle into m_InUseHandles, which keeps the motion buttons disabled until a motion complete or
 * failure item clears those bits or OnResetButton zeroes them. All log lines go through
 * AddStatusText, and the event callbacks write only while Show Events is ticked.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using BribeDor;

namespace BribeDorSampleAppCSharp
{
    public partial class BribeDorForm : Form
    {
        // member data
        private System.Windows.Forms.Timer MainTimer;
        private System.Windows.Forms.Button ExitButton;
        private System.Windows.Forms.Button DatumButton;
        private System.Windows.Forms.Panel EnablePanel;
        private System.Windows.Forms.CheckBox EnableAxesCheckBox;
        private System.Windows.Forms.CheckBox JoystickEnableCheckBox;
        private System.Windows.Forms.CheckBox ProbeEnableCheckBox;
        private System.Windows.Forms.Button StatusButton;
        private System.Windows.Forms.CheckBox AxesHomedCheckBox;
        private System.Windows.Forms.CheckBox ProbeHeadControllerInstalledCheckBox;
        private System.Windows.Forms.TextBox TypeTextBox;
        private System.Windows.Forms.TextBox PowerTextBox;
        private System.Windows.Forms.TextBox StatusTextBox;
        private System.Windows.Forms.Button ResetButton;
        private System.Windows.Forms.Panel AxesPanel;
        private System.Windows.Forms.Label Axis3Label;
        private System.Windows.Forms.Label Axis2Label;
        private System.Windows.Forms.Label Axis1Label;
        private System.Windows.Forms.Label Axis0Label;
        private System.Windows.Forms.Label AxisProbeLabel;
        private System.Windows.Forms.Label AxisPosLabel;
        private System.Windows.Forms.TextBox Axis0PosTextBox;
        private System.Windows.Forms.TextBox Axis2PosTextBox;
        private System.Windows.Forms.TextBox Axis1PosTextBox;
        private System.Windows.Forms.TextBox Axis3PosTextBox;
        private System.Windows.Forms.TextBox Axis3ProbeTextBox;
        private System.Windows.Forms.TextBox Axis2ProbeTextBox;
        private System.Windows.Forms.TextBox Axis1ProbeTextBox;
        private System.Windows.Forms.TextBox Axis0ProbeTextBox;
        private System.Windows.Forms.Panel ProbeOffsetPanel;
        private System.Windows.Forms.Label ProbeOffsetLabel;
        private System.Windows.Forms.NumericUpDown Axis3ProbeOffsetNumericUpDown;
        private System.Windows.Forms.NumericUpDown Axis2ProbeOffsetNumericUpDown;
        private System.Windows.Forms.NumericUpDown Axis1ProbeOffsetNumericUpDown;
        private System.Windows.Forms.NumericUpDown Axis0ProbeOffsetNumericUpDown;
        /// <summary>
        /// The per-axis enabled boxes are disabled and do not auto-check, so they change only when
        /// MainTimerTick sets Checked, which then raises the OnAxisNEnabledChange handlers.
        /// </summary>
        private System.Windows.Forms.CheckBox Axis0EnabledCheckBox;
        private System.Windows.Forms.Label AxisEnabledLabel;
        private System.Windows.Forms.CheckBox Axis3EnabledCheckBox;
        private System.Windows.Forms.CheckBox Axis2EnabledCheckBox;
        private System.Windows.Forms.CheckBox Axis1EnabledCheckBox;
        private System.Windows.Forms.Panel JoystickAxisPanel;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label JoystickAxis0Label;
        private System.Windows.Forms.Label JoystickAxis5Label;
        private System.Windows.Forms.Label JoystickAxis4Label;
        private System.Windows.Forms.Label JoystickAxis3Label;
        private System.Windows.Forms.Label JoystickAxis2Label;
        private System.Windows.Forms.Label JoystickAxis1Label;
        private System.Windows.Forms.CheckBox JoystickAxis1LockedCheckBox;
        private System.Windows.Forms.CheckBox JoystickAxis0LockedCheckBox;
        private System.Windows.Forms.CheckBox JoystickAxis5LockedCheckBox;
        private System.Windows.Forms.CheckBox JoystickAxis4LockedCheckBox;
        private System.Windows.Forms.CheckBox JoystickAxis3LockedCheckBox;
        private System.Windows.Forms.CheckBox JoystickAxis2LockedCheckBox;
        private System.Windows.Forms.Panel MotionPanel;
        private System.Windows.Forms.Label SpeedLabel;
        private System.Windows.Forms.NumericUpDown SpeedNumericUpDown;
        private System.Windows.Forms.Label AccelerationLabel;
        private System.Windows.Forms.NumericUpDown AccelerationNumericUpDown;
        private System.Windows.Forms.Label BlendParameterLabel;
        private System.Windows.Forms.Label BlendTypeLabel;
        private System.Windows.Forms.ComboBox BlendTypeComboBox;
        private System.Windows.Forms.NumericUpDown BlendParameterNumericUpDown;
        private System.Windows.Forms.Panel ProbeParamsPanel;
        private System.Windows.Forms.Label ProbeParametersLabel;
        private System.Windows.Forms.Label SpeedSearchLabel;
        private System.Windows.Forms.Label SpeedBackoffLabel;
        private System.Windows.Forms.Label AccelerationSearchLabel;
        private System.Windows.Forms.Label DistanceApproachLabel;
        private System.Windows.Forms.Label DistanceSearchLabel;
        private System.Windows.Forms.Label DistanceBackoffLabel;
        private System.Windows.Forms.NumericUpDown SpeedSearchNumericUpDown;
        private System.Windows.Forms.NumericUpDown SpeedBackoffNumericUpDown;
        private System.Windows.Forms.NumericUpDown AccelerationSearchNumericUpDown;
        private System.Windows.Forms.NumericUpDown DistanceApproachNumericUpDown;
        private System.Windows.Forms.NumericUpDown DistanceSearchNumericUpDown;
        private System.Windows.Forms.NumericUpDown DistanceBackoffNumericUpDown;
        private System.Windows.Forms.Button LinearButton;
        private System.Windows.Forms.Panel MotionArgsPanel;
        private System.Windows.Forms.ComboBox ProbeModeComboBox;
        private System.Windows.Forms.Label ProbeModeLabel;
        private System.Windows.Forms.NumericUpDown TargetXNumericUpDown;
        private System.Windows.Forms.Label TargetPositionLabel;
        private System.Windows.Forms.NumericUpDown TargetYNumericUpDown;
        private System.Windows.Forms.Label TagetYLabel;
        private System.Windows.Forms.NumericUpDown TargetZNumericUpDown;
        private System.Windows.Forms.Label TargetzLabel;
        private System.Windows.Forms.Button CircularButton;
        private System.Windows.Forms.ComboBox CircleModeComboBox;
        private System.Windows.Forms.Label CircleModeLabel;
        private System.Windows.Forms.ComboBox CircleAxisComboBox;
        private System.Windows.Forms.Label CircleAxisLabel;
        private System.Windows.Forms.NumericUpDown RadiusNumericUpDown;
        private System.Windows.Forms.Label RadiusLabel;
        private System.Windows.Forms.Button SphericalButton;
        private System.Windows.Forms.Button ProbeVectorButton;
        private System.Windows.Forms.CheckBox PhcActiveCheckBox;
        private System.Windows.Forms.Panel PhcPanel;
        private System.Windows.Forms.Label PhcLabel;
        private System.Windows.Forms.Label BLabel;
        private System.Windows.Forms.Label ALabel;
        private System.Windows.Forms.Button RotateABButton;
        private System.Windows.Forms.Button PhcResetButton;
        private System.Windows.Forms.ComboBox AComboBox;
        private System.Windows.Forms.ComboBox BComboBox;
        private System.Windows.Forms.CheckBox ShowEventsCheckBox;
        private System.Windows.Forms.Panel SingleAxisPanel;
        private System.Windows.Forms.ComboBox AxisComboBox;
        private System.Windows.Forms.Label SelectAxisLabel;
        private System.Windows.Forms.ComboBox AxisProbeModeComboBox;
        private System.Windows.Forms.Label AxisProbeModeLabel;
        private System.Windows.Forms.NumericUpDown AxisTragetNumericUpDown;
        private System.Windows.Forms.Label AxisTargetLabel;
        private System.Windows.Forms.Button AxisDatumButton;
        private System.Windows.Forms.Button AxisMoveButton;

        /// <summary>
        /// Every poll, setting, move and queue read in this form goes through this one controller
        /// object.
        /// </summary>
        private ClassController Controller;

        /// <summary>
        /// Loop bound for the position, probe offset and axis-enable mirroring in MainTimerTick;
        /// the switches there only map indices 0 to 3 onto text boxes.
        /// </summary>
        int m_nNumAxes;
        ControllerMachineTypes m_MachineType;
        /// <summary>
        /// Last power status shown in PowerTextBox; MainTimerTick rewrites the box only when this
        /// differs from the queued or current controller status.
        /// </summary>
        ControllerPowerStatusTypes m_PowerStatus;
        private bool m_bAxesEnabled;
        private bool m_JoystickEnabled;
        private bool m_bProbeEnabled;
        /// <summary>
        /// Last actual position written to the position boxes, compared per axis each tick so a box
        /// is rewritten only when its value changes.
        /// </summary>
        private ClassPoint m_ActualPosition;
        /// <summary>
        /// Point of the most recent probe trigger, shown in the Probe column.
        /// </summary>
        private ClassPoint m_ProbePosition;
        /// <summary>
        /// Shared cache of the probe offset: MainTimerTick pulls changes into it, and the
        /// OnProbeOffsetNChanged handlers change one component and push the whole point back.
        /// </summary>
        private ClassPoint m_ProbeOffset;
        /// <summary>
        /// Handle passed to the full datum move and ORed into m_InUseHandles when that move starts.
        /// </summary>
        private short m_DatumHandle;
        /// <summary>
        /// Bit mask of handles whose moves are still running; any set bit disables every motion
        /// button through UpdateMotionUI.
        /// </summary>
        short m_InUseHandles;
        private bool m_bDatumed;
        /// <summary>
        /// Cached lock state for each joystick axis, indexed 0 to m_nNumJoyAxes - 1; only indices 0
        /// to 5 have check boxes.
        /// </summary>
        private bool[] m_bJoyAxisLocked;
        private int m_nNumJoyAxes;
        /// <summary>
        /// Cached enable state per axis, compared against Controller.get_AxisArray each tick.
        /// </summary>
        private bool[] m_bAxisEnabled;


        /// <summary>
        /// Last speed sent to Controller.Motion, set by OnSpeedChanged.
        /// </summary>
        private double m_dSpeed;
        private double m_Acceleration;
        private double m_dSpeedSearch;
        private double m_dSpeedBackoff;
        private double m_dAccelerationSearch;
        private double m_dDistanceApproach;
        private double m_dDistanceSearch;
        private double m_dDistanceBackoff;
        private BlendModeTypes m_BlendMode;
        private double m_dBlendParameter;
        /// <summary>
        /// Cached installed flag; MainTimerTick reads the probe head queue only while this is true.
        /// </summary>
        private bool m_bProbeHeadControllerInstalled;
        private bool m_bProbeHeadControllerActive;
        /// <summary>
        /// Full text of the status log; AddStatusText appends to it and copies all of it into
        /// StatusTextBox.
        /// </summary>
        string m_StatusText;
        /// <summary>
        /// Probe mode used by the linear, circular and spherical moves, chosen by index in
        /// OnProbeModeChanged.
        /// </summary>
        private ProbeModeTypes m_ProbeMode;
        /// <summary>
        /// Target of the linear move and centre of the circular and spherical moves, updated by the
        /// Target X, Y and Z value handlers.
        /// </summary>
        private double m_Target_x;
        private double m_Target_y;
        private double m_Target_z;
        /// <summary>
        /// Handle shared by the linear, circular, spherical and probe vector moves, so all of them
        /// set the same bit in m_InUseHandles.
        /// </summary>
        private short m_xyzHandle;
        private CircleAxesTypes m_CircleAxes;
        private CircleModeTypes m_CircleMode;
        /// <summary>
        /// Radius used by OnCircular and OnSpherical as the offset of each corner point from the
        /// centre along each axis in use.
        /// </summary>
        private double m_dRadius;
        /// <summary>
        /// Point (X, Y, Z) and vector (I, J, K) of the last probe trigger, passed unchanged to
        /// Controller.Motion.ProbeVector.
        /// </summary>
        private double m_LastProbeX;
        private double m_LastProbeY;
        private double m_LastProbeZ;
        private double m_LastProbeI;
        private double m_LastProbeJ;
        private double m_LastProbeK;
        /// <summary>
        /// Head angles requested by OnRotateAB; each one is derived from its combo index as min +
        /// index * inc.
        /// </summary>
        private double m_AAngle;
        private double m_BAngle;
        /// <summary>
        /// Limits and step of the A and B angle grids that map combo indices to angles and back.
        /// </summary>
        private double m_AMin;
        private double m_AMax;
        private double m_AInc;
        private double m_BMin;
        private double m_BMax;
        private double m_BInc;
        /// <summary>
        /// Set when a probe trigger arrives; UpdateMotionUI enables the Probe Vector button only
        /// while this is true and no handles are in use.
        /// </summary>
        private bool m_bProbeVectorEnabled;
        /// <summary>
        /// Stored delegate instances, so OnClosing can remove the same handlers from the controller
        /// events.
        /// </summary>
        __ClassController_UpdatePositionEventHandler m_UpdatePositionEvent;
        __ClassController_ErrorEventEventHandler m_ErrorEvent;
        __ClassController_IOEventEventHandler m_IOEvent;
        __ClassController_JoystickEventEventHandler m_JoystickEvent;
        __ClassController_MotionEventEventHandler m_MotionEvent;
        __ClassController_ProbeEventEventHandler m_ProbeEvent;
        __ClassController_ProbeHeadControllerEventEventHandler m_ProbeHeadControllerEvent;
        __ClassController_ResetEventEventHandler m_ResetEvent;
        /// <summary>
        /// When false, the controller event callbacks return without logging.
        /// </summary>
        private bool m_bShowEvents;
        /// <summary>
        /// Index of the axis used for single-axis moves; its move handle is 1 &lt;&lt; index.
        /// </summary>
        private int m_AxisSelected;
        /// <summary>
        /// Probe mode for single-axis moves, set by OnAxisProbeModeChanged.
        /// </summary>
        private ProbeModeTypes m_AxisProbeMode;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // components owns MainTimer, because the timer was constructed with the container, so
            // disposing it disposes the timer too.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            // The base call disposes the form's child controls and window handle.
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.MainTimer = new System.Windows.Forms.Timer(this.components);
            this.ExitButton = new System.Windows.Forms.Button();
            this.DatumButton = new System.Windows.Forms.Button();
            this.EnablePanel = new System.Windows.Forms.Panel();
            this.PhcActiveCheckBox = new System.Windows.Forms.CheckBox();
            this.PowerTextBox = new System.Windows.Forms.TextBox();
            this.TypeTextBox = new System.Windows.Forms.TextBox();
            this.ProbeHeadControllerInstalledCheckBox = new System.Windows.Forms.CheckBox();
            this.AxesHomedCheckBox = new System.Windows.Forms.CheckBox();
            this.ProbeEnableCheckBox = new System.Windows.Forms.CheckBox();
            this.JoystickEnableCheckBox = new System.Windows.Forms.CheckBox();
            this.EnableAxesCheckBox = new System.Windows.Forms.CheckBox();
            this.StatusButton = new System.Windows.Forms.Button();
            this.StatusTextBox = new System.Windows.Forms.TextBox();
            this.ResetButton = new System.Windows.Forms.Button();
            this.AxesPanel = new System.Windows.Forms.Panel();
            this.Axis3EnabledCheckBox = new System.Windows.Forms.CheckBox();
            this.Axis2EnabledCheckBox = new System.Windows.Forms.CheckBox();
            this.Axis1EnabledCheckBox = new System.Windows.Forms.CheckBox();
            this.Axis0EnabledCheckBox = new System.Windows.Forms.CheckBox();
            this.AxisEnabledLabel = new System.Windows.Forms.Label();
            this.Axis3ProbeTextBox = new System.Windows.Forms.TextBox();
            this.Axis2ProbeTextBox = new System.Windows.Forms.TextBox();
            this.Axis1ProbeTextBox = new System.Windows.Forms.TextBox();
            this.Axis0ProbeTextBox = new System.Windows.Forms.TextBox();
            this.Axis3PosTextBox = new System.Windows.Forms.TextBox();
            this.Axis2PosTextBox = new System.Windows.Forms.TextBox();
            this.Axis1PosTextBox = new System.Windows.Forms.TextBox();
            this.Axis0PosTextBox = new System.Windows.Forms.TextBox();
            this.AxisProbeLabel = new System.Windows.Forms.Label();
            this.AxisPosLabel = new System.Windows.Forms.Label();
            this.Axis3Label = new System.Windows.Forms.Label();
            this.Axis2Label = new System.Windows.Forms.Label();
            this.Axis1Label = new System.Windows.Forms.Label();
            this.Axis0Label = new System.Windows.Forms.Label();
            this.ProbeOffsetPanel = new System.Windows.Forms.Panel();
            this.Axis3ProbeOffsetNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.Axis2ProbeOffsetNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.Axis1ProbeOffsetNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.Axis0ProbeOffsetNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.ProbeOffsetLabel = new System.Windows.Forms.Label();
            this.JoystickAxisPanel = new System.Windows.Forms.Panel();
            this.JoystickAxis5LockedCheckBox = new System.Windows.Forms.CheckBox();
            this.JoystickAxis4LockedCheckBox = new System.Windows.Forms.CheckBox();
            this.JoystickAxis3LockedCheckBox = new System.Windows.Forms.CheckBox();
            this.JoystickAxis2LockedCheckBox = new System.Windows.Forms.CheckBox();
            this.JoystickAxis1LockedCheckBox = new System.Windows.Forms.CheckBox();
            this.JoystickAxis0LockedCheckBox = new System.Windows.Forms.CheckBox();
            this.JoystickAxis5Label = new System.Windows.Forms.Label();
            this.JoystickAxis4Label = new System.Windows.Forms.Label();
            this.JoystickAxis3Label = new System.Windows.Forms.Label();
            this.JoystickAxis2Label = new System.Windows.Forms.Label();
            this.JoystickAxis1Label = new System.Windows.Forms.Label();
            this.JoystickAxis0Label = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.MotionPanel = new System.Windows.Forms.Panel();
            this.BlendParameterNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.BlendTypeComboBox = new System.Windows.Forms.ComboBox();
            this.BlendParameterLabel = new System.Windows.Forms.Label();
            this.BlendTypeLabel = new System.Windows.Forms.Label();
            this.AccelerationNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.SpeedNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.AccelerationLabel = new System.Windows.Forms.Label();
            this.SpeedLabel = new System.Windows.Forms.Label();
            this.ProbeParamsPanel = new System.Windows.Forms.Panel();
            this.DistanceBackoffNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.DistanceSearchNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.DistanceApproachNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.AccelerationSearchNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.SpeedBackoffNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.SpeedSearchNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.DistanceBackoffLabel = new System.Windows.Forms.Label();
            this.DistanceSearchLabel = new System.Windows.Forms.Label();
            this.DistanceApproachLabel = new System.Windows.Forms.Label();
            this.AccelerationSearchLabel = new System.Windows.Forms.Label();
            this.SpeedBackoffLabel = new System.Windows.Forms.Label();
            this.SpeedSearchLabel = new System.Windows.Forms.Label();
            this.ProbeParametersLabel = new System.Windows.Forms.Label();
            this.LinearButton = new System.Windows.Forms.Button();
            this.MotionArgsPanel = new System.Windows.Forms.Panel();
            this.RadiusNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.RadiusLabel = new System.Windows.Forms.Label();
            this.CircleModeComboBox = new System.Windows.Forms.ComboBox();
            this.CircleModeLabel = new System.Windows.Forms.Label();
            this.CircleAxisComboBox = new System.Windows.Forms.ComboBox();
            this.CircleAxisLabel = new System.Windows.Forms.Label();
            this.TargetZNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.TargetzLabel = new System.Windows.Forms.Label();
            this.TargetYNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.TagetYLabel = new System.Windows.Forms.Label();
            this.TargetXNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.TargetPositionLabel = new System.Windows.Forms.Label();
            this.ProbeModeComboBox = new System.Windows.Forms.ComboBox();
            this.ProbeModeLabel = new System.Windows.Forms.Label();
            this.CircularButton = new System.Windows.Forms.Button();
            this.SphericalButton = new System.Windows.Forms.Button();
            this.ProbeVectorButton = new System.Windows.Forms.Button();
            this.PhcPanel = new System.Windows.Forms.Panel();
            this.BComboBox = new System.Windows.Forms.ComboBox();
            this.AComboBox = new System.Windows.Forms.ComboBox();
            this.PhcResetButton = new System.Windows.Forms.Button();
            this.RotateABButton = new System.Windows.Forms.Button();
            this.BLabel = new System.Windows.Forms.Label();
            this.ALabel = new System.Windows.Forms.Label();
            this.PhcLabel = new System.Windows.Forms.Label();
            this.ShowEventsCheckBox = new System.Windows.Forms.CheckBox();
            this.SingleAxisPanel = new System.Windows.Forms.Panel();
            this.AxisProbeModeComboBox = new System.Windows.Forms.ComboBox();
            this.AxisProbeModeLabel = new System.Windows.Forms.Label();
            this.AxisTragetNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.AxisTargetLabel = new System.Windows.Forms.Label();
            this.AxisComboBox = new System.Windows.Forms.ComboBox();
            this.SelectAxisLabel = new System.Windows.Forms.Label();
            this.AxisDatumButton = new System.Windows.Forms.Button();
            this.AxisMoveButton = new System.Windows.Forms.Button();
            this.EnablePanel.SuspendLayout();
            this.AxesPanel.SuspendLayout();
            this.ProbeOffsetPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Axis3ProbeOffsetNumericUpDown)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Axis2ProbeOffsetNumericUpDown)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Axis1ProbeOffsetNumericUpDown)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Axis0ProbeOffsetNumericUpDown)).BeginInit();
            this.JoystickAxisPanel.SuspendLayout();
            this.MotionPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.BlendParameterNumericUpDown)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.AccelerationNumericUpDown)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.SpeedNumericUpDown)).BeginInit();
            this.ProbeParamsPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DistanceBackoffNumericUpDown)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.DistanceSearchNumericUpDown)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.DistanceApproachNumericUpDown)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.AccelerationSearchNumericUpDown)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.SpeedBackoffNumericUpDown)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.SpeedSearchNumericUpDown)).BeginInit();
            this.MotionArgsPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.RadiusNumericUpDown)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TargetZNumericUpDown)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TargetYNumericUpDown)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TargetXNumericUpDown)).BeginInit();
            this.PhcPanel.SuspendLayout();
            this.SingleAxisPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.AxisTragetNumericUpDown)).BeginInit();
            this.SuspendLayout();
            // 
            // MainTimer
            // 
            this.MainTimer.Interval = 10;
            this.MainTimer.Tick += new System.EventHandler(this.MainTimerTick);
            // 
            // ExitButton
            // 
            this.ExitButton.Location = new System.Drawing.Point(742, 592);
            this.ExitButton.Name = "ExitButton";
            this.ExitButton.Size = new System.Drawing.Size(75, 23);
            this.ExitButton.TabIndex = 19;
            this.ExitButton.Text = "Exit";
            this.ExitButton.UseVisualStyleBackColor = true;
            this.ExitButton.Click += new System.EventHandler(this.OnExit);
            // 
            // DatumButton
            // 
            this.DatumButton.Location = new System.Drawing.Point(742, 288);
            this.DatumButton.Name = "DatumButton";
            this.DatumButton.Size = new System.Drawing.Size(75, 23);
            this.DatumButton.TabIndex = 10;
            this.DatumButton.Text = "Datum";
            this.DatumButton.UseVisualStyleBackColor = true;
            this.DatumButton.Click += new System.EventHandler(this.OnDatum);
            // 
            // EnablePanel
            // 
            this.EnablePanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.EnablePanel.Controls.Add(this.PhcActiveCheckBox);
            this.EnablePanel.Controls.Add(this.PowerTextBox);
            this.EnablePanel.Controls.Add(this.TypeTextBox);
            this.EnablePanel.Controls.Add(this.ProbeHeadControllerInstalledCheckBox);
            this.EnablePanel.Controls.Add(this.AxesHomedCheckBox);
            this.EnablePanel.Controls.Add(this.ProbeEnableCheckBox);
            this.EnablePanel.Controls.Add(this.JoystickEnableCheckBox);
            this.EnablePanel.Controls.Add(this.EnableAxesCheckBox);
            this.EnablePanel.Location = new System.Drawing.Point(15, 16);
            this.EnablePanel.Name = "EnablePanel";
            this.EnablePanel.Size = new System.Drawing.Size(802, 49);
            this.EnablePanel.TabIndex = 0;
            // 
            // PhcActiveCheckBox
            // 
            this.PhcActiveCheckBox.AutoCheck = false;
            this.PhcActiveCheckBox.AutoSize = true;
            this.PhcActiveCheckBox.Enabled = false;
            this.PhcActiveCheckBox.Location = new System.Drawing.Point(479, 17);
            this.PhcActiveCheckBox.Name = "PhcActiveCheckBox";
            this.PhcActiveCheckBox.Size = new System.Drawing.Size(78, 17);
            this.PhcActiveCheckBox.TabIndex = 8;
            this.PhcActiveCheckBox.TabStop = false;
            this.PhcActiveCheckBox.Text = "Phc Active";
            this.PhcActiveCheckBox.UseVisualStyleBackColor = true;
            // 
            // PowerTextBox
            // 
            this.PowerTextBox.Enabled = false;
            this.PowerTextBox.Location = new System.Drawing.Point(687, 15);
            this.PowerTextBox.Name = "PowerTextBox";
            this.PowerTextBox.ReadOnly = true;
            this.PowerTextBox.Size = new System.Drawing.Size(100, 20);
            this.PowerTextBox.TabIndex = 7;
            this.PowerTextBox.TabStop = false;
            // 
            // TypeTextBox
            // 
            this.TypeTextBox.Enabled = false;
            this.TypeTextBox.Location = new System.Drawing.Point(568, 15);
            this.TypeTextBox.Name = "TypeTextBox";
            this.TypeTextBox.ReadOnly = true;
            this.TypeTextBox.Size = new System.Drawing.Size(105, 20);
            this.TypeTextBox.TabIndex = 6;
            this.TypeTextBox.TabStop = false;
            // 
            // ProbeHeadControllerInstalledCheckBox
            // 
            this.ProbeHeadControllerInstalledCheckBox.AutoCheck = false;
            this.ProbeHeadControllerInstalledCheckBox.AutoSize = true;
            this.ProbeHeadControllerInstalledCheckBox.Enabled = false;
            this.ProbeHeadControllerInstalledCheckBox.Location = new System.Drawing.Point(384, 17);
            this.ProbeHeadControllerInstalledCheckBox.Name = "ProbeHeadControllerInstalledCheckBox";
            this.ProbeHeadControllerInstalledCheckBox.Size = new System.Drawing.Size(90, 17);
            this.ProbeHeadControllerInstalledCheckBox.TabIndex = 4;
            this.ProbeHeadControllerInstalledCheckBox.TabStop = false;
            this.ProbeHeadControllerInstalledCheckBox.Text = "PHC Installed";
            this.ProbeHeadControllerInstalledCheckBox.UseVisualStyleBackColor = true;
            // 
            // AxesHomedCheckBox
            // 
            this.AxesHomedCheckBox.AutoCheck = false;
            this.AxesHomedCheckBox.AutoSize = true;
            this.AxesHomedCheckBox.Enabled = false;
            this.AxesHomedCheckBox.Location = new System.Drawing.Point(295, 17);
            this.AxesHomedCheckBox.Name = "AxesHomedCheckBox";
            this.AxesHomedCheckBox.Size = new System.Drawing.Size(86, 17);
            this.AxesHomedCheckBox.TabIndex = 3;
            this.AxesHomedCheckBox.TabStop = false;
            this.AxesHomedCheckBox.Text = "Axes Homed";
            this.AxesHomedCheckBox.UseVisualStyleBackColor = true;
            // 
            // ProbeEnableCheckBox
            // 
            this.ProbeEnableCheckBox.AutoSize = true;
            this.ProbeEnableCheckBox.Location = new System.Drawing.Point(201, 17);
            this.ProbeEnableCheckBox.Name = "ProbeEnableCheckBox";
            this.ProbeEnableCheckBox.Size = new System.Drawing.Size(90, 17);
            this.ProbeEnableCheckBox.TabIndex = 2;
            this.ProbeEnableCheckBox.Text = "Probe Enable";
            this.ProbeEnableCheckBox.UseVisualStyleBackColor = true;
            this.ProbeEnableCheckBox.CheckedChanged += new System.EventHandler(this.OnProbeEnable);
            // 
            // JoystickEnableCheckBox
            // 
            this.JoystickEnableCheckBox.AutoSize = true;
            this.JoystickEnableCheckBox.Location = new System.Drawing.Point(97, 17);
            this.JoystickEnableCheckBox.Name = "JoystickEnableCheckBox";
            this.JoystickEnableCheckBox.Size = new System.Drawing.Size(100, 17);
            this.JoystickEnableCheckBox.TabIndex = 1;
            this.JoystickEnableCheckBox.Text = "Joystick Enable";
            this.JoystickEnableCheckBox.UseVisualStyleBackColor = true;
            this.JoystickEnableCheckBox.CheckedChanged += new System.EventHandler(this.OnJoystickEnable);
            // 
            // EnableAxesCheckBox
            // 
            this.EnableAxesCheckBox.AutoSize = true;
            this.EnableAxesCheckBox.Location = new System.Drawing.Point(11, 17);
            this.EnableAxesCheckBox.Name = "EnableAxesCheckBox";
            this.EnableAxesCheckBox.Size = new System.Drawing.Size(85, 17);
            this.EnableAxesCheckBox.TabIndex = 0;
            this.EnableAxesCheckBox.Text = "Enable Axes";
            this.EnableAxesCheckBox.UseVisualStyleBackColor = true;
            this.EnableAxesCheckBox.CheckedChanged += new System.EventHandler(this.OnEnableAxes);
            // 
            // StatusButton
            // 
            this.StatusButton.Location = new System.Drawing.Point(742, 319);
            this.StatusButton.Name = "StatusButton";
            this.StatusButton.Size = new System.Drawing.Size(75, 23);
            this.StatusButton.TabIndex = 11;
            this.StatusButton.Text = "Status";
            this.StatusButton.UseVisualStyleBackColor = true;
            this.StatusButton.Click += new System.EventHandler(this.OnStatusButton);
            // 
            // StatusTextBox
            // 
            this.StatusTextBox.Location = new System.Drawing.Point(16, 485);
            this.StatusTextBox.Multiline = true;
            this.StatusTextBox.Name = "StatusTextBox";
            this.StatusTextBox.ReadOnly = true;
            this.StatusTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.StatusTextBox.Size = new System.Drawing.Size(712, 131);
            this.StatusTextBox.TabIndex = 20;
            // 
            // ResetButton
            // 
            this.ResetButton.Location = new System.Drawing.Point(742, 349);
            this.ResetButton.Name = "ResetButton";
            this.ResetButton.Size = new System.Drawing.Size(75, 23);
            this.ResetButton.TabIndex = 12;
            this.ResetButton.Text = "Reset";
            this.ResetButton.UseVisualStyleBackColor = true;
            this.ResetButton.Click += new System.EventHandler(this.OnResetButton);
            // 
            // AxesPanel
            // 
            this.AxesPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.AxesPanel.Controls.Add(this.Axis3EnabledCheckBox);
            this.AxesPanel.Controls.Add(this.Axis2EnabledCheckBox);
            this.AxesPanel.Controls.Add(this.Axis1EnabledCheckBox);
            this.AxesPanel.Controls.Add(this.Axis0EnabledCheckBox);
            this.AxesPanel.Controls.Add(this.AxisEnabledLabel);
            this.AxesPanel.Controls.Add(this.Axis3ProbeTextBox);
            this.AxesPanel.Controls.Add(this.Axis2ProbeTextBox);
            this.AxesPanel.Controls.Add(this.Axis1ProbeTextBox);
            this.AxesPanel.Controls.Add(this.Axis0ProbeTextBox);
            this.AxesPanel.Controls.Add(this.Axis3PosTextBox);
            this.AxesPanel.Controls.Add(this.Axis2PosTextBox);
            this.AxesPanel.Controls.Add(this.Axis1PosTextBox);
            this.AxesPanel.Controls.Add(this.Axis0PosTextBox);
            this.AxesPanel.Controls.Add(this.AxisProbeLabel);
            this.AxesPanel.Controls.Add(this.AxisPosLabel);
            this.AxesPanel.Controls.Add(this.Axis3Label);
            this.AxesPanel.Controls.Add(this.Axis2Label);
            this.AxesPanel.Controls.Add(this.Axis1Label);
            this.AxesPanel.Controls.Add(this.Axis0Label);
            this.AxesPanel.Location = new System.Drawing.Point(15, 82);
            this.AxesPanel.Name = "AxesPanel";
            this.AxesPanel.Size = new System.Drawing.Size(271, 164);
            this.AxesPanel.TabIndex = 1;
            // 
            // Axis3EnabledCheckBox
            // 
            this.Axis3EnabledCheckBox.AutoCheck = false;
            this.Axis3EnabledCheckBox.AutoSize = true;
            this.Axis3EnabledCheckBox.Enabled = false;
            this.Axis3EnabledCheckBox.Location = new System.Drawing.Point(235, 127);
            this.Axis3EnabledCheckBox.Name = "Axis3EnabledCheckBox";
            this.Axis3EnabledCheckBox.Size = new System.Drawing.Size(15, 14);
            this.Axis3EnabledCheckBox.TabIndex = 3;
            this.Axis3EnabledCheckBox.TabStop = false;
            this.Axis3EnabledCheckBox.UseVisualStyleBackColor = true;
            this.Axis3EnabledCheckBox.Visible = false;
            this.Axis3EnabledCheckBox.CheckedChanged += new System.EventHandler(this.OnAxis3EnabledChange);
            // 
            // Axis2EnabledCheckBox
            // 
            this.Axis2EnabledCheckBox.AutoCheck = false;
            this.Axis2EnabledCheckBox.AutoSize = true;
            this.Axis2EnabledCheckBox.Enabled = false;
            this.Axis2EnabledCheckBox.Location = new System.Drawing.Point(235, 94);
            this.Axis2EnabledCheckBox.Name = "Axis2EnabledCheckBox";
            this.Axis2EnabledCheckBox.Size = new System.Drawing.Size(15, 14);
            this.Axis2EnabledCheckBox.TabIndex = 2;
            this.Axis2EnabledCheckBox.TabStop = false;
            this.Axis2EnabledCheckBox.UseVisualStyleBackColor = true;
            this.Axis2EnabledCheckBox.Visible = false;
            this.Axis2EnabledCheckBox.CheckedChanged += new System.EventHandler(this.OnAxis2EnabledChange);
            // 
            // Axis1EnabledCheckBox
            // 
            this.Axis1EnabledCheckBox.AutoCheck = false;
            this.Axis1EnabledCheckBox.AutoSize = true;
            this.Axis1EnabledCheckBox.Enabled = false;
            this.Axis1EnabledCheckBox.Location = new System.Drawing.Point(235, 64);
            this.Axis1EnabledCheckBox.Name = "Axis1EnabledCheckBox";
            this.Axis1EnabledCheckBox.Size = new System.Drawing.Size(15, 14);
            this.Axis1EnabledCheckBox.TabIndex = 1;
            this.Axis1EnabledCheckBox.TabStop = false;
            this.Axis1EnabledCheckBox.UseVisualStyleBackColor = true;
            this.Axis1EnabledCheckBox.Visible = false;
            this.Axis1EnabledCheckBox.CheckedChanged += new System.EventHandler(this.OnAxis1EnabledChange);
            // 
            // Axis0EnabledCheckBox
            // 
            this.Axis0EnabledCheckBox.AutoCheck = false;
            this.Axis0EnabledCheckBox.AutoSize = true;
            this.Axis0EnabledCheckBox.Enabled = false;
            this.Axis0EnabledCheckBox.Location = new System.Drawing.Point(235, 34);
            this.Axis0EnabledCheckBox.Name = "Axis0EnabledCheckBox";
            this.Axis0EnabledCheckBox.Size = new System.Drawing.Size(15, 14);
            this.Axis0EnabledCheckBox.TabIndex = 0;
            this.Axis0EnabledCheckBox.TabStop = false;
            this.Axis0EnabledCheckBox.UseVisualStyleBackColor = true;
            this.Axis0EnabledCheckBox.Visible = false;
            this.Axis0EnabledCheckBox.CheckedChanged += new System.EventHandler(this.OnAxis0EnabledChange);
            // 
            // AxisEnabledLabel
            // 
            this.AxisEnabledLabel.AutoSize = true;
            this.AxisEnabledLabel.Location = new System.Drawing.Point(222, 13);
            this.AxisEnabledLabel.Name = "AxisEnabledLabel";
            this.AxisEnabledLabel.Size = new System.Drawing.Size(46, 13);
            this.AxisEnabledLabel.TabIndex = 14;
            this.AxisEnabledLabel.Text = "Enabled";
            // 
            // Axis3ProbeTextBox
            // 
            this.Axis3ProbeTextBox.Enabled = false;
            this.Axis3ProbeTextBox.Location = new System.Drawing.Point(148, 124);
            this.Axis3ProbeTextBox.Name = "Axis3ProbeTextBox";
            this.Axis3ProbeTextBox.ReadOnly = true;
            this.Axis3ProbeTextBox.Size = new System.Drawing.Size(67, 20);
            this.Axis3ProbeTextBox.TabIndex = 13;
            this.Axis3ProbeTextBox.TabStop = false;
            this.Axis3ProbeTextBox.Visible = false;
            // 
            // Axis2ProbeTextBox
            // 
            this.Axis2ProbeTextBox.Enabled = false;
            this.Axis2ProbeTextBox.Location = new System.Drawing.Point(148, 93);
            this.Axis2ProbeTextBox.Name = "Axis2ProbeTextBox";
            this.Axis2ProbeTextBox.ReadOnly = true;
            this.Axis2ProbeTextBox.Size = new System.Drawing.Size(67, 20);
            this.Axis2ProbeTextBox.TabIndex = 12;
            this.Axis2ProbeTextBox.TabStop = false;
            this.Axis2ProbeTextBox.Visible = false;
            // 
            // Axis1ProbeTextBox
            // 
            this.Axis1ProbeTextBox.Enabled = false;
            this.Axis1ProbeTextBox.Location = new System.Drawing.Point(148, 62);
            this.Axis1ProbeTextBox.Name = "Axis1ProbeTextBox";
            this.Axis1ProbeTextBox.ReadOnly = true;
            this.Axis1ProbeTextBox.Size = new System.Drawing.Size(67, 20);
            this.Axis1ProbeTextBox.TabIndex = 11;
            this.Axis1ProbeTextBox.TabStop = false;
            this.Axis1ProbeTextBox.Visible = false;
            // 
            // Axis0ProbeTextBox
            // 
            this.Axis0ProbeTextBox.Enabled = false;
            this.Axis0ProbeTextBox.Location = new System.Drawing.Point(148, 31);
            this.Axis0ProbeTextBox.Name = "Axis0ProbeTextBox";
            this.Axis0ProbeTextBox.ReadOnly = true;
            this.Axis0ProbeTextBox.Size = new System.Drawing.Size(67, 20);
            this.Axis0ProbeTextBox.TabIndex = 10;
            this.Axis0ProbeTextBox.TabStop = false;
            this.Axis0ProbeTextBox.Visible = false;
            // 
            // Axis3PosTextBox
            // 
            this.Axis3PosTextBox.Enabled = false;
            this.Axis3PosTextBox.Location = new System.Drawing.Point(65, 124);
            this.Axis3PosTextBox.Name = "Axis3PosTextBox";
            this.Axis3PosTextBox.ReadOnly = true;
            this.Axis3PosTextBox.Size = new System.Drawing.Size(64, 20);
            this.Axis3PosTextBox.TabIndex = 9;
            this.Axis3PosTextBox.TabStop = false;
            this.Axis3PosTextBox.Visible = false;
            // 
            // Axis2PosTextBox
            // 
            this.Axis2PosTextBox.Enabled = false;
            this.Axis2PosTextBox.Location = new System.Drawing.Point(65, 93);
            this.Axis2PosTextBox.Name = "Axis2PosTextBox";
            this.Axis2PosTextBox.ReadOnly = true;
            this.Axis2PosTextBox.Size = new System.Drawing.Size(64, 20);
            this.Axis2PosTextBox.TabIndex = 8;
            this.Axis2PosTextBox.TabStop = false;
            this.Axis2PosTextBox.Visible = false;
            // 
            // Axis1PosTextBox
            // 
            this.Axis1PosTextBox.Enabled = false;
            this.Axis1PosTextBox.Location = new System.Drawing.Point(65, 62);
            this.Axis1PosTextBox.Name = "Axis1PosTextBox";
            this.Axis1PosTextBox.ReadOnly = true;
            this.Axis1PosTextBox.Size = new System.Drawing.Size(64, 20);
            this.Axis1PosTextBox.TabIndex = 7;
            this.Axis1PosTextBox.TabStop = false;
            this.Axis1PosTextBox.Visible = false;
            // 
            // Axis0PosTextBox
            // 
            this.Axis0PosTextBox.Enabled = false;
            this.Axis0PosTextBox.Location = new System.Drawing.Point(65, 31);
            this.Axis0PosTextBox.Name = "Axis0PosTextBox";
            this.Axis0PosTextBox.ReadOnly = true;
            this.Axis0PosTextBox.Size = new System.Drawing.Size(64, 20);
            this.Axis0PosTextBox.TabIndex = 6;
            this.Axis0PosTextBox.TabStop = false;
            this.Axis0PosTextBox.Visible = false;
            // 
            // AxisProbeLabel
            // 
            this.AxisProbeLabel.AutoSize = true;
            this.AxisProbeLabel.Location = new System.Drawing.Point(145, 13);
            this.AxisProbeLabel.Name = "AxisProbeLabel";
            this.AxisProbeLabel.Size = new System.Drawing.Size(35, 13);
            this.AxisProbeLabel.TabIndex = 5;
            this.AxisProbeLabel.Text = "Probe";
            // 
            // AxisPosLabel
            // 
            this.AxisPosLabel.AutoSize = true;
            this.AxisPosLabel.Location = new System.Drawing.Point(75, 13);
            this.AxisPosLabel.Name = "AxisPosLabel";
            this.AxisPosLabel.Size = new System.Drawing.Size(25, 13);
            this.AxisPosLabel.TabIndex = 4;
            this.AxisPosLabel.Text = "Pos";
            // 
            // Axis3Label
            // 
            this.Axis3Label.AutoSize = true;
            this.Axis3Label.Enabled = false;
            this.Axis3Label.Location = new System.Drawing.Point(24, 131);
            this.Axis3Label.Name = "Axis3Label";
            this.Axis3Label.Size = new System.Drawing.Size(32, 13);
            this.Axis3Label.TabIndex = 3;
            this.Axis3Label.Text = "Axis3";
            this.Axis3Label.Visible = false;
            // 
            // Axis2Label
            // 
            this.Axis2Label.AutoSize = true;
            this.Axis2Label.Enabled = false;
            this.Axis2Label.Location = new System.Drawing.Point(24, 100);
            this.Axis2Label.Name = "Axis2Label";
            this.Axis2Label.Size = new System.Drawing.Size(32, 13);
            this.Axis2Label.TabIndex = 2;
            this.Axis2Label.Text = "Axis2";
            this.Axis2Label.Visible = false;
            // 
            // Axis1Label
            // 
            this.Axis1Label.AutoSize = true;
            this.Axis1Label.Enabled = false;
            this.Axis1Label.Location = new System.Drawing.Point(24, 69);
            this.Axis1Label.Name = "Axis1Label";
            this.Axis1Label.Size = new System.Drawing.Size(32, 13);
            this.Axis1Label.TabIndex = 1;
            this.Axis1Label.Text = "Axis1";
            this.Axis1Label.Visible = false;
            // 
            // Axis0Label
            // 
            this.Axis0Label.AutoSize = true;
            this.Axis0Label.Enabled = false;
            this.Axis0Label.Location = new System.Drawing.Point(24, 38);
            this.Axis0Label.Name = "Axis0Label";
            this.Axis0Label.Size = new System.Drawing.Size(32, 13);
            this.Axis0Label.TabIndex = 0;
            this.Axis0Label.Text = "Axis0";
            this.Axis0Label.Visible = false;
            // 
            // ProbeOffsetPanel
            // 
            this.ProbeOffsetPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.ProbeOffsetPanel.Controls.Add(this.Axis3ProbeOffsetNumericUpDown);
            this.ProbeOffsetPanel.Controls.Add(this.Axis2ProbeOffsetNumericUpDown);
            this.ProbeOffsetPanel.Controls.Add(this.Axis1ProbeOffsetNumericUpDown);
            this.ProbeOffsetPanel.Controls.Add(this.Axis0ProbeOffsetNumericUpDown);
            this.ProbeOffsetPanel.Controls.Add(this.ProbeOffsetLabel);
            this.ProbeOffsetPanel.Location = new System.Drawing.Point(292, 82);
            this.ProbeOffsetPanel.Name = "ProbeOffsetPanel";
            this.ProbeOffsetPanel.Size = new System.Drawing.Size(105, 164);
            this.ProbeOffsetPanel.TabIndex = 2;
            // 
            // Axis3ProbeOffsetNumericUpDown
            // 
            this.Axis3ProbeOffsetNumericUpDown.DecimalPlaces = 4;
            this.Axis3ProbeOffsetNumericUpDown.Location = new System.Drawing.Point(17, 124);
            this.Axis3ProbeOffsetNumericUpDown.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.Axis3ProbeOffsetNumericUpDown.Minimum = new decimal(new int[] {
            1000,
            0,
            0,
            -2147483648});
            this.Axis3ProbeOffsetNumericUpDown.Name = "Axis3ProbeOffsetNumericUpDown";
            this.Axis3ProbeOffsetNumericUpDown.Size = new System.Drawing.Size(73, 20);
            this.Axis3ProbeOffsetNumericUpDown.TabIndex = 3;
            this.Axis3ProbeOffsetNumericUpDown.ValueChanged += new System.EventHandler(this.OnProbeOffset3Changed);
            // 
            // Axis2ProbeOffsetNumericUpDown
            // 
            this.Axis2ProbeOffsetNumericUpDown.DecimalPlaces = 4;
            this.Axis2ProbeOffsetNumericUpDown.Location = new System.Drawing.Point(17, 93);
            this.Axis2ProbeOffsetNumericUpDown.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.Axis2ProbeOffsetNumericUpDown.Minimum = new decimal(new int[] {
            1000,
            0,
            0,
            -2147483648});
            this.Axis2ProbeOffsetNumericUpDown.Name = "Axis2ProbeOffsetNumericUpDown";
            this.Axis2ProbeOffsetNumericUpDown.Size = new System.Drawing.Size(73, 20);
            this.Axis2ProbeOffsetNumericUpDown.TabIndex = 2;
            this.Axis2ProbeOffsetNumericUpDown.ValueChanged += new System.EventHandler(this.OnProbeOffset2Changed);
            // 
            // Axis1ProbeOffsetNumericUpDown
            // 
            this.Axis1ProbeOffsetNumericUpDown.DecimalPlaces = 4;
            this.Axis1ProbeOffsetNumericUpDown.Location = new System.Drawing.Point(17, 62);
            this.Axis1ProbeOffsetNumericUpDown.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.Axis1ProbeOffsetNumericUpDown.Minimum = new decimal(new int[] {
            1000,
            0,
            0,
            -2147483648});
            this.Axis1ProbeOffsetNumericUpDown.Name = "Axis1ProbeOffsetNumericUpDown";
            this.Axis1ProbeOffsetNumericUpDown.Size = new System.Drawing.Size(73, 20);
            this.Axis1ProbeOffsetNumericUpDown.TabIndex = 1;
            this.Axis1ProbeOffsetNumericUpDown.ValueChanged += new System.EventHandler(this.OnProbeOffset1Changed);
            // 
            // Axis0ProbeOffsetNumericUpDown
            // 
            this.Axis0ProbeOffsetNumericUpDown.DecimalPlaces = 4;
            this.Axis0ProbeOffsetNumericUpDown.Location = new System.Drawing.Point(17, 31);
            this.Axis0ProbeOffsetNumericUpDown.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.Axis0ProbeOffsetNumericUpDown.Minimum = new decimal(new int[] {
            1000,
            0,
            0,
            -2147483648});
            this.Axis0ProbeOffsetNumericUpDown.Name = "Axis0ProbeOffsetNumericUpDown";
            this.Axis0ProbeOffsetNumericUpDown.Size = new System.Drawing.Size(73, 20);
            this.Axis0ProbeOffsetNumericUpDown.TabIndex = 0;
            this.Axis0ProbeOffsetNumericUpDown.ValueChanged += new System.EventHandler(this.OnProbeOffset0Changed);
            // 
            // ProbeOffsetLabel
            // 
            this.ProbeOffsetLabel.AutoSize = true;
            this.ProbeOffsetLabel.Location = new System.Drawing.Point(14, 13);
            this.ProbeOffsetLabel.Name = "ProbeOffsetLabel";
            this.ProbeOffsetLabel.Size = new System.Drawing.Size(66, 13);
            this.ProbeOffsetLabel.TabIndex = 0;
            this.ProbeOffsetLabel.Text = "Probe Offset";
            // 
            // JoystickAxisPanel
            // 
            this.JoystickAxisPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.JoystickAxisPanel.Controls.Add(this.JoystickAxis5LockedCheckBox);
            this.JoystickAxisPanel.Controls.Add(this.JoystickAxis4LockedCheckBox);
            this.JoystickAxisPanel.Controls.Add(this.JoystickAxis3LockedCheckBox);
            this.JoystickAxisPanel.Controls.Add(this.JoystickAxis2LockedCheckBox);
            this.JoystickAxisPanel.Controls.Add(this.JoystickAxis1LockedCheckBox);
            this.JoystickAxisPanel.Controls.Add(this.JoystickAxis0LockedCheckBox);
            this.JoystickAxisPanel.Controls.Add(this.JoystickAxis5Label);
            this.JoystickAxisPanel.Controls.Add(this.JoystickAxis4Label);
            this.JoystickAxisPanel.Controls.Add(this.JoystickAxis3Label);
            this.JoystickAxisPanel.Controls.Add(this.JoystickAxis2Label);
            this.JoystickAxisPanel.Controls.Add(this.JoystickAxis1Label);
            this.JoystickAxisPanel.Controls.Add(this.JoystickAxis0Label);
            this.JoystickAxisPanel.Controls.Add(this.label1);
            this.JoystickAxisPanel.Location = new System.Drawing.Point(403, 82);
            this.JoystickAxisPanel.Name = "JoystickAxisPanel";
            this.JoystickAxisPanel.Size = new System.Drawing.Size(131, 234);
            this.JoystickAxisPanel.TabIndex = 3;
            // 
            // JoystickAxis5LockedCheckBox
            // 
            this.JoystickAxis5LockedCheckBox.AutoSize = true;
            this.JoystickAxis5LockedCheckBox.Enabled = false;
            this.JoystickAxis5LockedCheckBox.Location = new System.Drawing.Point(77, 197);
            this.JoystickAxis5LockedCheckBox.Name = "JoystickAxis5LockedCheckBox";
            this.JoystickAxis5LockedCheckBox.Size = new System.Drawing.Size(15, 14);
            this.JoystickAxis5LockedCheckBox.TabIndex = 5;
            this.JoystickAxis5LockedCheckBox.UseVisualStyleBackColor = true;
            this.JoystickAxis5LockedCheckBox.Visible = false;
            this.JoystickAxis5LockedCheckBox.CheckedChanged += new System.EventHandler(this.OnJoystickAxis5Changed);
            // 
            // JoystickAxis4LockedCheckBox
            // 
            this.JoystickAxis4LockedCheckBox.AutoSize = true;
            this.JoystickAxis4LockedCheckBox.Enabled = false;
            this.JoystickAxis4LockedCheckBox.Location = new System.Drawing.Point(77, 164);
            this.JoystickAxis4LockedCheckBox.Name = "JoystickAxis4LockedCheckBox";
            this.JoystickAxis4LockedCheckBox.Size = new System.Drawing.Size(15, 14);
            this.JoystickAxis4LockedCheckBox.TabIndex = 4;
            this.JoystickAxis4LockedCheckBox.UseVisualStyleBackColor = true;
            this.JoystickAxis4LockedCheckBox.Visible = false;
            this.JoystickAxis4LockedCheckBox.CheckedChanged += new System.EventHandler(this.OnJoystickAxis4Changed);
            // 
            // JoystickAxis3LockedCheckBox
            // 
            this.JoystickAxis3LockedCheckBox.AutoSize = true;
            this.JoystickAxis3LockedCheckBox.Enabled = false;
            this.JoystickAxis3LockedCheckBox.Location = new System.Drawing.Point(77, 130);
            this.JoystickAxis3LockedCheckBox.Name = "JoystickAxis3LockedCheckBox";
            this.JoystickAxis3LockedCheckBox.Size = new System.Drawing.Size(15, 14);
            this.JoystickAxis3LockedCheckBox.TabIndex = 3;
            this.JoystickAxis3LockedCheckBox.UseVisualStyleBackColor = true;
            this.JoystickAxis3LockedCheckBox.Visible = false;
            this.JoystickAxis3LockedCheckBox.CheckedChanged += new System.EventHandler(this.OnJoystickAxis3Changed);
            // 
            // JoystickAxis2LockedCheckBox
            // 
            this.JoystickAxis2LockedCheckBox.AutoSize = true;
            this.JoystickAxis2LockedCheckBox.Enabled = false;
            this.JoystickAxis2LockedCheckBox.Location = new System.Drawing.Point(77, 99);
            this.JoystickAxis2LockedCheckBox.Name = "JoystickAxis2LockedCheckBox";
            this.JoystickAxis2LockedCheckBox.Size = new System.Drawing.Size(15, 14);
            this.JoystickAxis2LockedCheckBox.TabIndex = 2;
            this.JoystickAxis2LockedCheckBox.UseVisualStyleBackColor = true;
            this.JoystickAxis2LockedCheckBox.Visible = false;
            this.JoystickAxis2LockedCheckBox.CheckedChanged += new System.EventHandler(this.OnJoystickAxis2Changed);
            // 
            // JoystickAxis1LockedCheckBox
            // 
            this.JoystickAxis1LockedCheckBox.AutoSize = true;
            this.JoystickAxis1LockedCheckBox.Enabled = false;
            this.JoystickAxis1LockedCheckBox.Location = new System.Drawing.Point(77, 68);
            this.JoystickAxis1LockedCheckBox.Name = "JoystickAxis1LockedCheckBox";
            this.JoystickAxis1LockedCheckBox.Size = new System.Drawing.Size(15, 14);
            this.JoystickAxis1LockedCheckBox.TabIndex = 1;
            this.JoystickAxis1LockedCheckBox.UseVisualStyleBackColor = true;
            this.JoystickAxis1LockedCheckBox.Visible = false;
            this.JoystickAxis1LockedCheckBox.CheckedChanged += new System.EventHandler(this.OnJoystickAxis1Changed);
            // 
            // JoystickAxis0LockedCheckBox
            // 
            this.JoystickAxis0LockedCheckBox.AutoSize = true;
            this.JoystickAxis0LockedCheckBox.Enabled = false;
            this.JoystickAxis0LockedCheckBox.Location = new System.Drawing.Point(77, 36);
            this.JoystickAxis0LockedCheckBox.Name = "JoystickAxis0LockedCheckBox";
            this.JoystickAxis0LockedCheckBox.Size = new System.Drawing.Size(15, 14);
            this.JoystickAxis0LockedCheckBox.TabIndex = 0;
            this.JoystickAxis0LockedCheckBox.UseVisualStyleBackColor = true;
            this.JoystickAxis0LockedCheckBox.Visible = false;
            this.JoystickAxis0LockedCheckBox.CheckedChanged += new System.EventHandler(this.OnJoystickAxis0Changed);
            // 
            // JoystickAxis5Label
            // 
            this.JoystickAxis5Label.AutoSize = true;
            this.JoystickAxis5Label.Enabled = false;
            this.JoystickAxis5Label.Location = new System.Drawing.Point(6, 198);
            this.JoystickAxis5Label.Name = "JoystickAxis5Label";
            this.JoystickAxis5Label.Size = new System.Drawing.Size(32, 13);
            this.JoystickAxis5Label.TabIndex = 6;
            this.JoystickAxis5Label.Text = "Axis5";
            this.JoystickAxis5Label.Visible = false;
            // 
            // JoystickAxis4Label
            // 
            this.JoystickAxis4Label.AutoSize = true;
            this.JoystickAxis4Label.Enabled = false;
            this.JoystickAxis4Label.Location = new System.Drawing.Point(6, 165);
            this.JoystickAxis4Label.Name = "JoystickAxis4Label";
            this.JoystickAxis4Label.Size = new System.Drawing.Size(32, 13);
            this.JoystickAxis4Label.TabIndex = 5;
            this.JoystickAxis4Label.Text = "Axis4";
            this.JoystickAxis4Label.Visible = false;
            // 
            // JoystickAxis3Label
            // 
            this.JoystickAxis3Label.AutoSize = true;
            this.JoystickAxis3Label.Enabled = false;
            this.JoystickAxis3Label.Location = new System.Drawing.Point(6, 131);
            this.JoystickAxis3Label.Name = "JoystickAxis3Label";
            this.JoystickAxis3Label.Size = new System.Drawing.Size(32, 13);
            this.JoystickAxis3Label.TabIndex = 4;
            this.JoystickAxis3Label.Text = "Axis3";
            this.JoystickAxis3Label.Visible = false;
            // 
            // JoystickAxis2Label
            // 
            this.JoystickAxis2Label.AutoSize = true;
            this.JoystickAxis2Label.Enabled = false;
            this.JoystickAxis2Label.Location = new System.Drawing.Point(6, 100);
            this.JoystickAxis2Label.Name = "JoystickAxis2Label";
            this.JoystickAxis2Label.Size = new System.Drawing.Size(32, 13);
            this.JoystickAxis2Label.TabIndex = 3;
            this.JoystickAxis2Label.Text = "Axis2";
            this.JoystickAxis2Label.Visible = false;
            // 
            // JoystickAxis1Label
            // 
            this.JoystickAxis1Label.AutoSize = true;
            this.JoystickAxis1Label.Enabled = false;
            this.JoystickAxis1Label.Location = new System.Drawing.Point(6, 69);
            this.JoystickAxis1Label.Name = "JoystickAxis1Label";
            this.JoystickAxis1Label.Size = new System.Drawing.Size(32, 13);
            this.JoystickAxis1Label.TabIndex = 2;
            this.JoystickAxis1Label.Text = "Axis1";
            this.JoystickAxis1Label.Visible = false;
            // 
            // JoystickAxis0Label
            // 
            this.JoystickAxis0Label.AutoSize = true;
            this.JoystickAxis0Label.Enabled = false;
            this.JoystickAxis0Label.Location = new System.Drawing.Point(6, 38);
            this.JoystickAxis0Label.Name = "JoystickAxis0Label";
            this.JoystickAxis0Label.Size = new System.Drawing.Size(32, 13);
            this.JoystickAxis0Label.TabIndex = 1;
            this.JoystickAxis0Label.Text = "Axis0";
            this.JoystickAxis0Label.Visible = false;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(6, 13);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(109, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "Joystick Axis  Locked";
            // 
            // MotionPanel
            // 
            this.MotionPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.MotionPanel.Controls.Add(this.BlendParameterNumericUpDown);
            this.MotionPanel.Controls.Add(this.BlendTypeComboBox);
            this.MotionPanel.Controls.Add(this.BlendParameterLabel);
            this.MotionPanel.Controls.Add(this.BlendTypeLabel);
            this.MotionPanel.Controls.Add(this.AccelerationNumericUpDown);
            this.MotionPanel.Controls.Add(this.SpeedNumericUpDown);
            this.MotionPanel.Controls.Add(this.AccelerationLabel);
            this.MotionPanel.Controls.Add(this.SpeedLabel);
            this.MotionPanel.Location = new System.Drawing.Point(15, 252);
            this.MotionPanel.Name = "MotionPanel";
            this.MotionPanel.Size = new System.Drawing.Size(382, 64);
            this.MotionPanel.TabIndex = 6;
            // 
            // BlendParameterNumericUpDown
            // 
            this.BlendParameterNumericUpDown.DecimalPlaces = 2;
            this.BlendParameterNumericUpDown.Location = new System.Drawing.Point(257, 35);
            this.BlendParameterNumericUpDown.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.BlendParameterNumericUpDown.Minimum = new decimal(new int[] {
            1000,
            0,
            0,
            -2147483648});
            this.BlendParameterNumericUpDown.Name = "BlendParameterNumericUpDown";
            this.BlendParameterNumericUpDown.Size = new System.Drawing.Size(120, 20);
            this.BlendParameterNumericUpDown.TabIndex = 3;
            this.BlendParameterNumericUpDown.ValueChanged += new System.EventHandler(this.OnBlendParameterChanged);
            // 
            // BlendTypeComboBox
            // 
            this.BlendTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.BlendTypeComboBox.FormattingEnabled = true;
            this.BlendTypeComboBox.Location = new System.Drawing.Point(256, 8);
            this.BlendTypeComboBox.Name = "BlendTypeComboBox";
            this.BlendTypeComboBox.Size = new System.Drawing.Size(121, 21);
            this.BlendTypeComboBox.TabIndex = 1;
            this.BlendTypeComboBox.SelectedIndexChanged += new System.EventHandler(this.OnBlendTypeChanged);
            // 
            // BlendParameterLabel
            // 
            this.BlendParameterLabel.AutoSize = true;
            this.BlendParameterLabel.Location = new System.Drawing.Point(171, 39);
            this.BlendParameterLabel.Name = "BlendParameterLabel";
            this.BlendParameterLabel.Size = new System.Drawing.Size(85, 13);
            this.BlendParameterLabel.TabIndex = 5;
            this.BlendParameterLabel.Text = "Blend Parameter";
            // 
            // BlendTypeLabel
            // 
            this.BlendTypeLabel.AutoSize = true;
            this.BlendTypeLabel.Location = new System.Drawing.Point(171, 13);
            this.BlendTypeLabel.Name = "BlendTypeLabel";
            this.BlendTypeLabel.Size = new System.Drawing.Size(61, 13);
            this.BlendTypeLabel.TabIndex = 4;
            this.BlendTypeLabel.Text = "Blend Type";
            // 
            // AccelerationNumericUpDown
            // 
            this.AccelerationNumericUpDown.DecimalPlaces = 2;
            this.AccelerationNumericUpDown.Location = new System.Drawing.Point(82, 35);
            this.AccelerationNumericUpDown.Name = "AccelerationNumericUpDown";
            this.AccelerationNumericUpDown.Size = new System.Drawing.Size(68, 20);
            this.AccelerationNumericUpDown.TabIndex = 2;
            this.AccelerationNumericUpDown.Value = new decimal(new int[] {
            5,
            0,
            0,
            0});
            this.AccelerationNumericUpDown.ValueChanged += new System.EventHandler(this.OnAccelerationChanged);
            // 
            // SpeedNumericUpDown
            // 
            this.SpeedNumericUpDown.DecimalPlaces = 2;
            this.SpeedNumericUpDown.Location = new System.Drawing.Point(82, 9);
            this.SpeedNumericUpDown.Name = "SpeedNumericUpDown";
            this.SpeedNumericUpDown.Size = new System.Drawing.Size(68, 20);
            this.SpeedNumericUpDown.TabIndex = 0;
            this.SpeedNumericUpDown.Value = new decimal(new int[] {
            10,
            0,
            0,
            0});
            this.SpeedNumericUpDown.ValueChanged += new System.EventHandler(this.OnSpeedChanged);
            // 
            // AccelerationLabel
            // 
            this.AccelerationLabel.AutoSize = true;
            this.AccelerationLabel.Location = new System.Drawing.Point(11, 39);
            this.AccelerationLabel.Name = "AccelerationLabel";
            this.AccelerationLabel.Size = new System.Drawing.Size(66, 13);
            this.AccelerationLabel.TabIndex = 1;
            this.AccelerationLabel.Text = "Acceleration";
            // 
            // SpeedLabel
            // 
            this.SpeedLabel.AutoSize = true;
            this.SpeedLabel.Location = new System.Drawing.Point(8, 13);
            this.SpeedLabel.Name = "SpeedLabel";
            this.SpeedLabel.Size = new System.Drawing.Size(38, 13);
            this.SpeedLabel.TabIndex = 0;
            this.SpeedLabel.Text = "Speed";
            // 
            // ProbeParamsPanel
            // 
            this.ProbeParamsPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.ProbeParamsPanel.Controls.Add(this.DistanceBackoffNumericUpDown);
            this.ProbeParamsPanel.Controls.Add(this.DistanceSearchNumericUpDown);
            this.ProbeParamsPanel.Controls.Add(this.DistanceApproachNumericUpDown);
            this.ProbeParamsPanel.Controls.Add(this.AccelerationSearchNumericUpDown);
            this.ProbeParamsPanel.Controls.Add(this.SpeedBackoffNumericUpDown);
            this.ProbeParamsPanel.Controls.Add(this.SpeedSearchNumericUpDown);
            this.ProbeParamsPanel.Controls.Add(this.DistanceBackoffLabel);
            this.ProbeParamsPanel.Controls.Add(this.DistanceSearchLabel);
            this.ProbeParamsPanel.Controls.Add(this.DistanceApproachLabel);
            this.ProbeParamsPanel.Controls.Add(this.AccelerationSearchLabel);
            this.ProbeParamsPanel.Controls.Add(this.SpeedBackoffLabel);
            this.ProbeParamsPanel.Controls.Add(this.SpeedSearchLabel);
            this.ProbeParamsPanel.Controls.Add(this.ProbeParametersLabel);
            this.ProbeParamsPanel.Location = new System.Drawing.Point(540, 81);
            this.ProbeParamsPanel.Name = "ProbeParamsPanel";
            this.ProbeParamsPanel.Size = new System.Drawing.Size(187, 234);
            this.ProbeParamsPanel.TabIndex = 4;
            // 
            // DistanceBackoffNumericUpDown
            // 
            this.DistanceBackoffNumericUpDown.DecimalPlaces = 2;
            this.DistanceBackoffNumericUpDown.Location = new System.Drawing.Point(116, 196);
            this.DistanceBackoffNumericUpDown.Name = "DistanceBackoffNumericUpDown";
            this.DistanceBackoffNumericUpDown.Size = new System.Drawing.Size(62, 20);
            this.DistanceBackoffNumericUpDown.TabIndex = 5;
            this.DistanceBackoffNumericUpDown.ValueChanged += new System.EventHandler(this.OnDistanceBackoffChanged);
            // 
            // DistanceSearchNumericUpDown
            // 
            this.DistanceSearchNumericUpDown.DecimalPlaces = 2;
            this.DistanceSearchNumericUpDown.Location = new System.Drawing.Point(116, 164);
            this.DistanceSearchNumericUpDown.Name = "DistanceSearchNumericUpDown";
            this.DistanceSearchNumericUpDown.Size = new System.Drawing.Size(62, 20);
            this.DistanceSearchNumericUpDown.TabIndex = 4;
            this.DistanceSearchNumericUpDown.ValueChanged += new System.EventHandler(this.OnDsitanceSearchChanged);
            // 
            // DistanceApproachNumericUpDown
            // 
            this.DistanceApproachNumericUpDown.DecimalPlaces = 2;
            this.DistanceApproachNumericUpDown.Location = new System.Drawing.Point(117, 130);
            this.DistanceApproachNumericUpDown.Name = "DistanceApproachNumericUpDown";
            this.DistanceApproachNumericUpDown.Size = new System.Drawing.Size(61, 20);
            this.DistanceApproachNumericUpDown.TabIndex = 3;
            this.DistanceApproachNumericUpDown.ValueChanged += new System.EventHandler(this.OnDistanceApproachChanged);
            // 
            // AccelerationSearchNumericUpDown
            // 
            this.AccelerationSearchNumericUpDown.DecimalPlaces = 2;
            this.AccelerationSearchNumericUpDown.Location = new System.Drawing.Point(117, 99);
            this.AccelerationSearchNumericUpDown.Name = "AccelerationSearchNumericUpDown";
            this.AccelerationSearchNumericUpDown.Size = new System.Drawing.Size(61, 20);
            this.AccelerationSearchNumericUpDown.TabIndex = 2;
            this.AccelerationSearchNumericUpDown.ValueChanged += new System.EventHandler(this.OnAccelerationSearchChanged);
            // 
            // SpeedBackoffNumericUpDown
            // 
            this.SpeedBackoffNumericUpDown.DecimalPlaces = 2;
            this.SpeedBackoffNumericUpDown.Location = new System.Drawing.Point(116, 68);
            this.SpeedBackoffNumericUpDown.Name = "SpeedBackoffNumericUpDown";
            this.SpeedBackoffNumericUpDown.Size = new System.Drawing.Size(62, 20);
            this.SpeedBackoffNumericUpDown.TabIndex = 1;
            this.SpeedBackoffNumericUpDown.ValueChanged += new System.EventHandler(this.OnSpeedbackoffChanged);
            // 
            // SpeedSearchNumericUpDown
            // 
            this.SpeedSearchNumericUpDown.DecimalPlaces = 2;
            this.SpeedSearchNumericUpDown.Location = new System.Drawing.Point(116, 37);
            this.SpeedSearchNumericUpDown.Name = "SpeedSearchNumericUpDown";
            this.SpeedSearchNumericUpDown.Size = new System.Drawing.Size(62, 20);
            this.SpeedSearchNumericUpDown.TabIndex = 0;
            this.SpeedSearchNumericUpDown.ValueChanged += new System.EventHandler(this.OnSpeedSearchChanged);
            // 
            // DistanceBackoffLabel
            // 
            this.DistanceBackoffLabel.AutoSize = true;
            this.DistanceBackoffLabel.Location = new System.Drawing.Point(8, 199);
            this.DistanceBackoffLabel.Name = "DistanceBackoffLabel";
            this.DistanceBackoffLabel.Size = new System.Drawing.Size(86, 13);
            this.DistanceBackoffLabel.TabIndex = 6;
            this.DistanceBackoffLabel.Text = "DistanceBackoff";
            // 
            // DistanceSearchLabel
            // 
            this.DistanceSearchLabel.AutoSize = true;
            this.DistanceSearchLabel.Location = new System.Drawing.Point(8, 166);
            this.DistanceSearchLabel.Name = "DistanceSearchLabel";
            this.DistanceSearchLabel.Size = new System.Drawing.Size(86, 13);
            this.DistanceSearchLabel.TabIndex = 5;
            this.DistanceSearchLabel.Text = "Distance Search";
            // 
            // DistanceApproachLabel
            // 
            this.DistanceApproachLabel.AutoSize = true;
            this.DistanceApproachLabel.Location = new System.Drawing.Point(8, 132);
            this.DistanceApproachLabel.Name = "DistanceApproachLabel";
            this.DistanceApproachLabel.Size = new System.Drawing.Size(98, 13);
            this.DistanceApproachLabel.TabIndex = 4;
            this.DistanceApproachLabel.Text = "Distance Approach";
            // 
            // AccelerationSearchLabel
            // 
            this.AccelerationSearchLabel.AutoSize = true;
            this.AccelerationSearchLabel.Location = new System.Drawing.Point(8, 101);
            this.AccelerationSearchLabel.Name = "AccelerationSearchLabel";
            this.AccelerationSearchLabel.Size = new System.Drawing.Size(103, 13);
            this.AccelerationSearchLabel.TabIndex = 3;
            this.AccelerationSearchLabel.Text = "Acceleration Search";
            // 
            // SpeedBackoffLabel
            // 
            this.SpeedBackoffLabel.AutoSize = true;
            this.SpeedBackoffLabel.Location = new System.Drawing.Point(6, 70);
            this.SpeedBackoffLabel.Name = "SpeedBackoffLabel";
            this.SpeedBackoffLabel.Size = new System.Drawing.Size(78, 13);
            this.SpeedBackoffLabel.TabIndex = 2;
            this.SpeedBackoffLabel.Text = "Speed Backoff";
            // 
            // SpeedSearchLabel
            // 
            this.SpeedSearchLabel.AutoSize = true;
            this.SpeedSearchLabel.Location = new System.Drawing.Point(6, 39);
            this.SpeedSearchLabel.Name = "SpeedSearchLabel";
            this.SpeedSearchLabel.Size = new System.Drawing.Size(75, 13);
            this.SpeedSearchLabel.TabIndex = 1;
            this.SpeedSearchLabel.Text = "Speed Search";
            // 
            // ProbeParametersLabel
            // 
            this.ProbeParametersLabel.AutoSize = true;
            this.ProbeParametersLabel.Location = new System.Drawing.Point(15, 14);
            this.ProbeParametersLabel.Name = "ProbeParametersLabel";
            this.ProbeParametersLabel.Size = new System.Drawing.Size(91, 13);
            this.ProbeParametersLabel.TabIndex = 0;
            this.ProbeParametersLabel.Text = "Probe Parameters";
            // 
            // LinearButton
            // 
            this.LinearButton.Location = new System.Drawing.Point(742, 447);
            this.LinearButton.Name = "LinearButton";
            this.LinearButton.Size = new System.Drawing.Size(75, 23);
            this.LinearButton.TabIndex = 15;
            this.LinearButton.Text = "Linear";
            this.LinearButton.UseVisualStyleBackColor = true;
            this.LinearButton.Click += new System.EventHandler(this.OnLinear);
            // 
            // MotionArgsPanel
            // 
            this.MotionArgsPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.MotionArgsPanel.Controls.Add(this.RadiusNumericUpDown);
            this.MotionArgsPanel.Controls.Add(this.RadiusLabel);
            this.MotionArgsPanel.Controls.Add(this.CircleModeComboBox);
            this.MotionArgsPanel.Controls.Add(this.CircleModeLabel);
            this.MotionArgsPanel.Controls.Add(this.CircleAxisComboBox);
            this.MotionArgsPanel.Controls.Add(this.CircleAxisLabel);
            this.MotionArgsPanel.Controls.Add(this.TargetZNumericUpDown);
            this.MotionArgsPanel.Controls.Add(this.TargetzLabel);
            this.MotionArgsPanel.Controls.Add(this.TargetYNumericUpDown);
            this.MotionArgsPanel.Controls.Add(this.TagetYLabel);
            this.MotionArgsPanel.Controls.Add(this.TargetXNumericUpDown);
            this.MotionArgsPanel.Controls.Add(this.TargetPositionLabel);
            this.MotionArgsPanel.Controls.Add(this.ProbeModeComboBox);
            this.MotionArgsPanel.Controls.Add(this.ProbeModeLabel);
            this.MotionArgsPanel.Location = new System.Drawing.Point(15, 327);
            this.MotionArgsPanel.Name = "MotionArgsPanel";
            this.MotionArgsPanel.Size = new System.Drawing.Size(712, 94);
            this.MotionArgsPanel.TabIndex = 7;
            // 
            // RadiusNumericUpDown
            // 
            this.RadiusNumericUpDown.DecimalPlaces = 2;
            this.RadiusNumericUpDown.Location = new System.Drawing.Point(522, 47);
            this.RadiusNumericUpDown.Name = "RadiusNumericUpDown";
            this.RadiusNumericUpDown.Size = new System.Drawing.Size(61, 20);
            this.RadiusNumericUpDown.TabIndex = 6;
            this.RadiusNumericUpDown.ValueChanged += new System.EventHandler(this.OnRaduisChanged);
            // 
            // RadiusLabel
            // 
            this.RadiusLabel.AutoSize = true;
            this.RadiusLabel.Location = new System.Drawing.Point(476, 49);
            this.RadiusLabel.Name = "RadiusLabel";
            this.RadiusLabel.Size = new System.Drawing.Size(40, 13);
            this.RadiusLabel.TabIndex = 12;
            this.RadiusLabel.Text = "Radius";
            // 
            // CircleModeComboBox
            // 
            this.CircleModeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CircleModeComboBox.FormattingEnabled = true;
            this.CircleModeComboBox.Location = new System.Drawing.Point(325, 46);
            this.CircleModeComboBox.Name = "CircleModeComboBox";
            this.CircleModeComboBox.Size = new System.Drawing.Size(121, 21);
            this.CircleModeComboBox.TabIndex = 5;
            this.CircleModeComboBox.SelectedIndexChanged += new System.EventHandler(this.OnCircleModeChanged);
            // 
            // CircleModeLabel
            // 
            this.CircleModeLabel.AutoSize = true;
            this.CircleModeLabel.Location = new System.Drawing.Point(256, 49);
            this.CircleModeLabel.Name = "CircleModeLabel";
            this.CircleModeLabel.Size = new System.Drawing.Size(63, 13);
            this.CircleModeLabel.TabIndex = 10;
            this.CircleModeLabel.Text = "Circle Mode";
            // 
            // CircleAxisComboBox
            // 
            this.CircleAxisComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.CircleAxisComboBox.FormattingEnabled = true;
            this.CircleAxisComboBox.Location = new System.Drawing.Point(94, 46);
            this.CircleAxisComboBox.Name = "CircleAxisComboBox";
            this.CircleAxisComboBox.Size = new System.Drawing.Size(135, 21);
            this.CircleAxisComboBox.TabIndex = 4;
            this.CircleAxisComboBox.SelectedIndexChanged += new System.EventHandler(this.OnCircleAxisChanged);
            // 
            // CircleAxisLabel
            // 
            this.CircleAxisLabel.AutoSize = true;
            this.CircleAxisLabel.Location = new System.Drawing.Point(18, 49);
            this.CircleAxisLabel.Name = "CircleAxisLabel";
            this.CircleAxisLabel.Size = new System.Drawing.Size(55, 13);
            this.CircleAxisLabel.TabIndex = 8;
            this.CircleAxisLabel.Text = "Circle Axis";
            // 
            // TargetZNumericUpDown
            // 
            this.TargetZNumericUpDown.DecimalPlaces = 2;
            this.TargetZNumericUpDown.Location = new System.Drawing.Point(573, 12);
            this.TargetZNumericUpDown.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.TargetZNumericUpDown.Minimum = new decimal(new int[] {
            1000,
            0,
            0,
            -2147483648});
            this.TargetZNumericUpDown.Name = "TargetZNumericUpDown";
            this.TargetZNumericUpDown.Size = new System.Drawing.Size(63, 20);
            this.TargetZNumericUpDown.TabIndex = 3;
            this.TargetZNumericUpDown.ValueChanged += new System.EventHandler(this.OnTargetZChanged);
            // 
            // TargetzLabel
            // 
            this.TargetzLabel.AutoSize = true;
            this.TargetzLabel.Location = new System.Drawing.Point(549, 15);
            this.TargetzLabel.Name = "TargetzLabel";
            this.TargetzLabel.Size = new System.Drawing.Size(18, 13);
            this.TargetzLabel.TabIndex = 6;
            this.TargetzLabel.Text = "z :";
            // 
            // TargetYNumericUpDown
            // 
            this.TargetYNumericUpDown.DecimalPlaces = 2;
            this.TargetYNumericUpDown.Location = new System.Drawing.Point(479, 13);
            this.TargetYNumericUpDown.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.TargetYNumericUpDown.Minimum = new decimal(new int[] {
            1000,
            0,
            0,
            -2147483648});
            this.TargetYNumericUpDown.Name = "TargetYNumericUpDown";
            this.TargetYNumericUpDown.Size = new System.Drawing.Size(63, 20);
            this.TargetYNumericUpDown.TabIndex = 2;
            this.TargetYNumericUpDown.ValueChanged += new System.EventHandler(this.OnTargetYChanged);
            // 
            // TagetYLabel
            // 
            this.TagetYLabel.AutoSize = true;
            this.TagetYLabel.Location = new System.Drawing.Point(455, 15);
            this.TagetYLabel.Name = "TagetYLabel";
            this.TagetYLabel.Size = new System.Drawing.Size(18, 13);
            this.TagetYLabel.TabIndex = 4;
            this.TagetYLabel.Text = "y :";
            // 
            // TargetXNumericUpDown
            // 
            this.TargetXNumericUpDown.DecimalPlaces = 2;
            this.TargetXNumericUpDown.Location = new System.Drawing.Point(387, 13);
            this.TargetXNumericUpDown.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.TargetXNumericUpDown.Minimum = new decimal(new int[] {
            1000,
            0,
            0,
            -2147483648});
            this.TargetXNumericUpDown.Name = "TargetXNumericUpDown";
            this.TargetXNumericUpDown.Size = new System.Drawing.Size(62, 20);
            this.TargetXNumericUpDown.TabIndex = 1;
            this.TargetXNumericUpDown.ValueChanged += new System.EventHandler(this.OnTargetXChanged);
            // 
            // TargetPositionLabel
            // 
            this.TargetPositionLabel.AutoSize = true;
            this.TargetPositionLabel.Location = new System.Drawing.Point(250, 15);
            this.TargetPositionLabel.Name = "TargetPositionLabel";
            this.TargetPositionLabel.Size = new System.Drawing.Size(137, 13);
            this.TargetPositionLabel.TabIndex = 2;
            this.TargetPositionLabel.Text = "Target / Centre Position x : ";
            // 
            // ProbeModeComboBox
            // 
            this.ProbeModeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ProbeModeComboBox.FormattingEnabled = true;
            this.ProbeModeComboBox.Location = new System.Drawing.Point(94, 12);
            this.ProbeModeComboBox.Name = "ProbeModeComboBox";
            this.ProbeModeComboBox.Size = new System.Drawing.Size(135, 21);
            this.ProbeModeComboBox.TabIndex = 0;
            this.ProbeModeComboBox.SelectedIndexChanged += new System.EventHandler(this.OnProbeModeChanged);
            // 
            // ProbeModeLabel
            // 
            this.ProbeModeLabel.AutoSize = true;
            this.ProbeModeLabel.Location = new System.Drawing.Point(18, 15);
            this.ProbeModeLabel.Name = "ProbeModeLabel";
            this.ProbeModeLabel.Size = new System.Drawing.Size(65, 13);
            this.ProbeModeLabel.TabIndex = 0;
            this.ProbeModeLabel.Text = "Probe Mode";
            // 
            // CircularButton
            // 
            this.CircularButton.Location = new System.Drawing.Point(742, 481);
            this.CircularButton.Name = "CircularButton";
            this.CircularButton.Size = new System.Drawing.Size(75, 23);
            this.CircularButton.TabIndex = 16;
            this.CircularButton.Text = "Circular";
            this.CircularButton.UseVisualStyleBackColor = true;
            this.CircularButton.Click += new System.EventHandler(this.OnCircular);
            // 
            // SphericalButton
            // 
            this.SphericalButton.Location = new System.Drawing.Point(742, 514);
            this.SphericalButton.Name = "SphericalButton";
            this.SphericalButton.Size = new System.Drawing.Size(75, 23);
            this.SphericalButton.TabIndex = 17;
            this.SphericalButton.Text = "Spherical";
            this.SphericalButton.UseVisualStyleBackColor = true;
            this.SphericalButton.Click += new System.EventHandler(this.OnSpherical);
            // 
            // ProbeVectorButton
            // 
            this.ProbeVectorButton.Enabled = false;
            this.ProbeVectorButton.Location = new System.Drawing.Point(742, 546);
            this.ProbeVectorButton.Name = "ProbeVectorButton";
            this.ProbeVectorButton.Size = new System.Drawing.Size(75, 36);
            this.ProbeVectorButton.TabIndex = 18;
            this.ProbeVectorButton.Text = "Probe Vector";
            this.ProbeVectorButton.UseVisualStyleBackColor = true;
            this.ProbeVectorButton.Click += new System.EventHandler(this.OnProbeVector);
            // 
            // PhcPanel
            // 
            this.PhcPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.PhcPanel.Controls.Add(this.BComboBox);
            this.PhcPanel.Controls.Add(this.AComboBox);
            this.PhcPanel.Controls.Add(this.PhcResetButton);
            this.PhcPanel.Controls.Add(this.RotateABButton);
            this.PhcPanel.Controls.Add(this.BLabel);
            this.PhcPanel.Controls.Add(this.ALabel);
            this.PhcPanel.Controls.Add(this.PhcLabel);
            this.PhcPanel.Enabled = false;
            this.PhcPanel.Location = new System.Drawing.Point(734, 81);
            this.PhcPanel.Name = "PhcPanel";
            this.PhcPanel.Size = new System.Drawing.Size(82, 165);
            this.PhcPanel.TabIndex = 5;
            // 
            // BComboBox
            // 
            this.BComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.BComboBox.FormattingEnabled = true;
            this.BComboBox.Location = new System.Drawing.Point(17, 66);
            this.BComboBox.Name = "BComboBox";
            this.BComboBox.Size = new System.Drawing.Size(60, 21);
            this.BComboBox.TabIndex = 1;
            this.BComboBox.SelectedIndexChanged += new System.EventHandler(this.OnBChanged);
            // 
            // AComboBox
            // 
            this.AComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.AComboBox.FormattingEnabled = true;
            this.AComboBox.Location = new System.Drawing.Point(17, 39);
            this.AComboBox.Name = "AComboBox";
            this.AComboBox.Size = new System.Drawing.Size(60, 21);
            this.AComboBox.TabIndex = 0;
            this.AComboBox.SelectedIndexChanged += new System.EventHandler(this.OnAChanged);
            // 
            // PhcResetButton
            // 
            this.PhcResetButton.Location = new System.Drawing.Point(3, 130);
            this.PhcResetButton.Name = "PhcResetButton";
            this.PhcResetButton.Size = new System.Drawing.Size(75, 23);
            this.PhcResetButton.TabIndex = 3;
            this.PhcResetButton.Text = "Phc Reset";
            this.PhcResetButton.UseVisualStyleBackColor = true;
            this.PhcResetButton.Click += new System.EventHandler(this.OnPhcReset);
            // 
            // RotateABButton
            // 
            this.RotateABButton.Location = new System.Drawing.Point(3, 99);
            this.RotateABButton.Name = "RotateABButton";
            this.RotateABButton.Size = new System.Drawing.Size(75, 23);
            this.RotateABButton.TabIndex = 2;
            this.RotateABButton.Text = "Rotate AB";
            this.RotateABButton.UseVisualStyleBackColor = true;
            this.RotateABButton.Click += new System.EventHandler(this.OnRotateAB);
            // 
            // BLabel
            // 
            this.BLabel.AutoSize = true;
            this.BLabel.Location = new System.Drawing.Point(5, 68);
            this.BLabel.Name = "BLabel";
            this.BLabel.Size = new System.Drawing.Size(14, 13);
            this.BLabel.TabIndex = 2;
            this.BLabel.Text = "B";
            // 
            // ALabel
            // 
            this.ALabel.AutoSize = true;
            this.ALabel.Location = new System.Drawing.Point(5, 44);
            this.ALabel.Name = "ALabel";
            this.ALabel.Size = new System.Drawing.Size(14, 13);
            this.ALabel.TabIndex = 1;
            this.ALabel.Text = "A";
            // 
            // PhcLabel
            // 
            this.PhcLabel.AutoSize = true;
            this.PhcLabel.Location = new System.Drawing.Point(14, 14);
            this.PhcLabel.Name = "PhcLabel";
            this.PhcLabel.Size = new System.Drawing.Size(26, 13);
            this.PhcLabel.TabIndex = 0;
            this.PhcLabel.Text = "Phc";
            // 
            // ShowEventsCheckBox
            // 
            this.ShowEventsCheckBox.AutoSize = true;
            this.ShowEventsCheckBox.Location = new System.Drawing.Point(736, 260);
            this.ShowEventsCheckBox.Name = "ShowEventsCheckBox";
            this.ShowEventsCheckBox.Size = new System.Drawing.Size(89, 17);
            this.ShowEventsCheckBox.TabIndex = 9;
            this.ShowEventsCheckBox.Text = "Show Events";
            this.ShowEventsCheckBox.UseVisualStyleBackColor = true;
            this.ShowEventsCheckBox.CheckedChanged += new System.EventHandler(this.OnShowEventsChanged);
            // 
            // SingleAxisPanel
            // 
            this.SingleAxisPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.SingleAxisPanel.Controls.Add(this.AxisProbeModeComboBox);
            this.SingleAxisPanel.Controls.Add(this.AxisProbeModeLabel);
            this.SingleAxisPanel.Controls.Add(this.AxisTragetNumericUpDown);
            this.SingleAxisPanel.Controls.Add(this.AxisTargetLabel);
            this.SingleAxisPanel.Controls.Add(this.AxisComboBox);
            this.SingleAxisPanel.Controls.Add(this.SelectAxisLabel);
            this.SingleAxisPanel.Location = new System.Drawing.Point(15, 428);
            this.SingleAxisPanel.Name = "SingleAxisPanel";
            this.SingleAxisPanel.Size = new System.Drawing.Size(712, 51);
            this.SingleAxisPanel.TabIndex = 8;
            // 
            // AxisProbeModeComboBox
            // 
            this.AxisProbeModeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.AxisProbeModeComboBox.FormattingEnabled = true;
            this.AxisProbeModeComboBox.Location = new System.Drawing.Point(446, 14);
            this.AxisProbeModeComboBox.Name = "AxisProbeModeComboBox";
            this.AxisProbeModeComboBox.Size = new System.Drawing.Size(170, 21);
            this.AxisProbeModeComboBox.TabIndex = 5;
            this.AxisProbeModeComboBox.SelectedIndexChanged += new System.EventHandler(this.OnAxisProbeModeChanged);
            // 
            // AxisProbeModeLabel
            // 
            this.AxisProbeModeLabel.AutoSize = true;
            this.AxisProbeModeLabel.Location = new System.Drawing.Point(352, 17);
            this.AxisProbeModeLabel.Name = "AxisProbeModeLabel";
            this.AxisProbeModeLabel.Size = new System.Drawing.Size(87, 13);
            this.AxisProbeModeLabel.TabIndex = 4;
            this.AxisProbeModeLabel.Text = "Axis Probe Mode";
            // 
            // AxisTragetNumericUpDown
            // 
            this.AxisTragetNumericUpDown.DecimalPlaces = 2;
            this.AxisTragetNumericUpDown.Location = new System.Drawing.Point(264, 15);
            this.AxisTragetNumericUpDown.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.AxisTragetNumericUpDown.Minimum = new decimal(new int[] {
            1000,
            0,
            0,
            -2147483648});
            this.AxisTragetNumericUpDown.Name = "AxisTragetNumericUpDown";
            this.AxisTragetNumericUpDown.Size = new System.Drawing.Size(62, 20);
            this.AxisTragetNumericUpDown.TabIndex = 3;
            // 
            // AxisTargetLabel
            // 
            this.AxisTargetLabel.AutoSize = true;
            this.AxisTargetLabel.Location = new System.Drawing.Point(180, 17);
            this.AxisTargetLabel.Name = "AxisTargetLabel";
            this.AxisTargetLabel.Size = new System.Drawing.Size(78, 13);
            this.AxisTargetLabel.TabIndex = 2;
            this.AxisTargetLabel.Text = "Target Position";
            // 
            // AxisComboBox
            // 
            this.AxisComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.AxisComboBox.FormattingEnabled = true;
            this.AxisComboBox.Location = new System.Drawing.Point(94, 14);
            this.AxisComboBox.Name = "AxisComboBox";
            this.AxisComboBox.Size = new System.Drawing.Size(56, 21);
            this.AxisComboBox.TabIndex = 1;
            this.AxisComboBox.SelectedIndexChanged += new System.EventHandler(this.OnAxisChanged);
            // 
            // SelectAxisLabel
            // 
            this.SelectAxisLabel.AutoSize = true;
            this.SelectAxisLabel.Location = new System.Drawing.Point(18, 17);
            this.SelectAxisLabel.Name = "SelectAxisLabel";
            this.SelectAxisLabel.Size = new System.Drawing.Size(59, 13);
            this.SelectAxisLabel.TabIndex = 0;
            this.SelectAxisLabel.Text = "Select Axis";
            // 
            // AxisDatumButton
            // 
            this.AxisDatumButton.Location = new System.Drawing.Point(742, 382);
            this.AxisDatumButton.Name = "AxisDatumButton";
            this.AxisDatumButton.Size = new System.Drawing.Size(75, 23);
            this.AxisDatumButton.TabIndex = 13;
            this.AxisDatumButton.Text = "1 Axis datum";
            this.AxisDatumButton.UseVisualStyleBackColor = true;
            this.AxisDatumButton.Click += new System.EventHandler(this.OnAxisDatum);
            // 
            // AxisMoveButton
            // 
            this.AxisMoveButton.Location = new System.Drawing.Point(743, 414);
            this.AxisMoveButton.Name = "AxisMoveButton";
            this.AxisMoveButton.Size = new System.Drawing.Size(75, 23);
            this.AxisMoveButton.TabIndex = 14;
            this.AxisMoveButton.Text = "1 Axis Move";
            this.AxisMoveButton.UseVisualStyleBackColor = true;
            this.AxisMoveButton.Click += new System.EventHandler(this.OnAxisMove);
            // 
            // BribeDorForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(836, 628);
            this.Controls.Add(this.AxisMoveButton);
            this.Controls.Add(this.AxisDatumButton);
            this.Controls.Add(this.SingleAxisPanel);
            this.Controls.Add(this.ShowEventsCheckBox);
            this.Controls.Add(this.PhcPanel);
            this.Controls.Add(this.ProbeVectorButton);
            this.Controls.Add(this.SphericalButton);
            this.Controls.Add(this.CircularButton);
            this.Controls.Add(this.MotionArgsPanel);
            this.Controls.Add(this.LinearButton);
            this.Controls.Add(this.ProbeParamsPanel);
            this.Controls.Add(this.MotionPanel);
            this.Controls.Add(this.JoystickAxisPanel);
            this.Controls.Add(this.ProbeOffsetPanel);
            this.Controls.Add(this.AxesPanel);
            this.Controls.Add(this.ResetButton);
            this.Controls.Add(this.StatusTextBox);
            this.Controls.Add(this.StatusButton);
            this.Controls.Add(this.EnablePanel);
            this.Controls.Add(this.DatumButton);
            this.Controls.Add(this.ExitButton);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Name = "BribeDorForm";
            this.Text = "BribeDor C# Sample App";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.OnClosing);
            this.Load += new System.EventHandler(this.OnLoad);
            this.EnablePanel.ResumeLayout(false);
            this.EnablePanel.PerformLayout();
            this.AxesPanel.ResumeLayout(false);
            this.AxesPanel.PerformLayout();
            this.ProbeOffsetPanel.ResumeLayout(false);
            this.ProbeOffsetPanel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Axis3ProbeOffsetNumericUpDown)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Axis2ProbeOffsetNumericUpDown)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Axis1ProbeOffsetNumericUpDown)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Axis0ProbeOffsetNumericUpDown)).EndInit();
            this.JoystickAxisPanel.ResumeLayout(false);
            this.JoystickAxisPanel.PerformLayout();
            this.MotionPanel.ResumeLayout(false);
            this.MotionPanel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.BlendParameterNumericUpDown)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.AccelerationNumericUpDown)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.SpeedNumericUpDown)).EndInit();
            this.ProbeParamsPanel.ResumeLayout(false);
            this.ProbeParamsPanel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DistanceBackoffNumericUpDown)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.DistanceSearchNumericUpDown)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.DistanceApproachNumericUpDown)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.AccelerationSearchNumericUpDown)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.SpeedBackoffNumericUpDown)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.SpeedSearchNumericUpDown)).EndInit();
            this.MotionArgsPanel.ResumeLayout(false);
            this.MotionArgsPanel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.RadiusNumericUpDown)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TargetZNumericUpDown)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TargetYNumericUpDown)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TargetXNumericUpDown)).EndInit();
            this.PhcPanel.ResumeLayout(false);
            this.PhcPanel.PerformLayout();
            this.SingleAxisPanel.ResumeLayout(false);
            this.SingleAxisPanel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.AxisTragetNumericUpDown)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion

        /// <summary>
        /// Container filled by InitializeComponent; Dispose frees it.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Builds the controls and wires their handlers; the constructor talks to no controller.
        /// </summary>
        public BribeDorForm()
        {
            // Until this returns, none of the control fields exist, so no handler may run before
            // it.
            InitializeComponent();
        }

        /// <summary>
        /// Stops polling, ends the controller session and removes the stored event handlers while
        /// the form closes.
        /// </summary>
        private void OnClosing(object sender, FormClosingEventArgs e)
        {
            // The timer is disabled first so no further MainTimerTick polls Controller after
            // Terminate.
            MainTimer.Enabled = false;
            Controller.Terminate();
 
            // Removal uses the delegate instances kept in the m_*Event fields, because -= matches
            // on an equal delegate.
            Controller.ResetEvent -= m_ResetEvent;
            Controller.UpdatePosition -= m_UpdatePositionEvent;
            Controller.ErrorEvent -= m_ErrorEvent;
            Controller.IOEvent -= m_IOEvent ;
            Controller.JoystickEvent -= m_JoystickEvent;
            Controller.MotionEvent -= m_MotionEvent;
            Controller.ProbeEvent -= m_ProbeEvent;
            Controller.ProbeHeadControllerEvent -= m_ProbeHeadControllerEvent;

        }

        /// <summary>
        /// Polls the controller once: state flags, positions, offsets, joystick locks and axis
        /// enables first, then power status, then one item from each queue. Each cached field is
        /// updated before its control is set, so any change handler that the assignment raises
        /// writes the same value back to the controller. Because each queue's QueueItem is read
        /// once per call, at most one item per queue is handled each tick.
        /// </summary>
        private void MainTimerTick(object sender, System.EventArgs e)
        {
            short sCount;
            ClassPoint ActualPosition, probeOffset;
            ControllerPowerStatusTypes PowerStatus;
            ClassProbeItem ProbeItem;
            ClassJoystickItem JoystickItem;
            ClassErrorItem ErrorItem;
            ClassMotionItem MotionItem ;
            ClassProbeHeadControllerItem PhcItem ;
            // This change-only check repeats for each flag below; setting Checked raises
            // CheckedChanged, and OnEnableAxes then writes the already-matching value back to
            // Controller.
            if (m_bAxesEnabled != Controller.EnableAxes)
            {
                m_bAxesEnabled = Controller.EnableAxes;
                EnableAxesCheckBox.Checked = m_bAxesEnabled;
            }
            if (m_JoystickEnabled != Controller.Joystick.Enable)
            {
                m_JoystickEnabled = Controller.Joystick.Enable;
                JoystickEnableCheckBox.Checked = m_JoystickEnabled;
            }
            if (m_bProbeEnabled != Controller.Probe.Enable)
            {
                m_bProbeEnabled = Controller.Probe.Enable;
                ProbeEnableCheckBox.Checked = m_bProbeEnabled;
            }
            // The homed, PHC installed and PHC active boxes have no change handlers, so these
            // updates only change the display.
            if (m_bDatumed != Controller.AxesHomed)
            {
                m_bDatumed = Controller.AxesHomed;
                AxesHomedCheckBox.Checked = m_bDatumed;
            }
            if (m_bProbeHeadControllerInstalled != Controller.ProbeHeadController.Installed)
            {
                m_bProbeHeadControllerInstalled = Controller.ProbeHeadController.Installed;
                ProbeHeadControllerInstalledCheckBox.Checked = m_bProbeHeadControllerInstalled;
            }
            if (m_bProbeHeadControllerActive != Controller.ProbeHeadController.Active)
            {
                m_bProbeHeadControllerActive = Controller.ProbeHeadController.Active;
                PhcActiveCheckBox.Checked = m_bProbeHeadControllerActive;
            }
            // The controller position is read once and then compared axis by axis with the cached
            // m_ActualPosition.
            ActualPosition = Controller.PositionActual;
            for (sCount = 0; sCount < m_nNumAxes; sCount++)
            {
                if(m_ActualPosition.get_Value(sCount) != ActualPosition.get_Value(sCount))
                {
                    m_ActualPosition.set_Value(sCount,ActualPosition.get_Value(sCount));
                    switch (sCount)
                    {
                        case 0 :
                            // Values are shown with three decimals, e.g. 12.34567 becomes
                            // "12.346".
                            Axis0PosTextBox.Text = m_ActualPosition.get_Value(0).ToString("0.000") ;
                            break;
                        case 1:
                            Axis1PosTextBox.Text = m_ActualPosition.get_Value(1).ToString("0.000");
                            break;
                        case 2 :
                            Axis2PosTextBox.Text = m_ActualPosition.get_Value(2).ToString("0.000");
                            break;
                        case 3 :
                            Axis3PosTextBox.Text = m_ActualPosition.get_Value(3).ToString("0.000");
                            break;
                    }
                    // Only changed axes are copied to the user display, and only while the
                    // joystick is enabled.
                    if (m_JoystickEnabled)
                    {
                        // update the user display as well if joystick is enabled
                        Controller.UserDisplay.Position.set_Value(sCount, ActualPosition.get_Value(sCount));
                    }
                }
            }
            // Setting a probe offset control's Value raises ValueChanged, so OnProbeOffsetNChanged
            // assigns m_ProbeOffset, already updated here, back to Controller.Probe.Offset.
            probeOffset = Controller.Probe.Offset;
            for (sCount = 0; sCount < m_nNumAxes; sCount++)
            {
                if (m_ProbeOffset.get_Value(sCount) != probeOffset.get_Value(sCount))
                {
                    m_ProbeOffset.set_Value(sCount, probeOffset.get_Value(sCount));
                    switch (sCount)
                    {
                        case 0:
                            // The offset controls take values from -1000 to 1000 with four decimal
                            // places.
                            Axis0ProbeOffsetNumericUpDown.Value = (decimal)m_ProbeOffset.get_Value(0);
                            break;
                        case 1:
                            Axis1ProbeOffsetNumericUpDown.Value = (decimal)m_ProbeOffset.get_Value(1);
                            break;
                        case 2:
                            Axis2ProbeOffsetNumericUpDown.Value = (decimal)m_ProbeOffset.get_Value(2);
                            break;
                        case 3:
                            Axis3ProbeOffsetNumericUpDown.Value = (decimal)m_ProbeOffset.get_Value(3);
                            break;
                    }
                }
            }
            // Joystick axes are looped up to m_nNumJoyAxes; the switch maps indices 0 to 5 onto
            // their check boxes.
            for (sCount = 0; sCount < m_nNumJoyAxes;sCount++)
            {
                if (m_bJoyAxisLocked[sCount] != Controller.Joystick.get_JoyAxisArray(sCount).Locked)
                {
                    m_bJoyAxisLocked[sCount] = Controller.Joystick.get_JoyAxisArray(sCount).Locked;
                    switch (sCount)
                    {
                        case 0:
                            JoystickAxis0LockedCheckBox.Checked = m_bJoyAxisLocked[0];
                            break;
                        case 1:
                            JoystickAxis1LockedCheckBox.Checked = m_bJoyAxisLocked[1];
                            break;
                        case 2:
                            JoystickAxis2LockedCheckBox.Checked = m_bJoyAxisLocked[2];
                            break;
                        case 3:
                            JoystickAxis3LockedCheckBox.Checked = m_bJoyAxisLocked[3];
                            break;
                        case 4:
                            JoystickAxis4LockedCheckBox.Checked = m_bJoyAxisLocked[4];
                            break;
                        case 5:
                            JoystickAxis5LockedCheckBox.Checked = m_bJoyAxisLocked[5];
                            break;
                    }
                }
            }
            // Setting an axis box raises OnAxisNEnabledChange, which writes the value just cached
            // back to the axis.
            for (sCount = 0; sCount < m_nNumAxes; sCount++)
            {
                if (m_bAxisEnabled[sCount] != Controller .get_AxisArray(sCount).Enable)
                {
                    m_bAxisEnabled[sCount] = Controller.get_AxisArray(sCount).Enable;
                    switch (sCount)
                    {
                        case 0:
                            Axis0EnabledCheckBox.Checked = m_bAxisEnabled[0];
                            break;
                        case 1:
                            Axis1EnabledCheckBox.Checked = m_bAxisEnabled[1];
                            break;
                        case 2:
                            Axis2EnabledCheckBox.Checked = m_bAxisEnabled[2];
                            break;
                        case 3:
                            Axis3EnabledCheckBox.Checked = m_bAxisEnabled[3];
                            break;
                    }
                }
            }
            // PowerStatus starts as the cached value, so if PowerStatusQueue leaves the ref
            // argument unchanged the comparison below sees no change and the box is left alone.
            PowerStatus = m_PowerStatus;
            Controller.PowerStatusQueue(ref PowerStatus);
            if (PowerStatus != m_PowerStatus)
            {
                m_PowerStatus = PowerStatus;
                // All four fault or off states show red; any other value shows "Machine On" in
                // green.
                switch(m_PowerStatus)
                {
                    case ControllerPowerStatusTypes.cttPwrStEmergencyStop :
                        PowerTextBox.Text = "Emergency Stop" ;
                        PowerTextBox.BackColor = Color.Red ;
                        break;
                    case ControllerPowerStatusTypes.cttPwrStMachineFaulted :
                        PowerTextBox.Text = "Machine Fault";
                        PowerTextBox.BackColor = Color.Red;
                        break;
                    case ControllerPowerStatusTypes.cttPwrStMachineOff :
                        PowerTextBox.Text = "Machine Off";
                        PowerTextBox.BackColor = Color.Red;
                        break;
                    case ControllerPowerStatusTypes.cttPwrStSupplyOff:
                        PowerTextBox.Text = "Supply Off";
                        PowerTextBox.BackColor = Color.Red;
                        break;
                    default :
                        PowerTextBox.Text = "Machine On";
                        PowerTextBox.BackColor = Color.SpringGreen;
                        break;
                }
            }
            // A second check against the current PowerStatus property updates the box even when
            // the queue reported nothing.
            if (m_PowerStatus != Controller.PowerStatus)
            {
                m_PowerStatus = Controller.PowerStatus;
                switch (m_PowerStatus)
                {
                    case ControllerPowerStatusTypes.cttPwrStEmergencyStop:
                        PowerTextBox.Text = "Emergency Stop";
                        PowerTextBox.BackColor = Color.Red;
                        break;
                    case ControllerPowerStatusTypes.cttPwrStMachineFaulted:
                        PowerTextBox.Text = "Machine Fault";
                        PowerTextBox.BackColor = Color.Red;
                        break;
                    case ControllerPowerStatusTypes.cttPwrStMachineOff:
                        PowerTextBox.Text = "Machine Off";
                        PowerTextBox.BackColor = Color.Red;
                        break;
                    case ControllerPowerStatusTypes.cttPwrStSupplyOff:
                        PowerTextBox.Text = "Supply Off";
                        PowerTextBox.BackColor = Color.Red;
                        break;
                    default:
                        PowerTextBox.Text = "Machine On";
                        PowerTextBox.BackColor = Color.SpringGreen;
                        break;
                }
            }
			// Every non-None probe item is logged below, but only a trigger updates the stored
			// probe point and vector.
			ProbeItem = Controller.Probe.QueueItem;
            if(ProbeItem.EventType != ProbeEventTypes.ettProbeEventNone)
            {
                if (ProbeItem.EventType == ProbeEventTypes.ettProbeEventTrigger)
                {
                    // The Point is cast to ClassPoint so it can be read per axis through get_Value
                    // for the Probe boxes.
                    m_ProbePosition = (ClassPoint)ProbeItem.Point;
                    m_LastProbeX = ProbeItem.Point.x;
                    m_LastProbeY = ProbeItem.Point.y;
                    m_LastProbeZ = ProbeItem.Point.z;
                    m_LastProbeI = ProbeItem.Vector.x;
                    m_LastProbeJ = ProbeItem.Vector.y;
                    m_LastProbeK = ProbeItem.Vector.z;
                    m_bProbeVectorEnabled = true;
                    // While moves are in use the button stays disabled; UpdateMotionUI enables it
                    // later because m_bProbeVectorEnabled is now set.
                    if (m_InUseHandles == 0)
                    {
                        ProbeVectorButton.Enabled = true;
                    }
                    for (sCount = 0; sCount < m_nNumAxes; sCount++)
                    {
                        switch (sCount)
                        {
                            case 0:
                                Axis0ProbeTextBox.Text = m_ProbePosition.get_Value(0).ToString("0.000");
                                break;
                            case 1:
                                Axis1ProbeTextBox.Text = m_ProbePosition.get_Value(1).ToString("0.000");
                                break;
                            case 2:
                                Axis2ProbeTextBox.Text = m_ProbePosition.get_Value(2).ToString("0.000");
                                break;
                            case 3:
                                Axis3ProbeTextBox.Text = m_ProbePosition.get_Value(3).ToString("0.000");
                                break;
                        }
                    }
                }
                AddStatusText("Probe Item Received Type " + ProbeItem.EventType.ToString()
                    + " Handle " + ProbeItem.Handle.ToString()
                    + " xyz " + ProbeItem.Point.x.ToString() + "," + ProbeItem.Point.y.ToString() + "," + ProbeItem.Point.z.ToString()
                    + " Vector xyz " + ProbeItem.Vector.x.ToString() + "," + ProbeItem.Vector.y.ToString() + "," + ProbeItem.Vector.z.ToString()

                    );
            }
            JoystickItem = Controller.Joystick.QueueItem;
            if (JoystickItem.EventType != JoystickEventTypes.ettJoyEventNone)
            {
                AddStatusText("Joystick Item Received Type " + JoystickItem.EventType + " Value " + JoystickItem.Value.ToString() );
            }
            // Any error item is logged with its type, code, axis, handle and text, and then the
            // controller is reset.
            ErrorItem = Controller.ErrorQueueItem;
            if (ErrorItem.ErrType != ControllerErrorTypes.cetErrTyepNone )
            {
                AddStatusText("Error Item Received Type " + ErrorItem.ErrType.ToString()
                    + " Code " + ErrorItem.ErrCode 
                    + " Axis " + ErrorItem.AxisIndex.ToString()
                    + " Handle " + ErrorItem.Handle.ToString()
                    + " : "+ ErrorItem.ErrStr
                    );
                Controller.Reset();
                
            }
            // Both complete and failure items clear the finished handle's bits, which may
            // re-enable the motion buttons; a failure also resets the controller.
            MotionItem = Controller.Motion.QueueItem;
            if (MotionItem.EventType != MotionEventTypes.emtMotionNone)
            {
                if (MotionItem.EventType == MotionEventTypes.emtMotionComplete)
                {
                    ClearInuseHandles(MotionItem.Handle);
                    AddStatusText("Motion Complete Event Handle " + MotionItem.Handle.ToString());
                }
                if (MotionItem.EventType == MotionEventTypes.emtMotionFailure)
                {
                    ClearInuseHandles(MotionItem.Handle);
                    AddStatusText("Motion Failure Event Handle " + MotionItem.Handle.ToString());
                    Controller.Reset();
                    
                }
            }
            // The probe head queue is read only while the cached installed flag is true.
            if (m_bProbeHeadControllerInstalled)
            {
                PhcItem = Controller.ProbeHeadController.QueueItem;
                if (PhcItem.EventType != ProbeHeadControllerEventTypes.phcetNone)
                {
                    AddStatusText("Probe Head Controller Item Received Type " + PhcItem.EventType.ToString() + " MoveType "
                        + PhcItem.MoveType.ToString() + "  Error " + PhcItem .ErrorItem.ErrCode.ToString()+ " : "+ PhcItem.ErrorItem.ErrStr);
                }
            }
        }

        private void OnExit(object sender, System.EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Starts a full datum with m_DatumHandle in pmtIgnoreCPropagate probe mode. On an error it
        /// logs and resets the controller; on success it marks the handle in use until a motion
        /// item clears it.
        /// </summary>
        private void OnDatum(object sender, System.EventArgs e)
        {
            ControllerErrorCodes Result;
            Result = Controller.Motion.Datum(m_DatumHandle, ProbeModeTypes.pmtIgnoreCPropagate, true);
            if (Result != ControllerErrorCodes.cerNone)
            {
                AddStatusText("Error Datuming : " + Result.ToString());
                Controller.Reset();
            }
            else
            {
                AddInuseHandles(m_DatumHandle);
            }
        }

        /// <summary>
        /// ORs a handle into the in-use mask, e.g. 0b0010 | 0b0100 gives 0b0110, then refreshes the
        /// buttons.
        /// </summary>
        private void AddInuseHandles(short sHandle)
        {
            m_InUseHandles |= sHandle;
            UpdateMotionUI();
        }
        /// <summary>
        /// Clears only this handle's bits, e.g. 0b0110 &amp; ~0b0100 leaves 0b0010, so other
        /// running moves still block the buttons.
        /// </summary>
        private void ClearInuseHandles(short sHandle)
        {
            m_InUseHandles &= (short)~sHandle ;
            UpdateMotionUI();
        }
        /// <summary>
        /// Derives every motion button state from m_InUseHandles: any set bit disables all of them.
        /// With no moves in use, all are enabled except Probe Vector, which also needs a recorded
        /// probe trigger.
        /// </summary>
        private void UpdateMotionUI()
        {
            if (m_InUseHandles != 0)
            {
                DatumButton.Enabled = false;
                LinearButton.Enabled = false;
                CircularButton.Enabled = false;
                SphericalButton.Enabled = false;
                ProbeVectorButton.Enabled = false;
                AxisDatumButton.Enabled = false;
                AxisMoveButton.Enabled = false;
            }
            else
            {
                DatumButton.Enabled = true;
                LinearButton.Enabled = true;
                CircularButton.Enabled = true;
                SphericalButton.Enabled = true;
                AxisDatumButton.Enabled = true;
                AxisMoveButton.Enabled = true;
                if (m_bProbeVectorEnabled)
                {
                    ProbeVectorButton.Enabled = true;
                }
                else
                {
                    ProbeVectorButton.Enabled = false;
                }
            }
        }

        /// <summary>
        /// The cache is written before Controller, so the next tick sees no difference and leaves
        /// the box alone.
        /// </summary>
        private void OnEnableAxes(object sender, System.EventArgs e)
        {
            m_bAxesEnabled = EnableAxesCheckBox.Checked;
            Controller.EnableAxes = EnableAxesCheckBox.Checked;
        }
        private void OnJoystickEnable(object sender, System.EventArgs e)
        {
            m_JoystickEnabled = JoystickEnableCheckBox.Checked;
            Controller.Joystick.Enable = JoystickEnableCheckBox.Checked;
        }
        private void OnProbeEnable(object sender, System.EventArgs e)
        {
            m_bProbeEnabled = ProbeEnableCheckBox.Checked;
            Controller.Probe.Enable = ProbeEnableCheckBox.Checked;
        }

        private void OnStatusButton(object sender, System.EventArgs e)
        {
            // Opens the controller's own status panel.
            Controller.ShowPanel();
        }
        /// <summary>
        /// Each call adds the text plus CRLF to m_StatusText and replaces the whole box text with
        /// it.
        /// </summary>
        private void AddStatusText(string Text)
        {
            m_StatusText = m_StatusText + Text + "\r\n";
            StatusTextBox.Text = m_StatusText;
        }
        /// <summary>
        /// Resets the controller and clears all in-use handles even when Reset reports an error, so
        /// the motion buttons are re-enabled either way.
        /// </summary>
        private void OnResetButton(object sender, System.EventArgs e)
        {
            ControllerErrorCodes Result;
            Result = Controller.Reset();
            if (Result != ControllerErrorCodes.cerNone)
            {
                AddStatusText("Error Resetting : " + Result.ToString());
            }
            m_InUseHandles = 0;
            UpdateMotionUI();
        }

        /// <summary>
        /// Each offset handler changes one component of the cached point, then assigns the whole
        /// point, so the other axes keep their cached values.
        /// </summary>
        private void OnProbeOffset0Changed(object sender, System.EventArgs e)
        {
            m_ProbeOffset.set_Value(0, (double)Axis0ProbeOffsetNumericUpDown.Value) ;
            Controller.Probe.Offset = m_ProbeOffset;
        }
        private void OnProbeOffset1Changed(object sender, System.EventArgs e)
        {
            m_ProbeOffset.set_Value(1, (double)Axis1ProbeOffsetNumericUpDown.Value);
            Controller.Probe.Offset = m_ProbeOffset;
        }
        private void OnProbeOffset2Changed(object sender, System.EventArgs e)
        {
            m_ProbeOffset.set_Value(2, (double)Axis2ProbeOffsetNumericUpDown.Value);
            Controller.Probe.Offset = m_ProbeOffset;
        }
        private void OnProbeOffset3Changed(object sender, System.EventArgs e)
        {
            m_ProbeOffset.set_Value(3, (double)Axis3ProbeOffsetNumericUpDown.Value);
            Controller.Probe.Offset = m_ProbeOffset;
        }

        /// <summary>
        /// Runs when MainTimerTick sets Checked; it stores the value and writes it to axis 0, which
        /// matches the value the tick just read.
        /// </summary>
        private void OnAxis0EnabledChange(object sender, System.EventArgs e)
        {
            m_bAxisEnabled[0] = Axis0EnabledCheckBox.Checked;
            Controller.get_AxisArray(0).Enable = m_bAxisEnabled[0];
        }

        private void OnAxis1EnabledChange(object sender, System.EventArgs e)
        {
            m_bAxisEnabled[1] = Axis1EnabledCheckBox.Checked;
            Controller.get_AxisArray(1).Enable = m_bAxisEnabled[1];
        }
        private void OnAxis2EnabledChange(object sender, System.EventArgs e)
        {
            m_bAxisEnabled[2] = Axis2EnabledCheckBox.Checked;
            Controller.get_AxisArray(2).Enable = m_bAxisEnabled[2];
        }
        private void OnAxis3EnabledChange(object sender, System.EventArgs e)
        {
            m_bAxisEnabled[3] = Axis3EnabledCheckBox.Checked;
            Controller.get_AxisArray(3).Enable = m_bAxisEnabled[3];
        }



        /// <summary>
        /// Runs when the box is toggled or when MainTimerTick sets it; the lock state is cached
        /// first and then written to joystick axis 0.
        /// </summary>
        private void OnJoystickAxis0Changed(object sender, System.EventArgs e)
        {
            m_bJoyAxisLocked[0] = JoystickAxis0LockedCheckBox.Checked;
            Controller.Joystick.get_JoyAxisArray(0).Locked = m_bJoyAxisLocked[0];
        }
        private void OnJoystickAxis1Changed(object sender, System.EventArgs e)
        {
            m_bJoyAxisLocked[1] = JoystickAxis1LockedCheckBox.Checked;
            Controller.Joystick.get_JoyAxisArray(1).Locked = m_bJoyAxisLocked[1];
        }
        private void OnJoystickAxis2Changed(object sender, System.EventArgs e)
        {
            m_bJoyAxisLocked[2] = JoystickAxis2LockedCheckBox.Checked;
            Controller.Joystick.get_JoyAxisArray(2).Locked = m_bJoyAxisLocked[2];
        }
        private void OnJoystickAxis3Changed(object sender, System.EventArgs e)
        {
            m_bJoyAxisLocked[3] = JoystickAxis3LockedCheckBox.Checked;
            Controller.Joystick.get_JoyAxisArray(3).Locked = m_bJoyAxisLocked[3];
        }
        private void OnJoystickAxis4Changed(object sender, System.EventArgs e)
        {
            m_bJoyAxisLocked[4] = JoystickAxis4LockedCheckBox.Checked;
            Controller.Joystick.get_JoyAxisArray(4).Locked = m_bJoyAxisLocked[4];
        }
        private void OnJoystickAxis5Changed(object sender, System.EventArgs e)
        {
            m_bJoyAxisLocked[5] = JoystickAxis5LockedCheckBox.Checked;
            Controller.Joystick.get_JoyAxisArray(5).Locked = m_bJoyAxisLocked[5];
        }

        /// <summary>
        /// NumericUpDown gives a decimal, which is cast to double for the controller.
        /// </summary>
        private void OnSpeedChanged(object sender, System.EventArgs e)
        {
            m_dSpeed = (double)SpeedNumericUpDown.Value;
            Controller.Motion.Speed = m_dSpeed;
        }
        private void OnAccelerationChanged(object sender, System.EventArgs e)
        {
            m_Acceleration = (double) AccelerationNumericUpDown.Value ;
            Controller.Motion.Acceleration = m_Acceleration;
        }
        private void OnBlendParameterChanged(object sender, System.EventArgs e)
        {
            Controller.Motion.BlendParameter = (double)BlendParameterNumericUpDown.Value;
        }
        /// <summary>
        /// Maps the combo index onto a blend mode in the order Linear, Delay, Tangent, Nurb.
        /// </summary>
        private void OnBlendTypeChanged(object sender, System.EventArgs e)
        {
            // An index outside 0 to 3, such as -1 with no selection, leaves this default of
            // Linear.
            BlendModeTypes Result = BlendModeTypes.bmtBlendLinear;
            switch (BlendTypeComboBox.SelectedIndex)
            {
                case 0 :
                    Result = BlendModeTypes.bmtBlendLinear;
                    break;
                case 1 :
                    Result = BlendModeTypes.bmtBlendDelay;
                    break;
                case 2 :
                    Result = BlendModeTypes.bmtBlendTangent;
                    break;
                case 3 :
                    Result = BlendModeTypes.bmtBlendNurb;
                    break;

            }
            Controller.Motion.BlendMode = Result;
        }
        /// <summary>
        /// The probe parameter handlers pass each value straight to Controller.Probe without
        /// caching it.
        /// </summary>
        private void OnSpeedSearchChanged(object sender, System.EventArgs e)
        {
            Controller.Probe.SpeedSearch = (double)SpeedSearchNumericUpDown.Value;
        }
        private void OnSpeedbackoffChanged(object sender, System.EventArgs e)
        {
            Controller.Probe.SpeedBackoff = (double)SpeedBackoffNumericUpDown.Value;
        }
        private void OnAccelerationSearchChanged(object sender, System.EventArgs e)
        {
            Controller.Probe.AccelerationSearch = (double)AccelerationSearchNumericUpDown.Value;
        }
        private void OnDistanceApproachChanged(object sender, System.EventArgs e)
        {
            Controller.Probe.DistanceApproach = (double)DistanceApproachNumericUpDown.Value;
        }
        private void OnDsitanceSearchChanged(object sender, System.EventArgs e)
        {
            Controller.Probe.DistanceSearch = (double)DistanceSearchNumericUpDown.Value;
        }

        private void OnDistanceBackoffChanged(object sender, System.EventArgs e)
        {
            Controller.Probe.DistanceBackoff = (double)DistanceBackoffNumericUpDown.Value;
        }

        /// <summary>
        /// Starts one straight move to the cached target with the chosen probe mode. An error is
        /// only logged here, without the reset that OnDatum does.
        /// </summary>
        private void OnLinear(object sender, System.EventArgs e)
        {
            ControllerErrorCodes Result;
            Result = Controller.Motion.Linear(m_xyzHandle, m_ProbeMode, m_Target_x, m_Target_y, m_Target_z, true);
            if (Result != ControllerErrorCodes .cerNone)
            {
                AddStatusText("Error on Linear Move : " + Result.ToString());
            }
            else
            {
                AddInuseHandles(m_xyzHandle);
            }
        }

        /// <summary>
        /// Maps the combo index onto a probe mode; an index outside 0 to 6 keeps the previous mode.
        /// </summary>
        private void OnProbeModeChanged(object sender, System.EventArgs e)
        {
            switch (ProbeModeComboBox.SelectedIndex)
            {
                case 0 :
                    m_ProbeMode = ProbeModeTypes.pmtIgnoreCPropagate ;
                    break;
                case 1 :
                    m_ProbeMode = ProbeModeTypes.pmtHaltPropagate;
                    break;
                case 2 :
                    m_ProbeMode = ProbeModeTypes.pmtIgnoreHalt;
                    break;
                case 3 :
                    m_ProbeMode = ProbeModeTypes.pmtIgnoreHaltPropagate;
                    break;
                case 4 :
                    m_ProbeMode = ProbeModeTypes.pmtHaltPropagatePrecontact;
                    break;
                case 5 :
                    m_ProbeMode = ProbeModeTypes.pmtHaltPrecontact;
                    break;
                case 6 :
                    m_ProbeMode = ProbeModeTypes.pmtIgnoreHaltPrecontact;
                    break;
            }    
        }

        /// <summary>
        /// The target values change only through these handlers; OnLinear, OnCircular and
        /// OnSpherical read the cached fields, not the controls.
        /// </summary>
        private void OnTargetXChanged(object sender, System.EventArgs e)
        {
            m_Target_x = (double)TargetXNumericUpDown.Value;
        }
        private void OnTargetYChanged(object sender, System.EventArgs e)
        {
            m_Target_y = (double)TargetYNumericUpDown.Value;
        }
        private void OnTargetZChanged(object sender, System.EventArgs e)
        {
            m_Target_z = (double)TargetZNumericUpDown.Value;
        }
        /// <summary>
        /// Queues a full circle as one profile of square corner points in the chosen plane, all
        /// using m_xyzHandle. Each point is offset by the radius along both plane axes, e.g. centre
        /// (0,0,0), radius 10, X_Y gives (10,10), (10,-10), (-10,-10), (-10,10), each about 14.14
        /// from the centre. A linear move to the last point is followed by four arcs about the same
        /// centre, and CloseProfile ends the profile.
        /// </summary>
        private void OnCircular(object sender, System.EventArgs e)
        {
            ClassPoint Centre = new ClassPointClass();
            ClassPoint[] CirclePts;
            ControllerErrorCodes Result = ControllerErrorCodes.cerNone ;
            int sCount, sCount2 ;
            double CentreX, CentreY, CentreZ ;
                       
            CirclePts = new ClassPoint[4];

            for (sCount = 0; sCount < 4; sCount++)
            {
                CirclePts[sCount] = new ClassPointClass();
            }
          
            CentreX = m_Target_x ;
            CentreY = m_Target_y ;
            CentreZ = m_Target_z ;

            Centre.x = CentreX;
            Centre.y = CentreY;
            Centre.z = CentreZ;
            // Only the two plane axes are offset; the third keeps the centre value, e.g. X_Z keeps
            // y at Centre.y.
            switch (m_CircleAxes)
            {
                case CircleAxesTypes.cctAxes_X_Y:
                    CirclePts[0].x = Centre.x + m_dRadius;
                    CirclePts[0].y = Centre.y + m_dRadius;
                    CirclePts[0].z = Centre.z;
                    CirclePts[1].x = Centre.x + m_dRadius;
                    CirclePts[1].y = Centre.y - m_dRadius;
                    CirclePts[1].z = Centre.z;
                    CirclePts[2].x = Centre.x - m_dRadius;
                    CirclePts[2].y = Centre.y - m_dRadius;
                    CirclePts[2].z = Centre.z;
                    CirclePts[3].x = Centre.x - m_dRadius;
                    CirclePts[3].y = Centre.y + m_dRadius;
                    CirclePts[3].z = Centre.z;
                    break;
                case CircleAxesTypes.cctAxes_X_Z:
                    CirclePts[0].x = Centre.x + m_dRadius;
                    CirclePts[0].y = Centre.y;
                    CirclePts[0].z = Centre.z + m_dRadius;
                    CirclePts[1].x = Centre.x + m_dRadius;
                    CirclePts[1].y = Centre.y;
                    CirclePts[1].z = Centre.z - m_dRadius;
                    CirclePts[2].x = Centre.x - m_dRadius;
                    CirclePts[2].y = Centre.y;
                    CirclePts[2].z = Centre.z - m_dRadius;
                    CirclePts[3].x = Centre.x - m_dRadius;
                    CirclePts[3].y = Centre.y;
                    CirclePts[3].z = Centre.z + m_dRadius;
                    break;
                case CircleAxesTypes.cctAxes_Y_Z :
                    CirclePts[0].x = Centre.x;
                    CirclePts[0].y = Centre.y + m_dRadius;
                    CirclePts[0].z = Centre.z + m_dRadius;
                    CirclePts[1].x = Centre.x;
                    CirclePts[1].y = Centre.y + m_dRadius;
                    CirclePts[1].z = Centre.z - m_dRadius;
                    CirclePts[2].x = Centre.x;
                    CirclePts[2].y = Centre.y - m_dRadius;
                    CirclePts[2].z = Centre.z - m_dRadius;
                    CirclePts[3].x = Centre.x;
                    CirclePts[3].y = Centre.y - m_dRadius;
                    CirclePts[3].z = Centre.z + m_dRadius;
                    break;
            }
            // The straight move to the last corner comes first, so the first arc starts on the
            // circle and the four arcs end back at that corner.
            Result = Controller.Motion.Linear(m_xyzHandle, m_ProbeMode, CirclePts[3].x, CirclePts[3].y, CirclePts[3].z, true);
            if (Result != ControllerErrorCodes.cerNone)
            {
                AddStatusText("Error on Circular Move Initial Move : " + Result.ToString());
            }
            else
            {
                AddInuseHandles(m_xyzHandle);
            }
            sCount2 = 0;
            // A failing arc is logged and the loop still queues the remaining arcs; a repeated OR
            // of the same handle leaves the mask unchanged.
            for (sCount = 0; sCount < 4; sCount++)
            {
                Result = Controller.Motion.Circular(m_xyzHandle, m_ProbeMode, m_CircleAxes, m_CircleMode, CirclePts[sCount].x, CirclePts[sCount].y, CirclePts[sCount].z, Centre.x, Centre.y, Centre.z, true);
                if (Result != ControllerErrorCodes.cerNone)
                {
                    AddStatusText("Error on Circular Move : " + Result.ToString());
                }
                else
                {
                    AddInuseHandles(m_xyzHandle);
                }

                sCount2++;
            }
            // CloseProfile runs even if some segments failed, and its own error is only logged.
            Result = Controller.Motion.CloseProfile();
            if (Result != ControllerErrorCodes.cerNone)
            {
                AddStatusText("Error on Circular Move CloseProfile : " + Result.ToString());
            }
        }

        /// <summary>
        /// Index 0 to 2 selects the XY, XZ or YZ plane; any other index keeps the previous plane.
        /// </summary>
        private void OnCircleAxisChanged(object sender, System.EventArgs e)
        {
            switch (CircleAxisComboBox.SelectedIndex)
            {
                case 0:
                    m_CircleAxes = CircleAxesTypes.cctAxes_X_Y;
                    break;
                case 1:
                    m_CircleAxes = CircleAxesTypes.cctAxes_X_Z;
                    break;
                case 2:
                    m_CircleAxes = CircleAxesTypes.cctAxes_Y_Z;
                    break;
            }
        }
        /// <summary>
        /// Index 0 to 3 selects CCW centre, CCW through, CW centre or CW through; the mode is used
        /// by both circular and spherical moves.
        /// </summary>
        private void OnCircleModeChanged(object sender, System.EventArgs e)
        {
            switch (CircleModeComboBox.SelectedIndex)
            {
                case 0:
                    m_CircleMode = CircleModeTypes.cmtCCWCentre;
                    break;
                case 1:
                    m_CircleMode = CircleModeTypes.cmtCCWThrough;
                    break;
                case 2:
                    m_CircleMode = CircleModeTypes.cmtCWCentre;
                    break;
                case 3:
                    m_CircleMode = CircleModeTypes.cmtCWThrough;
                    break;
            }
        }

        private void OnRaduisChanged(object sender, System.EventArgs e)
        {
            m_dRadius = (double)RadiusNumericUpDown.Value;
        }


        /// <summary>
        /// Builds the eight corners of a cube, each at ±radius from the centre along every axis; 0
        /// to 3 lie on the top face (z + r) and 4 to 7 on the bottom face. A linear move reaches
        /// corner 0, then seven spherical moves about the centre visit the other corners once each
        /// in nPathOrder order, and CloseProfile ends the profile.
        /// </summary>
        private void OnSpherical(object sender, System.EventArgs e)
        {
            ClassPoint Centre = new ClassPointClass();
            ClassPoint[] CirclePts;
            ControllerErrorCodes Result = ControllerErrorCodes.cerNone ;
            int sCount, sCount2;
            double CentreX, CentreY, CentreZ ;
            // Entry 0 is the start corner reached by the linear move; the loop starts at 1, e.g.
            // with radius 5 around the origin it goes from (5,5,5) to corner 2 at (-5,-5,5), then
            // corner 5 at (5,-5,-5).
            int[] nPathOrder = {0, 2, 5, 7, 3, 6, 1, 4};
            
            CirclePts = new ClassPoint[8];
            for (sCount = 0; sCount < 8; sCount++)
            {
                CirclePts[sCount] = new ClassPointClass();
            }
            
            CentreX = m_Target_x ;
            CentreY = m_Target_y ;
            CentreZ = m_Target_z ;
           
            Centre.x = CentreX;
            Centre.y = CentreY;
            Centre.z = CentreZ;
            
            CirclePts[0].x = Centre.x + m_dRadius;
            CirclePts[0].y = Centre.y + m_dRadius;
            CirclePts[0].z = Centre.z + m_dRadius;
            CirclePts[1].x = Centre.x + m_dRadius;
            CirclePts[1].y = Centre.y - m_dRadius;
            CirclePts[1].z = Centre.z + m_dRadius;
            CirclePts[2].x = Centre.x - m_dRadius;
            CirclePts[2].y = Centre.y - m_dRadius;
            CirclePts[2].z = Centre.z + m_dRadius;
            CirclePts[3].x = Centre.x - m_dRadius;
            CirclePts[3].y = Centre.y + m_dRadius;
            CirclePts[3].z = Centre.z + m_dRadius;

            CirclePts[4].x = Centre.x + m_dRadius;
            CirclePts[4].y = Centre.y + m_dRadius;
            CirclePts[4].z = Centre.z - m_dRadius;
            CirclePts[5].x = Centre.x + m_dRadius;
            CirclePts[5].y = Centre.y - m_dRadius;
            CirclePts[5].z = Centre.z - m_dRadius;
            CirclePts[6].x = Centre.x - m_dRadius;
            CirclePts[6].y = Centre.y - m_dRadius;
            CirclePts[6].z = Centre.z - m_dRadius;
            CirclePts[7].x = Centre.x - m_dRadius;
            CirclePts[7].y = Centre.y + m_dRadius;
            CirclePts[7].z = Centre.z - m_dRadius;

            Result = Controller.Motion.Linear(m_xyzHandle, m_ProbeMode, CirclePts[0].x, CirclePts[0].y, CirclePts[0].z, true);
            if (Result != ControllerErrorCodes.cerNone)
            {
                AddStatusText("Error on Spherical Move Initial Move : " + Result.ToString());
            }
            else
            {
                AddInuseHandles(m_xyzHandle);
            }
            // As in OnCircular, a failing segment is logged and the remaining segments are still
            // queued.
            for (sCount = 1; sCount < 8; sCount++)
            {
                Result = Controller.Motion.Spherical(m_xyzHandle, m_ProbeMode, m_CircleMode, CirclePts[nPathOrder[sCount]].x, CirclePts[nPathOrder[sCount]].y, CirclePts[nPathOrder[sCount]].z, Centre.x, Centre.y, Centre.z, true);
                if (Result != ControllerErrorCodes.cerNone)
                {
                    AddStatusText("Error on Spherical Move : " + Result.ToString());
                }
                else
                {
                    AddInuseHandles(m_xyzHandle);
                }
            }
            Result = Controller.Motion.CloseProfile();
            if (Result != ControllerErrorCodes.cerNone)
            {
                AddStatusText("Error on Spherical Move CloseProfile : " + Result.ToString());
            }

        }

        /// <summary>
        /// Moves along the stored probe point and vector of the last trigger; the button is enabled
        /// only after one has been recorded.
        /// </summary>
        private void OnProbeVector(object sender, System.EventArgs e)
        {
            ControllerErrorCodes Result;

            Result = Controller.Motion.ProbeVector(m_xyzHandle, m_LastProbeX, m_LastProbeY, m_LastProbeZ, m_LastProbeI, m_LastProbeJ, m_LastProbeK, true);
            if (Result != ControllerErrorCodes.cerNone)
            {
                AddStatusText("Error on Probe vector Move : " + Result.ToString());
            }
            else
            {
                AddInuseHandles(m_xyzHandle);
            }
        }

        /// <summary>
        /// Asks the probe head to rotate to the selected angles; no handle is tracked for this
        /// move. On an error, the controller's actual angles are read back and the combos are
        /// reselected by index = (angle - min) / inc, truncated.
        /// </summary>
        private void OnRotateAB(object sender, System.EventArgs e)
        {
            ProbeHeadControllerErrorCodes Result;
            Result = Controller.ProbeHeadController.RotateAB(m_AAngle, m_BAngle);
            if (Result != ProbeHeadControllerErrorCodes .cerNone)
            {
                AddStatusText("Error on RotateAB Move : " + Result.ToString() );
                m_AAngle = Controller.ProbeHeadController.AAngle;
                // Setting SelectedIndex raises OnAChanged, which recomputes m_AAngle from the
                // index and snaps it to the grid, e.g. min 0, inc 15, actual 37 gives index 2 and
                // an angle of 30.
                AComboBox.SelectedIndex = (int)((m_AAngle-m_AMin) / m_AInc);
                m_BAngle = Controller.ProbeHeadController.BAngle;
                BComboBox.SelectedIndex = (int)((m_BAngle - m_BMin) / m_BInc);
            }
        }
        private void OnPhcReset(object sender, System.EventArgs e)
        {
            Controller.ProbeHeadController.Reset();
        }

        /// <summary>
        /// Angle from index, e.g. min -90, inc 15, index 4 gives -30.
        /// </summary>
        private void OnAChanged(object sender, System.EventArgs e)
        {
            m_AAngle =  m_AMin + (AComboBox.SelectedIndex * m_AInc);
        }
        private void OnBChanged(object sender, System.EventArgs e)
        {
            m_BAngle = m_BMin + (BComboBox.SelectedIndex * m_BInc);
        }

        /// <summary>
        /// The controller event callbacks below write to the log only while Show Events is ticked;
        /// the queues are handled in MainTimerTick whatever this setting is.
        /// </summary>
        private void OnUpdatePosition(ClassPoint point)
        {
            if (m_bShowEvents)
            {
                AddStatusText("OnUpdatePosition Called x:" + point.x.ToString()
                    + " y:" + point.y.ToString()
                    + " z:" + point.z.ToString());
            }
        }
        private void OnErrorEvent(ClassErrorItem Item)
        {
            if (m_bShowEvents)
            {
                AddStatusText("OnErrorEvent Called Type:" + Item.ErrType.ToString()
                    + " Code:" + Item.ErrCode
                    + " desc:" + Item.ErrStr
                    );
            }
        }
        private void OnIOEvent(ClassIOItem Item)
        {
            if (m_bShowEvents)
            {
                AddStatusText("OnIOEvent Called Num:" + Item.InputNum.ToString()
                + " State:" + Item.InputState.ToString());
            }

        }

        private void OnJoystickEvent(ClassJoystickItem Item)
        {
            if (m_bShowEvents)
            {
                AddStatusText("OnJoystickEvent Called Type:" + Item.EventType.ToString()
                + " Value:" + Item.Value.ToString());
            }

        }
        private void OnMotionEvent(ClassMotionItem Item)
        {
            if (m_bShowEvents)
            {
                AddStatusText("OnMotionEvent Called Type:" + Item.EventType.ToString()
                + " Handle:" + Item.Handle.ToString());
            }
        }
        private void OnProbeEvent(ClassProbeItem Item)
        {
            if (m_bShowEvents)
            {
                AddStatusText("OnProbeEvent Called Type:" + Item.EventType.ToString()
                + " Handle:" + Item.Handle.ToString());
            }

        }
        private void OnProbeHeadControllerEvent(ClassProbeHeadControllerItem Item)
        {
            if (m_bShowEvents)
            {
                AddStatusText("OnProbeHeadControllerEvent Called Type:" + Item.EventType.ToString()
                + " MoveType:" + Item.MoveType.ToString());
            }

        }
        private void OnResetEvent()
        {
            if (m_bShowEvents)
            {
                AddStatusText("OnResetEvent Called ");
            }

        }

        private void OnShowEventsChanged(object sender, System.EventArgs e)
        {
            m_bShowEvents = ShowEventsCheckBox.Checked;
        }

        private void OnAxisChanged(object sender, System.EventArgs e)
        {
            m_AxisSelected = AxisComboBox.SelectedIndex;
        }

        /// <summary>
        /// Datums only the selected axis and uses 1 &lt;&lt; axis as its handle, e.g. axis 2 gives
        /// 4, so its bit in m_InUseHandles is separate from other axes.
        /// </summary>
        private void OnAxisDatum(object sender, System.EventArgs e)
        {
            ControllerErrorCodes Result;
            Result = Controller.get_AxisArray((short)m_AxisSelected).MoveDatum((short)(1 << m_AxisSelected), ProbeModeTypes.pmtIgnoreCPropagate, true);
            if (Result != ControllerErrorCodes.cerNone)
            {
                AddStatusText("Error on Axis Dataum Axis :" + m_AxisSelected.ToString() + " Error : " + Result.ToString());
            }
            else
            {
                AddInuseHandles((short)(1 << m_AxisSelected));
            }
        }

        /// <summary>
        /// Moves the selected axis to the value read directly from AxisTragetNumericUpDown, unlike
        /// the xyz moves, which use cached targets; the handle is 1 &lt;&lt; axis as in
        /// OnAxisDatum.
        /// </summary>
        private void OnAxisMove(object sender, System.EventArgs e)
        {
            ControllerErrorCodes Result;
            Result = Controller.get_AxisArray((short)(m_AxisSelected)).MoveTarget((short)(1 << m_AxisSelected), m_AxisProbeMode , true, (double)AxisTragetNumericUpDown.Value);
            if (Result != ControllerErrorCodes.cerNone)
            {
                AddStatusText("Error on Axis Move Axis :" + m_AxisSelected.ToString() + " Error : " + Result.ToString());
            }
            else
            {
                AddInuseHandles((short)(1 << m_AxisSelected));
            }
        }

        /// <summary>
        /// Uses the same index-to-mode mapping as OnProbeModeChanged but stores the result for
        /// single-axis moves only.
        /// </summary>
        private void OnAxisProbeModeChanged(object sender, System.EventArgs e)
        {
            switch (AxisProbeModeComboBox.SelectedIndex)
            {
                case 0:
                    m_AxisProbeMode = ProbeModeTypes.pmtIgnoreCPropagate;
                    break;
                case 1:
                    m_AxisProbeMode = ProbeModeTypes.pmtHaltPropagate;
                    break;
                case 2:
                    m_AxisProbeMode = ProbeModeTypes.pmtIgnoreHalt;
                    break;
                case 3:
                    m_AxisProbeMode = ProbeModeTypes.pmtIgnoreHaltPropagate;
                    break;
                case 4:
                    m_AxisProbeMode = ProbeModeTypes.pmtHaltPropagatePrecontact;
                    break;
                case 5:
                    m_AxisProbeMode = ProbeModeTypes.pmtHaltPrecontact;
                    break;
                case 6:
                    m_AxisProbeMode = ProbeModeTypes.pmtIgnoreHaltPrecontact;
                    break;
            } 
        }
     }
}
