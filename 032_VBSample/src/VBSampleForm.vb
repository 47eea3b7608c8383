' Drives one camera through the Camlib API from a Windows Forms dialog. On load it opens the
' library, takes the first enumerated camera and fills adjust_params; the video button then
' toggles a timer capture drawn into PicturePanel plus a second capture chained to it. ChainTimer
' polls the chained capture and shows its frame statistics, while the auto-mode combo box only
' rewrites adjust_params, which Apply pushes by restarting a running capture. Handle and capture
' ids are shared fields where zero means none, and the light library is closed at exit only if
' opening it succeeded.
Imports Velbetor

Public Class VBSampleForm

    Dim m_Camlib As Camlib
    ''' <summary>
    ''' Nonzero once open_cam succeeds; OnCapture ignores clicks while it is zero, and closing calls
    ''' close_cam only when it is nonzero.
    ''' </summary>
    Dim m_CamLibHandle As UInt32
    Dim m_NumCameras As UInt32
    Dim m_CameraId As UInt32
    ''' <summary>
    ''' Zero means no capture is allocated; the stop branch tests for zero before resetting and
    ''' freeing either id.
    ''' </summary>
    Dim m_CaptureId As UInt32
    Dim m_ChainCaptureId As UInt32
    ''' <summary>
    ''' Set before allocation and cleared on every failure path, so the flag and the button text
    ''' stay in step.
    ''' </summary>
    Dim m_bCapturing As [Boolean]
    Dim m_BuffSize As Integer
    ''' <summary>
    ''' Read only by setup_auto_adjust when a capture starts, so edits made while capturing take
    ''' effect only after a restart.
    ''' </summary>
    Dim adjust_params As Camlib.CAPTURE_AUTO_ADJUST_PARAMS
    ''' <summary>
    ''' True only when open_light returned zero at load.
    ''' </summary>
    Dim m_bUsingLights As Boolean

    Private Sub OnCapture(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VideoButton.Click
        If m_CamLibHandle <> 0 Then
            If Not m_bCapturing Then
                m_bCapturing = True
                Me.VideoButton.Text = "Stop"

                ' Each failure from here on resets and frees the capture and zeroes its id, so the
                ' next start begins with nothing allocated.
                m_CaptureId = Camlib.alloc_capture(m_CameraId)
                If m_CaptureId = 0 Then
                    MessageBox.Show("Error on alloc_capture")
                    Me.VideoButton.Text = "Start"
                    m_bCapturing = False
                    Exit Sub
                End If
                Camlib.reset_capture(m_CaptureId)
                ' Targets PicturePanel by its handle, with its size and its position inside the
                ' form.
                Dim dest_window As Camlib.DEST_WINDOW
                dest_window.hwnd = Me.PicturePanel.Handle
                dest_window.dx = Me.PicturePanel.Width
                dest_window.dy = Me.PicturePanel.Height
                dest_window.ox = Me.PicturePanel.Left
                dest_window.oy = Me.PicturePanel.Top

                Dim mode_flags As Camlib.CAM_OPERATION_MODES = 0
                ' Captures a 512 by 384 region starting at the origin.
                Dim capture_window As Camlib.CAM_WINDOW
                capture_window.cx = 0
                capture_window.cy = 0
                capture_window.dx = 512
                capture_window.dy = 384
                ' Brightness 0.0 and contrast 1.0 are set for the combined adjustment and for each
                ' colour channel.
                Dim redGreenBlue As Camlib.CAPTURE_IMAGE_ADJUSTMENT
                redGreenBlue.rgbColourAdjust.brightness = 0.0
                redGreenBlue.rgbColourAdjust.contrast = 1.0
                redGreenBlue.redColourAdjust.brightness = 0.0
                redGreenBlue.redColourAdjust.contrast = 1.0
                redGreenBlue.greenColourAdjust.brightness = 0.0
                redGreenBlue.greenColourAdjust.contrast = 1.0
                redGreenBlue.blueColourAdjust.brightness = 0.0
                redGreenBlue.blueColourAdjust.contrast = 1.0
                ' A zero return means setup failed.
                If Camlib.setup_timer_capture(m_CaptureId, 5, _
                                              dest_window, mode_flags, _
                                              capture_window, 1, 100, 1.0, redGreenBlue) = 0 Then
                    MessageBox.Show("Error on setup_timer_capture")
                    Me.VideoButton.Text = "Start"
                    m_bCapturing = False
                    Camlib.reset_capture(m_CaptureId)
                    Camlib.free_capture(m_CaptureId)
                    m_CaptureId = 0
                    Exit Sub
                End If

                ' Uses whatever adjust_params holds at this moment, which is why OnApply restarts
                ' the capture rather than changing it in place.
                If Camlib.setup_auto_adjust(m_CaptureId, adjust_params) = 0 Then
                    MessageBox.Show("Error on setup_auto_adjust")
                    Me.VideoButton.Text = "Start"
                    m_bCapturing = False
                    Camlib.reset_capture(m_CaptureId)
                    Camlib.free_capture(m_CaptureId)
                    m_CaptureId = 0
                    Exit Sub
                End If

                ' A failed allocation or chain here only shows a message; the main capture keeps
                ' running and the timer is still enabled below.
                m_ChainCaptureId = Camlib.alloc_capture(m_CameraId)
                If m_ChainCaptureId = 0 Then
                    MessageBox.Show("Error on alloc_capture for tertiary capture")
                End If
                If Camlib.chain_capture(m_CaptureId, CInt(m_ChainCaptureId)) = 0 Then
                    MessageBox.Show("Error on chain_capture for tertiary capture")
                End If

                Me.ChainTimer.Enabled = True

                ' The mode controls are enabled only while a capture runs and are disabled again
                ' by the stop branch.
                Me.ModePanel.Enabled = True
            Else
                ' Stop branch: the main capture is reset and freed before the chained one.
                Me.VideoButton.Text = "Start"
                m_bCapturing = False
                If (m_CaptureId <> 0) Then
                    Camlib.reset_capture(m_CaptureId)
                    Camlib.free_capture(m_CaptureId)
                    m_CaptureId = 0
                End If

                If (m_ChainCaptureId <> 0) Then
                    Camlib.reset_capture(m_ChainCaptureId)
                    Camlib.free_capture(m_ChainCaptureId)
                    m_ChainCaptureId = 0
                End If
                ' The timer is stopped whether or not a chain capture exists.
                Me.ChainTimer.Enabled = False

                Me.ModePanel.Enabled = False

            End If
        End If
    End Sub

    Private Sub OnClose(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub FormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        m_bCapturing = False
        m_Camlib = New Camlib()
        ' A zero handle means the library did not open, so the form closes without touching any
        ' camera.
        m_CamLibHandle = Camlib.open_cam(Camlib.CAM_CLIENT_TYPES.CAMLIB_DIALOG_CLIENT)
        If m_CamLibHandle = 0 Then
            MessageBox.Show("Error on open_cam")
            Me.Close()
            Exit Sub
        End If
        Camlib.reset_cam()
        m_NumCameras = Camlib.num_cameras()
        If m_NumCameras = 0 Then
            MessageBox.Show("Error no Cameras")
            Camlib.close_cam()
            m_CamLibHandle = 0
            Me.Close()
            Exit Sub
        End If

        ' VB array bounds are inclusive, so this holds m_NumCameras + 1 entries; with 2 cameras,
        ' indices 0 to 2 exist, and only entry 0 is used.
        Dim IdList(m_NumCameras) As Camlib.CAM_IDENTIFICATION
        m_NumCameras = Camlib.enumerate_cameras(IdList, m_NumCameras)
        m_CameraId = IdList(0).id
        Me.VideoButton.Enabled = True
        m_CaptureId = 0

        ' Nominal gain and nominal integration time are set only here; OnAutoModeChanged never
        ' changes them.
        adjust_params.adjust_mode = Camlib.CAPTURE_AUTO_ADJUST_MODES.CAM_AUTO_ADJUST_LEVELS
        adjust_params.max_threshold = 1.0
        adjust_params.min_threshold = 1.0
        adjust_params.adjustment_type = Camlib.CAPTURE_IMAGE_ADUSTMENT_TYPES.CAM_IMAGE_MONO8_ADJUST
        'Auto Exposure mode
        adjust_params.exposure.exposure_mode = Camlib.CAPTURE_AUTO_EXPOSURE_MODES.CAM_AUTO_EXPOSURE_DO_GAIN
        adjust_params.exposure.nominal_gain = 1.0
        adjust_params.exposure.max_gain = 32.0
        adjust_params.exposure.min_gain = 0.25
        adjust_params.exposure.max_integration_time = 100.0
        adjust_params.exposure.nominal_integration_time = 20.0
        adjust_params.exposure.min_integration_time = 1.0

        AutoModeComboBox.Items.Add("Auto Off")
        AutoModeComboBox.Items.Add("Auto Levels")
        AutoModeComboBox.Items.Add("Auto Exposure")
        ' Setting the index raises SelectedIndexChanged, so OnAutoModeChanged runs its Case Else
        ' branch here, replacing both thresholds of 1.0 with 10.0 and enabling ApplyButton.
        AutoModeComboBox.SelectedIndex = 2

        If velbetor.Lghtlib.open_light() <> 0 Then m_bUsingLights = False Else m_bUsingLights = True
    End Sub

    Private Sub MyFormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stopped first so no tick polls a chained capture while it is being freed.
        Me.ChainTimer.Enabled = False

        If m_bCapturing Then
            m_bCapturing = False
            Camlib.free_capture(m_CaptureId)
            ' With an integer in the condition, any nonzero id counts as True.
            If (m_ChainCaptureId) Then
                Camlib.free_capture(m_ChainCaptureId)
            End If
        End If
        If (m_CamLibHandle) Then
            Camlib.close_cam()
        End If
        If m_bUsingLights Then velbetor.Lghtlib.close_light()

    End Sub

    ''' <summary>
    ''' A buffer of 1024 * 768 + 1 bytes is allocated on each tick; a value of 1 from
    ''' capture_occured means a frame is ready to copy. "N3" gives three decimals with group
    ''' separators, so frame number 1234 shows as "1,234.000" under an English culture.
    ''' </summary>
    Private Sub OnChainTimer(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChainTimer.Tick
        Dim capture_information As Camlib.CAPTURE_FRAME_INFO
        capture_information = New Camlib.CAPTURE_FRAME_INFO
        Dim frame_data(1024 * 768) As [Byte]
        If (Camlib.capture_occured(m_ChainCaptureId, capture_information) = 1) Then
            Camlib.copy_capture_buffer(m_ChainCaptureId, frame_data, capture_information)
            FocusTextBox.Text = capture_information.focus.ToString("N3")
            FrameNumberTextBox.Text = capture_information.frame_number.ToString("N3")
            FrameQualityTextBox.Text = capture_information.frame_quality.ToString("N3")
            IntegrationTimeTextBox.Text = capture_information.paramset.integration_time.ToString("N3")
        End If

    End Sub

    ''' <summary>
    ''' While capturing, the first OnCapture call stops the capture and the second starts it again
    ''' with the current adjust_params. When idle, only the button is disabled, because the next
    ''' start reads the settings anyway.
    ''' </summary>
    Private Sub OnApply(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyButton.Click

        If m_bCapturing Then

            OnCapture(sender, e)
            OnCapture(sender, e)

        End If

        Me.ApplyButton.Enabled = False

    End Sub
    ''' <summary>
    ''' Index 0 turns off both auto exposure and auto levels, index 1 enables levels only, and any
    ''' other index enables levels plus gain-based exposure. Every branch writes the same gain and
    ''' integration limits and thresholds of 10.0, then enables Apply so the change can be pushed to
    ''' a running capture.
    ''' </summary>
    Private Sub OnAutoModeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoModeComboBox.SelectedIndexChanged
        Select Case Me.AutoModeComboBox.SelectedIndex
            Case 0
                'Auto Exposure mode
                adjust_params.exposure.exposure_mode = Camlib.CAPTURE_AUTO_EXPOSURE_MODES.CAM_AUTO_EXPOSURE_OFF
                adjust_params.exposure.max_gain = 32.0
                adjust_params.exposure.min_gain = 0.25
                adjust_params.exposure.max_integration_time = 100.0
                adjust_params.exposure.min_integration_time = 1.0
                'Auto Adjust Mode (Also Do Auto Levels
                adjust_params.adjust_mode = Camlib.CAPTURE_AUTO_ADJUST_MODES.CAM_AUTO_ADJUST_OFF
                adjust_params.adjustment_type = Camlib.CAPTURE_IMAGE_ADUSTMENT_TYPES.CAM_IMAGE_MONO8_ADJUST
                adjust_params.max_threshold = 10.0
                adjust_params.min_threshold = 10.0
            Case 1
                'Auto Exposure mode
                adjust_params.exposure.exposure_mode = Camlib.CAPTURE_AUTO_EXPOSURE_MODES.CAM_AUTO_EXPOSURE_OFF
                adjust_params.exposure.max_gain = 32.0
                adjust_params.exposure.min_gain = 0.25
                adjust_params.exposure.max_integration_time = 100.0
                adjust_params.exposure.min_integration_time = 1.0
                'Auto Adjust Mode (Also Do Auto Levels
                adjust_params.adjust_mode = Camlib.CAPTURE_AUTO_ADJUST_MODES.CAM_AUTO_ADJUST_LEVELS
                adjust_params.adjustment_type = Camlib.CAPTURE_IMAGE_ADUSTMENT_TYPES.CAM_IMAGE_MONO8_ADJUST
                adjust_params.max_threshold = 10.0
                adjust_params.min_threshold = 10.0
            Case Else
                'Auto Exposure mode
                adjust_params.exposure.exposure_mode = Camlib.CAPTURE_AUTO_EXPOSURE_MODES.CAM_AUTO_EXPOSURE_DO_GAIN
                adjust_params.exposure.max_gain = 32.0
                adjust_params.exposure.min_gain = 0.25
                adjust_params.exposure.max_integration_time = 100.0
                adjust_params.exposure.min_integration_time = 1.0
                'Auto Adjust Mode (Also Do Auto Levels
                adjust_params.adjust_mode = Camlib.CAPTURE_AUTO_ADJUST_MODES.CAM_AUTO_ADJUST_LEVELS
                adjust_params.adjustment_type = Camlib.CAPTURE_IMAGE_ADUSTMENT_TYPES.CAM_IMAGE_MONO8_ADJUST
                adjust_params.max_threshold = 10.0
                adjust_params.min_threshold = 10.0
        End Select
        Me.ApplyButton.Enabled = True
    End Sub

    Private Sub OnLights(sender As Object, e As EventArgs) Handles LightsCheckBox.CheckedChanged
        ' Does nothing unless open_light succeeded at load.
        If (m_bUsingLights) Then
            If (Me.LightsCheckBox.Checked) Then
                ' Copies the value returned by read_light(24, 0) through write_light(23, 0, ...),
                ' then writes three further settings; unchecking writes 0 to the first two of
                ' those three.
                velbetor.Lghtlib.write_light(23, 0, velbetor.Lghtlib.read_light(24, 0))
                velbetor.Lghtlib.write_light(10, 0, 1)
                velbetor.Lghtlib.write_light(20, 0, 1)
                velbetor.Lghtlib.write_light(21, 0, 255)
            Else
                velbetor.Lghtlib.write_light(10, 0, 0)
                velbetor.Lghtlib.write_light(20, 0, 0)
            End If
        End If
    End Sub
End Class
