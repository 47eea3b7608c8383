/*
 * Sets up and tears down the axis tuning window. The constructor runs in this order: it builds the
 * designer controls, loads the window icon through native helpers, allocates unmanaged per-axis
 * blocks with Module1.@new, and gives the shared fields their starting values. Dispose returns
 * those blocks with Module1.delete. Per-axis data lives in managed arrays or native blocks sized
 * for 16 axis slots, indexed 0 to 15. Some native blocks are always allocated by the constructor
 * and freed without a check. The I/O value buffers start null and are freed only when set.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Resources;

namespace AxisTuner
{
	public unsafe partial class AxisTunerForm : System.Windows.Forms.Form
	{		
		private System.Windows.Forms.Button OKButton;
		private System.Windows.Forms.Timer FormTimer;
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components;

		private int m_MainState;
		private int m_nNumAxes;
		/// <summary>
		/// Together with the channel fields below, this starts at -1 in the constructor, a value
		/// outside the 0 to 15 slots of the per-axis arrays.
		/// </summary>
		private int m_nSelectedAxis;
		private int m_nSelectedAxisChannel;
		private int m_nSelectedAxisAuxChannel;
		/// <summary>
		/// The constructor sets this to 0xffff, ushort.MaxValue with every bit on, not to 0.
		/// </summary>
		private ushort m_usPowerState;
		private int m_NumAxisDigitalInputs;
		/// <summary>
		/// The buffers from here through m_nAuxAxisInputValues start null, and Dispose deletes each
		/// one only when it is non-null.
		/// </summary>
		private int* m_nAxisInputValues;
		private int* m_nDriveEnabled;
		private int* m_nInputValues;
		private int* m_nOutputValues;
		private int* m_nTtlInputValues;
		private int* m_nTtlOutputValues;
		private int* m_nPicsInputValues;
		private int* m_nPicsOutputValues;
		private int* m_nAuxAxisInputValues;
		private Color m_ControlColour;
		private Color m_ControlForeColour;
		private bool m_bMotionInProgress;
		private int m_lTimerCount;
		private bool m_bAxAuto;
		private bool m_bFifoEnabled;
		/// <summary>
		/// Unmanaged array of 16 AxisDisplayState entries, cleared field by field in the
		/// constructor and deleted in Dispose; any index into it must stay within 0 to 15.
		/// </summary>
		private AxisDisplayState* m_DisplayStates;
		private int m_nMotionAxis;
		private string m_PosnMask;
		private string m_VelcMask;
		private DateTime m_MotionEndTime;
		private DateTime m_MouseButtonMotionEndTime;
		private DateTime m_FifoReadTime;
		private int m_nFifoEmptyReads;
		private bool m_bAuto;
		private bool m_bMoveDelay;
		private bool m_bMoveDelayStart;
		private ushort m_nAxisSkewId;
		private int m_nTrapState;
		private double m_dmlag;
		private double m_dOldModelVely;
		private double neg_rat;
		private double pos_rat;
		private double m_dratioval;
		/// <summary>
		/// Form-level needle ranges start at 0.0 to 2.0 for scale and -0.10 to 0.10 for offset. The
		/// per-slot copies inside m_DisplayStates start at 0.0 instead.
		/// </summary>
		private double m_dScaleNeedleMax;
		private double m_dScaleNeedleMin;
		private double m_dOffsetNeedleMax;
		private double m_dOffsetNeedleMin;
		private bool m_bStopCount;
		private bool m_bStopCheck;
		private Color m_LagBackColour;
		private double m_dScaleStatusValue;
		private double m_dOffsetStatusValue;
		private double m_dScaleStatusNum;
		private double m_dOffsetStatusNum;
		private int m_nCurrentScaleBarWidth;
		private int m_nCurrentOffsetBarWidth;
		private short m_nNumDigitalInputs;
		private short m_nNumDigitalOutputs;
		private short m_nNumTtlInputs;
		private short m_nNumTtlOutputs;
		private short m_nNumPicsInputs;
		private short m_nNumPicsOutputs;
		/// <summary>
		/// One name per axis slot, 16 in all; each entry is null until assigned.
		/// </summary>
		private string[] m_AxisNames;
		/// <summary>
		/// Two native blocks of 64 bytes each, room for 16 four-byte ints. The constructor
		/// allocates them and Dispose deletes them.
		/// </summary>
		private int* m_nAxisIndexes;
		private int* m_nOutputAxisIndexes;
		private int m_nMoveAxisCount;
		/// <summary>
		/// Native blocks of 128 bytes each, room for 16 doubles, one per axis slot.
		/// </summary>
		private double* m_pAutoAxisPositions1;
		private double* m_pAutoAxisPositions2;
		private double m_AutoAxisSpeeds;
		private int m_nDefaultIndex;
		/// <summary>
		/// Parallel arrays of 16 control references, one slot per axis; the constructor creates the
		/// arrays but none of the controls.
		/// </summary>
		private NumericUpDown[] m_AxisPos1s;
		private NumericUpDown[] m_AxisPos2s;
		private Label[] m_AxisNamess;
		private Label[] m_AxisPos1Labels;
		private Label[] m_AxisPos2Labels;
		private Label[] m_AxisCurrentLabels;
		private TextBox[] m_AxisCurrentPoss;
		private AxisButton[] m_AxisLoopButtons;
		private AxisCheckBox[] m_AxisCheckBoxes;
		private int m_nFormHeight;
		private int m_nFormMultiHeight;
		private int m_nBarHeight;
		private int m_nMultiGroupBoxHeight;
		/// <summary>
		/// The prompt arrays start null and their counts start at 0.
		/// </summary>
		private string[] m_Prompts;
		private string[] m_USPrompts;
		private int m_NumPrompts;
		private string[] m_PromptNames;
		private int m_nPromptNamesSize;
		/// <summary>
		/// One bool per axis slot in a 16-byte block, plus two 128-byte blocks of 16 doubles each.
		/// The constructor clears all 16 entries of each to false or 0.0.
		/// </summary>
		private bool* m_pbDisableLimits;
		private double* m_pdPosLimits;
		private double* m_pdNegLimits;
		private short m_ErrValue;
		/// <summary>
		/// Set to DateTime.Now during construction. StopStartTime is not set there and keeps the
		/// default DateTime value.
		/// </summary>
		private DateTime VelUpdateStartTime;
		private DateTime StopStartTime;
		private bool m_bProbeMove;
		private bool m_bMultiUpdated;
		private int m_nRefreshCount;
		private int m_nConstantSpeedState;
		private bool m_bOpened;

		/// <summary>
		/// These text fields are static, so every AxisTunerForm sees the same values. The
		/// constructor assigns none of them, so each reads null until something sets it.
		/// </summary>
		public static string ID_OK;
		public static string ID_MANUAL;
		public static string ID_POSITION;
		public static string ID_AT_TARGET;
		public static string ID_A;
		public static string ID_B;
		public static string ID_M;
		public static string ID_Z;
		public static string ID_LIM0;
		public static string ID_LIM1;
		public static string ID_AUTO;
		public static string ID_DATUM;
		public static string ID_RESET;
		public static string ID_MOVE;
		public static string ID_AXIS_TUNER;
		public static string ID_PROBE;
		public static string ID_DIGITAL_OUTPUTS;
		public static string ID_DIGITAL_INPUTS;
		public static string ID_TTL_OUTPUTS;
		public static string ID_TTL_INPUTS;
		public static string ID_PICS_OUTPUTS;
		public static string ID_PICS_INPUTS;
		public static string ID_STOP;
		public static string ID_PPOFF;
		public static string ID_PDAMP;
		public static string ID_READ;
		public static string ID_LED_OFF;
		public static string ID_ERROR;
		public static string ID_SYNC;
		public static string ID_HALT;
		public static string ID_PICS_PROBE;
		public static string ID_STATUS;
		public static string ID_INTERRUPT;
		public static string ID_SCALE;
		public static string ID_OFFSET;
		public static string ID_COLLISIONS;
		public static string ID_MAX_TIME;
		public static string ID_CONTROLLER_SUPPLY_OFF;
		public static string ID_MACHINE_FAULT;
		public static string ID_EMERGENCY_STOP;
		public static string ID_MACHINE_OFF;
		public static string ID_MACHINE_ON;
		public static string ID_CONTROLLER_SUPPLY_UNKNOWN_STATE;
		public static string ID_SPEED;
		public static string ID_TARGET;
		public static string ID_LAG;
		public static string ID_MAX_LAG;
		public static string ID_REF_MARK;
		public static string ID_SKEW;
		public static string ID_FEEDBACK;
		public static string ID_DRIVE;
		public static string ID_ACCEL;
		public static string ID_PGAINS;
		public static string ID_VGAINS;
		public static string ID_MONITOR;
		public static string ID_CHANNEL;
		public static string ID_PITCH;
		public static string ID_COUNT;
		public static string ID_SIMUL;
		public static string ID_MAX_SPEED;
		public static string ID_AUX_CHANNEL;
		public static string ID_SKEW_AXIS;
		public static string ID_CONTROL_DEADBAND;
		public static string ID_MAX_VOLT;
		public static string ID_DRIVE_SCALE;
		public static string ID_DRIVE_OFFSET;
		public static string ID_DBM_VOLT;
		public static string ID_MAX_ACCEL;
		public static string ID_MAX_DECEL;
		public static string ID_MAX_JERK;
		public static string ID_KV;
		public static string ID_KD;
		public static string ID_KI;
		public static string ID_LIMIT_KI;
		public static string ID_VFF;
		public static string ID_VP;
		public static string ID_VD;
		public static string ID_VI;
		public static string ID_LIMIT_VI;
		public static string ID_AFF;
		public static string ID_POSNBAND;
		public static string ID_POSNTIME;
		public static string ID_SRVERR;
		public static string ID_MINSRVERR;
		public static string ID_NAME;
		public static string ID_APPLY;
		public static string ID_MINUS;
		public static string ID_ZERO;
		public static string ID_PLUS;
		public static string ID_ONE_WAY;
		public static string ID_INCREMENTAL;
		public static string ID_POSITION1;
		public static string ID_POSITION2;
		public static string ID_AXIS_INPUTS;
		public static string ID_FORCE;
		public static string ID_MVOLTS;
		public static string ID_SINGLE;
		public static string ID_CYCLE;
		public static string ID_STOP_BUTTON;
		public static string ID_CLOSE_LOOP;
		public static string ID_DISPLAY_IO;
		public static string ID_DISABLE_LIMITS;
		public static string ID_PROBE_MOVE;
		public static string ID_PROBE_ENABLE;
		public static string ID_SELECT_CALIBRATION;
		public static string ID_DRIVER_INFO;
		public static string ID_UPDATE_RATE;
		public static string ID_IO;
		public static string ID_GRAPH;
		public static string ID_AUTO_SCALE;
		public static string ID_TIME;
		public static string ID_NONE;
		public static string ID_ACTUAL_AXIS_POSITION;
		public static string ID_MODEL_AXIS_POSITION;
		public static string ID_IDEAL_AXIS_POSITION;
		public static string ID_AXIS_LAG;
		public static string ID_ACTUAL_AXIS_VELOCITY;
		public static string ID_MODEL_AXIS_VELOCITY;
		public static string ID_IDEAL_AXIS_VELOCITY;
		public static string ID_ACTUAL_AXIS_ANALOG;
		public static string ID_AUX_AXIS_POSITION;
		public static string ID_AUX_AXIS_VELOCITY;
		public static string ID_INT_LATENCY_TIME;
		public static string ID_INT_SERVICE_TIME;
		public static string ID_INT_SERVO_TIME;
		public static string ID_X_DEFLECTION;
		public static string ID_Y_DEFLECTION;
		public static string ID_Z_DEFLECTION;
		public static string ID_X_FILTERED_DEFLECTION;
		public static string ID_Y_FILTERED_DEFLECTION;
		public static string ID_Z_FILTERED_DEFLECTION;
		public static string ID_AXIS_EXCESS_LAG;
		public static string ID_ALL;
		public static string ID_SCANNING_FILE_FILTER;
		public static string ID_SELECT_SCANNING_FILE;

		private System.Windows.Forms.Label AxisNameLabel;
		private System.Windows.Forms.ComboBox AxisComboBox;
		private System.Windows.Forms.GroupBox AxisInputsGroupBox;
		private System.Windows.Forms.TextBox IOTextBox0;
		private System.Windows.Forms.TextBox IOTextBox5;
		private System.Windows.Forms.TextBox IOTextBox4;
		private System.Windows.Forms.TextBox IOTextBox3;
		private System.Windows.Forms.TextBox IOTextBox2;
		private System.Windows.Forms.TextBox IOTextBox1;
		private System.Windows.Forms.GroupBox ForceGroupBox;
		private System.Windows.Forms.ComboBox ForceTypeComboBox;
		private System.Windows.Forms.Button ForcePlusButton;
		private System.Windows.Forms.Button ForceMinusButton;
		private System.Windows.Forms.NumericUpDown ForceBoxNumericUpDown;
		private System.Windows.Forms.GroupBox ValuesGroupBox;
		private System.Windows.Forms.GroupBox ManualGroupBox;
		private System.Windows.Forms.GroupBox AutoGroupBox;
		private System.Windows.Forms.Button ManualPlusButton;
		private System.Windows.Forms.Button ManualZeroButton;
		private System.Windows.Forms.Button ManualMinusButton;
		private System.Windows.Forms.Button ManualDatumButton;
		private System.Windows.Forms.Button ManualResetButton;
		private System.Windows.Forms.NumericUpDown ManualSpeedNumericUpDown;
		private System.Windows.Forms.Label ManualSpeedLabel;
		private System.Windows.Forms.CheckBox AutoIncrementalCheckBox;
		private System.Windows.Forms.CheckBox AutoOneWayCheckBox;
		private System.Windows.Forms.Label AutoSpeedLabel;
		private System.Windows.Forms.Label AutoPosition2Label;
		private System.Windows.Forms.Label AutoPosition1Label;
		private System.Windows.Forms.NumericUpDown AutoSpeedNumericUpDown;
		private System.Windows.Forms.NumericUpDown AutoPosition2NumericUpDown;
		private System.Windows.Forms.NumericUpDown AutoPosition1NumericUpDown;
		private System.Windows.Forms.GroupBox CloseLoopGroupBox;
		private System.Windows.Forms.Button DriverInfoButton;
		private System.Windows.Forms.Button DisplayIOButton;
		private System.Windows.Forms.TextBox AuxIOTextBox1;
		private System.Windows.Forms.TextBox AuxIOTextBox0;
		private System.Windows.Forms.Label AuxIOLabel;
		private System.Windows.Forms.TextBox AuxIOTextBox5;
		private System.Windows.Forms.TextBox AuxIOTextBox4;
		private System.Windows.Forms.TextBox AuxIOTextBox3;
		private System.Windows.Forms.TextBox AuxIOTextBox2;
		private System.Windows.Forms.GroupBox InterruptGroupBox;
		private System.Windows.Forms.Label MaxTimeLabel;
		private System.Windows.Forms.Label CollisionsLabel;
		private System.Windows.Forms.TextBox MaxTimesTextBox;
		private System.Windows.Forms.TextBox CollisionsTextBox;
		private System.Windows.Forms.GroupBox ProbeGroupBox;
		private System.Windows.Forms.TextBox StatusTextBox;
		private System.Windows.Forms.Label StatusLabel;
		private System.Windows.Forms.CheckBox ControlDeadBandCheckBox;
		private System.Windows.Forms.CheckBox AtTargetCheckBox;
		private System.Windows.Forms.Label SkewLabel;
		private System.Windows.Forms.TextBox SkewTextBox;
		private System.Windows.Forms.TextBox RefMarkTextBox;
		private System.Windows.Forms.Label RefMarkLabel;
		private System.Windows.Forms.TextBox MaxLagTextBox;
		private System.Windows.Forms.Label MaxLagLabel;
		private System.Windows.Forms.TextBox LagTextBox;
		private System.Windows.Forms.Label LagLabel;
		private System.Windows.Forms.Label targetLabel;
		private System.Windows.Forms.TextBox SpeedTextBox;
		private System.Windows.Forms.Label SpeedLabel;
		private System.Windows.Forms.TextBox TargetTextBox;
		private System.Windows.Forms.TextBox PositionTextBox;
		private System.Windows.Forms.Label PositionLabel;
		private System.Windows.Forms.GroupBox AuxChannelGroupBox;
		private System.Windows.Forms.GroupBox SkewAxisGroupBox;
		private System.Windows.Forms.Label AuxSpeedLabel;
		private System.Windows.Forms.Label AuxPositionLabel;
		private System.Windows.Forms.TextBox AuxSpeedTextBox;
		private System.Windows.Forms.TextBox AuxPositionTextBox;
		private System.Windows.Forms.Label SkewRefMarkLabel;
		private System.Windows.Forms.Label SkewSpeedLabel;
		private System.Windows.Forms.Label SkewPositionLabel;
		private System.Windows.Forms.TextBox SkewSpeedTextBox;
		private System.Windows.Forms.TextBox SkewPositionTextBox;
		private System.Windows.Forms.TextBox SkewRefMarkTextBox;
		private System.Windows.Forms.GroupBox OffsetGroupBox;
		private System.Windows.Forms.GroupBox ScaleGroupBox;
		private System.Windows.Forms.PictureBox OffsetStatusPictureBox;
		private System.Windows.Forms.PictureBox ScaleStatusPictureBox;
		private System.Windows.Forms.TextBox OffsetTextBox;
		private System.Windows.Forms.TextBox ScaleTextBox;
		private System.Windows.Forms.PictureBox OffsetValuePictureBox;
		private System.Windows.Forms.PictureBox ScaleValuePictureBox;
		/// <summary>
		/// Starts null and is put back to null by OnGraphClosed.
		/// </summary>
		private GraphForm m_GraphForm;
		private System.Windows.Forms.GroupBox MoveGroupBox;
		private System.Windows.Forms.Button AutoStopButton;
		private System.Windows.Forms.Button AutoCycleButton;
		private System.Windows.Forms.Button AutoSingleButton;
		private System.Windows.Forms.GroupBox MultiGroupBox;
		private System.Windows.Forms.Label MultiAxisLabel;
		private System.Windows.Forms.NumericUpDown MultiPosition1NumericUpDown;
		private System.Windows.Forms.NumericUpDown MultiPosition2NumericUpDown;
		private System.Windows.Forms.Label MultiPosition2Label;
		private System.Windows.Forms.Label MultiPosition1Label;
		private System.Windows.Forms.Label MultiCurrentLabel;
		private System.Windows.Forms.TextBox MultiCurrentTextBox;
		private System.Windows.Forms.CheckBox ProbeEnableCheckBox;
		private System.Windows.Forms.NumericUpDown ProbeSpeedNumericUpDown;
		private System.Windows.Forms.Label ProbeSpeedLabel;
		private System.Windows.Forms.Button SelectCalibrationButton;
		private System.Windows.Forms.Label CalibrationFileLabel;
		private System.Windows.Forms.Button GraphButton;
		private System.Windows.Forms.TextBox IORefreshTextBox;
		private System.Windows.Forms.Label UpdateRateLabel;
		private System.Windows.Forms.CheckBox DisbaleLimitsCheckBox;
		private System.Windows.Forms.PictureBox pictureBox1;
		private System.Windows.Forms.Label MachineStatusLabel;
		/// <summary>
		/// Static pointer, so one value is shared by every instance of the form; the constructor
		/// does not set it.
		/// </summary>
		private static SizeF* currentScaleFactor;
		/// <summary>
		/// Starts null and is put back to null by OnIoClosed.
		/// </summary>
		private IOForm m_IoForm;

		/// <summary>
		/// Steps run in a fixed order: designer controls, then the icon, then native blocks and
		/// default values. Setting constructed last lets the finally block tell a completed run
		/// from one cut short by an exception.
		/// </summary>
		public AxisTunerForm()
		{
			IntPtr Ip;
			bool constructed = false;
			try
			{

				//
				// Required for Windows Form Designer support
				//
				InitializeComponent();

				// Marshal.GetHINSTANCE gives the native module handle of the first module of the
				// executing assembly. The native icon loader takes that handle as a raw pointer.
				System.IntPtr instancePtr = System.Runtime.InteropServices.Marshal.GetHINSTANCE(System.Reflection.Assembly.GetExecutingAssembly().GetModules()[0]);

				// The icon handle returned here is held only until the clone below is taken, then
				// handed back to Velbetor_Destroy_Icon.
				Ip = (IntPtr)Module1.Velbetor_Load_Icon(instancePtr.ToPointer());

				// Icon.FromHandle does not take ownership of the native handle, so the form keeps
				// its own copy of the icon, which stays valid after the handle is released on the
				// next line.
				Icon = (Icon)Icon.FromHandle(Ip).Clone();

				// This must stay after the Clone call; released any earlier, the handle would be
				// gone before Icon.FromHandle and Clone read it.
				Module1.Velbetor_Destroy_Icon((void*)Ip);
				
				m_MainState = 0;
				// All three selection fields start at -1, outside the 0 to 15 slot range of the
				// per-axis arrays and blocks.
				m_nSelectedAxis = -1;
				m_nSelectedAxisChannel = -1;
				m_nSelectedAxisAuxChannel = -1;
			
				// Native block for 16 per-axis display states; the loop below indexes it 0 to 15.
				m_DisplayStates = (AxisDisplayState *)Module1.@new((uint)(16 * sizeof(AxisDisplayState)));
				// sizeof(bool) is 1 in C#, so 16 bytes give exactly one flag per axis slot.
				m_pbDisableLimits = (bool *)Module1.@new(16);
				// 4*16*2 is 128 bytes, which at 8 bytes per double holds exactly the 16 entries
				// the loop below clears. m_pdNegLimits uses the same size.
				m_pdPosLimits =(double *)Module1.@new(4*16*2);
				m_pdNegLimits =(double *)Module1.@new(4*16*2);
				
				// Writes every field of each display state, and every limit flag and limit value,
				// explicitly for slots 0 to 15. This avoids relying on whatever the new blocks
				// hold.
				for (int i = 0; i < 16; i++)
				{
					m_DisplayStates[i].m_dOldPosition = 0.0;
					m_DisplayStates[i].m_nOldState = 0;
					m_DisplayStates[i].m_nPrevAmpEnabled = 0;
					m_DisplayStates[i].m_nLastAmpEnabled = 0;
					m_DisplayStates[i].m_dMinOutput = 0.0;
					m_DisplayStates[i].m_dMaxOutput = 0.0;
					m_DisplayStates[i].m_dScaleNeedleMax = 0.0;
					m_DisplayStates[i].m_dScaleNeedleMin = 0.0;
					m_DisplayStates[i].m_dOffsetNeedleMax = 0.0;
					m_DisplayStates[i].m_dOffsetNeedleMin = 0.0;

					m_pbDisableLimits[i] = false;
					m_pdPosLimits[i] = 0.0;
					m_pdNegLimits[i] = 0.0;
				}
			
				m_usPowerState = 0xffff;
				
				m_NumAxisDigitalInputs = 0;
				
				// Leaving these buffers null is allowed, because Dispose checks each one for null
				// before deleting it.
				m_nAxisInputValues = null;

				
				m_nInputValues = null;
				m_nOutputValues = null;
				
				m_nTtlInputValues = null;
				m_nTtlOutputValues = null;
				
				m_nPicsInputValues = null;
				m_nPicsOutputValues = null;
				
				m_nAuxAxisInputValues = null;
				
				m_nDriveEnabled = null;
				
				m_bMotionInProgress = false;
				m_lTimerCount   = 0x00;
				
				m_bAxAuto	= false;
				m_bFifoEnabled	= false;
				
				// Like the selection fields, -1 lies outside the 0 to 15 slot range.
				m_nMotionAxis   = -1;
				m_PosnMask	  = null;
				m_VelcMask 	  =	null;

				/* Forms required by the application */
				m_GraphForm     = null;
				m_IoForm        = null;
				
				m_nFifoEmptyReads = -1;
				m_bAuto = false;
				
				m_bMoveDelay 	  = false;
				m_bMoveDelayStart = false;
				
				m_nAxisSkewId	= 0;
				m_nTrapState	= 0;
				
				m_dmlag			= 0.0;
				m_dOldModelVely = 0.0;

                neg_rat = 0.0;
                pos_rat = 0.0;

                m_dratioval = 0.0;
				
				// These ranges bound the scale and offset needles at the form level. Each axis
				// slot's own needle values start at 0.0 in the loop above.
				m_dScaleNeedleMax = 2.0;
				m_dScaleNeedleMin = 0.0;
				m_dOffsetNeedleMax = 0.10;
				m_dOffsetNeedleMin = -0.10;
				m_bStopCount = true;
				m_bStopCheck = false;
				
				// Each status value starts at the midpoint of its needle range. For scale, 1.0 is
				// halfway between 0.0 and 2.0; for offset, 0.0 is halfway between -0.10 and 0.10.
				m_dScaleStatusValue	 = 1.0;
				m_dOffsetStatusValue = 0.0;
				m_dScaleStatusNum	 = 1.0;
				m_dOffsetStatusNum	 = 0.0;

				m_nCurrentScaleBarWidth = 0;
				m_nCurrentOffsetBarWidth = 0;


				m_nNumDigitalInputs = 0;
				m_nNumDigitalOutputs = 0;
				
				// Sixteen name slots, matching the native per-axis blocks.
				m_AxisNames = new string[16];

				// 4*16 is 64 bytes, 16 four-byte ints, one per axis slot; the same size is used
				// for m_nOutputAxisIndexes.
				m_nAxisIndexes = (int *)Module1.@new(4 * 16);
				m_nOutputAxisIndexes = (int *)Module1.@new(4 * 16);
				
				m_nMoveAxisCount = 0;
				
				
				// 2*4*16 is 128 bytes, room for 16 doubles in each of the two position blocks.
				m_pAutoAxisPositions1 = (double *)Module1.@new(2 * 4 * 16);
				m_pAutoAxisPositions2 = (double *)Module1.@new(2 * 4 * 16);
				
				// The int literal 20 is stored in the double field as 20.0.
				m_AutoAxisSpeeds = 20;
					
				m_nDefaultIndex = 0;
				
				// Each array holds 16 references, one per axis slot; the controls themselves are
				// not created here.
				m_AxisPos1s		= new NumericUpDown[16];
				m_AxisPos2s		= new NumericUpDown[16];
				m_AxisNamess	= new Label[16];
				m_AxisPos1Labels	= new Label[16];
				m_AxisPos2Labels	= new Label[16];
				m_AxisCurrentLabels = new Label[16];
				m_AxisCurrentPoss 	= new TextBox[16];
				m_AxisLoopButtons	= new AxisButton[16];
				m_AxisCheckBoxes = new AxisCheckBox[16];
				
				// C# fills new reference arrays with null, so after this loop all 16 slots of both
				// arrays are null, the same as the other control arrays.
				for(int i=0;i<16;i++){
					m_AxisLoopButtons[i] = null;
					m_AxisCheckBoxes[i] = null;
				}
				
				
				m_nPromptNamesSize	= 0;

				m_Prompts = null;
				m_USPrompts = null;
				
				m_NumPrompts = 0;
				m_PromptNames = null;
				
				m_ErrValue        = 0;
				
				// Stamped with local time at construction.
				VelUpdateStartTime= DateTime .Now;
				
				m_bProbeMove      = false;
				m_bMultiUpdated   = false;

				m_nRefreshCount   = 0;
				
				m_nConstantSpeedState = 0;
				
				m_bOpened = false;

				// Reached only when every step above has run without throwing.
				constructed = true;
			}
			finally
			{
				// Runs while a failed constructor unwinds. base.Dispose(true) disposes the Form
				// itself, and the exception then carries on to the caller, since nothing catches
				// it.
				if (!constructed)
					base.Dispose(true);
			}
		}

		/// <summary>
		/// Clears the graph window reference, leaving m_GraphForm null, the same state the
		/// constructor sets.
		/// </summary>
		public void OnGraphClosed()
		{
			m_GraphForm = null;
		}

		/// <summary>
		/// Clears the I/O window reference, leaving m_IoForm null, the same state the constructor
		/// sets.
		/// </summary>
		public void OnIoClosed()
		{
			m_IoForm = null;
		}
		
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			
			// Native blocks are freed only when disposing is true. When it is false, only the base
			// Form cleanup below runs.
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
				// The blocks the constructor always allocates are deleted without a null check,
				// and each field is cleared straight afterwards so no stale pointer stays in the
				// form.
				Module1.delete((void *)m_DisplayStates);
				m_DisplayStates = null;

				
				// These buffers start null in the constructor, so the check skips any that were
				// never assigned. Clearing each field after the delete makes a second Dispose skip
				// it too.
				if(m_nAxisInputValues != null)
					{ Module1.delete((void *)m_nAxisInputValues); m_nAxisInputValues = null; }
				
				if(m_nDriveEnabled != null)
					{ Module1.delete((void *)m_nDriveEnabled); m_nDriveEnabled = null; }
				
				if(m_nInputValues != null)
					{ Module1.delete((void *)m_nInputValues); m_nInputValues = null; }
				
				if(m_nOutputValues != null)
					{ Module1.delete((void *)m_nOutputValues); m_nOutputValues = null; }
				
				if(m_nTtlInputValues != null)
					{ Module1.delete((void *)m_nTtlInputValues); m_nTtlInputValues = null; }
				
				if(m_nTtlOutputValues != null)
					{ Module1.delete((void *)m_nTtlOutputValues); m_nTtlOutputValues = null; }
				
				if(m_nPicsInputValues != null)
					{ Module1.delete((void *)m_nPicsInputValues); m_nPicsInputValues = null; }
				
				if(m_nPicsOutputValues != null)
					{ Module1.delete((void *)m_nPicsOutputValues); m_nPicsOutputValues = null; }
				
				if(m_nAuxAxisInputValues != null)
					{ Module1.delete((void *)m_nAuxAxisInputValues); m_nAuxAxisInputValues = null; }

				Module1.delete((void *)m_pAutoAxisPositions1);
				m_pAutoAxisPositions1 = null;
				Module1.delete((void *)m_pAutoAxisPositions2);
				m_pAutoAxisPositions2 = null;


				Module1.delete((void *)m_nAxisIndexes);
				m_nAxisIndexes = null;
				Module1.delete((void *)m_nOutputAxisIndexes);
				m_nOutputAxisIndexes = null;

				Module1.delete((void *)m_pbDisableLimits);
				m_pbDisableLimits = null;
				Module1.delete((void *)m_pdPosLimits);
				m_pdPosLimits = null;
				Module1.delete((void *)m_pdNegLimits);
				m_pdNegLimits = null;

			}
			// Runs whether disposing is true or false, so the Form's own cleanup happens on both
			// paths.
			base.Dispose( disposing );
		}
	}
}
