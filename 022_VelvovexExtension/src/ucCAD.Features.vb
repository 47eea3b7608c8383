Imports System.IO
Imports Velvovex.A3DCommonUI
Imports Velvovex.A3DCore
Imports Velvovex.A3DControls.ToolStripExtensions
Imports Velvovex.Instrumentation
Imports Velvovex.A3DUtilities
Imports Velvovex.DME

Imports Velvovex.GlobalTypes
Imports Velvovex.UserInterface
Imports VelvovexCADInterface

Partial Friend Class ucCAD
    Inherits ucDockableControl

#Region "Events"

#End Region

#Region "Controls"
#End Region

#Region "Variables"

    Private WithEvents _offlineProbeManager As CADProbeManager
#End Region


#Region "Pointfit Variables"

#End Region

#Region "Cleanup"
#Region "Shutdown"
    Private Sub ClearMarkup(createNewlabels As Boolean, ignoreLockedState As Boolean)
        Tracer.MyTrace.LogCallInfo(Instrumentation.TS_CAD)

        _featurePointMarkers.Clear()
        ' The point markers must exist, but the compare markup may be Nothing.
        _compareMarkup?.Clear(createNewlabels, ignoreLockedState)
        llRMSError.Text = ""
        llProfile.Text = ""

    End Sub


    Friend Sub Cleanup()
        Tracer.MyTrace.LogCallInfo(Instrumentation.TS_CAD)

        ClearMarkup(True, False)

        ' Closing raises FormClosed, whose handler drops the reference.
        If IsFormVisible(_fmPointsFit) Then _fmPointsFit.Close()
    End Sub

    Private Sub _fmPointsFit_FormClosed(sender As Object, e As FormClosedEventArgs) Handles _fmPointsFit.FormClosed
        _fmPointsFit = Nothing
    End Sub
