' Provides the toolbar and menu handlers of the dockable CAD control, plus the routine that turns
' a feature's programmed probe moves into 3D markers (arrowed lines, arcs and spheres) added to
' _probePathMarkers. Most handlers follow one pattern: flip a flag or check state, keep the
' toolbar button's Checked state or image in step, then call the CAD viewer, raise an event to the
' host, or open a tool window that is reused while it is still visible. Positions taken from
' features are brought into display space by two UnShift calls, first the feature's workpiece MTC
' transform and then the workpiece type's CAD-to-machine transform. Shared state includes
' _CADViewer, _CADSystem, the marker collections and toggle fields such as _showPointMarkers,
' _moveProbeWithMouse and _CADOutputSelected.
Imports A3D = Velvovex.A3DCore
Imports Velvovex.Interface.Toolstrip
Imports Velvovex.DME
Imports Velvovex.GlobalTypes
Imports Velvovex.A3DUtilities
Imports Velvovex.Instrumentation
Imports Velvovex.CADSystem
Imports CADTypes
Imports Velvovex3D

Partial Friend Class ucCAD
    Inherits Velvovex.A3DCommonUI.ucDockableControl

#Region "Probe Path"

    ''' <summary>
    ''' Builds the probe path in two passes over the feature's program steps: lines and arcs first,
    ''' then end-point spheres, so every sphere is added after all path segments. Predicted contact
    ''' spheres come first, when the preference is on.
    ''' </summary>
    Private Sub ShowProbePath(ByVal theFeature As A3D.Feature)

        MyDebugTrace.LogCallInfo(TS_CAD, TraceEventType.Information)

        ' Nothing is drawn without the CAD programming licence or a feature.
        If Not GlobalVariables.A3D.GlobalState.CADProgrammingLicenced Then Exit Sub
        If theFeature Is Nothing Then Exit Sub

        ' Each predicted contact becomes a sphere of the stylus radius in the probe display
        ' colour; opacity is 1 minus the configured probe transparency.
        If GlobalVariables.A3D.AppSettings.Preferences.ShowContactPoints Then
            For Each dp As DataPointExpected In theFeature.GetPredictedContactsFromMoves
                Dim point = dp.Coordinate
                ' Might be better to calculate the point on the face and the best fit surface and use distance between them.

                point = _CADSystem.CADWorkpiece.TransformMTC(theFeature).UnShift(point)
                ' The order of the two UnShift calls matters: the feature's MTC transform comes
                ' first, then the CAD-to-machine transform, the same order used for every
                ' converted point below.
                point = _CADSystem.WorkpieceTypeProperties.TransformCADToMachine.UnShift(point)

                Dim colMat = New TranslucentColorMaterial(CADProgramSettings.AppSettings.SetUp.DisplayColours.Probe, CSng(1.0 - CADProgramSettings.AppSettings.SetUp.DisplayOptions.ProbeTransparency))

                Dim spv As SphereVisual = New SphereVisual(point, dp.StylusRadius)
                spv.Material = colMat

                _probePathMarkers.Add(spv)
            Next
        End If ' ShowContactPoints 

        ' oldPoint is where the previous non-measure, non-position step started and retractPoint1
        ' is where it ended; both persist across steps and across both passes.
        Dim oldPoint As CoOrdinate = New CoOrdinate(True), retractPoint1 As CoOrdinate = New CoOrdinate(True)
        Dim r As Double
        ' w_trans is never assigned here, so it stays 0 and every path marker below gets opacity
        ' 1.0.
        Dim w_trans As Double
        ' Pass 0 (loop_Renamed = 0) draws the segments, pass 1 draws the spheres; the step logic
        ' is shared and only the drawing is gated on the pass number.
        Dim loop_Renamed As Integer
        'Get step details for the selected Feature Number
        For loop_Renamed = 0 To 1
            For i As Integer = 0 To theFeature.ProgramDetails.Steps.Count - 1 '2008-12-01 FIX: added -1 because theFeature unhandled out-of-range exception 
                'Create an array of all the pts for the Feature
                Dim colour As Color
                Dim stp As A3D.ProgramStep = theFeature.ProgramDetails.Steps(i)
                If stp.DMEMoveDetails IsNot Nothing Then
                    ' The step's start point comes from the step list via the helper rather than
                    ' from stp, and is converted only when the move uses the arbitrary coordinate
                    ' system.
                    Dim moveFrom As CoOrdinate = A3D.CNCMovePath.GetCoordinateFromMove(theFeature.ProgramDetails.Steps, i, False)
                    If stp.DMEMoveDetails?.CoordinateSystem = DMEMoveParameters.CSys.Arbitrary Then
                        moveFrom = _CADSystem.CADWorkpiece.TransformMTC(theFeature).UnShift(moveFrom)
                        moveFrom = _CADSystem.WorkpieceTypeProperties.TransformCADToMachine.UnShift(moveFrom)
                    End If
                    Dim moveTo As CoOrdinate = theFeature.ProgramDetails.Steps(i).MoveTo
                    If stp.DMEMoveDetails?.CoordinateSystem = DMEMoveParameters.CSys.Arbitrary Then
                        moveTo = _CADSystem.CADWorkpiece.TransformMTC(theFeature).UnShift(moveTo)
                        moveTo = _CADSystem.WorkpieceTypeProperties.TransformCADToMachine.UnShift(moveTo)
                    End If
                    ' r holds the stylus diameter of the step's probe; if the probe manager does
                    ' not know the name, r falls back to 1.0, so the sphere drawn in pass 1 has
                    ' radius 0.5.
                    If GlobalVariables.A3D.DME.Controller.ProbeManager.GetProbe(stp.DMEMoveDetails.ProbeState.ProbeName) IsNot Nothing Then
                        r = GlobalVariables.A3D.DME.Controller.ProbeManager.GetProbe(stp.DMEMoveDetails.ProbeState.ProbeName).StylusDiameter
                    Else
                        r = 1.0
                    End If

                    colour = A3D.Feature.MoveColour(stp.Purpose)
                    ' Measure steps draw one arrow from this step's start to the coordinate the
                    ' helper returns for step i + 1, converted the same way when arbitrary. They
                    ' never update oldPoint or retractPoint1.
                    If stp.Purpose = A3D.ProgramStep.StepPurpose.Measure Then
                        If loop_Renamed = 0 Then
                            Dim p1 = moveFrom
                            moveFrom = A3D.CNCMovePath.GetCoordinateFromMove(theFeature.ProgramDetails.Steps, i + 1, False)
                            If stp.DMEMoveDetails.CoordinateSystem = DMEMoveParameters.CSys.Arbitrary Then
                                moveFrom = _CADSystem.CADWorkpiece.TransformMTC(theFeature).UnShift(moveFrom)
                                moveFrom = _CADSystem.WorkpieceTypeProperties.TransformCADToMachine.UnShift(moveFrom)
                            End If
                            ' The CoOrdinate copies keep the line's end points separate from the
                            ' variables that are reassigned on later steps.
                            _probePathMarkers.Add(New LineVisual3D(New CoOrdinate(p1), New CoOrdinate(moveFrom), 3, New ArrowStyle(ArrowLocationEnum.End)) With {
                                 .Material = New TranslucentColorMaterial(colour, CSng(1.0 - w_trans))})
                        End If
                    ElseIf stp.Purpose = A3D.ProgramStep.StepPurpose.Position Then
                        If loop_Renamed = 0 Then
                            ' Position steps draw an arrow from the last stored retract point to
                            ' this step's start, then invalidate that retract point until another
                            ' move sets it.
                            _probePathMarkers.Add(New LineVisual3D(New CoOrdinate(retractPoint1), New CoOrdinate(moveFrom), 3, New ArrowStyle(ArrowLocationEnum.End)) With {
                                 .Material = New TranslucentColorMaterial(colour, CSng(1.0 - w_trans))})
                        End If
                        retractPoint1.InValidate()
                    Else
                        If loop_Renamed = 0 Then
                            If stp.DMEMoveDetails.MotionType = DMEMoveParameters.MotionTypes.ArcMove Then
                                Dim c As Line
                                ' The arc axis runs along the plunge/rise direction through the
                                ' circular move centre; its origin is moved to the point on the
                                ' axis nearest oldPoint, so the arc starts level with the previous
                                ' point.
                                c = New Line(GeometryUtils.PointOnLineClosestToPoint(stp.CircularMoveCenter, stp.PlungeRiseDirection, oldPoint), stp.PlungeRiseDirection)
                                Dim v1 As Vector, v2 As Vector

                                ' v1 and v2 are the radial vectors from the axis to the start and
                                ' end of the arc.
                                v1 = New Vector(GeometryUtils.PointOnLineClosestToPoint(c.p, c.v, oldPoint), oldPoint)
                                v2 = New Vector(GeometryUtils.PointOnLineClosestToPoint(c.p, c.v, stp.MoveTo), stp.MoveTo)
                                ' a1 is the signed arc angle including NumTurns, used only for its
                                ' sign and for the straight-line case. dist1 is the axial travel,
                                ' the difference of the two points' projections on the axis
                                ' direction.
                                Dim a1 = GeometryUtils.CalArcMoveAngle(c.p, oldPoint, stp.MoveTo, c.v, stp.DMEMoveDetails.ArcParameters.NumTurns)
                                Dim dist1 = (c.v * stp.MoveTo - c.v * oldPoint)
                                Dim angle2 As Double
                                ' angle2 is the sweep from v1 to v2 about the axis and sets how
                                ' far the drawn polyline turns.
                                angle2 = GeometryUtils.SweepAngle(v1, v2, c.v)
                                Dim ptOld = oldPoint, ptTo As CoOrdinate = stp.MoveTo
                                ' The geometry above is worked out in program coordinates; only
                                ' the points, axis and v1 used for drawing are converted
                                ' afterwards.
                                If stp.DMEMoveDetails.CoordinateSystem = DMEMoveParameters.CSys.Arbitrary Then
                                    ptOld = _CADSystem.CADWorkpiece.TransformMTC(theFeature).UnShift(ptOld)
                                    ptOld = _CADSystem.WorkpieceTypeProperties.TransformCADToMachine.UnShift(ptOld)
                                    ptTo = _CADSystem.CADWorkpiece.TransformMTC(theFeature).UnShift(ptTo)
                                    ptTo = _CADSystem.WorkpieceTypeProperties.TransformCADToMachine.UnShift(ptTo)
                                    c = _CADSystem.CADWorkpiece.TransformMTC(theFeature).UnShift(c)
                                    c = _CADSystem.WorkpieceTypeProperties.TransformCADToMachine.UnShift(c)
                                    v1 = _CADSystem.CADWorkpiece.TransformMTC(theFeature).UnShift(v1)
                                    v1 = _CADSystem.WorkpieceTypeProperties.TransformCADToMachine.UnShift(v1)
                                End If
                                ' A near-zero arc angle is drawn as a two-point polyline from the
                                ' converted start to the converted end.
                                If MathsUtils.IsEffectivelyZero(a1) Then
                                    Dim points As List(Of CoOrdinate) = New List(Of CoOrdinate)
                                    points.Add(ptOld)
                                    points.Add(ptTo)
                                    _probePathMarkers.Add(New PolyLineVisual3D(points, 3, New ArrowStyle(ArrowLocationEnum.Middle, 0.4, 2.0)) With {
                                         .Material = New TranslucentColorMaterial(colour, CSng(1.0 - w_trans))})
                                Else
                                    ' A negative angle flips the axis and the axial travel, so the
                                    ' rotation below always runs in the positive sense about the
                                    ' axis.
                                    If a1 < 0 Then
                                        c.v = c.v.Inverse
                                        dist1 = -dist1
                                    End If

                                    ' The plane is normal to the axis through its origin; zStep
                                    ' moves along this normal to give the helical climb.
                                    Dim pl As Plane = New Plane(c.v, c.p)

                                    Dim p1 = GeometryUtils.PointOnPlane(pl, ptOld)
                                    Dim p2 = GeometryUtils.PointOnPlane(pl, ptTo)
                                    Dim d1 = GeometryUtils.PointToPlaneDistance(pl, ptOld)
                                    Dim d2 = GeometryUtils.PointToPlaneDistance(pl, ptTo)
                                    Dim dist As Double
                                    dist = (p1 - c.p).Length
                                    Dim dist2 As Double
                                    dist2 = (p2 - c.p).Length

                                    ' The starting radius h is the in-plane distance from the axis
                                    ' origin to the projected start point.
                                    Dim h As Double = dist
                                    Dim hDiff = Math.Abs(dist - dist2)
                                    ' A zero sweep means the arc closes on itself, so a full turn
                                    ' of 2π is drawn.
                                    If MathsUtils.IsEffectivelyZero(angle2) Then angle2 = 2 * Math.PI
                                    Dim step_Renamed = A3D.CNCMovePath.rotationDegrees
                                    Dim zStep As Double
                                    ' The step count rounds the sweep up to whole increments and
                                    ' is capped at 10000; the increment is then recomputed so the
                                    ' steps split the sweep evenly. Example: angle2 = 3.0 and
                                    ' rotationDegrees = 0.5 give CInt(6) + 1 = 7 steps of about
                                    ' 0.4286, and dist1 = 7 gives zStep = 1 per step.
                                    Dim nbrSteps = CInt(angle2 / step_Renamed) + 1
                                    If nbrSteps > 10000 Then nbrSteps = 10000
                                    step_Renamed = angle2 / nbrSteps
                                    zStep = dist1 / nbrSteps
                                    Dim points1 As List(Of CoOrdinate) = New List(Of CoOrdinate)
                                    points1.Add(oldPoint)
                                    Dim p As CoOrdinate
                                    ' The polyline starts at oldPoint; the rotated points start
                                    ' from the axis origin offset along v1 scaled by h.
                                    p = c.p + v1 * h
                                    For a As Integer = 0 To nbrSteps - 1
                                        ' Each step rotates the previous point about the axis and,
                                        ' when there is axial travel, raises it by zStep along the
                                        ' plane normal.
                                        p = GeometryUtils.RotatePointAboutLine(p, c, step_Renamed)
                                        If dist1 <> 0 Then
                                            p += pl.Normal * zStep
                                        End If
                                        points1.Add(p)
                                    Next
                                    _probePathMarkers.Add(New PolyLineVisual3D(points1, 3, New ArrowStyle(ArrowLocationEnum.Middle, 0.4, 2.0)) With {
                                         .Material = New TranslucentColorMaterial(colour, CSng(1.0 - w_trans))})
                                End If
                            Else
                                ' A straight move is drawn only once a previous point exists, so
                                ' the first such step of a feature gives no line.
                                If oldPoint.Valid Then
                                    _probePathMarkers.Add(New LineVisual3D(oldPoint, moveTo, 3, New ArrowStyle(ArrowLocationEnum.End)) With {
                                          .Material = New TranslucentColorMaterial(colour, CSng(1.0 - w_trans))})
                                End If
                            End If
                            'Create a line from the previous edge center point to the current
                        End If
                        ' In pass 1 each non-measure, non-position step gets a sphere at its end
                        ' point with radius r / 2.
                        If loop_Renamed = 1 Then
                            _probePathMarkers.Add(New SphereVisual(moveTo, r / 2.0) With {
                                 .Material = New TranslucentColorMaterial(colour, CSng(1.0 - w_trans))})
                        End If
                        ' Moves that retract to their start leave oldPoint and retractPoint1
                        ' unchanged, so the next segment continues from the last non-retracting
                        ' move.
                        If Not stp.DMEMoveDetails.MoveRetractsToStart Then
                            oldPoint = moveFrom
                            retractPoint1 = stp.MoveTo
                        End If
                    End If
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Adds a sphere to the probe path markers.
    ''' </summary>
    ''' <param name="radius"></param>
    ''' <param name="centre"></param>
    ''' <param name="colour"></param>
    ''' <param name="transparency">0.0 = solid, 1.0 = invisible</param>
    Friend Sub AddMProbePathSphere(radius As Double, centre As CoOrdinate, colour As System.Drawing.Color, transparency As Double)
        ' Opacity is 1 minus transparency: 0.0 gives a solid sphere and 1.0 a fully transparent
        ' one.
        _probePathMarkers.Add(New SphereVisual(centre, radius) With {
                                .Material = New TranslucentColorMaterial(colour, CSng(1.0 - transparency))})
    End Sub
