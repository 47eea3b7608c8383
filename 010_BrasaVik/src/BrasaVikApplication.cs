/*
 * Drives a camera through Camlib from one window. On load it opens the library, picks a camera,
 * fills the settings controls and, if present, loads a native lighting library through function
 * pointers. Start sets up three captures on the same camera: a timed preview drawn into
 * PicturePanel, a still capture held in camera memory as 32-bit BGR, and a chain capture linked to
 * the preview whose frame statistics fill the status panel. ChainTimer polls the chain capture for
 * status, and StillTimer polls the still capture for a requested picture, which becomes a
 * StillPictureForm kept in m_Pics for saving. Settings handlers only update fields and enable
 * Apply while capturing; Apply stops and restarts every capture so the fields take effect.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.InteropServices;
using System.IO;

using System.Windows.Forms;
using Velbetor;

namespace BrasaVik
{
  public partial class BrasaVikApplication : Form
  {
    /// <summary>
    /// Native signatures of the lighting library's exports. They are bound at run time in OnLoad
    /// with GetProcAddress and Marshal.GetDelegateForFunctionPointer, so the StdCall convention and
    /// parameter types must match the exported functions exactly.
    /// </summary>
    [UnmanagedFunctionPointer(CallingConvention.StdCall)]
    private delegate short Close_light();

    /// <summary>
    /// Called once after all four exports are found; OnLoad treats a return of 0 as success and any
    /// other value as "no lighting".
    /// </summary>
    [UnmanagedFunctionPointer(CallingConvention.StdCall)]
    private delegate short Open_light();

    /// <summary>
    /// Public because the delegate instance is passed to LightingForm, which reads lighting values
    /// through it.
    /// </summary>
    [UnmanagedFunctionPointer(CallingConvention.StdCall)]
    public delegate int Read_light(short command, short channel);

    /// <summary>
    /// Also handed to LightingForm; OnClosing calls it directly to send two commands before the
    /// device is closed.
    /// </summary>
    [UnmanagedFunctionPointer(CallingConvention.StdCall)]
    public delegate void Write_light(short command, short channel, int value);

    /// <summary>
    /// Instance created in OnLoad; the calls in this class go through static members of Camlib.
    /// </summary>
    private Camlib m_Camlib;
    /// <summary>
    /// Result of open_cam; 0 means the library was not opened, and OnClosing uses that to skip
    /// close_cam.
    /// </summary>
    private uint m_CamLibHandle;
    /// <summary>
    /// First the count reported by num_cameras, then overwritten by the count enumerate_cameras
    /// actually filled in.
    /// </summary>
    private uint m_NumCameras;
    private Camlib.CAM_IDENTIFICATION[] m_Idents;
    /// <summary>
    /// Id of the chosen camera; every alloc_capture and setup_sync call targets it.
    /// </summary>
    private uint m_CameraId;
    /// <summary>
    /// Preview capture id. Each of the three capture ids uses 0 for "not allocated", and the stop
    /// path frees only those that are non-zero.
    /// </summary>
    private uint m_CaptureId;
    /// <summary>
    /// Still capture id; this capture is reset and polled by OnCaptureStill and OnTimerTick.
    /// </summary>
    private uint m_StillCaptureId;
    /// <summary>
    /// Chain capture id, linked to the preview by chain_capture; OnChainTimer does nothing while it
    /// is 0.
    /// </summary>
    private uint m_ChainCaptureId;
    /// <summary>
    /// True between a successful Start and Stop; every settings handler checks it before enabling
    /// Apply, and RestartCaptures only restarts while it is set.
    /// </summary>
    private bool m_bCapturing;
    /// <summary>
    /// Set while a still is pending so a second Capture click cannot start another until
    /// OnTimerTick finishes the first.
    /// </summary>
    private bool m_bCapturingStill;
    /// <summary>
    /// Byte size of one still frame, filled in by setup_capture through its ref parameter;
    /// OnTimerTick allocates its copy buffer with it.
    /// </summary>
    private int m_BuffSize;
    /// <summary>
    /// Number of slots ever used in m_Pics, and also the index the next still will receive; it
    /// never decreases, so closed pictures leave null slots.
    /// </summary>
    private int m_nPictureIndex;
    /// <summary>
    /// Open still windows indexed by their picture number; a closed window's slot is set to null
    /// rather than removed.
    /// </summary>
    private StillPictureForm[] m_Pics;
    /// <summary>
    /// Frames still to discard before a still is kept; OnCaptureStill sets it to 3.
    /// </summary>
    private int m_nSkipCount;
    private int m_nWidth;
    private int m_nHeight;
    /// <summary>
    /// The camera's max_capture_size from its identification record; it sizes m_ChainBuffer.
    /// </summary>
    private int m_nMaxPixels;
    /// <summary>
    /// Receives each chain frame in OnChainTimer, sized at 4 bytes per pixel of the largest
    /// capture.
    /// </summary>
    private byte[] m_ChainBuffer;
    private int m_nCentreX;
    private int m_nCentreY;
    /// <summary>
    /// Width and height copied when a still is requested, so a settings change before the frame
    /// arrives cannot change the bitmap size.
    /// </summary>
    private int m_nRequestedWidth;
    private int m_nRequestedHeight;
    /// <summary>
    /// Auto-adjust settings passed by ref to setup_auto_adjust for both preview and still captures;
    /// OnAutoModeChanged fills it and the gain and integration handlers keep its nominal values
    /// current.
    /// </summary>
    private Camlib.CAPTURE_AUTO_ADJUST_PARAMS m_adjust_params;
    private double m_Gain;
    private double m_IntegrationTime;
    private double m_TimerRate;
    /// <summary>
    /// Subsampling divisor of 1, 2 or 4 passed to the capture setup; the still bitmap is the
    /// requested size divided by it.
    /// </summary>
    private int m_nResolution;
    /// <summary>
    /// Full sensor size recorded in OnLoad; OnValidateSizePos checks size plus offset against
    /// these.
    /// </summary>
    private int m_nMaxWidth;
    private int m_nMaxHeight;
    /// <summary>
    /// True only once the lighting library is loaded, all four exports are found and open_light
    /// returned 0; OnClosing calls the light functions only when it is set.
    /// </summary>
    private bool m_bUsingLights;
    /// <summary>
    /// Module handle from LoadLibrary; freed in OnLoad on any lighting failure, otherwise in
    /// OnClosing.
    /// </summary>
    private IntPtr m_pDll;
    private Open_light open_light;
    private Close_light close_light;
    private Read_light read_light;
    private Write_light write_light;
    private IntPtr pfopen_light;
    private IntPtr pfclose_light;
    private IntPtr pfread_light;
    private IntPtr pfwrite_light;

    /// <summary>
    /// Builds the controls and sets a "nothing opened" state, so OnClosing is harmless even if
    /// OnLoad exits early.
    /// </summary>
    public BrasaVikApplication( )
    {
      InitializeComponent( );
      
      m_CamLibHandle = 0;
      m_bCapturing = false;
      m_bCapturingStill = false;
      m_nPictureIndex = 0;
      m_nSkipCount = 0;
      m_bUsingLights = false;

      m_pDll = IntPtr.Zero;
      pfopen_light = IntPtr.Zero;
      pfclose_light = IntPtr.Zero;
      pfread_light = IntPtr.Zero;
      pfwrite_light = IntPtr.Zero;
    }

        /// <summary>
        /// Opens the camera library, selects a camera and sets control ranges and defaults before
        /// any capture can start. Several assignments here raise the controls' change handlers, and
        /// the order matters: each Maximum is set before its Value, since a NumericUpDown throws if
        /// Value is set above Maximum. Setting Gain to 8 and Integration to 10 after the auto mode
        /// is chosen makes OnGainChanged and OnIntegrationChanged copy those values into
        /// m_adjust_params, replacing the defaults OnAutoModeChanged stored earlier.
        /// </summary>
        private void OnLoad(object sender, EventArgs e)
        { 
            m_Camlib = new Camlib();

            // On failure the form is closed at once; OnClosing then skips close_cam because the
            // handle is still 0.
            m_CamLibHandle = Camlib.open_cam(Camlib.CAM_CLIENT_TYPES.CLIENT_TYPE_SINGLE_CLIENT);
            if (m_CamLibHandle == 0)
            {
                MessageBox.Show( "Error on open_cam" );
                Close( );
                return;
            }

            Camlib.reset_cam( );

            m_NumCameras = Camlib.num_cameras( );
            if ( m_NumCameras == 0 )
            {
                MessageBox.Show( "Error no Cameras" );
                Camlib.close_cam( );
                Close( );
                return;
            }

            // Sized from num_cameras so enumerate_cameras has a slot for each reported camera.
            m_Idents = new Camlib.CAM_IDENTIFICATION[(int)m_NumCameras];

            m_NumCameras = Camlib.enumerate_cameras( m_Idents, m_NumCameras );

            // With more than one camera the user picks one in a modal dialog; the returned
            // selection indexes m_Idents.
            if ( m_NumCameras > 1 )
              {
                 CameraSelectForm dlg = new CameraSelectForm(m_Idents, m_NumCameras);
                 dlg.ShowDialog( );
                 
                m_CameraId = (uint)m_Idents[dlg.GetSelection( )].id;
                CameraNameTextBox.Text = m_Idents[dlg.GetSelection( )].descr;
                m_nMaxPixels = (int)m_Idents[dlg.GetSelection( )].max_capture_size;
                switch (m_nMaxPixels)
                {
                    case 3145728:
                        m_nWidth = 2048;
                        m_nHeight = 1536;
                        break;
                    default:
                        m_nWidth = 2048;
                        m_nHeight = 1536;
                        break;
                }
              }
              else
              {
                m_CameraId = (uint)m_Idents[0].id;
                CameraNameTextBox.Text = m_Idents[0].descr;
                m_nMaxPixels = (int)m_Idents[0].max_capture_size;
                switch (m_nMaxPixels)
                {
                    case 3145728:
                        m_nWidth = 2048;
                        m_nHeight = 1536;
                        break;
                    default:
                        m_nWidth = 2048;
                        m_nHeight = 1536;
                        break;
                }
              }

            // Four bytes per pixel of the largest capture, so any chain frame up to that size
            // fits.
            m_ChainBuffer = new byte[m_nMaxPixels * 4];

            m_nCentreX = 0;
            m_nCentreY = 0;

            // Widening the range first lets the following Value assignments succeed; setting Value
            // raises OnWidthChanged and OnHeightChanged, which update m_nWidth and m_nHeight.
            WidthNumericUpDown.Maximum = m_nWidth;
            HeightNumericUpDown.Maximum = m_nHeight;
            WidthNumericUpDown.Value = m_nWidth;
            HeightNumericUpDown.Value = m_nHeight;

            CentreXNumericUpDown.Maximum = m_nWidth;
            CentreYNumericUpDown.Maximum = m_nHeight;
            // Negative minimums let the centre offset run from minus to plus the full sensor size
            // on each axis.
            CentreXNumericUpDown.Minimum = -m_nWidth;
            CentreYNumericUpDown.Minimum = -m_nHeight;

            // Saved as the bounds for OnValidateSizePos; later resolution choices change m_nWidth
            // and m_nHeight but not these.
            m_nMaxHeight = m_nHeight;
            m_nMaxWidth = m_nWidth;

            // Capture and Save stay off until a preview is running and a still exists.
            CaptureButton.Enabled = false;
            SaveImageButton.Enabled = false;

            AutoModeComboBox.Items.Add("Auto Off");
            AutoModeComboBox.Items.Add("Auto Levels");
            AutoModeComboBox.Items.Add("Auto Exposure");
            // Index 2 is "Auto Exposure"; assigning it raises OnAutoModeChanged, which fills
            // m_adjust_params before any capture is set up.
            AutoModeComboBox.SelectedIndex = 2;

            VideoButton.Enabled = true;

            m_Gain = 8.0;
            m_IntegrationTime = 10.0;

            GainNumericUpDown.Value = (decimal)m_Gain;
            IntegrationNumericUpDown.Value = (decimal)m_IntegrationTime;

            m_TimerRate = 5.0;
            RateNumericUpDown.Value = (decimal)m_TimerRate;

            // Selecting the "1" entry through UpdateResolutionMax raises OnResolutionChanged,
            // which keeps m_nResolution at 1.
            m_nResolution = 1;
            UpdateResolutionMax(m_nResolution);

            ApplyButton.Enabled = false;

            // Load and setup the lighting DLL

            if (IntPtr.Size == 8)
                m_pDll = NativeMethods.LoadLibrary("LGHTLB64.DLL");

            // The library is chosen by pointer size, so a 64-bit process loads the 64-bit build
            // and a 32-bit process the 32-bit one.
            if (IntPtr.Size == 4)
                m_pDll = NativeMethods.LoadLibrary("LGHTLB32.DLL");

            // A missing library leaves m_bUsingLights false and the Light Panel button disabled.
            if (m_pDll != IntPtr.Zero)
            {
                // Get the Proc address of the open function

                pfopen_light = NativeMethods.GetProcAddress(m_pDll, "open_light");
                // Set before the exports are looked up, then cleared again below if any export is
                // missing or open_light fails.
                m_bUsingLights = true;

                if (pfopen_light != IntPtr.Zero)
                    open_light = (Open_light)Marshal.GetDelegateForFunctionPointer(pfopen_light, typeof(Open_light));


                // Get the Proc address of the close function

                pfclose_light = NativeMethods.GetProcAddress(m_pDll, "close_light");

                if (pfclose_light != IntPtr.Zero)
                    close_light = (Close_light)Marshal.GetDelegateForFunctionPointer(pfclose_light, typeof(Close_light));


                // Get the Proc address of the read function

                pfread_light = NativeMethods.GetProcAddress(m_pDll, "read_light");

                if (pfread_light != IntPtr.Zero)
                    read_light = (Read_light)Marshal.GetDelegateForFunctionPointer(pfread_light, typeof(Read_light));


                // Get the Proc address of the write function

                pfwrite_light = NativeMethods.GetProcAddress(m_pDll, "write_light");

                if (pfwrite_light != IntPtr.Zero)
                    write_light = (Write_light)Marshal.GetDelegateForFunctionPointer(pfwrite_light, typeof(Write_light));

                // These are required functions if not found we do not do any lighting
                if (pfopen_light == IntPtr.Zero || pfclose_light == IntPtr.Zero || pfread_light == IntPtr.Zero || pfwrite_light == IntPtr.Zero)
                {
                    // All four functions are needed; with any one missing the library is unloaded
                    // and lighting stays off.
                    m_bUsingLights = false;
                    NativeMethods.FreeLibrary(m_pDll);

                }
                else
                {
                    // Called only when all four delegates exist, so the call cannot go through a
                    // null delegate.
                    short sRetVal = open_light();
                    if (sRetVal != 0)
                    {
                        m_bUsingLights = false;
                        NativeMethods.FreeLibrary(m_pDll);
                    }
                    else
                    {
                        LightingButton.Visible = true;
                        LightingButton.Enabled = true;
                    }
                }
            }

            // Add Camera Resolution/Subsampling options

            CameraResComboBox.Items.Add("2048 x 1536 x 1");
            // Entry order must match the case numbers in OnCameraResChanged: each string is width
            // x height x subsampling.
            CameraResComboBox.Items.Add("1024 x 768 x 1");
            CameraResComboBox.Items.Add("1024 x 768 x 2");
            CameraResComboBox.Items.Add("512 x 384 x 1");
            CameraResComboBox.Items.Add("512 x 384 x 2");
            CameraResComboBox.Items.Add("512 x 384 x 4");

            // Raises OnCameraResChanged, which sets the same 2048 x 1536 at resolution 1 as the
            // three lines that follow.
            CameraResComboBox.SelectedIndex = 0;
            m_nWidth = 2048;
            m_nHeight = 1536;
            m_nResolution = 1;

        }

        /// <summary>
        /// Releases captures, the camera library and the lighting device when the window closes,
        /// whether through Close or the title bar.
        /// </summary>
        private void OnClosing(object sender, FormClosingEventArgs e)
        {
            if (m_bCapturing)
            {
                m_bCapturing = false;
                // Captures are freed only while capturing; after Stop they are already freed and
                // their ids are 0.
                Camlib.free_capture(m_CaptureId);

                if (m_StillCaptureId != 0)
                    Camlib.free_capture(m_StillCaptureId);

                if (m_ChainCaptureId != 0)
                    Camlib.free_capture(m_ChainCaptureId);
            }

            if (m_CamLibHandle != 0)
                Camlib.close_cam();

            if (m_bUsingLights)
            {
                // The two commands with zero values are sent before close_light, while the device
                // is still open.
                write_light(10, 0, 0);
                write_light(20, 0, 0);
                // Close the lighting device.
                close_light();
                // Unload the library.
                NativeMethods.FreeLibrary(m_pDll);

            }

        }

        /// <summary>
        /// Requests one still from the running still capture. Resetting that capture and setting
        /// the skip count to 3 makes OnTimerTick discard three frames and keep the fourth, so the
        /// kept frame is taken after the request. StillTimer then polls it until the picture is
        /// built.
        /// </summary>
        private void OnCaptureStill(object sender, EventArgs e)
        {
            // Ignored when not capturing, since m_StillCaptureId is then 0, and ignored while a
            // still is already pending.
            if (m_bCapturing && (!m_bCapturingStill))
            {
                CaptureButton.Enabled = false;
                m_nRequestedWidth = m_nWidth;
                m_nRequestedHeight = m_nHeight;

                StillTimer.Enabled = true;
                m_bCapturingStill = true;
                m_nSkipCount = 3;
                Camlib.capture_control(m_StillCaptureId, Camlib.CAPTURE_CONTROL_TYPES.CAPTURE_CONTROL_RESET);
            }
        }

        private void OnClose(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Toggles capture. Start builds the preview, still and chain captures in that order, each
        /// depending on the one before; every failure shows a message, frees what was already
        /// allocated in reverse order and leaves m_bCapturing false. Stop frees all non-zero
        /// captures and stops ChainTimer. RestartCaptures relies on this toggle to apply changed
        /// settings, so each setting must be read from the fields here rather than from the
        /// controls.
        /// </summary>
        private void OnCapture(object sender, EventArgs e)
        {
      Camlib.DEST_WINDOW DestWind = new Camlib.DEST_WINDOW();
      Camlib.CAM_OPERATION_MODES Mode = Camlib.CAM_OPERATION_MODES.CAM_OP_CONTINUOUS;
      Camlib.CAM_WINDOW CamWind = new Camlib.CAM_WINDOW();
      Camlib.CAPTURE_IMAGE_ADJUSTMENT CapAdjust = new Camlib.CAPTURE_IMAGE_ADJUSTMENT();
      Camlib.CAPTURE_SYNC_PARAMETERS SyncParms = new Camlib.CAPTURE_SYNC_PARAMETERS();

      if(m_bCapturing == false)
      {
        m_bCapturing = true;
        VideoButton.Text = "Stop";
        CaptureButton.Enabled = true;

        // Allocate Preview Capture

        m_CaptureId = Camlib.alloc_capture(m_CameraId);

        if (m_CaptureId == 0)
        {
          MessageBox.Show("Error on alloc_capture");
          VideoButton.Text = "Start";
          m_bCapturing = false;
          CaptureButton.Enabled = false;
          return;
        }

        Camlib.reset_capture(m_CaptureId);

        // The preview draws straight into PicturePanel's window handle, scaled to the panel's size
        // from its top-left corner.
        DestWind.hwnd = PicturePanel.Handle;
        DestWind.dx = PicturePanel.Width;
        DestWind.dy = PicturePanel.Height;
        DestWind.ox = 0;
        DestWind.oy = 0;

        Mode = Camlib.CAM_OPERATION_MODES.CAM_OP_CONTINUOUS;

        // The camera window is the selected size around the chosen centre offset.
        CamWind.cx = m_nCentreX;
        CamWind.cy = m_nCentreY;
        CamWind.dx = m_nWidth;
        CamWind.dy = m_nHeight;

        // Neutral image adjustment: zero brightness and unit contrast for the combined and each
        // colour channel.
        CapAdjust.rgbColourAdjust.brightness = 0.0;
        CapAdjust.rgbColourAdjust.contrast = 1.0;

        CapAdjust.redColourAdjust.brightness = 0.0;
        CapAdjust.redColourAdjust.contrast = 1.0;

        CapAdjust.greenColourAdjust.brightness = 0.0;
        CapAdjust.greenColourAdjust.contrast = 1.0;

        CapAdjust.blueColourAdjust.brightness = 0.0;
        CapAdjust.blueColourAdjust.contrast = 1.0;

        // A non-zero result means success for setup_timer_capture, setup_capture and
        // chain_capture, while the same check on setup_auto_adjust treats 0 as failure.
        if (Camlib.setup_timer_capture(m_CaptureId, m_TimerRate, ref DestWind, Mode, ref CamWind, m_nResolution, m_IntegrationTime, m_Gain, ref CapAdjust) != 0)
        {
          if (Camlib.setup_auto_adjust(m_CaptureId, ref m_adjust_params) == 0)
          {
            MessageBox.Show("Error on setup_auto_adjust");
            VideoButton.Text = "Start";
            m_bCapturing = false;
            CaptureButton.Enabled = false;

            Camlib.reset_capture(m_CaptureId);
            Camlib.free_capture(m_CaptureId);
            m_CaptureId = 0;
          }
          else
          {
            // Set the sync pulse off/on

            if (Sync0CheckBox.Checked == true)
            {
              SyncParms.sync_type = Camlib.CAM_SYNC_TYPES.CAM_SYNC_TIMER;
              SyncParms.Capture = (int)m_CaptureId;
              SyncParms.invert_logic = 0;
              Camlib.setup_sync(m_CameraId, 0, ref SyncParms);
            }
            else
            {
              SyncParms.sync_type = Camlib.CAM_SYNC_TYPES.CAM_SYNC_NONE;
              SyncParms.Capture = (int)m_CaptureId;
              SyncParms.invert_logic = 0;
              Camlib.setup_sync(m_CameraId, 0, ref SyncParms);
            }

            // Allocate Still Capture

            m_StillCaptureId = Camlib.alloc_capture(m_CameraId);
            if (m_StillCaptureId == 0)
            {
              MessageBox.Show("Error on alloc_capture for secondary capture");
              VideoButton.Text = "Start";                         
              CaptureButton.Enabled = false;

              Camlib.reset_capture(m_CaptureId);
              Camlib.free_capture(m_CaptureId);
              m_CaptureId = 0;
              m_bCapturing = false;
              return;
            }

            Camlib.reset_capture(m_StillCaptureId);
 
            Mode = Camlib.CAM_OPERATION_MODES.CAM_OP_CONTINUOUS;

            CamWind.cx = m_nCentreX;
            CamWind.cy = m_nCentreY;
            CamWind.dx = m_nWidth;
            CamWind.dy = m_nHeight;

            CapAdjust.rgbColourAdjust.brightness = 0.0;
            CapAdjust.rgbColourAdjust.contrast = 1.0;

            CapAdjust.redColourAdjust.brightness = 0.0;
            CapAdjust.redColourAdjust.contrast = 1.0;

            CapAdjust.greenColourAdjust.brightness = 0.0;
            CapAdjust.greenColourAdjust.contrast = 1.0;

            CapAdjust.blueColourAdjust.brightness = 0.0;
            CapAdjust.blueColourAdjust.contrast = 1.0;
  
            // Rate 0.0 with camera-memory storage in BGR32; setup_capture writes the frame byte
            // size into m_BuffSize, which OnTimerTick depends on.
            if (Camlib.setup_capture( m_StillCaptureId, Mode, 0.0, ref CamWind, m_nResolution, m_IntegrationTime, m_Gain, 
                                      Camlib.CAM_CAPTURE_TYPES.CAPTURE_TYPE_CAM_MEM, Camlib.CAM_FORMAT_TYPES.FORMAT_BGR32, ref m_BuffSize, ref CapAdjust ) != 0)
            {
              if (Camlib.setup_auto_adjust(m_StillCaptureId, ref m_adjust_params) == 0)
              {
                MessageBox.Show("Error on secondary setup_auto_adjust");
                VideoButton.Text = "Start";                         
                m_bCapturing = false;
                CaptureButton.Enabled = false;

                Camlib.reset_capture(m_StillCaptureId);
                Camlib.free_capture(m_StillCaptureId);
                m_StillCaptureId = 0;

                Camlib.reset_capture(m_CaptureId);
                Camlib.free_capture(m_CaptureId);
                m_CaptureId = 0;
              }
              else
              { 
                // Allocate Chain Capture

                m_ChainCaptureId = Camlib.alloc_capture(m_CameraId);
                if (m_ChainCaptureId == 0)
                {
                  MessageBox.Show("Error on alloc_capture for tertiary capture");
                  m_bCapturing = false;
                  VideoButton.Text = "Start";
                  CaptureButton.Enabled = false;

                  Camlib.reset_capture(m_StillCaptureId);
                  Camlib.free_capture(m_StillCaptureId);
                  m_StillCaptureId = 0;

                  Camlib.reset_capture(m_CaptureId);
                  Camlib.free_capture(m_CaptureId);
                  m_CaptureId = 0;
                  return;
                }

                // Links the chain capture to the preview so it receives the preview's frames and
                // their statistics.
                if (Camlib.chain_capture(m_CaptureId, (int)m_ChainCaptureId) == 0)
                {
                  MessageBox.Show("Error on chain_capture for tertiary capture");
                  m_bCapturing = false;
                  VideoButton.Text = "Start";
                  CaptureButton.Enabled = false;

                  Camlib.reset_capture(m_StillCaptureId);
                  Camlib.free_capture(m_StillCaptureId);
                  m_StillCaptureId = 0;

                  Camlib.reset_capture(m_CaptureId);
                  Camlib.free_capture(m_CaptureId);
                  m_CaptureId = 0;
                  return;
                }

                // Status polling starts only after all three captures are in place.
                ChainTimer.Enabled = true;
              }
            }
            else
            {
              MessageBox.Show("Error on setup_capture");
              VideoButton.Text = "Start";                         
              m_bCapturing = false;
              CaptureButton.Enabled = false;

              Camlib.reset_capture(m_StillCaptureId);
              Camlib.free_capture(m_StillCaptureId);
              m_StillCaptureId = 0;

              Camlib.reset_capture(m_CaptureId);
              Camlib.free_capture(m_CaptureId);
              m_CaptureId = 0;
            }
          }
        }
        else
        {
          MessageBox.Show("Error on setup_timer_capture");
          VideoButton.Text = "Start";
          m_bCapturing = false;
          CaptureButton.Enabled = false;

          Camlib.reset_capture(m_CaptureId);
          Camlib.free_capture(m_CaptureId);
          m_CaptureId = 0;
        }
      }
      else
      {
        // Stop path: each capture is reset before being freed and its id cleared to 0, so a later
        // Start or OnClosing does not free it again.
        VideoButton.Text = "Start";
        m_bCapturing = false;
        CaptureButton.Enabled = false;

        if (m_CaptureId != 0)
        {
          Camlib.reset_capture(m_CaptureId);
          Camlib.free_capture(m_CaptureId);
          m_CaptureId = 0;
        }

        if (m_StillCaptureId != 0)
        {
          Camlib.reset_capture(m_StillCaptureId);
          Camlib.free_capture(m_StillCaptureId);
          m_StillCaptureId = 0;
        }

        if (m_ChainCaptureId != 0)
        {
          Camlib.reset_capture(m_ChainCaptureId);
          Camlib.free_capture(m_ChainCaptureId);
          m_ChainCaptureId = 0;
          ChainTimer.Enabled = false;
          }
      }

      // Reached after both Start and Stop: the running captures now match the fields, or nothing
      // is running, so there is nothing to apply.
      ApplyButton.Enabled = false;
    }  

    /// <summary>
    /// StillTimer handler: polls the still capture and, once the skipped frames are spent, turns
    /// the next frame into a StillPictureForm. Until capture_occured reports a frame, each tick
    /// does nothing.
    /// </summary>
    private void OnTimerTick(object sender, EventArgs e)
    {
      Camlib.CAPTURE_FRAME_INFO FrameInfo = new Camlib.CAPTURE_FRAME_INFO();

      if (Camlib.capture_occured( m_StillCaptureId, ref FrameInfo  ) == 1)
      {
        
        // A fresh buffer per frame, sized from the setup_capture result.
        byte[] byte_array = new byte[m_BuffSize];

        if ( Camlib.copy_capture_buffer( m_StillCaptureId, ref byte_array, ref FrameInfo ) == 1 )
        {
          // Skipped frames are discarded by resetting the capture so the next frame can be
          // awaited; with a count of 3 the fourth frame is kept.
          if (m_nSkipCount > 0)
          {
            m_nSkipCount--;
            Camlib.capture_control(m_StillCaptureId, Camlib.CAPTURE_CONTROL_TYPES.CAPTURE_CONTROL_RESET);
          }
          else
          {
            // Bitmap size is the requested size divided by the subsampling. For example 1024 x 768
            // at resolution 2 gives 512 x 384; in 32bpp the stride is 512 x 4 = 2048 bytes, so
            // 2048 x 384 = 786432 bytes are copied.
            Bitmap image = new Bitmap(m_nRequestedWidth / m_nResolution, m_nRequestedHeight / m_nResolution);

            System.Drawing.Imaging.PixelFormat format = System.Drawing.Imaging.PixelFormat.Format32bppRgb;
            Rectangle rect = new Rectangle(0, 0, image.Width, image.Height);
            System.Drawing.Imaging.BitmapData bitmapData = image.LockBits(rect, System.Drawing.Imaging.ImageLockMode.ReadWrite, format);

            IntPtr ptr = bitmapData.Scan0;
            // Stride may be negative for bottom-up bitmaps, so its absolute value is used to get
            // the byte count.
            int numBytes = Math.Abs(bitmapData.Stride) * bitmapData.Height;

            Marshal.Copy( byte_array, 0, ptr, numBytes);
            image.UnlockBits(bitmapData);
          

            // The array grows by one per still, copying the old slots; the new picture's slot
            // number equals its index, which OnPictureClosed later uses to clear it.
            StillPictureForm[] new_Pics = new StillPictureForm[m_nPictureIndex + 1];
            for (int i = 0; i < m_nPictureIndex; i++)
              new_Pics[i] = m_Pics[i];

            new_Pics[m_nPictureIndex] = new StillPictureForm(image, "Still Picture " + m_nPictureIndex.ToString(), m_nPictureIndex);
            // Subscribing here lets the main form clear the slot and update the Save button when
            // the picture window closes.
            new_Pics[m_nPictureIndex].CloseEvent += new StillPictureForm.CloseEventHandler(this.OnPictureClosed);
            new_Pics[m_nPictureIndex].Show();
            new_Pics[m_nPictureIndex].Size = new Size(this.Width / 2, this.Height / 2);

            m_nPictureIndex++;

            m_Pics = new_Pics;

            // Polling stops and the buttons come back only after a picture has been made.
            StillTimer.Enabled = false;
            CaptureButton.Enabled = true;
            SaveImageButton.Enabled = true;

            m_bCapturingStill = false;
          }
        }
      }
    }

    /// <summary>
    /// Clears the closed picture's slot, then disables Save if every slot up to m_nPictureIndex is
    /// empty.
    /// </summary>
    public void OnPictureClosed(Object sender, StillPictureFormEventArgs e)
    {
      m_Pics[e.nIndex()] = null;
      
      // Check to see if any remaining
      for ( int i = 0; i < m_nPictureIndex; i++)
       if (m_Pics[ i ] != null )
                return;

    // Disable save image as nothing further to be saved
      SaveImageButton.Enabled = false;
    }
    
    /// <summary>
    /// ChainTimer handler: when the chain capture has a new frame, copies it into m_ChainBuffer and
    /// shows that frame's statistics. N0 formats as a whole number with group separators and N3
    /// with three decimals.
    /// </summary>
    private void OnChainTimer(object sender, EventArgs e)
    {
      Camlib.CAPTURE_FRAME_INFO FrameInfo = new Camlib.CAPTURE_FRAME_INFO();
      // The id check stops polling after Stop has freed the chain capture.
      if (m_ChainCaptureId != 0)
      {
        if (Camlib.capture_occured(m_ChainCaptureId, ref FrameInfo) == 1)
        {
          Camlib.copy_capture_buffer(m_ChainCaptureId, ref m_ChainBuffer, ref FrameInfo);

          FocusTextBox.Text = FrameInfo.focus.ToString("N0");
          FrameNumberTextBox.Text = FrameInfo.frame_number.ToString("N0");
          FrameQualityTextBox.Text = FrameInfo.frame_quality.ToString("N3");
          IntegrationTimeTextBox.Text = FrameInfo.paramset.integration_time.ToString("N3");
          ActualRateTextBox.Text = FrameInfo.actual_rate.ToString("N3");
          ActualGainTextBox.Text = FrameInfo.paramset.gain.ToString("N3");
          FrameTimeTextBox.Text = FrameInfo.time_stamp.ToString("N0");
          usFrameTimeTextBox.Text = FrameInfo.us_time_stamp.ToString("N0");
          CrcErrorsTextBox.Text = FrameInfo.crc_errors.ToString("N0");
          UsbErrorsTextBox.Text = FrameInfo.usb_errors.ToString("N0");
        }
      }
    }

    /// <summary>
    /// Applies pending settings by restarting every capture, then greys out Apply until the next
    /// change.
    /// </summary>
    private void OnApply(object sender, EventArgs e)
    {
      RestartCaptures(sender, e);
      ApplyButton.Enabled = false;
    }

    /// <summary>
    /// Fills m_adjust_params for the selected auto mode: index 0 turns auto adjustment off, 1
    /// adjusts levels with exposure fixed, and any other index adjusts both exposure time and
    /// levels. All three share the same gain range of 0.25 to 32 and integration range of 1 to 100,
    /// and take their nominal values from m_Gain and m_IntegrationTime. The new parameters reach
    /// the camera only when the captures are set up again.
    /// </summary>
    private void OnAutoModeChanged(object sender, EventArgs e)
    {
      switch (AutoModeComboBox.SelectedIndex)
      {
        case 0: // off
          m_adjust_params.exposure.exposure_mode = Camlib.CAPTURE_AUTO_EXPOSURE_MODES.AE_OFF;
          m_adjust_params.exposure.nominal_gain = m_Gain;
          m_adjust_params.exposure.max_gain = 32.0;
          m_adjust_params.exposure.min_gain = .25;
          m_adjust_params.exposure.max_integration_time = 100.0;
          m_adjust_params.exposure.nominal_integration_time = m_IntegrationTime;
          m_adjust_params.exposure.min_integration_time = 1.0;
          m_adjust_params.adjust_mode = Camlib.CAPTURE_AUTO_ADJUST_MODES.AUTO_OFF;
          m_adjust_params.adjustment_type = Camlib.CAPTURE_IMAGE_ADUSTMENT_TYPES.NO_ADJUST;
          m_adjust_params.max_threshold = 10.0;
          m_adjust_params.min_threshold = 10.0;
          break;

        case 1: // auto levels
          m_adjust_params.exposure.exposure_mode = Camlib.CAPTURE_AUTO_EXPOSURE_MODES.AE_OFF;
          m_adjust_params.exposure.nominal_gain = m_Gain;
          m_adjust_params.exposure.max_gain = 32.0;
          m_adjust_params.exposure.min_gain = .25;
          m_adjust_params.exposure.max_integration_time = 100.0;
          m_adjust_params.exposure.nominal_integration_time = m_IntegrationTime;
          m_adjust_params.exposure.min_integration_time = 1.0;
          m_adjust_params.adjust_mode = Camlib.CAPTURE_AUTO_ADJUST_MODES.AUTO_LEVELS;
          m_adjust_params.adjustment_type = Camlib.CAPTURE_IMAGE_ADUSTMENT_TYPES.NO_ADJUST;
          m_adjust_params.max_threshold = 10.0;
          m_adjust_params.min_threshold = 10.0;
          break;

        default: // auto exposure
          m_adjust_params.exposure.exposure_mode = Camlib.CAPTURE_AUTO_EXPOSURE_MODES.AE_EXPOSURE_TIME_ONLY;
          m_adjust_params.exposure.nominal_gain = m_Gain;
          m_adjust_params.exposure.max_gain = 32.0;
          m_adjust_params.exposure.min_gain = .25;
          m_adjust_params.exposure.max_integration_time = 100.0;
          m_adjust_params.exposure.nominal_integration_time = m_IntegrationTime;
          m_adjust_params.exposure.min_integration_time = 1.0;
          m_adjust_params.adjust_mode = Camlib.CAPTURE_AUTO_ADJUST_MODES.AUTO_LEVELS;
          m_adjust_params.adjustment_type = Camlib.CAPTURE_IMAGE_ADUSTMENT_TYPES.NO_ADJUST;
          m_adjust_params.max_threshold = 10.0;
          m_adjust_params.min_threshold = 10.0;
          break;
      }
      
      if (m_bCapturing)
      {
        ApplyButton.Enabled = true;
      }
    }

    /// <summary>
    /// This and the following handlers copy one control into its field and, while capturing, enable
    /// Apply; the running capture is unchanged until Apply restarts it.
    /// </summary>
    private void OnRateChanged(object sender, EventArgs e)
    {
      m_TimerRate = (double)RateNumericUpDown.Value;
      if (m_bCapturing)
      {
        ApplyButton.Enabled = true;
      }
    }

    private void OnCentreXChanged(object sender, EventArgs e)
    {
       m_nCentreX = (int)CentreXNumericUpDown.Value;
      if (m_bCapturing)
      {
        ApplyButton.Enabled = true;
      }
    }

    private void OnCentreYChanged(object sender, EventArgs e)
    {
      m_nCentreY = (int)CentreYNumericUpDown.Value;
      if (m_bCapturing)
      {
        ApplyButton.Enabled = true;
      }
    }

    /// <summary>
    /// Width and height changes refresh the subsampling list, since the choices of 2 and 4 depend
    /// on the window size.
    /// </summary>
    private void OnWidthChanged(object sender, EventArgs e)
    {
      m_nWidth = (int)WidthNumericUpDown.Value;
      UpdateResolutionMax(m_nResolution);
      if (m_bCapturing)
      {
        ApplyButton.Enabled = true;
      }
    }

    private void OnHeightChanged(object sender, EventArgs e)
    {
      m_nHeight = (int)HeightNumericUpDown.Value;
      UpdateResolutionMax(m_nResolution);
      if (m_bCapturing)
      {
        ApplyButton.Enabled = true;
      }
    }

    private void OnIntegrationChanged(object sender, EventArgs e)
    {
      // The nominal exposure value in m_adjust_params is kept in step so a restart uses the new
      // integration time.
      m_IntegrationTime = (double)IntegrationNumericUpDown.Value;
      m_adjust_params.exposure.nominal_integration_time = m_IntegrationTime;
      if (m_bCapturing)
      {
        ApplyButton.Enabled = true;
      }
    }

    private void OnGainChanged(object sender, EventArgs e)
    {
      m_Gain = (double)GainNumericUpDown.Value;
      m_adjust_params.exposure.nominal_gain = m_Gain;
      if (m_bCapturing)
      {
        ApplyButton.Enabled = true;
      }
    }

    /// <summary>
    /// OnCapture toggles, so the first call stops every capture and the second starts them again
    /// with the current fields. When not capturing nothing happens, as the next Start reads the
    /// fields anyway.
    /// </summary>
    private void RestartCaptures(object sender, EventArgs e)
    {
      if (m_bCapturing)
      {
        OnCapture(sender, e);
        OnCapture(sender, e);
      }
    }

    /// <summary>
    /// Validating handler shared by the size, offset and camera-resolution controls. For each axis
    /// with a positive offset, it flags an error when size plus offset exceeds the sensor maximum;
    /// offsets of zero or less clear that axis's errors. It uses the custom width and height when
    /// Use Custom is checked, otherwise m_nWidth and m_nHeight. It only sets error-provider
    /// messages and leaves e.Cancel unset, so focus still moves on.
    /// </summary>
    private void OnValidateSizePos(object sender, System.ComponentModel.CancelEventArgs e)
    {
         if ( CentreXNumericUpDown.Value > 0 )
         {
            if (UseCustomCheckBox.Checked)
            {
            // Example: width 1500 plus X offset 600 gives 2100, above a maximum of 2048, so both
            // controls get the message; an offset of 500 gives 2000 and clears them.
            if ( (WidthNumericUpDown.Value + CentreXNumericUpDown.Value) > m_nMaxWidth )
            {
              BrasaVikErrorProvider.SetError(WidthNumericUpDown, "Width + X Offset must not exceed total max Camera width : " + m_nMaxWidth.ToString());
              BrasaVikErrorProvider.SetError(CentreXNumericUpDown, "Width + X Offset must not exceed total max Camera width : " + m_nMaxWidth.ToString());
            }
            else
            {
              BrasaVikErrorProvider.SetError(WidthNumericUpDown, "");
              BrasaVikErrorProvider.SetError(CentreXNumericUpDown, "");
            }
            }
            else
            {
              // In preset mode only the offset control is flagged, since the width comes from the
              // camera-resolution choice rather than an editable control.
              if ((m_nWidth + CentreXNumericUpDown.Value) > m_nMaxWidth) 
              { 
                BrasaVikErrorProvider.SetError(CentreXNumericUpDown, "Width + X Offset must not exceed total max Camera width : " + m_nMaxWidth.ToString());
              }
              else
              {
                BrasaVikErrorProvider.SetError(WidthNumericUpDown, "");
                BrasaVikErrorProvider.SetError(CentreXNumericUpDown, "");
              }
            }
         }
         else
         {
           BrasaVikErrorProvider.SetError(WidthNumericUpDown, "");
           BrasaVikErrorProvider.SetError(CentreXNumericUpDown, "");
         }
         
         if ( CentreYNumericUpDown.Value > 0 )
         {
            if (UseCustomCheckBox.Checked)
            {
              if ((HeightNumericUpDown.Value + CentreYNumericUpDown.Value) > m_nMaxHeight)
              {
                BrasaVikErrorProvider.SetError(HeightNumericUpDown, "Height + Y Offset must not exceed total max Camera height : " + m_nMaxHeight.ToString());
                BrasaVikErrorProvider.SetError(CentreYNumericUpDown, "Height + Y Offset must not exceed total max Camera height : " + m_nMaxHeight.ToString());
              }
              else
              {
                BrasaVikErrorProvider.SetError(HeightNumericUpDown, "");
                BrasaVikErrorProvider.SetError(CentreYNumericUpDown, "");
              }
            }
            else
            {
              if ((m_nHeight + CentreYNumericUpDown.Value) > m_nMaxHeight)
              {
                BrasaVikErrorProvider.SetError(CentreYNumericUpDown, "Height + Y Offset must not exceed total max Camera height : " + m_nMaxHeight.ToString());
              }
              else
              {
                BrasaVikErrorProvider.SetError(HeightNumericUpDown, "");
                BrasaVikErrorProvider.SetError(CentreYNumericUpDown, "");
              }
            }
         }
         else
         {
           BrasaVikErrorProvider.SetError(HeightNumericUpDown, "");
           BrasaVikErrorProvider.SetError(CentreYNumericUpDown, "");
         }
    }

    /// <summary>
    /// Opens the lighting window without blocking this form. The button is disabled so only one
    /// window is opened and is handed to LightingForm with the two light delegates; nothing in this
    /// form turns it back on.
    /// </summary>
    private void OnLighting(object sender, EventArgs e)
    {
      LightingButton.Enabled = false;
      LightingForm LightDlg = new LightingForm(read_light, write_light, LightingButton);
      LightDlg.Show();
    }

    /// <summary>
    /// Saves one open still picture. Open slots are gathered into display names and a parallel
    /// array of slot indexes, so a choice in the list maps back to its m_Pics slot. For example,
    /// with slots 0 and 2 open the list reads "Still Picture 0" and "Still Picture 2" with indexes
    /// 0 and 2, and picking the second entry saves slot 2. With one open picture it is saved
    /// without asking; with none the method does nothing.
    /// </summary>
    private void OnSaveImage(object sender, EventArgs e)
    {
    int selected_ind = -1;
      int nActive = 0;   
      
      // Check which, if any are active
      for ( int i = 0; i < m_nPictureIndex; i++)
       if (m_Pics[ i ] != null )
                nActive++;
        
        if ( nActive > 0)
      {
        string[] strs = new String[nActive];
        int[] indsel = new int[nActive];

        int j = 0;
        for (int i = 0; i < m_nPictureIndex; i++)
          if (m_Pics[i] != null)
          {
          strs[j] = "Still Picture " + i.ToString();
            indsel[j] = i;
          j++;
          }

        // if more than one, then present image selection 

        if (nActive > 1)
        {
              ImageSelectForm isf = new ImageSelectForm(strs, nActive);

              if (isf.ShowDialog() == DialogResult.OK)
              {
                // GetIndex is a position in the list shown, so it is mapped through indsel to the
                // real slot.
                selected_ind = indsel[isf.GetIndex()];
              }
              else
              {
                  // Cancelling the selection dialog ends the save without showing the file dialog.
                  return;
              }
        }
        else
          // else use single returned frame
          selected_ind = indsel[0];

        SaveFileDialog SaveDialog = new SaveFileDialog();

        SaveDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
        SaveDialog.Filter = "jpg files (*.jpg)|*.jpg|Bmp files (*.bmp)|*.bmp|Gif files (*.gif)|*.gif|Png files (*.png)|*.png";
        SaveDialog.FilterIndex = 0;
        SaveDialog.CheckFileExists = false;
        SaveDialog.RestoreDirectory = true;
        SaveDialog.Title = "Select File for Image : Still Picture " + selected_ind.ToString();

        if (SaveDialog.ShowDialog() == DialogResult.OK)
        {
          // FilterIndex counts from 1, so cases 1 to 4 follow the order of the four entries in
          // Filter; the image format comes from the chosen filter, not from the file name's
          // extension.
          switch (SaveDialog.FilterIndex)
          {
          case 1:
              m_Pics[selected_ind].GetImage().Save(SaveDialog.FileName, System.Drawing.Imaging.ImageFormat.Jpeg);
            break;
          case 2:
              m_Pics[selected_ind].GetImage().Save(SaveDialog.FileName, System.Drawing.Imaging.ImageFormat.Bmp);
            break;
          case 3:
              m_Pics[selected_ind].GetImage().Save(SaveDialog.FileName, System.Drawing.Imaging.ImageFormat.Gif);
            break;
          case 4:
              m_Pics[selected_ind].GetImage().Save(SaveDialog.FileName, System.Drawing.Imaging.ImageFormat.Png);
            break;
          }
                  
          
        }
      }
      return;
    } // end of OnSaveImage
    
    /// <summary>
    /// Switches between a custom width, height and subsampling and the preset camera-resolution
    /// list; only one of the two sets of controls is enabled at a time.
    /// </summary>
    private void OnUseCustom(object sender, EventArgs e)
    {
      if (UseCustomCheckBox.Checked)
      {
        // Seeding the custom controls from the current preset makes custom mode start from the
        // size in use; these assignments raise OnWidthChanged and OnHeightChanged.
        WidthNumericUpDown.Value = (decimal)m_nWidth;
        HeightNumericUpDown.Value = (decimal)m_nHeight;
        WidthNumericUpDown.Enabled = true;
        HeightNumericUpDown.Enabled = true;
        ResolutionComboBox.Enabled = true;
        CameraResComboBox.Enabled = false;
        UpdateResolutionMax(m_nResolution);
      }
      else
      {
        WidthNumericUpDown.Enabled = false;
        HeightNumericUpDown.Enabled = false;
        ResolutionComboBox.Enabled = false;
        CameraResComboBox.Enabled = true;
      }
    }

    /// <summary>
    /// Rebuilds the subsampling list for the current window size: "1" always, "2" when the window
    /// is at most 1024 x 768, and "4" when it is at most 512 x 384. For example, a 1024 x 768
    /// window with nVal 4 lists "1" and "2" and selects index 1, so m_nResolution becomes 2. An
    /// nVal matching no case leaves nothing selected.
    /// </summary>
    private void UpdateResolutionMax(int nVal)
    {
      ResolutionComboBox.Items.Clear();

      ResolutionComboBox.Items.Add("1");

      if ( (m_nWidth <= 1024) && (m_nHeight <= 768) )
        ResolutionComboBox.Items.Add("2");

      if ((m_nWidth <= 512) && (m_nHeight <= 384))
        ResolutionComboBox.Items.Add("4");

      // Selects nVal, or the largest option just added below it when the window no longer fits
      // nVal. Assigning SelectedIndex raises OnResolutionChanged, which sets m_nResolution.
      switch (nVal)
      {
        case 1:
          ResolutionComboBox.SelectedIndex = 0;
          break;
        case 2:
          ResolutionComboBox.SelectedIndex = Math.Min(1, ResolutionComboBox.Items.Count - 1);
          break;
        case 4:
          ResolutionComboBox.SelectedIndex = ResolutionComboBox.Items.Count - 1;
          break;
      }
    }

    /// <summary>
    /// Maps each preset entry to its width, height and subsampling; an index outside 0 to 5 falls
    /// back to the full 2048 x 1536 at resolution 1.
    /// </summary>
    private void OnCameraResChanged(object sender, EventArgs e)
    {
      switch (CameraResComboBox.SelectedIndex)
      {
        case 0: // 2048 x 1536 x 1
          m_nWidth = 2048;
          m_nHeight = 1536;
          m_nResolution = 1;
          break;
        case 1: // 1024 x 768 x 1
          m_nWidth = 1024;
          m_nHeight = 768;
          m_nResolution = 1;
          break;
        case 2: // 1024 x 768 x 2
          m_nWidth = 1024;
          m_nHeight = 768;
          m_nResolution = 2;
          break;
        case 3: // 512 x 384 x 1
          m_nWidth = 512;
          m_nHeight = 384;
          m_nResolution = 1;
          break;
        case 4: // 512 x 384 x 2
          m_nWidth = 512;
          m_nHeight = 384;
          m_nResolution = 2;
          break;
        case 5: // 512 x 384 x 4
          m_nWidth = 512;
          m_nHeight = 384;
          m_nResolution = 4;
          break;
        default: // 2048 x 1536 x 1
          m_nWidth = 2048;
          m_nHeight = 1536;
          m_nResolution = 1;
          break;
      }

      if (m_bCapturing)
      {
        ApplyButton.Enabled = true;
      }

    }

        /// <summary>
        /// Converts the custom list position to a subsampling of 1, 2 or 4. An index of -1, meaning
        /// no selection, matches no case and keeps the previous m_nResolution.
        /// </summary>
        private void OnResolutionChanged(object sender, System.EventArgs e)
        {
            switch (ResolutionComboBox.SelectedIndex)
            {
                case 0: 
                    m_nResolution = 1;
                    break;
                case 1:
                    m_nResolution = 2;
                    break;
                case 2:
                    m_nResolution = 4;
                    break;
            }

            if (m_bCapturing)
            {
                ApplyButton.Enabled = true;
            }

        }

        /// <summary>
        /// The checkbox is read only when OnCapture sets up sync, so a change needs Apply while
        /// capturing.
        /// </summary>
        private void OnSync0Changed(object sender, System.EventArgs e)
        {
            if (m_bCapturing)
            {
                ApplyButton.Enabled = true;
            }
        }

    /// <summary>
    /// Sends a forced-wait sync on output 0 of the selected camera, with no capture attached, and
    /// clears Enable Sync 0 Pulse. If the box was checked, clearing it raises OnSync0Changed, which
    /// enables Apply while capturing so a restart sets sync to none.
    /// </summary>
    private void ForceSync0_Click(object sender, EventArgs e)
    {
      Camlib.CAPTURE_SYNC_PARAMETERS SyncParms = new Camlib.CAPTURE_SYNC_PARAMETERS();

      SyncParms.sync_type = Camlib.CAM_SYNC_TYPES.CAM_SYNC_FORCE_WAIT;
      SyncParms.Capture = (int)0;
      SyncParms.invert_logic = 0;
      Camlib.setup_sync(m_CameraId, 0, ref SyncParms);
      Sync0CheckBox.CheckState = CheckState.Unchecked;
    }
  }
}