#End Region
#End Region

    ''' <summary>
    ''' Returns Nothing when there is no viewer. Any exception is swallowed and the bitmap built so
    ''' far, or Nothing, is returned.
    ''' </summary>
    Friend Function GetImage(fd As CADFeatureData, ImageSize As Size, lineWidth As Integer) As Bitmap
        If _CADViewer Is Nothing Then Return Nothing

        Dim bmp As Bitmap = Nothing
        Dim ClientSize As Size
        Try
            'Save the existing window size.
            ClientSize = _CADViewerControl.ClientSize

            ' When labels are not locked the render is the whole bitmap, so labels and the info
            ' panel are placed from its top-left corner.
            Dim LabelsImageLocation As Point = New Point 'Only used if the labels are locked.  It has to default to 0,0
            Dim imageFile As String
            ' When labels are locked, the result keeps the caller's full size on a white canvas.
            ' ImageSize shrinks to the viewer's aspect ratio so the render is not distorted.
            ' Example: a viewer of 800x400 (ratio 2.0) and a request of 1000x1000; 1000*2 is not
            ' below 1000, so the height becomes 1000/2 = 500 and the render is 1000x500.
            If _compareMarkup.LabelsLocked Then
                'Create an empty bitmap of the required size
                bmp = New Bitmap(ImageSize.Width, ImageSize.Height)
                FillImage(bmp, Color.White)
                'Calculate the aspect ratio of the window.
                Dim AspectRatio As Double = _CADViewerControl.Width / _CADViewerControl.Height
                'Ascertain whether the width or the height will be the limiting factor.  If the width, then reduce the height in line with the aspect ratio and vica versa
                'This is then the maximum size that the image can be without distortion.
                If CInt(ImageSize.Height * AspectRatio) < ImageSize.Width Then
                    ImageSize.Width = CInt(ImageSize.Height * AspectRatio)
                Else
                    ImageSize.Height = CInt(ImageSize.Width / AspectRatio)
                End If
            End If

            ' The viewer is undocked and sized to the image so the render and the label positions
            ' match the output size. ControlResized makes the markup recompute for that size. Both
            ' are put back when the call ends, whether or not it succeeds.
            _CADViewerControl.Dock = DockStyle.None
            _CADViewerControl.ClientSize = ImageSize
            _compareMarkup.ControlResized()

            'Fill in the missing bits of the new image
            ShowCADComparePoints(fd, True, lineWidth)
            imageFile = SystemInfo.GetPath(SystemInfo.SpecialFolders.ImageDirectory, "ModelImage.bmp")
            ' The render goes through one fixed file in the image directory, so each call
            ' overwrites the previous image.
            _CADViewer.WriteImage(ImageSize.Width, ImageSize.Height, imageFile, CADTypes.ImageBackgroundType.XOR_256_GREY, 300)

            If _compareMarkup.LabelsLocked = False Then
                ' A Bitmap built from a file keeps that file open until the bitmap is disposed, so
                ' a copy is returned and the file is released. The caller owns the returned bitmap.
                Using BmpFromFile As Bitmap = New Bitmap(imageFile)
                    bmp = New Bitmap(BmpFromFile)
                End Using
            Else

                Using BmpToCopy As Bitmap = New Bitmap(imageFile)
                    ' Centres the render on the canvas. With the example above, x = 0 and y =
                    ' (1000 - 500) / 2 = 250. Labels and the info panel are then drawn from this
                    ' same origin.
                    Dim x As Integer = CInt((bmp.Width - BmpToCopy.Width) / 2)
                    Dim y As Integer = CInt((bmp.Height - BmpToCopy.Height) / 2)
                    LabelsImageLocation = New Point(x, y)

                    'Copy the image region into it.
                    CopyRegionIntoImage(BmpToCopy, bmp, New Rectangle(LabelsImageLocation, ImageSize))
                End Using
            End If

            If _compareParameters.MarkupStyle = CADCompareMarkupStyle.PointsAndLabels OrElse _compareParameters.MarkupStyle = CADCompareMarkupStyle.LabelsOnly Then
                'Add the labels to the image
                _compareMarkup.GetLabelledImage(LabelsImageLocation, bmp, AppSettings.SetUp.MarkupLineWidth)
            End If
            DrawFeatureInfoPanel(LabelsImageLocation, bmp)

        Catch ex As Exception
            'Do nothing
        Finally
            'Reset the viewer
            If _CADViewerControl IsNot Nothing AndAlso _CADViewerControl.Dock = DockStyle.None Then
                _CADViewerControl.Dock = DockStyle.Fill
                _CADViewerControl.ClientSize = ClientSize
                _compareMarkup?.ControlResized()
            End If
        End Try
        Return bmp
    End Function

    Private Sub DrawFeatureInfoPanel(origin As Point, bmp As Bitmap)

        ' A hidden info panel adds nothing to the image.
        If Not ucFeatureInfo.Visible Then Return
        Using bmInfo As Bitmap = New Bitmap(ucFeatureInfo.Width, ucFeatureInfo.Height)
            ucFeatureInfo.DrawToBitmap(bmInfo, New Rectangle(0, 0, bmInfo.Width, bmInfo.Height))
            ' origin is a copy of the caller's Point, so the offset moves only the panel, placing
            ' it where it sits over the viewer relative to the image origin.
            origin.Offset(ucFeatureInfo.Location)
            CopyRegionIntoImage(bmInfo, bmp, New Rectangle(origin, bmInfo.Size))
        End Using
    End Sub

#Region "SaveAndRestore"
    Private Sub SaveFeatureView()
        If _CADViewer Is Nothing OrElse _displayedFeatureData Is Nothing Then Return
        _CADViewer.GetCameraView(_displayedFeatureData.View)

    End Sub

    Private Function RestoreFeatureView() As Boolean
        ' Returns True only when a valid saved view was applied.
        If _CADViewer IsNot Nothing AndAlso _displayedFeatureData IsNot Nothing AndAlso _displayedFeatureData.View.Valid Then
            _CADViewer.SetCameraView(_displayedFeatureData.View)
            If _trTransparency IsNot Nothing Then
                ' Transparency is stored as a fraction and the trackbars use tenths, so 0.4 shows
                ' as 4. Setting Value in code does not raise Scroll, so the two bars do not call
                ' each other here.
                _trTransparency.Value = _displayedFeatureData.View.Transparency * 10
                If _trTransparency2 IsNot Nothing Then _trTransparency2.Value = _trTransparency.Value
            End If
            Return True
        End If
        Return False
    End Function
