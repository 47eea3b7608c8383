' Runs the CAD control's eight configurable shortcut buttons. Menu items from the CAD-tools and
' display-options menus can be right-dragged onto an empty slot, and a filled slot can be dragged
' to another empty slot or onto the viewer to clear it. A click runs an action chosen by the
' mirrored item's name. Each button's Tag holds the menu item it mirrors, and the per-mode slot
' lists in UserPreferences are edited in place. The file also handles probe-manager and
' points-import form events, checks before adding points, and Ctrl-key measurement shortcuts.
' Option Compare Text makes the string comparisons here, including slot and probe name matching,
' case-insensitive.
Option Compare Text
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.IO.Path
Imports Velvovex.Extension.ucCAD
Imports Velvovex.Extension.ucCAD.FaceTrackbarFunction
Imports Velvovex.Extension.ucCAD.StatusMessage
Imports Velvovex.Extension.ucCAD.ToolbarWarning
Imports Velvovex.Extension.CADProgramSettings
Imports Velvovex.A3DGlobalTypes.A3DGlobalTypes
Imports Velvovex.A3DCommonUI.ObjectSetupModule
Imports Velvovex.A3DCore.A3DCoreApp
Imports Velvovex.A3DCore.A3DCoreApp.GlobalInterfaceProperty
Imports Velvovex.A3DDME.A3DDmeInstrumentation
Imports Velvovex.A3DGlobalTypes
Imports Velvovex.A3DUtilities.InfoPoster
Imports Velvovex.A3DUtilities.Logging
Imports Velvovex.A3DUtilities.MyLanguageFile
Imports Velvovex.Velvovex3D
Imports Velvovex.Velvovex3D.GlobalVariables
Imports Velvovex.VelvovexCADInterface
Imports Velvovex.VelvovexCADInterface.VelvovexCADInterfaceTypes
Imports Velvovex.VelvovexCADInterface.VelvovexCADViewer
Imports Velvovex.VelvovexCADInterface.CADTypes
Imports Velvovex.VelvovexCADInterface.CADTypes.DisplayOptions
Imports Velvovex.A3DCore.Computed
Imports Velvovex.A3DCore.Workpiece
Imports Velvovex.A3DUtilities.MathsHelper
Imports Velvovex.A3DCore
Imports Velvovex.A3DDME.A3DDmeGeneralModes
Imports Velvovex.A3DDME
Imports Velvovex.A3DCommonUI
Imports Velvovex.A3DUtilities
Imports Velvovex.A3DControls
Imports Velvovex.DME
Imports System.Linq
Partial Friend Class ucCAD
    Inherits Velvovex.A3DCommonUI.ucDockableControl
    ''' <summary>
    ''' Fills the slot and menu-item lists that the other shortcut methods index into, so it must
    ''' run before them. Any exception stops setup partway and is swallowed.
    ''' </summary>
    Private Sub SetupConfigurableButtons()
        Try
            ' List position is the ButtonIndex stored in preferences, so index 0 is tbShortcut1
            ' and index 7 is tbShortCut8.
            _shortcutButtons = New List(Of ToolStripDropDownButton) From
                {tbShortcut1, tbShortCut2, tbShortCut3, tbShortCut4, tbShortCut5, tbShortCut6, tbShortCut7, tbShortCut8}
            ' Only these items can become shortcuts. A stored ControlName must match one of their
            ' Name values for a slot to be restored.
            _configurableMenuItems = New List(Of ToolStripMenuItem) From
                {tbShowFeatureInfo, tbCompareSettings, tbSetModelOffset, tbSetProbeAlignment, tbMeasurePlane,
                 tbMeasureControls, tbClipPlane, tbEnableMoveVia, tbShapeHide, tbShowFaceDetails,
                 tbShowPointMarkers, tbMoveProbeWithMouse, tbCoordinateConverter, miShowProbeBoundingBoxes,
                 miFitAll, miZoomBox, miDisplayMode, miCustomViews}

            For Each item As ToolStripItem In cmCADTools.Items
                ' TryCast gives Nothing for separators and other non-menu items, and
                ' Contains(Nothing) is False, so those items get no drag handler.
                If _configurableMenuItems.Contains(TryCast(item, ToolStripMenuItem)) Then
                    AddHandler item.MouseDown, AddressOf cmCADTools_MouseDownHandler
                End If
            Next

            For Each item As ToolStripItem In cmDisplayOptions.Items
                If _configurableMenuItems.Contains(TryCast(item, ToolStripMenuItem)) Then
                    AddHandler item.MouseDown, AddressOf cmDisplayOptions_MouseDownHandler
                End If
            Next

            ' Each slot gets click, drag-start, drop-target and paint handlers. It also gets the
            ' empty-slot tooltip, which ClearShortcutButon sets again.
            For Each button As ToolStripDropDownButton In _shortcutButtons
                AddHandler button.Click, AddressOf ShortcutButton_Click
                AddHandler button.MouseDown, AddressOf ShortcutButton_MouseDown
                AddHandler button.DragOver, AddressOf ShortcutButton_DragOver
                AddHandler button.DragDrop, AddressOf ShortcutButton_DragDrop
                AddHandler button.Paint, AddressOf ShortcutButton_Paint
                ' Without AllowDrop, DragOver and DragDrop never fire, and a slot could not
                ' receive a drop.
                button.AllowDrop = True
                ControlText.Tooltip(button, 4912)
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Blanks all eight slots, then refills them from the mode's stored list. For example, an entry
    ''' {ControlName "miFitAll", ButtonIndex 2} puts FitAll's image and drop-down on tbShortCut3.
    ''' Entries with an index outside 0–7 or an unknown name are skipped. If two entries share an
    ''' index, the later one wins.
    ''' </summary>
    Private Sub SetShortcutButtonsForMode(mode As CADMode)
        _shortcutButtons.ForEach(
            Sub(tb As ToolStripDropDownButton)
                ClearShortcutButon(tb)
            End Sub)

        Dim configurableButtons = GetConfigurableButtonsForMode(mode)
        If configurableButtons Is Nothing Then Exit Sub

        For Each configButton In configurableButtons
            If configButton.ButtonIndex >= 0 AndAlso configButton.ButtonIndex < _shortcutButtons.Count Then
                Dim tb = _shortcutButtons(configButton.ButtonIndex)
                Dim menuItem = _configurableMenuItems.Find(Function(cmi) cmi.Name = configButton.ControlName)
                If menuItem IsNot Nothing Then
                    ' addToSettings is False so restoring does not add the entry back into the
                    ' list it is reading.
                    AssignShortcutButton(tb, menuItem.Image, menuItem, menuItem.DropDown, False)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the live preference list, not a copy, so Add and RemoveAll by callers change the
    ''' stored preferences. Undefined mode returns Nothing, which callers treat as "no slots".
    ''' </summary>
    Private Function GetConfigurableButtonsForMode(mode As CADMode) As List(Of ConfigurableButton)
        Dim result As List(Of ConfigurableButton) = Nothing
        Select Case mode
            Case CADMode.CADProgramming
                result = UserPreferences.ConfigurableButtonsCP
            Case CADMode.CADCompare
                result = UserPreferences.ConfigurableButtonsCC
                ' A stored "tbErrorScale" entry is renamed to tbCompareSettings at the same slot
                ' index, in the list itself. "tbErrorScale" is not in
                ' _configurableMenuItems, so only the compare-settings item is shown in that slot.
                Dim errorScaleButton = result.FirstOrDefault(Function(x) x.ControlName = "tbErrorScale")
                Dim compareSettingsButton = result.FirstOrDefault(Function(x) x.ControlName = NameOf(tbCompareSettings))
                If errorScaleButton IsNot Nothing AndAlso compareSettingsButton Is Nothing Then
                    errorScaleButton.ControlName = NameOf(tbCompareSettings)
                End If
            Case CADMode.CADOutput
                result = UserPreferences.ConfigurableButtonsCO
        End Select

        Return result
    End Function

    ''' <summary>
    ''' Keeps slot images in step with a menu item's image. Slots are matched by reference to the
    ''' same menu item object in their Tag.
    ''' </summary>
    Private Sub ChangeImage(mi As ToolStripMenuItem, img As Image)
        If mi IsNot Nothing Then
            mi.Image = img
            For Each tb As ToolStripItem In _shortcutButtons
                If tb IsNot Nothing AndAlso tb.Tag Is mi Then tb.Image = img
            Next
        End If
    End Sub

    ''' <summary>
    ''' The dragged data is the menu item itself. ShortcutButton_DragDrop reads it back with
    ''' GetData(GetType(ToolStripMenuItem)).
    ''' </summary>
    Private Sub cmCADTools_MouseDownHandler(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            cmCADTools.DoDragDrop(sender, DragDropEffects.Link)
        End If
    End Sub

    Private Sub cmDisplayOptions_MouseDownHandler(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            cmDisplayOptions.DoDragDrop(sender, DragDropEffects.Link)
        End If
    End Sub

    ''' <summary>
    ''' Draws a blue frame on a slot whose mirrored item is Checked. Width and height are reduced by
    ''' 2 so the right and bottom edges stay inside the area. UpdateShortcutCheckState triggers this
    ''' repaint.
    ''' </summary>
    Private Sub ShortcutButton_Paint(sender As Object, e As PaintEventArgs)
        Dim mi = TryCast(TryCast(sender, ToolStripDropDownButton).Tag, ToolStripMenuItem)
        If mi IsNot Nothing AndAlso mi.Checked Then
            e.Graphics.DrawRectangle(Pens.Blue,
                                     New Rectangle(e.ClipRectangle.Left, e.ClipRectangle.Top, e.ClipRectangle.Width - 2,
                                                   e.ClipRectangle.Height - 2))
        End If
    End Sub

    ''' <summary>
    ''' Only a filled slot can start a drag. The data is the button, and DragDrop and Form_DragDrop
    ''' recognise it by type.
    ''' </summary>
    Private Sub ShortcutButton_MouseDown(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            Dim tb = TryCast(sender, ToolStripDropDownButton)
            If _shortcutButtons.Contains(tb) AndAlso tb.Tag IsNot Nothing Then
                tb.DoDragDrop(sender, DragDropEffects.Link)
            End If
        End If
    End Sub

    ''' <summary>
    ''' When addToSettings is True, the item is placed only if this mode's list has no entry with
    ''' that name. For example, with FitAll already on slot 1, dropping FitAll from the menu onto
    ''' slot 4 does nothing. In Undefined mode the list is Nothing, so nothing is placed.
    ''' </summary>
    Private Sub AssignShortcutButton(tb As ToolStripDropDownButton, img As Image, itemTag As Object,
                                     dropdown As ToolStripDropDown, addToSettings As Boolean)
        If tb Is Nothing Then Exit Sub

        Dim cmi = TryCast(itemTag, ToolStripMenuItem)
        If cmi Is Nothing OrElse String.IsNullOrEmpty(cmi.Name) Then Exit Sub

        Dim index = _shortcutButtons.IndexOf(tb)
        If index = -1 Then Exit Sub

        If addToSettings Then
            Dim cb As New ConfigurableButton With {.ControlName = cmi.Name, .ButtonIndex = index}
            Dim configurableButtons = GetConfigurableButtonsForMode(_mode)
            If configurableButtons IsNot Nothing AndAlso
               configurableButtons.Find(Function(b) b.ControlName = cb.ControlName) Is Nothing Then
                AssignButton(tb, img, itemTag, dropdown, cmi.ToolTipText)
                configurableButtons.Add(cb)
            End If
        Else
            AssignButton(tb, img, itemTag, dropdown, cmi.ToolTipText)
        End If
    End Sub

    ''' <summary>
    ''' The slot shares the menu item's own drop-down instance. The arrow appears only when that
    ''' drop-down has items; otherwise the slot acts as a plain button.
    ''' </summary>
    Private Sub AssignButton(tb As ToolStripDropDownButton, img As Image, itemTag As Object, dropdown As ToolStripDropDown,
                             ToolTipText As String)
        ControlText.Tooltip(tb, ToolTipText)
        tb.Tag = itemTag
        tb.Image = img
        tb.Enabled = True
        If dropdown IsNot Nothing AndAlso dropdown.Items.Count > 0 Then
            tb.DropDown = dropdown
            tb.ShowDropDownArrow = True
        Else
            tb.DropDown = Nothing
            tb.ShowDropDownArrow = False
        End If
    End Sub

    ''' <summary>
    ''' Removes only the preference entry that matches both the item's name and this slot's index,
    ''' then blanks the slot. An empty slot is just blanked.
    ''' </summary>
    Private Sub ClearAndRemoveShortcutButton(tb As ToolStripDropDownButton, mode As CADMode)
        If tb IsNot Nothing Then
            Dim cmi = TryCast(tb.Tag, ToolStripMenuItem)
            If cmi IsNot Nothing AndAlso Not String.IsNullOrEmpty(cmi.Name) Then
                Dim index = _shortcutButtons.IndexOf(tb)
                If index <> -1 Then
                    GetConfigurableButtonsForMode(mode)?.RemoveAll(
                        Function(a) a.ControlName = cmi.Name AndAlso a.ButtonIndex = index)
                End If
            End If
            ClearShortcutButon(tb)
        End If
    End Sub

    ''' <summary>
    ''' Disabling the slot stops clicks, and the Nothing Tag marks it as empty for drag and drop
    ''' checks.
    ''' </summary>
    Private Sub ClearShortcutButon(tb As ToolStripDropDownButton)
        tb.Tag = Nothing
        tb.Image = CustomisableResources.blank_48x48
        tb.Enabled = False
        tb.DropDown = New ToolStripDropDown ' detach the shared drop-down (Mono's setter rejects Nothing)
        tb.ShowDropDownArrow = False
        ControlText.Tooltip(tb, 4912)
    End Sub

    ''' <summary>
    ''' AndAlso binds tighter than OrElse, so any ToolStripItem data is accepted whatever the
    ''' target. Otherwise, any drag over an empty slot is accepted. The empty-target check that
    ''' matters is in ShortcutButton_DragDrop.
    ''' </summary>
    Private Sub ShortcutButton_DragOver(sender As Object, e As DragEventArgs)
        Dim tb = TryCast(sender, ToolStripDropDownButton)
        If TypeOf e.Data.GetData(GetType(ToolStripItem)) Is ToolStripItem _
            OrElse _shortcutButtons.Contains(tb) AndAlso tb.Tag Is Nothing Then
            e.Effect = DragDropEffects.Link
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' A drop is accepted only on an empty slot. A menu item is assigned and saved. A slot is
    ''' moved: its image, tag and drop-down are read first because clearing resets them. It is also
    ''' cleared and removed from preferences before assigning, because otherwise the duplicate-name
    ''' check in AssignShortcutButton would find its old entry and reject the move.
    ''' </summary>
    Private Sub ShortcutButton_DragDrop(sender As Object, e As DragEventArgs)
        e.Effect = DragDropEffects.None
        Dim tb = TryCast(sender, ToolStripDropDownButton)
        If tb IsNot Nothing AndAlso tb.Tag Is Nothing Then
            Dim source = TryCast(e.Data.GetData(GetType(ToolStripMenuItem)), ToolStripMenuItem)
            If source IsNot Nothing Then
                AssignShortcutButton(tb, source.Image, source, source.DropDown, True)
                e.Effect = DragDropEffects.Link
            Else
                Dim itemTb = TryCast(e.Data.GetData(GetType(ToolStripDropDownButton)), ToolStripDropDownButton)
                If _shortcutButtons.Contains(itemTb) Then
                    Dim img = itemTb.Image
                    Dim itemTag = itemTb.Tag
                    Dim dropdown = itemTb.DropDown
                    ClearAndRemoveShortcutButton(itemTb, _mode)
                    AssignShortcutButton(tb, img, itemTag, dropdown, True)
                    e.Effect = DragDropEffects.Link
                End If
            End If

        End If
        ' Closes the CAD-tools menu, which can still be open after a drag from it.
        cmCADTools.Close()
    End Sub

    ''' <summary>
    ''' Dispatches on the mirrored item's name. Toggle actions pass the opposite of the current
    ''' state, so each click flips it. tbMarkerLineWidth, miDisplayMode and miCustomViews match a
    ''' case but run nothing here.
    ''' </summary>
    Private Sub ShortcutButton_Click(sender As Object, e As EventArgs)
        Dim cmi = TryCast(TryCast(sender, ToolStripDropDownButton).Tag, ToolStripMenuItem)
        If cmi IsNot Nothing Then
            Select Case cmi.Name
                Case NameOf(tbRedrawLabels) : RedrawLabels()
                Case NameOf(tbShowFeatureInfo) : ShowFeatureInfo()
                Case NameOf(tbCompareSettings) : ShowCompareSettings()
                Case NameOf(tbSetModelOffset) : EnableModelOffset()
                Case NameOf(tbMarkerLineWidth)
                Case NameOf(tbSetProbeAlignment) : DoSetProbeAlignment()
                Case NameOf(tbMeasurePlane) : EnableMeasurePlane()
                Case NameOf(tbMeasureControls) : EnableMeasureControls()
                Case NameOf(tbClipPlane) : EnableClipPlane()
                Case NameOf(tbEnableMoveVia) : EnableAddMoveVias(Not tbEnableMoveVia.Checked)
                Case NameOf(tbShapeHide) : EnableShapeHide()
                Case NameOf(tbShowFaceDetails) : EnableShowFaceDetails(Not tbShowFaceDetails.Checked)
                Case NameOf(tbShowPointMarkers) : SetShowPointMarkers(Not _showPointMarkers)
                Case NameOf(tbMoveProbeWithMouse) : SetMoveProbeWithMouse(Not _moveProbeWithMouse)
                Case NameOf(tbCoordinateConverter) : EnableCoordinateConverter()
                Case NameOf(miShowProbeBoundingBoxes) : ToggleShowProbeBoundingBoxes()
                Case NameOf(miFitAll) : FitAll()
                Case NameOf(miZoomBox) : BoxZoom()
                Case NameOf(miDisplayMode)
                Case NameOf(miCustomViews)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Repaints the first slot mirroring the item so its checked frame reflects the new state.
    ''' </summary>
    Private Sub UpdateShortcutCheckState(item As ToolStripMenuItem)
        For Each tb In _shortcutButtons
            If tb.Tag Is item Then
                tb.Invalidate()
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' The viewer accepts any drag as Link, which is what lets a slot be dropped there.
    ''' </summary>
    Private Sub Form1_DragOver(sender As Object, e As DragEventArgs) Handles _CADViewerControl.DragOver
        e.Effect = DragDropEffects.Link
    End Sub

    ''' <summary>
    ''' Dropping a shortcut slot on the viewer removes it; other dropped data is ignored.
    ''' </summary>
    Private Sub Form_DragDrop(sender As Object, e As DragEventArgs) Handles _CADViewerControl.DragDrop
        Dim tb = TryCast(e.Data.GetData(GetType(ToolStripDropDownButton)), ToolStripDropDownButton)
        If _shortcutButtons.Contains(tb) Then
            ClearAndRemoveShortcutButton(tb, _mode)
        End If
    End Sub

    ''' <summary>
    ''' Saves when probes changed, or when no probe file exists yet, so the first close creates the
    ''' file. Errors are shown in a message box. The form reference is always cleared so the next
    ''' open creates a new form.
    ''' </summary>
    Private Sub _fmCADProbeManager_FormClosed(sender As Object, e As FormClosedEventArgs) _
        Handles _fmCADProbeManager.FormClosed
        Try
            If _probesChanged OrElse Not CADProbeManager.ProbeFileExists() Then
                _offlineProbeManager.Save()
                _probesChanged = False

                If A3D.GlobalState.Offline Then PopulateProbeList(A3D.DME.Controller.ProbeManager.ActiveProbeName)
            End If
        Catch ex As Exception
            A3DMsgBox(ex.Message, MsgBoxStyle.OkOnly, Nothing)
        Finally
            _fmCADProbeManager = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The ByRef flag tells the manager form whether the add happened. A probe that already exists
    ''' is reported as not added and nothing else changes.
    ''' </summary>
    Private Sub _fmCADProbeManager_ProbeAdded(probe As CADProbe, ByRef ProbeAdded As Boolean) _
        Handles _fmCADProbeManager.ProbeAdded
        If _offlineProbeManager.ProbeExists(probe) Then
            ProbeAdded = False
        Else
            _offlineProbeManager.AddProbe(probe)
            ProbeAdded = True
            _probesChanged = True

            ' The menu entry's text is the probe name, which is how ProbeDeleted finds it again.
            tbProbeSelector.DropDownItems.Add(New ToolStripMenuItem(probe.Name))

            ShowSelectedProbe(probe.Name)
            ChangeToSelectedProbe(probe.Name)
        End If
    End Sub

    Private Sub _fmCADProbeManager_StarDiscovered(probes As List(Of CADProbe)) _
        Handles _fmCADProbeManager.StarDiscovered
        _offlineProbeManager.AddStarGroup(probes)
    End Sub

    ''' <summary>
    ''' Removes the first selector entry whose text matches the probe name case-insensitively. Exit
    ''' For is needed because the collection changes during the loop. The view then switches to
    ''' whatever probe the offline manager now reports as active.
    ''' </summary>
    Private Sub _fmCADProbeManager_ProbeDeleted(probe As CADProbe) _
        Handles _fmCADProbeManager.ProbeDeleted
        _offlineProbeManager.RemoveProbe(probe)
        _probesChanged = True

        ' Items are cast to ToolStripMenuItem, so the selector is expected to hold only menu
        ' items.
        For Each item As ToolStripMenuItem In tbProbeSelector.DropDownItems
            If item.Text = probe.Name Then
                tbProbeSelector.DropDownItems.Remove(item)
                Exit For
            End If
        Next

        ChangeToSelectedProbe(_offlineProbeManager.ActiveProbeName)
    End Sub

    Private Sub _fmCADProbeManager_ProbeSetActive(probe As CMMProbe) _
        Handles _fmCADProbeManager.ProbeSetActive
        ShowSelectedProbe(probe.Name)
        ChangeToSelectedProbe(probe.Name)
    End Sub

    ''' <summary>
    ''' The location is stored only in Normal state, so minimised or maximised coordinates are not
    ''' saved. An empty Filename leaves the last remembered file unchanged.
    ''' </summary>
    Private Sub _fmPointsImport_FormClosing(sender As Object, e As FormClosingEventArgs) _
        Handles _fmPointsImport.FormClosing
        If _fmPointsImport.WindowState = FormWindowState.Normal Then
            UserPreferences.PointsImportFormLocation = _fmPointsImport.Location
        End If
        If _fmPointsImport.Filename <> "" Then _lastImportedPointsFile = _fmPointsImport.Filename
    End Sub

    Private Sub _fmPointsImport_FormClosed(sender As Object, e As FormClosedEventArgs) _
        Handles _fmPointsImport.FormClosed
        _fmPointsImport = Nothing
    End Sub

    ''' <summary>
    ''' Checks the licence first, then CAD-to-machine alignment. If there is no alignment but
    ''' settings allow it, the transform is marked as set and the background colour refreshed before
    ''' returning True. Otherwise a message is shown and False is returned.
    ''' </summary>
    Private Function CheckIfOkToAddPoints() As Boolean
        If Not A3D.GlobalState.CADProgrammingLicenced Then
            A3DMsgBox(MsgString(3032, 0), MsgBoxStyle.OkOnly, Nothing) : Return False
        End If

        If Not _CADSystem.WorkpieceTypeProperties.TransformCADToMachineSet Then
            If CADProgramSettings.AppSettings.SetUp.AllowNoVisualAlignment Then
                _CADSystem.WorkpieceTypeProperties.TransformCADToMachineSet = True
                SetBackColour()
            Else
                A3DMsgBox(MsgString(3034, 0), MsgBoxStyle.OkOnly, Nothing) : Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Pairs an update kind with the feature it applies to.
    ''' </summary>
    Private Class UpdateInfo
        Public [Type] As UpdateTypes
        Public Feature As Feature

        Sub New()
        End Sub

        Sub New(theType As UpdateTypes, theFeature As Feature)
            [Type] = theType
            Feature = theFeature
        End Sub
    End Class

    ''' <summary>
    ''' A default instance has all ids at 0, so Initialise must be called to set them to -1 and
    ''' clear the flags and file name.
    ''' </summary>
    Private Structure ModelMoveData
        Dim Active As Boolean

        Dim BackgroundImageLoaded As Boolean
        Dim BackgroundImageFilename As String

        Dim GridId As Integer
        Dim GraniteId As Integer
        Dim OriginMarkerId As Integer
        Dim CurModelTranslation As Coordinate3D
        Dim NewModelTranslation As Coordinate3D

        Public Sub Initialise()
            Active = False
            GridId = -1
            GraniteId = -1
            OriginMarkerId = -1
            BackgroundImageLoaded = False
            BackgroundImageLoaded = False
            BackgroundImageFilename = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Announces the redraw before asking the viewer, if any, to redraw the current model.
    ''' </summary>
    Friend Sub RedrawModel()
        ModelChanging(ICADControl.ModelChangeType.BeingRedrawn)
        _CADViewer?.RedrawCurrentModel()
    End Sub

    ''' <summary>
    ''' F5 and Ctrl+Alt+D run their actions but still fall through to the base handler. Listed Ctrl
    ''' combinations return True so the key is consumed. Only Control is masked off, so Ctrl+Shift+T
    ''' leaves Shift+T and matches no case. Ctrl+T and Ctrl+Y both send MeasurePoint.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        If keyData = Keys.F5 Then
            RedrawModel()
            _CADSystem.ShowCurrentVolumesAndGrid(Me)
        End If

        If keyData.HasFlag(Keys.Alt) AndAlso keyData.HasFlag(Keys.Control) AndAlso (keyData And Keys.KeyCode) = Keys.D Then
            _CADSystem.ShowVisualTree()
        End If

        If (keyData And Keys.Control) = Keys.Control Then
            Select Case keyData And Not Keys.Control
                Case Keys.T
                    SendAppCommand("MeasurePoint", "")
                    Return True
                Case Keys.L
                    SendAppCommand("MeasureLine", "")
                    Return True
                Case Keys.C
                    SendAppCommand("MeasureCircle", "")
                    Return True
                Case Keys.Y
                    SendAppCommand("MeasurePoint", "")
                    Return True
                Case Keys.P
                    SendAppCommand("MeasurePlane", "")
                    Return True
                Case Keys.R
                    SendAppCommand("MeasureCurve", "")
                    Return True
                Case Keys.S
                    SendAppCommand("MeasureSphere", "")
                    Return True
                Case Keys.N
                    SendAppCommand("MeasureCone", "")
                    Return True
                Case Keys.U
                    SendAppCommand("MeasureSurface", "")
                    Return True
                Case Keys.K
                    SendAppCommand("RetakePoint", "")
                    Return True
                Case Keys.F
                    SendAppCommand("ToggleFeatureReference", "")
                    Return True
                Case Keys.Enter
                    SendAppCommand("AcceptFeature", "")
                    Return True
            End Select
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' CADProgramming, CADCompare and CADOutput each select their own stored shortcut list.
    ''' Undefined has none.
    ''' </summary>
    Friend Enum CADMode As Integer
        Undefined = 0
        CADOutput = 1
        CADCompare = 2
        CADProgramming = 3
    End Enum

    ''' <summary>
    ''' cancel is ByRef so a handler can veto the file change by setting it True.
    ''' </summary>
    Public Delegate Sub CheckIfOKToChangeCADFileEventHandler(ByRef cancel As Boolean)
    Public Delegate Sub CloseCADFileEventHandler(parentForm As Form)
    Public Delegate Sub DoXYAlignEventHandler(parentForm As Form)
    Public Delegate Sub DockControlEventHandler(dockState As Boolean, theControl As Velvovex.A3DCommonUI.ucDockableControl)
    Public Delegate Sub EnableCADEventHandler(state As Boolean)
End Class
