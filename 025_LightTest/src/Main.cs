/*
 * A Windows Forms panel that controls a lighting controller through Lghtlib reads and writes at
 * numbered indices. On units with a stepper, it also loads a native camera library to set up
 * captures used while focusing. The constructor opens the controller, reads the unit type and LED
 * count, shows or hides group boxes to suit, and turns the camera exports into delegates. User
 * actions write values straight to the controller and start a skip countdown. A 50 ms timer calls
 * Readback, which refreshes the lighting controls only once that countdown has run out. Three
 * in-memory slots store and recall the ring and aux settings, and OnClosing releases the capture,
 * the camera, the library and the controller connection in that order.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using Velbetor;

namespace LightTest
{
	public class Main : System.Windows.Forms.Form
	{
		/// <summary>
		/// Window passed by ref to setup_capture; the start-capture handler sets cx, cy, dx, dy to
		/// 0, 0, 512, 384 and leaves the spares zero. The field order and count are what the native
		/// call reads, so the spare fields must stay.
		/// </summary>
		public struct CAM_WINDOW
		{
			public int cx;				// Compatible left position
			public int cy;				// Compatible top position
			public int dx;				// Done right position
			public int dy;				// Done bottom position
			public uint     spare1;
			public uint     spare2;
			public uint     spare3;
			public uint     spare4;
			public uint     spare5;
			public uint     spare6;
			public uint     spare7;
			public uint     spare8;
		}

		public enum CAPTURE_CONTROL_TYPES
		{
			CAPTURE_CONTROL_TYPE_STOP    	= 0,
			CAPTURE_CONTROL_TYPE_PAUSE   	= 1,
			CAPTURE_CONTROL_TYPE_PLAY    	= 2,
			CAPTURE_CONTROL_TYPE_FRAME_ADVANCE     	= 3
		}

		public enum CAPTURE_COORDINATE_TYPES
		{
			CAPTURE_COORDINATE_CAM			= 0,
			CAPTURE_COORDINATE_WINDOW		= 1
		}

		public enum CAPTURE_CURSOR_TYPES
		{
			CAPTURE_CURSOR_OFF				= 0,
			CAPTURE_CURSOR_CROSS_HAIRS		= 1,
			CAPTURE_CURSOR_CROSS_HAIRS_DASHED	= 2
		}

		public enum CAPTURE_OVERLAY_TYPES 
		{
			CAPTURE_OVERLAY_OFF			= 0,
			CAPTURE_OVERLAY_STANDARD		= 1,
			CAPTURE_OVERLAY_RAW_HISTOGRAM		= 2,
			CAPTURE_OVERLAY_ADJUSTED_HISTOGRAM	= 3
		}

		public enum CAPTURE_AUTO_ADJUST_MODES
		{
			CAPTURE_AUTO_ADJUST_OFF		= 0,
			CAPTURE_AUTO_ADJUST_ON		= 1
		}

		public enum COLOUR_CORRECTION_TYPES
		{
			COLOUR_CORRECTION_OFF		= 0,
			COLOUR_CORRECTION_ON		= 1,
		}
	
		/// <summary>
		/// Passed as cam_mode to setup_capture; the start-capture handler uses
		/// CAM_STANDARD_RES_FULL_SPEED.
		/// </summary>
		public enum CAM_OPERATION_MODES 
		{
			CAM_STANDARD_RES_FULL_SPEED	= 0,
			CAM_HIGH_RES_HALF_SPEED		= 1
		}

		public enum CAM_CAPTURE_TYPES 
		{
			CAPTURE_STOP            = 0, // set up but dont capture
			CAPTURE_IMMEDIATE       = 1, // capture one frame
			CAPTURE_ON_PROBE        = 2, // capture one frame if probed
			CAPTURE_REPEAT          = 3  // capture continuously
		}
	
		/// <summary>
		/// The native side receives the numeric value, so the jump from 2 to 20 must be kept. The
		/// start-capture handler requests CAM_RGB24.
		/// </summary>
		public enum CAM_FORMAT_TYPES 
		{
			CAM_RAW			= 0,
			CAM_RGB32		= 1,
			CAM_RGB24		= 2,
			CAM_RGBBYTE		= 20,
			CAM_RGBDOUBLE	= 21,
			CAM_GREYBYTE	= 22
		}

		public enum CAM_SYNC_TYPES
		{
			CAM_SYNC_OFF = 0, // Turn sync pulses OFF
			CAM_SYNC_CAPTURE_PULSE = 1, // Turn sync pulses ON and captures on a pulse edge
			CAM_SYNC_CAPTURE_SET = 2 // Turn sync pulses ON and one lock-in capture per set of pulses
		}
	
		public enum CAPTURE_CALLBACK_TYPES
		{
			CAPTURE_CALLBACK_CAPTURE_OCCURRED = 1,
			CAPTURE_CALLBACK_CAPTURE_ERROR = 2
		}

		/// <summary>
		/// open_cam takes this value; CAM_CLIENT_USER_TYPE is the one used here.
		/// </summary>
		public enum CAM_CLIENT_TYPES
		{
			CAM_CLIENT_USER_TYPE = 0,
			CAM_CLIENT_WDM_TYPE = 1
		}

		public enum CAPTURE_AUTO_EXPOSURE_MODES
		{
			CAPTURE_AUTO_EXPOSURE_OFF					= 0,
			CAPTURE_AUTO_EXPOSURE_GAIN					= 1,
			CAPTURE_AUTO_EXPOSURE_INTEGRATION_TIME		= 2,
			CAPTURE_AUTO_EXPOSURE_GAIN_AND_INTEGRATION_RATIO	= 3,
			CAPTURE_AUTO_EXPOSURE_GAIN_AND_INTEGRATION_MIN_TO_MAX = 4
		}

		public enum CAPTURE_IMAGE_ADUSTMENT_TYPES
		{

			CAPTURE_IMAGE_ADJUSTMENT_PER_COLOUR			= 0,
			CAPTURE_IMAGE_ADJUSTMENT_COMBINED_COLOURS	= 1
		}

		/// <summary>
		/// Contrast and brightness for one colour channel, nested four times in
		/// CAPTURE_IMAGE_ADJUSTMENT; the start-capture handler sets contrast 1.0 and brightness 0.0
		/// on each.
		/// </summary>
		[StructLayout(LayoutKind.Sequential)]
		public struct CAPTURE_COLOUR_ADJUSTMENT
		{
			public double	contrast;			// contrast of each colour component
			public double	brightness;			// brightness of each colour component
			public uint	spare1;
			public uint	spare2;
			public uint	spare3;
			public uint	spare4;
			public uint	spare5;
			public uint	spare6;
			public uint	spare7;
			public uint	spare8;
		}

		/// <summary>
		/// Passed by ref to setup_capture. Only the four colour adjustments are set by the
		/// start-capture handler; greyscale, pad1 and the spares stay zero from the default
		/// constructor.
		/// </summary>
		[StructLayout(LayoutKind.Sequential)]
		public struct CAPTURE_IMAGE_ADJUSTMENT
		{
			public CAPTURE_COLOUR_ADJUSTMENT rgbColourAdjust; // contrast and brightness adjustment params for combined colour RGB image data
			public CAPTURE_COLOUR_ADJUSTMENT redColourAdjust; // contrast and brightness adjustment params for red component of image data
			public CAPTURE_COLOUR_ADJUSTMENT greenColourAdjust; // contrast and brightness adjustment params for green component of image data
			public CAPTURE_COLOUR_ADJUSTMENT blueColourAdjust; // contrast and brightness adjustment params for blue component of image data

			public int			  greyscale;		// TRUE for libversion of 3.4 or higher useGreyscale for user client library only. When enabled, red, green and blue data is the same.	
			public int			  pad1;
			public uint		  spare1;
			public uint		  spare2;
			public uint		  spare3;
			public uint		  spare4;
			public uint		  spare5;
			public uint		  spare6;
			public uint		  spare7;
			public uint		  spare8;
		}

		/// <summary>
		/// Nested as the exposure member of CAPTURE_AUTO_ADJUST_PARAMS. The start-capture handler
		/// selects gain mode with gain 1 to 8 and integration time 1 to 100 with nominal 10. It
		/// leaves flicker_frequency, the ratio and num_filter_frames at zero.
		/// </summary>
		[StructLayout(LayoutKind.Sequential)]
		public struct CAPTURE_AUTO_EXPOSURE_PARAMS
		{
		    public double flicker_frequency;       // These parameters are used to calculate the maximum integration time 
													// that will eliminate flicker caused by mains frequency (for AC lighting).
													// It is only used when determining the auto exposure maximum integration
													// time limit for operation modes with _50_FLICKER etc in the name.
		    public double nominal_gain;			// "user preffered Gain (8 default for "CAPTURE_AUTO_EXPOSURE_GAIN" and 1 for 
	    										// "CAPTURE_AUTO_EXPOSURE_INTEGRATION_TIME" and "CAPTURE_AUTO_EXPOSURE_GAIN_AND_INTEGRATION_RATIO")
 
		    public double min_gain;			// "minimum acceptable Gain (1 default)"
		    public double max_gain; 			// "maximum allowable Gain (8 default)"
	
		    public double nominal_integration_time;// "user prefferred integration time (50 default for "CAPTURE_AUTO_EXPOSURE_INTEGRATION_TIME" and 1 for 
											// "CAPTURE_AUTO_EXPOSURE_GAIN" and "CAPTURE_AUTO_EXPOSURE_GAIN_AND_INTEGRATION_RATIO")                         
		    public double min_integration_time; 	// "minimum ingegration limit (1 default)"                       
		    public double max_integration_time; 	// "max integration limit (100 default)"    
	    
		    // The intermediate image histogram data is also used to determine image saturation level 
		    // (the data comes from the camera hardware 12 bit pixel data values). 
		    // When this number is exceeded the integration time is decreased. At the end of an integration 
		    // period (the length is determined from where the overflow occurred for speed) if the current 
		    // number of saturated pixels is still over this threshold the gain is decreased if possible.
	 	
		    public double gain_and_integration_time_ratio;	// Ratio of integration time control to use (0 == gain exclusively used, 
		    											// 1 == integration time exlusively used)
	
		    public CAPTURE_AUTO_EXPOSURE_MODES exposure_mode;  // "how exposure is to be adjusted"
		    public int num_filter_frames;			// "number of auto exposure update frames to be averaged before auto exposure calculations are made, higher is more stable but can be less respnsive"
		    public int							pad1;
		    public int							pad2;
		    public uint     spare1;
			public uint     spare2;
			public uint     spare3;
			public uint     spare4;
			public uint     spare5;
			public uint     spare6;
			public uint     spare7;
			public uint     spare8;
		} 

		/// <summary>
		/// Passed by ref to setup_auto_adjust right after setup_capture. The enum members travel as
		/// their numeric values, and the pad and spare fields are part of the layout the native
		/// side reads, so none may be removed or reordered.
		/// </summary>
		[StructLayout(LayoutKind.Sequential)]
		public struct CAPTURE_AUTO_ADJUST_PARAMS
		{
			public CAPTURE_AUTO_EXPOSURE_PARAMS exposure;
			public CAPTURE_AUTO_ADJUST_MODES adjust_mode; // "whether the auto adjuster should be turned on or off"
			public CAPTURE_IMAGE_ADUSTMENT_TYPES adjustment_type; // "seperate red, green and blue correction, or the same correction for all three"	    
			public double min_threshold;		// "the minimum ratio of saturated pixels to total pixels allowed to exist before decreasing integration and or
											// gain (0.01 = default)"     
			public double max_threshold;		// "the maximum ratio of saturated pixels to total pixels allowed to exist before increasing integration and or gain (0.01 = default)" 
			public uint     spare1;
			public uint     spare2;
			public uint     spare3;
			public uint     spare4;
			public uint     spare5;
			public uint     spare6;
			public uint     spare7;
			public uint     spare8;
		}

		private System.ComponentModel.IContainer components;
		private LightRing_Control _lightRing_Control;
		private System.Windows.Forms.GroupBox _aux1GroupBox;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.TextBox _aux1PowerTextBox;
		private System.Windows.Forms.VScrollBar _aux1PowerVScrollBar;
		private System.Windows.Forms.GroupBox _022Aux2GroupBox;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.TextBox _aux2PowerTextBox;
		private System.Windows.Forms.VScrollBar _aux2PowerVScrollBar;
		private System.Windows.Forms.CheckBox _aux1EnableCheckBox;
		private System.Windows.Forms.CheckBox _aux2EnableCheckBox;
		private System.Windows.Forms.GroupBox _022ControlGroupBox;
		private System.Windows.Forms.CheckBox _022ControlEnableCheckBox;
		private System.Windows.Forms.CheckBox _022ControlReadyCheckbox;
		private System.Windows.Forms.Button _022Store3Button;
		private System.Windows.Forms.Button _002Memory3Button;
		private System.Windows.Forms.Button _022Store2Button;
		private System.Windows.Forms.Button _002Memory2Button;
		private System.Windows.Forms.Button _022Store1Button;
		private System.Windows.Forms.Button _002Memory1Button;
		private System.Windows.Forms.Timer _lightUtilTimer;
		private System.Windows.Forms.GroupBox _026StepperControlGroupBox;
		private System.Windows.Forms.TextBox _026StepperControlDebugValTextBox;
		private System.Windows.Forms.CheckBox _026StepperControlNegativeLimitCheckBox;
		private System.Windows.Forms.CheckBox _026StepperControlPositiveLimitCheckBox;
		private System.Windows.Forms.Button _026StepperControlJobPosButton;
		private System.Windows.Forms.Button _026StepperControlJogNegButton;
		private System.Windows.Forms.Button _026StepperControlUpdateButton;
		private System.Windows.Forms.Button _026StepperControlPlus5KButton;
		private System.Windows.Forms.TextBox _026StepperControlFeedTextBox;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.TextBox _026StepperControlTargetTextBox;
		private System.Windows.Forms.Label label7;
		private System.Windows.Forms.TextBox _026StepperControlPositionTextBox;
		private System.Windows.Forms.Label label8;
		private System.Windows.Forms.TextBox _026StepperControlLimitTextBox;
		private System.Windows.Forms.Label label11;
		private System.Windows.Forms.TextBox _026StepperControlVFFTextBox;
		private System.Windows.Forms.Label label12;
		private System.Windows.Forms.TextBox _026StepperControlKVTextBox;
		private System.Windows.Forms.Label label13;
		private System.Windows.Forms.TextBox _026StepperControlDecelTextBox;
		private System.Windows.Forms.Label label9;
		private System.Windows.Forms.TextBox _026StepperControlAccelTextBox;
		private System.Windows.Forms.Label label10;
		private System.Windows.Forms.GroupBox _026LightAndFocusControlGroupBox;
		private System.Windows.Forms.Splitter splitter1;
		private System.Windows.Forms.Button _026FocusControlStopCaptureButton;
		private System.Windows.Forms.Button _026FocusControlStartCaptureButton;
		private System.Windows.Forms.Button _026FocusControlFocusPositiveButton;
		private System.Windows.Forms.Button _026FocusControlFocusNegativeButton;
		private System.Windows.Forms.TextBox _026FocusControlStateTextBox;
		private System.Windows.Forms.TextBox _026FocusControlFocusNumTextBox;
		private System.Windows.Forms.Label _focusStateLabel;
		private System.Windows.Forms.Label _focusNumLabel;
		private System.Windows.Forms.TextBox _026FocusControlThresholdTextBox;
		private System.Windows.Forms.Label _focusThresholdLabel;
		private System.Windows.Forms.CheckBox _026LightControl8UVCheckBox;
		private System.Windows.Forms.CheckBox _026LightControlReadyCheckBox;
		private System.Windows.Forms.CheckBox _026LightControlEnableCheckBox;
		private System.Windows.Forms.TextBox _026FocusControlCameraStreamIDTextBox;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.CheckBox _026LightControl8UVCheckBox2;
		/// <summary>
		/// Starts true and only the unit-type checks in the constructor clear it, so a unit type
		/// other than 1, 2 or 3 is handled as a 022.
		/// </summary>
		private bool _is022 = true;
		private bool _is036 = false;
		/// <summary>
		/// Set for a 022 that reports a stepper type above zero and for every 026; it decides
		/// whether the camera library is loaded and the stepper fields are read back.
		/// </summary>
		private bool _hasStepperControl = false;

		/// <summary>
		/// Number of Readback calls whose lighting refresh is skipped after a user edit; at the 50
		/// ms timer interval, 10 is about half a second.
		/// </summary>
		private int _skipCount = 10;
		/// <summary>
		/// Countdown set to _skipCount by the lighting handlers and lowered by one per Readback.
		/// Lighting controls are re-read only when it is 0: after an edit it goes 10, 9 … 1, 0, so
		/// the eleventh tick reads again.
		/// </summary>
		private int _skipLightRingUpdate = 0;
		/// <summary>
		/// LED count read from index 24; it is only checked to decide whether the second 8UV box
		/// shows on a 036.
		/// </summary>
		private int _ledCount = 16;

		/// <summary>
		/// Native capture handle from alloc_capture. Zero means no capture is allocated, and the
		/// start, stop and closing paths all test for that.
		/// </summary>
		private uint _capture = 0;
		/// <summary>
		/// Camera library module handle; it stays 0 if loading failed or was never tried, and
		/// OnClosing frees it only when non-zero.
		/// </summary>
		private IntPtr m_pDll = (IntPtr)0;
		private long  _captureSize = 0;
		private int m_unitType;

		/// <summary>
		/// Bound to the camera exports in the constructor and left null unless m_bCamAvail is true;
		/// every call to them sits behind that flag, a non-zero _capture or m_bCamOpened, which are
		/// only set when the library is available.
		/// </summary>
		private Open_cam open_cam;
		private Close_cam close_cam;
		private Alloc_capture alloc_capture;
		private Setup_capture setup_capture;
		private Setup_auto_adjust setup_auto_adjust;
		private Reset_capture reset_capture;
		private Free_capture free_capture; 

		/// <summary>
		/// Raw export addresses from GetProcAddress; a zero in any of them makes the constructor
		/// release the library.
		/// </summary>
		private IntPtr pfopen_cam;
		private IntPtr pfclose_cam;
		private IntPtr pfalloc_capture;
		private IntPtr pfsetup_capture;
		private IntPtr pfsetup_auto_adjust;
		private IntPtr pfreset_capture;
		private IntPtr pffree_capture;

		private bool m_bUsingLights;
		/// <summary>
		/// Set once open_cam succeeds and cleared after close_cam, so the stop and closing paths
		/// close the camera only once per open.
		/// </summary>
		private bool m_bCamOpened;

		/// <summary>
		/// True only when the library loaded and all seven exports resolved. It decides whether the
		/// start-capture handler opens the camera itself or takes a handle typed into the Cam
		/// Handle box.
		/// </summary>
		private bool m_bCamAvail = false;

#region memory state
		/// <summary>
		/// Three snapshot slots, indexed 0 to 2 by the Store and Memory buttons. The same index
		/// across all nine arrays forms one snapshot. Aux power is kept as the raw, negative scroll
		/// bar value.
		/// </summary>
		private int[] _022_IntensityMemory = new int[3];
		private int[] _022_DirectionMemory = new int[3];
		private int[] _022_WidthMemory = new int[3];
		private int[] _022_Aux1Memory = new int[3];
		private int[] _022_Aux2Memory = new int[3];
		private int[] _022_RingEnableMemory = new int[3];
		private int[] _022_Aux1EnableMemory = new int[3];
		private int[] _022_Aux2EnableMemory = new int[3];
		private int[] _022_EnableMemory = new int[3];
#endregion
		/// <summary>
		/// Builds the form, wires the ring control's change events, opens the controller and sets
		/// up the panel for the unit it reports. If open_light returns non-zero the form is closed
		/// and nothing else is configured. Otherwise the layout follows the unit type, the camera
		/// library is loaded for stepper units, and a first Readback fills the controls.
		/// </summary>
		public Main()
		{
			// Required for Windows Form Designer support
			InitializeComponent();
			this.SetStyle(ControlStyles.UserPaint, true);
			this.SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
			this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			this.UpdateStyles();
			// Each ring handler writes one value to the controller and restarts the readback skip
			// countdown.
			_lightRing_Control.RingDirectionChangedEvent +=new EventHandler(_lightRing_Control_RingDirectionChangedEvent);
			_lightRing_Control.RingWidthChangedEvent +=new EventHandler(_lightRing_Control_RingWidthChangedEvent);
			_lightRing_Control.RingPowerChangedEvent +=new EventHandler(_lightRing_Control_RingPowerChangedEvent);
			_lightRing_Control.RingEnableChangedEvent +=new EventHandler(_lightRing_Control_RingEnableChangedEvent);
			int status = Lghtlib.open_light( );
			if (status != 0)
			{
				MessageBox.Show("Cannot connect to Light Controller","Velbetor 022 Lighting Control Panel",MessageBoxButtons.OK, MessageBoxIcon.Stop);
				Close();
			}
			else
			{		
				// The aux bars run from a negative Minimum up to 0, so the top of a bar, its
				// Minimum, is full power. For example, if read_light(32, 0) returns 100, Aux 1
				// spans -100 to 0, and a Value of -100 sends 100.
				_aux1PowerVScrollBar.Minimum = -Lghtlib.read_light(32, 0);
				_aux2PowerVScrollBar.Minimum = -Lghtlib.read_light(42, 0);
				_ledCount = Lghtlib.read_light(24, 0);
				int unitType = Lghtlib.read_light(8, 0);
				_lightRing_Control.m_unitType = unitType;
				m_unitType = unitType;

				// Unit type 1 is a 022, which gets stepper controls only when index 58 reads above
				// zero. Type 2 is a 026 and always has them; type 3 is a 036 and never does.
				if(unitType == 1) // 022
				{
					_is022 = true;
					int stepType = Lghtlib.read_light(58,0);
					if(stepType > 0)
					{
						_hasStepperControl = true;
					}
				}
				else if(unitType == 2) // 026
				{
					_is022 = false;
					_hasStepperControl = true;
				}
				else if(unitType == 3) // 036
				{
					_is022 = false;
					_is036 = true;
					_hasStepperControl = false;
				}


				// BuildRingControl is given 64 for a 022, the value at index 24 for a 036 and 16
				// for any other unit.
				if(_is022)
				{
					_022Aux2GroupBox.Visible = true;
					_022ControlGroupBox.Visible = true;
					_lightRing_Control.BuildRingControl(64);
				}
				else if(_is036)
				{
					_022Aux2GroupBox.Visible = false;
					_aux1GroupBox.Visible = false;
					_022ControlGroupBox.Visible = true;
					_lightRing_Control.BuildRingControl(Lghtlib.read_light(24,0));
				}
				else
				{
					_022Aux2GroupBox.Visible = false;
					_022ControlGroupBox.Visible = false;
					_lightRing_Control.BuildRingControl(16);
				}
				if(_hasStepperControl)
				{
					_026LightAndFocusControlGroupBox.Visible = true;
					_026StepperControlGroupBox.Visible = true;

					// The library name follows the process bitness, since a process can only load
					// a DLL of its own bitness. If IntPtr.Size were neither 4 nor 8, m_pDll stays
					// 0 and the failure branch below runs.
					if( IntPtr.Size == 8 ) // 64 bit
					{
						m_pDll = NativeMethods.LoadLibrary("CamLib64.DLL");
					}
					else if( IntPtr.Size == 4 ) // 32 bit
					{
						m_pDll = NativeMethods.LoadLibrary("CamLib.DLL");
					}

					if( m_pDll != (IntPtr)0) 
					{
						// Each export is looked up by name and turned into a delegate only when
						// found; the check after all seven decides whether any was missing.
						pfopen_cam = NativeMethods.GetProcAddress(m_pDll, "open_cam");
						if(pfopen_cam != (IntPtr)0)
						{
							//get our exported method
							open_cam = (Open_cam)Marshal.GetDelegateForFunctionPointer(pfopen_cam, typeof(Open_cam));
						}

						pfclose_cam = NativeMethods.GetProcAddress(m_pDll, "close_cam");
						if(pfclose_cam != (IntPtr)0)
						{
							//get our exported method
							close_cam = (Close_cam)Marshal.GetDelegateForFunctionPointer(pfclose_cam, typeof(Close_cam));
						}

						pfalloc_capture = NativeMethods.GetProcAddress(m_pDll, "alloc_capture");
						if(pfalloc_capture != (IntPtr)0)
						{
							//get our exported method
							alloc_capture = (Alloc_capture)Marshal.GetDelegateForFunctionPointer(pfalloc_capture, typeof(Alloc_capture));
						}

						pfsetup_capture = NativeMethods.GetProcAddress(m_pDll, "setup_capture");
						if(pfsetup_capture != (IntPtr)0)
						{
							//get our exported method
							setup_capture = (Setup_capture)Marshal.GetDelegateForFunctionPointer(pfsetup_capture, typeof(Setup_capture));
						}

						pfsetup_auto_adjust = NativeMethods.GetProcAddress(m_pDll, "setup_auto_adjust");
						if(pfsetup_auto_adjust != (IntPtr)0)
						{
							//get our exported method
							setup_auto_adjust = (Setup_auto_adjust)Marshal.GetDelegateForFunctionPointer(pfsetup_auto_adjust, typeof(Setup_auto_adjust));
						}

						pfreset_capture = NativeMethods.GetProcAddress(m_pDll, "reset_capture");
						if(pfreset_capture != (IntPtr)0)
						{
							//get our exported method
							reset_capture = (Reset_capture)Marshal.GetDelegateForFunctionPointer(pfreset_capture, typeof(Reset_capture));
						}

						pffree_capture = NativeMethods.GetProcAddress(m_pDll, "free_capture");
						if(pffree_capture != (IntPtr)0)
						{
							//get our exported method
							free_capture = (Free_capture)Marshal.GetDelegateForFunctionPointer(pffree_capture, typeof(Free_capture));
						}

						// One missing export makes the camera path unusable. The library is
						// released and the handle cleared so OnClosing will not free it again, and
						// the focus panel and its Cam Handle label are disabled.
						if( pfopen_cam == (IntPtr)0  ||
						    pfclose_cam == (IntPtr)0  ||
							pfalloc_capture == (IntPtr)0  ||
							pfsetup_capture == (IntPtr)0  ||
							pfsetup_auto_adjust == (IntPtr)0  ||
							pfreset_capture == (IntPtr)0  ||
							pffree_capture == (IntPtr)0  )
						{
							NativeMethods.FreeLibrary(m_pDll);
							m_pDll = (IntPtr)0;
							splitter1.Enabled = false;
							label2.Enabled = false;
							System.Windows.Forms.MessageBox.Show("Failed to Opem Camera Interface");
						}
						else
						{
							// Only after this does the camera-opening branch of the start-capture
							// handler become reachable.
							m_bCamAvail = true;
						}
					}
					else
					{
						// LoadLibrary failed, so the same controls are disabled as for a missing
						// export, with no handle to release.
						splitter1.Enabled = false;
						label2.Enabled = false;
						System.Windows.Forms.MessageBox.Show("Failed to Opem Camera Interface");
					}
				}
				else
				{
					// A 036 with 16 LEDs shows the second 8UV box inside the Control group, since
					// the Light And Focus group holding the first one is hidden.
					if(_is036 && _ledCount == 16)
					{
						_026LightControl8UVCheckBox2.Visible = true;
					}

					_026LightAndFocusControlGroupBox.Visible = false;
					_026StepperControlGroupBox.Visible = false;
				}
				// First fill of the controls; the skip countdown is still 0 here, so every
				// lighting value is read.
				Readback();

			}

		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				// components owns the 50 ms timer, so disposing it also stops the ticks.
				if(components != null)
				{
					components.Dispose();
				}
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
            this.components = new System.ComponentModel.Container();
            this._aux1GroupBox = new System.Windows.Forms.GroupBox();
            this._aux1EnableCheckBox = new System.Windows.Forms.CheckBox();
            this.label3 = new System.Windows.Forms.Label();
            this._aux1PowerTextBox = new System.Windows.Forms.TextBox();
            this._aux1PowerVScrollBar = new System.Windows.Forms.VScrollBar();
            this._022Aux2GroupBox = new System.Windows.Forms.GroupBox();
            this._aux2EnableCheckBox = new System.Windows.Forms.CheckBox();
            this.label1 = new System.Windows.Forms.Label();
            this._aux2PowerTextBox = new System.Windows.Forms.TextBox();
            this._aux2PowerVScrollBar = new System.Windows.Forms.VScrollBar();
            this._022ControlGroupBox = new System.Windows.Forms.GroupBox();
            this._026LightControl8UVCheckBox2 = new System.Windows.Forms.CheckBox();
            this._022ControlEnableCheckBox = new System.Windows.Forms.CheckBox();
            this._022ControlReadyCheckbox = new System.Windows.Forms.CheckBox();
            this._022Store3Button = new System.Windows.Forms.Button();
            this._002Memory3Button = new System.Windows.Forms.Button();
            this._022Store2Button = new System.Windows.Forms.Button();
            this._002Memory2Button = new System.Windows.Forms.Button();
            this._022Store1Button = new System.Windows.Forms.Button();
            this._002Memory1Button = new System.Windows.Forms.Button();
            this._lightUtilTimer = new System.Windows.Forms.Timer(this.components);
            this._026StepperControlGroupBox = new System.Windows.Forms.GroupBox();
            this._026StepperControlLimitTextBox = new System.Windows.Forms.TextBox();
            this.label11 = new System.Windows.Forms.Label();
            this._026StepperControlVFFTextBox = new System.Windows.Forms.TextBox();
            this.label12 = new System.Windows.Forms.Label();
            this._026StepperControlKVTextBox = new System.Windows.Forms.TextBox();
            this.label13 = new System.Windows.Forms.Label();
            this._026StepperControlDecelTextBox = new System.Windows.Forms.TextBox();
            this.label9 = new System.Windows.Forms.Label();
            this._026StepperControlAccelTextBox = new System.Windows.Forms.TextBox();
            this.label10 = new System.Windows.Forms.Label();
            this._026StepperControlDebugValTextBox = new System.Windows.Forms.TextBox();
            this._026StepperControlNegativeLimitCheckBox = new System.Windows.Forms.CheckBox();
            this._026StepperControlPositiveLimitCheckBox = new System.Windows.Forms.CheckBox();
            this._026StepperControlJobPosButton = new System.Windows.Forms.Button();
            this._026StepperControlJogNegButton = new System.Windows.Forms.Button();
            this._026StepperControlUpdateButton = new System.Windows.Forms.Button();
            this._026StepperControlPlus5KButton = new System.Windows.Forms.Button();
            this._026StepperControlFeedTextBox = new System.Windows.Forms.TextBox();
            this.label6 = new System.Windows.Forms.Label();
            this._026StepperControlTargetTextBox = new System.Windows.Forms.TextBox();
            this.label7 = new System.Windows.Forms.Label();
            this._026StepperControlPositionTextBox = new System.Windows.Forms.TextBox();
            this.label8 = new System.Windows.Forms.Label();
            this._026LightAndFocusControlGroupBox = new System.Windows.Forms.GroupBox();
            this._026FocusControlCameraStreamIDTextBox = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this._026LightControl8UVCheckBox = new System.Windows.Forms.CheckBox();
            this._026LightControlReadyCheckBox = new System.Windows.Forms.CheckBox();
            this._026LightControlEnableCheckBox = new System.Windows.Forms.CheckBox();
            this.splitter1 = new System.Windows.Forms.Splitter();
            this._026FocusControlStopCaptureButton = new System.Windows.Forms.Button();
            this._026FocusControlStartCaptureButton = new System.Windows.Forms.Button();
            this._026FocusControlFocusPositiveButton = new System.Windows.Forms.Button();
            this._026FocusControlFocusNegativeButton = new System.Windows.Forms.Button();
            this._026FocusControlStateTextBox = new System.Windows.Forms.TextBox();
            this._026FocusControlFocusNumTextBox = new System.Windows.Forms.TextBox();
            this._focusStateLabel = new System.Windows.Forms.Label();
            this._focusNumLabel = new System.Windows.Forms.Label();
            this._026FocusControlThresholdTextBox = new System.Windows.Forms.TextBox();
            this._focusThresholdLabel = new System.Windows.Forms.Label();
            this._lightRing_Control = new LightRing_Control();
            this._aux1GroupBox.SuspendLayout();
            this._022Aux2GroupBox.SuspendLayout();
            this._022ControlGroupBox.SuspendLayout();
            this._026StepperControlGroupBox.SuspendLayout();
            this._026LightAndFocusControlGroupBox.SuspendLayout();
            this.splitter1.SuspendLayout();
            this.SuspendLayout();
            // 
            // _aux1GroupBox
            // 
            this._aux1GroupBox.Controls.Add(this._aux1EnableCheckBox);
            this._aux1GroupBox.Controls.Add(this.label3);
            this._aux1GroupBox.Controls.Add(this._aux1PowerTextBox);
            this._aux1GroupBox.Controls.Add(this._aux1PowerVScrollBar);
            this._aux1GroupBox.Dock = System.Windows.Forms.DockStyle.Left;
            this._aux1GroupBox.Location = new System.Drawing.Point(380, 0);
            this._aux1GroupBox.Name = "_aux1GroupBox";
            this._aux1GroupBox.Size = new System.Drawing.Size(70, 326);
            this._aux1GroupBox.TabIndex = 1;
            this._aux1GroupBox.TabStop = false;
            this._aux1GroupBox.Text = "Aux 1";
            // 
            // _aux1EnableCheckBox
            // 
            this._aux1EnableCheckBox.AutoSize = true;
            this._aux1EnableCheckBox.Location = new System.Drawing.Point(6, 293);
            this._aux1EnableCheckBox.Name = "_aux1EnableCheckBox";
            this._aux1EnableCheckBox.Size = new System.Drawing.Size(59, 17);
            this._aux1EnableCheckBox.TabIndex = 23;
            this._aux1EnableCheckBox.Text = "Enable";
            this._aux1EnableCheckBox.UseVisualStyleBackColor = true;
            this._aux1EnableCheckBox.CheckedChanged += new System.EventHandler(this._aux1EnableCheckBox_CheckedChanged);
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(11, 17);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(37, 13);
            this.label3.TabIndex = 22;
            this.label3.Text = "Power";
            // 
            // _aux1PowerTextBox
            // 
            this._aux1PowerTextBox.Enabled = false;
            this._aux1PowerTextBox.Location = new System.Drawing.Point(14, 267);
            this._aux1PowerTextBox.Name = "_aux1PowerTextBox";
            this._aux1PowerTextBox.ReadOnly = true;
            this._aux1PowerTextBox.Size = new System.Drawing.Size(25, 20);
            this._aux1PowerTextBox.TabIndex = 21;
            this._aux1PowerTextBox.TabStop = false;
            this._aux1PowerTextBox.Text = "0";
            this._aux1PowerTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // _aux1PowerVScrollBar
            // 
            this._aux1PowerVScrollBar.LargeChange = 1;
            this._aux1PowerVScrollBar.Location = new System.Drawing.Point(14, 41);
            this._aux1PowerVScrollBar.Maximum = 0;
            this._aux1PowerVScrollBar.Minimum = -255;
            this._aux1PowerVScrollBar.Name = "_aux1PowerVScrollBar";
            this._aux1PowerVScrollBar.Size = new System.Drawing.Size(23, 223);
            this._aux1PowerVScrollBar.TabIndex = 20;
            this._aux1PowerVScrollBar.Scroll += new System.Windows.Forms.ScrollEventHandler(this._aux1PowerVScrollBar_Scroll);
            // 
            // _022Aux2GroupBox
            // 
            this._022Aux2GroupBox.Controls.Add(this._aux2EnableCheckBox);
            this._022Aux2GroupBox.Controls.Add(this.label1);
            this._022Aux2GroupBox.Controls.Add(this._aux2PowerTextBox);
            this._022Aux2GroupBox.Controls.Add(this._aux2PowerVScrollBar);
            this._022Aux2GroupBox.Dock = System.Windows.Forms.DockStyle.Left;
            this._022Aux2GroupBox.Location = new System.Drawing.Point(450, 0);
            this._022Aux2GroupBox.Name = "_022Aux2GroupBox";
            this._022Aux2GroupBox.Size = new System.Drawing.Size(70, 326);
            this._022Aux2GroupBox.TabIndex = 2;
            this._022Aux2GroupBox.TabStop = false;
            this._022Aux2GroupBox.Text = "Aux 2";
            // 
            // _aux2EnableCheckBox
            // 
            this._aux2EnableCheckBox.AutoSize = true;
            this._aux2EnableCheckBox.Location = new System.Drawing.Point(5, 293);
            this._aux2EnableCheckBox.Name = "_aux2EnableCheckBox";
            this._aux2EnableCheckBox.Size = new System.Drawing.Size(59, 17);
            this._aux2EnableCheckBox.TabIndex = 23;
            this._aux2EnableCheckBox.Text = "Enable";
            this._aux2EnableCheckBox.UseVisualStyleBackColor = true;
            this._aux2EnableCheckBox.CheckedChanged += new System.EventHandler(this._aux2EnableCheckBox_CheckedChanged);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(11, 17);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(37, 13);
            this.label1.TabIndex = 22;
            this.label1.Text = "Power";
            // 
            // _aux2PowerTextBox
            // 
            this._aux2PowerTextBox.Enabled = false;
            this._aux2PowerTextBox.Location = new System.Drawing.Point(14, 267);
            this._aux2PowerTextBox.Name = "_aux2PowerTextBox";
            this._aux2PowerTextBox.ReadOnly = true;
            this._aux2PowerTextBox.Size = new System.Drawing.Size(25, 20);
            this._aux2PowerTextBox.TabIndex = 21;
            this._aux2PowerTextBox.TabStop = false;
            this._aux2PowerTextBox.Text = "0";
            this._aux2PowerTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // _aux2PowerVScrollBar
            // 
            this._aux2PowerVScrollBar.LargeChange = 1;
            this._aux2PowerVScrollBar.Location = new System.Drawing.Point(14, 41);
            this._aux2PowerVScrollBar.Maximum = 0;
            this._aux2PowerVScrollBar.Minimum = -255;
            this._aux2PowerVScrollBar.Name = "_aux2PowerVScrollBar";
            this._aux2PowerVScrollBar.Size = new System.Drawing.Size(23, 223);
            this._aux2PowerVScrollBar.TabIndex = 20;
            this._aux2PowerVScrollBar.Scroll += new System.Windows.Forms.ScrollEventHandler(this._aux2PowerVScrollBar_Scroll);
            // 
            // _022ControlGroupBox
            // 
            this._022ControlGroupBox.Controls.Add(this._026LightControl8UVCheckBox2);
            this._022ControlGroupBox.Controls.Add(this._022ControlEnableCheckBox);
            this._022ControlGroupBox.Controls.Add(this._022ControlReadyCheckbox);
            this._022ControlGroupBox.Controls.Add(this._022Store3Button);
            this._022ControlGroupBox.Controls.Add(this._002Memory3Button);
            this._022ControlGroupBox.Controls.Add(this._022Store2Button);
            this._022ControlGroupBox.Controls.Add(this._002Memory2Button);
            this._022ControlGroupBox.Controls.Add(this._022Store1Button);
            this._022ControlGroupBox.Controls.Add(this._002Memory1Button);
            this._022ControlGroupBox.Dock = System.Windows.Forms.DockStyle.Left;
            this._022ControlGroupBox.Location = new System.Drawing.Point(520, 0);
            this._022ControlGroupBox.Name = "_022ControlGroupBox";
            this._022ControlGroupBox.Size = new System.Drawing.Size(180, 326);
            this._022ControlGroupBox.TabIndex = 3;
            this._022ControlGroupBox.TabStop = false;
            this._022ControlGroupBox.Text = "Control";
            // 
            // _026LightControl8UVCheckBox2
            // 
            this._026LightControl8UVCheckBox2.AutoSize = true;
            this._026LightControl8UVCheckBox2.Location = new System.Drawing.Point(6, 241);
            this._026LightControl8UVCheckBox2.Name = "_026LightControl8UVCheckBox2";
            this._026LightControl8UVCheckBox2.Size = new System.Drawing.Size(47, 17);
            this._026LightControl8UVCheckBox2.TabIndex = 40;
            this._026LightControl8UVCheckBox2.Text = "8UV";
            this._026LightControl8UVCheckBox2.UseVisualStyleBackColor = true;
            this._026LightControl8UVCheckBox2.CheckedChanged += new System.EventHandler(this._026LightControl8UVCheckBox2_CheckedChanged);
            // 
            // _022ControlEnableCheckBox
            // 
            this._022ControlEnableCheckBox.AutoSize = true;
            this._022ControlEnableCheckBox.Location = new System.Drawing.Point(6, 293);
            this._022ControlEnableCheckBox.Name = "_022ControlEnableCheckBox";
            this._022ControlEnableCheckBox.Size = new System.Drawing.Size(59, 17);
            this._022ControlEnableCheckBox.TabIndex = 25;
            this._022ControlEnableCheckBox.Text = "Enable";
            this._022ControlEnableCheckBox.UseVisualStyleBackColor = true;
            this._022ControlEnableCheckBox.CheckedChanged += new System.EventHandler(this._022ControlEnableCheckBox_CheckedChanged);
            // 
            // _022ControlReadyCheckbox
            // 
            this._022ControlReadyCheckbox.AutoSize = true;
            this._022ControlReadyCheckbox.Enabled = false;
            this._022ControlReadyCheckbox.Location = new System.Drawing.Point(6, 267);
            this._022ControlReadyCheckbox.Name = "_022ControlReadyCheckbox";
            this._022ControlReadyCheckbox.Size = new System.Drawing.Size(57, 17);
            this._022ControlReadyCheckbox.TabIndex = 24;
            this._022ControlReadyCheckbox.Text = "Ready";
            this._022ControlReadyCheckbox.UseVisualStyleBackColor = true;
            // 
            // _022Store3Button
            // 
            this._022Store3Button.Location = new System.Drawing.Point(87, 99);
            this._022Store3Button.Name = "_022Store3Button";
            this._022Store3Button.Size = new System.Drawing.Size(75, 23);
            this._022Store3Button.TabIndex = 5;
            this._022Store3Button.Text = "Store 3";
            this._022Store3Button.UseVisualStyleBackColor = true;
            this._022Store3Button.Click += new System.EventHandler(this._022Store3Button_Click);
            // 
            // _002Memory3Button
            // 
            this._002Memory3Button.Location = new System.Drawing.Point(6, 99);
            this._002Memory3Button.Name = "_002Memory3Button";
            this._002Memory3Button.Size = new System.Drawing.Size(75, 23);
            this._002Memory3Button.TabIndex = 4;
            this._002Memory3Button.Text = "Memory 3";
            this._002Memory3Button.UseVisualStyleBackColor = true;
            this._002Memory3Button.Click += new System.EventHandler(this._002Memory3Button_Click);
            // 
            // _022Store2Button
            // 
            this._022Store2Button.Location = new System.Drawing.Point(87, 70);
            this._022Store2Button.Name = "_022Store2Button";
            this._022Store2Button.Size = new System.Drawing.Size(75, 23);
            this._022Store2Button.TabIndex = 3;
            this._022Store2Button.Text = "Store 2";
            this._022Store2Button.UseVisualStyleBackColor = true;
            this._022Store2Button.Click += new System.EventHandler(this._022Store2Button_Click);
            // 
            // _002Memory2Button
            // 
            this._002Memory2Button.Location = new System.Drawing.Point(6, 70);
            this._002Memory2Button.Name = "_002Memory2Button";
            this._002Memory2Button.Size = new System.Drawing.Size(75, 23);
            this._002Memory2Button.TabIndex = 2;
            this._002Memory2Button.Text = "Memory 2";
            this._002Memory2Button.UseVisualStyleBackColor = true;
            this._002Memory2Button.Click += new System.EventHandler(this._002Memory2Button_Click);
            // 
            // _022Store1Button
            // 
            this._022Store1Button.Location = new System.Drawing.Point(87, 41);
            this._022Store1Button.Name = "_022Store1Button";
            this._022Store1Button.Size = new System.Drawing.Size(75, 23);
            this._022Store1Button.TabIndex = 1;
            this._022Store1Button.Text = "Store 1";
            this._022Store1Button.UseVisualStyleBackColor = true;
            this._022Store1Button.Click += new System.EventHandler(this._022Store1Button_Click);
            // 
            // _002Memory1Button
            // 
            this._002Memory1Button.Location = new System.Drawing.Point(6, 41);
            this._002Memory1Button.Name = "_002Memory1Button";
            this._002Memory1Button.Size = new System.Drawing.Size(75, 23);
            this._002Memory1Button.TabIndex = 0;
            this._002Memory1Button.Text = "Memory 1";
            this._002Memory1Button.UseVisualStyleBackColor = true;
            this._002Memory1Button.Click += new System.EventHandler(this._002Memory1Button_Click);
            // 
            // _lightUtilTimer
            // 
            this._lightUtilTimer.Enabled = true;
            this._lightUtilTimer.Interval = 50;
            this._lightUtilTimer.Tick += new System.EventHandler(this._lightUtilTimer_Tick);
            // 
            // _026StepperControlGroupBox
            // 
            this._026StepperControlGroupBox.Controls.Add(this._026StepperControlLimitTextBox);
            this._026StepperControlGroupBox.Controls.Add(this.label11);
            this._026StepperControlGroupBox.Controls.Add(this._026StepperControlVFFTextBox);
            this._026StepperControlGroupBox.Controls.Add(this.label12);
            this._026StepperControlGroupBox.Controls.Add(this._026StepperControlKVTextBox);
            this._026StepperControlGroupBox.Controls.Add(this.label13);
            this._026StepperControlGroupBox.Controls.Add(this._026StepperControlDecelTextBox);
            this._026StepperControlGroupBox.Controls.Add(this.label9);
            this._026StepperControlGroupBox.Controls.Add(this._026StepperControlAccelTextBox);
            this._026StepperControlGroupBox.Controls.Add(this.label10);
            this._026StepperControlGroupBox.Controls.Add(this._026StepperControlDebugValTextBox);
            this._026StepperControlGroupBox.Controls.Add(this._026StepperControlNegativeLimitCheckBox);
            this._026StepperControlGroupBox.Controls.Add(this._026StepperControlPositiveLimitCheckBox);
            this._026StepperControlGroupBox.Controls.Add(this._026StepperControlJobPosButton);
            this._026StepperControlGroupBox.Controls.Add(this._026StepperControlJogNegButton);
            this._026StepperControlGroupBox.Controls.Add(this._026StepperControlUpdateButton);
            this._026StepperControlGroupBox.Controls.Add(this._026StepperControlPlus5KButton);
            this._026StepperControlGroupBox.Controls.Add(this._026StepperControlFeedTextBox);
            this._026StepperControlGroupBox.Controls.Add(this.label6);
            this._026StepperControlGroupBox.Controls.Add(this._026StepperControlTargetTextBox);
            this._026StepperControlGroupBox.Controls.Add(this.label7);
            this._026StepperControlGroupBox.Controls.Add(this._026StepperControlPositionTextBox);
            this._026StepperControlGroupBox.Controls.Add(this.label8);
            this._026StepperControlGroupBox.Dock = System.Windows.Forms.DockStyle.Left;
            this._026StepperControlGroupBox.Location = new System.Drawing.Point(900, 0);
            this._026StepperControlGroupBox.Name = "_026StepperControlGroupBox";
            this._026StepperControlGroupBox.Size = new System.Drawing.Size(193, 326);
            this._026StepperControlGroupBox.TabIndex = 6;
            this._026StepperControlGroupBox.TabStop = false;
            this._026StepperControlGroupBox.Text = "Stepper Control";
            // 
            // _026StepperControlLimitTextBox
            // 
            this._026StepperControlLimitTextBox.Location = new System.Drawing.Point(107, 220);
            this._026StepperControlLimitTextBox.Name = "_026StepperControlLimitTextBox";
            this._026StepperControlLimitTextBox.ReadOnly = true;
            this._026StepperControlLimitTextBox.Size = new System.Drawing.Size(70, 20);
            this._026StepperControlLimitTextBox.TabIndex = 45;
            this._026StepperControlLimitTextBox.TabStop = false;
            this._026StepperControlLimitTextBox.Text = "0";
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Location = new System.Drawing.Point(12, 223);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(28, 13);
            this.label11.TabIndex = 44;
            this.label11.Text = "Limit";
            // 
            // _026StepperControlVFFTextBox
            // 
            this._026StepperControlVFFTextBox.Location = new System.Drawing.Point(107, 195);
            this._026StepperControlVFFTextBox.Name = "_026StepperControlVFFTextBox";
            this._026StepperControlVFFTextBox.Size = new System.Drawing.Size(70, 20);
            this._026StepperControlVFFTextBox.TabIndex = 28;
            this._026StepperControlVFFTextBox.Text = "0";
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.Location = new System.Drawing.Point(12, 198);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(26, 13);
            this.label12.TabIndex = 42;
            this.label12.Text = "VFF";
            // 
            // _026StepperControlKVTextBox
            // 
            this._026StepperControlKVTextBox.Location = new System.Drawing.Point(107, 170);
            this._026StepperControlKVTextBox.Name = "_026StepperControlKVTextBox";
            this._026StepperControlKVTextBox.Size = new System.Drawing.Size(70, 20);
            this._026StepperControlKVTextBox.TabIndex = 27;
            this._026StepperControlKVTextBox.Text = "5";
            // 
            // label13
            // 
            this.label13.AutoSize = true;
            this.label13.Location = new System.Drawing.Point(12, 173);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(21, 13);
            this.label13.TabIndex = 40;
            this.label13.Text = "KV";
            // 
            // _026StepperControlDecelTextBox
            // 
            this._026StepperControlDecelTextBox.Location = new System.Drawing.Point(107, 145);
            this._026StepperControlDecelTextBox.Name = "_026StepperControlDecelTextBox";
            this._026StepperControlDecelTextBox.Size = new System.Drawing.Size(70, 20);
            this._026StepperControlDecelTextBox.TabIndex = 26;
            this._026StepperControlDecelTextBox.Text = "50000";
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Location = new System.Drawing.Point(12, 148);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(35, 13);
            this.label9.TabIndex = 38;
            this.label9.Text = "Decel";
            // 
            // _026StepperControlAccelTextBox
            // 
            this._026StepperControlAccelTextBox.Location = new System.Drawing.Point(107, 120);
            this._026StepperControlAccelTextBox.Name = "_026StepperControlAccelTextBox";
            this._026StepperControlAccelTextBox.Size = new System.Drawing.Size(70, 20);
            this._026StepperControlAccelTextBox.TabIndex = 25;
            this._026StepperControlAccelTextBox.Text = "50000";
            this._026StepperControlAccelTextBox.TextChanged += new System.EventHandler(this._026StepperControlAccelTextBox_TextChanged);
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Location = new System.Drawing.Point(12, 123);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(34, 13);
            this.label10.TabIndex = 36;
            this.label10.Text = "Accel";
            // 
            // _026StepperControlDebugValTextBox
            // 
            this._026StepperControlDebugValTextBox.Enabled = false;
            this._026StepperControlDebugValTextBox.Location = new System.Drawing.Point(112, 294);
            this._026StepperControlDebugValTextBox.Name = "_026StepperControlDebugValTextBox";
            this._026StepperControlDebugValTextBox.ReadOnly = true;
            this._026StepperControlDebugValTextBox.Size = new System.Drawing.Size(70, 20);
            this._026StepperControlDebugValTextBox.TabIndex = 31;
            this._026StepperControlDebugValTextBox.Text = "0";
            // 
            // _026StepperControlNegativeLimitCheckBox
            // 
            this._026StepperControlNegativeLimitCheckBox.AutoCheck = false;
            this._026StepperControlNegativeLimitCheckBox.AutoSize = true;
            this._026StepperControlNegativeLimitCheckBox.Enabled = false;
            this._026StepperControlNegativeLimitCheckBox.Location = new System.Drawing.Point(6, 297);
            this._026StepperControlNegativeLimitCheckBox.Name = "_026StepperControlNegativeLimitCheckBox";
            this._026StepperControlNegativeLimitCheckBox.Size = new System.Drawing.Size(93, 17);
            this._026StepperControlNegativeLimitCheckBox.TabIndex = 34;
            this._026StepperControlNegativeLimitCheckBox.TabStop = false;
            this._026StepperControlNegativeLimitCheckBox.Text = "Negative Limit";
            this._026StepperControlNegativeLimitCheckBox.UseVisualStyleBackColor = true;
            // 
            // _026StepperControlPositiveLimitCheckBox
            // 
            this._026StepperControlPositiveLimitCheckBox.AutoCheck = false;
            this._026StepperControlPositiveLimitCheckBox.AutoSize = true;
            this._026StepperControlPositiveLimitCheckBox.Enabled = false;
            this._026StepperControlPositiveLimitCheckBox.Location = new System.Drawing.Point(6, 271);
            this._026StepperControlPositiveLimitCheckBox.Name = "_026StepperControlPositiveLimitCheckBox";
            this._026StepperControlPositiveLimitCheckBox.Size = new System.Drawing.Size(87, 17);
            this._026StepperControlPositiveLimitCheckBox.TabIndex = 33;
            this._026StepperControlPositiveLimitCheckBox.TabStop = false;
            this._026StepperControlPositiveLimitCheckBox.Text = "Positive Limit";
            this._026StepperControlPositiveLimitCheckBox.UseVisualStyleBackColor = true;
            // 
            // _026StepperControlJobPosButton
            // 
            this._026StepperControlJobPosButton.Location = new System.Drawing.Point(107, 244);
            this._026StepperControlJobPosButton.Name = "_026StepperControlJobPosButton";
            this._026StepperControlJobPosButton.Size = new System.Drawing.Size(75, 23);
            this._026StepperControlJobPosButton.TabIndex = 30;
            this._026StepperControlJobPosButton.Text = "Jog +";
            this._026StepperControlJobPosButton.UseVisualStyleBackColor = true;
            this._026StepperControlJobPosButton.KeyDown += new System.Windows.Forms.KeyEventHandler(this._026StepperControlJogPosKeyDown);
            this._026StepperControlJobPosButton.KeyUp += new System.Windows.Forms.KeyEventHandler(this._026StepperControlJogPosKeyUp);
            this._026StepperControlJobPosButton.MouseDown += new System.Windows.Forms.MouseEventHandler(this._026StepperControlJogPosMouseDown);
            this._026StepperControlJobPosButton.MouseUp += new System.Windows.Forms.MouseEventHandler(this._026StepperControlJogPosMouseUp);
            // 
            // _026StepperControlJogNegButton
            // 
            this._026StepperControlJogNegButton.Location = new System.Drawing.Point(10, 244);
            this._026StepperControlJogNegButton.Name = "_026StepperControlJogNegButton";
            this._026StepperControlJogNegButton.Size = new System.Drawing.Size(75, 23);
            this._026StepperControlJogNegButton.TabIndex = 29;
            this._026StepperControlJogNegButton.Text = "Jog -";
            this._026StepperControlJogNegButton.UseVisualStyleBackColor = true;
            this._026StepperControlJogNegButton.KeyDown += new System.Windows.Forms.KeyEventHandler(this._026StepperControlJogNegKeyDown);
            this._026StepperControlJogNegButton.KeyUp += new System.Windows.Forms.KeyEventHandler(this._026StepperControlJogNegKeyUp);
            this._026StepperControlJogNegButton.MouseDown += new System.Windows.Forms.MouseEventHandler(this._026StepperControlJogNegMouseDown);
            this._026StepperControlJogNegButton.MouseUp += new System.Windows.Forms.MouseEventHandler(this._026StepperControlJogNegMouseUp);
            // 
            // _026StepperControlUpdateButton
            // 
            this._026StepperControlUpdateButton.Location = new System.Drawing.Point(15, 19);
            this._026StepperControlUpdateButton.Name = "_026StepperControlUpdateButton";
            this._026StepperControlUpdateButton.Size = new System.Drawing.Size(75, 23);
            this._026StepperControlUpdateButton.TabIndex = 20;
            this._026StepperControlUpdateButton.Text = "Update";
            this._026StepperControlUpdateButton.UseVisualStyleBackColor = true;
            this._026StepperControlUpdateButton.Click += new System.EventHandler(this._026StepperControlUpdateButton_Click);
            // 
            // _026StepperControlPlus5KButton
            // 
            this._026StepperControlPlus5KButton.Location = new System.Drawing.Point(107, 19);
            this._026StepperControlPlus5KButton.Name = "_026StepperControlPlus5KButton";
            this._026StepperControlPlus5KButton.Size = new System.Drawing.Size(75, 23);
            this._026StepperControlPlus5KButton.TabIndex = 21;
            this._026StepperControlPlus5KButton.Text = "+5000";
            this._026StepperControlPlus5KButton.UseVisualStyleBackColor = true;
            this._026StepperControlPlus5KButton.Click += new System.EventHandler(this._026StepperControlPlus5KButton_Click);
            // 
            // _026StepperControlFeedTextBox
            // 
            this._026StepperControlFeedTextBox.Location = new System.Drawing.Point(107, 95);
            this._026StepperControlFeedTextBox.Name = "_026StepperControlFeedTextBox";
            this._026StepperControlFeedTextBox.Size = new System.Drawing.Size(70, 20);
            this._026StepperControlFeedTextBox.TabIndex = 24;
            this._026StepperControlFeedTextBox.Text = "2500";
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(12, 98);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(31, 13);
            this.label6.TabIndex = 27;
            this.label6.Text = "Feed";
            // 
            // _026StepperControlTargetTextBox
            // 
            this._026StepperControlTargetTextBox.Location = new System.Drawing.Point(107, 70);
            this._026StepperControlTargetTextBox.Name = "_026StepperControlTargetTextBox";
            this._026StepperControlTargetTextBox.Size = new System.Drawing.Size(70, 20);
            this._026StepperControlTargetTextBox.TabIndex = 23;
            this._026StepperControlTargetTextBox.Text = "5000";
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new System.Drawing.Point(12, 73);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(38, 13);
            this.label7.TabIndex = 25;
            this.label7.Text = "Target";
            // 
            // _026StepperControlPositionTextBox
            // 
            this._026StepperControlPositionTextBox.Enabled = false;
            this._026StepperControlPositionTextBox.Location = new System.Drawing.Point(107, 45);
            this._026StepperControlPositionTextBox.Name = "_026StepperControlPositionTextBox";
            this._026StepperControlPositionTextBox.ReadOnly = true;
            this._026StepperControlPositionTextBox.Size = new System.Drawing.Size(70, 20);
            this._026StepperControlPositionTextBox.TabIndex = 22;
            this._026StepperControlPositionTextBox.Text = "-";
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Location = new System.Drawing.Point(12, 48);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(44, 13);
            this.label8.TabIndex = 23;
            this.label8.Text = "Position";
            // 
            // _026LightAndFocusControlGroupBox
            // 
            this._026LightAndFocusControlGroupBox.Controls.Add(this._026FocusControlCameraStreamIDTextBox);
            this._026LightAndFocusControlGroupBox.Controls.Add(this.label2);
            this._026LightAndFocusControlGroupBox.Controls.Add(this._026LightControl8UVCheckBox);
            this._026LightAndFocusControlGroupBox.Controls.Add(this._026LightControlReadyCheckBox);
            this._026LightAndFocusControlGroupBox.Controls.Add(this._026LightControlEnableCheckBox);
            this._026LightAndFocusControlGroupBox.Controls.Add(this.splitter1);
            this._026LightAndFocusControlGroupBox.Dock = System.Windows.Forms.DockStyle.Left;
            this._026LightAndFocusControlGroupBox.Location = new System.Drawing.Point(700, 0);
            this._026LightAndFocusControlGroupBox.Name = "_026LightAndFocusControlGroupBox";
            this._026LightAndFocusControlGroupBox.Size = new System.Drawing.Size(200, 326);
            this._026LightAndFocusControlGroupBox.TabIndex = 4;
            this._026LightAndFocusControlGroupBox.TabStop = false;
            this._026LightAndFocusControlGroupBox.Text = "Light And Focus Control";
            // 
            // _026FocusControlCameraStreamIDTextBox
            // 
            this._026FocusControlCameraStreamIDTextBox.Enabled = false;
            this._026FocusControlCameraStreamIDTextBox.Location = new System.Drawing.Point(109, 232);
            this._026FocusControlCameraStreamIDTextBox.Name = "_026FocusControlCameraStreamIDTextBox";
            this._026FocusControlCameraStreamIDTextBox.ReadOnly = true;
            this._026FocusControlCameraStreamIDTextBox.Size = new System.Drawing.Size(70, 20);
            this._026FocusControlCameraStreamIDTextBox.TabIndex = 28;
            this._026FocusControlCameraStreamIDTextBox.Text = "0";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(14, 235);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(65, 13);
            this.label2.TabIndex = 39;
            this.label2.Text = "Cam Handle";
            // 
            // _026LightControl8UVCheckBox
            // 
            this._026LightControl8UVCheckBox.AutoSize = true;
            this._026LightControl8UVCheckBox.Location = new System.Drawing.Point(12, 46);
            this._026LightControl8UVCheckBox.Name = "_026LightControl8UVCheckBox";
            this._026LightControl8UVCheckBox.Size = new System.Drawing.Size(47, 17);
            this._026LightControl8UVCheckBox.TabIndex = 21;
            this._026LightControl8UVCheckBox.Text = "8UV";
            this._026LightControl8UVCheckBox.UseVisualStyleBackColor = true;
            this._026LightControl8UVCheckBox.CheckedChanged += new System.EventHandler(this._026LightControl8UVCheckBox_CheckedChanged);
            // 
            // _026LightControlReadyCheckBox
            // 
            this._026LightControlReadyCheckBox.AutoSize = true;
            this._026LightControlReadyCheckBox.Enabled = false;
            this._026LightControlReadyCheckBox.Location = new System.Drawing.Point(12, 69);
            this._026LightControlReadyCheckBox.Name = "_026LightControlReadyCheckBox";
            this._026LightControlReadyCheckBox.Size = new System.Drawing.Size(57, 17);
            this._026LightControlReadyCheckBox.TabIndex = 22;
            this._026LightControlReadyCheckBox.Text = "Ready";
            this._026LightControlReadyCheckBox.UseVisualStyleBackColor = true;
            // 
            // _026LightControlEnableCheckBox
            // 
            this._026LightControlEnableCheckBox.AutoSize = true;
            this._026LightControlEnableCheckBox.Location = new System.Drawing.Point(12, 23);
            this._026LightControlEnableCheckBox.Name = "_026LightControlEnableCheckBox";
            this._026LightControlEnableCheckBox.Size = new System.Drawing.Size(59, 17);
            this._026LightControlEnableCheckBox.TabIndex = 20;
            this._026LightControlEnableCheckBox.Text = "Enable";
            this._026LightControlEnableCheckBox.UseVisualStyleBackColor = true;
            this._026LightControlEnableCheckBox.CheckedChanged += new System.EventHandler(this._026LightControlEnableCheckBox_CheckedChanged);
            // 
            // splitter1
            // 
            this.splitter1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.splitter1.Controls.Add(this._026FocusControlStopCaptureButton);
            this.splitter1.Controls.Add(this._026FocusControlStartCaptureButton);
            this.splitter1.Controls.Add(this._026FocusControlFocusPositiveButton);
            this.splitter1.Controls.Add(this._026FocusControlFocusNegativeButton);
            this.splitter1.Controls.Add(this._026FocusControlStateTextBox);
            this.splitter1.Controls.Add(this._026FocusControlFocusNumTextBox);
            this.splitter1.Controls.Add(this._focusStateLabel);
            this.splitter1.Controls.Add(this._focusNumLabel);
            this.splitter1.Controls.Add(this._026FocusControlThresholdTextBox);
            this.splitter1.Controls.Add(this._focusThresholdLabel);
            this.splitter1.Cursor = System.Windows.Forms.Cursors.Default;
            this.splitter1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.splitter1.Location = new System.Drawing.Point(3, 104);
            this.splitter1.Name = "splitter1";
            this.splitter1.Size = new System.Drawing.Size(194, 219);
            this.splitter1.TabIndex = 5;
            this.splitter1.TabStop = false;
            // 
            // _026FocusControlStopCaptureButton
            // 
            this._026FocusControlStopCaptureButton.Location = new System.Drawing.Point(105, 169);
            this._026FocusControlStopCaptureButton.Name = "_026FocusControlStopCaptureButton";
            this._026FocusControlStopCaptureButton.Size = new System.Drawing.Size(75, 39);
            this._026FocusControlStopCaptureButton.TabIndex = 30;
            this._026FocusControlStopCaptureButton.Text = "Stop Capture";
            this._026FocusControlStopCaptureButton.UseVisualStyleBackColor = true;
            this._026FocusControlStopCaptureButton.Click += new System.EventHandler(this._026FocusControlStopCaptureButton_Click);
            // 
            // _026FocusControlStartCaptureButton
            // 
            this._026FocusControlStartCaptureButton.Location = new System.Drawing.Point(12, 169);
            this._026FocusControlStartCaptureButton.Name = "_026FocusControlStartCaptureButton";
            this._026FocusControlStartCaptureButton.Size = new System.Drawing.Size(75, 39);
            this._026FocusControlStartCaptureButton.TabIndex = 29;
            this._026FocusControlStartCaptureButton.Text = "Start Capture";
            this._026FocusControlStartCaptureButton.UseVisualStyleBackColor = true;
            this._026FocusControlStartCaptureButton.Click += new System.EventHandler(this._026FocusControlStartCaptureButton_Click);
            // 
            // _026FocusControlFocusPositiveButton
            // 
            this._026FocusControlFocusPositiveButton.Location = new System.Drawing.Point(105, 98);
            this._026FocusControlFocusPositiveButton.Name = "_026FocusControlFocusPositiveButton";
            this._026FocusControlFocusPositiveButton.Size = new System.Drawing.Size(75, 23);
            this._026FocusControlFocusPositiveButton.TabIndex = 27;
            this._026FocusControlFocusPositiveButton.Text = "Focus +";
            this._026FocusControlFocusPositiveButton.UseVisualStyleBackColor = true;
            this._026FocusControlFocusPositiveButton.Click += new System.EventHandler(this._026FocusControlFocusPositiveButton_Click);
            // 
            // _026FocusControlFocusNegativeButton
            // 
            this._026FocusControlFocusNegativeButton.Location = new System.Drawing.Point(12, 98);
            this._026FocusControlFocusNegativeButton.Name = "_026FocusControlFocusNegativeButton";
            this._026FocusControlFocusNegativeButton.Size = new System.Drawing.Size(75, 23);
            this._026FocusControlFocusNegativeButton.TabIndex = 26;
            this._026FocusControlFocusNegativeButton.Text = "Focus -";
            this._026FocusControlFocusNegativeButton.UseVisualStyleBackColor = true;
            this._026FocusControlFocusNegativeButton.Click += new System.EventHandler(this._026FocusControlFocusNegativeButton_Click);
            // 
            // _026FocusControlStateTextBox
            // 
            this._026FocusControlStateTextBox.Location = new System.Drawing.Point(105, 61);
            this._026FocusControlStateTextBox.Name = "_026FocusControlStateTextBox";
            this._026FocusControlStateTextBox.Size = new System.Drawing.Size(70, 20);
            this._026FocusControlStateTextBox.TabIndex = 25;
            this._026FocusControlStateTextBox.Text = "0";
            // 
            // _026FocusControlFocusNumTextBox
            // 
            this._026FocusControlFocusNumTextBox.BackColor = System.Drawing.SystemColors.Control;
            this._026FocusControlFocusNumTextBox.Enabled = false;
            this._026FocusControlFocusNumTextBox.ForeColor = System.Drawing.SystemColors.WindowText;
            this._026FocusControlFocusNumTextBox.Location = new System.Drawing.Point(105, 9);
            this._026FocusControlFocusNumTextBox.Name = "_026FocusControlFocusNumTextBox";
            this._026FocusControlFocusNumTextBox.ReadOnly = true;
            this._026FocusControlFocusNumTextBox.Size = new System.Drawing.Size(70, 20);
            this._026FocusControlFocusNumTextBox.TabIndex = 23;
            this._026FocusControlFocusNumTextBox.Text = "-";
            // 
            // _focusStateLabel
            // 
            this._focusStateLabel.AutoSize = true;
            this._focusStateLabel.Location = new System.Drawing.Point(14, 64);
            this._focusStateLabel.Name = "_focusStateLabel";
            this._focusStateLabel.Size = new System.Drawing.Size(64, 13);
            this._focusStateLabel.TabIndex = 37;
            this._focusStateLabel.Text = "Focus State";
            // 
            // _focusNumLabel
            // 
            this._focusNumLabel.AutoSize = true;
            this._focusNumLabel.Location = new System.Drawing.Point(14, 12);
            this._focusNumLabel.Name = "_focusNumLabel";
            this._focusNumLabel.Size = new System.Drawing.Size(56, 13);
            this._focusNumLabel.TabIndex = 33;
            this._focusNumLabel.Text = "Focus No.";
            // 
            // _026FocusControlThresholdTextBox
            // 
            this._026FocusControlThresholdTextBox.Location = new System.Drawing.Point(105, 35);
            this._026FocusControlThresholdTextBox.Name = "_026FocusControlThresholdTextBox";
            this._026FocusControlThresholdTextBox.Size = new System.Drawing.Size(70, 20);
            this._026FocusControlThresholdTextBox.TabIndex = 24;
            this._026FocusControlThresholdTextBox.Text = "10";
            // 
            // _focusThresholdLabel
            // 
            this._focusThresholdLabel.AutoSize = true;
            this._focusThresholdLabel.Location = new System.Drawing.Point(14, 38);
            this._focusThresholdLabel.Name = "_focusThresholdLabel";
            this._focusThresholdLabel.Size = new System.Drawing.Size(86, 13);
            this._focusThresholdLabel.TabIndex = 35;
            this._focusThresholdLabel.Text = "Focus Threshold";
            // 
            // _lightRing_Control
            // 
            this._lightRing_Control.BackColor = System.Drawing.SystemColors.Control;
            this._lightRing_Control.Dock = System.Windows.Forms.DockStyle.Left;
            this._lightRing_Control.Location = new System.Drawing.Point(0, 0);
            this._lightRing_Control.MasterEnable = false;
            this._lightRing_Control.Name = "_lightRing_Control";
            this._lightRing_Control.RingDirection = 0;
            this._lightRing_Control.RingEnable = false;
            this._lightRing_Control.RingPower = 0;
            this._lightRing_Control.RingWidth = 0;
            this._lightRing_Control.Size = new System.Drawing.Size(380, 326);
            this._lightRing_Control.TabIndex = 0;
            this._lightRing_Control.Load += new System.EventHandler(this._lightRing_Control_Load);
            // 
            // Main
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            // Mono sizes an auto-sized form whose children are all docked to zero height.
            this.AutoSize = false;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.ClientSize = new System.Drawing.Size(1099, 326);
            this.Controls.Add(this._026StepperControlGroupBox);
            this.Controls.Add(this._026LightAndFocusControlGroupBox);
            this.Controls.Add(this._022ControlGroupBox);
            this.Controls.Add(this._022Aux2GroupBox);
            this.Controls.Add(this._aux1GroupBox);
            this.Controls.Add(this._lightRing_Control);
            this.MaximizeBox = false;
            this.MinimumSize = new System.Drawing.Size(500, 360);
            this.Name = "Main";
            this.Text = "Velbetor Lighting Control Panel";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.OnClosing);
            this._aux1GroupBox.ResumeLayout(false);
            this._aux1GroupBox.PerformLayout();
            this._022Aux2GroupBox.ResumeLayout(false);
            this._022Aux2GroupBox.PerformLayout();
            this._022ControlGroupBox.ResumeLayout(false);
            this._022ControlGroupBox.PerformLayout();
            this._026StepperControlGroupBox.ResumeLayout(false);
            this._026StepperControlGroupBox.PerformLayout();
            this._026LightAndFocusControlGroupBox.ResumeLayout(false);
            this._026LightAndFocusControlGroupBox.PerformLayout();
            this.splitter1.ResumeLayout(false);
            this.splitter1.PerformLayout();
            this.ResumeLayout(false);

        }
		#endregion

		/// <summary>
		/// Writes 1 or 0 to index 20, which Readback reads back into RingEnable. Resetting the
		/// countdown holds off the next _skipCount lighting readbacks, so the control keeps the
		/// value just written.
		/// </summary>
		private void _lightRing_Control_RingEnableChangedEvent(object sender, EventArgs e)
		{
			Lghtlib.write_light(20, 0, _lightRing_Control.RingEnable?1:0);
			_skipLightRingUpdate = _skipCount;
		}

		/// <summary>
		/// Index 21 pairs with RingPower both here and in Readback and recall; width uses 23 and
		/// direction 25 in the same way.
		/// </summary>
		private void _lightRing_Control_RingPowerChangedEvent(object sender, System.EventArgs e)
		{
			Lghtlib.write_light(21, 0, _lightRing_Control.RingPower);
			_skipLightRingUpdate = _skipCount;
		}

		private void _lightRing_Control_RingWidthChangedEvent(object sender, System.EventArgs e)
		{
			Lghtlib.write_light(23, 0, _lightRing_Control.RingWidth);
			_skipLightRingUpdate = _skipCount;
		}

		private void _lightRing_Control_RingDirectionChangedEvent(object sender, System.EventArgs e)
		{
			Lghtlib.write_light(25, 0, _lightRing_Control.RingDirection);
			_skipLightRingUpdate = _skipCount;
		}

		/// <summary>
		/// Value is negative, so it is negated before use: a Value of -120 writes 120 to index 31
		/// and shows 120 in the box.
		/// </summary>
		private void _aux1PowerVScrollBar_Scroll(object sender, System.Windows.Forms.ScrollEventArgs e)
		{
			Lghtlib.write_light(31, 0, -_aux1PowerVScrollBar.Value);
			_aux1PowerTextBox.Text = (-1*(_aux1PowerVScrollBar.Value)).ToString();
			_skipLightRingUpdate = _skipCount;
		}

		private void _aux1EnableCheckBox_CheckedChanged(object sender, System.EventArgs e)
		{
			Lghtlib.write_light(30, 0, _aux1EnableCheckBox.Checked?1:0);
			_skipLightRingUpdate = _skipCount;
		}

		/// <summary>
		/// Runs every 50 ms. After Readback it updates the status of whichever panel is shown: the
		/// Control group's Ready box for 022 and 036 units, otherwise the stepper limit flags, the
		/// limit value and the 026 Ready box.
		/// </summary>
		private void _lightUtilTimer_Tick(object sender, System.EventArgs e)
		{
			Readback();
			if(_is022 || _is036)
			{
				_022ControlReadyCheckbox.Checked = Lghtlib.read_light(11, 0) != 0;
			}
			else
			{
				// Mask 4 sets the positive limit box and mask 8 the negative one; a reading of 12
				// ticks both, and a reading of 4 ticks only the positive box.
				int limitState = Lghtlib.read_light(51, 0);
				_026StepperControlPositiveLimitCheckBox.Checked = ((limitState & 4) != 0);
				_026StepperControlNegativeLimitCheckBox.Checked = ((limitState & 8) != 0);

				_026StepperControlLimitTextBox.Text = Lghtlib.read_light(57, 0).ToString();

				_026LightControlReadyCheckBox.Checked = Lghtlib.read_light(11, 0) != 0;
			}
		}

		/// <summary>
		/// The three Store buttons map to slots 0, 1 and 2 of the snapshot arrays.
		/// </summary>
		private void _022Store1Button_Click(object sender, System.EventArgs e)
		{
			CommitCurrent_022_SettingsToVirtualStore(0);
		}

		private void _022Store2Button_Click(object sender, System.EventArgs e)
		{
			CommitCurrent_022_SettingsToVirtualStore(1);
		}

		private void _022Store3Button_Click(object sender, System.EventArgs e)
		{
			CommitCurrent_022_SettingsToVirtualStore(2);
		}

		/// <summary>
		/// The three Memory buttons recall slots 0, 1 and 2.
		/// </summary>
		private void _002Memory1Button_Click(object sender, System.EventArgs e)
		{
			Recall_022_VirtualSettings(0);
		}

		private void _002Memory2Button_Click(object sender, System.EventArgs e)
		{
			Recall_022_VirtualSettings(1);
		}

		private void _002Memory3Button_Click(object sender, System.EventArgs e)
		{
			Recall_022_VirtualSettings(2);
		}

		private void _aux2EnableCheckBox_CheckedChanged(object sender, System.EventArgs e)
		{
			Lghtlib.write_light(40, 0, _aux2EnableCheckBox.Checked?1:0);
			_skipLightRingUpdate = _skipCount;
		}

		/// <summary>
		/// Same negation as Aux 1, on index 41.
		/// </summary>
		private void _aux2PowerVScrollBar_Scroll(object sender, System.Windows.Forms.ScrollEventArgs e)
		{
			Lghtlib.write_light(41, 0, -_aux2PowerVScrollBar.Value);
			_aux2PowerTextBox.Text = (-1*(_aux2PowerVScrollBar.Value)).ToString();
			_skipLightRingUpdate = _skipCount;
		}

		/// <summary>
		/// Index 10 is shared with the 026 Enable box; the ring control's MasterEnable follows this
		/// box.
		/// </summary>
		private void _022ControlEnableCheckBox_CheckedChanged(object sender, System.EventArgs e)
		{
			Lghtlib.write_light(10, 0, _022ControlEnableCheckBox.Checked?1:0);
			_lightRing_Control.MasterEnable = _022ControlEnableCheckBox.Checked;
			_skipLightRingUpdate = _skipCount;
		}

		/// <summary>
		/// Both 8UV boxes write index 12, neither restarts the skip countdown, and Readback never
		/// sets them, so each shows only what the user last clicked.
		/// </summary>
		private void _026LightControl8UVCheckBox_CheckedChanged(object sender, System.EventArgs e)
		{
			Lghtlib.write_light(12, 0, _026LightControl8UVCheckBox.Checked?1:0);
		}
		private void _026LightControl8UVCheckBox2_CheckedChanged(object sender, System.EventArgs e)
		{
			Lghtlib.write_light(12, 0, _026LightControl8UVCheckBox2.Checked?1:0);
		}

		private void _026LightControlEnableCheckBox_CheckedChanged(object sender, System.EventArgs e)
		{
			Lghtlib.write_light(10, 0, _026LightControlEnableCheckBox.Checked?1:0);
			_skipLightRingUpdate = _skipCount;
		}

		/// <summary>
		/// Starts a capture, then writes the focus threshold to 63, sets 62 to 1, sends the stepper
		/// parameters, and writes Int32.MinValue as the target with the typed feed. The writes run
		/// in order, so a bad entry partway leaves the earlier ones applied. The capture is then
		/// stopped and a message shown.
		/// </summary>
		private void _026FocusControlFocusNegativeButton_Click(object sender, System.EventArgs e)
		{
			try
			{
				_026FocusControlStartCaptureButton_Click(sender, e);
				Lghtlib.write_light(63, 0, Int32.Parse(_026FocusControlThresholdTextBox.Text));
				// Index 62 is what Readback shows as Focus State; UpdateStepper and the jog
				// handlers set it back to 0.
				Lghtlib.write_light(62, 0, 1);
				Lghtlib.write_light(53, 0, Int32.Parse(_026StepperControlAccelTextBox.Text));
				Lghtlib.write_light(54, 0, Int32.Parse(_026StepperControlDecelTextBox.Text));
				Lghtlib.write_light(55, 0, Int32.Parse(_026StepperControlKVTextBox.Text));
				Lghtlib.write_light(56, 0, Int32.Parse(_026StepperControlVFFTextBox.Text));
				Lghtlib.write_light(50, 0, Int32.MinValue);
				Lghtlib.write_light(52, 0, Int32.Parse(_026StepperControlFeedTextBox.Text));

			}
			catch(System.FormatException)
			{
				_026FocusControlStopCaptureButton_Click(sender,e);
				MessageBox.Show("Cannot focus due to invalid text entry in focus control options");
			}
		}

		/// <summary>
		/// Same sequence as Focus -, with int.MaxValue as the target.
		/// </summary>
		private void _026FocusControlFocusPositiveButton_Click(object sender, System.EventArgs e)
		{
			try
			{
				_026FocusControlStartCaptureButton_Click(sender, e);
				Lghtlib.write_light(63, 0, int.Parse(_026FocusControlThresholdTextBox.Text));
				Lghtlib.write_light(62, 0, 1);
				Lghtlib.write_light(53, 0, int.Parse(_026StepperControlAccelTextBox.Text));
				Lghtlib.write_light(54, 0, int.Parse(_026StepperControlDecelTextBox.Text));
				Lghtlib.write_light(55, 0, int.Parse(_026StepperControlKVTextBox.Text));
				Lghtlib.write_light(56, 0, int.Parse(_026StepperControlVFFTextBox.Text));
				Lghtlib.write_light(50, 0, int.MaxValue);
				Lghtlib.write_light(52, 0, int.Parse(_026StepperControlFeedTextBox.Text));

			}
			catch(System.FormatException)
			{
				_026FocusControlStopCaptureButton_Click(sender,e);
				MessageBox.Show("Cannot focus due to invalid text entry in focus control options");
			}
		}

		/// <summary>
		/// With the camera library available and no capture held, opens the camera, allocates a
		/// repeating RGB24 capture with auto adjust, and writes its handle to index 60. Without the
		/// library, it writes the number in the Cam Handle box to index 60 when that number is
		/// non-zero. A press while _capture is non-zero does nothing.
		/// </summary>
		private void _026FocusControlStartCaptureButton_Click(object sender, System.EventArgs e)
		{
			if(m_bCamAvail)
			{
				if(_capture == 0)
				{
					try
					{
						// A return of 0 from open_cam is treated as failure; then nothing is
						// allocated and _capture stays 0.
						if(open_cam(CAM_CLIENT_TYPES.CAM_CLIENT_USER_TYPE) == 0)
						{
							MessageBox.Show("Cannot connect to camera");		
						}
						else
						{
							m_bCamOpened = true;

							CAM_WINDOW cameraWindow = new CAM_WINDOW();
							int _captureSize = 0;

							cameraWindow.cx = 0;
							cameraWindow.cy = 0;
							cameraWindow.dx = 512;
							cameraWindow.dy = 384;

							CAPTURE_IMAGE_ADJUSTMENT imageAdjsment = new CAPTURE_IMAGE_ADJUSTMENT();
							imageAdjsment.rgbColourAdjust.brightness = 0.0;
							imageAdjsment.rgbColourAdjust.contrast = 1.0;
							imageAdjsment.redColourAdjust.brightness = 0.0;
							imageAdjsment.redColourAdjust.contrast = 1.0;
							imageAdjsment.greenColourAdjust.brightness = 0.0;
							imageAdjsment.greenColourAdjust.contrast = 1.0;
							imageAdjsment.blueColourAdjust.brightness = 0.0;
							imageAdjsment.blueColourAdjust.contrast = 1.0;
							// Per-colour correction with gain-only exposure; both saturated-pixel
							// thresholds are 0.001, that is 0.1% of pixels.
							CAPTURE_AUTO_ADJUST_PARAMS autoAdjustParams = new CAPTURE_AUTO_ADJUST_PARAMS();
							autoAdjustParams.adjust_mode = CAPTURE_AUTO_ADJUST_MODES.CAPTURE_AUTO_ADJUST_ON;
							autoAdjustParams.max_threshold = 0.001;
							autoAdjustParams.min_threshold = 0.001;
							autoAdjustParams.adjustment_type = CAPTURE_IMAGE_ADUSTMENT_TYPES.CAPTURE_IMAGE_ADJUSTMENT_PER_COLOUR;
							autoAdjustParams.exposure.exposure_mode = CAPTURE_AUTO_EXPOSURE_MODES.CAPTURE_AUTO_EXPOSURE_GAIN;
							autoAdjustParams.exposure.nominal_gain = 1.0;
							autoAdjustParams.exposure.max_gain = 8.0;
							autoAdjustParams.exposure.min_gain = 1.0;
							autoAdjustParams.exposure.max_integration_time = 100.0;
							autoAdjustParams.exposure.nominal_integration_time = 10.0;
							autoAdjustParams.exposure.min_integration_time = 1.0;

							// Camera number 1 is allocated, and the handle is kept for the stop
							// and closing paths to reset and free.
							_capture = alloc_capture(1);
							// Arguments in order: full-speed standard mode, rate 100, the window,
							// res 1, integration time 50, gain 8, continuous capture and RGB24;
							// frame_size comes back into the local. A 0 return only shows a
							// message, and the handler still goes on to auto adjust and writes the
							// handle.
							if (setup_capture	(	_capture,
													CAM_OPERATION_MODES.CAM_STANDARD_RES_FULL_SPEED,
													100.0,
													ref cameraWindow,
													1,
													50.0,
													8.0,
													CAM_CAPTURE_TYPES.CAPTURE_REPEAT,
													CAM_FORMAT_TYPES.CAM_RGB24,
													ref _captureSize,
													ref imageAdjsment) == 0)
							{
								MessageBox.Show("setup_capture failed");
							}

							if (setup_auto_adjust(_capture, ref autoAdjustParams) == 0)
							{
								MessageBox.Show("setup_auto_adjust failed");
							}

							// The uint handle is cast to int for the controller; the stop and
							// closing paths clear index 60 to 0.
							Lghtlib.write_light(60, 0, (int)_capture);
						}

					}
					catch(System.Exception)
					{
						MessageBox.Show("Cannot connect to camera");		
					}
				}
			}
			else
			{
				// Without the camera library, the handle comes from the Cam Handle box. A value of
				// 0 is not written, and text that fails to parse shows a message.
				try
				{
					int streamId = Int32.Parse(_026FocusControlCameraStreamIDTextBox.Text);
					if(streamId != 0)
					{
						Lghtlib.write_light(60, 0, streamId);
					}
				}
				catch(System.Exception)
				{
					MessageBox.Show("Invalid Camera Handle ID Entered");		
				}
			}
		}

		/// <summary>
		/// Clears index 60 before the capture is reset and freed, then closes the camera if this
		/// form opened it. A second call only rewrites 0, because _capture and m_bCamOpened are
		/// already cleared.
		/// </summary>
		private void _026FocusControlStopCaptureButton_Click(object sender, System.EventArgs e)
		{
			Lghtlib.write_light(60, 0, 0);

			if(m_bCamAvail)
			{
				if(_capture != 0)
				{
					reset_capture(_capture);
					free_capture(_capture);
					_capture = 0;
				}

				if(m_bCamOpened)
				{
					close_cam();
					m_bCamOpened = false;
				}
			}
		}

		private void _026StepperControlUpdateButton_Click(object sender, System.EventArgs e)
		{
			UpdateStepper();
		}

		/// <summary>
		/// A Target of "5000" becomes "10000" before UpdateStepper sends it; non-numeric target
		/// text shows a message and sends nothing.
		/// </summary>
		private void _026StepperControlPlus5KButton_Click(object sender, System.EventArgs e)
		{
			try
			{
				_026StepperControlTargetTextBox.Text = (Int32.Parse(_026StepperControlTargetTextBox.Text) + 5000).ToString();
				UpdateStepper();
			}
			catch(System.FormatException)
			{
				MessageBox.Show("Cannot update stepper control due to invalid text entry in stepper control options");
			}
		}

		/// <summary>
		/// Refreshes the form from the controller. Lighting values are read only when the skip
		/// countdown is 0; otherwise the countdown drops by one. On stepper units, the position,
		/// focus number, focus state and debug value are read on every call, whatever the
		/// countdown.
		/// </summary>
		private void Readback( )
		{
			if(_skipLightRingUpdate == 0)
			{
				_lightRing_Control.RingEnable = Lghtlib.read_light(20, 0) != 0;

				_lightRing_Control.RingDirection = Lghtlib.read_light(25, 0);

				_lightRing_Control.RingPower = Lghtlib.read_light(21, 0);

				_lightRing_Control.RingWidth = Lghtlib.read_light(23, 0);

				// Stored negated to match the negative Minimum set in the constructor. Setting
				// Value in code does not raise Scroll, so nothing is written back to index 31.
				_aux1PowerVScrollBar.Value = -Lghtlib.read_light(31, 0);
				_aux1PowerTextBox.Text = (-_aux1PowerVScrollBar.Value).ToString();

				// Setting Checked raises CheckedChanged when the value differs, so a changed
				// reading makes the handler write it back to index 30 and restart the skip
				// countdown.
				_aux1EnableCheckBox.Checked = Lghtlib.read_light(30, 0) != 0;

				// Aux 2 is read only on 022 units, where its group box is shown.
				if(_is022)
				{
					_aux2PowerVScrollBar.Value = -Lghtlib.read_light(41, 0);
					_aux2PowerTextBox.Text = (-_aux2PowerVScrollBar.Value).ToString();

					_aux2EnableCheckBox.Checked = Lghtlib.read_light(40, 0) != 0;

				}
				// Both Enable boxes mirror index 10, so whichever panel is visible shows the
				// controller's state.
				_022ControlEnableCheckBox.Checked = Lghtlib.read_light(10 , 0) != 0;
				_026LightControlEnableCheckBox.Checked = Lghtlib.read_light(10 , 0) != 0;

			}
			else
			{
				_skipLightRingUpdate--;
			}

			if(_hasStepperControl)
			{

				_026StepperControlPositionTextBox.Text = Lghtlib.read_light(50, 0).ToString();
				_026FocusControlFocusNumTextBox.Text = Lghtlib.read_light(61, 0).ToString();
				_026FocusControlStateTextBox.Text = Lghtlib.read_light(62, 0).ToString();
				_026StepperControlDebugValTextBox.Text =  Lghtlib.read_light(90, 0).ToString();

			}
		}


		/// <summary>
		/// Copies the current control state, not a fresh read, into the slot; index must be 0 to 2
		/// or the array access throws.
		/// </summary>
		private void CommitCurrent_022_SettingsToVirtualStore(int index)
		{
			_022_IntensityMemory[index] = _lightRing_Control.RingPower;
			_022_DirectionMemory[index] = _lightRing_Control.RingDirection;
			_022_WidthMemory[index] = _lightRing_Control.RingWidth;
			_022_RingEnableMemory[index] = (_lightRing_Control.RingEnable ? 1: 0);
			// The raw negative scroll values are stored, so recall can assign them straight back
			// to the bars.
			_022_Aux1Memory[index] = _aux1PowerVScrollBar.Value;
			_022_Aux2Memory[index] = _aux2PowerVScrollBar.Value;
			_022_Aux1EnableMemory[index] = (_aux1EnableCheckBox.Checked ? 1: 0);
			_022_Aux2EnableMemory[index] = (_aux2EnableCheckBox.Checked ? 1: 0);
			_022_EnableMemory[index] = (_022ControlEnableCheckBox.Checked ? 1: 0);
		}

		/// <summary>
		/// Pushes a stored snapshot to the controls and to the controller. Each control is set
		/// first, and the value written is read from the control just set. A slot never stored
		/// holds zeros, so recalling it sends power 0 and everything disabled.
		/// </summary>
		private void Recall_022_VirtualSettings(int index)
		{
			_lightUtilTimer.Enabled = false;

			_lightRing_Control.RingPower = _022_IntensityMemory[index];
			Lghtlib.write_light(21, 0, _lightRing_Control.RingPower);

			_lightRing_Control.RingDirection = _022_DirectionMemory[index];
			Lghtlib.write_light(25, 0, _lightRing_Control.RingDirection);

			_lightRing_Control.RingWidth = _022_WidthMemory[index];
			Lghtlib.write_light(23, 0, _lightRing_Control.RingWidth);

			_lightRing_Control.RingEnable = (_022_RingEnableMemory[index] == 1 ? (true): (false));
			Lghtlib.write_light(20, 0, (_lightRing_Control.RingEnable ? (1): (0)));

			_aux1PowerVScrollBar.Value = _022_Aux1Memory[index];
			// The stored Value is negative, so it is negated to a positive power before writing,
			// as in the Scroll handler.
			Lghtlib.write_light(31, 0, -_aux1PowerVScrollBar.Value);

			_aux2PowerVScrollBar.Value = _022_Aux2Memory[index];
			Lghtlib.write_light(41, 0, -_aux2PowerVScrollBar.Value);

			// Setting Checked can also raise the box's handler, which writes the same index again
			// and restarts the skip countdown.
			_aux1EnableCheckBox.Checked = (_022_Aux1EnableMemory[index] == 1 ? (true): (false));
			Lghtlib.write_light(30, 0, (_aux1EnableCheckBox.Checked ? (1): (0)));

			_aux2EnableCheckBox.Checked = (_022_Aux2EnableMemory[index] == 1 ? (true): (false));
			Lghtlib.write_light(40, 0, (_aux2EnableCheckBox.Checked ? (1): (0)));

			_022ControlEnableCheckBox.Checked = (_022_EnableMemory[index] == 1 ? (true): (false));
			Lghtlib.write_light(10, 0, (_022ControlEnableCheckBox.Checked ? (1): (0)));

			_lightUtilTimer.Enabled = true;
		}

		/// <summary>
		/// Sends accel, decel, KV, VFF, target and feed in that order, stopping at the first entry
		/// that fails to parse. It then always sets index 62 to 0 and stops any capture, even after
		/// a parse failure.
		/// </summary>
		private void UpdateStepper( )
		{
			try
			{
				Lghtlib.write_light(53, 0, int.Parse(_026StepperControlAccelTextBox.Text));
				Lghtlib.write_light(54, 0, int.Parse(_026StepperControlDecelTextBox.Text));
				Lghtlib.write_light(55, 0, int.Parse(_026StepperControlKVTextBox.Text));
				Lghtlib.write_light(56, 0, int.Parse(_026StepperControlVFFTextBox.Text));
				Lghtlib.write_light(50, 0, int.Parse(_026StepperControlTargetTextBox.Text));
				Lghtlib.write_light(52, 0, int.Parse(_026StepperControlFeedTextBox.Text));
			}
			catch(System.FormatException)
			{
				MessageBox.Show("Cannot update stepper control due to invalid text entry in stepper control options");
			}
			Lghtlib.write_light(62, 0, 0);
			_026FocusControlStopCaptureButton_Click(null,null);
		}

		/// <summary>
		/// The designer code subscribes this handler, so removing it means removing that
		/// subscription too.
		/// </summary>
		private void _lightRing_Control_Load(object sender, System.EventArgs e)
		{
		
		}

		private void _026StepperControlAccelTextBox_TextChanged(object sender, System.EventArgs e)
		{
		
		}

		/// <summary>
		/// Pressing Jog + sets the target to Int32.MaxValue with the typed feed and sets index 62
		/// to 0; releasing writes feed 0. If the feed text fails to parse, the target has already
		/// been written and no message is shown.
		/// </summary>
		private void _026StepperControlJogPosMouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			try
			{
				Lghtlib.write_light(50, 0, Int32.MaxValue);
				Lghtlib.write_light(52, 0, int.Parse(_026StepperControlFeedTextBox.Text));
				Lghtlib.write_light(62, 0, 0);
			}
			catch(System.FormatException)
			{
			}
		}

		/// <summary>
		/// Feed 0 is written on release whatever the feed text holds.
		/// </summary>
		private void _026StepperControlJogPosMouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			try
			{
				Lghtlib.write_light(52, 0, 0);
			}
			catch(System.InvalidCastException)
			{
			}
		}

		/// <summary>
		/// Keyboard counterpart of the mouse handlers, so a key held on the focused button jogs in
		/// the same way.
		/// </summary>
		private void _026StepperControlJogPosKeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			try
			{
				Lghtlib.write_light(50, 0, Int32.MaxValue);
				Lghtlib.write_light(52, 0, int.Parse(_026StepperControlFeedTextBox.Text));
				Lghtlib.write_light(62, 0, 0);
			}
			catch(System.FormatException)
			{
			}		
		}

		private void _026StepperControlJogPosKeyUp(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			try
			{
				Lghtlib.write_light(52, 0, 0);
			}
			catch(System.InvalidCastException)
			{
			}	
		}

		/// <summary>
		/// The Jog - handlers match Jog +, with Int32.MinValue as the target.
		/// </summary>
		private void _026StepperControlJogNegKeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			try
			{
				Lghtlib.write_light(50, 0, Int32.MinValue);
				Lghtlib.write_light(52, 0, int.Parse(_026StepperControlFeedTextBox.Text));
				Lghtlib.write_light(62, 0, 0);
			}
			catch(System.FormatException)
			{
			}	
		}

		private void _026StepperControlJogNegKeyUp(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			try
			{
				Lghtlib.write_light(52, 0, 0);
			}
			catch(System.InvalidCastException)
			{
			}
		}

		private void _026StepperControlJogNegMouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			try
			{
				Lghtlib.write_light(50, 0, Int32.MinValue);
				Lghtlib.write_light(52, 0, int.Parse(_026StepperControlFeedTextBox.Text));
				Lghtlib.write_light(62, 0, 0);
			}
			catch(System.FormatException)
			{
			}	
		}

		private void _026StepperControlJogNegMouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			try
			{
				Lghtlib.write_light(52, 0, 0);
			}
			catch(System.InvalidCastException)
			{
			}
		}

		/// <summary>
		/// Runs on FormClosing. It clears index 60, frees any capture, closes the camera if opened,
		/// unloads the camera library and closes the controller connection. The delegate calls come
		/// before FreeLibrary because the delegates point into that module.
		/// </summary>
		private void OnClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
		{
			Lghtlib.write_light(60, 0, 0);

			if(_capture != 0)
			{
				reset_capture(_capture);
				free_capture(_capture);
				_capture = 0;
			}
			if(m_bCamOpened)
			{
				close_cam();
				m_bCamOpened = false;
			}
			if(m_pDll != (IntPtr)0) 
			{
				NativeMethods.FreeLibrary(m_pDll);
			}

			Lghtlib.close_light();
		}

		/// <summary>
		/// Delegate types for the camera exports, all StdCall; the start-capture handler treats an
		/// Open_cam result of 0 as failure.
		/// </summary>
		[UnmanagedFunctionPointer(CallingConvention.StdCall)]
		private delegate short  Open_cam (CAM_CLIENT_TYPES Client);

		[UnmanagedFunctionPointer(CallingConvention.StdCall)]
		private delegate short Close_cam();

		/// <summary>
		/// Takes a camera number; the start-capture handler passes 1 and keeps the returned handle
		/// in _capture.
		/// </summary>
		[UnmanagedFunctionPointer(CallingConvention.StdCall)]
		public delegate uint Alloc_capture(uint camera);

		/// <summary>
		/// The window and image adjustment structs are passed by ref, and frame_size is passed by
		/// ref so the call can fill it in.
		/// </summary>
		[UnmanagedFunctionPointer(CallingConvention.StdCall)]
		public delegate uint Setup_capture(uint capture, CAM_OPERATION_MODES cam_mode, double rate, ref CAM_WINDOW cam, int res, double integration_time, double gain, CAM_CAPTURE_TYPES capture_type, CAM_FORMAT_TYPES cam_format, ref int frame_size, ref CAPTURE_IMAGE_ADJUSTMENT adj);

		[UnmanagedFunctionPointer(CallingConvention.StdCall)]
		public delegate uint Setup_auto_adjust(uint capture, ref CAPTURE_AUTO_ADJUST_PARAMS aaparams);

		[UnmanagedFunctionPointer(CallingConvention.StdCall)]
		public delegate uint  Reset_capture(uint capture);

		[UnmanagedFunctionPointer(CallingConvention.StdCall)]
		public delegate uint Free_capture(uint capture);
	}
}
