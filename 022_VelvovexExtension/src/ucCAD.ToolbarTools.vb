' Toolbar, menu and context-menu handlers of the CAD control: they toggle floating tool windows,
' view and mouse modes, the probe selector, markup labels, the feature info panel and report-sized
' window resizing. Most tools follow one pattern: a Click handler calls an Enable method, which
' flips a check state, then either shows the tool window or closes it. A new window is placed at
' its saved user-preference location, or otherwise near the parent form's top-right corner, and
' then adjusted to fit the monitor. Each CheckStateChanged handler passes its item to
' UpdateShortcutCheckState. The handlers share _displayedFeatureData, _compareMarkup and
' cmMarkupLabel.Tag, which carries the right-clicked label to the context-menu items. Option
' Compare Text makes the "=" string comparisons below, including probe names, case-insensitive.
Option Compare Text

Imports System.ComponentModel
Imports System.Linq
Imports System.Runtime.InteropServices.Marshal
Imports A3DTypes
Imports A3DUtilities.A3DUtilities
Imports Velvovex.A3DCommonUI
Imports Velvovex.A3DCore
Imports Velvovex.A3DUtilities
Imports Velvovex3D
Imports VelvovexCAD

''' <summary>
''' This class represents a graphical tool for generating and editing
''' CAD output for some workpiece model, and attempting to match the
''' measured data.
''' </summary>
Partial Friend Class ucCAD
    Inherits ucDockableControl

#Region " Constants "

#End Region

#Region " Member Variables "

#End Region

#Region " Controls "

#End Region

#Region " CAD Objects "

#End Region

#Region " Controls Events "

#Region " CAD Tools Menu "

    ''' <summary>
    ''' Toggles the probe alignment flag, using the default alignment option and the current auto
    ''' setting, and then applies it.
    ''' </summary>
    Private Sub DoSetProbeAlignment()

        SetProbeAlignmentState(Not _setProbeAlignment, DME.CMMProbe.AlignmentOptionEnum.Default, _AutoSetProbeAlignment)
        SetProbeAlignment()
    End Sub

    Private Sub tbMeasureControls_Click(sender As Object, e As EventArgs) Handles tbMeasureControls.Click
        EnableMeasureControls()
    End Sub

    Private Sub tbMeasureControls_CheckStateChanged(sender As Object, e As EventArgs) Handles tbMeasureControls.CheckStateChanged
        ' TryCast yields Nothing when the sender is not a ToolStripMenuItem, so
        ' UpdateShortcutCheckState may receive Nothing here.
        UpdateShortcutCheckState(TryCast(sender, ToolStripMenuItem))
    End Sub

    ''' <summary>
    ''' The new check state comes from whether the measure-controls toolbar is visible, not from the
    ''' button itself. If the toolbar is hidden, the button becomes checked and the controls are
    ''' enabled.
    ''' </summary>
    Private Sub EnableMeasureControls()
        tbMeasureControls.Checked = Not tsCADMeasureControls.Visible
        EnableMeasureControls(tbMeasureControls.Checked)
    End Sub

    Private Sub tbMeasurePlane_Click(sender As Object, e As EventArgs) Handles tbMeasurePlane.Click
        EnableMeasurePlane()
    End Sub

    Private Sub tbMeasurePlane_CheckStateChanged(sender As Object, e As EventArgs) Handles tbMeasurePlane.CheckStateChanged
        UpdateShortcutCheckState(TryCast(sender, ToolStripMenuItem))
    End Sub

    ''' <summary>
    ''' Has two paths. A minimized measure-plane window is only restored, and the enabled state is
    ''' left as it is. Otherwise _measurePlaneDetails.Enabled is toggled and the window is opened or
    ''' closed to match. Any exception is reported to the user instead of propagating.
    ''' </summary>
    Private Sub EnableMeasurePlane()
        Try

            If _fmMeasurePlane IsNot Nothing AndAlso _fmMeasurePlane.WindowState = FormWindowState.Minimized Then
                _fmMeasurePlane.WindowState = FormWindowState.Normal
                _fmMeasurePlane.ShowOrActivate(ParentForm, False)
            Else
                ' The details object holds the enabled state, and the toolbar button mirrors it.
                _measurePlaneDetails.Enabled = Not _measurePlaneDetails.Enabled
                tbMeasurePlane.Checked = _measurePlaneDetails.Enabled
                If _measurePlaneDetails.Enabled Then
                    ' An existing, undisposed window is reused, so it keeps its current position
                    ' and is not placed again.
                    If _fmMeasurePlane Is Nothing OrElse _fmMeasurePlane.IsDisposed Then
                        _fmMeasurePlane = New fmMeasurePlane(_measurePlaneDetails)
                        ' A saved location wins. Otherwise the window goes 20 px inside the
                        ' parent's right edge and 120 px below its top. Example: parent Left 100,
                        ' Width 1200, window Width 300 gives X = 100 + 1200 - 320 = 980.
                        If Not CADProgramSettings.UserPreferences.MeasurePlaneFormLocation.IsEmpty Then
                            _fmMeasurePlane.Location = CADProgramSettings.UserPreferences.MeasurePlaneFormLocation
                        Else
                            _fmMeasurePlane.Location = New Point(ParentForm.Left + ParentForm.Width - (_fmMeasurePlane.Width + 20), ParentForm.Top + 120)
                        End If
                    End If
                    ' Runs on every show, not only on creation, so a reused window is also pulled
                    ' back onto the parent's monitor.
                    _fmMeasurePlane.CheckAndAdjustSizeAndLocationForMonitor(ParentForm)
                    _fmMeasurePlane.ShowOrActivate(ParentForm, False)

                ElseIf _fmMeasurePlane IsNot Nothing AndAlso Not _fmMeasurePlane.IsDisposed Then
                    _fmMeasurePlane.Close()
                End If
                ' Runs on both the enable and the disable path, so the view reflects the new
                ' enabled state either way.
                ShowMeasurePlane()
                ' Syncs the button with Enabled again after ShowMeasurePlane has run.
                tbMeasurePlane.Checked = _measurePlaneDetails.Enabled
            End If

        Catch ex As Exception
            ErrorMessage.Show(ParentForm, ErrorMessage.Options.None, ex, MsgString(3256, 0), ex.Message)
        End Try
    End Sub

    Private Sub tbClipPlane_Click(sender As Object, e As EventArgs) Handles tbClipPlane.Click
        EnableClipPlane()
    End Sub

    Private Sub tbClipPlane_CheckStateChanged(sender As Object, e As EventArgs) Handles tbClipPlane.CheckStateChanged
        UpdateShortcutCheckState(TryCast(sender, ToolStripMenuItem))
    End Sub

    ''' <summary>
    ''' Whether the clip-plane window is visible decides the branch. When it is not visible, a new
    ''' window is always created and the details are set enabled. The close path only closes the
    ''' window and unchecks the button.
    ''' </summary>
    Private Sub EnableClipPlane()
        Try
            If Not IsFormVisible(_fmClipPlane) Then
                _clipPlaneDetails.Enabled = True
                _fmClipPlane = New fmClipPlane(_clipPlaneDetails)
                _fmClipPlane.WindowState = FormWindowState.Normal

                ' The window is shown before it is positioned, and ShowOrActivate is called a
                ' second time once the location and monitor adjustment are applied.
                _fmClipPlane.ShowOrActivate(ParentForm, False)
                If Not CADProgramSettings.UserPreferences.ClipPlaneFormLocation.IsEmpty Then
                    _fmClipPlane.Location = CADProgramSettings.UserPreferences.ClipPlaneFormLocation
                Else
                    ' The fallback position is 50 px inside the right edge and 90 px below the
                    ' parent's top.
                    _fmClipPlane.Location = New Point(ParentForm.Left + ParentForm.Width - (_fmClipPlane.Width + 50), ParentForm.Top + 90)
                End If
                _fmClipPlane.CheckAndAdjustSizeAndLocationForMonitor(ParentForm)

                _fmClipPlane.ShowOrActivate(ParentForm, False)
                tbClipPlane.Checked = True
                ShowClipPlane()
            Else
                _fmClipPlane.Close()
                tbClipPlane.Checked = False
            End If
        Catch ex As Exception
            ErrorMessage.Show(ParentForm, ErrorMessage.Options.None, ex, MsgString(3256, 0), ex.Message)
        End Try
    End Sub

    Private Sub tbAddMoveVias_Click(sender As Object, e As EventArgs) Handles tbEnableMoveVia.Click
        ' Requests the opposite of the current check state; EnableAddMoveVias decides the final
        ' state.
        EnableAddMoveVias(Not tbEnableMoveVia.Checked)
    End Sub

    Private Sub tbEnableMoveVia_CheckStateChanged(sender As Object, e As EventArgs) Handles tbEnableMoveVia.CheckStateChanged
        UpdateShortcutCheckState(TryCast(sender, ToolStripMenuItem))
    End Sub

    ''' <summary>
    ''' While a model move is active, the request is refused: the button is forced unchecked and
    ''' move-via editing is not touched. Otherwise the geometry model handle is fetched lazily, only
    ''' while it is still IntPtr.Zero, before EnableMoveVia uses it.
    ''' </summary>
    Private Sub EnableAddMoveVias(state As Boolean)
        If _modelMoveData.Active Then
            tbEnableMoveVia.Checked = False
        Else
            tbEnableMoveVia.Checked = state
            If _cadModel = IntPtr.Zero Then _cadModel = GeometryEngine_GetModel(1)
            EnableMoveVia(state)
        End If
    End Sub

    Private Sub tbImportPoints_Click(sender As Object, e As EventArgs) Handles tbImportPoints.Click

        ' Import goes ahead only when CheckIfOkToAddPoints agrees and a real probe is active; a
        ' missing probe or the "<No Probe>" placeholder gets an information message.
        If CheckIfOkToAddPoints() Then

            Dim probe As DME.CMMProbe = A3D.DME.Controller.ProbeManager.ActiveProbe
            If probe Is Nothing OrElse probe.Name = "<No Probe>" Then
                A3DMsgBox(MsgString(3031, 0), MsgBoxStyle.Information, MsgString(3029, 0))
            Else

                ' The import window is created once and reused until disposed. It receives the
                ' last imported file, and its location is set only on creation.
                If _fmPointsImport Is Nothing OrElse _fmPointsImport.IsDisposed Then
                    _fmPointsImport = New fmPointsImport(_CADSystem, _lastImportedPointsFile)
                    If Not CADProgramSettings.UserPreferences.PointsImportFormLocation.IsEmpty Then
                        _fmPointsImport.Location = CADProgramSettings.UserPreferences.PointsImportFormLocation
                    Else
                        ' The fallback position is 8 px in from the parent's right edge and 8 px
                        ' below its top.
                        _fmPointsImport.Location = New Point(ParentForm.Left + ParentForm.Width - (_fmPointsImport.Width + 8), ParentForm.Top + 8)
                    End If

                    _fmPointsImport.CheckAndAdjustSizeAndLocationForMonitor(ParentForm)
                End If

                _fmPointsImport.ShowOrActivate(ParentForm, False)
            End If
        End If

    End Sub

    Private Sub tbShapeHide_Click(sender As Object, e As EventArgs) Handles tbShapeHide.Click
        EnableShapeHide()
    End Sub

    Private Sub tbShapeHide_CheckStateChanged(sender As Object, e As EventArgs) Handles tbShapeHide.CheckStateChanged
        UpdateShortcutCheckState(TryCast(sender, ToolStripMenuItem))
    End Sub

    Private Sub EnableShapeHide()
        ' Flips the button and pushes the new state to the viewer.
        tbShapeHide.Checked = Not tbShapeHide.Checked
        _CADViewer.EnableShapeHide(tbShapeHide.Checked)
    End Sub

    Private Sub tbCoordinateConverter_Click(sender As Object, e As EventArgs) Handles tbCoordinateConverter.Click
        EnableCoordinateConverter()
    End Sub

    Private Sub tbCoordinateConverter_CheckStateChanged(sender As Object, e As EventArgs) Handles tbCoordinateConverter.CheckStateChanged
        UpdateShortcutCheckState(TryCast(sender, ToolStripMenuItem))
    End Sub

    ''' <summary>
    ''' Same toggle pattern as the clip plane: whenever the window is not visible, a fresh converter
    ''' bound to the current CAD system and view is created.
    ''' </summary>
    Private Sub EnableCoordinateConverter()

        If Not IsFormVisible(_fmCoordinateConverter) Then
            _fmCoordinateConverter = New fmCoordinateConverter(_CADSystem, _CADSystem.View)

            If Not CADProgramSettings.UserPreferences.CoordinateConverterFormLocation.IsEmpty Then
                _fmCoordinateConverter.Location = CADProgramSettings.UserPreferences.CoordinateConverterFormLocation
            Else
                _fmCoordinateConverter.Location = New Point(ParentForm.Left + ParentForm.Width - (_fmCoordinateConverter.Width + 8), ParentForm.Top + 8)
            End If
            _fmCoordinateConverter.CheckAndAdjustSizeAndLocationForMonitor(ParentForm)
            _fmCoordinateConverter.ShowOrActivate(ParentForm, False)

            tbCoordinateConverter.Checked = True
        Else
            _fmCoordinateConverter.Close()
            tbCoordinateConverter.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Disposes the converter unless it is already disposing, then clears the field so
    ''' IsFormVisible sees Nothing on the next toggle. Because the field is WithEvents, setting it
    ''' to Nothing also detaches these handlers from the old form. Errors here are swallowed.
    ''' </summary>
    Private Sub _fmCoordinateConverter_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles _fmCoordinateConverter.FormClosed
        Try
            If _fmCoordinateConverter IsNot Nothing Then
                If Not _fmCoordinateConverter.Disposing AndAlso Not _fmCoordinateConverter.IsDisposed Then
                    _fmCoordinateConverter.Dispose()
                End If

                _fmCoordinateConverter = Nothing
                tbCoordinateConverter.Checked = False
            End If
        Catch ex As Exception
            'safe to ignore
        End Try

    End Sub

    Private Sub tbSetModelOffset_Click(sender As Object, e As EventArgs) Handles tbSetModelOffset.Click
        EnableModelOffset()
    End Sub

    Private Sub tbSetModelOffset_CheckStateChanged(sender As Object, e As EventArgs) Handles tbSetModelOffset.CheckStateChanged
        UpdateShortcutCheckState(TryCast(sender, ToolStripMenuItem))
    End Sub

    ''' <summary>
    ''' Switches off face details before opening the offset window. The displayed feature, or
    ''' Nothing when none is displayed, goes to the new window.
    ''' </summary>
    Private Sub EnableModelOffset()

        If Not IsFormVisible(_fmModelOffset) Then

            EnableShowFaceDetails(False)

            _fmModelOffset = New fmModelOffset(_CADSystem, _displayedFeatureData?.Feature)
            If Not CADProgramSettings.UserPreferences.ModelOffsetFormLocation.IsEmpty Then
                _fmModelOffset.Location = CADProgramSettings.UserPreferences.ModelOffsetFormLocation
            Else
                _fmModelOffset.Location = New Point(ParentForm.Left + ParentForm.Width - (_fmModelOffset.Width + 8), ParentForm.Top + 8)
            End If
            _fmModelOffset.CheckAndAdjustSizeAndLocationForMonitor(ParentForm)
            _fmModelOffset.ShowOrActivate(ParentForm, False)

            tbSetModelOffset.Checked = True
        Else
            _fmModelOffset.Close()
            tbSetModelOffset.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Closing the window by any route, including its own close box, unchecks the toolbar button.
    ''' </summary>
    Private Sub _fmModelOffset_Closed(sender As Object, e As EventArgs) Handles _fmModelOffset.Closed
        tbSetModelOffset.Checked = False
    End Sub

    ''' <summary>
    ''' Passes only the redo-fit flag on to ModelOffsetChanged.
    ''' </summary>
    Private Sub _fmModelOffset_ModelOffsetHasChanged(f As Feature, redoFit As Boolean) Handles _fmModelOffset.ModelOffsetHasChanged
        ModelOffsetChanged(redoFit)
    End Sub

    Private Sub tbSaveAsSTEP_Click(sender As Object, e As EventArgs) Handles tbSaveAsSTEP.Click
        ' BeginInvoke posts the save to the UI message queue, so it runs after this click handler
        ' has returned. The second argument is a file-filter string in standard
        ' "description|patterns" form.
        BeginInvoke(Sub() SaveCADOutputToFile(".stp", "STEP Files (*.stp; *.step)|*.stp; *.step"))
    End Sub

    Private Sub tbSaveAsIGES_Click(sender As Object, e As EventArgs) Handles tbSaveAsIGES.Click
        BeginInvoke(Sub() SaveCADOutputToFile(".igs", "IGES Files (*.igs; *.iges)|*.igs; *.iges"))
    End Sub

    Private Sub tbRefreshCADOutput_Click(sender As Object, e As EventArgs) Handles tbRefreshCADOutput.Click
        ' Requests a full redraw, the current volumes and a fit-all as one combined flag set, with
        ' a delay argument of 100.
        SetUpdateTimer(UpdateTypes.RedrawAllFeatures Or UpdateTypes.ShowCurrentVolumes Or UpdateTypes.FitAll, 100, Nothing)
    End Sub

