' Builds a native CAD model from measured features and keeps a viewer in step with it. AddFeature
' picks a builder by feature type. The builder converts the geometry from machine to CAD
' coordinates through the coordinate system and calls VelvovexCAD to create a shape. The returned
' shape index is shown in the viewer and stored against the feature. Remove, UpdateShape and
' UpdateColour find shapes only through that stored index, so the model handle, the viewer and the
' dictionary must be reset together, as Clear does. The finished model can be exported as STEP or
' IGES.
Imports Velvovex.A3DCore
Imports Velvovex.A3DRenderEngine
Imports Velvovex.GlobalTypes
Imports Velvovex.GlobalVariables
Imports Velvovex.DME
Imports Velvovex.A3DUtilities
Imports Velvovex3D.GlobalVariables
Imports Velvovex.A3DControls
Imports Velvovex.A3DCommonUI

''' <summary>
''' Class to handle populating a CADViewer object with CAD shapes
''' derived from a set of features.
''' </summary>
Public Class CadOutput

    Private ReadOnly _viewer As CADViewer
    Private ReadOnly _coordinateSystem As ICadCoordinateSystem
    ''' <summary>
    ''' One shape index per feature; the same index addresses the shape in both the native model and
    ''' the viewer.
    ''' </summary>
    Private ReadOnly _featureShapes As Dictionary(Of A3DCore.Feature, Integer)
    Private ReadOnly _modelPtr As IntPtr

    ''' <summary>
    ''' _modelPtr must match the underlying model used by the viewer otherwise
    ''' all kinds of weirdness will happen as there will be a mismatch of shape indices.
    ''' </summary>
    Public Sub New(modelPtr As IntPtr, viewer As CADViewer, coordinateSystem As ICadCoordinateSystem)
        _modelPtr = modelPtr
        _viewer = viewer
        _coordinateSystem = coordinateSystem
        _featureShapes = New Dictionary(Of A3DCore.Feature, Integer)
    End Sub

    ''' <summary>
    ''' Resets model, viewer and map together so that no stored index refers to a shape that no
    ''' longer exists.
    ''' </summary>
    Public Sub Clear()
        VelvovexCAD.Model_Reset(_modelPtr)
        _viewer.Clear()
        _featureShapes.Clear()
    End Sub

    Public Function ClearAndAddAllFeatures(features As A3DCore.Features, colour As Color, errors As GlobalTypes.A3DError) As Boolean
        VelvovexCAD.Model_Reset(_modelPtr)
        _viewer.Clear()
        _featureShapes.Clear()
        Return AddAllFeatures(features, colour, errors)
    End Function

    ''' <summary>
    ''' Adds only features that are not Constructed and whose display layer exists and is visible,
    ''' without clearing first; returns True if at least one shape was created. An exception stops
    ''' the loop and is shown to the user, and the count reached so far still decides the result.
    ''' </summary>
    Public Function AddAllFeatures(features As Features, colour As Color, errors As A3DError) As Boolean
        Dim foundFeature As Integer = 0

        Try
            For Each feat As A3DCore.Feature In features
                With feat
                    If Not .Constructed AndAlso (.DisplayLayer IsNot Nothing) AndAlso .DisplayLayer.Visible Then
                        Dim ret As Integer = AddFeature(feat, False, colour)
                        If ret < 0 Then
                            ' The index is shifted by one to give a one-based feature number in
                            ' the message.
                            errors.AddMsg("CADOutput", "Unable to output feature : {0}  ({1})", .Index + 1, .Description)
                        Else
                            foundFeature += 1
                        End If
                    End If
                End With
            Next
        Catch ex As Exception
            ErrorMessage.Show(Nothing, 0, ex, "CADOutput.ClearAndAddAllFeatures", ex.Message)
        End Try

        Return (foundFeature > 0)

    End Function

    ''' <summary>
    ''' Adds the given feature to the CAD model
    ''' </summary>
    ''' <returns>The index of the shape added (or -1 for error)</returns>
    Private Function AddFeature(theFeature As A3DCore.Feature, newFeature As Boolean, colour As Color) As Integer

        ' UpdateShape reaches here without the Constructed filter that AddAllFeatures applies,
        ' hence the repeat check.
        If Not theFeature.Template.Valid Then Return -1
        If theFeature.Constructed Then Return -1

        ' Color.Transparent means no colour was chosen, so the colour comes from the feature's
        ' display state.
        If colour = Color.Transparent Then colour = GetColourForFeature(theFeature, newFeature)

        ' Stays -2 for feature types with no case below, so unsupported types come back negative
        ' and AddAllFeatures reports them as failures.
        Dim shapeIndex As Integer = -2

        Select Case theFeature.Type
            Case A3DCore.FeatureType.Plane
                shapeIndex = AddPlane(theFeature, colour)

            Case A3DCore.FeatureType.Cylinder
                shapeIndex = AddCylinder(theFeature, colour)

            Case A3DCore.FeatureType.Circle
                shapeIndex = AddCircle(theFeature, colour)

            Case A3DCore.FeatureType.Line
                shapeIndex = AddLine(theFeature, colour)

            Case A3DCore.FeatureType.Cone
                shapeIndex = AddCone(theFeature, colour)

            Case A3DCore.FeatureType.Sphere
                shapeIndex = AddSphere(theFeature, colour)

            Case A3DCore.FeatureType.Point
                shapeIndex = AddPoint(theFeature, colour)

            Case A3DCore.FeatureType.Curve
                shapeIndex = AddCurve(theFeature, colour)

            Case A3DCore.FeatureType.Surface
                shapeIndex = AddSurface(theFeature, colour)

        End Select


        ' Only successful builds are shown and mapped. Assigning through the indexer replaces any
        ' earlier index for the same feature, which is why UpdateShape removes the old shape
        ' first.
        If shapeIndex >= 0 Then
            _viewer.AddShape(0, shapeIndex, colour)
            _featureShapes(theFeature) = shapeIndex
        End If

        Return shapeIndex

    End Function

    ''' <summary>
    ''' Unknown features are ignored; a known one is deleted from the model and the viewer, then
    ''' dropped from the map.
    ''' </summary>
    Public Sub Remove(theFeature As A3DCore.Feature)
        If _featureShapes.ContainsKey(theFeature) Then
            Dim shapeIndex As Integer = _featureShapes(theFeature)
            VelvovexCAD.Model_RemoveShape(_modelPtr, shapeIndex)
            _viewer.RemoveShape(0, shapeIndex)
            _featureShapes.Remove(theFeature)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the shape from the feature's current geometry; the new index may differ from the
    ''' old one. A Nothing feature is ignored.
    ''' </summary>
    Public Sub UpdateShape(theFeature As A3DCore.Feature, newFeature As Boolean, colour As Color)

        If theFeature Is Nothing Then Return

        If (_featureShapes.ContainsKey(theFeature)) Then
            Remove(theFeature)
        End If

        AddFeature(theFeature, newFeature, colour)

    End Sub

    Public Sub UpdateColour(theFeature As A3DCore.Feature, newFeature As Boolean)

        ' Nothing means every mapped shape is recoloured; geometry is left as it is.
        If theFeature Is Nothing Then

            For Each kvp In _featureShapes
                _viewer.SetColour(0, kvp.Value, GetColourForFeature(kvp.Key, newFeature))
            Next

        ElseIf _featureShapes.ContainsKey(theFeature) Then

            Dim shapeIndex As Integer = _featureShapes(theFeature)
            _viewer.SetColour(0, shapeIndex, GetColourForFeature(theFeature, newFeature))

        End If

    End Sub

    ''' <summary>
    ''' A blank name returns False without touching the model. The name is handed to native code as
    ''' UTF-8 bytes, and any exception is shown and reported as False.
    ''' </summary>
    Public Function SaveAsSTEP(fileName As String) As Boolean
        Dim success As Boolean = False
        Try
            If Not String.IsNullOrWhiteSpace(fileName) Then
                success = VelvovexCAD.Model_SaveAsStep(_modelPtr, VelvovexCAD.ToUtf8Bytes(fileName))
            End If
        Catch ex As Exception
            ErrorMessage.Show(Nothing, 0, ex, "CADOutput.SaveFile", ex.Message)
        End Try

        Return success

    End Function

    Public Function SaveAsIGES(fileName As String) As Boolean
        Dim success As Boolean = False
        Try
            If Not String.IsNullOrWhiteSpace(fileName) Then
                success = VelvovexCAD.Model_SaveAsIges(_modelPtr, VelvovexCAD.ToUtf8Bytes(fileName))
            End If
        Catch ex As Exception
            ErrorMessage.Show(Nothing, 0, ex, "CADOutput.SaveFile", ex.Message)
        End Try

        Return success

    End Function
    ''' <summary>
    ''' newFeature always selects the configured CAD output colour. Otherwise, features flagged
    ''' Actual in DisplayState use their own display colour, which is told whether the actual result
    ''' for the current WP is invalid.
    ''' </summary>
    Private Function GetColourForFeature(theFeature As A3DCore.Feature, newFeature As Boolean) As Color
        If Not newFeature AndAlso (theFeature.DisplayState And FeatureDisplayState.Actual) <> 0 Then
            Return theFeature.DisplayColour(Not theFeature.Actual(A3D.CurrentWP).Valid)
        Else
            Return CADProgramSettings.AppSettings.SetUp.DisplayColours.CADOutput
        End If
    End Function