#End Region
#Region "File access"
#Region "Import"
    Protected Sub RaiseEvent_LoadCADFile(form As Form, filename As String)
        ImportFile(filename)
    End Sub

    Private Sub ImportFile(filename As String)
        RaiseEvent LoadCADFile(ParentForm, filename)
    End Sub

    Friend Sub OKToChangeCADFile(errors As A3DError)
        ' A change is refused only while a feature is displayed. The reason is added to errors
        ' under the key "CAD".
        If _displayedFeatureData IsNot Nothing Then errors.Data.Add("CAD", "You cannot change the CAD model whilst a feature is being displayed")
    End Sub
#End Region
#End Region

    Friend Sub OnProgramCompleted()

        FeatureBeingDisplayedChanged(Nothing, False, Guid.Empty, False)
        ' Restores the probe state saved when the run was initialised. It is saved only when CAD
        ' programming is licensed; otherwise the field keeps its last or default value.
        SetProbeState(_previousProbeState)

    End Sub


    Private Sub _trTransparency_Scroll(sender As Object, e As EventArgs) Handles _trTransparency.Scroll
        If _trTransparency Is Nothing Then Exit Sub

        ' Integer divided by 10 gives a Double: a value of 7 gives 0.7, and 10 gives 0.9.
        _CADViewer?.SetTransparency(Math.Min(_trTransparency.Value / 10, 0.9)) ' Math.Min is used to set the the maximum transparency to 0.9

        ' Assigning Value does not raise Scroll on the other bar, so the two handlers never loop.
        If _trTransparency2 IsNot Nothing Then _trTransparency2.Value = _trTransparency.Value
    End Sub

    Private Sub _trTransparency2_Scroll(sender As Object, e As EventArgs) Handles _trTransparency2.Scroll
        If _trTransparency2 Is Nothing Then Exit Sub

        _CADViewer?.SetTransparency(Math.Min(_trTransparency2.Value / 10, 0.9)) ' Math.Min is used to set the the maximum transparency to 0.9

        If _trTransparency IsNot Nothing Then _trTransparency.Value = _trTransparency2.Value
    End Sub

    Private Sub SetMouseMode(mode As CADTypes.MouseMode)
        ' The mouse mode button is shown only in touch mode, but the mode is applied either way.
        tbMouseOptions.Visible = Velvovex3D.A3D.AppSettings.SetUp.TouchMode

        ' All three buttons are reset first, so at most one ends up checked and NoAction leaves
        ' all unchecked. The zoom box is turned off on every mode change.
        _CADViewer.EnableZoomBox(False)
        tbRotateMode.Checked = False
        tbPanMode.Checked = False
        tbZoomMode.Checked = False
        ChangeImage(tbRotateMode, CustomisableResources.Rotate_48x48)
        ChangeImage(tbPanMode, CustomisableResources.Pan48x48)
        ChangeImage(tbZoomMode, CustomisableResources.zoom48x48)

        Select Case mode
            Case CADTypes.MouseMode.NoAction
                _CADViewer.SetMouseMode(CADTypes.MouseMode.NoAction)

            Case CADTypes.MouseMode.Rotate
                tbRotateMode.Checked = True
                ChangeImage(tbRotateMode, CustomisableResources.Rotate_48x48_active)
                _CADViewer.SetMouseMode(CADTypes.MouseMode.Rotate)

            Case CADTypes.MouseMode.PAN
                tbPanMode.Checked = True
                ChangeImage(tbPanMode, CustomisableResources.Pan48x48_active)
                _CADViewer.SetMouseMode(CADTypes.MouseMode.PAN)

            Case CADTypes.MouseMode.Zoom
                tbZoomMode.Checked = True
                ChangeImage(tbZoomMode, CustomisableResources.zoom48x48_active)
                _CADViewer.SetMouseMode(CADTypes.MouseMode.Zoom)
        End Select
    End Sub

    Private Sub tsMain_SizeChanged(sender As Object, e As EventArgs) Handles tsMain.SizeChanged
        Tracer.MyTrace.LogCallInfo(Instrumentation.TS_CAD)
        Try
            ' A toolbar taller than it is wide is treated as vertical. The trackbar gets a fixed
            ' 80 pixel length along the bar and the image scaling size across it.
            If tsMain.Height > tsMain.Width Then ' The toolbar is vertical
                If trTransparencyCtl.Height <> 80 Then trTransparencyCtl.Height = 80
                If trTransparencyCtl.Width <> tsMain.ImageScalingSize.Width Then trTransparencyCtl.Width = tsMain.ImageScalingSize.Width
                If trTransparencyCtl.Trackbar.Orientation <> Orientation.Vertical Then trTransparencyCtl.Trackbar.Orientation = Orientation.Vertical
                tbLabelsLocked.DisplayStyle = ToolStripItemDisplayStyle.Image

            Else ' The toolbar is horizontal.
                If trTransparencyCtl.Height <> tsMain.ImageScalingSize.Height Then trTransparencyCtl.Height = tsMain.ImageScalingSize.Height
                If trTransparencyCtl.Width <> 80 Then trTransparencyCtl.Width = 80
                If trTransparencyCtl.Trackbar.Orientation <> Orientation.Horizontal Then trTransparencyCtl.Trackbar.Orientation = Orientation.Horizontal
                tbLabelsLocked.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            End If

            ' The inner TrackBar is sized to its host after the orientation is set, so it fills
            ' the host in either direction.
            If trTransparencyCtl.Trackbar.Size <> trTransparencyCtl.Size Then trTransparencyCtl.Trackbar.Size = trTransparencyCtl.Size
            cmCADTools.ImageScalingSize = tsMain.ImageScalingSize
            tsCADMeasureControls.ImageScalingSize = tsMain.ImageScalingSize
            cmCADTools.ImageScalingSize = tsMain.ImageScalingSize

        Catch ex As Exception
            'something is wrong with the application, but we are in process of shutting down
        End Try

    End Sub