#End Region

#Region "Probe Events"

    ''' <summary>
    ''' Keeps the flag, the button's check state and its image in step, then asks for a data point
    ''' refresh of the displayed feature.
    ''' </summary>
    Private Sub SetShowPointMarkers(state As Boolean)
        _showPointMarkers = state
        tbShowPointMarkers.Checked = _showPointMarkers

        Dim img As Image = If(_showPointMarkers, CustomisableResources.CADWithPoints48x48, CustomisableResources.CAD1)
        ChangeImage(tbShowPointMarkers, img)

        ' The 100 delay and the DataPoints update type go to the shared update timer; the
        ' null-conditional passes Nothing when no feature data is displayed.
        SetUpdateTimer(UpdateTypes.DataPoints, 100, _displayedFeatureData?.Feature)
    End Sub

    Private Sub SetMoveProbeWithMouse(state As Boolean)
        _moveProbeWithMouse = state

        ' Turning mouse control off parks the probe just outside the model's bounding volume.
        If Not _moveProbeWithMouse Then
            Dim xmin As Double, ymin As Double, xmax As Double, ymax As Double, zmin As Double, zmax As Double
            _CADViewer.GetModelVolume(xmin, ymin, zmin, xmax, ymax, zmax)
            ' A bound of magnitude Single.MaxValue or more is treated as no usable volume; mouse
            ' control is then switched back on instead of parking the probe.
            If Not (Math.Abs(xmin) >= Single.MaxValue OrElse
               Math.Abs(ymin) >= Single.MaxValue OrElse
               Math.Abs(zmin) >= Single.MaxValue OrElse
               Math.Abs(xmax) >= Single.MaxValue OrElse
               Math.Abs(ymax) >= Single.MaxValue OrElse
               Math.Abs(zmax) >= Single.MaxValue) Then
                ' The probe is parked 10 units outside the corner at minimum X, maximum Y and
                ' maximum Z, for example (-10, 60, 30) for a volume spanning X 0..100, Y 0..50, Z
                ' 0..20.
                Dim probeDiameter As Integer = 10
                _CADViewer.EnableDMEInterface(DMEInterfaceState.Keyboard, True)
                ' The keyboard interface is enabled for the programmatic move, then the mouse
                ' interface is enabled again.
                _CADViewer.MoveProbe(New Coordinate3D(xmin - probeDiameter, ymax + probeDiameter, zmax + probeDiameter))
                _CADViewer.EnableDMEInterface(DMEInterfaceState.Mouse, True)
            Else
                _moveProbeWithMouse = True
            End If
        End If
        tbMoveProbeWithMouse.Checked = _moveProbeWithMouse
        _CADViewer.MoveProbeWithMouse(_moveProbeWithMouse)

    End Sub

    Private Sub tbShowPointMarkers_Click(sender As System.Object, e As System.EventArgs) Handles tbShowPointMarkers.Click
        SetShowPointMarkers(Not _showPointMarkers)
    End Sub

    ''' <summary>
    ''' TryCast passes Nothing when the sender is not a ToolStripMenuItem; the same pattern serves
    ''' each CheckStateChanged handler in this file.
    ''' </summary>
    Private Sub tbShowPointMarkers_CheckStateChanged(sender As Object, e As EventArgs) Handles tbShowPointMarkers.CheckStateChanged
        UpdateShortcutCheckState(TryCast(sender, ToolStripMenuItem))
    End Sub

    Private Sub tbMoveProbeWithMouse_Click(sender As System.Object, e As System.EventArgs) Handles tbMoveProbeWithMouse.Click
        SetMoveProbeWithMouse(Not _moveProbeWithMouse)
    End Sub

    Private Sub tbMoveProbeWithMouse_CheckStateChanged(sender As Object, e As EventArgs) Handles tbMoveProbeWithMouse.CheckStateChanged
        UpdateShortcutCheckState(TryCast(sender, ToolStripMenuItem))
    End Sub

    Private Sub SetProbeOnSafeVolumeMin()
        If Not Visible Then Exit Sub
        If _offlineScales Is Nothing Then Exit Sub

        ' The corners are read in swapped roles, so the code takes the smaller X and Y and the
        ' larger Z of the two; corners (10, 20, 5) and (-5, 40, 30) give (-5, 20, 30) whichever
        ' order they come in.
        Dim maxSafe = _CADSystem.CADWorkpiece.Type.SafeVolumeComponent.Volume.Min
        Dim minSafe = _CADSystem.CADWorkpiece.Type.SafeVolumeComponent.Volume.Max

        If Not (maxSafe.Valid AndAlso minSafe.Valid) Then Exit Sub

        Dim x = Math.Min(maxSafe.X, minSafe.X)
        Dim y = Math.Min(maxSafe.Y, minSafe.Y)
        Dim z = Math.Max(maxSafe.Z, minSafe.Z)

        Dim cad = New CoOrdinate(x, y, z)
        ' The CAD position is converted to machine coordinates with the current workpiece's MTC
        ' transform before the offline stylus tip is moved.
        Dim machine = GlobalVariables.A3D.CurrentWP.TransformCurrentMTC.UnShift(cad)

        _offlineScales.SetStylusTipPosition(machine)
    End Sub