#End Region

#Region " Label Info Buttons "

    Private Sub tlInfo_Click(sender As Object, e As EventArgs) Handles tlInfo.Click
        _infoLabelLocked = False ' this allows the point info label panel to be updated.
    End Sub

#End Region

#Region "Top Menu Events "

#Region " View Menu "

    ''' <summary>
    ''' Enabling unchecks the pan and rotate buttons, so only one mouse mode looks active, and sets
    ''' the ZoomBox mouse mode before turning the zoom box on. Disabling only turns the zoom box off
    ''' and leaves the mouse mode as it is.
    ''' </summary>
    Private Sub EnableZoomBox(state As Boolean)
        If state Then
            tbPanMode.Checked = False
            tbRotateMode.Checked = False
            _CADViewer.SetMouseMode(CADTypes.MouseMode.ZoomBox)
            _CADViewer.EnableZoomBox(True)
        Else
            _CADViewer.EnableZoomBox(False)
        End If
    End Sub

    ''' <summary>
    ''' Toggles whether to show the probe bounding boxes
    ''' </summary>
    Private Sub miShowProbeBoundingBoxes_Click(sender As Object, e As EventArgs) Handles miShowProbeBoundingBoxes.Click
        ToggleShowProbeBoundingBoxes()
    End Sub

    ''' <summary>Toggles whether to show the probe bounding boxes</summary>
    Private Sub ToggleShowProbeBoundingBoxes()
        ' Does nothing when no CAD system exists, because of the null-conditional call.
        _CADSystem?.ShowCurrentVolumesAndGrid(Me)
    End Sub

    Private Sub miFitAll_Click(sender As Object, e As EventArgs) Handles miFitAll.Click
        FitAll()
    End Sub

    ''' <summary>Fits model to View</summary>
    Private Sub FitAll()
        ' Cancels any pending box zoom before fitting, then schedules a refresh of the displayed
        ' feature with a delay of 50.
        EnableZoomBox(False)
        _CADViewer.FitAll()
        ScheduleUpdateOfDisplayedFeature(50)
    End Sub

    Private Sub miBoxZoom_Click(sender As Object, e As EventArgs) Handles miZoomBox.Click
        BoxZoom()
    End Sub

    ''' <summary>Box zoom</summary>
    Private Sub BoxZoom()
        EnableZoomBox(True)
    End Sub

    Private Sub miShaded_Click(sender As Object, e As EventArgs) Handles miShaded.Click
        SetShadedView()
    End Sub

    ''' <summary>Set View mode to display Shaded model</summary>
    Private Sub SetShadedView()
        _CADViewer.SetDisplayMode(CADTypes.DisplayMode.Shaded)
    End Sub

    Private Sub miFlatLines_Click(sender As Object, e As EventArgs) Handles miFlatLines.Click
        SetFlatLinesView()
    End Sub

    ''' <summary>Set view mode to display model with Flat lines</summary>
    Private Sub SetFlatLinesView()
        _CADViewer.SetDisplayMode(CADTypes.DisplayMode.FlatLines)
    End Sub

    Private Sub miWireframe_Click(sender As Object, e As EventArgs) Handles miWireframe.Click
        SetWireframeView()
    End Sub

    ''' <summary>Set mode to display model using Wireframe</summary>
    Private Sub SetWireframeView()
        _CADViewer.SetDisplayMode(CADTypes.DisplayMode.Wireframe)
    End Sub

    Private Sub miPoints_Click(sender As Object, e As EventArgs) Handles miPoints.Click
        SetPointsView()
    End Sub

    ''' <summary>Set mode to display only the Model points</summary>
    Private Sub SetPointsView()
        _CADViewer.SetDisplayMode(CADTypes.DisplayMode.ModelPoints)
    End Sub

    ''' <summary>
    ''' Shared handler for the items in _customViewMenuItems. The clicked item's list index is the
    ''' custom view slot. A sender that is not in the list, or is not a menu item, gives -1 and is
    ''' ignored.
    ''' </summary>
    Private Sub CustomView_Click(sender As Object, e As EventArgs)
        Dim index As Integer = _customViewMenuItems.IndexOf(TryCast(sender, ToolStripMenuItem)) ' get index of clicked on customview
        If index >= 0 Then
            ' Shift+click stores the current view in the slot; a plain click restores the view
            ' stored there.
            If (ModifierKeys And Keys.Shift) = Keys.Shift Then ' store the current view in this custom view.
                _CADSystem.SetCustomView(index)
            Else
                _CADSystem.ChangeToCustomView(index) ' change to this stored custom view.
            End If
        End If
    End Sub

