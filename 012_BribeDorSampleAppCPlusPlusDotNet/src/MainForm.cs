/*
 * Windows Forms window that lets a user drive a motion controller through the ClassController
 * object in Controller. Most handlers copy a control's value into a field, into a Controller
 * property, or both. Settings such as speed, blend, probe distances and probe offsets go to the
 * controller at once. Targets, radius and circle and probe modes are only cached until a move
 * button uses them. Each move that the controller accepts ORs its handle bits into m_InUseHandles,
 * and UpdateMotionUI disables the motion buttons while any bit is set; the Reset button zeroes
 * that mask. Errors go to a running status log, and closing the form stops the timer, terminates
 * the controller and frees two unmanaged arrays.
 */
using System;
using System.Text;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using BribeDor;

namespace BribeDorSampleAppCPlusPlusDotNet
{
	public partial class MainForm : Form
    {
        /// <summary>
        /// Single controller object behind every command in this form; each handler reads or writes
        /// its Probe, Motion, Joystick, ProbeHeadController and axis members.
        /// </summary>
        private ClassController Controller;
        private int m_nNumAxes;
        private ControllerMachineTypes m_MachineType;
        private ControllerPowerStatusTypes m_PowerStatus;
        private bool m_bAxesEnabled;
        private bool m_JoystickEnabled;
        private bool m_bProbeEnabled;
        private ClassPoint m_ActualPosition;
        private ClassPoint m_ProbePosition;
        private ClassPoint m_ProbeOffset;
        private short m_DatumHandle;
        /// <summary>
        /// Bit mask of handles with motion in progress. Axis moves use bit 1 &lt;&lt; axis, and
        /// datum and XYZ moves OR in m_DatumHandle and m_xyzHandle. Any nonzero value keeps the
        /// motion buttons disabled.
        /// </summary>
        private short m_InUseHandles;
        private bool m_bDatumed;
        /// <summary>
        /// Unmanaged bool array that OnClosing releases with Marshal.FreeCoTaskMem, so it must come
        /// from Marshal.AllocCoTaskMem or be null.
        /// </summary>
        private unsafe bool* m_bJoyAxisLocked;
        private int m_nNumJoyAxes;
        /// <summary>
        /// Unmanaged bool array released the same way as m_bJoyAxisLocked when the form closes.
        /// </summary>
        private unsafe bool* m_bAxisEnabled;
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
        private bool m_bProbeHeadControllerInstalled;
        private bool m_bProbeHeadControllerActive;
        private string m_StatusText;
        private ProbeModeTypes m_ProbeMode;
        private double m_Target_x;
        private double m_Target_y;
        private double m_Target_z;
        private short m_xyzHandle;
        private CircleAxesTypes m_CircleAxes;
        private CircleModeTypes m_CircleMode;
        private double m_dRadius;
        /// <summary>
        /// Point (X, Y, Z) and direction (I, J, K) that OnProbeVector passes unchanged to
        /// Motion.ProbeVector.
        /// </summary>
        private double m_LastProbeX;
        private double m_LastProbeY;
        private double m_LastProbeZ;
        private double m_LastProbeI;
        private double m_LastProbeJ;
        private double m_LastProbeK;
        private double m_AAngle;
        private double m_BAngle;
        /// <summary>
        /// Angle range and step for the A head axis: combo index n stands for angle n * m_AInc +
        /// m_AMin, and RotateAB error recovery inverts that mapping.
        /// </summary>
        private double m_AMin;
        private double m_AMax;
        private double m_AInc;
        /// <summary>
        /// Same index-to-angle mapping as the A fields, applied to BComboBox.
        /// </summary>
        private double m_BMin;
        private double m_BMax;
        private double m_BInc;
        /// <summary>
        /// Gates ProbeVectorButton in UpdateMotionUI even when no motion is in progress.
        /// </summary>
        private bool m_bProbeVectorEnabled;
        /// <summary>
        /// Zero-based axis index from AxisComboBox; it selects the axis object and its handle bit 1
        /// &lt;&lt; index.
        /// </summary>
        private int m_AxisSelected;
        private ProbeModeTypes m_AxisProbeMode;

