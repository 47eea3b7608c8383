' Drives the CAD viewer's toolbar and context menu for each mode, and turns viewer events into
' on-screen info text and probe data points. Update packets enter through
' _CADViewer_DMEInterfaceEvent and reach OnUpdatePacket only while the probe state is ShowActive.
' OnUpdatePacket maps the CAD point into machine coordinates, builds a Touch or TouchCircle probe
' event and passes it to RaiseDataPointEvent, which sends it either to the vision capture or to
' AppEvent_ProbeEvent. The alignment menu handlers set _setProbeAlignment, _setSecondaryAlignment
' and _AutoSetProbeAlignment, and the next left-button packet reads them. Option Compare Text
' makes string comparisons such as the probe name check case-insensitive.
Option Compare Text

Imports System.Windows.Forms
Imports Velvovex.A3DControls
Imports Velvovex.A3DCore
Imports Velvovex.A3DUtilities
Imports Velvovex.DME
Imports Velvovex.GlobalTypes
Imports Velvovex.CADInterface
Imports Velvovex.A3DCommonUI
Imports Velvovex3D

Partial Friend Class ucCAD


#Region "---declarations----"

    Inherits A3DCommonUI.ucDockableControl

#End Region

#Region "Class Global variables"

#End Region

#Region "----Control initial setup----"

    ''' <summary>
    ''' Items fall into three groups: hidden in CADOutput, shown only in CADCompare, and shown only
    ''' in CADProgramming. For example, in CADCompare tbBestFit, tbImportFile and tbCompareSettings
    ''' are shown while tbProbeManager is hidden. The shortcut buttons are set last so they follow
    ''' the same mode.
    ''' </summary>
    Private Sub EnableControlsForMode(ByVal mode As CADMode)
        UpdateControlForMode(sepDROViewSeparator, (mode <> CADMode.CADOutput))
        UpdateControlForMode(sepDisplayOptions, (mode <> CADMode.CADOutput))
        UpdateControlForMode(tbImportFile, (mode <> CADMode.CADOutput))
        UpdateControlForMode(tbCloseFile, (mode <> CADMode.CADOutput))
        UpdateControlForMode(tbSaveAsIGES, (mode = CADMode.CADOutput))
        UpdateControlForMode(tbSaveAsSTEP, (mode = CADMode.CADOutput))
        UpdateControlForMode(tbRefreshCADOutput, (mode = CADMode.CADOutput))
        UpdateControlForMode(tbXYAlign, (mode <> CADMode.CADOutput))
        UpdateControlForMode(tbShowFaceDetails, (mode <> CADMode.CADOutput))
        UpdateControlForMode(tbEnableProbe, (mode <> CADMode.CADOutput))
        UpdateControlForMode(tbCADTools, (mode <> CADMode.CADOutput))
        UpdateControlForMode(tbBestFit, (mode = CADMode.CADCompare))
        UpdateControlForMode(tbShapeHide, (mode <> CADMode.CADOutput))
        ' The _fitPanel may have been disposed if the DPI is changed on the fly
        If _fitPanelHost IsNot Nothing Then
            ' The panel appears only in compare mode and only while the toolstrip is wider than it
            ' is tall. A vertical toolstrip hides it even in compare mode.
            _fitPanelHost.Visible = (mode = CADMode.CADCompare) AndAlso (tsMain.Width > tsMain.Height)
        End If

        UpdateControlForMode(tbCompareSettings, (mode = CADMode.CADCompare))
        UpdateControlForMode(tbSetModelOffset, (mode = CADMode.CADCompare))
        UpdateControlForMode(tbResizeToMatchReport, (mode = CADMode.CADCompare))

        UpdateControlForMode(tbProbeManager, (mode = CADMode.CADProgramming))
        UpdateControlForMode(tbSetProbeAlignment, (mode = CADMode.CADProgramming))
        UpdateControlForMode(tbMeasureControls, (mode = CADMode.CADProgramming))

        UpdateControlForMode(tbMeasurePlane, (mode = CADMode.CADProgramming))
        UpdateControlForMode(tbClipPlane, (mode <> CADMode.CADOutput))
        UpdateControlForMode(tbEnableMoveVia, (mode = CADMode.CADProgramming))
        UpdateControlForMode(tbImportPoints, (mode = CADMode.CADProgramming))
        UpdateControlForMode(tbShowPointMarkers, (mode = CADMode.CADProgramming))
        UpdateControlForMode(tbMoveProbeWithMouse, (mode = CADMode.CADProgramming))
        UpdateControlForMode(tbCoordinateConverter, (mode <> CADMode.CADOutput))
        UpdateControlForMode(tbShowFeatureInfo, (mode = CADMode.CADCompare))

        SetShortcutButtonsForMode(mode)
    End Sub

    ''' <summary>
    ''' Only Visible is changed, so a hidden item keeps its Enabled and Checked state for when it is
    ''' shown again.
    ''' </summary>
    Private Sub UpdateControlForMode(ByVal mi As ToolStripItem, ByVal state As Boolean)
        mi.Visible = state
    End Sub