#End Region

    Private Sub miSettings_Click(sender As Object, e As EventArgs) Handles miSettings.Click
        ShowCADSettings()
    End Sub

#End Region

#Region "Top Menu Events "

    ''' <summary>
    ''' While the tools drop-down is open, its icons are scaled to match the main toolbar, and the
    ''' DRO view item and display options are hidden.
    ''' </summary>
    Private Sub tbCADTools_DropDownOpening(sender As Object, e As EventArgs) Handles tbCADTools.DropDownOpening
        cmCADTools.ImageScalingSize = tsMain.ImageScalingSize
        ShowOrHideDROViewMenuItem(False)
        miDisplayOptions.Visible = False
    End Sub

    Private Sub tbCADTools_DropDownClosed(sender As Object, e As EventArgs) Handles tbCADTools.DropDownClosed
        ' On close, only the DRO view item is restored, and only when docked; display options stay
        ' hidden.
        ShowOrHideDROViewMenuItem(IsDocked)
    End Sub

    ''' <summary>
    ''' Shows or hides the DRO item together with its separator, so no stray separator is left
    ''' behind.
    ''' </summary>
    Private Sub ShowOrHideDROViewMenuItem(state As Boolean)
        miDROView.Visible = state
        sepDROViewSeparator.Visible = state
    End Sub

    ''' <summary>
    ''' Set Parameter screen main tool bar docking the same as in print screen
    ''' </summary>
    ''' <param name="tb">Toolstrip the dock is to be the same as</param>
    Friend Sub MainToolbarResized(tb As ToolStrip)
        tsMain.ImageScalingSize = tb.ImageScalingSize ' mimic images on parameter screen tool bar
        If tsMain.Height > tsMain.Width Then ' vertical docking.
            tsMain.Size = New Size(tb.ImageScalingSize.Width + 8, ClientSize.Height)
            tsCADMeasureControls.Width = tsMain.Width
        Else
            tsMain.Size = New Size(ClientSize.Width, tb.ImageScalingSize.Height + 8)
            tsCADMeasureControls.Width = tsMain.Height
        End If
        'give bigger button when docked with main window - as far as is practical
        If Me.IsDocked Then
            ' When docked, the measure controls get fixed 20 x 20 icons; when floating, they
            ' follow the main toolbar's scaling.
            tsCADMeasureControls.ImageScalingSize = New Size(20, 20)
        Else
            tsCADMeasureControls.ImageScalingSize = tsMain.ImageScalingSize
        End If
        ' The fit panel host is shown only for a horizontal toolbar; a square toolbar counts as
        ' horizontal.
        If _fitPanelHost IsNot Nothing Then _fitPanelHost.Visible = tsMain.Size.Height <= tsMain.Size.Width

    End Sub

    ''' <summary>
    ''' should populate DropDownItems with the list of Probes from CADProbeLibrary
    ''' and acitvate the active probe in that DropDownItem list
    ''' </summary>
    Private Sub PopulateProbeList(activeProbe As String)
        ' Rebuilds the list from scratch, one item per probe with the name trimmed, then marks the
        ' active probe.
        tbProbeSelector.DropDownItems.Clear()

        Dim listOfItens As New List(Of ToolStripMenuItem)
        For Each probe In _offlineProbeManager.CADProbes.List
            listOfItens.Add(New ToolStripMenuItem(probe.Name.Trim))
        Next
        tbProbeSelector.DropDownItems.AddRange(listOfItens.ToArray())
        ShowSelectedProbe(activeProbe)
    End Sub

    ''' <summary>
    ''' Should select the probe name passed on Param in listOfItens and update the tooltip
    ''' </summary>
    Private Sub ShowSelectedProbe(probeName As String)
        ' A blank name skips everything, including the alignment-button update. Matching is
        ' trimmed and case-insensitive, and the first match gets selected and supplies the
        ' tooltip.
        If Not String.IsNullOrWhiteSpace(probeName) Then
            For Each menuItem As ToolStripMenuItem In tbProbeSelector.DropDownItems
                If menuItem.Text.Trim = probeName.Trim Then
                    menuItem.Select()
                    tbProbeSelector.ToolTipText = _offlineProbeManager.GetProbeTooltipText(menuItem.Text.Trim)
                    Exit For
                End If
            Next
            ' Runs even when no item matched the name.
            SetProbeAlignVisibility(probeName)
        End If
    End Sub

    ''' <summary>
    ''' The alignment button appears only in CAD programming mode. Offline it is always shown.
    ''' Online it is shown only when the controller knows the probe and that probe supports some
    ''' alignment.
    ''' </summary>
    Private Sub SetProbeAlignVisibility(probeName As String)
        If _mode = CADMode.CADProgramming Then
            tbSetProbeAlignment.Visible = A3D.GlobalState.Offline OrElse (_onlineDMEController.ProbeManager.GetProbe(probeName) IsNot Nothing AndAlso _onlineDMEController.ProbeManager.GetProbe(probeName).SupportsAnyAlignment)
        Else
            tbSetProbeAlignment.Visible = False
        End If
    End Sub

    Private Sub tbProbeSelector_DropDownOpening(sender As Object, e As EventArgs) Handles tbProbeSelector.DropDownOpening
        ' Checks every item whose trimmed name equals the active probe's name and unchecks the
        ' rest. There is no early exit, so duplicate names would all be checked.
        For Each menuItem As ToolStripMenuItem In tbProbeSelector.DropDownItems
            Dim state = menuItem.Text.Trim = _offlineProbeManager.ActiveProbeName.Trim()
            menuItem.Checked = state
            If state Then
                menuItem.Select()
            End If
        Next

    End Sub

    Private Sub tbProbeSelector_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles tbProbeSelector.DropDownItemClicked
        'this one will change the drop down list and select the item on the drop down list.
        ChangeToSelectedProbe(e.ClickedItem.Text.Trim())
    End Sub

    ''' <summary>
    ''' The tooltip always changes to the chosen probe. The probe itself is switched only when
    ''' offline: first the global controller, then the offline manager, and then the probe is shown
    ''' as active.
    ''' </summary>
    Private Sub ChangeToSelectedProbe(probeName As String)
        'Change the tooltip text when user selects the new item on drop down allowing the user
        'to see the tooltip for each probe when hoovering on the drop down list (each item on list will show its custom tooltip)
        tbProbeSelector.ToolTipText = _offlineProbeManager.GetProbeTooltipText(probeName)
        If A3D.GlobalState.Offline Then
            ' Dont add these rules of overriding offlile probe properties with online one and displaying stylus index etc to a new method 
            A3D.DME.Controller.ProbeManager.ChangeProbe(probeName)

            _offlineProbeManager.ChangeProbe(probeName)
            SetProbeState(CADSystem.ProbeStates.ShowActive)
        End If
    End Sub

#Region " Markup Labels "

    ''' <summary>
    ''' Acts only when the event carries a label control. A right-click stores the event args in the
    ''' context menu's Tag, so the show-info, delete and hide items know which label was clicked.
    ''' The menu opens 80 px left of and 10 px above the cursor.
    ''' </summary>
    Private Sub MarkupLabel_Selected(sender As MarkupLabel, e As MarkupLabelEventArgs)
        If e.MarkupLabel?.Label IsNot Nothing Then

            If e.Button = MouseButtons.Right Then
                cmMarkupLabel.Tag = e
                Dim p = e.MarkupLabel.Label.PointToScreen(e.CurrentMouseLocation)
                p.X -= 80
                p.Y -= 10
                cmMarkupLabel.Show(p)

            ElseIf e.Button = MouseButtons.Left Then
                ShowOrHidePointInfo(e.MarkupLabel)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Moving any label reveals the labels-locked button; RedrawLabels hides it again.
    ''' </summary>
    Private Sub MarkupLabel_Moving(sender As MarkupLabel, e As MarkupLabelEventArgs)
        tbLabelsLocked.Visible = True
    End Sub

    Private Sub miShowOrHideInfo_Click(sender As Object, e As EventArgs) Handles miShowOrHideInfo.Click
        Dim markupLabelEventArg = TryCast(cmMarkupLabel.Tag, MarkupLabelEventArgs)
        If markupLabelEventArg IsNot Nothing Then
            ShowOrHidePointInfo(markupLabelEventArg.MarkupLabel)
        End If
    End Sub

    ''' <summary>
    ''' Works only while this control is visible and a feature is displayed. The point is removed
    ''' from the current workpiece by the label's CAD point index. The points are then marked as
    ''' removed and the markup is cleared and rebuilt.
    ''' </summary>
    Private Sub miDeletePoint_Click(sender As Object, e As EventArgs) Handles miDeletePoint.Click
        Dim markupLabelEventArg = TryCast(cmMarkupLabel.Tag, MarkupLabelEventArgs)
        If markupLabelEventArg IsNot Nothing Then
            If Me.Visible Then
                If _displayedFeatureData IsNot Nothing Then
                    _displayedFeatureData.Feature.RemovePoint(A3D.CurrentWP, markupLabelEventArg.MarkupLabel.CADPointIndex)
                    _displayedFeatureData.CADPoints.PointsState = CADPoints.CADPointsState.PointsRemoved
                    _compareMarkup?.Clear(True, True)
                    DisplayCADCompareMarkup()
                End If
            End If
        End If
    End Sub

    Private Sub miHideStaticLabels_Click(sender As Object, e As EventArgs) Handles miHideStaticLabels.Click
        If Me.Visible Then
            If _displayedFeatureData IsNot Nothing Then
                ' After hiding labels that were never moved, a refresh is scheduled with delay 10
                ' so the change is drawn.
                _compareMarkup.HideAllLabelsThatHaveNotMoved(_displayedFeatureData)
                ScheduleUpdateOfDisplayedFeature(10)
            End If
        End If
    End Sub

    Private Sub miHidelabel_Click(sender As Object, e As EventArgs) Handles miHidelabel.Click
        Dim markupLabelEventArg = TryCast(cmMarkupLabel.Tag, MarkupLabelEventArgs)
        ' Hides only the right-clicked label and then schedules a refresh.
        If markupLabelEventArg IsNot Nothing AndAlso Me.Visible AndAlso _displayedFeatureData IsNot Nothing Then

            _compareMarkup.HideLabel(_displayedFeatureData, markupLabelEventArg.MarkupLabel)
            ScheduleUpdateOfDisplayedFeature(10)
        End If
    End Sub

    ''' <summary>
    ''' The hide items appear only while the markup labels are locked.
    ''' </summary>
    Private Sub cmMarkupLabel_Opening(sender As Object, e As CancelEventArgs) Handles cmMarkupLabel.Opening
        miHideStaticLabels.Visible = _compareMarkup.LabelsLocked
        miHidelabel.Visible = _compareMarkup.LabelsLocked
    End Sub

    Private Sub tbLabelsLocked_Click(sender As Object, e As EventArgs) Handles tbLabelsLocked.Click
        RedrawLabels()
    End Sub

    ''' <summary>
    ''' Marking the points as needing an update before clearing is what makes
    ''' DisplayCADCompareMarkup rebuild the labels. The locked button is hidden even when no feature
    ''' is displayed.
    ''' </summary>
    Private Sub RedrawLabels()
        If _displayedFeatureData IsNot Nothing Then
            _displayedFeatureData.CADPoints.PointsState = CADPoints.CADPointsState.UpdateRequired
            _compareMarkup?.Clear(True, True)
            DisplayCADCompareMarkup()
        End If
        tbLabelsLocked.Visible = False
    End Sub