#End Region

#Region "CADOutput Events"

    ''' <summary>
    ''' Recolours the previous feature as not new and the new feature with its new flag, only while
    ''' the control is visible and CAD output exists.
    ''' </summary>
    Private Sub CADOutput_ChangeDisplayedFeature(currentFeature As A3D.Feature, newFeature As A3D.Feature, featureIsnew As Boolean)

        If Visible AndAlso _CADOutput IsNot Nothing Then
            _CADOutput.UpdateColour(currentFeature, False)
            _CADOutput.UpdateColour(newFeature, featureIsnew)
        End If
        ' The new-feature flag is stored even when no recolouring happened.
        _newFeature = featureIsnew

    End Sub

#End Region

#Region "Show Face Details"

    Private Sub EnableShowFaceDetails(state As Boolean)

        If _CADViewer Is Nothing Then
            Exit Sub
        End If

        tbShowFaceDetails.Checked = state

        ' Shape selection is switched off while the info text and point selection are reset, then
        ' set to match the requested state.
        _CADViewer.EnableShapeSelect(False)
        tlInfo.Text = ""
        _CADViewer.EnablePointSelect(state)
        ' Turning details off unlocks the info label; turning them on also calls DisableShapeHide.
        If state = False Then
            _infoLabelLocked = False
        Else
            DisableShapeHide()
        End If

        _CADViewer.EnableShapeSelect(state)
    End Sub

    Private Sub EnableShowExpectedContactPoints(state As Boolean)

        If _CADViewer Is Nothing Then
            Exit Sub
        End If

        tbShowExpectedContactPoints.Checked = state

        ' Turning the display off only clears the existing spheres; the collection is kept for
        ' reuse.
        If Not state Then
            _expectedContactPoints?.Clear()
            Exit Sub
        End If

        ' The collection is created lazily on the scene markup and cleared each time, so repeated
        ' calls do not stack spheres.
        If _expectedContactPoints Is Nothing Then _expectedContactPoints = New VisualCollection(_CADSystem.Scene.Markup)
        _expectedContactPoints.Clear()

        ' Only the master workpiece's measured data is checked; without one nothing is drawn.
        Dim wkpce = GlobalVariables.A3D.Insp.Workpieces.FirstOrDefault(Function(x) x.Owner = A3D.Workpiece.WPOwner.Master)
        If wkpce Is Nothing Then Exit Sub

        ' Model 1 from the geometry engine is the model searched for faces near each expected
        ' contact.
        Dim model = VelvovexCAD.GeometryEngine_GetModel(1)

        For Each feature In GlobalVariables.A3D.CurrentWP.Type.Features

            Dim expectedContacts = feature.GetPredictedContactsFromMoves
            Dim featd = wkpce.DataForFeature(feature)

            For Each ec In expectedContacts
                Dim expectColour = Drawing.Color.Green
                Dim actualOK = Drawing.Color.Red
                Dim actualNone = Drawing.Color.Blue

                Dim ptCadCoord As CoOrdinate = _CADSystem.ComponentToCAD(ec.Coordinate)
                Dim approachVectorCadCoord As Vector = _CADSystem.ComponentToCAD(ec.ApproachVector)

                Dim q As New VelvovexCAD.ClosestPointQuery
                ' get all faces that are at around the stylus radius away.
                q.testPoint = ptCadCoord
                q.approachVector = New Vector(approachVectorCadCoord)
                ' Faces are searched slightly beyond the stylus radius, for example 1.51 for a 1.5
                ' radius, so a face at exactly the radius is still found.
                q.searchRadius = ec.StylusRadius + 0.01
                q.whatToFind = VelvovexCAD.EntityType.Face

                Dim res = VelvovexCAD.Model_FindClosestPoint(model, q)
                ' Colours: red by default, blue when the feature has no data points at all, and
                ' green when the nearest face lies within 0.001 of the stylus radius. For a 1.5
                ' radius, a distance of 1.5004 is green and 1.502 stays red.
                Dim mat As IMaterial = New SolidColorMaterial(actualOK)
                If featd.DataPoints.Count = 0 Then
                    mat = New SolidColorMaterial(actualNone)
                ElseIf res = VelvovexCAD.EntityType.Face Then
                    Dim dist = q.closestPoint.Distance(ptCadCoord)
                    If dist > ec.StylusRadius - 0.001 AndAlso dist < ec.StylusRadius + 0.001 Then
                        mat = New SolidColorMaterial(expectColour)
                    End If
                End If
                _expectedContactPoints.Add(New SphereVisual(ptCadCoord, ec.StylusRadius) With {
                                            .Material = mat})

            Next

        Next


    End Sub