#End Region

#Region "----CADViewer event handlers----"

    ''' <summary>
    ''' Opens the context menu on right-button release, but only if that right press began with no
    ''' other button held. A left or middle event in between cancels the pending menu. Incrementing
    ''' Handled tells the viewer that this handler consumed the event.
    ''' </summary>
    Private Sub _CADViewer_MouseButtonEvent(ByVal xPos As Integer, ByVal yPos As Integer, ByVal mb As CADTypes.MouseButtonValue, ByVal pressed As Boolean,
                                            ByVal modifiers As CADTypes.KeyState, ByVal clickObject As CADTypes.ClickObject, ByRef Handled As Integer) Handles _CADViewer.MouseButtonEvent
        If _contextMenuEnabled Then
            ' A left or middle press or release while a right click is pending disarms it, so
            ' button combinations used for view navigation do not pop up the menu.
            If (mb = CADTypes.MouseButtonValue.Left) OrElse (mb = CADTypes.MouseButtonValue.Middle) Then _contextMenuEnabled = False
        End If

        If (mb = CADTypes.MouseButtonValue.Right) Then
            ' Reads the live WinForms button state rather than the event arguments, so a right
            ' press made while left or middle is already held does not arm the menu.
            If (pressed AndAlso (Not Control.MouseButtons.HasFlag(MouseButtons.Middle)) AndAlso (Not Control.MouseButtons.HasFlag(MouseButtons.Left))) Then _contextMenuEnabled = True

            Select Case clickObject
                Case CADTypes.ClickObject.CADUnset, CADTypes.ClickObject.CADShape
                    ' Right-button events over empty space or a shape are marked handled on both
                    ' press and release. Other click objects are left to the viewer.
                    Handled += 1

                    If (Not pressed) AndAlso (_contextMenuEnabled) Then
                        _contextMenuEnabled = False
                        'Adjust context menu image size before launching as 16bit icons are squashed when _DPI> 96
                        If (cmCADTools.ImageScalingSize.Height > 20) Then cmCADTools.ImageScalingSize = New Size(20, 20)
                        miDisplayOptions.Visible = True
                        ' Uses the screen cursor position from Control.MousePosition, not the xPos
                        ' and yPos viewer coordinates passed to this handler.
                        cmCADTools.Show(MousePosition.X, MousePosition.Y)
                    End If
                Case Else
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Writes the picked position and normal to the info label when face details or measure plane
    ''' is on. A selected shape locks the label in _CADViewer_PickedShapeEvent, and this handler
    ''' does not overwrite it while locked.
    ''' </summary>
    Private Sub _CADViewer_PickedPointEvent(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal i As Single, ByVal j As Single, ByVal k As Single, ByVal r As Single, ByVal buttonPressed As Boolean, ByVal faceId As Integer) Handles _CADViewer.PickedPointEvent
        If Visible AndAlso (Not _infoLabelLocked) Then
            If _mode = CADMode.CADOutput Then Exit Sub
            If tbShowFaceDetails.Checked OrElse tbMeasurePlane.Checked Then
                Dim info As String = $"Pos: X:{UIFormatting.FormatLinearValue(X)}, Y:{UIFormatting.FormatLinearValue(Y)}, Z:{UIFormatting.FormatLinearValue(Z)}), Normal: ({i:0.000}, j:{j:0.000}, k:{k:0.000})"

                tlInfo.Text = info
            End If
        End If
    End Sub

    ''' <summary>
    ''' Routes a shape pick to the clip plane form first and then to the measure plane form. If
    ''' neither consumes it, face details are shown. Any open points-fit form, or CADOutput mode,
    ''' suppresses all of this.
    ''' </summary>
    Private Sub _CADViewer_PickedShapeEvent(ByVal selected As Boolean, ByVal details As CADShapeDetails) Handles _CADViewer.PickedShapeEvent
        If Visible Then
            If _mode = CADMode.CADOutput OrElse IsFormVisible(_fmPointsFit) Then Exit Sub

            'Avoid faces highlighted when clicked
            'NOTE: VelvovexCADViewer highlights faces itself in all other modes
            _CADViewer.SelectFaces(False, Nothing)
            ' The lock is released on every pick and is set again below only for a selected shape
            ' with face details on, so a deselect lets point text resume.
            _infoLabelLocked = False
            Dim handled As Boolean = False

            'If simple clip plane on do not show face divider info as face loacking used for instead of ClipplaneV2 when simple clip on
            If IsFormVisible(_fmClipPlane) Then
                ' handled is passed ByRef, and the form sets it when it uses the point. That stops
                ' the measure plane form below from also acting on the same pick.
                _fmClipPlane.PointPicked(New CADTypes.Coordinate3D(details.PickedPoint(0), details.PickedPoint(1), details.PickedPoint(2)), New CADTypes.Vector3D(details.Normal(0), details.Normal(1), details.Normal(2)), handled)
            End If

            If Not handled Then
                If IsFormVisible(_fmMeasurePlane) Then
                    _fmMeasurePlane.PointPicked(New CADTypes.Coordinate3D(details.PickedPoint(0), details.PickedPoint(1), details.PickedPoint(2)), New CADTypes.Vector3D(details.Normal(0), details.Normal(1), details.Normal(2)), handled)
                End If
            End If

            If handled Then
                ' Once a form has consumed a pick, shape selection is turned off in the viewer.
                _CADViewer.EnableShapeSelect(False)
            Else
                If tbShowFaceDetails.Checked Then
                    Dim info As String = _CADSystem.GetShapeDetailsInfo(details)
                    If selected Then
                        _infoLabelLocked = True
                        tlInfo.Text = info
                        ' A FaceId of -1 highlights no face, but the label still shows the details
                        ' and stays locked.
                        If details.FaceId <> -1 Then
                            Dim faces() As Integer = {details.FaceId}
                            _CADViewer.SelectFaces(True, faces)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only update packets are acted on, and only while the probe state is ShowActive. Every other
    ''' packet type is ignored. Entering alignment mode forces ShowActive so that clicks reach
    ''' OnUpdatePacket.
    ''' </summary>
    Private Sub _CADViewer_DMEInterfaceEvent(ByVal packet As DMEInterface.DMEPacket_Base) Handles _CADViewer.DMEInterfaceEvent
        Select Case packet.PacketType
            Case DMEInterface.DMEPacketType.UpdatePacket
                If _CADSystem.ProbeState <> CADSystem.ProbeStates.ShowActive Then Exit Sub
                OnUpdatePacket(packet)
            Case Else
                Exit Sub
        End Select
    End Sub

