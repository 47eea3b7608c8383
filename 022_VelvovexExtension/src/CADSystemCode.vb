' Connects application events from the program manager, CAD import, vision manager and main UI to
' the CAD control and viewer, and keeps per-feature model offsets and points-fit settings in
' _wptProperties. Import callbacks are queued onto the application form's thread with BeginInvoke
' before they touch forms or the scene. Feature completion decides whether to run the workpiece
' points fit and which cached results to drop. Model offsets use NaN to mean "no per-feature
' value, use the workpiece default". Dispose releases controls and references, then shuts down the
' geometry engine, at most once per instance.
Option Explicit On
Option Infer On
Imports VelvovexCAD
Imports Velvovex.GlobalTypes
Imports Velvovex.A3DUtilities
Imports Velvovex.A3DCore
Imports VelvovexCADInterface
Imports Velvovex.A3DCommonUI

Imports System.Collections.ObjectModel
Imports System.Drawing.Imaging
Imports System.Linq
Imports System.Math
Imports System.Xml.Linq
Imports CADTypes
Imports System.Runtime.CompilerServices

Imports A3DCoinRenderer

Partial Class CADSystem
  Inherits Velvovex3D.ApplicationExtension
  Implements IDisposable
  Implements ICadCoordinateSystem
  Implements ICADManager

#Region "Constants and variables"

  'Used for setting probe state

  Private Structure PointsFitData
    Dim Mode As PointsFitMode
    Dim ShowDebugOptions As Boolean
    Dim Workpiece As Workpiece
    Dim NumFeatures As Integer
    Dim NumPoints As Integer
    Dim FeatureMap() As Integer
    Dim FaceIds() As Integer
    Dim FeaturePoints() As Integer
    Dim DataPoints() As CoOrdinate
    Dim OrigDataPoints As List(Of CoOrdinate)
    Dim centreDataPoints As List(Of CoOrdinate)
    Dim StylusRads() As Double
    Dim ApproachVectors() As CoOrdinate
    Dim FeatureDataPointWeights() As Double
  End Structure
  Private Enum PointsFitMode As Integer
    CAD_Compare = 0
    WPC_FROM_CAD = 1
  End Enum
  ''' <summary>
  ''' Results of one points fit, delivered to PointsFitCompletedEventHandler along with a CADError.
  ''' </summary>
  Friend Structure PointsFitResultsData
    Dim Uncertainty As Double
    Dim Transform As List(Of Double)
    Dim RMSError As Double
    Dim CurrentRMS As Double
    Dim Points() As CoOrdinate
    Dim ApproachVectors() As CoOrdinate
    Dim StylusRads() As Double
    Dim ModelPoints() As CoOrdinate
    Dim ModelNormals() As CoOrdinate
    Dim PointsErrors() As Double
  End Structure
  ''' <summary>
  ''' Application-level error codes, produced from the geometry engine's codes by ConvertErrorCode.
  ''' </summary>
  Friend Enum CADError As Integer
    OK
    [Error]
    NotFound
    ComputationError
    InvalidVector
    Timeout
    UserAborted
    NoPointsToFit
    InvalidPointsFitMode
    NoCADModelLoaded
  End Enum

