' Partial class that draws and keeps up to date the CAD view side of the extension. It turns
' bounding boxes into translucent box and edge visuals and, on a timer, moves the drawn probe and
' stylus to the machine's live position. It formats picked CAD shape details as text, captures and
' restores custom camera views with thumbnails, and sets the CAD-to-machine transform from points,
' the camera view or identity. Application and program events are mostly forwarded to _CADControl,
' and the points fit and results are cleared whenever the features they depend on change.
' Per-workpiece-type data lives in _wptProperties, which GetWorkpieceTypeProperties replaces while
' carrying the previous transform across.
Option Compare Text
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports Velvovex.A3DCore.CNCProgram
Imports Velvovex.A3DInstrumentation
Imports CADTypes
Imports Velvovex.A3DCore
Imports Velvovex.GlobalTypes
Imports Velvovex.Instrumentation
Imports Velvovex.A3DUtilities
Imports System.IO
Imports System.Timers

Partial Public Class CADSystem
    Inherits Velvovex3D.ApplicationExtension
    Implements IDisposable
    Implements ICadCoordinateSystem
    Implements ICADManager

#Region "Events"

#End Region


    '----------------------------------------------

    Private Sub AddBoxAnnotation(box As BoundingBox, colour As Color, transparency As Double, tr As Transform)
        ' An invalid box adds nothing, so callers can pass empty boxes without checking first.
        If Not box.Valid Then Exit Sub

        Dim p1 As CoOrdinate

        ' Both corners go through ComponentToMachineCAD; if either conversion gives an invalid
        ' point the whole annotation is skipped.
        p1 = ComponentToMachineCAD(box.Min)

        Dim p2 As CoOrdinate

        p2 = ComponentToMachineCAD(box.Max)

        If Not p1.Valid OrElse Not p2.Valid Then Exit Sub

        ' Min and max are rebuilt per axis because the conversion can reverse an axis; e.g.
        ' converted X values of 50 and 10 still give xmin 10 and xmax 50, so the new box is always
        ' ordered.
        Dim xmin As Double = Math.Min(p1.X, p2.X)
        Dim xmax As Double = Math.Max(p1.X, p2.X)
        Dim ymin As Double = Math.Min(p1.Y, p2.Y)
        Dim ymax As Double = Math.Max(p1.Y, p2.Y)
        Dim zmin As Double = Math.Min(p1.Z, p2.Z)
        Dim zmax As Double = Math.Max(p1.Z, p2.Z)
        Dim b As New BoundingBox(New CoOrdinate(xmin, ymin, zmin), New CoOrdinate(xmax, ymax, zmax))

        ' Opacity is the complement of the requested transparency, e.g. transparency 0.7 gives an
        ' opacity of 0.3 for both colours.
        Dim vt As New OutlineTranslucentColorMaterial(colour, colour, 1.0 - transparency, 1.0)

        ' The rotation is kept but the translation is negated, e.g. a translation of (5, -2, 0)
        ' becomes (-5, 2, 0) for every visual added below.
        Dim tr2 As Transform = New Transform(tr.RotationMatrix, New Double() {-tr.TranslationMatrix(0), -tr.TranslationMatrix(1), -tr.TranslationMatrix(2)})

        ' One solid box plus twelve edge lines are added, all sharing the same material and
        ' transform.
        _currentVolumes.Add(New BoxVisual(b) With {.Material = vt, .Transform = tr2})
        ' Corners 0 to 3 are joined in a closed loop.
        _currentVolumes.Add(New LineVisual3D(b.Corners(0), b.Corners(1)) With {.Material = vt, .Transform = tr2})
        _currentVolumes.Add(New LineVisual3D(b.Corners(1), b.Corners(2)) With {.Material = vt, .Transform = tr2})
        _currentVolumes.Add(New LineVisual3D(b.Corners(2), b.Corners(3)) With {.Material = vt, .Transform = tr2})
        _currentVolumes.Add(New LineVisual3D(b.Corners(3), b.Corners(0)) With {.Material = vt, .Transform = tr2})

        ' Corners 4 to 7 form the second closed loop.
        _currentVolumes.Add(New LineVisual3D(b.Corners(4), b.Corners(5)) With {.Material = vt, .Transform = tr2})
        _currentVolumes.Add(New LineVisual3D(b.Corners(5), b.Corners(6)) With {.Material = vt, .Transform = tr2})
        _currentVolumes.Add(New LineVisual3D(b.Corners(6), b.Corners(7)) With {.Material = vt, .Transform = tr2})
        _currentVolumes.Add(New LineVisual3D(b.Corners(7), b.Corners(4)) With {.Material = vt, .Transform = tr2})

        ' These four lines join each corner of the first loop to the matching corner of the
        ' second.
        _currentVolumes.Add(New LineVisual3D(b.Corners(0), b.Corners(4)) With {.Material = vt, .Transform = tr2})
        _currentVolumes.Add(New LineVisual3D(b.Corners(1), b.Corners(5)) With {.Material = vt, .Transform = tr2})
        _currentVolumes.Add(New LineVisual3D(b.Corners(2), b.Corners(6)) With {.Material = vt, .Transform = tr2})
        _currentVolumes.Add(New LineVisual3D(b.Corners(3), b.Corners(7)) With {.Material = vt, .Transform = tr2})
    End Sub

    Friend Sub MoveProbeBoundingBoxes(pos As CoOrdinate)
        If Not A3D.GlobalState.ShowProbeBoxes Then Exit Sub 'Don't show if disabled by global state
        If Not pos.Valid Then Exit Sub 'Don't show if no valid position supplied

        Try
            MyTrace.InformationMsg(TS_CAD, $"MoveProbeBoundingBoxes() - pos: {pos.ToString()}")
            ' The stylus is placed using the current workpiece type's CAD-to-machine transform;
            ' any exception is swallowed, leaving the probe visual where it was.
            _probeVisual.SetStylusPosition(WorkpieceTypeProperties.TransformCADToMachine, pos)
        Catch ex As Exception 'No exception should be thrown

        End Try
    End Sub


    ''' <summary>
    ''' Returns True as soon as any feature of the workpiece's type has a valid actual for this
    ''' workpiece, and False if none do or the type has no features.
    ''' </summary>
    Friend Function ActualsValid(wp As Workpiece) As Boolean
        For Each f In wp.Type.Features
            If f.Actual(wp).Valid Then Return True
        Next

        Return False
    End Function

    Private Sub _probePositionTimer_Elapsed(sender As Object, e As System.Timers.ElapsedEventArgs) Handles _probePositionTimer.Elapsed
        ' The Enabled check stops an Elapsed event that arrives after the timer was stopped from
        ' moving the probe; forceUpdate is False so bounding boxes refresh only when the stylus
        ' direction changes.
        If _probePositionTimer.Enabled Then
            SyncToLiveProbePosition(False)
        End If

    End Sub

    ''' <summary>
    ''' Moves the drawn probe to the current position, updates stylus diameter and direction, and
    ''' recomputes the probe bounding boxes when needed; it returns early without a viewer, without
    ''' a probe manager, or when no valid position is available.
    ''' </summary>
    Friend Sub SyncToLiveProbePosition(forceUpdate As Boolean)

        If _CADViewer Is Nothing Then Return

        If A3D.DME?.Controller?.ProbeManager Is Nothing Then Return

        Dim pos As CoOrdinate

        ' The position comes from GetCurrentPosInCADSpace, so it depends on the current probe
        ' state.
        pos = GetCurrentPosInCADSpace()

        If Not pos.Valid Then Return

        If A3D.GlobalState.ShowProbeBoxes Then MoveProbeBoundingBoxes(pos)

        ' The viewer takes the position in its own coordinate type, hence the Conversions.ToCAD
        ' call.
        _CADViewer.MoveProbe(Conversions.ToCAD(pos))
        Dim current As ProbeHeadAB
        current = A3D.DME.Controller.CurrentHeadAlignment

        If current.Valid Then
            ' The primary vector is always converted to CAD space; the secondary vector is
            ' converted only when valid and is otherwise passed through unchanged.
            Dim vMach As Vector = MachineToCAD(current.PrimaryVector)
            Dim vSec As Vector = current.SecondaryVector

            If vSec.Valid Then
                vSec = MachineToCAD(vSec)
            End If
            ' The stylus diameter comes from the active probe, while the length is the fixed
            ' k_default_stylus_length.
            Dim diameter = A3D.DME.Controller.ProbeManager.ActiveProbe.StylusDiameter

            Dim v3d As New Vector3D(vMach.i, vMach.j, vMach.k)
            Dim v3dSec As New Vector3D(vSec.i, vSec.j, vSec.k)
            _CADViewer.SetStylusProperties(diameter, k_default_stylus_length, 4.0, v3d, v3dSec)

            ' The kinematic bounding boxes are costly to rebuild, so they are only recomputed when
            ' the primary direction differs from the last call or a refresh is forced; they are
            ' computed from the machine-frame primary vector.
            If Not _lastStylusVector.Equals(vMach) OrElse forceUpdate Then
                _probeVisual.SetBoundingBoxes(A3D.DME.Controller.ProbeManager.GetProbeKinematics.GetBoundingBoxesAt(current.PrimaryVector))
            End If

            ' Stored after the comparison so that the next call compares against this direction.
            _lastStylusVector = vMach
            _lastSecondaryVector = vSec
        End If
    End Sub

    Private Function GetCurrentPosInCADSpace() As CoOrdinate

        ' Returns an empty CoOrdinate when the control or controller is missing; callers test it
        ' with Valid.
        If _CADControl Is Nothing OrElse A3D?.DME?.Controller Is Nothing Then Return New CoOrdinate()
        'Returns the position according to the current state
        If _probeState = ProbeStates.ShowInactive Then
            Try
                ' Only in the ShowInactive state is the controller read directly; if that read
                ' throws, the last position held by the control is used instead.
                Return MachineToCAD(A3D.DME.Controller.CurrentProbePosition)
            Catch ex As Exception
                Return _CADControl.LastPositionMachineCAD
            End Try
        Else
            ' In every other probe state the control's last machine position is used.
            Return _CADControl.LastPositionMachineCAD
        End If

    End Function

    ''' <summary>
    ''' Formats the first three array elements as X, Y and Z with the application's linear
    ''' formatting.
    ''' </summary>
    Private Function CoordToStr(c As Double()) As String
        Return $"(X:{UIFormatting.FormatLinearValue(c(0))}, Y:{UIFormatting.FormatLinearValue(c(1))}, Z:{UIFormatting.FormatLinearValue(c(2))})"
    End Function

    Private Function CoordToStr(c As Coordinate3D) As String
        Return $"(X:{UIFormatting.FormatLinearValue(c.X)}, Y:{UIFormatting.FormatLinearValue(c.Y)}, Z:{UIFormatting.FormatLinearValue(c.Z)})"
    End Function

    Private Function VectorToStr(v As Double()) As String
        ' Vectors use three fixed decimals, e.g. (0, 0.7071, 1) gives "(0.000, 0.707, 1.000)".
        Return $"({v(0):0.000}, {v(1):0.000}, {v(2):0.000})"
    End Function

    ''' <summary>
    ''' Builds a one-line description of a picked shape; analytic types report their own parameters,
    ''' while free-form surfaces are described from curvature, origin and normal.
    ''' </summary>
    Friend Function GetShapeDetailsInfo(details As CADShapeDetails) As String
        Dim st As String = ""

        Select Case details.Type
            Case CADShapeDetails.ShapeType.Circle
                st = $"Circle - face: {details.FaceId}, centre: {CoordToStr(details.Origin)}, radius: {UIFormatting.FormatLinearValue(details.Radius)}"

            Case CADShapeDetails.ShapeType.Cylinder
                st = $"Cylinder - face: {details.FaceId}, centre: {CoordToStr(details.Origin)}, radius: {UIFormatting.FormatLinearValue(details.Radius)}, dir: {VectorToStr(details.Direction)}, length: {UIFormatting.FormatLinearValue(details.Length)}"

            Case CADShapeDetails.ShapeType.Line
                st = $"Line - face: {details.FaceId}, origin: {CoordToStr(details.Origin)}, dir: {VectorToStr(details.Direction)}, length: {UIFormatting.FormatLinearValue(details.Length)}"

            Case CADShapeDetails.ShapeType.Plane
                st = $"Plane - face: {details.FaceId}, origin: {CoordToStr(details.Origin)}, normal: {VectorToStr(details.Normal)}"

            Case CADShapeDetails.ShapeType.Cone
                st = $"Cone - face: {details.FaceId}, centre: {CoordToStr(details.Origin)}, radius: {UIFormatting.FormatLinearValue(details.Radius)}, dir: {VectorToStr(details.Direction)}, apex: {CoordToStr(details.Apex)}, angle: {details.Angle.ToString("00.00")}"

            Case CADShapeDetails.ShapeType.Sphere
                st = $"Sphere - face: {details.FaceId}, centre: {CoordToStr(details.Origin)}, radius: {UIFormatting.FormatLinearValue(details.Radius)}"

            ' These types have no analytic parameters; the inner Select only picks a display name,
            ' and Unknown keeps the default "Unknown".
            Case CADShapeDetails.ShapeType.Unknown, CADShapeDetails.ShapeType.Undefined, CADShapeDetails.ShapeType.SurfaceOfExtrusion,
                 CADShapeDetails.ShapeType.SurfaceOfRevolution, CADShapeDetails.ShapeType.BsplineSurface,
                 CADShapeDetails.ShapeType.BezierSurface, CADShapeDetails.ShapeType.Torus, CADShapeDetails.ShapeType.OffsetSurface
                Dim UnknownType As String = "Unknown"

                Select Case details.Type
                    Case CADShapeDetails.ShapeType.BezierSurface
                        UnknownType = "Bezier Surface"

                    Case CADShapeDetails.ShapeType.BsplineSurface
                        UnknownType = "Bspline Surface"

                    Case CADShapeDetails.ShapeType.SurfaceOfExtrusion
                        UnknownType = "Surface Of Extrusion"

                    Case CADShapeDetails.ShapeType.SurfaceOfRevolution
                        UnknownType = "Surface Of Revolution"

                    Case CADShapeDetails.ShapeType.Torus
                        UnknownType = "Torus"

                    Case CADShapeDetails.ShapeType.OffsetSurface
                        UnknownType = "Offset Surface"

                    Case CADShapeDetails.ShapeType.Undefined
                        UnknownType = "Undefined"

                End Select

                ' A curvature magnitude above 0.002 (a radius below 500) is treated as curved, and
                ' the centre is placed along the normal at 1/MaxCurv; e.g. origin (0,0,0), normal
                ' (0,0,1) and MaxCurv 0.01 give centre (0,0,100) and radius 100, while a negative
                ' curvature puts the centre on the opposite side.
                If Math.Abs(details.MaxCurv) > 0.002 Then 'A spherical surface
                    Dim p As New Coordinate3D(details.Origin)
                    Dim v As New Vector3D(details.Normal)

                    Dim c As Coordinate3D = p + v * (1 / (details.MaxCurv))
                    Dim r As Double = p.Distance(c)

                    ' When the origin's Z magnitude exceeds 10000 the position is left out and
                    ' only the radius and normal are shown.
                    If Math.Abs(p.Z) > 10000 Then
                        st = $"{UnknownType} - face: {details.FaceId}, radius: {UIFormatting.FormatLinearValue(r)}, normal: {VectorToStr(details.Normal)}"
                    Else
                        st = $"{UnknownType} - face: {details.FaceId}, centre: {CoordToStr(c)}, radius: {UIFormatting.FormatLinearValue(r)}, normal: {VectorToStr(details.Normal)}"
                    End If
                Else
                    ' Flat surfaces follow the same rule: a Z magnitude above 10000 drops the
                    ' point from the text.
                    If Math.Abs(New Coordinate3D(details.Origin).Z) > 10000 Then
                        st = $"{UnknownType} - face: {details.FaceId}, normal: {VectorToStr(details.Normal)}"
                    Else
                        st = $"{UnknownType} - face: {details.FaceId}, point: {CoordToStr(details.Origin)}, normal: {VectorToStr(details.Normal)}"
                    End If
                End If

            ' Any other shape type is shown by its enum name and face id only.
            Case Else
                Dim s = details.Type.ToString

                st = $"{s} - face: {details.FaceId}"
        End Select
        Return st
    End Function

    ''' <summary>
    ''' Captures the current camera into custom view slot index, renders a 128 by 96 thumbnail, and
    ''' passes the new image to the control.
    ''' </summary>
    Friend Sub SetCustomView(index As Integer)
        ' GetTempFileName creates an empty file; only its name is reused with a .png extension and
        ' the created file is deleted.
        Dim TempFile As String = Path.GetTempFileName
        Dim ImageFile As String = Path.ChangeExtension(TempFile, ".png") 'Change to avoid loading a tempory image file
        File.Delete(TempFile)

        _CADViewer.WriteImage(64 * 2, 48 * 2, ImageFile, ImageBackgroundType.White, 72.0)

        ' The camera is stored and marked valid even when the image file was not written; in that
        ' case the thumbnail and the control are left unchanged.
        _CADViewer.GetCameraView(WorkpieceTypeProperties.Views(index))
        WorkpieceTypeProperties.Views(index).Valid = True
        If IO.File.Exists(ImageFile) Then
            Dim bmp As Bitmap
            ' The bitmap is copied so the file handle is released by the Using block before the
            ' delete below.
            Using fileImage = Bitmap.FromFile(ImageFile)
                bmp = New Bitmap(fileImage)
            End Using
            ' The previous thumbnail is disposed only after the control has received the new one.
            Dim oldImage = WorkpieceTypeProperties.Views(index).ViewImage
            WorkpieceTypeProperties.Views(index).ViewImage = bmp

            Try
                ' The image has been copied into memory and the file released; any failure
                ' to delete it is ignored.
                If File.Exists(ImageFile) Then File.Delete(ImageFile)
            Catch ex As Exception
                'Do nothing just stops dialog appearing as a temp file is in use
            End Try

            _CADControl.CustomViewSet(index, bmp, WorkpieceTypeProperties.Views(index).Transparency)
            oldImage?.Dispose()
        End If

    End Sub


    ''' <summary>
    ''' Only slots marked valid by SetCustomView are restored; other indexes do nothing.
    ''' </summary>
    Friend Sub ChangeToCustomView(index As Integer)
        If WorkpieceTypeProperties.Views(index).Valid Then
            _CADViewer.SetCameraView(WorkpieceTypeProperties.Views(index))
            _CADControl.CustomViewChanged(index, WorkpieceTypeProperties.Views(index).Transparency)
        End If
    End Sub