#End Region

#Region "----Handle UpdatePacket"

    ''' <summary>
    ''' Holds the CAD-space probe point from the latest update packet, after any measure-plane
    ''' projection and before the CAD-to-machine transform.
    ''' </summary>
    Friend Property LastPositionMachineCAD As CoOrdinate
        Get
            Return _lastPositionMachineCAD
        End Get
        Set(value As CoOrdinate)
            _lastPositionMachineCAD = value
        End Set
    End Property

    Private Sub OnUpdatePacket(ByVal packet As DMEInterface.DMEPacket_Update)
        ' The flag is cleared only in Finally, so a packet that arrives while another is still
        ' being handled, for example while a message box is open, is dropped rather than nested.
        If _CADViewerControl Is Nothing OrElse _inUpdatePacketHandler Then Exit Sub
        Dim probePos As CoOrdinate
        Dim probeVector As Vector
        Dim machinePos As CoOrdinate
        Dim machineVector As Vector
        Dim probe As CMMProbe
        Dim leftButton As Boolean
        Try
            _inUpdatePacketHandler = True

            probePos = New CoOrdinate(packet.Position(0), packet.Position(1), packet.Position(2))
            probeVector = New Vector(packet.ApproachVector(0), packet.ApproachVector(1), packet.ApproachVector(2))
            ' Bit 1 of Buttons is the left button. The projection runs only when a valid measure
            ' plane is enabled and move-via mode is off.
            If ((packet.Buttons And 1) = 1) AndAlso (_measurePlaneDetails.Enabled) AndAlso (_measurePlaneDetails.NormalValid) AndAlso (Not _moveViaEnabled) Then
                'we need to work out yjr distance from the point grabbed in 3D to the plane centre point which is
                'a known distance from the workpiece origin. This distance is measured along a normal to the plate.

                Dim A As CoOrdinate = _measurePlaneDetails.Origin - (_measurePlaneDetails.Normal * _measurePlaneDetails.Offset)
                ' A is the plane origin moved back by Offset along the normal, and Dist is the dot
                ' product giving the signed distance from that plane. For example, with Origin
                ' (0,0,10), Normal (0,0,1) and Offset 2, A is (0,0,8). A probe at (5,5,12) then
                ' gives Dist 4, B (0,0,4) and a projected point of (5,5,8). The point lands
                ' exactly on the plane only when Normal is unit length.
                Dim Dist As Double = (probePos - A) * _measurePlaneDetails.Normal
                Dim B As CoOrdinate = _measurePlaneDetails.Normal * Dist
                'now we need to remove the normal from the click point
                probePos -= B
            End If

            LastPositionMachineCAD = probePos

            'use current one
            machinePos = _CADSystem.WorkpieceTypeProperties.TransformCADToMachine.Shift(probePos)
            machineVector = _CADSystem.WorkpieceTypeProperties.TransformCADToMachine.Shift(probeVector)

            Instrumentation.Tracer.MyTrace.VerboseMsg(GlobalTypes.Instrumentation.TS_CAD, $"OnUpdatePacket() pos: {machinePos.ToString}")
            Instrumentation.Tracer.MyTrace.VerboseMsg(GlobalTypes.Instrumentation.TS_CAD, $"OnUpdatePacket() CADPos: {probePos.ToString}")
            Instrumentation.Tracer.MyTrace.VerboseMsg(GlobalTypes.Instrumentation.TS_CAD, $"OnUpdatePacket() CADAV: {probeVector.ToString}")

            ' Gives the viewer control focus on every packet handled.
            _CADViewerControl.Select()

            ' With face details on, the label belongs to the shape pick handlers, so the machine
            ' position is shown only when face details are off.
            If tbEnableProbe.Checked AndAlso (Not tbShowFaceDetails.Checked) AndAlso (_mode <> CADMode.CADOutput) Then
                tlInfo.Text = $"X:{UIFormatting.FormatLinearValue(machinePos.X)}, Y:{UIFormatting.FormatLinearValue(machinePos.Y)}, Z:{UIFormatting.FormatLinearValue(machinePos.Z)}  i:{machineVector.i:0.000}, j:{machineVector.j:0.000}, k:{machineVector.k:0.000}"
            End If

            probe = A3D.DME.Controller.ProbeManager.ActiveProbe
            leftButton = ((packet.Buttons And 1) = 1)
            ' The probe boxes follow the probe on every packet. Without the left button they are
            ' drawn half an approach vector back; for example, a probe at (10,0,0) with vector
            ' (1,0,0) places them at (9.5,0,0).
            If A3D.GlobalState.ShowProbeBoxes AndAlso (_probeState = CADSystem.ProbeStates.ShowActive) Then
                Dim wp As CADWorkpieceTypeData = _CADSystem.WorkpieceTypeProperties
                Dim stylusOffset As CoOrdinate = wp.TransformCADToMachine.Shift(probe.StylusVector) * probe.StylusRadius
                Instrumentation.Tracer.MyTrace.InformationMsg(GlobalTypes.Instrumentation.TS_CAD, $"OnUpdatePacket() stylusOffset: {stylusOffset.ToString}")

                Dim probeCoord As CoOrdinate = probePos
                If Not leftButton Then
                    probeCoord -= probeVector * 0.5
                End If

                'no hide and show face needed here, just needs updating
                _CADSystem.MoveProbeBoundingBoxes(probeCoord)
            End If

            'OK so now we check the button press etc 

            If (packet.Buttons And 1) = 1 Then
                ' Everything from here runs only on a left-button packet. CheckIfOkToAddPoints can
                ' stop it before any probe or alignment work.
                If Not CheckIfOkToAddPoints() Then
                    Exit Sub
                End If

                'only go if left button pressed
                If probe Is Nothing OrElse probe.Name = "<No Probe>" Then
                    A3DMsgBox(MyLanguageFile.MsgString(3031, 0), MsgBoxStyle.Information, MyLanguageFile.MsgString(3029, 0))
                    Exit Sub
                End If

                '
                ' Finally if probe is in ALignProbe Mode then see if vector has been clicked and then interact with it.
                '
                If _setProbeAlignment Then
                    If _setSecondaryAlignment Then
                        _HeadAlignment.SecondaryVector = machineVector.Inverse
                        If Not _HeadAlignment.Valid Then _HeadAlignment = Nothing
                    Else
                        _HeadAlignment.PrimaryVector = machineVector
                    End If
                    SyncToProgrammingProbe()
                    SetProbeState(_previousProbeState)
                    If Not _AutoSetProbeAlignment Then
                        SetProbeAlignmentState(False)
                        Exit Sub
                    End If
                End If

                'Create probe event
                Dim probeEventProps As DMESystem.ProbeEventProperties = Nothing
                ' Move-via mode inserts a via and leaves probeEventProps as Nothing, so no probe
                ' event is raised. A curvature magnitude above 0.002, meaning a radius under 500,
                ' gives a TouchCircle. Anything else gives a plain Touch.
                If _moveViaEnabled Then
                    'inserts a move via in the programming list, sets the colour button appropriately (always on here)
                    A3D.DME.AppEvent_InsertMoveVia(machinePos, _HeadAlignment, _CADSystem.CADWorkpiece)
                ElseIf Math.Abs(packet.MaxCurvature) > 0.002 AndAlso Not CADProgramSettings.DebugOptions.DisableSinglePointCircle Then
                    'Corner Detected
                    Dim CircleCAD As Vector = _CADSystem.WorkpieceTypeProperties.TransformCADToMachine.Shift(New Vector(packet.MaxCurvDir(0), packet.MaxCurvDir(1), packet.MaxCurvDir(2)))
                    ' The centre lies along the approach vector at (-1/curvature + stylus radius).
                    ' For example, curvature 0.1 and radius 2 give a factor of -8, which puts the
                    ' centre 8 units against the vector. Curvature -0.1 gives a factor of 12.
                    Dim CircleCentre As CoOrdinate = machinePos + machineVector * (((-1 / packet.MaxCurvature) + probe.StylusRadius))

                    probeEventProps = New DMESystem.ProbeEventProperties(DMESystem.ProbeEventProperties.ProbeEventType.TouchCircle, machinePos, probe.Name, probe.Offset,
                                                        probe.StylusVector, probe.StylusRadius, machineVector, CircleCAD, CircleCentre, _probeEventHandle)
                Else
                    probeEventProps = New DMESystem.ProbeEventProperties(DMESystem.ProbeEventProperties.ProbeEventType.Touch, machinePos, probe.Name, probe.Offset,
                                                        probe.StylusRadius, machineVector, 0, _probeEventHandle)
                End If

                If probeEventProps IsNot Nothing Then
                    '
                    ' UI elements that want to modify probeEvent properties should do
                    ' so here before adding the probeEventProps to the PackSpec to be raised
                    '

                    'include alignment info if appropriate
                    If _HeadAlignment.Valid Then
                        probeEventProps.HeadAB = _HeadAlignment
                    End If

                    Dim probeEvents As New List(Of DMESystem.ProbeEventProperties)(New DMESystem.ProbeEventProperties() {probeEventProps})

                    ' The handle is read into the event before this increment. It wraps from
                    ' Integer.MaxValue back to 1, so it never reaches MaxValue and stays positive.
                    _probeEventHandle += 1
                    If _probeEventHandle = Integer.MaxValue Then _probeEventHandle = 1

                    RaiseDataPointEvent(probeEvents, probe)
                End If
            End If
        Catch ex As System.Exception
            ' Any exception in the packet path is logged and shown as an error message over the
            ' parent form rather than propagated to the viewer.
            Instrumentation.DebugTracer.MyDebugTrace.InformationMsg(GlobalTypes.Instrumentation.TS_CAD, $"DMEInterfaceEvent: OnUpdatePacket: error: {ex.Message}")
            ErrorMessage.Show(ParentForm, ErrorMessage.Options.ShowAsError, MyLanguageFile.MsgString(361, 0), ex.Message)
        Finally
            ' This also runs on each Exit Sub inside the Try, so no early return leaves the guard
            ' set.
            _inUpdatePacketHandler = False
        End Try
    End Sub