#End Region

#End Region

#Region " Resize To "

    Private Sub cmCADTools_Opening(sender As Object, e As CancelEventArgs) Handles cmCADTools.Opening
        ' The resize-to-report item is offered only when floating in CAD compare mode. The viewer
        ' panel gets no border or margin when docked, and a single border with a 5 px margin when
        ' floating.
        tbResizeToMatchReport.Visible = Not IsDocked AndAlso _mode = CADMode.CADCompare
        If IsDocked Then
            paCADViewerPanel.BorderStyle = BorderStyle.None
            paCADViewerPanel.Margin = New Padding(left:=0, top:=0, right:=0, bottom:=0)
        Else
            paCADViewerPanel.BorderStyle = BorderStyle.FixedSingle
            paCADViewerPanel.Margin = New Padding(all:=5)
        End If

        ' The alignment button's visibility is recomputed from the globally active probe on each
        ' opening.
        SetProbeAlignVisibility(A3D.DME.Controller.ProbeManager.ActiveProbeName)
    End Sub

    Private Sub tbResizeToMatchReport_Click(sender As Object, e As EventArgs) Handles tbResizeToMatchReport.Click
        If Not IsDocked Then

            ' The client height adds the toolbar and status strip heights, so the area left for
            ' the viewer matches the landscape report size. Docked controls are not resized.
            Dim h = k_ReportHeightLandscape + tsMain.Height + ssMain.Height
            ParentForm.ClientSize = New Size(k_ReportWidthLandscape, h)
        End If
    End Sub

    Private Sub tbResizeToLandscapeReport_Click(sender As Object, e As EventArgs) Handles tbResizeToLandscapeReport.Click
        If Not IsDocked Then
            ' Uses the same landscape sizing as resize-to-match-report.
            Dim h = k_ReportHeightLandscape + tsMain.Height + ssMain.Height
            ParentForm.ClientSize = New Size(k_ReportWidthLandscape, h)
        End If
    End Sub


    Private Sub tbResizeToPortraitReport_Click(sender As Object, e As EventArgs) Handles tbResizeToPortraitReport.Click
        If Not IsDocked Then

            ' Same calculation with the portrait report constants.
            Dim h = k_ReportHeightPortrait + tsMain.Height + ssMain.Height
            ParentForm.ClientSize = New Size(k_ReportWidthPortrait, h)
        End If
    End Sub


