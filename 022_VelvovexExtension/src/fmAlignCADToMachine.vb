' Aligns the CAD model to the machine in one of four ways: picking three points (origin, X, Y) in
' the 3D view, adopting the current camera view, picking a top face, or reverting to the CAD
' coordinate system. Every button click, pick and timer tick is routed into FSMProcessEvent. That
' method handles mode-switch events in any state, then dispatches the rest by _alignState. The
' Transition methods set up the UI, enable or disable the point and face pickers, and assign
' _alignState. Load must run before any transition, because each transition clears _pointMarkers,
' which Load creates.
Imports Velvovex.A3DCommonUI
Imports Velvovex.A3DUtilities

''' <summary>
''' Align CAD to machine by taking x, y, z coordinates
''' </summary>
Partial Class fmAlignCADToMachine
    Inherits BaseForm

    ''' <summary>
    ''' Carries a picked coordinate and its approach vector into FSMProcessEvent; the state that
    ''' consumes the pick sets Handled, which PointPicked reads afterwards.
    ''' </summary>
    Private Class PointTaken_EventArgs
        Inherits EventArgs

        Friend Sub New(c As GlobalTypes.CoOrdinate, v As GlobalTypes.Vector)
            InputCoordinate = c
            Approachvector = v
            Handled = False
        End Sub

        Public InputCoordinate As GlobalTypes.CoOrdinate
        Public Approachvector As GlobalTypes.Vector
        ''' <summary>
        ''' Starts False and is set True only by the three point-pick states; the face-pick state
        ''' leaves it False.
        ''' </summary>
        Public Handled As Boolean
    End Class

    ''' <summary>
    ''' It's a good idea to have the state just set via transition functions because that 
    ''' directs them all via the funnel of AlignFSM which allows a nice logging system to be added.
    ''' </summary>
    Private Enum XYAlignState
        ''' <summary>
        ''' The first three states form the three-point chain; AlignmentComplete has no branch in
        ''' the state dispatch, so in it only the mode-switch events do anything.
        ''' </summary>
        WaitingforOriginPick
        WaitingForXPick
        WaitingForYPick
        WaitingForCameraSelection
        WaitingForFaceSelection
        WaitingForFaceSelectionViewReorientation
        AlignmentComplete
    End Enum

    Private Enum XYAlignEvent
        ''' <summary>
        ''' These five events are acted on before the state is looked at, so they work from any
        ''' state, including AlignmentComplete.
        ''' </summary>
        AcceptOrCancel
        SwitchToPicking
        SwitchToCameraSelection
        SwitchToFaceSelection
        SwitchToCadCoordinates
        CameraSelected
        PointTaken
        PulseTimer
    End Enum

    Private ReadOnly _CADSystem As CADSystem
    Private _pointMarkers As VisualCollection
    ''' <summary>
    ''' Declared WithEvents so that PointPicked and FacePicked receive their PointPicked events; at
    ''' most one picker is enabled by the transitions at a time.
    ''' </summary>
    Private WithEvents _pointPicker As PickPointInteraction
    Private WithEvents _facePicker As PickFaceInteraction

    ''' <summary>
    ''' Holds its default first value until Shown runs TransitionPicking.
    ''' </summary>
    Private _alignState As XYAlignState
    Private _origin As GlobalTypes.CoOrdinate
    Private _XCoordinate As GlobalTypes.CoOrdinate
    Private _YCoordinate As GlobalTypes.CoOrdinate

    ''' <summary>
    ''' Read by pbx1_Paint to colour the three blobs: Blue while untouched, Green once picked, and a
    ''' pulsing blue-white shade while awaited.
    ''' </summary>
    Private _originColour As System.Drawing.Color
    Private _XCoordinateColour As System.Drawing.Color
    Private _YCoordinateColour As System.Drawing.Color

    Public Sub New(CADSystem As CADSystem)
        MyBase.New()
        _CADSystem = CADSystem
        InitializeComponent()
        ' The pickers are built here, but _pointMarkers waits for Load because it needs the scene
        ' markup.
        _pointPicker = New PickPointInteraction(CADSystem.View, _CADSystem.Model)
        _facePicker = New PickFaceInteraction(_CADSystem.View, _CADSystem.Model)
    End Sub

    Private Sub fmAlignCADToMachine_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Saves the location only in the Normal state, so minimized or maximized bounds are never
        ' stored as the preferred position.
        If Me.WindowState = FormWindowState.Normal Then
            ' store the form location 
            CADProgramSettings.UserPreferences.XYAlignFormLocation = Me.Location
        End If
        _pointMarkers.Clear()
    End Sub

    Private Sub fmAlignCADToMachine_Load(eventSender As System.Object, eventArgs As System.EventArgs) Handles Me.Load
        SetUITheme()
        ControlText.SetText(tbOK, 201, Nothing)
        ControlText.SetText(tbCancel, 202, Nothing)
        ControlText.SetText(Me, 1861, False)
        ControlText.Tooltip(tbUseCADCoordinateSystem, 4910)
        ' OK stays hidden until an alignment succeeds; only Cancel is offered at first.
        tbOK.Visible = False
        tbCancel.Visible = True

        tsMain.Focus()
        tbOK.Select()

        MakeTop()
        _pointMarkers = New VisualCollection(_CADSystem.Scene.Markup)
    End Sub

    Private Sub fmAlignCADToMachine_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The form opens in three-point picking mode.
        FSMProcessEvent(XYAlignEvent.SwitchToPicking, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Mode-switch events run their transition and return without consulting the state. Every other
    ''' event is handled only if the current state has a branch for it; unmatched combinations fall
    ''' through silently.
    ''' </summary>
    Private Sub FSMProcessEvent(ev As XYAlignEvent, args As EventArgs)
        Select Case ev
            Case XYAlignEvent.SwitchToCadCoordinates
                TransitionCadCoordinates()
                Return
            Case XYAlignEvent.SwitchToCameraSelection
                TransitionCameraSelection()
                Return
            Case XYAlignEvent.SwitchToFaceSelection
                TransitionFaceSelection()
                Return
            Case XYAlignEvent.SwitchToPicking
                TransitionPicking()
                Return
            Case XYAlignEvent.AcceptOrCancel
                AbortAndClose()
                Return
        End Select

        Select Case _alignState
            Case XYAlignState.WaitingforOriginPick
                Select Case ev
                    Case XYAlignEvent.PointTaken
                        Dim pointArgs As PointTaken_EventArgs
                        ' The cast relies on PointTaken only ever coming from PointPicked or
                        ' FacePicked with a PointTaken_EventArgs.
                        pointArgs = args
                        pointArgs.Handled = True
                        _origin = pointArgs.InputCoordinate
                        _originColour = System.Drawing.Color.Green
                        ' The blob just picked goes Green, and later timer ticks pulse the next
                        ' blob because the dispatch follows the new state.
                        TransitionNextPoint(1453, XYAlignState.WaitingForXPick)
                    Case XYAlignEvent.PulseTimer
                        PulseBlob(_originColour)
                End Select
            Case XYAlignState.WaitingForXPick
                Select Case ev
                    Case XYAlignEvent.PointTaken
                        Dim pointArgs As PointTaken_EventArgs
                        pointArgs = args
                        pointArgs.Handled = True
                        _XCoordinate = pointArgs.InputCoordinate
                        _XCoordinateColour = System.Drawing.Color.Green
                        TransitionNextPoint(1454, XYAlignState.WaitingForYPick)
                    Case XYAlignEvent.PulseTimer
                        PulseBlob(_XCoordinateColour)
                End Select
            Case XYAlignState.WaitingForYPick
                Select Case ev
                    Case XYAlignEvent.PointTaken
                        Dim pointArgs As PointTaken_EventArgs
                        ' The timer is stopped before the colour is set, so a pending tick cannot
                        ' overwrite the Green of the final blob.
                        tmrPulseBlob.Enabled = False  'cancel the timer so the last coordinate doesn't start flashing
                        pointArgs = args
                        pointArgs.Handled = True
                        _YCoordinate = pointArgs.InputCoordinate
                        _YCoordinateColour = System.Drawing.Color.Green
                        Sounds.Instance.PlaySound(GlobalTypes.SoundID.ItemSelected)
                        pbx1.Refresh()

                        ' The transform is applied only when all three points differ pairwise. For
                        ' example, with origin (0,0,0) and X (10,0,0), a Y pick of (10,0,0)
                        ' matches X, so the state stays WaitingForYPick and the next pick replaces
                        ' Y.
                        If _origin <> _XCoordinate AndAlso _
                           _XCoordinate <> _YCoordinate AndAlso
                           _YCoordinate <> _origin Then

                            _pointMarkers.Clear()  'remove the points markers after we have selected something
                            Dim status As Boolean
                            ' The Boolean returned here decides between the smiley and the frown
                            ' in TransitionAlignmentCompleted.
                            status = _CADSystem.SetModelTransformFromPoints(_origin, _XCoordinate, _YCoordinate)
                            _CADSystem.View.Camera.ChangeOrientation(CameraOrientation.Home)
                            TransitionAlignmentCompleted(status)
                        End If

                    Case XYAlignEvent.PulseTimer
                        PulseBlob(_YCoordinateColour)
                End Select
            Case XYAlignState.WaitingForCameraSelection
                Select Case ev
                    ' CameraSelected comes from a second click on tbSetComponentOrientation, after
                    ' the user has oriented the view.
                    Case XYAlignEvent.CameraSelected
                        pbx1.Visible = False
                        ' Actuals are checked again because they may have appeared while the user
                        ' was orienting the view.
                        If _CADSystem.CADWorkpieceHasActuals Then
                            ' we don't operate on the CAD machine if we already have actuals on it
                            A3DMsgBox(MyLanguageFile.MsgString(3100, 0), MsgBoxStyle.Information, Nothing)
                            AbortAndClose()
                            Return
                        End If

                        _CADSystem.SetCADTransformFromModelView()
                        TransitionAlignmentCompleted(True)
                End Select
            Case XYAlignState.WaitingForFaceSelection
                Select Case ev
                    Case XYAlignEvent.PointTaken
                        ' Disabled first so that further clicks cannot raise another pick while
                        ' the view is turning.
                        _facePicker.Disable()
                        Dim eventArg As PointTaken_EventArgs
                        eventArg = args
                        ' Turns the camera to look along the inverted surface normal, so the
                        ' picked face ends up facing the viewer.
                        _CADSystem.View.Camera.ChangeOrientation(eventArg.Approachvector)
                        TransitionWaitingForFaceSelectionViewReorientation()
                End Select
            Case XYAlignState.WaitingForFaceSelectionViewReorientation
                Select Case ev
                    ' The first tick, about 1200 ms after the face pick, stands in for the view
                    ' having settled. Ticks after completion find no AlignmentComplete branch and
                    ' do nothing.
                    Case XYAlignEvent.PulseTimer
                        If _CADSystem.CADWorkpieceHasActuals Then
                            ' we don't operate on the CAD machine if we already have actuals on it
                            A3DMsgBox(MyLanguageFile.MsgString(3100, 0), MsgBoxStyle.Information, Nothing)
                            AbortAndClose()
                            Return
                        End If

                        _CADSystem.SetCADTransformFromModelView()
                        TransitionAlignmentCompleted(True)
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' ByRef makes the new shade land in whichever colour field the caller passed. The Static index
    ''' is shared by all three blobs and steps through 1..31 and then 0, one step per tick.
    ''' </summary>
    Private Sub PulseBlob(ByRef coordinateColour As System.Drawing.Color)
        Static index As Integer = 0

        index += 1 ' make 0-31
        If index > 31 Then
            index = 0
        End If

        Dim J As Integer
        J = index
        ' Folds index into a triangle wave J of 0..15..0. For example, index 20 gives J = 11 and
        ' the colour (176,176,255). At 100 ms per tick, one fade from blue to near-white and back
        ' takes 3.2 s.
        If index >= 16 Then
            J = 31 - index
        End If
        coordinateColour = System.Drawing.Color.FromArgb(16 * J, 16 * J, 255)
        pbx1.Refresh()
    End Sub

    Private Sub TransitionCadCoordinates()
        _pointMarkers.Clear()
        ' The point picker stays enabled, but in AlignmentComplete its picks leave Handled False,
        ' so no marker is drawn.
        _facePicker.Disable() ' in case we were doing that

        If _CADSystem.CADWorkpieceHasActuals Then
            ' we don't operate on the CAD machine if we already have actuals on it
            A3DMsgBox(MyLanguageFile.MsgString(3100, 0), MsgBoxStyle.Information, Nothing)
            AbortAndClose()
            Return
        End If

        ' signal the CAD system that we are setting the transform to the 
        ' CAD system coordinate system with the fixed origin as the origin
        _CADSystem.SetModelTransformToIdentity()
        _CADSystem.View.Camera.ChangeOrientation(CameraOrientation.Home)

        tmrPulseBlob.Enabled = False
        pbSmiley.Visible = False
        tbOK.Visible = False
        tbCancel.Visible = True
        pbx1.Visible = False
        ' _alignState is set by TransitionAlignmentCompleted, which always reports success for
        ' this path.
        TransitionAlignmentCompleted(True)
    End Sub

    ''' <summary>
    ''' The first click on tbSetComponentOrientation lands here; the user then orients the view and
    ''' clicks again to raise CameraSelected.
    ''' </summary>
    Private Sub TransitionCameraSelection()
        _pointMarkers.Clear()

        If _CADSystem.CADWorkpieceHasActuals Then
            ' we don't operate on the CAD machine if we already have actuals on it
            A3DMsgBox(MyLanguageFile.MsgString(3100, 0), MsgBoxStyle.Information, Nothing)
            AbortAndClose()
            Return
        End If

        tmrPulseBlob.Enabled = False
        pbSmiley.Visible = False
        tbOK.Visible = False
        tbCancel.Visible = True
        pbx1.Visible = False
        ControlText.SetText(lblInstructions, MyLanguageFile.MsgString(3038, 0), False)
        ' The point picker is not disabled here; picks in this state have no branch and are
        ' ignored.
        _alignState = XYAlignState.WaitingForCameraSelection
    End Sub

    Private Sub TransitionFaceSelection()
        _pointMarkers.Clear()

        If _CADSystem.CADWorkpieceHasActuals Then
            ' we don't operate on the CAD machine if we already have actuals on it
            A3DMsgBox(MyLanguageFile.MsgString(3100, 0), MsgBoxStyle.Information, Nothing)
            AbortAndClose()
            Return
        End If

        tmrPulseBlob.Enabled = False
        pbSmiley.Visible = False
        tbOK.Visible = False
        tbCancel.Visible = True
        pbx1.Visible = False
        ControlText.SetText(lblInstructions, "Click on top face top set the alignment", False)

        ' The pickers are swapped so that clicks in the view now produce face picks through
        ' FacePicked.
        _pointPicker.Disable()
        _facePicker.Enable()

        _alignState = XYAlignState.WaitingForFaceSelection
    End Sub

    Private Sub TransitionPicking()
        _pointMarkers.Clear()

        If _CADSystem.CADWorkpieceHasActuals Then
            ' we don't operate on the CAD machine if we already have actuals on it
            A3DMsgBox(MyLanguageFile.MsgString(3100, 0), MsgBoxStyle.Information, Nothing)
            AbortAndClose()
            Return
        End If

        pbSmiley.Visible = False
        tbOK.Visible = False
        tbCancel.Visible = True
        _facePicker.Disable() ' in case we were doing that
        _pointPicker.Enable()
        ControlText.SetText(tbCancel, 202, Nothing)
        ControlText.SetText(lblInstructions, 1452, False)
        lblInstructions.Visible = True
        pbx1.Visible = True

        ' All three blobs are reset to Blue, so restarting the point picks discards the earlier
        ' greens.
        _originColour = System.Drawing.Color.Blue
        _XCoordinateColour = System.Drawing.Color.Blue
        _YCoordinateColour = System.Drawing.Color.Blue
        ' The 100 ms pulse rate is restored here, undoing the 1200 ms delay set by face selection.
        tmrPulseBlob.Interval = 100
        tmrPulseBlob.Enabled = True
        _alignState = XYAlignState.WaitingforOriginPick
    End Sub

    Private Sub TransitionAlignmentCompleted(success As Boolean)
        ' Shows OK on success and Cancel on failure. Both raise AcceptOrCancel, which only closes
        ' the form, because the transform has already been applied by then.
        tbOK.Visible = success
        tbCancel.Visible = Not success

        Dim sString As String
        ' extra blank lines for message display overlap the graphic
        sString = Environment.NewLine + Environment.NewLine + Environment.NewLine + " "
        If success Then
            pbSmiley.Image = My.Resources.CustomisableResources.SmileyHappy32x32
            ControlText.SetText(lblInstructions, sString + MyLanguageFile.MsgString(1455, 0), False)
        Else
            pbSmiley.Image = My.Resources.CustomisableResources.SmileyFrown32x32
            ControlText.SetText(lblInstructions, sString + MyLanguageFile.MsgString(1456, 0), False)
        End If
        pbSmiley.Visible = True
        pbSmiley.BringToFront()
        _alignState = XYAlignState.AlignmentComplete
    End Sub

    Private Sub TransitionNextPoint(nextMsg As Integer, nextState As XYAlignState)
        Sounds.Instance.PlaySound(GlobalTypes.SoundID.ItemSelected)
        ControlText.SetText(lblInstructions, nextMsg, False)
        _alignState = nextState
    End Sub

    Private Sub TransitionWaitingForFaceSelectionViewReorientation()
        tmrPulseBlob.Enabled = True
        ' Enabled is set before Interval; the first tick follows the 1200 ms interval.
        tmrPulseBlob.Interval = 1200 ' set the timer to fire about after the view is reoriented
        _alignState = XYAlignState.WaitingForFaceSelectionViewReorientation
    End Sub

    Private Sub AbortAndClose()
        ' Markers are cleared and the timer stopped before Close, so no further tick reaches the
        ' state machine.
        _pointMarkers.Clear()
        tmrPulseBlob.Enabled = False
        Close()
    End Sub

    Private Sub PointPicked(p As GlobalTypes.CoordAndVec) Handles _pointPicker.PointPicked
        Dim eventArg As PointTaken_EventArgs
        ' The picker's vector is inverted to give the direction of approach toward the surface.
        eventArg = New PointTaken_EventArgs(p.Coordinate, p.Vector.Inverse())
        FSMProcessEvent(XYAlignEvent.PointTaken, eventArg)
        ' A sphere of radius 0.5 marks only consumed picks that did not finish the alignment. The
        ' accepted third point therefore leaves no marker, since completion has just cleared them,
        ' while a rejected duplicate Y still gets one.
        If eventArg.Handled AndAlso _alignState <> XYAlignState.AlignmentComplete Then
            _pointMarkers.Add(New SphereVisual(p.Coordinate, 0.5) With {.Material = New SolidColorMaterial(Drawing.Color.Green)})
        End If
    End Sub

    Private Sub FacePicked(p As GlobalTypes.CoordAndVec) Handles _facePicker.PointPicked
        Dim eventArg As PointTaken_EventArgs
        ' Face picks raise the same PointTaken event, but only the WaitingForFaceSelection state
        ' acts on them, and no marker is added.
        eventArg = New PointTaken_EventArgs(p.Coordinate, p.Vector.Inverse())
        FSMProcessEvent(XYAlignEvent.PointTaken, eventArg)
    End Sub

    Private Sub tbPickPoints_Click(sender As Object, e As EventArgs) Handles tbPickPoints.Click
        FSMProcessEvent(XYAlignEvent.SwitchToPicking, EventArgs.Empty)
    End Sub

    Private Sub tbSetComponentOrientation_Click(sender As Object, e As EventArgs) Handles tbSetComponentOrientation.Click
        ' The first click enters camera selection; a second click, made while already in that
        ' state, confirms the current view.
        If _alignState <> XYAlignState.WaitingForCameraSelection Then
            FSMProcessEvent(XYAlignEvent.SwitchToCameraSelection, EventArgs.Empty)
            Return
        End If

        FSMProcessEvent(XYAlignEvent.CameraSelected, EventArgs.Empty)
    End Sub

    Private Sub tbSetTopFace_Click(sender As Object, e As EventArgs) Handles tbSetTopFace.Click
        FSMProcessEvent(XYAlignEvent.SwitchToFaceSelection, EventArgs.Empty)
    End Sub

    Private Sub tbUseCADCoordinateSystem_Click(sender As Object, e As EventArgs) Handles tbUseCADCoordinateSystem.Click
        FSMProcessEvent(XYAlignEvent.SwitchToCadCoordinates, EventArgs.Empty)
    End Sub

    Private Sub tmrPulseBlob_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrPulseBlob.Tick
        FSMProcessEvent(XYAlignEvent.PulseTimer, EventArgs.Empty)
    End Sub

    Private Sub tbCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbCancel.Click, tbOK.Click
        ' Nothing is passed as the arguments because AcceptOrCancel never reads them.
        FSMProcessEvent(XYAlignEvent.AcceptOrCancel, Nothing)
    End Sub

    ''' <summary>
    ''' Draws an isometric axis diagram with a blob at the origin, X and Y ends. Each blob's colour
    ''' comes from the matching field, so a repaint shows the pick progress.
    ''' </summary>
    Private Sub pbx1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pbx1.Paint
        Dim sbr As Drawing.SolidBrush
        Dim originLocation As Drawing.PointF
        Dim xLocation As Drawing.PointF
        Dim yLocation As Drawing.PointF
        Dim zLocation As Drawing.PointF
        Dim DRWLocation As Drawing.PointF
        Dim DRWLine As Drawing.PointF

        sbr = New Drawing.SolidBrush(_originColour)
        Dim dia As Double = 20
        Dim r As Double = dia / 2
        Dim i As Integer
        Dim d As Double = pbx1.Width * 0.4

        originLocation.X = r
        originLocation.Y = pbx1.Height * 0.5
        zLocation.X = originLocation.X
        zLocation.Y = pbx1.Height * 0.1
        xLocation.X = pbx1.Width * 0.5
        ' 0.5773502691896257 is tan 30°, giving isometric slopes. For a 100×100 box, the origin is
        ' (10,50), X is (50,73.09), Y is (50,26.91) and Z is (10,10).
        xLocation.Y = originLocation.Y + (xLocation.X - originLocation.X) * 0.5773502691896257
        yLocation.X = pbx1.Width * 0.5
        yLocation.Y = originLocation.Y - (yLocation.X - originLocation.X) * 0.5773502691896257

        e.Graphics.DrawLine(Drawing.Pens.Black, originLocation, zLocation)
        e.Graphics.DrawLine(Drawing.Pens.Black, originLocation, yLocation)
        e.Graphics.DrawLine(Drawing.Pens.Black, originLocation, xLocation)

        e.Graphics.DrawString("Z", pbx1.Font, Drawing.Brushes.Black, zLocation.X + 5, zLocation.Y - 15)
        e.Graphics.DrawString("Y", pbx1.Font, Drawing.Brushes.Black, yLocation.X + 15, yLocation.Y - 15)
        e.Graphics.DrawString("X", pbx1.Font, Drawing.Brushes.Black, xLocation.X + 15, xLocation.Y - 15)

        e.Graphics.FillEllipse(sbr, originLocation.X - CSng(r), originLocation.Y - CSng(r), CSng(dia), CSng(dia))
        sbr.Color = _XCoordinateColour
        e.Graphics.FillEllipse(sbr, xLocation.X - CSng(r), xLocation.Y - CSng(r), CSng(dia), CSng(dia))
        sbr.Color = _YCoordinateColour
        e.Graphics.FillEllipse(sbr, yLocation.X - CSng(r), yLocation.Y - CSng(r), CSng(dia), CSng(dia))
        ' The brush was reused for all three blobs by changing its colour, and is disposed once
        ' they are drawn.
        sbr.Dispose()

        ' Each pass draws one line parallel to the Y axis, offset along X, and one parallel to the
        ' X axis, offset along Y. The lines are 0.4 of the box width long and use cos 30° and sin
        ' 30°, hatching the XY plane.
        For i = 1 To 4
            DRWLocation.X = originLocation.X + 10 + (pbx1.Width / 15 * i)
            DRWLocation.Y = originLocation.Y + pbx1.Width / 15 * (i - 1) * 0.5773502691896257 + 5
            DRWLine.X = DRWLocation.X + d * 0.8660254038
            DRWLine.Y = DRWLocation.Y - d * 0.5
            e.Graphics.DrawLine(Drawing.Pens.Black, DRWLocation, DRWLine)

            DRWLocation.Y = originLocation.Y - pbx1.Width / 15 * (i - 1) * 0.5773502691896257 - 5
            DRWLine.X = DRWLocation.X + d * 0.8660254038
            DRWLine.Y = DRWLocation.Y + d * 0.5
            e.Graphics.DrawLine(Drawing.Pens.Black, DRWLocation, DRWLine)
        Next
    End Sub

    Private Sub Form_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape and Alt+F4 both close the form and mark the key as handled.
        If e.KeyCode = Keys.Escape OrElse
           (e.KeyCode = Keys.F4 AndAlso e.Alt = True) Then

            e.Handled = True
            Me.Close()
        End If
    End Sub

    Protected Overrides Sub OnClosing(e As ComponentModel.CancelEventArgs)
        ' Both pickers are disabled before closing so that no further picks are raised into the
        ' state machine.
        _facePicker.Disable()
        _pointPicker.Disable()
        MyBase.OnClosing(e)
    End Sub

End Class