#Region "UpdateCAD"
    Private Sub _CADViewer_ViewChangeEvent(changeState As CADTypes.ViewChangeState, changes As CADTypes.ViewChanges) Handles _CADViewer.ViewChangeEvent
        Tracer.MyTrace.LogCallInfo(Instrumentation.TS_CAD, TraceEventType.Information, "Changes=", changes)

        If Not Visible Then Return
        Dim UpdateDelay As Integer = 50
        If _compareMarkup Is Nothing Then Return
        'This is an important event.  It monitors the image being moved in CAD Compare mode when the labels are locked
        If changeState = CADTypes.ViewChangeState.Ended OrElse ((changes = CADTypes.ViewChanges.Rotation OrElse changes = CADTypes.ViewChanges.Unknown) AndAlso _compareMarkup.LabelsLocked) Then 'End of mouse movement being changed because of do zoom or rotate

            ' Unlocked labels are rebuilt: the scale is refreshed, the old markup is cleared and a
            ' redraw is scheduled after UpdateDelay milliseconds.
            If _compareMarkup.LabelsLocked = False Then
                'Checking the Rotation changed.couls be mode to ViewChanges.RotationChanged or ViewChanges.Unknown .In viewChanged event Changes always is CADTypes.ViewChanges.Unknown
                Dim MarkupOK As Boolean = _compareMarkup.UpdateModelScale()
                ' Markup is kept while a points fit runs or when nothing changed.
                If Visible AndAlso MarkupOK AndAlso Not _CADSystem.PointsFitInProgress AndAlso changes <> CADTypes.ViewChanges.None Then ClearMarkup(True, False)
                If changes <> CADTypes.ViewChanges.ImageMoved Then 'Scale has been set at the start of the probe mouvement so we dont need to recalculate the scale factor. View has a new position so we redraw the CAD view with latest information
                    SetUpdateTimer(UpdateTypes.UpdateDisplayedFeature, UpdateDelay, _displayedFeatureData?.Feature)
                End If

            Else
                ' Locked labels are redrawn at once rather than by timer, so they keep up with the
                ' moving model.
                DisplayCADCompareMarkup()
                _CADViewer.RequestRedraw()
            End If
        End If
    End Sub
