Imports Velvovex.A3DCore
Imports Velvovex.A3DUtilities
Imports Velvovex.DME
Imports Velvovex.GlobalTypes

''' <summary>
''' Coordinate conversions between machine, component (workpiece) and CAD space, and the
''' best-fit and display helpers the other parts of CADSystem call.
''' Machine to CAD is the workpiece type's TransformCADToMachine shifted (Shift: machine to CAD,
''' UnShift: CAD to machine); component to machine is the current workpiece's MTC unshifted.
''' </summary>
Partial Class CADSystem

    Public Function MachineToCad(c As CoOrdinate) As CoOrdinate Implements ICadCoordinateSystem.MachineToCad
        If _wptProperties Is Nothing OrElse Not c.Valid Then Return c
        Return _wptProperties.TransformCADToMachine.Shift(c)
    End Function

    Public Function MachineToCad(v As Vector) As Vector Implements ICadCoordinateSystem.MachineToCad
        If _wptProperties Is Nothing OrElse Not v.Valid Then Return v
        Return _wptProperties.TransformCADToMachine.Shift(v)
    End Function

    Public Function CadToMachine(c As CoOrdinate) As CoOrdinate
        If _wptProperties Is Nothing OrElse Not c.Valid Then Return c
        Return _wptProperties.TransformCADToMachine.UnShift(c)
    End Function

    Public Function CadToMachine(v As Vector) As Vector
        If _wptProperties Is Nothing OrElse Not v.Valid Then Return v
        Return _wptProperties.TransformCADToMachine.UnShift(v)
    End Function

    Public Function ComponentToCAD(c As CoOrdinate) As CoOrdinate
        Return MachineToCad(ComponentToMachine(c))
    End Function

    Public Function ComponentToCAD(v As Vector) As Vector
        Return MachineToCad(ComponentToMachine(v))
    End Function

    ''' <summary>A component coordinate in CAD space (used for the volumes drawn on the model).</summary>
    Friend Function ComponentToMachineCAD(c As CoOrdinate) As CoOrdinate
        Return ComponentToCAD(c)
    End Function

    Public Function ComponentToCad(p As CoordAndVec) As CoordAndVec Implements ICadCoordinateSystem.ComponentToCad
        Return New CoordAndVec(ComponentToCAD(p.Coordinate), ComponentToCAD(p.Vector))
    End Function

    Public Function CadToComponent(p As CoordAndVec) As CoordAndVec Implements ICadCoordinateSystem.CadToComponent
        Return New CoordAndVec(MachineToComponent(CadToMachine(p.Coordinate)), MachineToComponent(CadToMachine(p.Vector)))
    End Function

    Public Function CadToMachine(p As CoordAndVec) As CoordAndVec Implements ICadCoordinateSystem.CadToMachine
        Return New CoordAndVec(CadToMachine(p.Coordinate), CadToMachine(p.Vector))
    End Function

    Private Function ComponentToMachine(c As CoOrdinate) As CoOrdinate
        Dim wp As Workpiece = A3D?.CurrentWP
        If wp Is Nothing OrElse Not c.Valid Then Return c
        Return wp.TransformMTC.UnShift(c)
    End Function

    Private Function ComponentToMachine(v As Vector) As Vector
        Dim wp As Workpiece = A3D?.CurrentWP
        If wp Is Nothing OrElse Not v.Valid Then Return v
        Return wp.TransformMTC.UnShift(v)
    End Function

    Private Function MachineToComponent(c As CoOrdinate) As CoOrdinate
        Dim wp As Workpiece = A3D?.CurrentWP
        If wp Is Nothing OrElse Not c.Valid Then Return c
        Return wp.TransformMTC.Shift(c)
    End Function

    Private Function MachineToComponent(v As Vector) As Vector
        Dim wp As Workpiece = A3D?.CurrentWP
        If wp Is Nothing OrElse Not v.Valid Then Return v
        Return wp.TransformMTC.Shift(v)
    End Function

    ''' <summary>The CAD to machine alignment changed: redraw what depends on it.</summary>
    Friend Sub CADToMachineTransformUpdated(isSet As Boolean)
        _CADControl?.CADToMachineTransformUpdated(isSet)
        If _CADControl IsNot Nothing Then ShowCurrentVolumesAndGrid(_CADControl)
        SyncToLiveProbePosition(True)
    End Sub

    ''' <summary>Draws the current workpiece's safe volume on the model.</summary>
    Friend Sub ShowCurrentVolumesAndGrid(control As ucCAD)
        If _currentVolumes Is Nothing Then Exit Sub
        _currentVolumes.Clear()
        Dim wp As Workpiece = A3D?.CurrentWP
        If wp Is Nothing OrElse wp.Type.SafeVolumeComponent Is Nothing Then Exit Sub
        AddBoxAnnotation(wp.Type.SafeVolumeComponent.Box, Color.LightGreen, 0.8, New Transform)
    End Sub

    Friend Sub ClearBestFitDebugMarkup()
        _bestFitDebugVisuals?.Clear()
    End Sub

    ''' <summary>Shows best-fit input points (CAD space) as small spheres of the given colour.</summary>
    Private Sub ShowPointsFitPoints(count As Integer, first As Integer, points() As CoOrdinate, stylusRads() As Double, colour As Color)
        If _bestFitDebugVisuals Is Nothing OrElse points Is Nothing Then Exit Sub
        For i As Integer = first To Math.Min(first + count, points.Length) - 1
            _bestFitDebugVisuals.Add(New SphereVisual(points(i), Math.Max(0.1, stylusRads(i))) With {.Material = New SolidColorMaterial(colour)})
        Next
    End Sub

    ''' <summary>
    ''' A finished best fit: on success its transform (rotation 3x3 then translation) becomes the
    ''' workpiece type's points-fit transform and the fit is marked done.
    ''' </summary>
    Friend Sub PointsFitDone(err As CADError, results As PointsFitResultsData)
        _pointsFitInProgress = False
        If err = CADError.OK AndAlso results.Transform IsNot Nothing AndAlso results.Transform.Count >= 12 Then
            Dim t As New Transform(results.Transform.ToArray())
            _wptProperties.PointsFit.SetTransform(t, results.RMSError, results.Uncertainty)
            _wptProperties.PointsFitTransform = t
            WPTPointsFitDone = True
            PointsFitStateHasChanged(True)
        Else
            PointsFitStateHasChanged(WPTPointsFitDone)
        End If
    End Sub

    ''' <summary>A deleted feature leaves the best fit; the fit is then no longer done.</summary>
    Private Sub DeletePointsFitFeatureIfUsed(theFeature As Feature)
        If _wptProperties Is Nothing Then Exit Sub
        Dim used As CADPointsFitFeature = _wptProperties.PointsFit.PointsFitFeatures.Find(Function(f) f.Feature Is theFeature)
        If used Is Nothing Then Exit Sub
        _wptProperties.PointsFit.PointsFitFeatures.Remove(used)
        WPTPointsFitDone = False
    End Sub

    ''' <summary>Draws the stylus with a diameter and a machine direction (the secondary one optional).</summary>
    Friend Sub SetStylusProperties(diameter As Double, direction As Vector, secondary As Vector?)
        If _CADViewer Is Nothing Then Exit Sub
        Dim v = MachineToCad(direction)
        Dim v2 = If(secondary.HasValue AndAlso secondary.Value.Valid, MachineToCad(secondary.Value), New Vector(True))
        _CADViewer.SetStylusProperties(diameter, k_default_stylus_length, 4.0, Conversions.ToCAD(v), Conversions.ToCAD(v2))
    End Sub

    ''' <summary>The active offline probe changed: redraw the stylus with its size.</summary>
    Friend Sub UpdateProbeProperties(probe As CMMProbe)
        SyncToLiveProbePosition(True)
    End Sub

End Class