#Region "add shapes to model"

    ''' <summary>
    ''' Builds a face from the plane's extent points, each converted to CAD coordinates, in their
    ''' stored order.
    ''' </summary>
    Private Function AddPlane(TheFeature As A3DCore.Feature, colour As Color) As Integer

        Dim thePlane As A3DCore.PlaneDefinition = DirectCast(TheFeature.ActualIfValidOtherwiseTemplate(A3D.CurrentWP), A3DCore.PlaneDefinition)
        Dim points(thePlane.ExtentCount - 1) As CoOrdinate

        For i As Integer = 0 To thePlane.ExtentCount - 1
            points(i) = _coordinateSystem.MachineToCad(thePlane.Extent(i))
        Next
        Return VelvovexCAD.Model_AddFace(_modelPtr, points, points.Length)

    End Function

    ''' <summary>
    ''' Draws the circle as a cylinder patch: an arc of radius Rad swept along the plane normal by
    ''' the absolute penetration, so a zero penetration passes a zero height.
    ''' </summary>
    Private Function AddCircle(TheFeature As A3DCore.Feature, colour As Color) As Integer

        Dim theCircle As A3DCore.CircleDefinition = DirectCast(TheFeature.ActualIfValidOtherwiseTemplate(A3D.CurrentWP), A3DCore.CircleDefinition)

        Dim Centre As CoOrdinate = theCircle.Centre

        If TheFeature.ProgramDetails.Penetration > 0 Then
            ' Only a positive penetration moves the centre back along the normal; a negative value
            ' keeps the centre, and the height still uses the absolute value.
            Centre -= TheFeature.ProgramDetails.Penetration * theCircle.Plane.Normal
        End If

        ' The start direction is a unit vector in the XY plane taken from StartAngle, then passed
        ' through ABUnShift with the plane normal before conversion.
        Dim StartVec As New Vector(Math.Cos(theCircle.StartAngle), Math.Sin(theCircle.StartAngle), 0)
        StartVec = GeometryUtils.ABUnShift(StartVec, theCircle.Plane.Normal)

        Dim angularExtent As Double
        ' Both angles zero mean a full circle, and a start beyond the end wraps past 2π. For
        ' example, start 5.5 and end 0.5 give 0.5 − 5.5 + 2π ≈ 1.28 rad.
        If theCircle.StartAngle = 0.0 AndAlso theCircle.EndAngle = 0.0 Then
            angularExtent = 2 * Math.PI
        ElseIf theCircle.StartAngle > theCircle.EndAngle Then
            angularExtent = theCircle.EndAngle - theCircle.StartAngle + 2 * Math.PI
        Else
            angularExtent = theCircle.EndAngle - theCircle.StartAngle
        End If

        Return VelvovexCAD.Model_AddCylinder(_modelPtr, _coordinateSystem.MachineToCad(Centre), New CoOrdinate(_coordinateSystem.MachineToCad(theCircle.Plane.Normal)),
                New CoOrdinate(_coordinateSystem.MachineToCad(StartVec)), Math.Abs(TheFeature.ProgramDetails.Penetration), theCircle.Rad, angularExtent)
    End Function

    Private Function AddLine(TheFeature As A3DCore.Feature, colour As Color) As Integer

        Dim theLine As A3DCore.LineDefinition = DirectCast(TheFeature.ActualIfValidOtherwiseTemplate(A3D.CurrentWP), A3DCore.LineDefinition)

        ' Equals minus the penetration, so the face extends against its sign: a penetration of 2
        ' gives −2 along the normal.
        Dim distToProject As Double = -Math.Sign(TheFeature.ProgramDetails.Penetration) * Math.Abs(TheFeature.ProgramDetails.Penetration)
        ' Keeps the face from having zero height: a penetration of 0 gives 0.1, and 0.0005 gives
        ' 0.0995.
        If Math.Abs(distToProject) < 0.001 Then distToProject += 0.1

        ' The corners go End1, End2, projected End2, projected End1, so the four points trace the
        ' rectangle's edge without crossing.
        Dim points(3) As CoOrdinate
        points(0) = theLine.End1
        points(1) = theLine.End2
        GeometryUtils.ProjectPoint(theLine.End2, theLine.Plane.Normal, distToProject, points(2))
        GeometryUtils.ProjectPoint(theLine.End1, theLine.Plane.Normal, distToProject, points(3))

        Return VelvovexCAD.Model_AddFace(_modelPtr, points.Select(Function(x) _coordinateSystem.MachineToCad(x)).ToArray(), 4)

    End Function

    Private Function AddCylinder(TheFeature As A3DCore.Feature, colour As Color) As Integer

        Dim theCylinder As A3DCore.CylinderDefinition = DirectCast(TheFeature.ActualIfValidOtherwiseTemplate(A3D.CurrentWP), A3DCore.CylinderDefinition)

        ' Full 2π sweep from End1 along the axis for Length, with a zero vector passed as the
        ' start direction.
        Dim theEnd1 As CoOrdinate = theCylinder.End1
        Dim theAxis As Vector = theCylinder.AxisDirection

        Return VelvovexCAD.Model_AddCylinder(_modelPtr, _coordinateSystem.MachineToCad(theEnd1), New CoOrdinate(_coordinateSystem.MachineToCad(theAxis)),
                New CoOrdinate(_coordinateSystem.MachineToCad(New Vector())), theCylinder.Length, theCylinder.Rad, 2 * Math.PI)

    End Function

    Private Function AddCone(TheFeature As A3DCore.Feature, colour As Color) As Integer

        Dim theCone As A3DCore.ConeDefinition = DirectCast(TheFeature.ActualIfValidOtherwiseTemplate(A3D.CurrentWP), A3DCore.ConeDefinition)

        ' The height is the span between the two extents, measured from End1 along Direction, with
        ' a radius given for each end.
        Dim Extent As Double = theCone.Extent2 - theCone.Extent1
        Dim theLocation As CoOrdinate = theCone.End1
        Dim theAxis As Vector = theCone.Direction

        Return VelvovexCAD.Model_AddCone(_modelPtr, _coordinateSystem.MachineToCad(theLocation), New CoOrdinate(_coordinateSystem.MachineToCad(theAxis)),
            Extent, theCone.RadAtEnd1, theCone.RadAtEnd2)

    End Function

    Private Function AddSphere(TheFeature As A3DCore.Feature, colour As Color) As Integer

        Dim theSphere As A3DCore.SphereDefinition = DirectCast(TheFeature.ActualIfValidOtherwiseTemplate(A3D.CurrentWP), A3DCore.SphereDefinition)

        ' Only the centre is converted; the radius passes unchanged.
        Dim Centre = theSphere.Centre
        Dim theRad = theSphere.Rad

        Return VelvovexCAD.Model_AddSphere(_modelPtr, _coordinateSystem.MachineToCad(Centre), theRad)

    End Function

    Private Function AddPoint(TheFeature As A3DCore.Feature, colour As Color) As Integer

        Dim thePoint = DirectCast(TheFeature.ActualIfValidOtherwiseTemplate(A3D.CurrentWP), A3DCore.PointDefinition).Point
        Return VelvovexCAD.Model_AddPoint(_modelPtr, _coordinateSystem.MachineToCad(thePoint))

    End Function

    Private Function AddCurve(TheFeature As A3DCore.Feature, colour As Color) As Integer

        Dim theCurve = DirectCast(TheFeature.ActualIfValidOtherwiseTemplate(A3D.CurrentWP), A3DCore.CurveSurfaceDefinition)

        ' Closed curves become closed wires and open ones disconnected points, unless the
        ' DrawCurvesAsClosedWire setting forces closed.
        Dim type = If(theCurve.Closed, VelvovexCAD.WritePointsMode.ConnectedClosed, VelvovexCAD.WritePointsMode.Disconnected)

        If CADProgramSettings.AppSettings.SetUp.DrawCurvesAsClosedWire Then type = VelvovexCAD.WritePointsMode.ConnectedClosed

        Dim pts() As CoOrdinate = theCurve.ContactPoints.Select(Function(x) _coordinateSystem.MachineToCad(x)).ToArray()

        ' Contact points are used only for smooth curves that have some; otherwise the centre
        ' points replace them.
        If pts.Count < 1 OrElse Not theCurve.Smooth Then
            pts = theCurve.CentrePoints.Select(Function(x) _coordinateSystem.MachineToCad(x)).ToArray()
        End If

        Return VelvovexCAD.Model_AddWire(_modelPtr, pts, pts.Length, type)

    End Function

    Private Function AddSurface(TheFeature As A3DCore.Feature, colour As Color) As Integer

        Dim theSurface = DirectCast(TheFeature.ActualIfValidOtherwiseTemplate(A3D.CurrentWP), A3DCore.CurveSurfaceDefinition)

        Dim pts() = theSurface.ContactPoints.Select(Function(x) _coordinateSystem.MachineToCad(x)).ToArray()

        If pts.Count < 1 OrElse Not theSurface.Smooth Then
            pts = theSurface.CentrePoints.Select(Function(x) _coordinateSystem.MachineToCad(x)).ToArray()
        End If

        ' Unlike AddCurve, the surface's own Closed flag is not consulted; only the
        ' DrawSurfacesAsClosedWire setting chooses a closed wire.
        Dim type As VelvovexCAD.WritePointsMode = VelvovexCAD.WritePointsMode.Disconnected
        If CADProgramSettings.AppSettings.SetUp.DrawSurfacesAsClosedWire Then
            type = VelvovexCAD.WritePointsMode.ConnectedClosed
        End If

        Return VelvovexCAD.Model_AddWire(_modelPtr, pts, pts.Length, type)

    End Function

#End Region ' add shapes

End Class