#End Region

#Region "----Display Data Point----"

    ''' <summary>
    ''' Markers with a radius of 0.0001 or less are skipped. Opacity is 1 minus ProbeTransparency;
    ''' for example, a transparency of 0.3 gives an alpha of 0.7.
    ''' </summary>
    Private Sub AddFeaturePointMarker(ByVal point As CoOrdinate, ByVal rad As Double, ByVal colour As Color)
        If rad <= 0.0001 Then Exit Sub

        _featurePointMarkers.Add(New SphereVisual(point, rad) With {
            .Material = New TranslucentColorMaterial(colour, CSng(1 - CADProgramSettings.AppSettings.SetUp.DisplayOptions.ProbeTransparency))
        })
    End Sub

#End Region

#Region "----Probe alignment----"

    ''' <summary>
    ''' Entering alignment mode saves the current probe state, forces ShowActive so update packets
    ''' are handled, and sets a fixed stylus tip colour. Leaving restores the saved state and the
    ''' configured probe colour. Call it after _setProbeAlignment has been updated.
    ''' </summary>
    Private Sub SetProbeAlignment()
        If _setProbeAlignment Then
            _previousProbeState = _probeState
            SetProbeState(CADSystem.ProbeStates.ShowActive)
            _CADViewer.SetStylusTipColour(Color.FromArgb(51, 204, 51))
        Else
            SetProbeState(_previousProbeState)
            _CADViewer.SetStylusTipColour(CADProgramSettings.AppSettings.SetUp.DisplayColours.Probe)
        End If
    End Sub

    Private Sub miSetSecondaryAlignment_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miSetSecondaryAlignment.Click
        ' Passes Primary when the item is checked and Secondary otherwise, then reapplies the
        ' current alignment and auto-set flags with _alignmentOption.
        SetProbeAlignmentOption(If(miSetSecondaryAlignment.Checked, CMMProbe.AlignmentOptionEnum.Primary, CMMProbe.AlignmentOptionEnum.Secondary))
        SetProbeAlignmentState(_setProbeAlignment, _alignmentOption, _AutoSetProbeAlignment)
    End Sub

    Private Sub miAutosetAlignFromPoint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miAutosetAlignFromPoint.Click
        ' Auto-set and alignment mode turn on and off together. Passing None lets the secondary
        ' flag follow _alignmentOption, and SetProbeAlignment then applies the probe state and tip
        ' colour.
        SetProbeAlignmentState(Not _AutoSetProbeAlignment, CMMProbe.AlignmentOptionEnum.None, Not _AutoSetProbeAlignment)
        SetProbeAlignment()
    End Sub

    Private Sub miClearProbeAlignment_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miClearProbeAlignment.Click
        ' Marking the alignment invalid makes SyncToProgrammingProbe fall back to the probe's own
        ' stylus vector and stops later probe events from carrying HeadAB.
        _HeadAlignment.Valid = False
        SetProbeAlignmentState(False, CMMProbe.AlignmentOptionEnum.None, False)
        SyncToProgrammingProbe()
    End Sub

    ''' <summary>
    ''' The secondary flag is true for an explicit Secondary and false for Primary. None makes it
    ''' follow _alignmentOption. The toolbar image reflects whether alignment is active and whether
    ''' it is primary or secondary, and the auto-set menu check mirrors the new flag.
    ''' </summary>
    Private Sub SetProbeAlignmentState(ByVal state As Boolean, Optional ByVal SecondaryAlignmentState As CMMProbe.AlignmentOptionEnum = CMMProbe.AlignmentOptionEnum.None, Optional ByVal AutoSetFromClick As Boolean = False)
        _setProbeAlignment = state
        _setSecondaryAlignment = (SecondaryAlignmentState = CMMProbe.AlignmentOptionEnum.Secondary)
        If SecondaryAlignmentState = CMMProbe.AlignmentOptionEnum.None Then
            _setSecondaryAlignment = (_alignmentOption = CMMProbe.AlignmentOptionEnum.Secondary)
        End If
        _AutoSetProbeAlignment = AutoSetFromClick

        If state Then
            If _setSecondaryAlignment Then
                ChangeImage(tbSetProbeAlignment, CustomisableResources.ProbeSecondaryAlignmentActive32x32)
            Else
                ChangeImage(tbSetProbeAlignment, CustomisableResources.ProbeAlignmentActive32x32)
            End If
        Else
            ChangeImage(tbSetProbeAlignment, CustomisableResources.ProbeAlignment32x32)
        End If
        miAutosetAlignFromPoint.Checked = _AutoSetProbeAlignment
    End Sub

    Private Sub SyncToProgrammingProbe()
        Dim probe As CMMProbe = A3D.DME.Controller.ProbeManager.ActiveProbe
        ' Vision probes are skipped. The stylus is drawn along the primary alignment vector when
        ' the alignment is valid, otherwise along the probe's own stylus vector.
        If probe IsNot Nothing AndAlso (probe.ProbeType And CMMProbe.ProbeTypeEnum.Vision) = 0 Then
            Dim diameter As Double = probe.StylusDiameter
            Dim vec As Vector = If(_HeadAlignment.Valid, _HeadAlignment.PrimaryVector, probe.StylusVector)
            _CADSystem?.SetStylusProperties(diameter, vec, Nothing)
            _CADViewer.SetStylusTipColour(CADProgramSettings.AppSettings.SetUp.DisplayColours.Probe)
        End If
    End Sub

    ''' <summary>
    ''' Maps each probe event to a data point: Touch or TouchCircle, with aligned variants when
    ''' HeadAB is valid. Events of other types add no data point. For a vision probe only the first
    ''' event's point scales are used, to capture a camera image. Otherwise the events and data
    ''' points are sent together to AppEvent_ProbeEvent.
    ''' </summary>
    Private Sub RaiseDataPointEvent(ByVal probeEvents As List(Of DMESystem.ProbeEventProperties), ByVal probe As CMMProbe)
        Dim dataPoints As New List(Of DataPoint)

        For Each evt As DMESystem.ProbeEventProperties In probeEvents
            Select Case evt.ProbeEvent
                Case DMESystem.ProbeEventProperties.ProbeEventType.Touch
                    If evt.HeadAB.Valid Then
                        Dim alignedTouch As New DataPointAlignedTouchCAD(evt.ProbePointScales, evt.ApproachVector, New DataPointProbeCommonData(probe), evt.HeadAB, evt.StylusVector)
                        dataPoints.Add(alignedTouch)
                    Else
                        Dim touch As New DataPointTouchCAD(evt.ProbePointScales, evt.ApproachVector, New DataPointProbeCommonData(probe))
                        dataPoints.Add(touch)
                    End If
                Case DMESystem.ProbeEventProperties.ProbeEventType.TouchCircle
                    If evt.HeadAB.Valid Then
                        Dim alignedCircle As New DataPointAlignedProbeCircle(evt.ProbePointScales, evt.ApproachVector, evt.CircleCentre, evt.CirclePlaneNormal, New DataPointProbeCommonData(probe), evt.HeadAB, evt.StylusVector)
                        dataPoints.Add(alignedCircle)
                    Else
                        Dim circle As New DataPointProbeCircle(evt.ProbePointScales, evt.ApproachVector, evt.CircleCentre, evt.CirclePlaneNormal, New DataPointProbeCommonData(probe))
                        dataPoints.Add(circle)
                    End If
            End Select
        Next

        If (probe.ProbeType And CMMProbe.ProbeTypeEnum.Vision) <> 0 Then
            If probeEvents.Count > 0 Then
                CaptureCameraImageAndSendToVisionSystem(probeEvents(0).ProbePointScales)
            End If
        Else
            A3D.DME.AppEvent_ProbeEvent(_CADSystem.CADWorkpiece, probeEvents, dataPoints)
        End If
    End Sub