#End Region

#Region "Event Listeners"
#Region "Feature being displayed"

#Region "Feature visible"
    Friend Function FeatureBeingDisplayedChanged(newFeature As Feature, featureIsNew As Boolean, dataSetId As Guid, showImmediately As Boolean) As (Feature, Guid)
        Tracer.MyTrace.LogCallInfo(Instrumentation.TS_CAD, TraceEventType.Information, "theFeature=", If(newFeature IsNot Nothing, newFeature.Description, Nothing), "newfeature=", featureIsNew)

        'if _displayedFeatureData refers to the same feature ID as that changed, then we don't need to do anything
        If _displayedFeatureData?.Feature Is newFeature AndAlso _displayedFeatureData?.DatasetId = dataSetId Then Return (newFeature, dataSetId)

        If IsFormVisible(_fmModelOffset) Then _fmModelOffset.ChangeFeature(newFeature)

        ' Runs against the outgoing feature data before it is replaced.
        _displayedFeatureData?.UpdateLockedLabels(_compareMarkup)

        Dim prevFeature As Feature = If(_displayedFeatureData Is Nothing, Nothing, _displayedFeatureData.Feature)
        ' With nothing displayed the Guid comes back as Guid.Empty. The returned pair lets the
        ' caller put the previous feature back.
        Dim prevDatasetId As Guid = If(_displayedFeatureData Is Nothing, Nothing, _displayedFeatureData.DatasetId)

        If newFeature Is Nothing Then
            'Feature is no longer in edit mode
            If _mode = ucCAD.CADMode.CADCompare Then SaveFeatureView()
            _displayedFeatureData = Nothing
            ClearMarkup(True, False)
            If IsFormVisible(_fmCompareSettings) Then _fmCompareSettings.Close()
            ShowOrHideFeatureInfo(Velvovex3D.A3D.CurrentWP, Nothing, False, True)
        End If

        ' When newFeature is Nothing this is already Nothing, because the data was cleared above.
        Dim prevDisplayedFeature As Feature = _displayedFeatureData?.Feature

        Dim newFeatureData As CADFeatureData = _CADSystem.GetFeatureData(newFeature, dataSetId)

        CompareParameters = If(newFeatureData IsNot Nothing, newFeatureData.CompareParameters, Nothing)
        ' The markup style follows the new feature's compare parameters. When there are none, the
        ' current style is left unchanged.
        If CompareParameters IsNot Nothing Then
            SetMarkupStyle(_compareParameters.MarkupStyle)
        End If

        'Update the display according to the360 active mode            
        Select Case _mode

            Case CADMode.CADOutput
                'The rule in this mode is to always show the feature being edited if the CAD window is visible.

                If Visible Then
                    _displayedFeatureData = newFeatureData
                    CADOutput_ChangeDisplayedFeature(prevDisplayedFeature, newFeature, featureIsNew)
                End If

            Case CADMode.CADCompare
                'The rule in this mode is to show the feature being edited if the CAD window is visible.
                'Otherwise, show the feature if requested to show immediately (user has specifically chosen to see the feature).  
                'Otherwise, don't show the feature
                If Visible OrElse showImmediately Then
                    ShowNewFeatureForCompare(newFeatureData, showImmediately)
                Else
                    _displayedFeatureData = newFeatureData
                End If

            Case CADMode.CADProgramming
                'The rule in this mode is to always show the 'current' feature, irrespective of whether it is being edited.  
                _displayedFeatureData = newFeatureData
                If Visible Then 'Just in case we are hidden we don't draw everything
                    SetUpdateTimer(UpdateTypes.DataPoints Or UpdateTypes.RedrawAllFeatures, 50, _displayedFeatureData?.Feature)
                End If
        End Select


        Return (prevFeature, prevDatasetId)

    End Function

    Friend Sub FeatureDeleted(wpt As WorkpieceType, theFeature As Feature)
        ' theFeature must not be Nothing, since its description is read for the trace. Reload runs
        ' whether or not the deleted feature was displayed.
        Tracer.MyTrace.LogCallInfo(Instrumentation.TS_CAD, TraceEventType.Information, "theFeature=", theFeature.Description)

        If _displayedFeatureData IsNot Nothing Then
            If _displayedFeatureData.Feature Is theFeature Then
                ClearMarkup(True, False)
                _probePathMarkers.Clear()
            End If
        End If

        Reload()
    End Sub