#End Region

#Region "View CAD Output"

    Private Sub miOverlayCADOutput_Click(sender As System.Object, e As System.EventArgs) Handles miOverlayCADOutput.Click
        ' The menu item toggles its own check state, then mode and controls are recomputed from
        ' it.
        miOverlayCADOutput.Checked = Not miOverlayCADOutput.Checked
        SetModeAndEnableControls()
    End Sub

    Private Sub tbCADOutput_Click(sender As System.Object, e As System.EventArgs) Handles tbCADOutput.Click

        If _CADViewer Is Nothing Then Exit Sub

        ' Each view keeps its own saved camera: the current camera is stored before the other
        ' view's camera is restored, and a camera is restored only if one was stored before.
        If Not _CADOutputSelected Then
            'Store current view
            _CADViewer.GetCameraView(_CADFileView)

            If _CADOutputView.Valid Then _CADViewer.SetCameraView(_CADOutputView)

            _CADOutputSelected = True
            tbCADOutput.Image = CustomisableResources.CadImport48x48
            ControlText.Tooltip(tbCADOutput, MsgNum.msg4763)
            tsCADMeasureControls.Visible = False
        Else
            _CADViewer.GetCameraView(_CADOutputView)

            If _CADFileView.Valid Then _CADViewer.SetCameraView(_CADFileView)

            _CADOutputSelected = False
            tbCADOutput.Image = CustomisableResources.CADOutput48x48
            ControlText.Tooltip(tbCADOutput, MsgNum.msg4762)
            ' Leaving CAD output shows the measure controls again only if their toolbar button is
            ' checked.
            tsCADMeasureControls.Visible = tbMeasureControls.Checked
        End If

        SetModeAndEnableControls()

    End Sub