#Region "ICADManager Implementation"

    ''' <summary>
    ''' An identity transform is applied and marked as set.
    ''' </summary>
    Public Sub SetModelTransformToIdentity() Implements ICADManager.ResetCadTransform
        UpdateCADToMachineTransform(New Transform, True)
    End Sub

    Public Function SetModelTransformFromPoints(origin As CoOrdinate, xCoordinate As CoOrdinate, yCoordinate As CoOrdinate) As Boolean Implements ICADManager.SetCadTransformFromPlanePoints
        'Set the model transform from the supplied points
        Dim m_Set As Boolean = False
        ' m_Set is returned by the Transform constructor and reports whether the three points
        ' defined a transform; it is still applied when False, with TransformCADToMachineSet
        ' recording that result.
        Dim tr As Transform = New Transform(origin, xCoordinate, yCoordinate, 0.1, True, m_Set)
        'need to offset the transform to use the centre of the bounding box
        Dim pDisp As CoOrdinate = GetAlignmentOriginFromModel()
        ' Whatever translation the points gave is replaced by the negated model centre, so the
        ' points only set the rotation.
        tr.SetTranslation(pDisp)
        UpdateCADToMachineTransform(tr, m_Set)
        Return m_Set
    End Function

    Public Sub SetCADTransformFromModelView() Implements ICADManager.SetCadTransformFromCadView
        If _CADViewer Is Nothing Then Exit Sub

        ' Set the model transform from the model view
        _CADViewer.GetCameraViewMatrix(_componentRotation)
        _CADViewer.SetAxisCrossMatrix(_componentRotation)
        Dim tr As New Transform(_componentRotation, New Double(2) {}) 'This should set translation to zero
        'need to offset the transform to use the centre of the bounding box
        Dim pDisp As CoOrdinate = GetAlignmentOriginFromModel()
        tr.SetTranslation(pDisp)
        UpdateCADToMachineTransform(tr, True)

    End Sub

    ''' <summary>
    ''' Rotation and translation are copied into the existing CAD-to-machine transform rather than
    ''' replacing it, the set flag is stored, the camera gets the passed transform, and then
    ''' listeners are notified.
    ''' </summary>
    Private Sub UpdateCADToMachineTransform(transform As Transform, isSet As Boolean)
        WorkpieceTypeProperties.TransformCADToMachine.UpdateRotationMatrix(transform.RotationMatrix)
        WorkpieceTypeProperties.TransformCADToMachine.UpdateTranslationMatrix(transform.TranslationMatrix)
        WorkpieceTypeProperties.TransformCADToMachineSet = isSet
        View.Camera.WorldTransform = transform
        CADToMachineTransformUpdated(True)
    End Sub

    ''' <summary>
    ''' Returns the negated centre of the model volume; e.g. a volume
    ''' from (10, 20, -5) to (60, 80, 15) gives (-35, -50, -5).
    ''' </summary>
    Private Function GetAlignmentOriginFromModel() As CoOrdinate
        'This function is used to create a displacement transform used when setting the alignment from the current CAD model view. 
        'Normally we want the origin of the alignment transformation ot be at the centre of the bounding box of the currently
        'displayed model. This function returns a displacement transformation describing the location of the centre of the 
        'current model's bounding box
        Dim xMin As Double
        Dim yMin As Double
        Dim zMin As Double
        Dim xMax As Double
        Dim yMax As Double
        Dim zMax As Double
        ' Any bound at or beyond Single.MaxValue in magnitude is treated as no model in view,
        ' giving a zero displacement.
        _CADViewer.GetModelVolume(xMin, yMin, zMin, xMax, yMax, zMax)
        Dim transform As CoOrdinate

        'Check for invalid parameters
        If Math.Abs(xMin) >= Single.MaxValue OrElse
                Math.Abs(yMin) >= Single.MaxValue OrElse
                Math.Abs(zMin) >= Single.MaxValue OrElse
                Math.Abs(xMax) >= Single.MaxValue OrElse
                Math.Abs(yMax) >= Single.MaxValue OrElse
                Math.Abs(zMax) >= Single.MaxValue Then Return New CoOrdinate
        'If none of the model is in view then simply return no translation
        transform = New CoOrdinate(-(xMin + xMax) / 2, -(yMin + yMax) / 2, -(zMin + zMax) / 2)

        Return transform
    End Function