        public MainForm()
        {
            InitializeComponent();
        }

 
        /// <summary>
        /// Runs while the form closes. The timer is disabled first so no further ticks fire after
        /// the controller is terminated. A failed Terminate is only reported, and both unmanaged
        /// arrays are freed either way.
        /// </summary>
        private unsafe void OnClosing(object sender, FormClosingEventArgs e)
        {
        	FormTimer.Enabled = false;
            ControllerErrorCodes errCode = Controller.Terminate();

	        if ( errCode != ControllerErrorCodes.GPEC_NOERROR ) 
            {
              System.Windows.Forms.MessageBox.Show("Error Terminating BribeDor : " + errCode.ToString());
            }                     
	        Marshal.FreeCoTaskMem((IntPtr) m_bJoyAxisLocked);
	        Marshal.FreeCoTaskMem((IntPtr) m_bAxisEnabled);
        }

        /// <summary>
        /// Marks handles busy by ORing their bits in, then refreshes the buttons. For example, a
        /// mask of 0x0001 plus handle 0x0004 gives 0x0005; adding a bit that is already set changes
        /// nothing.
        /// </summary>
        private void AddInuseHandles(short sHandle)
        {
            m_InUseHandles |= sHandle;
            UpdateMotionUI();
        }

        /// <summary>
        /// Removes only the given bits. With mask 0x0005 and handle 0x0004, ~0x0004 as a short is
        /// 0xFFFB, and ANDing leaves 0x0001; buttons stay disabled until the mask reaches 0.
        /// </summary>
        private void ClearInuseHandles(short sHandle)
        {
            m_InUseHandles &= (short)~sHandle;
            UpdateMotionUI();        
        }