#End Region

#Region "Open/Close CAD Files"


    Private Sub tbCloseFile_Click(sender As System.Object, e As System.EventArgs) Handles tbCloseFile.Click

        'Check for CADData need to be saved
        Dim cancelClose As Boolean = False


        'NB Do not use If CheckIfOKToChangeCADFileEvent IsNot Nothing Then because of Go Monster bug.
        RaiseEvent CheckIfOKToChangeCADFile(cancelClose)

        ' cancelClose starts False; if it comes back True after the check event, the file stays
        ' open and CloseCADFile is not raised.
        If cancelClose Then Exit Sub

        RaiseEvent CloseCADFile(MyBase.ParentForm)

    End Sub

#End Region

#Region "Probe Manager"

    Private Sub tbProbeManager_Click(sender As System.Object, e As System.EventArgs) Handles tbProbeManager.Click
        ShowProbeManager()

    End Sub
    Public Sub ShowProbeManager()
        ' The probes-changed flag is reset each time the manager is shown, whether the form is new
        ' or reused.
        _probesChanged = False
        ' A new form is made only when none exists or the old one is disposed or disposing;
        ' otherwise the existing window is reused.
        If _fmCADProbeManager Is Nothing OrElse _fmCADProbeManager.IsDisposed OrElse _fmCADProbeManager.Disposing Then
            _fmCADProbeManager = New fmCADProbeManager(_offlineProbeManager)
            If Not CADProgramSettings.UserPreferences.CADProbeManagerLocation.IsEmpty Then
                _fmCADProbeManager.Location = CADProgramSettings.UserPreferences.CADProbeManagerLocation
            Else
                ' With no saved location, the form goes 8 pixels in from the parent form's
                ' top-right corner; a saved size is applied whenever there is one.
                _fmCADProbeManager.Location = New Point(ParentForm.Left + ParentForm.Width - (_fmCADProbeManager.Width + 8), ParentForm.Top + 8)
            End If
            If Not CADProgramSettings.UserPreferences.CADProbeManagerSize.IsEmpty Then
                _fmCADProbeManager.Size = CADProgramSettings.UserPreferences.CADProbeManagerSize
            End If
        End If
        ' Every call re-fits the form to the monitor before it is shown or brought to the front.
        _fmCADProbeManager.CheckAndAdjustSizeAndLocationForMonitor(Me.ParentForm)
        _fmCADProbeManager.ShowOrActivate(ParentForm, False)
    End Sub

