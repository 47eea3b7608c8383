Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

' The form's layout (no designer file came with the form): every control the other files declare,
' placed plainly. Across the top the machine switches and status; tab "Motion" holds one row per
' axis (element 0 here, the others loaded at start), the moves, probe and joystick controls; tab
' "Configuration" the motion, probe and joystick parameters, digital I/O and the event display.
Partial Friend Class formSimpleActiveX
	Inherits System.Windows.Forms.Form

	''' <summary>How much the form grows from its layout units when scaled to its font (for controls placed later).</summary>
	Private layoutScale As System.Drawing.SizeF

	''' <summary>Adds c to parent at (x, y) with size (w, h), its name and text; the control is returned.</summary>
	Private Shared Function Put(Of T As Control)(ByVal parent As Control, ByVal c As T, ByVal name As String, ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer) As T
		' The arrays labelEventID, labelProbe and textProbe later find their elements by this name
		' through Controls, so it must match the name used there.
		c.Name = name
		c.Text = text
		c.SetBounds(x, y, w, h)
		parent.Controls.Add(c)
		' Returning c as T lets callers store the result in a typed field without a cast, as in
		' Me.textSquare = Put(..., New TextBox, ...).
		Return c
	End Function

	''' <summary>A VB6 line: a thin label, w wide or h high.</summary>
	Private Shared Function Line(ByVal parent As Control, ByVal name As String, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer) As Label
		' An empty text with one side of 1 makes a rule: Line1 at 700 by 1 is horizontal, and
		' Line2 at 1 by 124 is vertical.
		Dim l As Label = Put(parent, New Label, name, "", x, y, w, h)
		' With no text and no border, the dark back colour is all that shows.
		l.BackColor = System.Drawing.SystemColors.ControlDark
		Return l
	End Function

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.Timer1.Interval = 100
		Me.SuspendLayout()

		' Control arrays (VB6 compatibility): elements are put in with SetIndex below.
		Me.checkAtTarget = New VB6.CheckBoxArray(components)
		Me.checkAxisType = New VB6.CheckBoxArray(components)
		Me.checkChannelInvert = New VB6.CheckBoxArray(components)
		Me.checkChannelLock = New VB6.CheckBoxArray(components)
		Me.checkDigInput = New VB6.CheckBoxArray(components)
		Me.checkDigOutput = New VB6.CheckBoxArray(components)
		Me.cmdAxisDatum = New VB6.ButtonArray(components)
		Me.cmdAxisMoveToTarget = New VB6.ButtonArray(components)
		Me.cmdAxisPositionOffset = New VB6.ButtonArray(components)
		Me.cmdJogNeg = New VB6.ButtonArray(components)
		Me.cmdJogPos = New VB6.ButtonArray(components)
		Me.comboAxis = New VB6.ComboBoxArray(components)
		Me.comboChannel = New VB6.ComboBoxArray(components)
		Me.frameJoystickControl = New VB6.GroupBoxArray(components)
		Me.labelAccel = New VB6.LabelArray(components)
		Me.labelAxisName = New VB6.LabelArray(components)
		Me.labelChannelPosition = New VB6.LabelArray(components)
		Me.labelComboAxisData = New VB6.LabelArray(components)
		Me.labelEventID = New VB6.LabelArray(components)
		Me.labelJoystickConfigChannelName = New VB6.LabelArray(components)
		Me.labelJoystickControlChannelName = New VB6.LabelArray(components)
		Me.labelProbe = New VB6.LabelArray(components)
		Me.textAxisMoveTo = New VB6.TextBoxArray(components)
		Me.textChannelDeadbandNeg = New VB6.TextBoxArray(components)
		Me.textChannelDeadbandPos = New VB6.TextBoxArray(components)
		Me.textProbe = New VB6.TextBoxArray(components)
		Dim arrays As Object() = New Object() {checkAtTarget, checkAxisType, checkChannelInvert, checkChannelLock, checkDigInput, checkDigOutput, cmdAxisDatum, cmdAxisMoveToTarget, cmdAxisPositionOffset, cmdJogNeg, cmdJogPos, comboAxis, comboChannel, frameJoystickControl, labelAccel, labelAxisName, labelChannelPosition, labelComboAxisData, labelEventID, labelJoystickConfigChannelName, labelJoystickControlChannelName, labelProbe, textAxisMoveTo, textChannelDeadbandNeg, textChannelDeadbandPos, textProbe}
		For Each a As System.ComponentModel.ISupportInitialize In arrays
			a.BeginInit()
		Next

		' Machine switches and status, above the tabs.
		Me.checkEnableAxes = Put(Me, New CheckBox, "checkEnableAxes", "Enable Axes", 8, 8, 100, 20)
		Me.checkFeedhold = Put(Me, New CheckBox, "checkFeedhold", "Feedhold", 110, 8, 90, 20)
		Me.checkMoveActive = Put(Me, New CheckBox, "checkMoveActive", "Move Active", 202, 8, 100, 20)
		Me.checkReadyForMove = Put(Me, New CheckBox, "checkReadyForMove", "Ready For Move", 304, 8, 120, 20)
		Me.checkAxesHomed = Put(Me, New CheckBox, "checkAxesHomed", "Axes Homed", 426, 8, 100, 20)
		Me.checkAxesInMotion = Put(Me, New CheckBox, "checkAxesInMotion", "Axes In Motion", 528, 8, 120, 20)
		Me.checkInError = Put(Me, New CheckBox, "checkInError", "In Error", 650, 8, 90, 20)
		For Each c As CheckBox In New CheckBox() {checkMoveActive, checkReadyForMove, checkAxesHomed, checkAxesInMotion, checkInError}
			c.AutoCheck = False   ' shown by Timer1
		Next
		Me.labelSpeedOverride = Put(Me, New Label, "labelSpeedOverride", "Speed Override", 8, 39, 90, 16)
		Me.comboSpeedOverride = Put(Me, New ComboBox, "comboSpeedOverride", "", 100, 36, 80, 21)
		Me.comboSpeedOverride.DropDownStyle = ComboBoxStyle.DropDownList
		Me.cmdReset = Put(Me, New Button, "cmdReset", "Reset", 560, 34, 85, 24)
		Me.cmdShowPanel = Put(Me, New Button, "cmdShowPanel", "Show Panel", 655, 34, 85, 24)

		Me.SSTab1 = Put(Me, New TabControl, "SSTab1", "", 8, 66, 740, 440)
		Me._SSTab1_TabPage0 = Put(SSTab1, New TabPage, "_SSTab1_TabPage0", "Motion", 0, 0, 732, 414)
		Me._SSTab1_TabPage1 = Put(SSTab1, New TabPage, "_SSTab1_TabPage1", "Configuration", 0, 0, 732, 414)

		' Tab "Motion": one row per axis; the headings name the columns.
		Dim page As Control = _SSTab1_TabPage0
		Me.frameAxis = Put(page, New GroupBox, "frameAxis", "Axes", 6, 6, 716, 150)
		Me.labelAxisType = Put(frameAxis, New Label, "labelAxisType", "Servo", 34, 16, 40, 14)
		Me.labelAxisAtTarget = Put(frameAxis, New Label, "labelAxisAtTarget", "At Target", 242, 16, 56, 14)
		Me.labelAxisMoveToTarget = Put(frameAxis, New Label, "labelAxisMoveToTarget", "Target / Move", 304, 16, 110, 14)
		Me.labelAxisMoveToOffset = Put(frameAxis, New Label, "labelAxisMoveToOffset", "Offset", 434, 16, 56, 14)
		Me.labelAxisDatum = Put(frameAxis, New Label, "labelAxisDatum", "Datum", 494, 16, 56, 14)
		Me.labelAxisJog = Put(frameAxis, New Label, "labelAxisJog", "Jog", 560, 16, 60, 14)
		Me.Line1 = Line(frameAxis, "Line1", 6, 32, 700, 1)
		Me.Line2 = Line(frameAxis, "Line2", 236, 16, 1, 124)
		Me.Line3 = Line(frameAxis, "Line3", 300, 16, 1, 124)
		Me.Line4 = Line(frameAxis, "Line4", 554, 16, 1, 124)
		Me._labelAxisName_0 = Put(frameAxis, New Label, "_labelAxisName_0", "X", 8, 40, 24, 16)
		Me._checkAxisType_0 = Put(frameAxis, New CheckBox, "_checkAxisType_0", "", 42, 38, 18, 20)
		Me._checkAxisType_0.AutoCheck = False
		Me._comboAxis_0 = Put(frameAxis, New ComboBox, "_comboAxis_0", "", 66, 36, 80, 21)
		Me._comboAxis_0.DropDownStyle = ComboBoxStyle.DropDownList
		Me._labelComboAxisData_0 = Put(frameAxis, New Label, "_labelComboAxisData_0", "0.000", 150, 38, 80, 18)
		Me._labelComboAxisData_0.BorderStyle = BorderStyle.Fixed3D
		Me._labelComboAxisData_0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Me._checkAtTarget_0 = Put(frameAxis, New CheckBox, "_checkAtTarget_0", "", 262, 38, 18, 20)
		Me._checkAtTarget_0.AutoCheck = False
		Me._textAxisMoveTo_0 = Put(frameAxis, New TextBox, "_textAxisMoveTo_0", "0", 306, 36, 70, 20)
		Me._cmdAxisMoveToTarget_0 = Put(frameAxis, New Button, "_cmdAxisMoveToTarget_0", "Move", 380, 35, 48, 23)
		Me._cmdAxisPositionOffset_0 = Put(frameAxis, New Button, "_cmdAxisPositionOffset_0", "Offset", 434, 35, 54, 23)
		Me._cmdAxisDatum_0 = Put(frameAxis, New Button, "_cmdAxisDatum_0", "Datum", 494, 35, 54, 23)
		Me._cmdJogNeg_0 = Put(frameAxis, New Button, "_cmdJogNeg_0", "-", 560, 35, 30, 23)
		Me._cmdJogPos_0 = Put(frameAxis, New Button, "_cmdJogPos_0", "+", 594, 35, 30, 23)

		' Tab "Motion": the moves, with their sizes and options.
		Me.frameMotionControl = Put(page, New GroupBox, "frameMotionControl", "Motion", 6, 162, 400, 206)
		Me.cmdSquare = Put(frameMotionControl, New Button, "cmdSquare", "Square", 8, 20, 90, 24)
		Me.Label1 = Put(frameMotionControl, New Label, "Label1", "Side", 108, 24, 50, 16)
		Me.textSquare = Put(frameMotionControl, New TextBox, "textSquare", "10", 160, 21, 60, 20)
		Me.cmdVector = Put(frameMotionControl, New Button, "cmdVector", "Vector", 8, 52, 90, 24)
		Me.labelVector = Put(frameMotionControl, New Label, "labelVector", "Length", 108, 56, 50, 16)
		Me.textVector = Put(frameMotionControl, New TextBox, "textVector", "10", 160, 53, 60, 20)
		Me.Label2 = Put(frameMotionControl, New Label, "Label2", "mm", 224, 56, 30, 16)
		Me.cmdCircle = Put(frameMotionControl, New Button, "cmdCircle", "Circle", 8, 84, 90, 24)
		Me.labelRadius = Put(frameMotionControl, New Label, "labelRadius", "Radius", 108, 88, 50, 16)
		Me.textRadius = Put(frameMotionControl, New TextBox, "textRadius", "10", 160, 85, 60, 20)
		Me.Label4 = Put(frameMotionControl, New Label, "Label4", "mm", 224, 88, 30, 16)
		Me.labelCircular = Put(frameMotionControl, New Label, "labelCircular", "Plane", 256, 88, 40, 16)
		Me.comboAxes = Put(frameMotionControl, New ComboBox, "comboAxes", "", 296, 85, 96, 21)
		Me.comboAxes.DropDownStyle = ComboBoxStyle.DropDownList
		Me.cmdSpherical = Put(frameMotionControl, New Button, "cmdSpherical", "Spherical", 8, 116, 90, 24)
		Me.labelPathType = Put(frameMotionControl, New Label, "labelPathType", "Path", 108, 120, 50, 16)
		Me.comboPath = Put(frameMotionControl, New ComboBox, "comboPath", "", 160, 117, 180, 21)
		Me.comboPath.DropDownStyle = ComboBoxStyle.DropDownList
		Me.cmdProbeVector = Put(frameMotionControl, New Button, "cmdProbeVector", "Probe Vector", 8, 148, 90, 24)
		Me.labelProbeVector = Put(frameMotionControl, New Label, "labelProbeVector", "Vector", 108, 152, 50, 16)
		Me.comboProbeVector = Put(frameMotionControl, New ComboBox, "comboProbeVector", "", 160, 149, 60, 21)
		Me.comboProbeVector.DropDownStyle = ComboBoxStyle.DropDownList
		Me.Line5 = Line(frameMotionControl, "Line5", 6, 47, 388, 1)
		Me.Line6 = Line(frameMotionControl, "Line6", 6, 79, 388, 1)
		Me.Line7 = Line(frameMotionControl, "Line7", 6, 111, 388, 1)
		Me.Line8 = Line(frameMotionControl, "Line8", 6, 143, 388, 1)
		Me.Line9 = Line(frameMotionControl, "Line9", 6, 175, 388, 1)
		Me.Line10 = Line(frameMotionControl, "Line10", 102, 18, 1, 155)
		Me.Line11 = Line(frameMotionControl, "Line11", 252, 82, 1, 28)
		Me.Line12 = Line(frameMotionControl, "Line12", 6, 17, 388, 1)

		Me.frameProbeControl = Put(page, New GroupBox, "frameProbeControl", "Probe", 412, 162, 310, 84)
		Me.checkProbeEnable = Put(frameProbeControl, New CheckBox, "checkProbeEnable", "Enable", 8, 20, 80, 20)
		Me.checkProbeBeepDisable = Put(frameProbeControl, New CheckBox, "checkProbeBeepDisable", "Beep Disable", 100, 20, 110, 20)
		Me.labelProbeMode = Put(frameProbeControl, New Label, "labelProbeMode", "Mode", 8, 52, 40, 16)
		Me.comboProbe = Put(frameProbeControl, New ComboBox, "comboProbe", "", 52, 49, 250, 21)
		Me.comboProbe.DropDownStyle = ComboBoxStyle.DropDownList

		Me._frameJoystickControl_1 = Put(page, New GroupBox, "_frameJoystickControl_1", "Joystick", 412, 252, 310, 90)
		Me.checkJoystickEnable = Put(_frameJoystickControl_1, New CheckBox, "checkJoystickEnable", "Enable", 8, 20, 80, 20)
		Me.labelLock = Put(_frameJoystickControl_1, New Label, "labelLock", "Lock", 8, 64, 44, 16)
		Me._labelJoystickControlChannelName_0 = Put(_frameJoystickControl_1, New Label, "_labelJoystickControlChannelName_0", "", 56, 44, 76, 16)
		Me._checkChannelLock_0 = Put(_frameJoystickControl_1, New CheckBox, "_checkChannelLock_0", "", 56, 62, 20, 20)

		Me.checkMoveComplete = Put(page, New CheckBox, "checkMoveComplete", "Move Complete", 412, 350, 120, 20)
		Me.cmdDatum = Put(page, New Button, "cmdDatum", "Datum All", 540, 347, 90, 24)

		' Tab "Configuration": parameters, digital I/O and events.
		page = _SSTab1_TabPage1
		Me.frameMotionConfig = Put(page, New GroupBox, "frameMotionConfig", "Motion", 6, 6, 360, 140)
		Me.labelSpeed = Put(frameMotionConfig, New Label, "labelSpeed", "Speed", 8, 24, 110, 16)
		Me.textSpeed = Put(frameMotionConfig, New TextBox, "textSpeed", "", 120, 21, 80, 20)
		Me._labelAccel_0 = Put(frameMotionConfig, New Label, "_labelAccel_0", "Acceleration", 8, 52, 110, 16)
		Me.textAccel = Put(frameMotionConfig, New TextBox, "textAccel", "", 120, 49, 80, 20)
		Me.labelSpeedJog = Put(frameMotionConfig, New Label, "labelSpeedJog", "Jog Speed", 8, 80, 110, 16)
		Me.textSpeedJog = Put(frameMotionConfig, New TextBox, "textSpeedJog", "", 120, 77, 80, 20)
		Me.comboBlendMode = Put(frameMotionConfig, New ComboBox, "comboBlendMode", "", 8, 107, 200, 21)
		Me.comboBlendMode.DropDownStyle = ComboBoxStyle.DropDownList
		Me.textBlendParam = Put(frameMotionConfig, New TextBox, "textBlendParam", "", 214, 107, 60, 20)

		Me.frameProbeConfig = Put(page, New GroupBox, "frameProbeConfig", "Probe", 372, 6, 350, 168)
		Me._labelProbe_0 = Put(frameProbeConfig, New Label, "_labelProbe_0", "Search Acceleration", 8, 24, 140, 16)
		Me._labelProbe_1 = Put(frameProbeConfig, New Label, "_labelProbe_1", "Approach Distance", 8, 52, 140, 16)
		Me._labelProbe_2 = Put(frameProbeConfig, New Label, "_labelProbe_2", "Backoff Distance", 8, 80, 140, 16)
		Me._labelProbe_3 = Put(frameProbeConfig, New Label, "_labelProbe_3", "Search Distance", 8, 108, 140, 16)
		Me._labelProbe_4 = Put(frameProbeConfig, New Label, "_labelProbe_4", "Search Speed", 8, 136, 140, 16)
		Me._textProbe_0 = Put(frameProbeConfig, New TextBox, "_textProbe_0", "", 150, 21, 80, 20)
		Me._textProbe_1 = Put(frameProbeConfig, New TextBox, "_textProbe_1", "", 150, 49, 80, 20)
		Me._textProbe_2 = Put(frameProbeConfig, New TextBox, "_textProbe_2", "", 150, 77, 80, 20)
		Me._textProbe_3 = Put(frameProbeConfig, New TextBox, "_textProbe_3", "", 150, 105, 80, 20)
		Me._textProbe_4 = Put(frameProbeConfig, New TextBox, "_textProbe_4", "", 150, 133, 80, 20)

		Me.frameJoystickConfig = Put(page, New GroupBox, "frameJoystickConfig", "Joystick", 6, 152, 360, 56)
		Me.labelJoystickSpeed = Put(frameJoystickConfig, New Label, "labelJoystickSpeed", "Speed", 8, 26, 110, 16)
		Me.textJoystickSpeed = Put(frameJoystickConfig, New TextBox, "textJoystickSpeed", "", 120, 23, 80, 20)
		Me.Line13 = Line(frameJoystickConfig, "Line13", 6, 17, 348, 1)
		Me.Line14 = Line(frameJoystickConfig, "Line14", 6, 49, 348, 1)

		Me.frameDigitalInput = Put(page, New GroupBox, "frameDigitalInput", "Digital I/O", 6, 214, 360, 80)
		Me.Label11 = Put(frameDigitalInput, New Label, "Label11", "Inputs", 8, 24, 56, 16)
		Me._checkDigInput_0 = Put(frameDigitalInput, New CheckBox, "_checkDigInput_0", "0", 66, 22, 34, 20)
		Me._checkDigInput_0.AutoCheck = False
		Me.Label12 = Put(frameDigitalInput, New Label, "Label12", "Outputs", 8, 50, 56, 16)
		Me._checkDigOutput_0 = Put(frameDigitalInput, New CheckBox, "_checkDigOutput_0", "0", 66, 48, 34, 20)

		Me.frameEventInfo = Put(page, New GroupBox, "frameEventInfo", "Events (number, last item)", 372, 180, 350, 190)
		Me.Label5 = Put(frameEventInfo, New Label, "Label5", "Error", 8, 22, 60, 16)
		Me.Label6 = Put(frameEventInfo, New Label, "Label6", "IO", 8, 50, 60, 16)
		Me.Label7 = Put(frameEventInfo, New Label, "Label7", "Joystick", 8, 78, 60, 16)
		Me.Label8 = Put(frameEventInfo, New Label, "Label8", "Motion", 8, 106, 60, 16)
		Me.Label9 = Put(frameEventInfo, New Label, "Label9", "Probe", 8, 134, 60, 16)
		Me.Label13 = Put(frameEventInfo, New Label, "Label13", "Position", 8, 162, 60, 16)
		Me._labelEventID_0 = Put(frameEventInfo, New Label, "_labelEventID_0", "", 70, 22, 40, 16)
		Me._labelEventID_1 = Put(frameEventInfo, New Label, "_labelEventID_1", "", 70, 50, 40, 16)
		Me._labelEventID_2 = Put(frameEventInfo, New Label, "_labelEventID_2", "", 70, 78, 40, 16)
		Me._labelEventID_3 = Put(frameEventInfo, New Label, "_labelEventID_3", "", 70, 106, 40, 16)
		Me._labelEventID_4 = Put(frameEventInfo, New Label, "_labelEventID_4", "", 70, 134, 40, 16)
		Me._labelEventID_5 = Put(frameEventInfo, New Label, "_labelEventID_5", "", 70, 162, 40, 16)
		Me.labelErrorEvent = Put(frameEventInfo, New Label, "labelErrorEvent", "", 112, 16, 232, 28)
		Me.labelIOEvent = Put(frameEventInfo, New Label, "labelIOEvent", "", 112, 50, 232, 16)
		Me.labelJoystickEvent = Put(frameEventInfo, New Label, "labelJoystickEvent", "", 112, 78, 232, 16)
		Me.labelMotionEvent = Put(frameEventInfo, New Label, "labelMotionEvent", "", 112, 106, 232, 16)
		Me.labelProbeEvent = Put(frameEventInfo, New Label, "labelProbeEvent", "", 112, 128, 232, 28)
		Me.labelUpdatePosition = Put(frameEventInfo, New Label, "labelUpdatePosition", "", 112, 162, 232, 16)

		' Element 0 of each array (the others are loaded at start), and the joystick frame's index 1.
		Me.checkAtTarget.SetIndex(_checkAtTarget_0, 0)
		Me.checkAxisType.SetIndex(_checkAxisType_0, 0)
		Me.checkChannelLock.SetIndex(_checkChannelLock_0, 0)
		Me.checkDigInput.SetIndex(_checkDigInput_0, 0)
		Me.checkDigOutput.SetIndex(_checkDigOutput_0, 0)
		Me.cmdAxisDatum.SetIndex(_cmdAxisDatum_0, 0)
		Me.cmdAxisMoveToTarget.SetIndex(_cmdAxisMoveToTarget_0, 0)
		Me.cmdAxisPositionOffset.SetIndex(_cmdAxisPositionOffset_0, 0)
		Me.cmdJogNeg.SetIndex(_cmdJogNeg_0, 0)
		Me.cmdJogPos.SetIndex(_cmdJogPos_0, 0)
		Me.comboAxis.SetIndex(_comboAxis_0, 0)
		Me.frameJoystickControl.SetIndex(_frameJoystickControl_1, 1)
		Me.labelAccel.SetIndex(_labelAccel_0, 0)
		Me.labelAxisName.SetIndex(_labelAxisName_0, 0)
		Me.labelComboAxisData.SetIndex(_labelComboAxisData_0, 0)
		Me.labelJoystickControlChannelName.SetIndex(_labelJoystickControlChannelName_0, 0)
		Me.textAxisMoveTo.SetIndex(_textAxisMoveTo_0, 0)
		Dim i As Short
		For i = 0 To 5
			Me.labelEventID.SetIndex(frameEventInfo.Controls("_labelEventID_" & i), i)
		Next
		For i = 0 To 4
			Me.labelProbe.SetIndex(frameProbeConfig.Controls("_labelProbe_" & i), i)
			Me.textProbe.SetIndex(frameProbeConfig.Controls("_textProbe_" & i), i)
		Next
		For Each a As System.ComponentModel.ISupportInitialize In arrays
			a.EndInit()
		Next

		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = AutoScaleMode.Font
		Me.layoutScale = New System.Drawing.SizeF(Me.CurrentAutoScaleDimensions.Width / 6.0!, Me.CurrentAutoScaleDimensions.Height / 13.0!)
		Me.ClientSize = New System.Drawing.Size(756, 514)
		Me.FormBorderStyle = FormBorderStyle.FixedSingle
		Me.MaximizeBox = False
		Me.Name = "formSimpleActiveX"
		Me.Text = "Simple ActiveX"
		Me.ResumeLayout(False)
	End Sub
End Class
