Option Compare Text

Imports System.ComponentModel
Imports System.IO

Imports Velvovex3D
Imports Velvovex.GlobalTypes
Imports Velvovex.A3DCore
Imports Velvovex.A3DCore.PluginData
Imports Velvovex.A3DUtilities
Imports Velvovex.A3DRenderingEngine
Imports Velvovex.A3DCoinRenderer
Imports Velvovex.A3DCommonUI
Imports Velvovex.A3DControls
Imports Velvovex.Instrumentation

Partial Public Class CADSystem
  Inherits ApplicationExtension
  Implements Velvovex.A3DCore.ICADManager

  Private Const k_default_stylus_length As Double = 20

  Private _inspectionProperties As New CADData
  Private _componentRotation(2, 2) As Double
  Private _probeState As ProbeStates = ProbeStates.Hide
  Private _probeStateSaved As ProbeStates = ProbeStates.Hide
  ''' <summary>
  ''' The default stylus vector points down the negative Z axis.
  ''' </summary>
  Private _lastStylusVector As Vector = New Vector(0, 0, -1)
  Private _lastSecondaryVector As Vector = New Vector(True)
  Private _oldView As New CADTypes.CameraView

  Private WithEvents _probePositionTimer As New System.Timers.Timer

  Public Overrides Sub AddFileListForVersionInfo(ByVal lst As List(Of FileDetails.FileEntry))
    lst.Add(New FileDetails.FileEntry("AE_CAD.dll", FileDetails.FileType.ThirdPartyDLL))
  End Sub

  Public Overrides Sub Open(ByVal appRoot As A3DRoot, ByVal uiSyncForm As Form)
    MyDebugTrace.LogCallInfo(TS_CAD, TraceEventType.Information)
    MyBase.Open(appRoot, uiSyncForm)

    VelvovexCAD.GeometryEngine_Initialise()

    ' Currently the initial setup (inputs etc.) will have already happened before extensions are loaded (unless we find some mechanism to prevent that).
    ' So this has no effect, except on a Setup -> Add Workpiece / load program (in some cases - Sorry for the confusion
    SetOrCreateCADWorkpiece(A3D.Insp)

    ' Assigned only after SetOrCreateCADWorkpiece has run. During that call _programManager and
    ' _CADControl are still Nothing, so PointsFitStateHasChanged must keep its null-conditional
    ' access.
    _A3DEvents = A3D.EventManager
    _programManager = A3D.ProgramManager
    _visionManager = A3D.VisionManager

    A3D.CADManager = Me

    CreateCADViewerControls()
    CreateCADForm()

    ' Elapsed events of the probe timer are marshalled onto the CAD form's UI thread. _fmCAD is
    ' only created by CreateCADForm just above, so this must stay after it.
    _probePositionTimer.SynchronizingObject = _fmCAD

    Try
      Dim sz As Size
      Dim f As Double = 0
      ' Camera properties are optional. They are applied only when the vision manager reports
      ' them, and any failure is ignored.
      If _visionManager.GetCameraProperties(sz, f) Then
        UpdateCameraProperties(sz, f)
      End If
    Catch ex As Exception
      ' Ignore errors as it makes no difference. Logging should have already been done.
    End Try

  End Sub

  Friend ReadOnly Property Scene As IScene
    Get
      Return _scene
    End Get
  End Property

  Friend ReadOnly Property View As IView
    Get
      Return _view
    End Get
  End Property

  Friend ReadOnly Property Model As ModelVisual
    Get
      Return _currentModel
    End Get
  End Property

  Friend ReadOnly Property CADControl As ucCAD
    Get
      Return _CADControl
    End Get
  End Property

  Friend ReadOnly Property PointsFitResults As PointsFitResultsData
    Get
      Return _pointsFitResultsData
    End Get
  End Property

  Private Sub SetOrCreateCADWorkpiece(ByVal insp As Inspection)
    ' Note: For use cases and test calls, it's important we call this from an Initialise event on the current
    ' workpiece, and not just at instance creation (as the workpiece may change after sa

    ' Find the CAD workpiece in the current instance
    Dim wpt As WorkpieceType = insp.WP.Type
    ' Reset so that a CAD workpiece from an earlier inspection is never kept. Only the first
    ' CAD-owned workpiece is used.
    _CADWorkpiece = Nothing
    For Each wp As Workpiece In wpt.Workpieces
      If wp.Owner = Workpiece.WPOwner.CAD Then
        _CADWorkpiece = wp
        Exit For
      End If
    Next
    ' Adding the CAD workpiece should not leave the inspection marked as modified, so the flag
    ' is saved here and put back at the end.
    Dim modif As Boolean = insp.Modified
    If _CADWorkpiece Is Nothing Then
      ' Add workpiece if new inspection.
      _CADWorkpiece = insp.AddNewWorkPiece(Workpiece.WPOwner.CAD)
    End If
    _wptProperties = GetWorkpieceTypeProperties(insp.WP.Type, False)
    UpdateBestFitStatus()
    insp.Modified = modif
  End Sub

  Private Sub CreateCADViewerControls()
    Dim aID As Integer
    Try
      aID = VelvovexCAD.GeometryEngine_CreateModel()

      _CADViewerControl = New VelvovexCADViewerControl With {.Name = "CADViewerControl", .BorderStyle = System.Windows.Forms.BorderStyle.None}
      _CADViewerControl.Create()
      _CADInterface = _CADViewerControl.GetCADInterface()
      _CADViewer = _CADInterface.GetCADViewer()
      _scene = New SoScene(_CADInterface)
      _view = New SoView(_CADInterface)
      _currentVolumes = New VisualCollection(_scene.Annotation)
      _bestFitDebugVisuals = New VisualCollection(_scene.Markup)
      _probeVisual = New ProbeVisual(_scene.Probe)

      Dim sAddress As IntPtr
      sAddress = VelvovexCAD.GeometryEngine_GetModel(aID)
      ' The output object wraps the native model fetched for the id from
      ' GeometryEngine_CreateModel.
      _CADOutput = New CadOutput(sAddress, _CADViewer, Me)
      _CADImport = New CADImport(_CADViewer)
      _CADControl = New ucCAD(Me, _CADViewerControl, AppForm)
      ' SetDisplayOptions and SetDisplayColours call _CADControl without a null check, so they
      ' must stay after the control is created.
      SetCADInterfaceDebugOptions(_CADInterface)
      SetDisplayOptions(CADProgramSettings.AppSettings.SetUp.DisplayOptions)
      SetDisplayColours(CADProgramSettings.AppSettings.SetUp.DisplayColours)
      _CADViewer.EnableAppEvents(True)
      CADToMachineTransformUpdated(False)
    Catch ex As Exception
      ErrorMessage.Show(Nothing, ErrorMessage.Options.None, MyLanguageFile.MsgString(MsgIds.fmCAD__ReadyToLoadCADData, 0), ex.Message)
    End Try
  End Sub

  Friend ReadOnly Property ModelLoaded As Boolean
    Get
      ' A model counts as loaded only when the current filename is not blank.
      Return Not String.IsNullOrWhiteSpace(_currentFilename)
    End Get
  End Property

  Friend ReadOnly Property PointsFitInProgress As Boolean
    Get
      Return _pointsFitInProgress
    End Get
  End Property

  Friend ReadOnly Property CADWorkpiece As Workpiece
    Get
      Return _CADWorkpiece
    End Get
  End Property

  Friend ReadOnly Property WorkpieceTypeProperties As CADWorkpieceTypeData
    Get
      Return _wptProperties
    End Get
  End Property

  Private Sub _wptProperties_PointsFitStateChanged(state As Boolean) Handles _wptProperties.PointsFitStateChanged
    PointsFitStateHasChanged(state)
  End Sub

  Private Sub PointsFitStateHasChanged(state As Boolean)

    RaiseEvent PointsFitUpdated()

    ' Null-conditional because this runs from Open before the CAD control exists.
    _CADControl?.PointsFitStateChanged(state)


    ' With _programManager Nothing the comparison yields Nothing, which If treats as False. The
    ' dimensions change is raised only when a manager exists and no program is running.
    If _programManager?.ProgramActive = False Then
      A3D.DimensionsHaveChanged(A3D.CurrentWP.Type, Dimensions.ChangeDescription.DimensionsSettingsChanged)
    End If
  End Sub

  Friend Sub ClearWPTPointsFit(clearFeatures As Boolean) Implements A3DCore.ICADManager.ClearWPTPointsFit

    _wptProperties.PointsFit.Clear(clearFeatures)
    If Not RequiresAlignment AndAlso Not UsesAlignment Then
      ClearAllResults()
      UpdateBestFitStatus()
      A3D.EventManager.RaiseEvent_RequestRedraw(DrawingCollection.MainLayerTypes.Dimensions, 16)
    End If

  End Sub

  Private Sub UpdateBestFitStatus()

    ' With no fit features and data points present, the fit is an identity transform with zero
    ' error and is marked done.
    If Not RequiresAlignment AndAlso Not UsesAlignment Then
      ' No points were used in the original pointsfit, so default to true.
      _wptProperties.PointsFit.SetTransform(New Transform, 0, 0)
      _wptProperties.PointsFit.FitDone = True

      ' Calc the RMS error from current imported reference points.
      ' The original imported data is used for each pointsfit,
      ' so is not affected by the best fit transform.
      Dim uEr As Feature = A3D.CurrentWP.Type.Features.ReferenceFeatures.PlaneFeature
      Dim vEr As Feature = A3D.CurrentWP.Type.Features.ReferenceFeatures.LineFeature
      Dim tofEr As Feature = A3D.CurrentWP.Type.Features.ReferenceFeatures.PointFeature
      Dim sumSq As Double = 0
      Dim pointCount As Integer = 0
      If uEr IsNot Nothing Then
        Dim uErf = uEr.Actual(A3D.CurrentWP)
        If uErf IsNot Nothing Then
          For Each pntFit In uErf.DataPointsFitInfo.DataPointFits
            sumSq += pntFit.PointError * pntFit.PointError
            pointCount += 1
          Next
        End If
      End If
      If vEr IsNot Nothing Then
        Dim vErf = vEr.Actual(A3D.CurrentWP)
        If vErf IsNot Nothing Then
          For Each pntFit In vErf.DataPointsFitInfo.DataPointFits
            sumSq += pntFit.PointError * pntFit.PointError
            pointCount += 1
          Next
        End If
      End If
      If tofEr IsNot Nothing Then
        Dim tofErf = tofEr.Actual(A3D.CurrentWP)
        If tofErf IsNot Nothing Then
          For Each pntFit In tofErf.DataPointsFitInfo.DataPointFits
            sumSq += pntFit.PointError * pntFit.PointError
            pointCount += 1
          Next
        End If
      End If
      ' This is the square root of the mean squared error over all reference points, or 0 when
      ' there are no points.
      _wptProperties.PointsFit.RMSError = If(pointCount > 0, Math.Sqrt(sumSq / pointCount), 0)

      ' Notifies the UI control, to update the enabled states.
      PointsFitStateHasChanged(True)

      RaiseEvent PointsFitUpdated()
    End If
  End Sub

  Friend Property WPTPointsFitDone As Boolean Implements ICADManager.WPTPointsFitDone
    Get
      Return _wptProperties.PointsFit.FitDone
    End Get

    Set(value As Boolean)
      If UsesAlignment Then
        ' A True value is always applied again and clears results. A False value applies only
        ' when the fit is currently done. Nothing happens unless alignment is used.
        If value OrElse _wptProperties.PointsFit.FitDone <> value Then
          _wptProperties.PointsFit.FitDone = value
          ClearAllResults()
        End If
      End If
    End Set
  End Property

  Friend ReadOnly Property CADInterface As CADInterface
    Get
      Return _CADInterface
    End Get
  End Property

  Friend ReadOnly Property CurrentFilename As String
    Get
      Return _currentFilename
    End Get
  End Property

  Friend Property ProbeState() As ProbeStates
    Get
      Return _probeState
    End Get
    Set(ByVal pState As ProbeStates)
      _probeState = pState

      Dim fmGuiProbeState As CADTypes.DMEInterfaceState = CADTypes.DMEInterfaceState.Off
      Select Case pState
        Case ProbeStates.Hide
          fmGuiProbeState = CADTypes.DMEInterfaceState.Off
        Case ProbeStates.ShowActive
          fmGuiProbeState = CADTypes.DMEInterfaceState.On_Active
        Case ProbeStates.ShowInactive
          fmGuiProbeState = CADTypes.DMEInterfaceState.On_Inactive
          ' Synchronises once straight away so the probe does not wait for the first timer tick.
          SyncToLiveProbePosition(True)
      End Select
      _CADViewer.EnableDMEInterface(fmGuiProbeState, False)

      ShowCurrentVolumesAndGrid(_CADControl)

      If pState = ProbeStates.ShowInactive Then
        ' Timer.Interval is in milliseconds, so while the probe is shown inactive its position
        ' is polled every 20 ms. Every other state stops the timer.
        _probePositionTimer.Interval = k_default_stylus_length
        _probePositionTimer.Enabled = True
      Else
        _probePositionTimer.Enabled = False
      End If
    End Set
  End Property

  Friend ReadOnly Property CanActiveControlBeChanged As Boolean
    Get
      ' While the align-to-machine form is visible, the active control must not change.
      If IsFormVisible(_fmAlignCADToMachine) Then
        Return False
      End If
      Return True
    End Get
  End Property

  Friend ReadOnly Property CADViewerControl As VelvovexCADViewerControl
    Get
      Return _CADViewerControl
    End Get
  End Property

  Friend Sub ClearAndUpdateDisplay(feature As Feature)
    ClearResults(feature)
    A3D.EventManager.RaiseEvent_RequestRedraw(DrawingCollection.MainLayerTypes.Dimensions, 16)
    _CADControl.RedisplaySelectedFeature(A3D.CurrentWP)
  End Sub

  Friend ReadOnly Property CADViewer As CADViewer
    Get
      Return _CADViewer
    End Get
  End Property

  Friend ReadOnly Property CADOutput As CadOutput
    Get
      Return _CADOutput
    End Get
  End Property

  Friend ReadOnly Property CADImport As CADImport
    Get
      Return _CADImport
    End Get
  End Property

  Public Sub ShowVisualTree()
    ' Only one visual tree form exists at a time. A new one is created only after the previous
    ' one has been disposed.
    If _fmVisualTree Is Nothing OrElse _fmVisualTree.IsDisposed Then
      Me._fmVisualTree = New VisualTreeForm
      _fmVisualTree.TopMost = True
      _fmVisualTree.SetScene(_scene)
      _fmVisualTree.Show()
    End If
  End Sub

  Public Overrides Sub KeyDownHandler(e As KeyEventArgs)
    If e.Alt AndAlso IsFormVisible(_fmCAD) Then
      _fmCAD.ShowOrActivate(A3D.MainUIForm, False)
      _fmCAD.Focus()
    End If
  End Sub

  ' The best we can do is quickly check the state but won't stop a call sometime later checking
  ' that it is good while an event is actually fired
  Friend Function IsFormVisible(theForm As Form) As Boolean
    ' Disposing is checked as well as IsDisposed, so a form that is being torn down counts as
    ' not visible.
    If theForm Is Nothing OrElse theForm.IsDisposed OrElse theForm.Disposing OrElse Not theForm.Visible Then
      Return False
    End If

    Return True
  End Function

  Public Overrides Function GetInspectionProperties() As IPluginProperties
    Return _inspectionProperties
  End Function

  Public Overrides Sub SetInspectionProperties(ByVal insp As Inspection, ByVal data As IPluginProperties)
    ' This is called whenthe inspection is loaded or new one created.
    _inspectionProperties = DirectCast(data, CADData)
    ' In case of new inspection the workpiece properties will already have been initialised. But in case of program load the call order is different and they have not ut we can retrieve them anyway.
    _wptProperties = GetWorkpieceTypeProperties(insp.WP.Type, False)
    CADToMachineTransformUpdated(False)

    ' To make a conservative change for this release (bug AI-50) this code is added to workaround a problem that can
    ' happen after loading a saved program. Previously the checks on this were done in the DimensionsHaveChanged handler but
    ' a bug in the DimensionsHaveChanged logic prevents this happening.
    CheckCADFile(_fmCAD)
    ' Re-raised after load so the UI enabled states match the fit state stored with the program.
    PointsFitStateHasChanged(WPTPointsFitDone)
  End Sub

  Private Sub ClearCADData()
    Dim wpt As WorkpieceType = A3D.CurrentWP.Type
    _inspectionProperties.Clear()
    _wptProperties = GetWorkpieceTypeProperties(wpt, False)
    _CADControl.Reload()
    ' Clears the six custom view slots, 0 to 5.
    For idx As Integer = 0 To 5
      _CADControl.CustomViewSet(idx, Nothing, 0)
    Next
  End Sub

  Friend Sub RedisplaySelectedFeature(ByVal wp As Workpiece)
    _CADControl.RedisplaySelectedFeature(wp)
  End Sub

  ''' <summary>
  ''' If performance is poor consider only showing points after Points Fit and only calling GetFacesForFeature when changing Pointsfit result
  ''' </summary>
  Friend Sub SetReportFeature(ByVal selectedFeature As Feature, selectedDataSetID As Guid)
    Dim displayed = _CADControl.FeatureBeingDisplayedChanged(selectedFeature, False, selectedDataSetID, True)
    _curCompareFeature = displayed.Item1
    _curCompareDataSetId = displayed.Item2

    If Not selectedFeature Is Nothing Then
      If UsesAlignment AndAlso Not Me.WPTPointsFitDone Then
        ' The fit is run on demand. If it cannot be done, the comparison is refused with a
        ' localised error instead of showing unaligned points.
        If Not UpdateCADPointsFit(A3D.CurrentWP) Then
          Throw New Exception(MyLanguageFile.MsgString(MsgIds.AE_CAD__ReportComparisonRequiresFit, 0))
        End If
      End If
      Dim fd As CADFeatureData = GetFeatureData(selectedFeature, selectedDataSetID)
      ' CAD points are recalculated from the feature's faces on every selection.
      fd.UpdateCADPoints(Me, A3D.CurrentWP, GetFacesForFeature(selectedFeature))
      _CADControl.ShowCADComparePoints(fd, False, CADProgramSettings.AppSettings.SetUp.MarkupLineWidth)
    End If
  End Sub

  Friend Sub ClearReportFeature()
    If Not _curCompareFeature Is Nothing Then
      _CADControl.FeatureBeingDisplayedChanged(_curCompareFeature, False, _curCompareDataSetId, True)
    End If
    _curCompareFeature = Nothing
    ' Assigning Nothing to a Guid gives Guid.Empty.
    _curCompareDataSetId = Nothing
  End Sub

  Friend Function GetFeatureData(selectedFeature As Feature, selectedDatasetId As Guid) As CADFeatureData
    If selectedFeature Is Nothing Then
      Return Nothing
    End If

    ' Entries are matched by feature reference identity together with the dataset id. A missing
    ' pair is created and stored, so the result is Nothing only when the feature is Nothing, and
    ' each pair has at most one entry.
    Dim fd As CADFeatureData = _wptProperties.FeaturesData.Find(
      Function(feature) feature.FeatureReference Is selectedFeature AndAlso feature.DataSetID = selectedDatasetId
      )
    If fd Is Nothing Then
      fd = New CADFeatureData(selectedFeature, selectedDatasetId)
      _wptProperties.FeaturesData.Add(fd)
    End If
    Return fd
  End Function

  Friend ReadOnly Property RequiresAlignment As Boolean
    Get
      ' True when the CAD workpiece has no data points of its own.
      Return Not _CADWorkpiece.HasDataPoints
    End Get
  End Property


  ''' <summary>
  ''' True if any features are selected in Points Fit Setup
  ''' </summary>
  Friend ReadOnly Property UsesAlignment As Boolean
    Get
      ' True only when at least one listed feature has UseInFit set. Features that are listed
      ' but excluded do not count.
      If _wptProperties.PointsFit.PointsFitFeatures.Count > 0 Then
        For Each feature In _wptProperties.PointsFit.PointsFitFeatures.Features
          If feature.UseInFit Then
            Return True
          End If
        Next
      End If
      Return False
    End Get
  End Property


  Friend Sub RemoveFeatureData(selectedFeature As Feature)
    Try
      ' Matches on the feature alone, so the entries for all of its datasets are removed.
      _wptProperties.FeaturesData.RemoveAll(Function(feature) feature.FeatureReference Is selectedFeature)
    Catch ex As Exception
      ' Probably not found - not critical, just means its not in the list anyway, so we could
      ' trace but ohterwise ignore this.
    End Try
  End Sub

  Friend Sub RemoveDataSet(feature As Feature, dataSetID As Guid)
    Try
      ' Removes every entry for this feature and dataset pair. Having none to remove is not an
      ' error.
      _wptProperties.FeaturesData.RemoveAll(Function(f) f.FeatureReference Is feature AndAlso dataSetID = f.DataSetID)
    Catch ex As Exception
      ' Probably not found - not critical, just means its not in the list anyway, so we could
      ' trace but ohterwise ignore this.
    End Try
  End Sub

  Private Sub SetCADViewerColours(ByVal CADViewer As CADViewer)
    _CADControl.UpdateColours()
    ' Set the display colours for CADViewer.
    ' In order to simplify the form, the initial colors for CADViewer are excluded.
    ' The reason underlying this is that CADViewer only supports the modifying of the colors of its volumes and their outlines simultaneously.
    ' Having the volumes in one color and their outlines in yet another color would enable to identify nicely whether or not, e.g., a certain feature was selected (then its volume is shown in a bright color, but its outline becomes null color, i.e., invisible, and vice versa).
    ' However, such a possibility is not supported if the user changes the volume colors and their outline colors in this form, and inherently in CADViewer: If newly set volume colors collide with the outline colors, then the outline colors are automatically altered.
    If Not CADViewer Is Nothing Then
      Dim DisplayColours As CADTypes.DisplayColours
      DisplayColours.Model = CADProgramSettings.AppSettings.SetUp.DisplayColours.Model
      DisplayColours.ModelWires = CADProgramSettings.AppSettings.SetUp.DisplayColours.ModelWires
      DisplayColours.Background = CADProgramSettings.AppSettings.SetUp.DisplayColours.Background
      DisplayColours.CADOutput = CADProgramSettings.AppSettings.SetUp.DisplayColours.CADOutput
      DisplayColours.MarkupText = CADProgramSettings.AppSettings.SetUp.DisplayColours.MarkupText
      DisplayColours.MarkupTextBackground = CADProgramSettings.AppSettings.SetUp.DisplayColours.MarkupTextBackground
      DisplayColours.Probe = CADProgramSettings.AppSettings.SetUp.DisplayColours.Probe
      DisplayColours.ProbeTriggered = CADProgramSettings.AppSettings.SetUp.DisplayColours.ProbeTriggered
      DisplayColours.Selection = CADProgramSettings.AppSettings.SetUp.DisplayColours.Selection
      DisplayColours.PreSelection = CADProgramSettings.AppSettings.SetUp.DisplayColours.PreSelection
      DisplayColours.Stylus = CADProgramSettings.AppSettings.SetUp.DisplayColours.Stylus
      DisplayColours.ApproachLine = CADProgramSettings.AppSettings.SetUp.DisplayColours.ApproachLine

      CADViewer.SetDisplayColours(DisplayColours)
    End If
  End Sub

  Friend Sub SetCADInterfaceDebugOptions(ByVal CADInterface As CADInterface)
    If Not CADInterface Is Nothing Then
      Dim dbgOp As CADDebugOptions = CADProgramSettings.AppSettings.SetUp.DebugOptions
      Dim debugOptions As CADTypes.DebugOptions
      With debugOptions.PointsFit
        .DrawLineBetweenPointsBeforeAndAfter = dbgOp.PointsFit.DrawLineBetweenPointsBeforeAndAfter
        .PointDisplay = dbgOp.PointsFit.PointDisplay
        .ShowBoundingBoxes = dbgOp.PointsFit.ShowBoundingBoxes
        .ShowPointsAfter = dbgOp.PointsFit.ShowPointsAfter
        .ShowPointsBefore = dbgOp.PointsFit.ShowPointsBefore
      End With
      With debugOptions.DMEinterface
        .TranslationOffset.X = dbgOp.DMEInterface.TranslationOffset.X
        .TranslationOffset.Y = dbgOp.DMEInterface.TranslationOffset.Y
        .TranslationOffset.Z = dbgOp.DMEInterface.TranslationOffset.Z
        .RotationOffset.X = dbgOp.DMEInterface.RotationOffset.X
        .RotationOffset.Y = dbgOp.DMEInterface.RotationOffset.Y
        .RotationOffset.Z = dbgOp.DMEInterface.RotationOffset.Z
        .PointError.X = dbgOp.DMEInterface.PointError.X
        .PointError.Y = dbgOp.DMEInterface.PointError.Y
        .PointError.Z = dbgOp.DMEInterface.PointError.Z
        .RandomisePointError = dbgOp.DMEInterface.RandomisePointErrors
      End With
      debugOptions.ProbeMarker.Unused = dbgOp.ProbeMarker.Unused
      CADInterface.SetDebugOptions(debugOptions)
    End If
  End Sub

  Friend Sub ResetDisplayColours()
    Dim defaultSettings As New CAD_Settings
    UpdateDisplayColours(defaultSettings.DisplayColours)
  End Sub

  Friend Sub UpdateDisplayOptions(options As CADDisplayOptions)
    SetDisplayOptions(options)
  End Sub

  Private Sub SetDisplayOptions(options As CADDisplayOptions)
    Dim CADViewer As CADViewer = _CADViewerControl.GetCADViewer()
    If Not CADViewer Is Nothing Then
      Dim displayOptions As CADTypes.DisplayOptions
      displayOptions.ShowProbeApproach = options.ShowProbeApproach

      ' Reload the model if mesh deviation or point size changes (can happen if changed in preferences)
      Dim resetSTl As Boolean = False
      ' Compares against the stored settings, which this method never overwrites. At startup the
      ' stored options are passed in, so nothing reloads. A later call with a changed
      ' MeshDeviation or PointSize, say 0.1 becoming 0.05, reloads the model.
      If CADProgramSettings.AppSettings.SetUp.DisplayOptions.MeshDeviation <> options.MeshDeviation OrElse Not CADProgramSettings.AppSettings.SetUp.DisplayOptions.PointSize = options.PointSize Then
        resetSTl = True
      End If

      displayOptions.MeshDeviation = options.MeshDeviation
      displayOptions.PointSize = options.PointSize
      displayOptions.ProbeTransparency = options.ProbeTransparency

      With displayOptions.AxisCrossOptions
        .ShowAxisCross = options.ShowAxisCross
        .AxisCrossSize = options.AxisCrossSize
        .Origin = options.Origin
        .MinSizePixels = options.MinSizePixels
        .MarginPixels = options.MarginPixels
        .ShowRotationCube = options.ShowRotationCube
        .RotationCubeSize = options.RotationCubeSize
      End With

      CADViewer.SetDisplayOptions(displayOptions)

      If resetSTl Then
        _CADControl?.RedrawModel()
      End If

      ShowCurrentVolumesAndGrid(_CADControl)
    End If

    _CADControl.UpdateDisplayOptions(options)
  End Sub

  Friend Sub UpdateDisplayColours(colours As CADColours)
    ' SetCADViewerColours reads every colour from the stored settings, not from its argument, so
    ' the settings must be stored first or the viewer keeps the old colours.
    CADProgramSettings.AppSettings.SetUp.DisplayColours = colours
    SetDisplayColours(colours)
  End Sub


  Private Sub SetDisplayColours(colours As CADColours)

    Dim CADViewer As CADViewer = _CADViewerControl.GetCADViewer()

    If Not CADViewer Is Nothing Then
      SetCADViewerColours(CADViewer)
    End If


    _CADControl.UpdateDisplayColours(colours)
  End Sub


  Friend Sub UpdateOptions(debugOptions As CADDebugOptions, CADInterface As CADInterface)
    ' Stored first because SetCADInterfaceDebugOptions reads the options from the settings
    ' rather than from this argument.
    CADProgramSettings.AppSettings.SetUp.DebugOptions = debugOptions
    SetCADInterfaceDebugOptions(CADInterface)
    _CADControl.UpdateOptions(debugOptions)
  End Sub

  ''' <summary>
  ''' Although this is currently named called Load settings, it is actually the place where data that is needed before
  ''' the CAD control is created is loaded. 
  ''' </summary>
  Public Overrides Sub LoadSettings(Optional reload As Boolean = False)
    MyDebugTrace.LogCallInfo(TS_CAD, TraceEventType.Information)
    CADProgramSettings.LoadSettings(reload)
    ' Loaded values are held to working minimums. A mesh deviation below 0.001 becomes 0.1, and
    ' a point size below 1 becomes 1.
    If CADProgramSettings.AppSettings.SetUp.DisplayOptions.MeshDeviation < 0.001 Then CADProgramSettings.AppSettings.SetUp.DisplayOptions.MeshDeviation = 0.1
    If CADProgramSettings.AppSettings.SetUp.DisplayOptions.PointSize < 1 Then CADProgramSettings.AppSettings.SetUp.DisplayOptions.PointSize = 1
  End Sub

  Friend Function GetImage(theFeature As Feature, dataSetID As Guid, imageSize As System.Drawing.Size) As System.Drawing.Bitmap
    ' theFeature must not be Nothing, because GetFeatureData then returns Nothing and the next
    ' line would fail.
    Dim fd As CADFeatureData = GetFeatureData(theFeature, dataSetID)
    fd.UpdateCADPoints(Me, A3D.CurrentWP, GetFacesForFeature(theFeature))
    Return _CADControl.GetImage(fd, imageSize, CADProgramSettings.AppSettings.SetUp.MarkupLineWidth)
  End Function

  Public Overrides Sub Close()
    MyDebugTrace.LogCallInfo(TS_CAD, TraceEventType.Information)
    If Not _probePositionTimer Is Nothing Then
      ' Stopping the timer before the control is disposed keeps ticks from reaching a disposed
      ' control.
      _probePositionTimer.Enabled = False  ' This is not critical, just tries to stop it earlier than it would happen normally
    End If
    _CADControl?.Dispose()
    _CADControl = Nothing
  End Sub


  Public Overrides Sub Show(ByVal appForm As Form)
    ' If form closed don't redisplay it as part of the standard logic as we have no way to prevent closing it so it
    ' would otherwise mean we cannot close the form. 
  End Sub

  Private Sub ShowCADForm()
    ' A Static local in an instance method is kept per instance. It stops a re-entrant call
    ' while the form is being shown and is reset in Finally even on error.
    Static bBusy As Boolean = False
    If bBusy Then Exit Sub
    Try
      bBusy = True
      ' Show the CAD form and wait for the aceptance of the entered values
      _CADControl.UnDockMe()
      _CADControl.Visible = True

      _fmCAD.ShowOrActivate(A3D.MainUIForm, False)
      _fmCAD.Focus()

      ' Deferred through the form's message queue, so the file check and any import run after
      ' the form has been shown and activated.
      _fmCAD.BeginInvoke(
       Sub()
         CheckCADFile(_fmCAD)
       End Sub
        )

      If _fmCAD.WindowState = FormWindowState.Minimized Then
        _fmCAD.WindowState = FormWindowState.Normal
      End If

      _CADControl.MadeActive(True)

      _CADControl.RedisplaySelectedFeature(A3D.CurrentWP)
    Catch ex As Exception
      ErrorMessage.Show(Nothing, ErrorMessage.Options.None, MyLanguageFile.MsgString(MsgIds.fmCAD__ReadyToLoadCADData, 0), ex.Message)
    Finally
      bBusy = False
    End Try
  End Sub

  Private Sub CheckCADFile(theForm As Form)
    Try
      If String.IsNullOrWhiteSpace(_wptProperties.CADFilename) Then
        CloseCADFile(theForm)
      Else
        ' A re-import happens only when the stored filename differs from the loaded one.
        ' Otherwise any import already running is just brought forward.
        If _wptProperties.CADFilename <> _currentFilename Then
          ' If using the default test filename, change it to just the filename if opening Programs on a different system. Otherwise
          ' the filename from another system will not exist and cause an error.
          If Not File.Exists(_wptProperties.CADFilename) Then
            ' A program whose settings came from a zip may name a file from another machine. The
            ' same file name is looked for in the application data folder instead.
            If SystemInfo.SettingsLoadedFromZip AndAlso File.Exists(Path.Combine(SystemInfo.ApplicationDataPath, New FileInfo(_wptProperties.CADFilename).Name)) Then
              _wptProperties.CADFilename = Path.Combine(SystemInfo.ApplicationDataPath, New FileInfo(_wptProperties.CADFilename).Name)
            End If
          End If
          If (Not File.Exists(_wptProperties.CADFilename)) Then
            Dim filename As String
            filename = GetFilename(_wptProperties.CADFilename, Path.GetDirectoryName(_wptProperties.CADFilename))
            ' A blank result leaves the stored filename unchanged and nothing is imported.
            If String.IsNullOrWhiteSpace(filename) Then
              Exit Sub
            End If
            _wptProperties.CADFilename = filename
          End If
          ImportCADFile(_wptProperties.CADFilename, theForm)
        Else
          ShowCADImportFormIfBusy()
        End If
      End If
    Catch ex As Exception
      ErrorMessage.Show(Nothing, ErrorMessage.Options.None, MyLanguageFile.MsgString(MsgIds.fmCAD__ReadyToLoadCADData, 0), ex.Message)
    End Try
  End Sub

End Class
' end of class
' end of namespace