#End Region

#Region "Measure Control"

    Private Sub MeasureControl_click(sender As System.Object, e As System.EventArgs) Handles tbCircle.Click, tbLine.Click, tbPoint.Click, tbPlane.Click, tbSphere.Click, tbCylinder.Click, tbCone.Click, tbCurve.Click, tbSurface.Click, tbSetRef.Click, tbAcceptFeature.Click, tbRetakePoint.Click, tbDeleteFeature.Click

        ' Each measure button carries its application command in Tag; CType raises an exception if
        ' the sender is not a ToolStripButton.
        Dim tBtn As ToolStripButton = CType(sender, ToolStripButton)

        SendAppCommand(CStr(tBtn.Tag), "")

    End Sub

#End Region
#Region "PointsFit Events"

    ''' <summary>
    ''' This also handles the fit values panel's Paint event, so that panel's tooltip is shown again
    ''' on every repaint.
    ''' </summary>
    Private Sub PointsFit_Click(sender As Object, e As System.EventArgs) Handles llRMSErrorHdr.Click, llProfileHdr.Click, llRMSError.Click, llProfile.Click, pnFitValues.Paint

        Dim fC As Control = CType(sender, Control)
        ToolTip1.Show(ToolTip1.GetToolTip(fC), fC)

    End Sub