#End Region

    Public Sub RedisplaySelectedFeature(wp As Workpiece)
        Tracer.MyTrace.LogCallInfo(Instrumentation.TS_CAD)

        ScheduleUpdateOfDisplayedFeature(50)

    End Sub

    Friend Sub FeatureDetailsClosed(theFeature As Feature)
        Tracer.MyTrace.LogCallInfo(Instrumentation.TS_CAD)
        Const UpdateDelay As Integer = 50

        ' This also runs when nothing is displayed. Passing ignoreLockedState as True removes
        ' locked labels too.
        If _displayedFeatureData Is Nothing OrElse _displayedFeatureData.Feature Is theFeature Then
            If Visible Then SaveFeatureView() 'If the CAD Window is not visible, the view will have already been saved
            ClearMarkup(True, True)
        End If
        ScheduleUpdateOfDisplayedFeature(UpdateDelay)
        _displayedFeatureData = Nothing

    End Sub

    Friend Sub RefreshCurrentVolumes()
        If Visible Then SetUpdateTimer(UpdateTypes.ShowCurrentVolumes)
    End Sub

#End Region

#Region "Inspection Events"
    Friend Sub InspectionChanged(Insp As Inspection, filename As String)

        If IsFormVisible(_fmPointsFit) Then
            _fmPointsFit.Close()
            _fmPointsFit = Nothing
        End If
        If IsFormVisible(_fmCompareSettings) Then _fmCompareSettings.Close()

        ClearMarkup(True, False)
        _probePathMarkers.Clear()
        UpdatePointsFitButtonImage()

        If Visible Then SetUpdateTimer(UpdateTypes.ShowCurrentVolumes)

    End Sub

    Friend Sub Newfeature(newfeature As Feature)
        ' newfeature must not be Nothing. Only CAD output mode reacts, and the feature's ID is
        ' passed as the dataset id.
        Tracer.MyTrace.LogCallInfo(Instrumentation.TS_CAD, TraceEventType.Information, "theFeature=", newfeature.Description)
        DebugTracer.MyDebugTrace.LogCallInfo(Instrumentation.TS_CAD)

        'Bug 8751 - CAD not displayed when using A3D language
        If Visible Then
            Select Case _mode
                Case CADMode.CADOutput
                    Dim prevFeature As Feature = _displayedFeatureData?.Feature
                    _displayedFeatureData = _CADSystem.GetFeatureData(newfeature, newfeature.ID)
                    CADOutput_ChangeDisplayedFeature(prevFeature, newfeature, True)
            End Select
        End If
    End Sub

#End Region

#Region "Program events"
    Friend Sub ProgramInitialisedForRun()
        If DirectCast(Velvovex3D.A3D, A3DCoreApp).GlobalState.CADProgrammingLicenced Then 'Offline programming

            ' Saved here and put back by OnProgramCompleted.
            _previousProbeState = _probeState
            SetProbeState(CADSystem.ProbeStates.ShowInactive)

            'Probe manager uses grid
            If Visible AndAlso DirectCast(Velvovex3D.A3D, A3DCoreApp).GlobalState.Offline Then SetProbeOnSafeVolumeMin()
            SetUpdateTimer(UpdateTypes.RedrawAllFeatures) 'We may have moved a floating feature while programming 
        End If
    End Sub

    Friend Sub ProgramCompleted()

    End Sub

    Friend Sub ProbePathChanged()
        If _showProbePath Then SetUpdateTimer(UpdateTypes.ProbePath, 10)
    End Sub


#End Region