#End Region


    Private Sub _fmAlignCADToMachine_FormClosed(sender As Object, e As FormClosedEventArgs) Handles _fmAlignCADToMachine.FormClosed

        If _CADViewer IsNot Nothing Then _CADControl.SetProbeState(_probeStateSaved)
        ' Cleared here so the field only holds a form while the alignment window is open.
        _fmAlignCADToMachine = Nothing 'Clear the member so that it only has a value when the window is open

    End Sub

    Private Sub _a3DEvents_WorkpieceChanged(wp As Workpiece, workpieceIndex As Integer) Handles _A3DEvents.CurrentWorkpieceChanged
        WorkpieceChanged(wp)
    End Sub

    ''' <summary>
    ''' Loads the properties for the new workpiece type while keeping the current CAD-to-machine
    ''' transform, then clears all results and marks the points fit as not done.
    ''' </summary>
    Private Sub WorkpieceChanged(wp As Workpiece)
        MyTrace.LogCallInfo(TS_CAD, TraceEventType.Information)

        _wptProperties = GetWorkpieceTypeProperties(wp.Type, True) 'Keep the CAD to machine transform when changing workpieces

        ClearAllResults()

        WPTPointsFitDone = False
    End Sub

    Private Function GetWorkpieceTypeProperties(wpt As WorkpieceType, preserveCADToMachineTransform As Boolean) As CADWorkpieceTypeData
        Dim prevProperties As CADWorkpieceTypeData = _wptProperties 'Read this BEFORE the assignment below!!!!

        ' The transform is cloned so that the old and new workpiece types do not share one
        ' transform object.
        Dim properties As CADWorkpieceTypeData = _inspectionProperties.GetDataForWorkpieceType(wpt)

        If preserveCADToMachineTransform AndAlso prevProperties IsNot Nothing Then 'Copy across transform for current inspection
            properties.TransformCADToMachine = prevProperties.TransformCADToMachine.CloneMe()
            properties.TransformCADToMachineSet = prevProperties.TransformCADToMachineSet
        End If

        Return properties
    End Function

    Private Sub _A3DEvents_DisplayedFeatureOrDimensionChanged(wpt As WorkpieceType, theFeature As Feature, isNewFeature As Boolean, dataSetId As Guid) Handles _A3DEvents.DisplayedFeatureDatasetChanged
        MyTrace.LogCallInfo(TS_CAD, TraceEventType.Information)
        FeatureBeingDisplayedChanged(theFeature, isNewFeature, dataSetId, False)

    End Sub

    Private Sub _A3DEvents_DisplayedFeatureDatasetCleared() Handles _A3DEvents.DisplayedFeatureDatasetCleared
        MyTrace.LogCallInfo(TS_CAD, TraceEventType.Information)
        FeatureBeingDisplayedChanged(Nothing, False, Guid.Empty, False)
    End Sub

    Friend Function GetCADCompareFeature() As Feature
        Return _CADControl.DisplayedFeature()
    End Function

    Friend Sub FeatureBeingDisplayedChanged(theFeature As Feature, newFeature As Boolean, dataSetId As Guid, showImmediately As Boolean)
        MyTrace.LogCallInfo(TS_CAD, TraceEventType.Information)
        _CADControl.FeatureBeingDisplayedChanged(theFeature, newFeature, dataSetId, showImmediately)

    End Sub

    Private Sub _A3DEvents_InspectionChanged(Insp As Inspection, filename As String, fileUpgraded As Boolean) Handles _A3DEvents.InspectionChanged
        MyTrace.LogCallInfo(TS_CAD, TraceEventType.Information)
        SetOrCreateCADWorkpiece(Insp)
        _CADControl.InspectionChanged(Insp, filename)

        ' Only for a new inspection is the property store cleared; _wptProperties still holds the
        ' old data during the call below, so the transform survives the clear.
        If String.IsNullOrWhiteSpace(filename) Then 'No existing file has been loaded i.e. this is a new file
            _inspectionProperties.Clear()

            _wptProperties = GetWorkpieceTypeProperties(Insp.WP.Type, True) 'Preserve transform so don't lose it if reload CAD model
            _wptProperties.CADFilename = _currentFilename
            If _currentFilename <> "" Then
                Insp.InspectionInfo.AddSystemRevision("CAD model added", _currentFilename)
            End If
        End If

        ' Pushes the thumbnails and transparencies of the six custom view slots, 0 to 5, to the
        ' control.
        For index = 0 To 5
            _CADControl.CustomViewSet(index, _wptProperties.Views(index).ViewImage, _wptProperties.Views(index).Transparency)
        Next

    End Sub

    Private Sub _A3DEvents_FeatureDetailsClosed(theFeature As Feature) Handles _A3DEvents.FeatureDetailsClosed
        DebugTracer.MyDebugTrace.LogCallInfo(TS_CAD, TraceEventType.Information)
        _CADControl.FeatureDetailsClosed(theFeature)
    End Sub

    Private Sub _A3DEvents_FeatureDeleted(wpt As WorkpieceType, theFeature As Feature) Handles _A3DEvents.FeatureDeleted
        MyTrace.LogCallInfo(TS_CAD, TraceEventType.Information)
        FeatureDeleted(wpt, theFeature)
    End Sub

    Private Sub _A3DEvents_DimensionsChanged(wpt As WorkpieceType, description As Dimensions.ChangeDescription) Handles _A3DEvents.DimensionsChanged
        MyTrace.LogCallInfo(TS_CAD, TraceEventType.Information)

        ' Only changes to nominal or tolerance values trigger a redisplay, and only while an
        ' inspection is valid.
        If Not A3D.GlobalState.InspectionValid Then Exit Sub

        If description.HasFlag(Dimensions.ChangeDescription._Nominal_Value) OrElse
            description.HasFlag(Dimensions.ChangeDescription._Toleranced_Values) Then
            _CADControl.RedisplaySelectedFeature(A3D.CurrentWP)
        End If

    End Sub

    Private Sub _A3DEvents_DimensionDeleted(theDimension As Dimension) Handles _A3DEvents.DimensionDeleted
        MyTrace.LogCallInfo(TS_CAD, TraceEventType.Information)

        ' The feature is Nothing when the dimension has no first end point; the dataset is still
        ' identified by the dimension's ID.
        RemoveDataSet(theDimension.EndPoint1?.Feature, theDimension.ID)
        'Remove ALL cad values
        A3D.EventManager.RaiseEvent_RequestRedraw(DrawingCollection.MainLayerTypes.Dimensions, 16) 'Redraw feature dimensions
        _CADControl.RedisplaySelectedFeature(A3D.CurrentWP) 'Redisplay dataset in case dimension values have been deleted
    End Sub

    Private Sub _A3DEvents_ShowProbeManager() Handles _A3DEvents.ShowProbeManager
        ' The probe manager is only shown from here in offline mode.
        If A3D.GlobalState.OfflineMode Then CADControl.ShowProbeManager()

    End Sub

    Private Sub _A3DEvents_RequestDiagnosticsFiles(TempFolder As String, ByRef FilePaths As List(Of String)) Handles _A3DEvents.RequestDiagnosticsFiles
        ' Adds the CAD file to the diagnostics only when properties exist and the filename is not
        ' blank.
        If String.IsNullOrWhiteSpace(_wptProperties?.CADFilename) Then Exit Sub

        FilePaths.Add(_wptProperties.CADFilename)
    End Sub

    ''' <summary>
    ''' The points fit entry is removed first, then the stored feature data, and only then is the
    ''' control told.
    ''' </summary>
    Friend Sub FeatureDeleted(wpt As WorkpieceType, theFeature As Feature)
        MyTrace.LogCallInfo(TS_CAD, TraceEventType.Information)

        DeletePointsFitFeatureIfUsed(theFeature)
        RemoveFeatureData(theFeature)
        _CADControl.FeatureDeleted(wpt, theFeature)

    End Sub

    Private Sub _A3DEvents_Newfeature(theFeature As Feature) Handles _A3DEvents.Newfeature
        DebugTracer.MyDebugTrace.LogCallInfo(TS_CAD, TraceEventType.Information)
        _CADControl.Newfeature(theFeature)
    End Sub

    Private Sub _A3DEvents_FeaturesChanged(wpt As WorkpieceType, description As A3DEventManagerCore.FeaturesChangedDescription) Handles _A3DEvents.FeaturesChanged
        _CADControl.FeaturesChanged(wpt, description)
    End Sub


    Private Sub _A3DEvents_SafeVolumeComponentChanged(wpt As WorkpieceType) Handles _A3DEvents.SafeVolumeComponentChanged
        _CADControl.SafeVolumeComponentChanged(wpt, wpt.SafeVolumeComponent)
    End Sub

    Private Sub _A3DEvents_ShowProbePathStateChanged(state As Boolean) Handles _A3DEvents.ShowProbePathStateChanged
        _CADControl.ShowProbePathStateChanged(state)
    End Sub

    Private Sub _A3DEvents_ReferenceFeaturesChanged(wpt As WorkpieceType, theFeature As Feature) Handles _A3DEvents.ReferenceFeaturesChanged
        _CADControl.ReferenceFeaturesChanged(wpt, theFeature)
        ' The points fit is cleared only when alignment is used, but the results are always
        ' cleared and the fit status refreshed.
        If UsesAlignment Then
            ClearWPTPointsFit(False)
        End If
        ClearAllResults()

        UpdateBestFitStatus()
    End Sub

    Private Sub _A3DEvents_DataPointsActualChanged(theFeature As Feature, wp As Workpiece, numPoints As Integer) Handles _A3DEvents.DataPointsActualChanged

        'Need to clear the points fit if the data points result is set for one of the best fit features
        'Also, need to recalculate the points fit if one of its best fit features has been changed

        If _programManager.ProgramActive Then Exit Sub 'No need to recalculate if running program as features won't be changing.

        'Update the point fit features if using alignment
        If UsesAlignment Then _wptProperties.PointsFit.FeatureActualsChanged(theFeature, wp)

        ' A change to a reference feature invalidates every result; other features clear only
        ' their own results.
        If theFeature.IsReferenceFeature Then 'Clear all results
            ClearAllResults()
            UpdateBestFitStatus()
        Else
            ClearResults(theFeature)
        End If
    End Sub

    Private Sub _A3DEvents_RequestCADRMS(ByRef RMSValue As Double, ByRef handled As Boolean) Handles _A3DEvents.RequestCADRMS

        Try
            ' Acts only if no earlier handler answered and the points fit is done; it then claims
            ' the request and supplies the fit's RMS error.
            If handled OrElse Not WPTPointsFitDone Then Exit Sub

            handled = True
            RMSValue = _wptProperties.PointsFit.RMSError

        Catch ex As Exception
            'Handled in A3D error handler
        End Try
    End Sub

    Private Sub _A3DEvents_RequestAlignmentFeatures(features As List(Of Feature), ByRef handled As Boolean) Handles _A3DEvents.RequestAlignmentFeatures

        'Will supply alignmnet features and just send a request to get the basic features
        'If nbo points fit features defined otherwise will return the points fit features defined

        Try
            If handled OrElse Not WPTPointsFitDone Then Exit Sub

            handled = True

            ' With no points fit features defined, the reference plane, line and point are added
            ' in that order when present; otherwise only fit features with UseInFit set are added.
            If WorkpieceTypeProperties.PointsFit.PointsFitFeatures.Count = 0 Then
                Dim ref = A3D.CurrentWP.Type.Features.ReferenceFeatures

                If ref.PlaneFeature IsNot Nothing Then features.Add(ref.PlaneFeature)
                If ref.LineFeature IsNot Nothing Then features.Add(ref.LineFeature)
                If ref.PointFeature IsNot Nothing Then features.Add(ref.PointFeature)
            Else
                For Each cadrFeature In WorkpieceTypeProperties.PointsFit.PointsFitFeatures
                    If cadrFeature.UseInFit Then features.Add(cadrFeature.Feature)
                Next
            End If

        Catch ex As Exception
            'Handled in A3D error handler
        End Try
    End Sub


    Private Sub _programManager_OnFeatureStarted(theProgram As CNCProgram, e As ProgramEventArgs) Handles _programManager.OnFeatureStarted
        _CADControl.OnFeatureStarted(e.CurrentWorkpiece, e.CurrentFeature)
        ' Before a program measures a feature, the points fit and all results are cleared if the
        ' fit uses that feature or it is a reference feature; otherwise only that feature's
        ' results are cleared.
        If IsFeatureUsedInPointsFit(e.CurrentWorkpiece, e.CurrentFeature) OrElse e.CurrentFeature.IsReferenceFeature Then
            ClearWPTPointsFit(False) 'Clear the point fit if it is using this feature or it is a reference feature
            ClearAllResults()

        Else 'Only clear the results if necessary
            ClearResults(e.CurrentFeature)
        End If

    End Sub

End Class