#End Region

#Region "Mouse Mode"

    ''' <summary>
    ''' The button's Checked state at click time chooses the mode; unchecked sets MouseMode.None.
    ''' The pan and zoom buttons follow the same rule.
    ''' </summary>
    Private Sub tbRotateMode_Click(sender As System.Object, e As System.EventArgs) Handles tbRotateMode.Click
        SetMouseMode(If(tbRotateMode.Checked, MouseMode.Rotate, MouseMode.None))
    End Sub

    Private Sub tbPanMode_Click(sender As System.Object, e As System.EventArgs) Handles tbPanMode.Click
        SetMouseMode(If(tbPanMode.Checked, MouseMode.Pan, MouseMode.None))
    End Sub

    Private Sub tbZoom_Click(sender As System.Object, e As System.EventArgs) Handles tbZoomMode.Click
        SetMouseMode(If(tbZoomMode.Checked, MouseMode.Zoom, MouseMode.None))
    End Sub

#End Region

#Region "CADOutput"

    Private Sub tbXYAlign_Click(sender As System.Object, e As System.EventArgs) Handles tbXYAlign.Click

        ' Face details, expected contact points, shape hiding and the coordinate converter are all
        ' shut down before the host is asked to do the XY alignment.
        EnableShowFaceDetails(False)
        EnableShowExpectedContactPoints(False)
        DisableShapeHide()
        If IsFormVisible(_fmCoordinateConverter) Then _fmCoordinateConverter.Close()
        RaiseEvent DoXYAlign(ParentForm)
    End Sub


#End Region

