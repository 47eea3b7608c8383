Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class formSimpleActiveX
    Inherits System.Windows.Forms.Form

    Public WithEvents checkEnableAxes As System.Windows.Forms.CheckBox
    Public WithEvents labelIOEvent As System.Windows.Forms.Label
    Public WithEvents labelErrorEvent As System.Windows.Forms.Label
    Public WithEvents labelMotionEvent As System.Windows.Forms.Label
    Public WithEvents labelJoystickEvent As System.Windows.Forms.Label
    Public WithEvents checkChannelLock As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    Public WithEvents checkDigOutput As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    Public WithEvents cmdAxisDatum As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
    Public WithEvents cmdAxisMoveToTarget As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
    Public WithEvents cmdAxisPositionOffset As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
    Public WithEvents cmdJogNeg As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
    Public WithEvents cmdJogPos As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
    Public WithEvents labelEventID As Microsoft.VisualBasic.Compatibility.VB6.LabelArray

    ' Holds handle used in motion related calls
    ' Holds counter for number of events

    ' Holds true if moving positive, false if moving negative (multiple calls to 
    ' MoveVector alternate between + and - directions)
    ' Holds true if mouse jog command invoked, false otherwise

    ' Property to guarantee proper range for move handle and event counter
    Private Property MoveHandle() As Short
        Get
            MoveHandle = mMoveHandle
        End Get
        Set(ByVal Value As Short)
            ' Values of 32767 and up wrap to 0, so handles run 0 to 32766. For example, 32766 + 1
            ' is stored as 0. The stored value never exceeds 32766, so adding 1 to it never
            ' overflows a Short.
            If Value < 32767 Then
                mMoveHandle = Value
            Else
                mMoveHandle = 0
            End If
        End Set
    End Property
    Private Property EventCount() As Short
        Get
            EventCount = mEventCount
        End Get
        Set(ByVal Value As Short)
            ' The counter wraps like the move handle: it counts 0 to 32766, then 32766 + 1 gives
            ' 0. All four event handlers share this counter, so the numbers show the order in
            ' which events arrived across all kinds.
            If Value < 32767 Then
                mEventCount = Value
            Else
                mEventCount = 0
            End If
        End Set
    End Property

    ' Joystick axis lock checkbox event handler - Sets up given joystick's parameters
    Private Sub checkJoystickLock_Click(ByRef Index As Short)
        Select Case Index
            Case 0 ' Channel 0 is Z+/Z- axis of joystick, lock/unlock it. 
                '  Four channels are available: 0, 1, 2 and 3.
                Controller1.Joystick.get_JoyAxisArray(0).Locked = CBool(checkChannelLock(Index).CheckState)
            Case 1 ' Channel 1 is Y+/Y- axis of joystick, lock/unlock it. 
                '  Four channels are available: 0, 1, 2 and 3.
                Controller1.Joystick.get_JoyAxisArray(1).Locked = CBool(checkChannelLock(Index).CheckState)
            Case 2 ' Channel 2 is Angle conversion of joystick, lock/unlock it.
                '  Four channels are available: 0, 1, 2 and 3.
                Controller1.Joystick.get_JoyAxisArray(2).Locked = CBool(checkChannelLock(Index).CheckState)
        End Select
    End Sub

    ' Dig output checkbox event handler - Sets digital output according to checkbox status
    Private Sub checkDigOutput_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles checkDigOutput.CheckStateChanged
        Dim index As Short = checkDigOutput.GetIndex(eventSender)
        ' The checkbox's array index is used as the output number, so checkbox n drives output n
        ' of the Misc I/O system.
        Controller1.IO.set_IOSystemDigitalOutput(BribeDor.IOSystemTypes.Misc, 0, index, CBool(checkDigOutput(index).CheckState))
    End Sub

    ' Enable axes check box event handler - Enables/Disables axes
    Private Sub checkEnableAxes_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles checkEnableAxes.CheckStateChanged
        Controller1.EnableAxes = CBool(checkEnableAxes.CheckState)
    End Sub

    ' Feedhold checkbox event handler - Sets feedhold status according to checkbox status
    Private Sub checkFeedhold_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles checkFeedhold.CheckStateChanged
        Controller1.Motion.Feedhold = CBool(checkFeedhold.CheckState)
    End Sub

    ' Joystick checkbox event handler - Turns joystick on/off according to checkbox status
    Private Sub checkJoystickEnable_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles checkJoystickEnable.CheckStateChanged
        Controller1.Joystick.Enable = CBool(checkJoystickEnable.CheckState)
    End Sub

    ' Probe beep checkbox event handler - Turns probe beep on/off according to checkbox status
    Private Sub checkProbeBeepDisable_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles checkProbeBeepDisable.CheckStateChanged
        Controller1.Probe.BeepDisable = CBool(checkProbeBeepDisable.CheckState)
    End Sub

    ' Probe checkbox event handler - Turns probe on/off according to checkbox status
    Private Sub checkProbeEnable_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles checkProbeEnable.CheckStateChanged
        Controller1.Probe.Enable = CBool(checkProbeEnable.CheckState)
    End Sub

    ' Axis datum button event handler - Selects given axis to datum
    Private Sub cmdAxisDatum_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdAxisDatum.Click
        Dim muRet As BribeDor.ControllerErrorCodes
        Dim Index As Short = cmdAxisDatum.GetIndex(eventSender)

        muRet = Controller1.get_AxisArray(Index).MoveDatum(MoveHandle, comboProbe.SelectedIndex, CBool(checkMoveComplete.CheckState))
        ' The handle advances only on success, so a rejected move leaves the same handle for the
        ' next call. Every motion call in this form follows this rule.
        If muRet <> 0 Then
            MsgBox(Controller1.ErrorText(muRet))
        Else
            ' Increment move handle
            MoveHandle = MoveHandle + 1
        End If
    End Sub

    ' Axis Position Offset button event handler - offets current position by given amount
    Private Sub cmdAxisPositionOffset_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdAxisPositionOffset.Click
        Dim Index As Short = cmdAxisPositionOffset.GetIndex(eventSender)

        ' The same text box feeds both this offset and the move-to target for this axis.
        Controller1.get_AxisArray(Index).PositionOffset = textAxisMoveTo(Index).Text
    End Sub

    ' Axis MoveTarget button event handler - Selects given axis to move to target
    Private Sub cmdAxisMoveToTarget_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdAxisMoveToTarget.Click
        Dim muRet As BribeDor.ControllerErrorCodes
        Dim Index As Short = cmdAxisMoveToTarget.GetIndex(eventSender)

        muRet = Controller1.get_AxisArray(Index).MoveTarget(MoveHandle, comboProbe.SelectedIndex, CBool(checkMoveComplete.CheckState), textAxisMoveTo(Index).Text)
        If muRet <> 0 Then
            MsgBox(Controller1.ErrorText(muRet))
        Else
            ' Increment move handle
            MoveHandle = MoveHandle + 1
        End If
    End Sub

    ' Circle button event handler - Moves machine in a circle
    Private Sub cmdCircle_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCircle.Click
        Dim MiddleX As Double
        Dim MiddleY As Double
        Dim MiddleZ As Double
        Dim EndX As Double
        Dim EndY As Double
        Dim EndZ As Double
        Dim muRet As BribeDor.ControllerErrorCodes

        MiddleX = Controller1.PositionModel.x
        MiddleY = Controller1.PositionModel.y
        MiddleZ = Controller1.PositionModel.z
        ' Calculate ending point
        EndX = Controller1.PositionModel.x
        EndY = Controller1.PositionModel.y
        EndZ = Controller1.PositionModel.z
        ' The end point is the current point plus the radius on one axis chosen by the plane
        ' index: 0 adds to Y, and 1 and 2 add to Z. For example, starting at (10, 20, 30) with
        ' radius 5 and index 0, the end is (10, 25, 30). Any other index leaves the end equal to
        ' the start.
        Select Case comboAxes.SelectedIndex
            Case 0
                EndY = EndY + CDbl(textRadius.Text)
            Case 1
                EndZ = EndZ + CDbl(textRadius.Text)
            Case 2
                EndZ = EndZ + CDbl(textRadius.Text)
        End Select

        ' Do the move
        muRet = Controller1.Motion.Circular(MoveHandle, comboProbe.SelectedIndex, comboAxes.SelectedIndex, comboPath.SelectedIndex, MiddleX, MiddleY, MiddleZ, EndX, EndY, EndZ, CBool(checkMoveComplete.CheckState))
        If muRet <> 0 Then
            MsgBox(Controller1.ErrorText(muRet))
        Else
            ' Increment move handle
            MoveHandle = MoveHandle + 1
        End If
    End Sub

    ' MoveDatum button event handler - Datums all axes
    Private Sub cmdDatum_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdDatum.Click
        Dim muRet As BribeDor.ControllerErrorCodes

        muRet = Controller1.Motion.Datum(MoveHandle, comboProbe.SelectedIndex, CBool(checkMoveComplete.CheckState))
        If muRet <> 0 Then
            MsgBox(Controller1.ErrorText(muRet))
        Else
            ' Increment move handle
            MoveHandle = MoveHandle + 1
        End If
    End Sub

    ' Axis JogNeg button event handler - Jogs an axis in a negative direction
    Private Sub cmdJogNeg_MouseDown(ByVal eventSender As Object, ByVal eventArgs As MouseEventArgs) Handles cmdJogNeg.MouseDown
        Dim muRet As BribeDor.ControllerErrorCodes
        Dim Index As Short
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)

        Index = cmdJogNeg.GetIndex(eventSender)

        ' MouseJog is one flag shared by every jog button in both directions, so while any jog is
        ' armed, a press on another button starts nothing.
        If Not MouseJog Then
            ' Just arm for JogNeg
            muRet = Controller1.get_AxisArray(Index).MoveJogNeg(comboProbe.SelectedIndex)
            If muRet <> 0 Then
                MsgBox(Controller1.ErrorText(muRet))
                Exit Sub
            Else
                ' Set MouseJog flag
                MouseJog = True
            End If
        End If
    End Sub

    ' Axis JogNeg button event handler
    Private Sub cmdJogNeg_MouseUp(ByVal eventSender As Object, ByVal eventArgs As MouseEventArgs) Handles cmdJogNeg.MouseUp
        Dim muRet As BribeDor.ControllerErrorCodes
        Dim Index As Short
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)

        Index = cmdJogNeg.GetIndex(eventSender)

        If MouseJog Then
            ' End the jog since this is MouseUp
            MouseJog = False
            muRet = Controller1.get_AxisArray(Index).MoveStop()
            If muRet <> 0 Then
                MsgBox(Controller1.ErrorText(muRet))
            End If
        Else
            ' Do nothing - already done on mousedown.
        End If
    End Sub

    ' JogPos Button event handler - Jogs an axis in a positive direction
    Private Sub cmdJogPos_MouseDown(ByVal eventSender As Object, ByVal eventArgs As MouseEventArgs) Handles cmdJogPos.MouseDown
        Dim muRet As BribeDor.ControllerErrorCodes
        Dim Index As Short
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)

        Index = cmdJogPos.GetIndex(eventSender)

        If Not MouseJog Then
            ' Just arm for JogPos
            muRet = Controller1.get_AxisArray(Index).MoveJogPos(comboProbe.SelectedIndex)
            If muRet <> 0 Then
                MsgBox(Controller1.ErrorText(muRet))
                Exit Sub
            Else
                ' Set MouseJog flag
                MouseJog = True
            End If
        End If
    End Sub

    ' JogPos Button event handler - Ends the jog
    Private Sub cmdJogPos_MouseUp(ByVal eventSender As Object, ByVal eventArgs As MouseEventArgs) Handles cmdJogPos.MouseUp
        Dim muRet As BribeDor.ControllerErrorCodes
        Dim Index As Short
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)

        Index = cmdJogPos.GetIndex(eventSender)

        If MouseJog Then
            ' End the jog since this is Mouse_Up
            MouseJog = False
            muRet = Controller1.get_AxisArray(Index).MoveStop()
            If muRet <> 0 Then
                MsgBox(Controller1.ErrorText(muRet))
            End If
        Else
            ' Do nothing - already done on mousedown.
        End If
    End Sub

    ' Probe Vector button event handler - Calls ProbeVector and moves the machine in a vector referenced to a given plane
    Private Sub cmdProbeVector_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdProbeVector.Click
        Dim muRet As BribeDor.ControllerErrorCodes
        Dim VectorX As Double
        Dim VectorY As Double
        Dim VectorZ As Double
        Dim BasePointX As Double
        Dim BasePointY As Double
        Dim BasePointZ As Double
        ' Motion can only execute if probe enabled
        If Controller1.Probe.Enable Then
            ' Set up point and vector
            BasePointX = Controller1.PositionModel.x
            BasePointY = Controller1.PositionModel.y
            BasePointZ = Controller1.PositionModel.z
            ' Force unliteral compiler errors otherwise
            VectorX = VectorY = VectorZ = 0
            ' Allow user to select between the six possible vectors
            Select Case comboProbeVector.SelectedIndex
                Case 0
                    VectorX = 1
                Case 1
                    VectorX = -1
                Case 2
                    VectorY = 1
                Case 3
                    VectorY = -1
                Case 4
                    VectorZ = 1
                Case 5
                    VectorZ = -1
            End Select
            ' Do some moving
            muRet = Controller1.Motion.ProbeVector(MoveHandle, BasePointX, BasePointY, BasePointZ, VectorX, VectorY, VectorZ, CBool(checkMoveComplete.CheckState))
            If muRet <> 0 Then
                MsgBox(Controller1.ErrorText(muRet))
            Else
                ' Increment move handle
                MoveHandle = MoveHandle + 1
            End If
        Else
            ' No motion command is sent on this path, so the move handle does not advance.
            MsgBox("Probe must be enabled before calling ProbeVector!")
        End If
    End Sub

    ' Handles reset button press - Resets the system!
    Private Sub cmdReset_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdReset.Click
        Controller1.Reset()
    End Sub

    ' Handles showing the Controller's Teach Pendant
    Private Sub cmdShowPanel_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdShowPanel.Click
        Controller1.ShowPanel()
    End Sub

    ' Spherical button event handler - Moves the machine in a spherical path
    Private Sub cmdSpherical_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdSpherical.Click
        Dim MiddleX As Double
        Dim MiddleY As Double
        Dim MiddleZ As Double
        Dim EndX() As Double
        Dim EndY() As Double
        Dim EndZ() As Double
        Dim muRet As BribeDor.ControllerErrorCodes
        Dim I As Short
        Dim Radius As Double

        ' Five elements (0 to 4) are allocated, but I Mod 4 maps the last pass to 0, so element 4
        ' is never read.
        ReDim EndX(4)
        ReDim EndY(4)
        ReDim EndZ(4)

        ' Get current point
        EndX(0) = Controller1.PositionModel.x
        EndY(0) = Controller1.PositionModel.y
        EndZ(0) = Controller1.PositionModel.z

        ' Set up for a nice sphere
        Radius = CDbl(textRadius.Text)
        ' The centre is offset by R/sqrt(3) on every axis, so it lies exactly R from the current
        ' point. With R = 3 each axis moves by about 1.732, and sqrt(3 * 1.732^2) = 3.
        MiddleX = EndX(0) + Radius / System.Math.Sqrt(3)
        MiddleY = EndY(0) + Radius / System.Math.Sqrt(3)
        MiddleZ = EndZ(0) + Radius / System.Math.Sqrt(3)
        ' Find points of a triangle on the sphere's surface, all on the same x
        ' y plane and also on the same y z plane.  This allows us to draw four
        ' hemispheres from these four points.  Point 1 touches the sphere in the 
        ' +z axis, point 0 (current position) touches the -x axis.
        EndX(1) = EndX(0) + System.Math.Sqrt((Radius * Radius - 2 * System.Math.Sqrt(2 * Radius * Radius / 3) * (Radius / System.Math.Sqrt(3))) / 2)
        EndY(1) = EndY(0) + System.Math.Sqrt((Radius * Radius - 2 * System.Math.Sqrt(2 * Radius * Radius / 3) * (Radius / System.Math.Sqrt(3))) / 2)
        EndZ(1) = EndZ(0) + Radius / System.Math.Sqrt(3) + System.Math.Sqrt(2 * Radius * Radius / 3)

        ' Point 2 touches the sphere on the center of the xy (right) plane
        EndX(2) = EndX(0) + 2 * (Radius / System.Math.Sqrt(3))
        EndY(2) = EndY(0) + 2 * (Radius / System.Math.Sqrt(3))
        EndZ(2) = EndZ(0) + 2 * (Radius / System.Math.Sqrt(3))

        ' Point 3 touches the sphere in the -y axis
        EndX(3) = EndX(0) + System.Math.Sqrt((Radius * Radius + 2 * System.Math.Sqrt(2 * Radius * Radius / 3) * (Radius / System.Math.Sqrt(3))) / 2)
        EndY(3) = EndY(0) + System.Math.Sqrt((Radius * Radius + 2 * System.Math.Sqrt(2 * Radius * Radius / 3) * (Radius / System.Math.Sqrt(3))) / 2)
        EndZ(3) = EndZ(0) - (System.Math.Sqrt(2 * Radius * Radius / 3) - Radius / System.Math.Sqrt(3))

        ' The passes visit points 1, 2, 3 and then 0 (4 Mod 4), so the sphere ends back at the
        ' starting position. A failed arc stops the remaining arcs wherever the machine is.
        For I = 1 To 4
            muRet = Controller1.Motion.Spherical(MoveHandle, comboProbe.SelectedIndex, comboPath.SelectedIndex, EndX((I Mod 4)), EndY((I Mod 4)), EndZ((I Mod 4)), MiddleX, MiddleY, MiddleZ, CBool(checkMoveComplete.CheckState))
            If muRet <> 0 Then
                MsgBox(Controller1.ErrorText(muRet))
                Exit Sub
            Else
                ' Increment move handle
                MoveHandle = MoveHandle + 1
            End If
        Next
    End Sub

    ' Square button event handler - Moves the machine in a square path
    Private Sub cmdSquare_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdSquare.Click
        Dim muRet As BribeDor.ControllerErrorCodes
        Dim EndX As Double
        Dim EndY As Double
        Dim EndZ As Double
        Dim I As Short
        Dim Side As Double

        ' Our sides for this exercise
        Side = CDbl(textSquare.Text)
        ' Calculate ending point
        EndX = Controller1.PositionModel.x + Side
        EndY = Controller1.PositionModel.y
        EndZ = Controller1.PositionModel.z
        ' For any blend mode other than index 0, the four sides run with probe 0 and MoveComplete
        ' off, and a closing move with MoveComplete on follows after the loop.
        If comboBlendMode.SelectedIndex <> 0 Then
            ' Reset probe to default values
            comboProbe.SelectedIndex = 0
            ' Set MoveComplete
            ' Do not use Feedrate Look Ahead mode unless MotionComplete is TRUE.
            checkMoveComplete.CheckState = System.Windows.Forms.CheckState.Unchecked
            ' We disable it to make it a little easier for the VB user to understand
            checkMoveComplete.Enabled = False
            ' Since user cannot set the MoveComplete box, do a Refresh so that value is
            ' properly set
            Me.Refresh()
        End If
        ' The four corners visited, starting from (0, 0, 0) with side 10, are (10, 0), (10, 10),
        ' (0, 10) and (0, 0). Z is unchanged, and the last corner is the starting point.
        For I = 0 To 3
            Select Case I
                Case 1
                    EndY = EndY + Side
                Case 2
                    EndX = EndX - Side
                Case 3
                    EndY = EndY - Side
            End Select
            ' Do the move
            muRet = Controller1.Motion.Linear(MoveHandle, comboProbe.SelectedIndex, EndX, EndY, EndZ, CBool(checkMoveComplete.CheckState))
            If muRet <> 0 Then
                MsgBox(Controller1.ErrorText(muRet))
                Exit Sub
            Else
                ' Increment move handle
                MoveHandle = MoveHandle + 1
            End If
        Next I
        If comboBlendMode.SelectedIndex <> 0 Then
            ' Complete the move by setting MoveComplete and moving back to the origin.
            checkMoveComplete.CheckState = System.Windows.Forms.CheckState.Checked
            ' Re-enable MoveComplete in case user wishes to change it
            checkMoveComplete.Enabled = True

            ' Do the final move
            muRet = Controller1.Motion.Linear(MoveHandle, comboProbe.SelectedIndex, EndX, EndY, EndZ, CBool(checkMoveComplete.CheckState))
            If muRet <> 0 Then
                MsgBox(Controller1.ErrorText(muRet))
            Else
                ' Increment move handle
                MoveHandle = MoveHandle + 1
            End If
        End If
    End Sub

    ' Vector button event handler - Moves the machine in a vector (diagonally) and returns to the original position
    Private Sub cmdVector_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdVector.Click
        Dim muRet As BribeDor.ControllerErrorCodes
        Dim Radius As Double
        Dim EndX As Double
        Dim EndY As Double
        Dim EndZ As Double

        ' CDbl throws on empty or non-numeric text, before any move is issued. The radius and
        ' square text boxes behave the same way.
        Radius = CDbl(textVector.Text)
        ' VectorDirection starts False, so the first press moves negative. R/sqrt(3) on each axis
        ' gives a diagonal of length R. For example, R = 10 moves about 5.774 per axis.
        If VectorDirection Then
            EndX = Controller1.PositionModel.x + Radius / System.Math.Sqrt(3)
            EndY = Controller1.PositionModel.y + Radius / System.Math.Sqrt(3)
            EndZ = Controller1.PositionModel.z + Radius / System.Math.Sqrt(3)
        Else
            EndX = Controller1.PositionModel.x - Radius / System.Math.Sqrt(3)
            EndY = Controller1.PositionModel.y - Radius / System.Math.Sqrt(3)
            EndZ = Controller1.PositionModel.z - Radius / System.Math.Sqrt(3)
        End If
        ' Do the move
        muRet = Controller1.Motion.Linear(MoveHandle, comboProbe.SelectedIndex, EndX, EndY, EndZ, CBool(checkMoveComplete.CheckState))

        If muRet <> 0 Then
            MsgBox(Controller1.ErrorText(muRet))
        Else
            ' The direction flips only after a successful move, so a failed move is retried in the
            ' same direction on the next press.
            VectorDirection = Not VectorDirection
            ' Increment move handle
            MoveHandle = MoveHandle + 1
        End If
    End Sub

    ' Feedrate Blend Mode combobox event handler - Sets feedrate blend mode according to combobox selection
    Private Sub comboBlendMode_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles comboBlendMode.SelectedIndexChanged
        ' The combobox index is passed straight through as the mode value, so the list order must
        ' match the controller's numbering. cmdSquare also treats index 0 differently from all the
        ' others.
        Controller1.Motion.BlendMode = comboBlendMode.SelectedIndex
    End Sub

    Private Sub comboSpeedOverride_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles comboSpeedOverride.SelectedIndexChanged
        ' Speed override combobox event handler - Sets speed override according to combobox selection
        Select Case comboSpeedOverride.SelectedIndex
            Case 0
                Controller1.Motion.SpeedOverride = 10
            Case 1
                Controller1.Motion.SpeedOverride = 50
            Case 2
                Controller1.Motion.SpeedOverride = 100
            Case 3
                Controller1.Motion.SpeedOverride = 200
            Case Else
                Controller1.Motion.SpeedOverride = 100
        End Select
    End Sub

    ' Error event handler 
    Private Sub Controller1_ErrorEvent(ByVal eventArgs As BribeDor.ClassErrorItem) Handles Controller1.ErrorEvent
        ' Prints EventCount and ErrorText
        labelEventID(0).Text = VB6.Format(EventCount, "####0")
        labelErrorEvent.Text = eventArgs.Handle & ", " & eventArgs.ErrType & ", " & eventArgs.ErrCode & ": " & eventArgs.ErrStr

        ' Increment event count
        EventCount = EventCount + 1
    End Sub

    ' IOEvent handler - Shows the state of a given input
    Private Sub Controller1_IOEvent(ByVal eventArgs As BribeDor.ClassIOItem) Handles Controller1.IOEvent
        ' Prints the state of a given input
        labelEventID(1).Text = VB6.Format(EventCount, "####0")
        labelIOEvent.Text = "Input " & eventArgs.InputNum & "'s state is " & eventArgs.InputState

        ' Increment event count
        EventCount = EventCount + 1
    End Sub

    ' Joystick event handler
    Private Sub Controller1_JoystickEvent(ByVal eventArgs As BribeDor.ClassJoystickItem) Handles Controller1.JoystickEvent
        ' Prints the value of a button or POV switch pressed, one time only
        labelEventID(2).Text = VB6.Format(EventCount, "####0")
        ' Joystick events of any other type leave the label unchanged but still advance the
        ' counter.
        Select Case eventArgs.EventType
            Case BribeDor.JoystickEventTypes.JoystickButtonType
                labelJoystickEvent.Text = eventArgs.Value & ", " & "Joystick button pressed."
            Case BribeDor.JoystickEventTypes.JoystickPOVType
                labelJoystickEvent.Text = eventArgs.Value & ", " & "Joystick POV pressed."
        End Select

        ' Increment event count
        EventCount = EventCount + 1

    End Sub

    ' MotionEvent event handler - Shows MoveComplete or MoveError, depending on what happened
    Private Sub Controller1_MotionEvent(ByVal eventArgs As BribeDor.ClassMotionItem) Handles Controller1.MotionEvent
        Dim StringName As String

        ' Prints a string and the Handle number of the MotionEvent
        labelEventID(3).Text = VB6.Format(EventCount, "####0")
        StringName = ".handle = " & eventArgs.Handle & ", "
        ' An event type outside these three shows only the handle text, and it still advances the
        ' counter.
        Select Case eventArgs.EventType
            Case BribeDor.MotionEventTypes.NoMotionEventType
                StringName = StringName & "NoMotionEventType."
            Case BribeDor.MotionEventTypes.MotionCompleteType
                StringName = StringName & "MotionCompleteType."
            Case BribeDor.MotionEventTypes.MotionFailureType
                StringName = StringName & "MotionFailureType."
        End Select
        labelMotionEvent.Text = StringName

        ' Increment event count
        EventCount = EventCount + 1
    End Sub
End Class