#End Region
#Region "Events"
  ''' <summary>
  ''' Cancel is ByRef, so a value a handler assigns is visible to the code that raised the event.
  ''' </summary>
  Friend Delegate Sub PointsFitStateEventEventHandler(mode As Integer, iteration As Integer, bestRMSValue As Double, RMSValue As Double, ByRef Cancel As Boolean)
  Friend Delegate Sub PointsFitCompletedEventHandler(err As CADError, pointsFitResultsData As PointsFitResultsData)
  Friend Delegate Sub PointsFitUpdatedEventHandler()
#End Region

#Region "Properties"

  'Probe display
  Public Enum ProbeStates As Integer
    Hide
    ShowInactive
    ShowActive
    ''' <summary>
    ''' Disabled has the same value as ShowInactive (1), so comparisons and Select Case cannot tell
    ''' the two names apart.
    ''' </summary>
    Disabled = ShowInactive   ' the name some callers use
  End Enum


#End Region

  ''' <summary>
  ''' The CAD control is notified first, and then cached results are cleared. When an alignment
  ''' points fit is still due and allowed, it runs and every result is cleared because the fit
  ''' transform changes. Invalid reference-feature actuals, or a completed reference feature, also
  ''' clear everything. Otherwise only this feature's results are dropped.
  ''' </summary>
  Private Sub _programManager_OnFeatureCompleted(theProgram As CNCProgram, e As CNCProgram.ProgramEventArgs) Handles _programManager.OnFeatureCompleted
    _CADControl.OnFeatureCompleted(e.CurrentWorkpiece, e.CurrentFeature)
    If UsesAlignment AndAlso Not WPTPointsFitDone AndAlso OKToDoPointsFit(e.CurrentWorkpiece) Then
      UpdateCADPointsFit(e.CurrentWorkpiece)
      ClearAllResults()
    ElseIf Not e.CurrentWorkpiece.Type.Features.ReferenceFeatures.ActualsValid(e.CurrentWorkpiece) Then
      ClearAllResults()
    ElseIf e.CurrentFeature.IsReferenceFeature Then
      ClearAllResults()
    Else
      ClearResults(e.CurrentFeature)
    End If
  End Sub

  Private Sub _programManager_OnFeatureReMeasured(theProgram As CNCProgram, e As CNCProgram.ProgramEventArgs) Handles _programManager.OnFeatureReMeasured
    _CADControl.OnFeatureReMeasured(e.CurrentWorkpiece, e.CurrentFeature)
  End Sub

  Private Sub _programManager_OnProgramStarted(theProgram As CNCProgram, e As CNCProgram.ProgramEventArgs) Handles _programManager.OnProgramStarted
    _CADControl.Cleanup()
  End Sub

  Private Sub _programManager_OnProgramCompleted(theProgram As CNCProgram, e As CNCProgram.ProgramEventArgs) Handles _programManager.OnProgramCompleted
    _CADControl.UpdateAllFeatureDisplayStates()
    _CADControl.OnProgramCompleted()
  End Sub

  Private Sub _programManager_ProgramInitialisedForRun() Handles _programManager.ProgramInitialisedForRun
    _CADControl.ProgramInitialisedForRun()
  End Sub

  ''' <summary>
  ''' BeginInvoke returns without waiting, so the completion handler runs later on the form's thread
  ''' and not inside the import callback.
  ''' </summary>
  Private Sub _CADImport_ImportFileAborted() Handles _CADImport.ImportFileAborted
    CType(A3D, A3DCoreApp).AppForm.BeginInvoke(Sub() ImportFileCompleted(False))
  End Sub

  Private Sub _CADImport_ImportFileDone() Handles _CADImport.ImportFileDone
    CType(A3D, A3DCoreApp).AppForm.BeginInvoke(Sub() FileImported())
  End Sub

  Private Sub _CADImport_ImportFileError() Handles _CADImport.ImportFileError
    CType(A3D, A3DCoreApp).AppForm.BeginInvoke(Sub() FileImportError())
  End Sub

  ''' <summary>
  ''' The failed filename is passed to the CAD control before _currentFilename is reset, so the
  ''' control still receives the name.
  ''' </summary>
  Private Sub FileImportError()
    CloseCADImportForm()
    _CADImport.Abort()
    _CADControl.FileFailedToLoad(_currentFilename)
    _currentFilename = ""
  End Sub

  ''' <summary>
  ''' The scenegraph is rebuilt first, and any previous ModelVisual is removed before the new one is
  ''' added, so the scene holds at most one model visual. Dimensions-changed is then raised for the
  ''' current workpiece type.
  ''' </summary>
  Private Sub FileImported()
    _CADViewer.CreateScenegraph(True)
    If _currentModel IsNot Nothing Then
      _scene.General.Remove(_currentModel)
    End If
    _currentModel = New ModelVisual()
    _scene.General.Add(_currentModel)
    CType(A3D, A3DCoreApp).DimensionsHaveChanged(A3D.CurrentWP.Type, Dimensions.ChangeDescription.All)
  End Sub

  Private Sub _CADImport_RenderingDone() Handles _CADImport.RenderingDone
    CType(A3D, A3DCoreApp).AppForm.BeginInvoke(Sub() ImportFileCompleted(True))
  End Sub

  ''' <summary>
  ''' Most engine codes map one-to-one. CAD_PointsFitDataNotAvailable becomes NoCADModelLoaded, and
  ''' any code not listed falls back to Error.
  ''' </summary>
  Friend Function ConvertErrorCode(err As VelvovexCAD.CADError) As CADError
    Dim result As CADError
    Select Case err
      Case VelvovexCAD.CADError.CAD_OK
        result = CADError.OK
      Case VelvovexCAD.CADError.CAD_Error
        result = CADError.[Error]
      Case VelvovexCAD.CADError.CAD_NotFound
        result = CADError.NotFound
      Case VelvovexCAD.CADError.CAD_ComputationError
        result = CADError.ComputationError
      Case VelvovexCAD.CADError.CAD_InvalidVector
        result = CADError.InvalidVector
      Case VelvovexCAD.CADError.CAD_Timeout
        result = CADError.Timeout
      Case VelvovexCAD.CADError.CAD_UserAborted
        result = CADError.UserAborted
      Case VelvovexCAD.CADError.CAD_NoPointsToFit
        result = CADError.NoPointsToFit
      Case VelvovexCAD.CADError.CAD_InvalidPointsFitMode
        result = CADError.InvalidPointsFitMode
      Case VelvovexCAD.CADError.CAD_PointsFitDataNotAvailable
        result = CADError.NoCADModelLoaded
      Case Else
        result = CADError.[Error]
    End Select
    Return result
  End Function

  ''' <summary>
  ''' The CAD workpiece gets its own current MTC. Every other workpiece gets the stored points-fit
  ''' transform.
  ''' </summary>
  Private Sub _A3DEvents_RequestWPTransform(wp As Workpiece, ByRef externalMTC As Transform) Handles _A3DEvents.RequestWPTransform
    If wp Is _CADWorkpiece Then
      externalMTC = _CADWorkpiece.TransformCurrentMTC
    Else
      externalMTC = _wptProperties.PointsFitTransform
    End If
  End Sub

  Private Sub _A3DEvents_MainUIFormChanged(frm As Form) Handles _A3DEvents.MainUIFormChanged
    AppForm = frm
  End Sub

  ''' <summary>
  ''' The translation and the OffsetSet flag are updated before the change event is raised, so
  ''' listeners see the new offset.
  ''' </summary>
  Friend Sub SetWorkpieceOffset(WPC_offset As CoOrdinate)
    A3D.CurrentWP.SetTranslationFromOffsetCoord(WPC_offset)
    A3D.CurrentWP.OffsetSet = True
    CType(_A3DEvents, A3DEventManagerCore).RaiseEvent_CurrentWorkpieceChanged(A3D.CurrentWP, 0)
  End Sub

  ''' <summary>
  ''' Only features that have a per-feature offset (not NaN) are reset and have their cache cleared.
  ''' The control is told whether any reset feature takes part in the points fit. The ?. call skips
  ''' this when there is no control.
  ''' </summary>
  Friend Sub ClearAllFeatureOffsets()
    Dim usedInPointsFit As Boolean = False
    Dim wp As Workpiece = A3D.CurrentWP
    For Each featureData As CADFeatureData In _wptProperties.FeaturesData
      If Not Double.IsNaN(featureData.ModelOffset) Then
        featureData.ModelOffset = Double.NaN
        featureData.ClearCachedResult()
        If IsFeatureUsedInPointsFit(wp, featureData.Feature) Then
          usedInPointsFit = True
        End If
      End If
    Next
    _CADControl?.ModelOffsetChanged(usedInPointsFit)
  End Sub

  ''' <summary>
  ''' Returns only the per-feature override. NaN means either no override or no feature data.
  ''' Compare GetModelOffset, which falls back to the default.
  ''' </summary>
  Friend Function GetFeatureOffset(f As Feature) As Double
    Dim featureData As CADFeatureData = GetFeatureData(f, f.ID)
    If featureData IsNot Nothing Then
      Return featureData.ModelOffset
    Else
      Return Double.NaN
    End If
  End Function

  ''' <summary>
  ''' Effective offset: the per-feature value when set, otherwise the workpiece default. Example:
  ''' feature offset NaN with default 0.2 returns 0.2.
  ''' </summary>
  Friend Function GetModelOffset(f As Feature) As Double
    Dim featureData As CADFeatureData = GetFeatureData(f, f.ID)
    If featureData IsNot Nothing AndAlso Not Double.IsNaN(featureData.ModelOffset) Then
      Return featureData.ModelOffset
    Else
      Return _wptProperties.ModelOffset
    End If
  End Function

  Friend Function GetModelOffset() As Double
    Return _wptProperties.ModelOffset
  End Function

  ''' <summary>
  ''' Sets the default offset and the override for f (pass NaN to remove it). redoFit becomes true
  ''' only when fit features exist and either f is used in the fit or some fit feature has no
  ''' override and so depends on the default that just changed. The redraw request is made only when
  ''' fit features exist.
  ''' </summary>
  Friend Sub SetModelOffsets(f As Feature, featureOffset As Double, defaultOffset As Double, ByRef redoFit As Boolean)
    _wptProperties.ModelOffset = defaultOffset
    For Each featureData As CADFeatureData In _wptProperties.FeaturesData
      If featureData.Feature Is f Then
        featureData.ModelOffset = featureOffset
        featureData.ClearCachedResult()
      End If
    Next
    redoFit = False
    If _wptProperties.PointsFit.PointsFitFeatures.Count <> 0 Then
      Dim wp As Workpiece = A3D.CurrentWP
      If f IsNot Nothing AndAlso IsFeatureUsedInPointsFit(wp, f) Then
        redoFit = True
      Else
        For Each fitFeature As CADPointsFitFeature In _wptProperties.PointsFit.PointsFitFeatures
          If fitFeature.Feature IsNot Nothing AndAlso Double.IsNaN(GetFeatureData(fitFeature.Feature, fitFeature.Feature.ID).ModelOffset) Then
            redoFit = True
            Exit For
          End If
        Next
      End If
      CType(A3D.EventManager, A3DEventManagerCore).RaiseEvent_RequestRedraw(DrawingCollection.MainLayerTypes.Dimensions, 16)
    End If
  End Sub

  Private Sub _A3DEvents_UpdateMainViewFonts() Handles _A3DEvents.UpdateMainViewFonts
    _CADControl.MadeActive(True)
  End Sub

  ''' <summary>
  ''' Returns Nothing unless the feature is in the fit list, has at least one face ID and is marked
  ''' UseInCompare. The returned read-only view wraps the live FaceIds list.
  ''' </summary>
  Friend Function GetFacesForFeature(theFeature As Feature) As ReadOnlyCollection(Of Integer)
    If _wptProperties.PointsFit.PointsFitFeatures.Count >= 0 Then
      Dim fitFeature As CADPointsFitFeature = _wptProperties.PointsFit.PointsFitFeatures.Find(Function(ff) ff.Feature Is theFeature)
      If fitFeature IsNot Nothing AndAlso fitFeature.FaceIds.Count > 0 AndAlso fitFeature.UseInCompare Then
        Return fitFeature.FaceIds.AsReadOnly()
      End If
    End If
    Return Nothing
  End Function

  ''' <summary>
  ''' Null-conditional calls make this a no-op when the feature has no data or no CADPoints list.
  ''' </summary>
  Friend Sub CADPointsChanged(theFeature As Feature)
    If theFeature IsNot Nothing Then
      GetFeatureData(theFeature, theFeature.ID)?.CADPoints?.Clear()
    End If
  End Sub

  ''' <summary>
  ''' Probe-path changes take precedence. If both layers are flagged, only the probe path is
  ''' refreshed.
  ''' </summary>
  Private Sub _A3DEvents_RequestRedraw(WhatChanged As DrawingCollection.DrawingLayerType, millisdelay As Integer) Handles _A3DEvents.RequestRedraw
    If WhatChanged.Contains(DrawingCollection.MainLayerTypes.Probepath) Then
      _CADControl.ProbePathChanged()
    ElseIf WhatChanged.Contains(DrawingCollection.MainLayerTypes.Safevolumes) Then
      _CADControl.RefreshCurrentVolumes()
    End If
  End Sub

  ''' <summary>
  ''' Controls and forms are disposed only when disposing is True. References are dropped and the
  ''' geometry engine shut down on either path, and disposedValue keeps a second call from repeating
  ''' any of it.
  ''' </summary>
  Protected Overridable Sub Dispose(disposing As Boolean)
    If Not disposedValue Then
      If disposing Then
        If _CADViewerControl IsNot Nothing Then
          _CADViewerControl.Dispose()
        End If
        If _fmCADImport IsNot Nothing Then
          _fmCADImport.Dispose()
        End If
      End If
      _CADViewer = Nothing
      _fmAlignCADToMachine?.Dispose()
      _fmAlignCADToMachine = Nothing
      _A3DEvents = Nothing
      _programManager = Nothing
      _CADControl = Nothing
      _fmCAD = Nothing
      _probePositionTimer = Nothing
      _CADImport = Nothing
      _wptProperties = Nothing
      _visionManager = Nothing
      _CADOutput = Nothing
      _fmCADImport = Nothing
      _CADWorkpiece = Nothing
      _CADViewerControl = Nothing
      _CADInterface = Nothing
      _inspectionProperties = Nothing
      _pointsFitData = Nothing
      VelvovexCAD.GeometryEngine_Shutdown()
    End If
    disposedValue = True
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

  ''' <summary>
  ''' Any capture exception is swallowed, and Handled is still set to True whenever a CAD control
  ''' exists. Without a control, Handled keeps its incoming value.
  ''' </summary>
  Private Sub _visionManager_ExternalImageRequest(ByRef ImageDetails As Velvovex.A3DCore.VisionTypes.MetrologyImageDetails, ByRef imageStruct As ImageStructure, ByRef Handled As Boolean) Handles _visionManager.ExternalImageRequest
    Dim imageScale As Double
    If _CADControl IsNot Nothing Then
      Try
        _CADControl.CaptureCameraImage(ImageDetails.Position, imageStruct, imageScale)
      Catch ex As Exception
      End Try
      Handled = True
    End If
  End Sub

  Private Sub _visionManager_CameraPropertiesChanged(cameraSize As Size, pixelsPerMM As Double) Handles _visionManager.CameraPropertiesChanged
    UpdateCameraProperties(cameraSize, pixelsPerMM)
  End Sub

  ''' <summary>
  ''' The stored value is the reciprocal of the input, for example 20 pixels/mm becomes 0.05 mm per
  ''' pixel. Zero stays 0.0 to avoid dividing by zero. The viewer is updated only when a CAD control
  ''' exists.
  ''' </summary>
  Private Sub UpdateCameraProperties(cameraSize As Size, pixelsPerMM As Double)
    Try
      _cameraSize = cameraSize
      _pixelsPerMM = If(pixelsPerMM = 0.0, 0.0, 1.0 / pixelsPerMM)
      If _CADControl IsNot Nothing Then
        _CADViewer?.SetCameraProperties(cameraSize.Width, cameraSize.Height, _pixelsPerMM)
      End If
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Returns the stored reciprocal (mm per pixel), not the pixels-per-mm value originally passed to
  ''' UpdateCameraProperties.
  ''' </summary>
  Friend Sub GetCameraProperties(ByRef cameraSize As Size, ByRef pixelsPerMM As Double)
    cameraSize = _cameraSize
    pixelsPerMM = _pixelsPerMM
  End Sub

  Private Sub _A3DEvents_MainToolbarResized(tb As ToolStrip) Handles _A3DEvents.MainToolbarResized
    If CADControl IsNot Nothing Then
      CADControl.MainToolbarResized(tb)
    End If
  End Sub

  ''' <summary>
  ''' Every string starts empty, so null inputs, an invalid actual or a swallowed exception all
  ''' yield blank text. Surface sets no XYZ or D fields, and Curve sets only a length.
  ''' </summary>
  Friend Function GetFeatureInfo(wp As Workpiece, theFeature As Feature) As FeatureInfo
    Dim info As New FeatureInfo()
    info.XYZDescription = ""
    info.DDescription = ""
    info.XYZValue = ""
    info.DValue = ""
    info.PointsFit = ""
    If wp Is Nothing OrElse theFeature Is Nothing OrElse info Is Nothing Then
      Return info
    End If
    Try
      Dim actual As FeatureDefinition = theFeature.Actual(wp)
      If actual IsNot Nothing AndAlso actual.Valid Then
        Select Case theFeature.Type
          Case FeatureType.Point
            info.XYZDescription = "Centre"
            Dim pointDef As PointDefinition = CType(actual, PointDefinition)
            info.XYZValue = UIFormatting.FormatCoordinateValue(pointDef.Centre)
          Case FeatureType.Line
            info.XYZDescription = "Direction"
            info.DDescription = "Length"
            Dim lineDef As LineDefinition = CType(actual, LineDefinition)
            info.XYZValue = UIFormatting.FormatVectorValue(lineDef.Direction)
            info.DValue = UIFormatting.FormatLinearValue(lineDef.ExtendedLength)
          Case FeatureType.Circle
            info.XYZDescription = "Centre"
            info.DDescription = "Diameter"
            Dim circleDef As CircleDefinition = CType(actual, CircleDefinition)
            info.XYZValue = UIFormatting.FormatCoordinateValue(circleDef.Centre)
            info.DValue = UIFormatting.FormatLinearValue(circleDef.Rad * 2)
          Case FeatureType.Plane
            info.XYZDescription = "Normal"
            info.DDescription = "D"
            Dim planeDef As PlaneDefinition = CType(actual, PlaneDefinition)
            info.XYZValue = UIFormatting.FormatVectorValue(planeDef.Plane.Normal)
            info.DValue = UIFormatting.FormatLinearValue(planeDef.Plane.d)
          Case FeatureType.Cylinder
            info.XYZDescription = "Direction"
            info.DDescription = "Diameter"
            Dim cylinderDef As CylinderDefinition = CType(actual, CylinderDefinition)
            info.XYZValue = UIFormatting.FormatVectorValue(cylinderDef.AxisDirection)
            info.DValue = UIFormatting.FormatLinearValue(cylinderDef.Rad * 2)
          Case FeatureType.Cone
            Dim coneDef As ConeDefinition = CType(actual, ConeDefinition)
            info.XYZDescription = "Centre"
            info.DDescription = "Angle"
            info.XYZValue = UIFormatting.FormatCoordinateValue(coneDef.End1)
            ' 57.29577951308232 is 180/π, so the doubled cone angle is shown in degrees. Example:
            ' ConeAngle 0.5236 gives 0.5236 × 2 × 57.2958 ≈ 60.000.
            info.DValue = Format(coneDef.ConeAngle * 2 * 57.29577951308232, "0.000")
          Case FeatureType.Sphere
            info.XYZDescription = "Centre"
            info.DDescription = "Diameter"
            Dim sphereDef As SphereDefinition = CType(actual, SphereDefinition)
            info.XYZValue = UIFormatting.FormatCoordinateValue(sphereDef.Centre)
            info.DValue = UIFormatting.FormatLinearValue(sphereDef.Rad * 2)
          Case FeatureType.Curve
            info.DDescription = "Length"
            Dim curveDef As CurveSurfaceDefinition = CType(actual, CurveSurfaceDefinition)
            info.DValue = UIFormatting.FormatLinearValue(curveDef.Length)
          Case FeatureType.Surface
        End Select
        ' Surfaces and curves report twice the stored RMS error, or "---" without feature data.
        ' Other types report twice the standard deviation of their data-point fit.
        If theFeature.Type = FeatureType.Surface OrElse theFeature.Type = FeatureType.Curve Then
          Dim featureData As CADFeatureData = GetFeatureData(theFeature, theFeature.ID)
          If featureData IsNot Nothing Then
            info.PointsFit = "+/- " & UIFormatting.FormatLinearValue(featureData.RMSError * 2)
          Else
            info.PointsFit = "---"
          End If
        Else
          info.PointsFit = "+/- " & UIFormatting.FormatLinearValue(theFeature.Actual(wp).DataPointsFitInfo.StandardDeviation * 2)
        End If
      End If
    Catch ex As Exception
    End Try
    Return info
  End Function

  ''' <summary>
  ''' Resetting the flag allows the next feature completion to run the alignment points fit again.
  ''' </summary>
  Private Sub _A3DEvents_CoordinateSystemChanged(WP As Workpiece) Handles _A3DEvents.CoordinateSystemChanged
    WPTPointsFitDone = False
  End Sub

  Private Sub _A3DEvents_DisplayLayersChanged() Handles _A3DEvents.DisplayLayersChanged
    _CADControl.DisplayLayersChanged()
  End Sub

End Class