#Region "Feature Events"
    Friend Sub FeaturesChanged(wpt As WorkpieceType, description As A3DEventManagerCore.FeaturesChangedDescription) 'happens when a feature is added, its measure state changed, featureinformation changed, deleted
        DebugTracer.MyDebugTrace.LogCallInfo(Instrumentation.TS_CAD, TraceEventType.Information, "Description:", description)

        ' Only changes to the workpiece type held by the CAD system are drawn.
        If Visible AndAlso wpt Is _CADSystem.CADWorkpiece.Type Then
            ' The flags are combined bitwise, and any non-zero overlap counts as True. Other
            ' change kinds cause no redraw.
            If description And (A3DEventManagerCore.FeaturesChangedDescription.FeatureAdded Or
                                A3DEventManagerCore.FeaturesChangedDescription.FeatureDeleted Or
                                A3DEventManagerCore.FeaturesChangedDescription.FeatureInformationChanged Or
                                A3DEventManagerCore.FeaturesChangedDescription.MeasureStateChanged _
                                                                                                        ) Then 'Only redisplay for these options

                SetUpdateTimer(UpdateTypes.DataPoints Or UpdateTypes.UpdateDisplayedFeature Or UpdateTypes.ShowCurrentVolumes Or UpdateTypes.ProbePath)
            End If
        End If
    End Sub

#End Region


    Friend Sub DisplayLayersChanged()
        SetUpdateTimer(UpdateTypes.RedrawAllFeatures)
    End Sub

    Friend Sub SafeVolumeComponentChanged(wpt As WorkpieceType, safeVolumeComponent As SafeVolume)

        If Visible Then SetUpdateTimer(UpdateTypes.ShowCurrentVolumes)
    End Sub

    Friend Sub ShowProbePathStateChanged(state As Boolean)
        Tracer.MyTrace.LogCallInfo(Instrumentation.TS_CAD, TraceEventType.Information, "state=", state)
        If DirectCast(Velvovex3D.A3D, A3DCoreApp).GlobalState.CADProgrammingLicenced Then
            ' Markers are cleared before the flag changes, so turning the path off removes the
            ' path already drawn.
            _probePathMarkers?.Clear()

            _showProbePath = state
            If Visible Then SetUpdateTimer(UpdateTypes.DataPoints Or UpdateTypes.ProbePath)
        End If
    End Sub

    Friend Sub OnFeatureReMeasured(wp As Workpiece, theFeature As Feature)
    End Sub
    Public Sub OnFeatureStarted(wp As Workpiece, theFeature As Feature)
        ' Acts only after the points fit is done. The feature's ID serves as the dataset id.
        If Visible AndAlso _CADSystem.WPTPointsFitDone Then FeatureBeingDisplayedChanged(theFeature, False, theFeature.ID, False)
    End Sub

    Public Sub OnFeatureCompleted(wp As Workpiece, theFeature As Feature)
        ClearMarkup(True, False)
    End Sub

    Friend Sub ReferenceFeaturesChanged(wpt As WorkpieceType, theFeature As Feature)
        ' The button is enabled only while no reference features are defined.
        If Visible AndAlso DirectCast(Velvovex3D.A3D, A3DCoreApp).GlobalState.CADProgrammingLicenced Then tbSetWPCFromBestFit.Enabled = wpt.Features.ReferenceFeatures.IsUndefined
    End Sub

    Public Sub CADToMachineTransformUpdated(isSet As Boolean)
        SetBackColour()
    End Sub

    Public Sub UpdateAllFeatureDisplayStates()
        If Visible AndAlso _CADOutput IsNot Nothing Then _CADOutput.UpdateColour(Nothing, False)
    End Sub

    Public Sub PointsFitStateChanged(state As Boolean) 'equivalent of setpointfitdone
        Tracer.MyTrace.LogCallInfo(Instrumentation.TS_CAD)

        UpdatePointsFitButtonImage()
    End Sub

    Private Sub ucCADViewer_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If _CADSystem IsNot Nothing AndAlso Visible Then _CADSystem.ShowCADImportFormIfBusy()
    End Sub
#End Region

    Private Sub CloseInfoPanel()
        ipUserMessage.Close(0)
    End Sub