#End Region

#Region "----Point markers and probe paths----"

    ''' <summary>
    ''' Redraws point markers for the displayed feature when CAD programming is licensed and markers
    ''' are on. It uses the measured points if the feature's actual is valid on the current
    ''' workpiece, otherwise the teach points, and then adds a marker for each taught move-via.
    ''' </summary>
    Private Sub ShowDataPoints()
        Instrumentation.DebugTracer.MyDebugTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)
        Dim feat As Feature
        Dim wp As Workpiece
        Dim useActual As Boolean
        Dim dataPoints As List(Of DataPoint)

        If A3D.GlobalState.CADProgrammingLicenced Then
            ClearMarkup(True, False)
            If _displayedFeatureData?.Feature IsNot Nothing AndAlso _showPointMarkers Then
                feat = _displayedFeatureData?.Feature
                wp = A3D.CurrentWP
                useActual = False

                If feat?.Actual(A3D.CurrentWP)?.Valid Then
                    dataPoints = feat.DataPointsActual(wp)
                    useActual = True
                Else
                    dataPoints = feat.TeachPoints
                End If

                For Each dp As DataPoint In dataPoints
                    ' Each data point must implement HasCoordinate, or DirectCast throws here.
                    Dim pos As CoOrdinate = DirectCast(dp, HasCoordinate).Coordinate
                    If useActual Then
                        pos = wp.TransformMTC(feat).Shift(DirectCast(dp, HasCoordinate).Coordinate)
                    End If
                    ' Actual points are first shifted into machine space by the current workpiece.
                    ' Both kinds then go through the CAD workpiece UnShift and the CAD-to-machine
                    ' UnShift, undoing the transforms applied in OnUpdatePacket.
                    pos = _CADSystem.CADWorkpiece.TransformMTC(feat).UnShift(pos)
                    pos = _CADSystem.WorkpieceTypeProperties.TransformCADToMachine.UnShift(pos)
                    AddFeaturePointMarker(pos, dp.StylusRadius, Color.Red)
                Next

                For Each via As MoveViaStep In feat.ProgramDetails.TaughtMoveViaList
                    Dim viaPos As CoOrdinate = via.ViaCoord
                    viaPos = _CADSystem.CADWorkpiece.TransformMTC(feat).UnShift(viaPos)
                    viaPos = _CADSystem.WorkpieceTypeProperties.TransformCADToMachine.UnShift(viaPos)
                    ' Vias get a radius of 1 unless a named probe is found, in which case that
                    ' probe's stylus radius is used.
                    Dim rad As Double = 1
                    Dim colour As Color
                    If Not String.IsNullOrWhiteSpace(via.ProbeName) Then
                        Dim viaProbe As CMMProbe = A3D.DME.Controller.ProbeManager.GetProbe(via.ProbeName)
                        If viaProbe IsNot Nothing Then
                            rad = viaProbe.StylusRadius
                        End If
                    End If
                    colour = Feature.MoveColour(ProgramStep.StepPurpose.MoveVia)
                    AddFeaturePointMarker(viaPos, rad, colour)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the existing path markers, then redraws a path for each feature when the global
    ''' option is on or the feature has ShowMoves set. A Nothing workpiece type just leaves the
    ''' markers cleared.
    ''' </summary>
    Private Sub ShowProbePaths(ByVal wpt As WorkpieceType)
        Instrumentation.DebugTracer.MyDebugTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)
        _probePathMarkers.Clear()
        If wpt IsNot Nothing Then
            For Each feat As Feature In wpt.Features
                If CADProgramSettings.AppSettings.SetUp.DisplayOptions.ShowMovesForAllFeatures OrElse feat.HasDisplayState(Feature.DisplayStates.ShowMoves) Then
                    ShowProbePath(feat)
                End If
            Next
        End If
    End Sub

#End Region

End Class
