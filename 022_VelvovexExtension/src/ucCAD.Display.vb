' Partial part of the CAD viewer user control that handles showing, docking, probe state and CAD
' compare markup for the currently displayed feature. Most redraw requests go through
' SetUpdateTimer, which merges update flags and the target feature into an UpdateInfo kept in the
' timer's Tag. ProcessUpdates then applies those flags according to the current mode (programming,
' compare or output) and clears them. DisplayCADCompareMarkup and ShowNewFeatureForCompare share
' _displayedFeatureData and run a points fit on demand before drawing deviation markup. Docking,
' activation and disposal each refresh or release the viewer state that these paths depend on.
Imports Velvovex.A3DCore
Imports Velvovex.Instrumentation
Imports Velvovex.DME
Imports Velvovex.Graphics
Imports Velvovex.GlobalTypes.A3DCoreTypes
Imports Velvovex.GlobalTypes
Imports Velvovex.A3DUtilities
Imports System.ComponentModel
Imports System.Threading
Imports System.Runtime.CompilerServices
Imports Velvovex.A3DControls
Imports System.Drawing
Imports Velvovex.A3DCommonUI
Imports Velvovex3D.GlobalVariables

Partial Friend Class ucCAD
    Inherits A3DCommonUI.ucDockableControl

    ''' <summary>
    ''' Runs every time the control is shown or made active. The first call only records that
    ''' initialisation happened. Later calls redraw the feature already on display, because the
    ''' viewer may have lost its markup while hidden.
    ''' </summary>
    Protected Sub Initialise()
        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information, "Visible=", Visible)

        Try

            ResizeControls()

            If Not _initialised Then
                _initialised = True
            Else
                If _displayedFeatureData IsNot Nothing Then
                    RedisplaySelectedFeature(A3D.CurrentWP)
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Resets the head alignment so its primary direction follows the given probe's stylus vector.
    ''' </summary>
    Friend Sub ResetProbeAlignments(probe As CMMProbe)
        _HeadAlignment.PrimaryVector = probe.StylusVector
    End Sub

    Friend Sub SetProbeAlignmentOption(alignmentOption As CMMProbe.AlignmentOptionEnum)
        _alignmentOption = alignmentOption
        ' The secondary-alignment menu item shows a tick only for the PulseIncrement option. Every
        ' other option clears it.
        miSetSecondaryAlignment.Checked = _alignmentOption = CMMProbe.AlignmentOptionEnum.PulseIncrement
    End Sub

    Friend ReadOnly Property DisplayedFeature As Feature
        Get
            If _displayedFeatureData Is Nothing Then Return Nothing Else Return _displayedFeatureData.Feature
        End Get
    End Property

    ''' <summary>
    ''' Switches the compare markup style and redraws. The labels-lock button is hidden for any
    ''' non-label style, but it is never shown again here. If the style is unchanged, nothing is
    ''' redrawn. When no parameters exist yet, the whisker preference is still updated and markup is
    ''' still redrawn.
    ''' </summary>
    Private Sub SetMarkupStyle(value As CADCompareMarkupStyle)
        If value <> CADCompareMarkupStyle.Labels Then
            tbLabelsLocked.Visible = False
        End If

        If _compareParameters IsNot Nothing Then
            If _compareParameters.MarkupStyle = value Then Exit Sub

            _compareParameters.MarkupStyle = value
        End If

        Dim showWhiskers = (value = CADCompareMarkupStyle.Whiskers)
        UserPreferences.DisplayWhiskers = showWhiskers

        DisplayCADCompareMarkup()
    End Sub

    Public Property CompareParameters As CADCompareParameters
        Get
            Return _compareParameters
        End Get
        Set(value As CADCompareParameters)
            _compareParameters = value

            If _compareParameters Is Nothing Then _compareParameters = AppSettings.SetUp.CompareParameters

            If _compareMarkup IsNot Nothing Then _compareMarkup.CompareParameters = _compareParameters

            If IsFormVisible(_fmCompareSettings) Then _fmCompareSettings.UpdateParameters(_compareParameters)
        End Set
    End Property

    Public Overrides ReadOnly Property MainToolbar As A3DCommonUI.ARToolStripRibbon
        Get
            Return tsMain
        End Get
    End Property

    Public Overrides ReadOnly Property CanDockStateChange As Boolean
        Get
            ' The result ends up equal to CanActiveControlBeChanged. When _CADSystem is Nothing
            ' the nullable value is Nothing, the If treats it as false, and the property returns
            ' True.
            Dim readingsInProgress = _CADSystem?.CanActiveControlBeChanged
            Dim okToChangeDockState = Not readingsInProgress

            If okToChangeDockState Then Return False Else Return True
        End Get
    End Property

    Public Overrides Sub RestoreToolbar()
        MyBase.RestoreToolbar()
        ' The highest child index is docked first in WinForms, so this gives the toolbar its edge
        ' before the other docked children lay out.
        Controls.SetChildIndex(MainToolbar, Controls.Count - 1)
    End Sub

    Public Overrides Function DockMe(cm As ContextMenuStrip) As A3DCommonUI.ARToolStripRibbon
        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)

        ' The host's context menu becomes the drop-down of the DRO view item while docked.
        ' UnDockMe swaps it out again.
        miDROView.DropDown = cm
        ShowOrHideDROViewMenuItem(True)

        paCADViewerPanel.BorderStyle = BorderStyle.None
        tbDock.ToolTipText = MyLanguageFile.MsgString(3036, 0)

        Dim res = MyBase.DockMe(cm)

        ' Resized after the base docking because the control may now sit in a different container
        ' with a different size.
        ResizeControls()

        Return res
    End Function

    Public Overrides Sub UnDockMe()
        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)

        miDROView.DropDown = New ToolStripDropDown ' detach the host's drop-down (Mono's setter rejects Nothing)
        ShowOrHideDROViewMenuItem(False)

        'OK, because the Host is disposed when docking state changes the usercontrol will be kept
        'but may be moved to a new container
        ResizeControls()
        ' A fit panel host hidden while docked is shown again once the control is floating.
        If _fitPanelHost IsNot Nothing Then _fitPanelHost.Visible = True

        ' A toolbar taller than it is wide was laid out vertically while docked. It is reset to a
        ' horizontal strip as wide as the client area and 8 pixels taller than its images, so
        ' 32-pixel images give a height of 40.
        If tsMain.Height > tsMain.Width Then tsMain.Size = New Size(ClientSize.Width, tsMain.ImageScalingSize.Height + 8)

        EnableMeasureControls(False)

        tsMain.Dock = DockStyle.Top
        paCADViewerPanel.BorderStyle = BorderStyle.FixedSingle

        MainToolbarResized(tsMain)

        MyBase.UnDockMe()
    End Sub

    ''' <summary>
    ''' Called when the control gains or loses activity. Only activation with a live viewer restores
    ''' state. The probe state, volumes and mouse mode are reapplied from stored values, and
    ''' Initialise is deferred so it runs after the current message.
    ''' </summary>
    Public Sub MadeActive(state As Boolean)
        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)
        tbMouseOptions.Visible = DirectCast(A3D, A3DCoreApp).AppSettings.SetUp.TouchMode

        'if control has been made active, restore old state
        If state AndAlso _CADViewer IsNot Nothing Then
            SetBackColour()
            ' The trackbar holds tenths of transparency, capped at 0.9. For example, a value of 7
            ' gives 0.7, while a value of 10 gives 1.0, which is clamped to 0.9.
            _CADViewer.SetTransparency(Math.Min(_trTransparency.Value / 10, 0.9))
            _trTransparency2.Value = _trTransparency.Value
            Dim probeState = _probeState

            SetProbeState(probeState)

            _CADSystem.ShowCurrentVolumesAndGrid(Me)
            Dim mouseMode = _CADViewer.GetMouseMode
            SetMouseMode(mouseMode)
            BeginInvoke(Sub() Initialise())
        End If
    End Sub

    ''' <summary>
    ''' Stores the state both in the CAD system and locally, which lets MadeActive reapply it later.
    ''' The button image, measure plane, clip plane and data points are refreshed only when a viewer
    ''' exists and the control is visible.
    ''' </summary>
    Friend Sub SetProbeState(state As CADSystem.ProbeStates)
        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information, "state=", state)

        _CADSystem.ProbeState = state
        _probeState = state
        If state = CADSystem.ProbeStates.ShowActive Then SyncToProgrammingProbe()

        If _CADViewer IsNot Nothing AndAlso Visible Then
            ' Locked labels survive the clear. Only unlocked markup is removed before the new
            ' probe state is drawn.
            ClearMarkup(Not _compareMarkup.LabelsLocked, False)

            If state = CADSystem.ProbeStates.ShowActive Then
                tbEnableProbe.Image = CustomisableResources.EnableProbe48x48
                tbEnableProbe.Checked = True
            Else
                tbEnableProbe.Image = CustomisableResources.EnableProbeOff48x48
                tbEnableProbe.Checked = False
            End If

            SetModeAndEnableControls()
            ShowMeasurePlane()
            ShowClipPlane()

            ' The data points are redrawn 100 ms later through the shared timer rather than at
            ' once, so they merge with other pending updates.
            SetUpdateTimer(UpdateTypes.DataPoints, 100, _displayedFeatureData?.Feature)
        End If
    End Sub

    Private Function IsFormVisible(theForm As Form) As Boolean
        ' Treats a missing, disposed, disposing or hidden form as not visible, so callers can
        ' safely skip updating or closing it.
        If theForm Is Nothing OrElse theForm.IsDisposed OrElse theForm.Disposing OrElse Not theForm.Visible Then Return False Else Return True
    End Function

    Private Sub ucCADViewer_HandleDestroyed(sender As Object, e As EventArgs) _
                                           Handles Me.HandleDestroyed
        CloseInfoPanel()

        ' The points-fit form is closed and dropped only if it is still showing. A hidden instance
        ' keeps its reference.
        If IsFormVisible(_fmPointsFit) Then
            _fmPointsFit.Close()
            _fmPointsFit = Nothing
        End If

    End Sub

    Friend ReadOnly Property Markup() As CADCompareMarkup
        Get
            Return _compareMarkup
        End Get
    End Property

    Public ReadOnly Property ControlType As ICADControl.CADControlType
        Get
            Return _ControlType
        End Get
    End Property

    Friend Sub UpdateDisplayOptions(options As CADDisplayOptions)
    End Sub

    Friend Sub UpdateDisplayColours(colours As CADColours)
        UpdateColours()
    End Sub

    Friend Sub UpdateOptions(options As CADDebugOptions)
        tbCoordinateConverter.Visible = AppSettings.SetUp.EnableCADConverterForm
    End Sub

    ''' <summary>
    ''' Reacts to model lifecycle notifications. Closed and BeingRedrawn currently need no action
    ''' here.
    ''' </summary>
    Public Sub ModelChanging(changeType As ICADControl.ModelChangeType)
        Select Case changeType
            Case ICADControl.ModelChangeType.BeingChanged
                EnableShowFaceDetails(False)
                EnableShowExpectedContactPoints(False)
            Case ICADControl.ModelChangeType.Changed
                ' Forgets the stored current view once the model has been replaced.
                _currentView = Nothing
            Case ICADControl.ModelChangeType.Closed
            Case ICADControl.ModelChangeType.BeingRedrawn
        End Select
    End Sub

    ''' <summary>
    ''' Marks the displayed feature's CAD points as stale before scheduling, so the next redraw
    ''' recomputes them instead of reusing old results. It does nothing while the control is hidden
    ''' or when no feature is displayed.
    ''' </summary>
    Private Sub ScheduleUpdateOfDisplayedFeature(interval As Integer)
        If Not Visible Then Exit Sub
        If _displayedFeatureData Is Nothing Then Exit Sub

        _displayedFeatureData.CADPoints.PointsState = CADPoints.CADPointsState.UpdateRequired
        SetUpdateTimer(UpdateTypes.UpdateDisplayedFeature, interval, _displayedFeatureData.Feature)
    End Sub

    Friend Sub UpdateColours()
        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)
        Dim backColour = CType(AppSettings.SetUp.DisplayColours.Background, Color)

        _compareMarkup?.UpdateColours()

        ' RedrawCADOutput returns at once unless the control is in output mode, so in the other
        ' modes only the markup colours change here.
        RedrawCADOutput(DirectCast(A3D, A3DCoreApp).Insp.WP.Type.Features)
    End Sub

    Friend Sub Reload()
        ' Hidden controls skip reloading. The points-fit form and button are refreshed the next
        ' time this runs while visible.
        If Not Visible Then Exit Sub

        _fmPointsFit?.Reload()

        UpdatePointsFitButtonImage()
    End Sub

    ''' <summary>
    ''' Sets the best-fit button to one of three states: fit done and in use, fit not required (with
    ''' or without measured reference features), or fit not calculated. A fit that is done but
    ''' neither used nor optional leaves the button image unchanged.
    ''' </summary>
    Private Sub UpdatePointsFitButtonImage()
        Try
            If _CADSystem.WPTPointsFitDone Then
                ' Reapplies the probe state taken from the button's current check state, so a
                ' completed fit redraws the probe display.
                SetProbeState(If(tbEnableProbe.Checked, CADSystem.ProbeStates.ShowActive, CADSystem.ProbeStates.Disabled))

                If _CADSystem.UsesAlignment Then
                    tbBestFit.Image = CustomisableResources.BestFitDone32x32
                    tbBestFit.ToolTipText = "Using Best Fit" & vbCrLf & $"RMS: {UIFormatting.FormatLinearValue(_CADSystem.WorkpieceTypeProperties.PointsFit.RMSError)}"
                ElseIf _CADSystem.RequiresAlignment = False Then
                    If A3D.CurrentWP.Type.Features.ReferenceFeatures.ActualsValid(A3D.CurrentWP) Then
                        tbBestFit.Image = CustomisableResources.BestFitDone32x32
                        tbBestFit.ToolTipText = "Best Fit Not Required" & vbCrLf & $"RMS: {UIFormatting.FormatLinearValue(_CADSystem.WorkpieceTypeProperties.PointsFit.RMSError)}"
                    Else
                        tbBestFit.Image = CustomisableResources.BestFitNotRequired32x32
                        tbBestFit.ToolTipText = "Best Fit Not Required" & vbCrLf & "Reference features not yet measured"
                    End If
                End If
            Else
                tbBestFit.Image = CustomisableResources.BestFitNotDone32x32
                tbBestFit.ToolTipText = "Using Best Fit" & vbCrLf & "Not calculated"

            End If
        Catch ex As Exception
        End Try
    End Sub


    Public Sub CustomViewChanged(index As Integer, transparency As Double)
        ' Custom view transparency arrives as 0..1 and the trackbars use tenths, so 0.4 becomes 4.
        If _trTransparency IsNot Nothing Then _trTransparency.Value = transparency * 10
        If _trTransparency2 IsNot Nothing Then _trTransparency2.Value = transparency * 10
    End Sub

    Public Sub CustomViewSet(index As Integer, img As Image, transparency As Double)
        ' Indices outside the menu item list are ignored.
        If index >= 0 AndAlso index < _customViewMenuItems.Count Then ChangeImage(_customViewMenuItems(index), img)
    End Sub

    Private Sub ucCADViewer_Resize(sender As Object, e As EventArgs) _
                                  Handles Me.Resize
        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)
        ' With no parent form the control is not hosted yet, so there is nothing to lay out.
        If ParentForm Is Nothing Then Exit Sub
        ' A 1 ms timer defers the layout to the message loop. Resize events handled before the
        ' tick merge into a single resize and redraw pass.
        SetUpdateTimer(UpdateTypes.ResizeControls Or UpdateTypes.UpdateDisplayedFeature, 1, _displayedFeatureData?.Feature)
    End Sub

    ''' <summary>
    ''' Needs the viewer control, the markup and a positive client size. A zero-height or zero-width
    ''' viewer would give an unusable model scale.
    ''' </summary>
    Private Sub ResizeControls()
        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)
        If _CADViewerControl Is Nothing Then Exit Sub
        If _compareMarkup Is Nothing Then Exit Sub
        If _CADViewerControl.Height <= 0 OrElse _CADViewerControl.Width <= 0 Then Exit Sub

        _compareMarkup.UpdateModelScale()

        ' During a points fit only the model scale is updated. The markup layout waits until the
        ' fit finishes.
        If Not _CADSystem.PointsFitInProgress Then
            _compareMarkup.ControlResized()
        End If
    End Sub

    Private Sub ucCADViewer_Disposed(sender As Object, e As EventArgs) _
                                    Handles Me.Disposed
        Try
            ' Drops references to the viewer, the CAD system and the markup, and disposes owned
            ' forms, so nothing keeps them alive after the control goes away.
            _CADViewerControl = Nothing
            _CADInterface = Nothing
            _CADSystem = Nothing
            _compareMarkup = Nothing
            _compareParameters = Nothing

            If _fmPointsFit IsNot Nothing Then
                _fmPointsFit.Dispose()
                _fmPointsFit = Nothing
            End If

            If _fmCompareSettings IsNot Nothing Then
                _fmCompareSettings.Dispose()
                _fmCompareSettings = Nothing
            End If

            If _fmPointsFit IsNot Nothing Then
                _fmPointsFit.Dispose()
                _fmPointsFit = Nothing
            End If
            _trTransparency = Nothing
            _trTransparency2 = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shorthand overloads that default to a 100 ms delay and to the feature currently displayed.
    ''' </summary>
    Private Sub SetUpdateTimer(UpdateType As UpdateTypes)
        SetUpdateTimer(UpdateType, 100, _displayedFeatureData?.Feature)
    End Sub
    Private Sub SetUpdateTimer(UpdateType As UpdateTypes, interval As Integer)
        SetUpdateTimer(UpdateType, interval, _displayedFeatureData?.Feature)
    End Sub

    ''' <summary>
    ''' Merges an update request into the single pending UpdateInfo held in the timer's Tag. Flags
    ''' are ORed, so several requests before the tick run in one ProcessUpdates pass. If the pending
    ''' work targets a different feature, that work is flushed first so its flags are not applied to
    ''' the new feature.
    ''' </summary>
    Private Sub SetUpdateTimer(UpdateType As UpdateTypes, interval As Integer, theFeature As Feature)
        Dim tmWasEnabled = tmUpdate.Enabled

        If tmWasEnabled Then
            ' Elapsed time since the running timer was last started. A requested interval shorter
            ' than that stops the timer, so it is restarted below with the new interval. For
            ' example, a timer started 150 ms ago with a new request for 100 ms is restarted to
            ' fire 100 ms from now.
            Dim timeInterval = CInt((Date.Now - _tmUpdateStartTime).TotalMilliseconds)

            If interval < timeInterval Then
                tmUpdate.Stop()
                tmWasEnabled = False
            End If
        End If

        DebugTracer.MyDebugTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information, "wasEnabled=", tmWasEnabled)

        Dim info = TryCast(tmUpdate.Tag, UpdateInfo)

        If info Is Nothing Then
            info = New UpdateInfo
            tmUpdate.Tag = info
        End If

        If info.Feature IsNot Nothing Then
            If info.Feature IsNot theFeature Then
                ProcessUpdates(info)
            End If
        End If

        info.Type = info.Type Or UpdateType
        info.Feature = theFeature

        'only reset the timer if the pending flag isn't set
        If Not tmWasEnabled Then
            _tmUpdateStartTime = Date.Now
            tmUpdate.Interval = interval
            tmUpdate.Start()
        End If
    End Sub

    Private Sub tmUpdate_Tick(sender As Object, e As EventArgs) Handles tmUpdate.Tick
        ' Stopped first so each request fires once. While hidden, the info stays in the Tag and
        ' its flags are kept for the next scheduled update.
        tmUpdate.Stop()
        DebugTracer.MyDebugTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information, "Visible=", Visible)
        Dim info = TryCast(tmUpdate.Tag, UpdateInfo)

        If Not Visible Then Exit Sub

        ProcessUpdates(info)

        tmUpdate.Tag = info
    End Sub

    ''' <summary>
    ''' Applies each pending flag and clears its bit as it goes, then resets the whole request at
    ''' the end. Flags not handled in the current mode are therefore discarded rather than carried
    ''' over.
    ''' </summary>
    Private Sub ProcessUpdates(info As UpdateInfo)
        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)
        If _CADViewer Is Nothing OrElse info Is Nothing OrElse Not Me.Visible Then Exit Sub

        If (info.Type And UpdateTypes.ResizeControls) Then
            info.Type = info.Type And Not UpdateTypes.ResizeControls
            ResizeControls()
        End If

        If (info.Type And UpdateTypes.FitAll) Then
            info.Type = info.Type And Not UpdateTypes.FitAll
            _CADViewer.FitAll()
        End If

        If (info.Type And UpdateTypes.ShowCurrentVolumes) Then
            info.Type = info.Type And Not UpdateTypes.ShowCurrentVolumes
            _CADSystem.ShowCurrentVolumesAndGrid(Me)
        End If

        ' Probe path flags are handled only while probe paths are shown. Otherwise the
        ' end-of-method reset drops them.
        If _showProbePath AndAlso (info.Type And UpdateTypes.ProbePath) Then
            info.Type = info.Type And Not UpdateTypes.ProbePath
            ClearMarkup(False, False)
            ShowProbePaths(_CADSystem.CADWorkpiece.Type)
        End If

        ' Expected contact points are toggled off and on so they are recomputed on every processed
        ' update, whatever flags were set.
        If tbShowExpectedContactPoints.Checked Then
            EnableShowExpectedContactPoints(False)
            EnableShowExpectedContactPoints(True)
        End If

        Select Case _mode
            Case CADMode.CADProgramming
                ' In programming mode, either a data point change or a feature change redraws the
                ' data points.
                If (info.Type And (UpdateTypes.DataPoints Or UpdateTypes.UpdateDisplayedFeature)) Then
                    info.Type = info.Type And Not (UpdateTypes.DataPoints Or UpdateTypes.UpdateDisplayedFeature)
                    If _displayedFeatureData IsNot Nothing Then ShowDataPoints()
                End If

            Case CADMode.CADCompare
                ' Compare markup is drawn only after the workpiece-type points fit exists, because
                ' deviations depend on that fit.
                If _CADSystem.WPTPointsFitDone Then
                    If (info.Type And UpdateTypes.UpdateDisplayedFeature) Then
                        info.Type = info.Type And Not UpdateTypes.UpdateDisplayedFeature
                        If _displayedFeatureData?.Feature IsNot Nothing Then DisplayCADCompareMarkup()

                    End If
                End If
            Case CADMode.CADOutput
                If _CADOutput IsNot Nothing Then
                    ' Only one output action runs per pass. A full redraw takes priority over a
                    ' single-shape update or a removal, and the reset below drops the others.
                    If (info.Type And UpdateTypes.RedrawAllFeatures) Then
                        info.Type = info.Type And Not UpdateTypes.RedrawAllFeatures
                        RedrawCADOutput(DirectCast(A3D, A3DCoreApp).Insp.WP.Type.Features)
                    ElseIf (info.Type And UpdateTypes.UpdateDisplayedFeature) Then
                        info.Type = info.Type And Not UpdateTypes.UpdateDisplayedFeature
                        ' The shape gets new-feature treatment only when it is the displayed
                        ' feature and _newFeature is set.
                        _CADOutput.UpdateShape(info.Feature, (info.Feature Is _displayedFeatureData?.Feature AndAlso _newFeature), Color.Transparent)
                    ElseIf (info.Type And UpdateTypes.RemoveFeature) Then
                        info.Type = info.Type And Not UpdateTypes.RemoveFeature
                        _CADOutput.Remove(info.Feature)
                    End If
                End If
        End Select

        info.Feature = Nothing
        info.Type = UpdateTypes.None
    End Sub

    Private Sub RedrawCADOutput(features As Features)
        ' Stops the timer so no queued tick fires on top of the full redraw. Flags still in the
        ' timer's Tag are kept and merge with the next scheduled update.
        tmUpdate.Stop()
        DebugTracer.MyDebugTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information, "Visible=", Visible AndAlso _CADOutput IsNot Nothing)

        If _mode <> CADMode.CADOutput OrElse Not Visible OrElse _CADOutput Is Nothing OrElse _CADViewer Is Nothing Then Exit Sub

        Dim error1 As New A3DError
        _CADOutput.ClearAndAddAllFeatures(features, Color.Transparent, error1)

        ' The first output redraw switches an unset display mode to All. Later user choices are
        ' left alone.
        If _displayMode = CADTypes.DisplayMode.NotSet Then
            _displayMode = CADTypes.DisplayMode.All
            _CADViewer.SetDisplayMode(_displayMode)
        End If

        ' The camera is fitted and recorded only when no valid output view has been saved yet, so
        ' a saved output view is not refitted.
        If Not _CADOutputView.Valid Then
            _CADViewer.FitAll()
            _CADViewer.GetCameraView(_CADOutputView)
        End If
    End Sub

    ''' <summary>
    ''' Makes newFD the displayed feature for compare or programming. The old feature's view is
    ''' saved before the swap and the new feature's view, locked labels and info panel are restored
    ''' after it. In output mode, or when neither CAD licence is present, nothing is shown.
    ''' </summary>
    Private Sub ShowNewFeatureForCompare(newFD As CADFeatureData, showImmediately As Boolean)
        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information, "feature=", newFD?.Feature?.Description)

        CloseInfoPanel()

        If _mode = CADMode.CADOutput Then Exit Sub

        If Not DirectCast(A3D, A3DCoreApp).GlobalState.CADCompareLicenced AndAlso Not DirectCast(A3D, A3DCoreApp).GlobalState.CADProgrammingLicenced Then Exit Sub

        Dim newWP = A3D.CurrentWP, newFeature = newFD?.Feature

        ' In programming mode, once a points fit exists, a feature that already has measured
        ' points or is constructed has its probe button unchecked. This runs even if the control
        ' is hidden.
        If _mode = CADMode.CADProgramming AndAlso newFeature IsNot Nothing Then
            If (newFeature.DataPointsActual(newWP) IsNot Nothing AndAlso newFeature.DataPointsActual(newWP).Count > 0) OrElse newFeature.Constructed Then
                If _CADSystem.WPTPointsFitDone Then tbEnableProbe.Checked = False
            End If
        End If

        ' A hidden control continues only when the caller asks for immediate display.
        If Not (Visible OrElse showImmediately) Then Exit Sub
        If Not _CADSystem.ModelLoaded Then Exit Sub
        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)

        If _displayedFeatureData IsNot Nothing Then SaveFeatureView()

        If newFD IsNot Nothing Then
            ' The fit is updated before the feature is assigned, so the markup drawn afterwards
            ' uses current alignment.
            UpdatePointsFitIfRequired(newFD, newWP)

            _displayedFeatureData = newFD
            ClearMarkup(True, True)

            If _compareParameters.MarkupStyle = CADCompareMarkupStyle.Labels Then _displayedFeatureData.RestoreLockedLabels(_compareMarkup, _CADViewerControl.Size)

            RestoreFeatureView()

            If newFD.InfoPanel IsNot Nothing Then tbShowFeatureInfo.Checked = newFD.InfoPanelVisible

            ShowOrHideFeatureInfo(A3D.CurrentWP, newFD.Feature, tbShowFeatureInfo.Checked, True)

            ' Immediate display draws now. Otherwise a 50 ms timer request lets it merge with
            ' other pending updates.
            If showImmediately Then
                DisplayCADCompareMarkup()
            Else
                SetUpdateTimer(UpdateTypes.UpdateDisplayedFeature, 50, newFD.Feature)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Runs a points fit only when none exists yet and the feature has at least one measured point
    ''' for this workpiece. Features with no actuals give the fit nothing to work with.
    ''' </summary>
    Private Sub UpdatePointsFitIfRequired(fd As CADFeatureData, wp As Workpiece)
        If _CADSystem.WPTPointsFitDone Then Exit Sub

        If fd.Feature Is Nothing Then Exit Sub
        Dim dataPoints As List(Of DataPoint) = fd.Feature.DataPointsActual(wp)

        If dataPoints Is Nothing OrElse dataPoints.Count = 0 Then Exit Sub

        UpdatePointsFit(wp)
    End Sub

    ''' <summary>
    ''' Shows a wait message while the CAD system recomputes the fit. It returns False without any
    ''' message if the system says a fit is not allowed. DoEvents lets the message paint before the
    ''' blocking call and lets the UI catch up afterwards.
    ''' </summary>
    Private Function UpdatePointsFit(wp As Workpiece) As Boolean
        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)

        If Not _CADSystem.OKToDoPointsFit(wp) Then Return False

        'display "Please wait", clearing compare display first if necessary
        Dim stpw As Stopwatch = Stopwatch.StartNew

        ipUserMessage.Show(ParentForm, MyLanguageFile.MsgString(4254, 0), 0, Nothing, False, True, SystemIcons.Information.ToBitmap)
        Windows.Forms.Application.DoEvents()

        Dim res As Boolean = _CADSystem.UpdateCADPointsFit(wp)

        If Not res Then
            ipUserMessage.Show(ParentForm, MyLanguageFile.MsgString(3026, 0), 3000, 0, True, True, SystemIcons.Information.ToBitmap)
        Else
            Dim elapsedTime As Integer = CInt(stpw.ElapsedMilliseconds)

            ' On success the wait message stays up for at least k_UpdateDelayTime. If that were
            ' 1000 ms and the fit took 300 ms, the message would stay for the remaining 700 ms. A
            ' slower fit closes it at once.
            If elapsedTime < k_UpdateDelayTime Then
                ipUserMessage.Timeout = k_UpdateDelayTime - elapsedTime
            Else
                CloseInfoPanel()
            End If
        End If

        Windows.Forms.Application.DoEvents()

        Return res
    End Function

    ''' <summary>
    ''' Recomputes and draws compare deviations for the displayed feature, then updates the RMS and
    ''' profile labels and their tooltips. The static flag stops re-entry from DoEvents during a
    ''' points fit. Finally clears it even after the early Exit Sub calls inside the Try.
    ''' </summary>
    Friend Sub DisplayCADCompareMarkup()
        Static inDisplayMarkup As Boolean

        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)
        ' Unlocked markup is cleared even on a re-entrant call, before the guard returns.
        If _compareMarkup IsNot Nothing Then ClearMarkup(Not _compareMarkup.LabelsLocked, False)
        If inDisplayMarkup Then
            Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information, "inDisplayMarkup=", inDisplayMarkup)
            Exit Sub
        End If

        Try
            inDisplayMarkup = True
            If Not DirectCast(A3D, A3DCoreApp).GlobalState.CADCompareLicenced Then Exit Sub
            If _compareMarkup Is Nothing Then Exit Sub
            If Not Visible OrElse _displayedFeatureData Is Nothing Then Exit Sub

            'If the UpdatePointsFit routine has displayed a message we don't want to 
            'clear the message displayed by showcadcomparepoints
            UpdatePointsFitIfRequired(_displayedFeatureData, A3D.CurrentWP)

            Dim msg = _displayedFeatureData.UpdateCADPoints(_CADSystem, A3D.CurrentWP, _CADSystem.GetFacesForFeature(_displayedFeatureData.Feature))

            ' A non-empty message from the point update is reported only while visible, and
            ' drawing still continues with whatever points were produced.
            If Not String.IsNullOrWhiteSpace(msg) Then
                If Visible Then ErrorMessage.Show(Nothing, ErrorMessage.Options.None, "CADCompare.DisplayMarkup", MyLanguageFile.MsgString(3275, 0) & ": " & msg)
            End If

            ShowCADComparePoints(_displayedFeatureData, True, AppSettings.SetUp.MarkupLineWidth)

            llRMSError.Text = UIFormatting.FormatLinearValue(_displayedFeatureData.RMSError)
            llProfile.Text = UIFormatting.FormatLinearValue(_displayedFeatureData.Profile)

            Dim toolTipText = GetTooltipMaxMinText()

            ToolTip1.SetToolTip(llRMSErrorHdr, toolTipText)
            ToolTip1.SetToolTip(llProfileHdr, toolTipText)
            ToolTip1.SetToolTip(llRMSError, toolTipText)
            ToolTip1.SetToolTip(llProfile, toolTipText)
        Catch ex As Exception
        Finally
            inDisplayMarkup = False
        End Try
    End Sub

    ''' <summary>
    ''' Builds the max/min/smallest error tooltip. Point indices are zero-based, so one is added for
    ''' display: index 0 shows as point 1. The interpolated string keeps its literal line breaks and
    ''' leading tabs.
    ''' </summary>
    Private Function GetTooltipMaxMinText() As String
        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)
        Dim maxText = MyLanguageFile.MsgString(4251, 0) & vbTab & vbTab
        Dim minText = MyLanguageFile.MsgString(4252, 0) & vbTab
        Dim smallestText = MyLanguageFile.MsgString(4253, 0) & vbTab & vbTab

        Return $"{maxText}{UIFormatting.FormatLinearValue(_displayedFeatureData.MaxErrorPositive)}   
			  {MyLanguageFile.MsgString(887, 0)} {_displayedFeatureData.MaxErrorPositivePoint + 1}
			  {minText}{UIFormatting.FormatLinearValue(_displayedFeatureData.MaxErrorNegative)}
			  {Environment.NewLine}
			  {MyLanguageFile.MsgString(887, 0)} {_displayedFeatureData.MaxErrorNegativePoint + 1}
			  {Environment.NewLine}
			  {smallestText}{UIFormatting.FormatLinearValue(_displayedFeatureData.SmallestError)}   {MyLanguageFile.MsgString(887, 0)} {_displayedFeatureData.SmallestErrorPoint + 1}"
    End Function

    ''' <summary>
    ''' Clears the display and disables the toolbar while a model loads. FileLoaded or
    ''' FileFailedToLoad re-enables it.
    ''' </summary>
    Friend Sub FileLoading(filename As String)
        Cleanup()
        tsMain.Enabled = False
    End Sub

    Friend Sub FileLoaded(filename As String)
        tsMain.Enabled = True
        AddFileToMRUList(filename)
    End Sub

    Friend Sub FileFailedToLoad(filename As String)
        tsMain.Enabled = True
        ' A file that failed to load is removed from the recent list and the window title is reset
        ' before the user is told.
        _MruFileOpenList?.Remove(filename)
        If ParentForm IsNot Nothing Then ParentForm.Text = "CAD"
        A3DMsgBox(LS.liModelFailedToBeImported, MsgBoxStyle.OkOnly, Nothing)
    End Sub
End Class