#Region "compare parameter changed by the user or the system"


    'triggered when compare parameters changed from global parameters or modified by the user from one of the open dialog
    Private Sub _compareParameters_Changed(changeType As CADCompareParameters.ChangeType) Handles _compareParameters.Changed
        ' Writing to the global settings can raise Changed again. This static flag stops that echo
        ' from copying back, and Finally always resets it.
        Static ignorechange As Boolean = False
        ' When the displayed parameters are the global object itself there is nothing to copy.
        If _compareParameters Is AppSettings.SetUp.CompareParameters OrElse ignorechange Then Exit Sub
        'Current programme settings and the parameter displayed should always be the same object.
        'Changes to current display parameters should always directly update the global setting parameters and the global rameters should always update the current displayed one.

        Try
            ignorechange = True 'if AppSettings.CADCompareParameters is different of displayed compare parameters (Should not be)then update globale settings
            ' Only the field named by changeType is copied. Other change types copy nothing but
            ' still schedule the update.
            Select Case changeType
                Case CADCompareParameters.ChangeType.All
                    AppSettings.SetUp.CompareParameters.CopyFrom(_compareParameters)

                Case CADCompareParameters.ChangeType.ErrorScale
                    AppSettings.SetUp.CompareParameters.ErrorScale = _compareParameters.ErrorScale

                Case CADCompareParameters.ChangeType.MarkupStyle
                    AppSettings.SetUp.CompareParameters.MarkupStyle = _compareParameters.MarkupStyle

                Case CADCompareParameters.ChangeType.Tolerance
                    AppSettings.SetUp.CompareParameters.Tolerance = _compareParameters.Tolerance

                Case CADCompareParameters.ChangeType.ErrorBands
                    AppSettings.SetUp.CompareParameters.UseBands = _compareParameters.UseBands
            End Select
        Catch ex As Exception
            'Do nothing
        Finally
            ignorechange = False
        End Try

        ' The redisplay is scheduled even if the copy failed.
        ScheduleUpdateOfDisplayedFeature(100)
    End Sub

#End Region


    Friend Sub ShowCADComparePoints(fd As CADFeatureData, optimiseLines As Boolean, lineWidth As Integer)
        Try
            ' The old count is cleared and painted before labelling starts.
            tlInfo.Text = ""
            ssMain.Refresh()
            If _compareMarkup IsNot Nothing Then
                Cursor = Cursors.WaitCursor
                _compareMarkup.ShowCADPoints(fd, optimiseLines, lineWidth)

            End If

        Catch ex As Exception
            'Don't do anything.  The program is closing down
        Finally
            ' Runs in Finally, so the wait cursor is reset even when labelling throws.
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub _CADMarkup_PointsLabelled(labelled As Integer, total As Integer) Handles _compareMarkup.PointsLabelled
        Try
            If labelled = 0 Then
                tlInfo.Text = MyLanguageFile.MsgString(2092, 0)
            Else
                tlInfo.Text = String.Format(MyLanguageFile.MsgString(5368, 0), labelled, total) 'points labelled: %d of %d
                ' Refresh paints the count straight away so progress shows while labelling is
                ' still running.
                ssMain.Refresh()
            End If
        Catch ex As Exception
            'Don't do anything.  The program is closing down
        End Try
    End Sub

    Friend Sub ModelOffsetChanged(redoFit As Boolean)
        ' Clears locked labels as well, except while a points fit is running.
        If Visible AndAlso Not _CADSystem.PointsFitInProgress Then _compareMarkup?.Clear(True, True)
        Dim wp As Workpiece = Velvovex3D.A3D.CurrentWP
        If redoFit Then UpdatePointsFit(wp)
        If _displayedFeatureData IsNot Nothing Then
            ' Dropping the cached result makes the redisplay recompute with the new offset.
            _displayedFeatureData.ClearCachedResult()
            RedisplaySelectedFeature(wp)
        End If
    End Sub

    Private Sub DisableShapeHide()

        _CADViewer.EnableShapeHide(False)
        tbShapeHide.Checked = False

    End Sub


End Class