#Region "Compare Events"

    Private Sub tbBestFit_Click(sender As System.Object, e As System.EventArgs) Handles tbBestFit.Click

        If Not GlobalVariables.A3D.GlobalState.CADCompareLicenced Then Exit Sub

        If _CADViewer Is Nothing Then Exit Sub

        ' Best fit needs the CAD compare licence and a viewer; the probe is made inactive and face
        ' details and markup are cleared first.
        SetProbeState(CADSystem.ProbeStates.ShowInactive)
        EnableShowFaceDetails(False)
        ClearMarkup(False, False)

        ' A new best-fit form is made only when none is visible; saved size and location are
        ' applied if present, otherwise it goes 8 pixels in from the parent's top-right corner.
        If Not IsFormVisible(_fmPointsFit) Then
            _fmPointsFit = New fmBestFit(_CADSystem, _CADViewer)
            If Not CADProgramSettings.UserPreferences.PointsFitFormSize.IsEmpty Then _fmPointsFit.Size = CADProgramSettings.UserPreferences.PointsFitFormSize
            If Not CADProgramSettings.UserPreferences.PointsFitFormLocation.IsEmpty Then
                _fmPointsFit.Location = CADProgramSettings.UserPreferences.PointsFitFormLocation
            Else
                _fmPointsFit.Location = New Point(ParentForm.Left + ParentForm.Width - (_fmPointsFit.Width + 8), CInt(ParentForm.Top + 8))
            End If
        End If
        _fmPointsFit.CheckAndAdjustSizeAndLocationForMonitor(Me.ParentForm)
        _fmPointsFit.ShowOrActivate(ParentForm, False)

    End Sub

    Private Sub tbSettings_Click(sender As System.Object, e As System.EventArgs) Handles tbSettings.Click
        ShowCADSettings()
    End Sub

    Private Sub ShowCADSettings()
        GlobalVariables.A3D.EventManager.RaiseEvent_ShowSettingsDialog("CADDisplayOptions", True)
    End Sub
    Private Sub tbEnableProbe_Click(sender As System.Object, e As System.EventArgs) Handles tbEnableProbe.Click
        tlInfo.Text = ""
        ' The probe can only be toggled when no mouse navigation mode is active; otherwise the
        ' button is forced unchecked and the probe state is left as it was.
        If _CADViewer.GetMouseMode() = MouseMode.None Then
            tbEnableProbe.Checked = Not tbEnableProbe.Checked
            SetProbeState(If(tbEnableProbe.Checked, CADSystem.ProbeStates.ShowActive, CADSystem.ProbeStates.ShowInactive))
        Else
            tbEnableProbe.Checked = False
        End If
        SetModeAndEnableControls()
        ' In CAD output mode the refresh covers both model and probe, combined with Or; in any
        ' other mode only the tool is refreshed.
        SetUpdateTimer(If(_mode = CADMode.CADOutput, UpdateTypes.Model Or UpdateTypes.Probe, UpdateTypes.Tool))
    End Sub

    Private Sub tbEnableProbe_CheckStateChanged(sender As Object, e As EventArgs) Handles tbEnableProbe.CheckStateChanged
        UpdateShortcutCheckState(TryCast(sender, ToolStripMenuItem))
    End Sub

    Private Sub tbImportFile_ButtonClick(sender As System.Object, e As System.EventArgs) Handles tbImportFile.ButtonClick
        ImportFile(Nothing)
    End Sub

    Private Sub tbShowDetails_Click(sender As System.Object, e As System.EventArgs) Handles tbShowFaceDetails.Click
        EnableShowFaceDetails(Not tbShowFaceDetails.Checked)
    End Sub

    Private Sub tbShowFaceDetails_CheckStateChanged(sender As Object, e As EventArgs) Handles tbShowFaceDetails.CheckStateChanged
        UpdateShortcutCheckState(TryCast(sender, ToolStripMenuItem))
    End Sub

    Private Sub tbCCDock_Click(sender As System.Object, e As System.EventArgs) Handles tbDock.Click
        RaiseEvent DockControl(Not _docked, Me)
    End Sub

    Private Sub tbEnableCAD_Click(sender As System.Object, e As System.EventArgs) Handles tbEnableCAD.Click
        RaiseEvent EnableCAD(True)
    End Sub

    Private Sub tbCompareSettings_Click(sender As System.Object, e As System.EventArgs) Handles tbCompareSettings.Click
        ShowCompareSettings()
    End Sub
    Private Sub tbCompareSettings_CheckStateChanged(sender As Object, e As EventArgs) Handles tbCompareSettings.CheckStateChanged
        UpdateShortcutCheckState(TryCast(sender, ToolStripMenuItem))
    End Sub

    Private Sub ShowCompareSettings()

        If GlobalVariables.A3D.GlobalState.CADCompareLicenced = False Then Exit Sub

        ' Acts as a toggle: a hidden form is created, placed and shown with the button checked,
        ' and a visible form is closed with the button unchecked.
        If Not IsFormVisible(_fmCompareSettings) Then
            _fmCompareSettings = New fmCompareSettings(_CADSystem, _compareParameters)
            If Not CADProgramSettings.UserPreferences.ErrorScaleFormLocation.IsEmpty Then
                _fmCompareSettings.Location = CADProgramSettings.UserPreferences.ErrorScaleFormLocation
            Else
                _fmCompareSettings.Location = New Point(ParentForm.Left + ParentForm.Width - (_fmCompareSettings.Width + 8), ParentForm.Top + 8)
            End If
            _fmCompareSettings.CheckAndAdjustSizeAndLocationForMonitor(Me.ParentForm)
            _fmCompareSettings.ShowOrActivate(ParentForm, False)
            tbCompareSettings.Checked = True
        Else
            _fmCompareSettings.Close()
            tbCompareSettings.Checked = False
        End If

    End Sub

    Private Sub tbShowExpectedContactPoints_Click(sender As System.Object, e As System.EventArgs) Handles tbShowExpectedContactPoints.Click
        EnableShowExpectedContactPoints(Not tbShowExpectedContactPoints.Checked)
    End Sub

    ''' <summary>
    ''' Closing the compare settings form by any means also unchecks its toolbar button.
    ''' </summary>
    Private Sub _fmErrScale_FormClosed(sender As Object, e As FormClosedEventArgs) Handles _fmCompareSettings.FormClosed
        tbCompareSettings.Checked = False
    End Sub

    Private Sub tbSetWPCFromBestFit_Click(sender As System.Object, e As System.EventArgs) Handles tbSetWPCFromBestFit.Click
    End Sub

#End Region

    Private Sub tbSetProbeAlignment_Click(sender As System.Object, e As System.EventArgs) Handles tbSetProbeAlignment.Click
        DoSetProbeAlignment()
    End Sub

End Class