#End Region

#Region " Toolbar Buttons and Menu Items "

    Private Sub tbShowFeatureInfo_Click(sender As Object, e As EventArgs) Handles tbShowFeatureInfo.Click
        ShowFeatureInfo()
    End Sub

    Private Sub tbShowFeatureInfo_CheckStateChanged(sender As Object, e As EventArgs) Handles tbShowFeatureInfo.CheckStateChanged
        UpdateShortcutCheckState(TryCast(sender, ToolStripMenuItem))
    End Sub

    ''' <summary>
    ''' Toggles the button, but the panel changes only when a feature is displayed, and then the new
    ''' state is persisted.
    ''' </summary>
    Private Sub ShowFeatureInfo()
        tbShowFeatureInfo.Checked = Not tbShowFeatureInfo.Checked
        If _displayedFeatureData?.Feature IsNot Nothing Then
            ShowOrHideFeatureInfo(A3D.CurrentWP, _displayedFeatureData.Feature, tbShowFeatureInfo.Checked, True)
        End If
    End Sub

    ''' <summary>
    ''' Displays point information for this markup label
    ''' </summary>
    Private Sub ShowOrHidePointInfo(ml As MarkupLabel)
        ' The markup supplies the point info, and the viewer size is passed so the label can lay
        ' out its info. The new label state is then saved into the displayed feature's
        ' locked-label data.
        Dim pointInfo = _compareMarkup.GetCADPointInfo(ml)
        ml.ShowOrHideInfo(pointInfo, llMarkupLabelTemplate.BackColor, _CADViewerControl.Size)
        If _displayedFeatureData IsNot Nothing Then
            _displayedFeatureData.UpdateLockedLabels(_compareMarkup)
        End If
    End Sub

    ' ''' <summary>
    ' ''' Displays Feature Info for the selected Feature and Workpiece.  These values do not need to be the active values.
    ' ''' </summary>
    Private Sub ShowOrHideFeatureInfo(wp As Workpiece, theFeature As Feature, state As Boolean, Optional persist As Boolean = True)
        ' A missing feature forces the panel hidden. When showing, the panel goes back to the
        ' displayed feature's saved info-panel location before being filled. When persist is set,
        ' the final visibility and location are written back to the displayed feature.
        If theFeature Is Nothing Then
            state = False
        End If
        If state Then
            If _displayedFeatureData?.InfoPanel IsNot Nothing Then
                ucFeatureInfo.Location = _displayedFeatureData.InfoPanel.Location
            End If
            ucFeatureInfo.SetInfo(wp, theFeature, _CADSystem.GetFeatureInfo(wp, theFeature))
        End If
        ucFeatureInfo.Visible = state
        If persist AndAlso _displayedFeatureData IsNot Nothing Then
            _displayedFeatureData.UpdateInfoPanelProperties(ucFeatureInfo.Visible, ucFeatureInfo.Location)
        End If
    End Sub

    ''' <summary>
    ''' Saves the panel position after a drag, so the next show puts it back in the same place.
    ''' </summary>
    Private Sub ucFeatureInfo_Moved(sender As ucFeatureInfo) Handles ucFeatureInfo.Moved
        If _displayedFeatureData IsNot Nothing Then
            _displayedFeatureData.UpdateInfoPanelProperties(ucFeatureInfo.Visible, ucFeatureInfo.Location)
        End If
    End Sub

#End Region

#End Region

End Class