        /// <summary>
        /// Turns the in-use mask into button state. A nonzero mask disables all seven motion
        /// buttons. A zero mask enables six of them, and enables ProbeVectorButton only when
        /// m_bProbeVectorEnabled is set.
        /// </summary>
        private void UpdateMotionUI()
        {
            // If motion, disable all moition buttons
            if ( m_InUseHandles != 0 )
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
                if ( m_bProbeVectorEnabled )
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
		/// Appends the message and a CRLF to the accumulated m_StatusText, then shows the whole
		/// log, so earlier messages stay visible above the newest.
		/// </summary>
		void AddStatusText(string Text)
		{
			StringBuilder text = new StringBuilder(m_StatusText);
			text.Append(Text);
			text.Append("\r\n");
			m_StatusText = text.ToString();
			StatusTextBox.Text = text.ToString();
		}
		        
        private void onExit(object sender, EventArgs e)
        {
            this.Close();
        }
        /// <summary>
        /// Keeps the local flag and the controller's EnableAxes in step with the checkbox; the same
        /// pattern follows for joystick and probe.
        /// </summary>
        private void OnEnableAxes(object sender, EventArgs e)
        {
            m_bAxesEnabled = EnableAxesCheckBox.Checked;
            Controller.EnableAxes = EnableAxesCheckBox.Checked;        
        }

    	private void OnJoystickEnable(object sender, EventArgs e)
        {
            m_JoystickEnabled = JoystickEnableCheckBox.Checked;
            Controller.Joystick.Enable = JoystickEnableCheckBox.Checked;        
        }

        private void OnProbeEnable(object sender, EventArgs e)
        {
            m_bProbeEnabled = ProbeEnableCheckBox.Checked;
            Controller.Probe.Enable = ProbeEnableCheckBox.Checked;        
        }

        /// <summary>
        /// Updates one element of the cached offset point and assigns the whole point back to
        /// Controller.Probe.Offset, so the controller receives the change. The three handlers below
        /// do the same for elements 1 to 3.
        /// </summary>
        private void OnProbeOffset0Changed(object sender, EventArgs e)
        {
            decimal TempDecimal = Axis0ProbeOffsetNumericUpDown.Value;
            m_ProbeOffset.set_Value(0, (double) TempDecimal);
            Controller.Probe.Offset = m_ProbeOffset;
        
        }
        private void OnProbeOffset1Changed(object sender, EventArgs e)
        {
            decimal TempDecimal = Axis1ProbeOffsetNumericUpDown.Value;
            m_ProbeOffset.set_Value(1, (double) TempDecimal);
            Controller.Probe.Offset = m_ProbeOffset;        
        }

        private void OnProbeOffset2Changed(object sender, EventArgs e)
        {
            decimal TempDecimal = Axis2ProbeOffsetNumericUpDown.Value;
            m_ProbeOffset.set_Value(2, (double) TempDecimal);
            Controller.Probe.Offset = m_ProbeOffset;        
        }
        private void OnProbeOffset3Changed(object sender, EventArgs e)
        {
            decimal TempDecimal = Axis3ProbeOffsetNumericUpDown.Value;
            m_ProbeOffset.set_Value(3, (double) TempDecimal);
            Controller.Probe.Offset = m_ProbeOffset;        
        }
        /// <summary>
        /// The probe search, backoff, acceleration and distance handlers go straight from the
        /// control to the controller, converting decimal to double, with no local copy.
        /// </summary>
        private void OnSpeedSearchChanged(object sender, EventArgs e)
        {
            decimal TempDecimal = SpeedSearchNumericUpDown.Value;
            Controller.Probe.SpeedSearch = (double) TempDecimal;
        }        

        private void OnSpeedBackoffChanged(object sender, EventArgs e)
        {
            decimal TempDecimal = SpeedBackoffNumericUpDown.Value;
            Controller.Probe.SpeedBackoff = (double) TempDecimal;
        }        

        private void OnAccelerationSearchChanged(object sender, EventArgs e)
        {
            decimal TempDecimal = AccelerationSearchNumericUpDown.Value;
            Controller.Probe.AccelerationSearch = (double) TempDecimal;
        }
        
        private void onDistanceApproachChanged(object sender, EventArgs e)
        {        
            decimal TempDecimal = DistanceApproachNumericUpDown.Value;
            Controller.Probe.DistanceApproach = (double) TempDecimal;
        }
        
        private void OnDistanceSearchChanged(object sender, EventArgs e)
        {        
            decimal TempDecimal = DistanceSearchNumericUpDown.Value;                        
            Controller.Probe.DistanceSearch = (double) TempDecimal;
        }
        private void OnDistanceBackoffChanged(object sender, EventArgs e)
        {        
            decimal TempDecimal = DistanceBackoffNumericUpDown.Value;
            Controller.Probe.DistanceBackoff = (double) TempDecimal;
        }        

        /// <summary>
        /// Maps the selected index to an angle; with m_AMin = -180 and m_AInc = 15, index 3 gives 3
        /// * 15 - 180 = -135. The head moves only when OnRotateAB runs.
        /// </summary>
        private void OnAChanged(object sender, EventArgs e)
        {
            m_AAngle = (AComboBox.SelectedIndex * m_AInc) + m_AMin;
        }

        private void OnBChanged(object sender, EventArgs e)
        {
            m_BAngle = (BComboBox.SelectedIndex * m_BInc) + m_BMin;
        }

        /// <summary>
        /// Asks the probe head to rotate to the cached A and B angles. On error, it reads back the
        /// head's actual angles and resynchronises the fields and combo selections to them.
        /// </summary>
        private void OnRotateAB(object sender, EventArgs e)
        {
	        ProbeHeadControllerErrorCodes retCode = Controller.ProbeHeadController.RotateAB(m_AAngle, m_BAngle);
            if ( retCode != ProbeHeadControllerErrorCodes.PHC_NOERROR ) 
            {
              AddStatusText("Error on RotateAB Move : " + retCode.ToString());
              double TempDouble = Controller.ProbeHeadController.AAngle;
              m_AAngle = TempDouble;
              // Inverts the index mapping; with the values above, an actual angle of -135 gives
              // (-135 + 180) / 15 = 3. The cast to int truncates any fractional result.
              AComboBox.SelectedIndex = (int) ((TempDouble - m_AMin)/ m_AInc);
              TempDouble = Controller.ProbeHeadController.BAngle;
              m_BAngle =  TempDouble ;
              BComboBox.SelectedIndex = (int) ((TempDouble - m_BMin)/ m_BInc);
            }                     
        }
        
        private void OnPhcReset(object sender, EventArgs e)
        {
	        Controller.ProbeHeadController.Reset();
        }

        /// <summary>
        /// Speed and acceleration are stored locally and applied to Controller.Motion at once, so
        /// they affect the next move issued.
        /// </summary>
        private void OnSpeedChanged(object sender, EventArgs e)
        {
            decimal TempDecimal = SpeedNumericUpDown.Value;
            m_dSpeed = (double) TempDecimal;
            Controller.Motion.Speed = (double) TempDecimal;
        }        

        private void OnAccelerationChanged(object sender, EventArgs e)
        {
            decimal TempDecimal = AccelerationNumericUpDown.Value;
            m_Acceleration = (double) TempDecimal;
            Controller.Motion.Acceleration = (double) TempDecimal;            
        }

        /// <summary>
        /// Maps combo positions 0 to 3 onto the four blend modes. Any other index leaves bmTmp at
        /// enum value 0, which is still sent to Motion.BlendMode.
        /// </summary>
        private void OnBlendTypeChanged(object sender, EventArgs e)
        {
        	BlendModeTypes bmTmp = 0;
            switch (BlendTypeComboBox.SelectedIndex)
            {
            case 0:
            	bmTmp = BlendModeTypes.bmTangential;
            	break;
            case 1:
            	bmTmp=BlendModeTypes.bmAligned;
            	break;
            case 2:
            	bmTmp=BlendModeTypes.bmFlow;
            	break;
            case 3:
            	bmTmp=BlendModeTypes.bmRadial;
            	break;
            }
            Controller.Motion.BlendMode = bmTmp;
        }

        private void OnBlendParameterChanged(object sender, EventArgs e)
        {
            decimal TempDecimal = BlendParameterNumericUpDown.Value;
            Controller.Motion.BlendParameter = (double) TempDecimal;
        }
                
        /// <summary>
        /// Chooses the probe mode used by the linear, circular and XYZ moves. An index outside 0 to
        /// 6 leaves the previous mode in place.
        /// </summary>
        private void OnProbeModeChanged(object sender, EventArgs e)
        {
            switch (ProbeModeComboBox.SelectedIndex)
            {
                case 0:
                    m_ProbeMode = ProbeModeTypes.pmMachineCoords;
                    break;
                case 1:
                    m_ProbeMode = ProbeModeTypes.pmWorkPieceCoords;
                    break;
                case 2:
                    m_ProbeMode = ProbeModeTypes.pmMachineCoordsStop;
                    break;
                case 3:
                    m_ProbeMode = ProbeModeTypes.pmMachineCoordsPlaneSplit;
                    break;
                case 4:
                    m_ProbeMode = ProbeModeTypes.pmMachineCoordsCrash;
                    break;
                case 5:
                    m_ProbeMode = ProbeModeTypes.pmMachineCoordsToolOffset;
                    break;
                case 6:
                    m_ProbeMode = ProbeModeTypes.pmMachineCoordsToolLength;
                    break;
            }
        }
        
        /// <summary>
        /// Index order here is XY, ZX, YZ. OnCircular switches on the enum value, so the combo
        /// order does not have to match its case order.
        /// </summary>
        private void OnCircelAxisChanged(object sender, EventArgs e)
        {
            switch (CircleAxisComboBox.SelectedIndex)
            {
                case 0:
                    m_CircleAxes = CircleAxesTypes.caXY;
                    break;
                case 1:
                    m_CircleAxes = CircleAxesTypes.caZX;
                    break;
                case 2:
                    m_CircleAxes = CircleAxesTypes.caYZ;
                    break;
            }
        }
        
        private void OnCircelModeChanged(object sender, EventArgs e)
        {
            switch (CircleModeComboBox.SelectedIndex)
            {
                case 0:
                    m_CircleMode = CircleModeTypes.cmCW;
                    break;
                case 1:
                    m_CircleMode = CircleModeTypes.cmCCW;
                    break;
                case 2:
                    m_CircleMode = CircleModeTypes.cmShortestArc;
                    break;
                case 3:
                    m_CircleMode = CircleModeTypes.cmLongestArc;
                    break;
            }        
        }
        
        /// <summary>
        /// Radius, like the target handlers below, is only cached; OnLinear and OnCircular read
        /// these values when their buttons are pressed.
        /// </summary>
        private void OnRadiusChanged(object sender, EventArgs e)
        {
            decimal TempDecimal = RadiusNumericUpDown.Value;            
            m_dRadius = (double) TempDecimal;
        }
        
        private void OnTargetXChanged(object sender, EventArgs e)
        {
            decimal TempDecimal = TargetXNumericUpDown.Value;            
            m_Target_x = (double) TempDecimal;
        }

        private void OntargetYChanged(object sender, EventArgs e)
        {
            decimal TempDecimal = TargetYNumericUpDown.Value;            
            m_Target_y = (double) TempDecimal;
        }

        private void OntargetZChanged(object sender, EventArgs e)
        {
            decimal TempDecimal = TargetZNumericUpDown.Value;            
            m_Target_z = (double) TempDecimal;
        }
        /// <summary>
        /// Starts a datum in machine coordinates on m_DatumHandle. On failure the error is logged
        /// and the controller is reset, and no handle is marked busy. On success the datum handle
        /// disables the motion buttons.
        /// </summary>
        private void OnDatumButton(object sender, EventArgs e)
        {	                    
			ControllerErrorCodes retCode = Controller.Motion.Datum(m_DatumHandle, ProbeModeTypes.pmMachineCoords, true);
            if ( retCode != ControllerErrorCodes.GPEC_NOERROR ) 
            {
              AddStatusText("Error Datuming : " + retCode.ToString());
              Controller.Reset();
            }
            else
            {
              AddInuseHandles(m_DatumHandle);
            }
        }

        private void OnStatusButton(object sender, EventArgs e)
        {
            Controller.ShowPanel();        
        }
        
        /// <summary>
        /// Clears the whole in-use mask and re-enables the buttons even when Reset reports an
        /// error, so the UI can always return to the idle state.
        /// </summary>
        private void OnResetButton(object sender, EventArgs e)
        {
            ControllerErrorCodes retCode = Controller.Reset();
            if ( retCode != ControllerErrorCodes.GPEC_NOERROR ) 
            {
              AddStatusText("Error Resetting : " + retCode.ToString());
            }     
            m_InUseHandles = 0;
            UpdateMotionUI();          
        }

        /// <summary>
        /// Moves the XYZ handle to the cached target using the selected probe mode. Only an
        /// accepted move marks m_xyzHandle busy.
        /// </summary>
        private void OnLinear(object sender, EventArgs e)
        {
            ControllerErrorCodes retCode = Controller.Motion.Linear(m_xyzHandle, m_ProbeMode, m_Target_x, 
                m_Target_y, m_Target_z, true);
            if ( retCode != ControllerErrorCodes.GPEC_NOERROR ) 
            {
              AddStatusText("Error on Linear Move : " + retCode.ToString());
            }       
            else
            {            
              AddInuseHandles(m_xyzHandle);
            }
        }
        
        /// <summary>
        /// Builds four points from the cached target, used as the centre, and m_dRadius. It issues
        /// one Circular segment toward each point about that centre, then closes the profile.
        /// </summary>
        private void OnCircular(object sender, EventArgs e)
        {
            ClassPoint CircleCenter = new ClassPointClass();
            ClassPoint[] TempPoint = new ClassPoint[4];
			for(int i=0;i<4;i++)
			{
				TempPoint[i] = new ClassPointClass();
			}
            ControllerErrorCodes CloseProfileCode;
            double TargetZ = m_Target_z;
            double TargetY = m_Target_y;
            double TargetX = m_Target_x;
            
            CircleCenter.x = TargetX;
            CircleCenter.y = TargetY;
            CircleCenter.z = TargetZ;


            // Each case offsets the two in-plane coordinates by ±radius and keeps the third at the
            // centre. With XY, centre (10, 20, 5) and radius 2 gives (12, 22, 5), (12, 18, 5), (8,
            // 18, 5) and (8, 22, 5), the corners of a square of side 2r.
            switch (m_CircleAxes)
            {
            case CircleAxesTypes.caXY:
                TempPoint[0].x = CircleCenter.x + m_dRadius;
                TempPoint[0].y = CircleCenter.y + m_dRadius;
                TempPoint[0].z = CircleCenter.z;
                
                TempPoint[1].x = CircleCenter.x + m_dRadius;
                TempPoint[1].y = CircleCenter.y - m_dRadius;
                TempPoint[1].z = CircleCenter.z;

                TempPoint[2].x = CircleCenter.x - m_dRadius;
                TempPoint[2].y = CircleCenter.y - m_dRadius;
                TempPoint[2].z = CircleCenter.z;

                TempPoint[3].x = CircleCenter.x - m_dRadius;
                TempPoint[3].y = CircleCenter.y + m_dRadius;
                TempPoint[3].z = CircleCenter.z;
                break;
            case CircleAxesTypes.caYZ:
                TempPoint[0].x = CircleCenter.x;
                TempPoint[0].y = CircleCenter.y + m_dRadius;
                TempPoint[0].z = CircleCenter.z + m_dRadius;

                TempPoint[1].x = CircleCenter.x;
                TempPoint[1].y = CircleCenter.y + m_dRadius;
                TempPoint[1].z = CircleCenter.z - m_dRadius;

                TempPoint[2].x = CircleCenter.x;
                TempPoint[2].y = CircleCenter.y - m_dRadius;
                TempPoint[2].z = CircleCenter.z - m_dRadius;

                TempPoint[3].x = CircleCenter.x;
                TempPoint[3].y = CircleCenter.y - m_dRadius;
                TempPoint[3].z = CircleCenter.z + m_dRadius;
                break;
            case CircleAxesTypes.caZX:
                TempPoint[0].x = CircleCenter.x + m_dRadius;
                TempPoint[0].y = CircleCenter.y;
                TempPoint[0].z = CircleCenter.z + m_dRadius;

                TempPoint[1].x = CircleCenter.x + m_dRadius;
                TempPoint[1].y = CircleCenter.y;
                TempPoint[1].z = CircleCenter.z - m_dRadius;

                TempPoint[2].x = CircleCenter.x - m_dRadius;
                TempPoint[2].y = CircleCenter.y;
                TempPoint[2].z = CircleCenter.z - m_dRadius;

                TempPoint[3].x = CircleCenter.x - m_dRadius;
                TempPoint[3].y = CircleCenter.y;
                TempPoint[3].z = CircleCenter.z + m_dRadius;
                break;
            }
            int jj = 0;
            ControllerErrorCodes retCode;


            // All four segments are sent even if one fails; each failure is logged separately.
            // Each success ORs in the same m_xyzHandle bit, which has no further effect after the
            // first.
            do
            {
                retCode = Controller.Motion.Circular(m_xyzHandle, m_ProbeMode, m_CircleAxes, m_CircleMode,
                  TempPoint[jj].x, TempPoint[jj].y, TempPoint[jj].z, 
                  CircleCenter.x, CircleCenter.y,CircleCenter.z, true);
                if ( retCode != ControllerErrorCodes.GPEC_NOERROR ) 
                {
                    AddStatusText("Error on Circular Move : " + retCode.ToString());
                }  
                else
                {            
                	AddInuseHandles(m_xyzHandle);
                }
                jj++;
            }
            while (jj < 4);


            // CloseProfile runs after the loop whatever the segment results were, and its own
            // error is reported separately.
            CloseProfileCode = Controller.Motion.CloseProfile();
            if ( CloseProfileCode != ControllerErrorCodes.GPEC_NOERROR ) 
            {
              AddStatusText("Error on Circular Move CloseProfile : " + CloseProfileCode.ToString());
            }  
        }

        /// <summary>
        /// Issues a probe move through the stored point and direction on the XYZ handle, marking it
        /// busy only when the controller accepts the move.
        /// </summary>
        private void OnProbeVector(object sender, EventArgs e)
        {
            ControllerErrorCodes retCode = Controller.Motion.ProbeVector(m_xyzHandle, 
                m_LastProbeX, m_LastProbeY, m_LastProbeZ, m_LastProbeI, m_LastProbeJ, m_LastProbeK, true);
            if ( retCode != ControllerErrorCodes.GPEC_NOERROR ) 
            {
              AddStatusText("Error on Probe vector Move : " + retCode.ToString());
            }       
            else
            {            
            	AddInuseHandles(m_xyzHandle);
            }
        }
        
        /// <summary>
        /// Datums only the selected axis; the inner braces form a plain block. Its handle is the
        /// single bit 1 &lt;&lt; index, so axis 3 uses 8, and the same bit is recorded as in use on
        /// success.
        /// </summary>
        private void OnAxisDatum(object sender, EventArgs e)
        {   
    		ControllerErrorCodes retCode;    	    	
    		int i=m_AxisSelected;
    		{
    			retCode = Controller.get_AxisArray((short)i).MoveDatum((short)(1 << i), ProbeModeTypes.pmMachineCoords, true);
    			if ( retCode != ControllerErrorCodes.GPEC_NOERROR ) 
            	{
        			AddStatusText("Error on Axis Dataum Axis :" + i.ToString() + " Error : " + retCode.ToString());
            	}   
            	else
            	{            
              		AddInuseHandles((short)(1 << m_AxisSelected));
            	}
            }
        }

        /// <summary>
        /// Moves the selected axis to the value in AxisTargetNumericUpDown using the axis probe
        /// mode, with the same 1 &lt;&lt; index handle as the datum. For example, axis 1 uses
        /// handle 2.
        /// </summary>
        private void OnAxisMove(object sender, EventArgs e)
        {
            ControllerErrorCodes retCode;
    		decimal TempDecimal = AxisTargetNumericUpDown.Value;
    		int i=m_AxisSelected;
    		{
    			retCode = Controller.get_AxisArray((short)i).MoveTarget((short)(1 << i), m_AxisProbeMode, true, (double) TempDecimal);
    			if ( retCode != ControllerErrorCodes.GPEC_NOERROR ) 
            	{
        			AddStatusText("Error on Axis Move Axis :" + i.ToString() + " Error : " + retCode.ToString());
            	}   
            	else
            	{            
              		AddInuseHandles((short)(1 << m_AxisSelected));
            	}
            }
        }


        private void OnAxisChanged(object sender, EventArgs e)
        {
            m_AxisSelected = AxisComboBox.SelectedIndex ;        
        }

        /// <summary>
        /// Same index-to-mode table as OnProbeModeChanged, but it is stored separately so
        /// single-axis moves can use a different probe mode from XYZ moves.
        /// </summary>
        private void OnAxisProbeModeChanged(object sender, EventArgs e)
        {
            switch (AxisProbeModeComboBox.SelectedIndex)
            {
                case 0:
                    m_AxisProbeMode = ProbeModeTypes.pmMachineCoords;
                    break;
                case 1:
                    m_AxisProbeMode = ProbeModeTypes.pmWorkPieceCoords;
                    break;
                case 2:
                    m_AxisProbeMode = ProbeModeTypes.pmMachineCoordsStop;
                    break;
                case 3:
                    m_AxisProbeMode = ProbeModeTypes.pmMachineCoordsPlaneSplit;
                    break;
                case 4:
                    m_AxisProbeMode = ProbeModeTypes.pmMachineCoordsCrash;
                    break;
                case 5:
                    m_AxisProbeMode = ProbeModeTypes.pmMachineCoordsToolOffset;
                    break;
                case 6:
                    m_AxisProbeMode = ProbeModeTypes.pmMachineCoordsToolLength;
                    break;
            }
        }

    }
}
