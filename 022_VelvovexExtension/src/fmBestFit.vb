' Manages the list of points-fit entries, each tying a workpiece feature to CAD face ids, an
' optional subset of point indices, a weight and use-in-fit and use-in-compare flags, and runs the
' points fit through the CADSystem. A DataGridView mirrors
' _CADSystem.WorkpieceTypeProperties.PointsFit, with each row's Tag holding its entry, and
' AddOrUpdateListItem keeps rows in step with the model. Viewer face picks, SimpleSelector feature
' picks and A3D feature events become LinkEvents, which LinkFSM_ProcessEvent hands to the handler
' for the current _linkState. Those handlers build up _bestFitFeature and commit it into the
' PointsFit data. Fit progress and completion come back as CADSystem events, which may arrive off
' the UI thread and are marshalled with BeginInvoke. Reload, run from Load, must send StopLinking
' in the Disabled state before any other link event, because that is what first creates a non-null
' _bestFitFeature.
Imports System.ComponentModel
Imports System.Text
Imports Velvovex.A3DCommonUI
Imports Velvovex.A3DUtilities
Imports Velvovex.CADTypes
Imports Velvovex.DME
Imports Velvovex.GlobalTypes
Imports Velvovex.GlobalTypes.Instrumentation
Imports Velvovex.Instrumentation
Imports Velvovex.Instrumentation.DebugTracer
Imports Velvovex3D
Imports Velvovex.A3DCore


''' <summary>
''' The constructor only sets fields; the grid, the marker collection and the feature selector are
''' built in Load, so every path that touches them must run after the form has loaded.
''' </summary>
Friend Class fmBestFit

#Region " Link Types "


    ''' <summary>
    ''' Assigned from the global event manager in the constructor, which wires the Newfeature,
    ''' FeaturesChanged, DisplayedFeatureDatasetChanged and FeatureDetailsClosed handlers below;
    ''' setting it to Nothing on close detaches them.
    ''' </summary>
    Private WithEvents _A3DEvents As A3DEventManager


    ''' <summary>
    ''' Disabled means not linking, and Idle means linking with nothing pending. FeatureMode and
    ''' FaceMode record whether a feature or a face was picked first. The remaining states apply
    ''' while a new feature is receiving teach points, and they are reached through the transitions
    ''' in the handlers at the end of the class.
    ''' </summary>
    Private Enum LinkState
        Disabled
        Idle
        FeatureMode
        FaceMode
        PointMode
        Points2Faces
        Points2FacesAddPoints
        Faces2Points
        Faces2PointsAddFaces
    End Enum

    ''' <summary>
    ''' EnterState and ExitState are raised only by LinkFSM_ChangeState, with Nothing as args; the
    ''' others come from the UI or the A3D and viewer events, with the matching args class below.
    ''' </summary>
    Private Enum LinkEvents
        EnterState
        ExitState
        StartLinking
        StopLinking
        FaceSelected
        FeatureSelected
        PointsAdded
        PointsDeleted
        NewFeature
        FeatureClosed
    End Enum

    ''' <summary>
    ''' Carries the feature reported by the Newfeature event, which becomes the feature whose teach
    ''' points are tracked.
    ''' </summary>
    Private Class LinkEvent_NewFeatureArgs
        Inherits EventArgs
        Public Feature As Feature
        Public Sub New(theFeature As Feature)
            Me.Feature = theFeature
        End Sub
    End Class

    ''' <summary>
    ''' Carries the first object returned by the feature selector, already cast to Feature.
    ''' </summary>
    Private Class LinkEvent_FeatureSelectedArgs
        Inherits EventArgs
        Public Feature As Feature
        Public Sub New(theFeature As Feature)
            Me.Feature = theFeature
        End Sub
    End Class

    ''' <summary>
    ''' Selected is True when faces were picked and False when they were deselected. FaceIds starts
    ''' with the picked face and may repeat it, and receivers skip repeats through their Contains
    ''' checks.
    ''' </summary>
    Private Class LinkEvent_FaceSelectedArgs
        Inherits EventArgs
        Public Selected As Boolean
        Public FaceIds As List(Of Integer)
        Public Sub New(sel As Boolean, ids As List(Of Integer))
            Me.Selected = sel
            Me.FaceIds = ids
        End Sub
    End Class

    ''' <summary>
    ''' Points holds only the newly appended teach points; their indices are derived from their
    ''' position at the end of the feature's TeachPoints.
    ''' </summary>
    Private Class LinkEvent_PointsAddedArgs
        Inherits EventArgs
        Public Points As List(Of DataPoint)
        Public Feature As Feature
        Public Sub New(theFeature As Feature, thePoints As List(Of DataPoint))
            Me.Feature = theFeature
            Me.Points = thePoints
        End Sub
    End Class

    ''' <summary>
    ''' All is True when the tracked feature's teach point count has dropped to zero; otherwise a
    ''' single deletion is assumed.
    ''' </summary>
    Private Class LinkEvent_PointsDeletedArgs
        Inherits EventArgs
        Public Feature As Feature
        Public All As Boolean
        Public Sub New(theFeature As Feature, all As Boolean)
            Me.Feature = theFeature
            Me.All = all
        End Sub
    End Class

#End Region

#Region " Form Constructor "

    ''' <summary>
    ''' Starts in LinkState.Disabled with no pending entry; _bestFitFeature stays Nothing until
    ''' Reload in Load sends StopLinking.
    ''' </summary>
    Public Sub New(ByVal CADSystem As CADSystem, CADViewer As CADViewer)

        MyBase.New

        Me._CADCompareFeature = Nothing
        Me._selectedBestFitFeature = Nothing
        Me._pointsAddFeature = Nothing
        Me._bestFitFeature = Nothing
        Me._numPointsAdded = 0

        Me._bestFitChanged = False
        ' Nothing to do at start-up
        Me._linkState = LinkState.Disabled

        Me._CADSystem = CADSystem
        Me._CADViewer = CADViewer

        ' Assigning the WithEvents field is what connects the A3D event handlers of this form.
        _A3DEvents = GlobalVariables.A3D.EventManager

        InitializeComponent()

        ' The progress panel is shown only while DoPointsFit is running and until the user
        ' acknowledges completion.
        Me.pnBestFitProgress.Visible = False
        MakeTop()

    End Sub

    ''' <summary>
    ''' Whenever the form loses activation, any feature highlight it raised in other views is
    ''' removed.
    ''' </summary>
    Private Sub fmBestFit_Deactivate() Handles Me.Deactivate
        GlobalVariables.A3D.EventManager.RaiseEvent_HighlightFeature(Nothing)
    End Sub

    ''' <summary>
    ''' Location and size are saved only in the Normal window state, because minimized or maximized
    ''' bounds are not the ones to restore; the sphere markers are removed from the scene markup.
    ''' </summary>
    Private Sub fmBestFit_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Me.WindowState = FormWindowState.Normal Then
            CADProgramSettings.UserPreferences.PointsFitFormLocation = Me.Location
            CADProgramSettings.UserPreferences.PointsFitFormSize = Me.Size
        End If
        _pointMarkers?.Clear()
    End Sub

    ''' <summary>
    ''' The order matters: SetupListView builds the columns before any row is filled, and Reload
    ''' resets the link state machine. The selector is created last, so the null-conditional calls
    ''' in Reload do nothing on this first pass.
    ''' </summary>
    Private Sub fmBestFit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = MyLanguageFile.MsgString(3374)

        Icon = My.Resources.CAD

        SetupListView()
        Reload()
        _pointMarkers = New VisualCollection(_CADSystem.Scene.Markup)

        ' Image 0 of the quality list is the default; the uncertainty item stays disabled until
        ' the workpiece type has a completed points fit.
        tlPointsFitUncertainty.Image = Me.ilPointsFitQuality.Images(0)
        tlPointsFitUncertainty.Enabled = _CADSystem.WPTPointsFitDone

        ControlText.Tooltip(tbShowPointsFitPoints, 3269)
        ControlText.Tooltip(tbDeselectAllFaces, 3270)
        ControlText.Tooltip(tbDoPointsFit, 3271)
        ControlText.Tooltip(tbAutoLink, 3272)
        ControlText.Tooltip(tbUnlinkFeature, 3273)
        ControlText.Tooltip(tbLinkfeature, 3274)
        ControlText.Tooltip(tbClearAll, 2103)
        ControlText.Tooltip(tbClearPointsFit, 3384)

        ' The selector works on the Features layer of the drawing collection, and the state
        ' machine switches it on and off through SetActivation.
        _objectSelection = New SimpleSelector(Me, "CAD Points Fit", GlobalVariables.A3D.Main.GetDrawingCollection, DrawingCollection.MainLayerTypes.Features, True, True)

        ' The requirement note and help picture are shown only when the CAD system does not
        ' require alignment.
        If Not _CADSystem.RequiresAlignment Then
            ShowInfoPanel()
        Else
            HideInfoPanel()
        End If
    End Sub

    ''' <summary>
    ''' The blink timer is stopped first so that Tick cannot touch the button during teardown. The
    ''' transient results feature is removed and the display refreshed while _CADSystem is still
    ''' set. Clearing the WithEvents fields detaches their handlers.
    ''' </summary>
    Private Sub fmBestFit_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Timer1.Enabled = False
        DeletePointsFitResultsFeature()
        ClearMarkupAndRedisplayFeature(GlobalVariables.A3D.CurrentWP)
        _CADSystem.LinkingFaces = False
        _A3DEvents = Nothing
        _CADSystem = Nothing
        _CADViewer = Nothing
        _ucBestFitProgress = Nothing
        _objectSelection?.SetActivation(False)
    End Sub

    ''' <summary>
    ''' Callable from outside the form, and ignored once it is disposed. StopLinking in a linking
    ''' state passes through Disabled's EnterState, which commits any pending link. In Disabled it
    ''' only replaces _bestFitFeature with a fresh entry.
    ''' </summary>
    Friend Sub Reload()
        If Not IsDisposed Then
            LinkFSM_ProcessEvent(LinkEvents.StopLinking, EventArgs.Empty)
            _objectSelection?.SetActivation(False)
            If _CADSystem IsNot Nothing Then
                LoadListView()
                UpdatePointsFitValues()
            End If
        End If
    End Sub

#End Region

#Region " UI Elements "

    ''' <summary>
    ''' Column order must match the colXxx constants and the literal cell indices 0 to 5 used in
    ''' AddOrUpdateListItem and the grid handlers. Only the two check-box columns and the weight
    ''' column (index 5) are left editable. Any exception is shown to the user.
    ''' </summary>
    Private Sub SetupListView()
        Try
            SetListBackgroundColour(ProductCustomisation.GetUIColour(UIProperties.UIColour.DataGridRowsBackground))

            dgBestFitFeatures.CellBorderStyle = DataGridViewCellBorderStyle.None
            dgBestFitFeatures.EnableHeadersVisualStyles = False
            dgBestFitFeatures.ColumnHeadersDefaultCellStyle.ForeColor = ProductCustomisation.GetUIColour(UIProperties.UIColour.DataGridColumnHeaderText)
            dgBestFitFeatures.GridColor = ProductCustomisation.GetUIColour(UIProperties.UIColour.DataGridRowsBackground)

            dgBestFitFeatures.Rows.Clear()
            dgBestFitFeatures.Columns.Clear()

            Dim ColumnCheckbox As DataGridViewCheckBoxColumn

            ColumnCheckbox = New DataGridViewCheckBoxColumn(False)
            ColumnCheckbox.Name = MyLanguageFile.MsgString(1700)
            ColumnCheckbox.ToolTipText = MyLanguageFile.MsgString(3369)
            ColumnCheckbox.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            ColumnCheckbox.SortMode = DataGridViewColumnSortMode.NotSortable
            dgBestFitFeatures.Columns.Add(ColumnCheckbox)

            ColumnCheckbox = New DataGridViewCheckBoxColumn(False)
            ColumnCheckbox.Name = MyLanguageFile.MsgString(3288)
            ColumnCheckbox.ToolTipText = MyLanguageFile.MsgString(4780)
            ColumnCheckbox.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            ColumnCheckbox.SortMode = DataGridViewColumnSortMode.NotSortable
            dgBestFitFeatures.Columns.Add(ColumnCheckbox)

            Dim actColumn As New DataGridViewTextBoxColumn
            actColumn.Name = MyLanguageFile.MsgString(2423)
            actColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            actColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            actColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            actColumn.ReadOnly = True
            dgBestFitFeatures.Columns.Add(actColumn)

            actColumn = New DataGridViewTextBoxColumn
            actColumn.Name = MyLanguageFile.MsgString(3370)
            actColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            actColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            actColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            actColumn.ReadOnly = True
            dgBestFitFeatures.Columns.Add(actColumn)

            actColumn = New DataGridViewTextBoxColumn
            actColumn.Name = MyLanguageFile.MsgString(1203)
            actColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            actColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            actColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            actColumn.ReadOnly = True
            dgBestFitFeatures.Columns.Add(actColumn)

            actColumn = New DataGridViewTextBoxColumn
            actColumn.Name = MyLanguageFile.MsgString(3371)
            actColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            actColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            actColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            dgBestFitFeatures.Columns.Add(actColumn)

            ' Rows are filled here and again by Reload during Load; LoadListView clears the rows
            ' first, so no duplicates result.
            LoadListView()
            dgBestFitFeatures.ClearSelection()

        Catch ex As Exception
            A3DMsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds every row from the PointsFit data in list order; the wait cursor is restored and
    ''' the form repainted even if an entry fails.
    ''' </summary>
    Private Sub LoadListView()
        Try
            Me.Cursor = Cursors.WaitCursor

            dgBestFitFeatures.Rows.Clear()
            For Each af As CADPointsFitFeature In _CADSystem.WorkpieceTypeProperties.PointsFit.PointsFitFeatures

                AddOrUpdateListItem(af)
            Next

        Catch ex As Exception
            A3DMsgBox(ex.Message, MsgBoxStyle.Exclamation)
        Finally
            Me.Cursor = Cursors.Default
            Me.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' Finds the row whose Tag is the same object as af (reference equality, not value equality)
    ''' and appends a new row if there is none. It then rewrites all six cells from the entry and
    ''' returns whether a row already existed. A Nothing entry returns True and changes nothing.
    ''' </summary>
    Private Function AddOrUpdateListItem(ByRef af As CADPointsFitFeature) As Boolean

        If af Is Nothing Then
            Return True
        End If

        Dim wp As Workpiece = GetWorkpiece()

        Dim found As Boolean

        ' While this flag is set, CellValueChanged ignores the writes below; otherwise setting the
        ' use-in-fit cell would clear the existing fit and push the values back into the model.
        _updatingDataGrid = True

        Try

            Dim rowThis As DataGridViewRow = Nothing
            For Each row As DataGridViewRow In dgBestFitFeatures.Rows
                Dim itemFeat As CADPointsFitFeature = TryCast(row.Tag, CADPointsFitFeature)
                If itemFeat IsNot Nothing Then
                    If itemFeat Is af Then
                        rowThis = row
                        found = True
                        Exit For
                    End If
                End If
            Next

            If Not found Then
                Dim i As Integer = dgBestFitFeatures.Rows.Add
                rowThis = dgBestFitFeatures.Rows(i)
                rowThis.Tag = af
            End If

            TryCast(rowThis.Cells(0), DataGridViewCheckBoxCell).Value = af.UseInFit
            TryCast(rowThis.Cells(1), DataGridViewCheckBoxCell).Value = af.UseInCompare
            TryCast(rowThis.Cells(2), DataGridViewTextBoxCell).Value = If(af.Feature IsNot Nothing, af.Feature.ToString, "")
            ' Face ids are shown 1-based; see GetFaceIds.
            TryCast(rowThis.Cells(3), DataGridViewTextBoxCell).Value = GetFaceIds(af.FaceIds)
            TryCast(rowThis.Cells(4), DataGridViewTextBoxCell).Value = GetPoints(af.Points, af.Feature, wp)
            TryCast(rowThis.Cells(5), DataGridViewTextBoxCell).Value = UIFormatting.FormatLinearValue(af.Weight)

        Catch ex As Exception
            ErrorMessage.Show(Me, ErrorMessage.Options.Ignore, "fmBestFit.AddOrUpdateItem", ex.Message)
        End Try

        ' Reset after the Try, so it is cleared even when a cell update throws and the Catch
        ' reports it.
        _updatingDataGrid = False

        Return found

    End Function

    ''' <summary>
    ''' Removes the first row tagged with af. The entry is removed from the PointsFit data and
    ''' CADPointsChanged is raised for its feature even when no row matched. Returns True only when
    ''' a grid row was removed; Nothing changes nothing and returns False.
    ''' </summary>
    Private Function RemoveItem(af As CADPointsFitFeature) As Boolean

        Dim result As Boolean = False

        If af IsNot Nothing Then

            For Each row As DataGridViewRow In dgBestFitFeatures.Rows
                If row.Tag Is af Then
                    dgBestFitFeatures.Rows.Remove(row)
                    result = True
                    Exit For
                End If
            Next

            If af IsNot Nothing Then
                _CADSystem.WorkpieceTypeProperties.PointsFit.Remove(af)
                _CADSystem.CADPointsChanged(af.Feature)
            End If

        End If

        Return result

    End Function

    ''' <summary>
    ''' Shows the help picture and the requirement note together, as the pair chosen in Load.
    ''' </summary>
    Private Sub ShowInfoPanel()
        pbEvaluationHelp.Visible = True
        llBestFitRequirementNote.Visible = True
    End Sub

    Private Sub HideInfoPanel()
        pbEvaluationHelp.Visible = False
        llBestFitRequirementNote.Visible = False
    End Sub

#End Region

#Region " Data Grid "

    ''' <summary>
    ''' Grid column indices, matching the order in which SetupListView adds the columns.
    ''' </summary>
    Private Const colUseInFit As Integer = 0
    Private Const colUseInCompare As Integer = 1
    Private Const colFeature As Integer = 2
    Private Const colFaces As Integer = 3
    Private Const colPoints As Integer = 4
    Private Const colWeight As Integer = 5

    ''' <summary>
    ''' Set by AddOrUpdateListItem while it writes cells, so that CellValueChanged can tell program
    ''' writes from user edits.
    ''' </summary>
    Private _updatingDataGrid As Boolean
    Private _selectedItem As ListViewItem

    ''' <summary>
    ''' Pushes user edits back into the entry held in the row's Tag. A change on the header row
    ''' (index -1) only clears the current cell.
    ''' </summary>
    Private Sub dgBestFitFeatures_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgBestFitFeatures.CellValueChanged

        If _updatingDataGrid Then Exit Sub

        If e.RowIndex < 0 Then
            Me.dgBestFitFeatures.CurrentCell = Nothing
            Exit Sub
        End If

        Dim row As DataGridViewRow = Me.dgBestFitFeatures.Rows(e.RowIndex)
        Dim itemFeat As CADPointsFitFeature = TryCast(row.Tag, CADPointsFitFeature)

        If itemFeat IsNot Nothing Then

            ' The weight text is parsed with MetricVal; a result of 0.0 leaves the stored weight
            ' unchanged, so typing 0 cannot zero a weight.
            If e.ColumnIndex = 5 Then ' Weight column
                If row.Cells(5).Value IsNot Nothing Then
                    Dim val As Double = UIFormatting.MetricVal(TryCast(row.Cells(5).Value, String))
                    If val <> 0.0 Then
                        itemFeat.Weight = val
                    End If
                End If

            ElseIf e.ColumnIndex = 0 Then ' Use In Fit Column
                ' Changing which entries take part invalidates the existing workpiece-type fit, so
                ' the fit is cleared and the quality readouts are refreshed.
                itemFeat.UseInFit = CBool(row.Cells(0).Value)
                _CADSystem.ClearWPTPointsFit(False)
                UpdatePointsFitValues()

            ElseIf e.ColumnIndex = 1 Then ' Use In Compare Column
                ' Compare membership affects only the display, so just that feature is cleared and
                ' redrawn.
                itemFeat.UseInCompare = CBool(row.Cells(1).Value)
                _CADSystem.ClearAndUpdateDisplay(itemFeat.Feature)

            End If
        End If

    End Sub

    ''' <summary>
    ''' A left click outside any cell (headers or empty area) clears the grid selection, which in
    ''' turn clears the highlight through SelectionChanged.
    ''' </summary>
    Private Sub dgBestFitFeatures_MouseDown(sender As Object, e As MouseEventArgs) Handles dgBestFitFeatures.MouseDown

        If e.Button = MouseButtons.Left Then
            If dgBestFitFeatures.HitTest(e.X, e.Y).Type <> DataGridViewHitTestType.Cell Then
                dgBestFitFeatures.ClearSelection()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Toggles a check box from the model value rather than from the cell, which keeps the two in
    ''' step. Writing the cell between BeginEdit and EndEdit commits it, and CellValueChanged then
    ''' updates the entry. For example, with UseInFit True the cell is set to False, and the handler
    ''' then sets UseInFit False and clears the fit.
    ''' </summary>
    Private Sub dgBestFitFeatures_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgBestFitFeatures.CellClick

        If e.RowIndex < 0 Then
            Me.dgBestFitFeatures.CurrentCell = Nothing
            Exit Sub
        End If

        Dim row As DataGridViewRow = Me.dgBestFitFeatures.Rows(e.RowIndex)
        Dim itemFeat As CADPointsFitFeature = TryCast(row.Tag, CADPointsFitFeature)

        If itemFeat IsNot Nothing Then
            Dim useValue As Boolean
            dgBestFitFeatures.BeginEdit(False)
            If e.ColumnIndex = 0 Then
                useValue = itemFeat.UseInFit
                row.Cells(0).Value = Not useValue
            ElseIf e.ColumnIndex = 1 Then
                useValue = itemFeat.UseInCompare
                row.Cells(1).Value = Not useValue
            End If
            Me.dgBestFitFeatures.InvalidateRow(row.Index)
            dgBestFitFeatures.EndEdit()
        End If
    End Sub

    Private Sub dgBestFitFeatures_SelectionChanged(sender As Object, e As EventArgs) Handles dgBestFitFeatures.SelectionChanged
        ShowSelectedDataGridItem()
    End Sub

    ''' <summary>
    ''' Runs only when not linking; while linking, grid selection must not drive the viewer. Shape
    ''' selection is switched off first and on again only for a selected row that holds an entry.
    ''' Viewer picks then reach the Disabled FaceSelected handler, which edits
    ''' _selectedBestFitFeature. Only the first selected row is used.
    ''' </summary>
    Private Sub ShowSelectedDataGridItem()

        If _linkState <> LinkState.Disabled Then Exit Sub

        _CADViewer.EnableShapeSelect(False)

        If dgBestFitFeatures.SelectedRows.Count > 0 Then

            Dim af As CADPointsFitFeature = TryCast(dgBestFitFeatures.SelectedRows(0).Tag, CADPointsFitFeature)
            _selectedBestFitFeature = af

            If af IsNot Nothing Then

                _CADViewer.EnableShapeSelect(True)

                If af.FaceIds.Count > 0 Then
                    _CADViewer.SelectFaces(True, af.FaceIds.ToArray)
                End If

                _A3DEvents.RaiseEvent_HighlightFeature(af.Feature)
            End If

        Else

            ' Just in case selection is done from viewer on nothing...
            _selectedBestFitFeature = Nothing
            _A3DEvents.RaiseEvent_HighlightFeature(Nothing)

        End If

    End Sub

    ''' <summary>
    ''' Joins the ids with ", " and adds 1 to each, so the stored ids {0, 4} display as "1, 5".
    ''' Nothing or an empty list gives an empty string.
    ''' </summary>
    Private Function GetFaceIds(faceIds As List(Of Integer)) As String
        If faceIds Is Nothing OrElse faceIds.Count = 0 Then
            Return ""
        Else
            Dim result As New StringBuilder
            For Each id As Integer In faceIds
                If result.Length > 0 Then result.Append(", ")
                result.Append(CStr(id + 1))
            Next
            Return result.ToString
        End If
    End Function

    ''' <summary>
    ''' An empty index list means every actual point of the feature is used, shown as "All" plus the
    ''' count of actual points for wp, for example "All (12)". Otherwise the stored indices are
    ''' listed unchanged, so {0, 1, 2} shows as "0, 1, 2" with no 1-based shift, unlike the face
    ''' ids.
    ''' </summary>
    Private Function GetPoints(points As List(Of Integer), feature As Feature, wp As Workpiece) As String

        If points.Count = 0 Then        ' No points - all are used
            Dim result As String = "All"
            If feature IsNot Nothing Then
                result &= String.Format(" ({0})", feature.DataPointsActual(wp).Count)
            End If
            Return result
        Else
            Dim result As New StringBuilder
            For Each pointIndex As Integer In points
                If result.Length > 0 Then result.Append(", ")
                result.Append(CStr(pointIndex))
            Next
            Return result.ToString
        End If

    End Function

    ''' <summary>
    ''' While linking, this only switches shape selection off and back on, leaving every entry
    ''' unchanged. Otherwise it empties the face list of the selected grid entry and asks whether to
    ''' remove it. EnableLinkMode clears _selectedBestFitFeature before changing state, so the calls
    ''' made when link mode stops do not prompt.
    ''' </summary>
    Private Sub DeselectAllFaces()

        _CADViewer.EnableShapeSelect(False)

        If _linkState <> LinkState.Disabled Then
            _CADViewer.EnableShapeSelect(True)
            Exit Sub
        End If

        If Me._selectedBestFitFeature IsNot Nothing Then
            Me._selectedBestFitFeature.FaceIds.Clear()
            AskToRemovePointsFitFeature(_selectedBestFitFeature)
            AddOrUpdateListItem(Me._selectedBestFitFeature)
        End If
    End Sub

#End Region

#Region " Toolstrip - Points Fit Controls "

    ''' <summary>
    ''' On Yes, the entry leaves both the grid and the PointsFit data, and the markup is cleared and
    ''' the current feature redisplayed; on No nothing changes.
    ''' </summary>
    Private Sub AskToRemovePointsFitFeature(pff As CADPointsFitFeature)
        If A3DMsgBox(MyLanguageFile.MsgString(3276), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            RemoveItem(pff)
            ClearMarkupAndRedisplayFeature(GlobalVariables.A3D.CurrentWP)
        End If
    End Sub

    Private Sub tbDeselectAllFaces_Click(sender As Object, e As EventArgs) Handles tbDeselectAllFaces.Click
        DeselectAllFaces()
        _A3DEvents.RaiseEvent_HighlightFeature(Nothing)
    End Sub

    ''' <summary>
    ''' Deferred with BeginInvoke so that the click returns and the cleared selection is processed
    ''' before the long search starts.
    ''' </summary>
    Private Sub tbAutoLink_Click(sender As Object, e As EventArgs) Handles tbAutoLink.Click
        dgBestFitFeatures.ClearSelection()
        BeginInvoke(Sub() AutoLinkFeatures())
    End Sub

    ''' <summary>
    ''' Links each non-constructed feature of the current workpiece type to model faces near its
    ''' teach points. Each point goes through PointsFit.Shift and is then un-shifted by the
    ''' feature's TransformMTC and by TransformCADToMachine before the nearest-face search. Every
    ''' point with a hit calls AddOrUpdateFeature with weight 1.0, and the PointsFit data decides
    ''' how repeated calls for one feature combine. Any exception ends the loop silently.
    ''' </summary>
    Private Sub AutoLinkFeatures()

        Dim ms As New VisualCollection(_CADSystem.Scene.Markup)
        Try
            Dim count As Integer = 0
            Me.Cursor = Cursors.WaitCursor
            For Each af As Feature In GlobalVariables.A3D.CurrentWP.Type.Features
                If Not af.Constructed Then
                    Dim teachPoints As List(Of DME.DataPoint) = af.TeachPoints
                    For Each tp As DataPoint In teachPoints
                        ' Counts teach points examined, not faces found, so the "No data
                        ' available" message appears only when no feature had any teach points.
                        count += 1
                        Dim machCoord As CoOrdinate = _CADSystem.WorkpieceTypeProperties.PointsFit.Shift(tp.Coordinate)
                        machCoord = _CADSystem.CADWorkpiece.TransformMTC(af).UnShift(machCoord)
                        machCoord = _CADSystem.WorkpieceTypeProperties.TransformCADToMachine.UnShift(machCoord)
                        If CADProgramSettings.AppSettings.SetUp.DebugOptions.PointsFit.ShowAutoLinkPoints Then
                            ms.Add(New SphereVisual(machCoord, tp.StylusRadius) With {.Material = New SolidColorMaterial(Drawing.Color.Red)})
                        End If
                        Dim ids As New List(Of Integer)
                        Dim res As New CADTypes.Coordinate3D(machCoord.X, machCoord.Y, machCoord.Z)       ' not required for calling function
                        Dim mdl As IntPtr = VelvovexCAD.GeometryEngine_GetModel(1)    ' Make sure the current layer is correct before getting the model
                        Dim closestFaceId As Integer
                        ' The search tolerance is the stylus radius plus 0.1, so a point with
                        ' radius 1.0 finds faces within 1.1; points with no face in range add
                        ' nothing.
                        If VelvovexCAD.Model_FindClosestFace(mdl, machCoord, tp.StylusRadius + 0.1, closestFaceId) = VelvovexCAD.CADError.CAD_OK Then
                            ids.Add(closestFaceId)
                            If CADProgramSettings.AppSettings.SetUp.FindMatchingFaces Then
                                ' count2 goes in as the array capacity (10) and comes back as the
                                ' number of faces found. A return of 3 adds similarFaceIds(0) to
                                ' similarFaceIds(2) after the closest face.
                                Dim count2 As Integer = 10
                                Dim similarFaceIds(0 To 10 - 1) As Integer
                                If VelvovexCAD.Model_FindCommonFaces(mdl, closestFaceId, count2, similarFaceIds) = VelvovexCAD.CADError.CAD_OK Then
                                    For n As Integer = 0 To count2 - 1
                                        ids.Add(similarFaceIds(n))
                                    Next
                                End If
                            End If
                            _CADSystem.WorkpieceTypeProperties.PointsFit.AddOrUpdateFeature(af, ids, 1.0)
                        End If
                    Next
                End If
            Next
            If count = 0 Then
                A3DMsgBox("No data available", MsgBoxStyle.Information)
            End If
        Catch
            ' Do nothing
        Finally
            Me.Cursor = Cursors.Default
        End Try

        ' Runs even when the search failed. It overwrites UseInFit on every entry, not only new
        ' ones: an entry is used only when alignment is required and its feature is a reference
        ' feature, so earlier manual choices are lost.
        Dim af2 As CADPointsFitFeature
        For Each af2 In _CADSystem.WorkpieceTypeProperties.PointsFit.PointsFitFeatures
            af2.UseInFit = _CADSystem.RequiresAlignment AndAlso af2.Feature.IsReferenceFeature
            AddOrUpdateListItem(af2)
        Next

        ' With the debug option on, the red spheres at the transformed teach points stay in the
        ' markup until the message box is dismissed.
        If CADProgramSettings.AppSettings.SetUp.DebugOptions.PointsFit.ShowAutoLinkPoints Then
            A3DMsgBox(CType(3373, LS))
            ms.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Grid body, background, header and default row colour are set together so that link mode can
    ''' tint the whole grid and restore it later.
    ''' </summary>
    Private Sub SetListBackgroundColour(bgColour As Color)
        dgBestFitFeatures.BackColor = bgColour
        dgBestFitFeatures.BackgroundColor = bgColour
        dgBestFitFeatures.ColumnHeadersDefaultCellStyle.BackColor = bgColour
        dgBestFitFeatures.RowsDefaultCellStyle.BackColor = bgColour
    End Sub

    ''' <summary>
    ''' Toggles on the CAD system's current LinkingFaces flag, so the button always flips whichever
    ''' mode is active.
    ''' </summary>
    Private Sub tbLinkfeature_Click(sender As Object, e As EventArgs) Handles tbLinkfeature.Click
        EnableLinkMode(Not _CADSystem.LinkingFaces)
    End Sub

    ''' <summary>
    ''' The direction comes from _CADSystem.LinkingFaces. The selected entry and the highlight are
    ''' cleared first, so the state change cannot act on a grid selection. Turning on sets the flag,
    ''' tints the grid, starts the blinking button and sends StartLinking. Turning off reverses each
    ''' step and sends StopLinking, which commits any pending link through Disabled's EnterState.
    ''' </summary>
    Private Sub EnableLinkMode(state As Boolean)

        _selectedBestFitFeature = Nothing
        _A3DEvents.RaiseEvent_HighlightFeature(Nothing)

        If Not _CADSystem.LinkingFaces Then

            _CADSystem.LinkingFaces = True
            dgBestFitFeatures.ClearSelection()
            SetListBackgroundColour(System.Drawing.Color.FromArgb(208, 238, 189))

            tbLinkfeature.Image = CustomisableResources.LinkAlt48x48

            ' The timer swaps the button between the two images every 600 ms through ModeData and
            ' Timer1_Tick.
            Timer1.Tag = New ModeData(tbLinkfeature, CustomisableResources.Link48x48, CustomisableResources.LinkAlt48x48)
            Timer1.Interval = 600
            Timer1.Enabled = True

            LinkFSM_ProcessEvent(LinkEvents.StartLinking, EventArgs.Empty)

        Else

            Timer1.Enabled = False
            _CADSystem.LinkingFaces = False
            tbLinkfeature.Image = CustomisableResources.Link48x48
            _objectSelection.SetActivation(False)

            LinkFSM_ProcessEvent(LinkEvents.StopLinking, EventArgs.Empty)

            SetListBackgroundColour(ProductCustomisation.GetUIColour(UIProperties.UIColour.DataGridRowsBackground))

        End If

        dgBestFitFeatures.ClearSelection()
    End Sub

    ''' <summary>
    ''' Switches off viewer shape selection, removes the best-fit debug markup, resets
    ''' _bestFitChanged and redisplays the selected feature of wp.
    ''' </summary>
    Private Sub ClearMarkupAndRedisplayFeature(wp As Workpiece)
        _CADViewer.EnableShapeSelect(False)
        _CADSystem.ClearBestFitDebugMarkup()

        If _bestFitChanged Then
            _bestFitChanged = False
        End If
        _CADSystem.RedisplaySelectedFeature(wp)
    End Sub

    ''' <summary>
    ''' Each selected row's entry is removed from the grid and the PointsFit data, and then the
    ''' display is refreshed once.
    ''' </summary>
    Private Sub tbUnlinkFeature_Click(sender As Object, e As EventArgs) Handles tbUnlinkFeature.Click
        For Each row As DataGridViewRow In dgBestFitFeatures.SelectedRows
            RemoveItem(TryCast(row.Tag, CADPointsFitFeature))
        Next
        ClearMarkupAndRedisplayFeature(GlobalVariables.A3D.CurrentWP)
    End Sub

    ''' <summary>
    ''' Deferred with BeginInvoke so that the click handler returns before the data and the display
    ''' are rebuilt.
    ''' </summary>
    Private Sub tbClearAll_Click(sender As Object, e As EventArgs) Handles tbClearAll.Click
        BeginInvoke(Sub() ClearAll())
    End Sub

    ''' <summary>
    ''' The transient results feature is removed before the fit data is cleared, and the grid is
    ''' reloaded from the data afterwards so it reflects whatever ClearWPTPointsFit(True) left.
    ''' Tracking of added points is then reset.
    ''' </summary>
    Private Sub ClearAll()
        DeletePointsFitResultsFeature()
        _CADSystem.ClearWPTPointsFit(True)
        LoadListView()
        ClearMarkupAndRedisplayFeature(GlobalVariables.A3D.CurrentWP)
        ClearPointsAddFeature()
        Refresh()
    End Sub

    ''' <summary>
    ''' Every workpiece lookup in this form reads the global current workpiece at call time, so
    ''' results follow whichever workpiece is current.
    ''' </summary>
    Private Function GetWorkpiece() As Workpiece
        Return GlobalVariables.A3D.CurrentWP
    End Function

    ''' <summary>
    ''' Clears the fit with False, the same call used when a use-in-fit box changes, after removing
    ''' any displayed results feature.
    ''' </summary>
    Private Sub tbClearPointsFit_Click(sender As Object, e As EventArgs) Handles tbClearPointsFit.Click
        If _bestFitResultsFeature IsNot Nothing Then
            DeletePointsFitResultsFeature()
        End If
        _CADSystem.ClearWPTPointsFit(False)
    End Sub

    ''' <summary>
    ''' Link mode is left first so that any pending link is committed before the fit reads the
    ''' entries; old results are removed before the deferred fit starts.
    ''' </summary>
    Private Sub tbDoPointsFit_Click(sender As Object, e As EventArgs) Handles tbDoPointsFit.Click
        If _CADSystem.LinkingFaces Then
            EnableLinkMode(False)
        End If
        DeletePointsFitResultsFeature()

        BeginInvoke(Sub() DoPointsFit())
    End Sub

    ''' <summary>
    ''' Returns False for a Nothing cell, a Nothing value or a value CBool cannot convert; the
    ''' conversion exception is swallowed.
    ''' </summary>
    Private Function IsChecked(cell As DataGridViewCell) As Boolean
        Dim result As Boolean = False
        Try
            If cell IsNot Nothing AndAlso cell.Value IsNot Nothing Then
                result = CBool(cell.Value)
            End If
        Catch ex As Exception
            'Do nothing - assume false
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Fails early with a message when the workpiece's actuals are not valid. The check-box states
    ''' are copied into UseInFit so that uncommitted grid edits take effect. The progress control is
    ''' centred over the grid and the toolstrip stays disabled until the user acknowledges
    ''' completion. A non-zero start code is reported at once through PointsFitDone with no results
    ''' data. Otherwise the results arrive through the PointsFitCompleted handler.
    ''' </summary>
    Private Sub DoPointsFit()
        dgBestFitFeatures.ClearSelection()
        _CADSystem.ClearBestFitDebugMarkup()
        _CADViewer.EnableShapeSelect(False)
        Dim wp As Workpiece = GetWorkpiece()

        If Not _CADSystem.ActualsValid(wp) Then
            A3DMsgBox(MyLanguageFile.MsgString(3367))
            Exit Sub
        End If

        Dim err As VelvovexCAD.CADError
        Try


            ' Get items from datagrid...
            For Each row As DataGridViewRow In dgBestFitFeatures.Rows
                Dim af As CADPointsFitFeature = TryCast(row.Tag, CADPointsFitFeature)
                If af IsNot Nothing Then
                    af.UseInFit = IsChecked(row.Cells(0))
                End If
            Next


            If _ucBestFitProgress Is Nothing Then
                _ucBestFitProgress = New ucBestFitProgress
            End If
            _ucBestFitProgress.Dock = DockStyle.None
            pnBestFitProgress.Controls.Add(_ucBestFitProgress)
            pnBestFitProgress.Size = _ucBestFitProgress.Size
            ' Integer division centres the panel: for a grid at Left 10 with Width 400 and a panel
            ' Width of 200, Left becomes 10 + (400 - 200) \ 2 = 110.
            pnBestFitProgress.Left = dgBestFitFeatures.Left + (dgBestFitFeatures.Width - pnBestFitProgress.Width) \ 2
            pnBestFitProgress.Top = dgBestFitFeatures.Top + (dgBestFitFeatures.Height - pnBestFitProgress.Height) \ 2
            _ucBestFitProgress.Initialise()
            pnBestFitProgress.Visible = True
            EnableToolstripControls(False)

            Me.Cursor = Cursors.WaitCursor
            Refresh()

            ' _abort is cleared before the fit starts, so a cancel left over from an earlier run
            ' cannot stop this one.
            _bestFitChanged = True
            _abort = False
            err = _CADSystem.DoPointsFit(wp, True, True)
            If err <> 0 Then
                PointsFitDone(_CADSystem.ConvertErrorCode(err), Nothing)
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            EnableToolstripControls(True)
        End Try

    End Sub

    ''' <summary>
    ''' The CADSystem stores the result first, so that UpdatePointsFitValues then reads the new RMS
    ''' error and uncertainty. The readouts change only when a transform was produced. The progress
    ''' control shows the outcome and the RMS error, and waits for the user to acknowledge it.
    ''' </summary>
    Private Sub PointsFitDone(err As CADSystem.CADError, pointsFitResultsData As CADSystem.PointsFitResultsData)
        Try
            _CADSystem.PointsFitDone(err, pointsFitResultsData)
            If pointsFitResultsData.Transform IsNot Nothing Then
                UpdatePointsFitValues()
            End If
            If _ucBestFitProgress IsNot Nothing Then
                _ucBestFitProgress.Completed(err, pointsFitResultsData.RMSError)
            End If
        Catch
            ' Do nothing
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#Region " Quality of Fit Values "

    ''' <summary>
    ''' Readouts come from the stored PointsFit values. The icon is chosen by uncertainty: values
    ''' above 1000000.0 or below 0 use image 2, values above 10000.0 use image 1, and all others use
    ''' image 0. For example, 5000 gives image 0, 50000 gives image 1, and 2000000 or -1 gives image
    ''' 2.
    ''' </summary>
    Private Sub UpdatePointsFitValues()
        Me.tlRMSError.Text = UIFormatting.FormatLinearValue(_CADSystem.WorkpieceTypeProperties.PointsFit.RMSError)

        Me.tlPointsFitUncertainty.Enabled = _CADSystem.WPTPointsFitDone

        If _CADSystem.WorkpieceTypeProperties.PointsFit.Uncertainty > 1000000.0 OrElse _CADSystem.WorkpieceTypeProperties.PointsFit.Uncertainty < 0.0 Then
            tlPointsFitUncertainty.Image = Me.ilPointsFitQuality.Images(2)
        ElseIf _CADSystem.WorkpieceTypeProperties.PointsFit.Uncertainty > 10000.0 Then
            tlPointsFitUncertainty.Image = Me.ilPointsFitQuality.Images(1)
        Else
            tlPointsFitUncertainty.Image = Me.ilPointsFitQuality.Images(0)
        End If
        tlPointsFitUncertainty.Text = UIFormatting.FormatLinearValue(_CADSystem.WorkpieceTypeProperties.PointsFit.Uncertainty)
        tlPointsFitUncertainty.ToolTipText = MyLanguageFile.MsgString(3368) & ": " & UIFormatting.FormatLinearValue(_CADSystem.WorkpieceTypeProperties.PointsFit.Uncertainty)
    End Sub

#End Region


#Region " Toolstrip - Form Controls "

    Private Sub tbOK_Click(sender As Object, e As EventArgs) Handles tbOK.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Apply only refreshes the display, and does nothing while linking so that the link-mode
    ''' viewer selection is kept.
    ''' </summary>
    Private Sub tbApply_Click(sender As Object, e As EventArgs) Handles tbApply.Click
        If Not _CADSystem.LinkingFaces Then
            ClearMarkupAndRedisplayFeature(GlobalVariables.A3D.CurrentWP)
        End If
    End Sub

    Private Sub EndSelectionHandler()
    End Sub

#End Region

#Region " Link State Machine Mode Timer"

    ''' <summary>
    ''' Blink phase flipped on every timer tick; True shows the alternate image.
    ''' </summary>
    Dim bx As Boolean

    ''' <summary>
    ''' Reads the button and its two images from Timer1.Tag and does nothing when no ModeData is set
    ''' there.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        bx = Not bx
        Dim mode As ModeData = TryCast(Timer1.Tag, ModeData)
        If mode IsNot Nothing Then
            mode.Button.Image = If(bx, mode.AltImage, mode.MainImage)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Holds what the blink timer needs: the button to update and the images it alternates between.
    ''' </summary>
    Private Class ModeData
        Public Button As ToolStripButton
        Public MainImage As Drawing.Image
        Public AltImage As Drawing.Image
        Public Sub New(button As ToolStripButton, mainImage As Drawing.Image, altImage As Drawing.Image)
            Me.Button = button
            Me.MainImage = mainImage
            Me.AltImage = altImage
        End Sub
    End Class

    ''' <summary>
    ''' Created on the first fit and reused afterwards; each run calls Initialise on it again.
    ''' </summary>
    Private WithEvents _ucBestFitProgress As ucBestFitProgress

    ''' <summary>
    ''' The user has dismissed the result: the panel is hidden and the markup cleared. The cursor
    ''' and toolstrip are restored in Finally, so they come back even if clearing fails.
    ''' </summary>
    Private Sub _ucPointsFitProgress_CompletionAcknowledged() Handles _ucBestFitProgress.CompletionAcknowledged
        Try
            pnBestFitProgress.Visible = False
            ClearMarkupAndRedisplayFeature(GlobalVariables.A3D.CurrentWP)
        Catch
        Finally
            Me.Cursor = Cursors.Default
            EnableToolstripControls(True)
        End Try
    End Sub

    ''' <summary>
    ''' Only raises a flag; the running fit sees it at its next progress callback.
    ''' </summary>
    Private Sub _ucPointsFitProgress_UserAborted() Handles _ucBestFitProgress.UserAborted
        _abort = True
    End Sub

    ''' <summary>
    ''' _abort is checked before any marshalling, so the ByRef Cancel reaches the fit on whatever
    ''' thread calls this. Off the UI thread the progress update is queued with Cancel passed as
    ''' False. A ByRef value cannot come back from a queued call, so in that case a cancel travels
    ''' only through _abort.
    ''' </summary>
    Private Sub _CADSystem_PointsFitStateEvent(mode As Integer, iteration As Integer, bestRMSValue As Double, RMSValue As Double, ByRef Cancel As Boolean) Handles _CADSystem.PointsFitStateEvent
        If _abort Then
            Cancel = True
            Exit Sub
        End If
        If Me.InvokeRequired Then
            BeginInvoke(Sub() _CADSystem_PointsFitStateEvent(mode, iteration, bestRMSValue, RMSValue, False))
        Else
            _ucBestFitProgress?.UpdateState(mode, iteration, bestRMSValue, RMSValue, Cancel)
        End If
    End Sub

    ''' <summary>
    ''' Completion may arrive on another thread; it is re-posted to the UI thread before any control
    ''' is touched.
    ''' </summary>
    Private Sub _CADSystem_PointsFitCompleted(err As CADSystem.CADError, pointsFitResultsData As CADSystem.PointsFitResultsData) Handles _CADSystem.PointsFitCompleted
        If Me.InvokeRequired Then
            BeginInvoke(Sub() _CADSystem_PointsFitCompleted(err, pointsFitResultsData))
        Else
            PointsFitDone(err, pointsFitResultsData)
        End If
    End Sub

    ''' <summary>
    ''' Empties the face lists of the selected entries but keeps the entries, unlike
    ''' DeselectAllFaces, which asks to remove them; the display is left alone while linking.
    ''' </summary>
    Private Sub miClearFaces_Click(sender As Object, e As EventArgs) Handles miClearFaces.Click

        If dgBestFitFeatures.SelectedRows.Count = 0 Then Exit Sub

        For Each row As DataGridViewRow In dgBestFitFeatures.SelectedRows
            Dim af As CADPointsFitFeature = TryCast(row.Tag, CADPointsFitFeature)
            If af IsNot Nothing Then
                af.FaceIds.Clear()
                AddOrUpdateListItem(af)
            End If
        Next

        If Not _CADSystem.LinkingFaces Then
            ClearMarkupAndRedisplayFeature(GlobalVariables.A3D.CurrentWP)
        End If
    End Sub

    ''' <summary>
    ''' Escape and Alt+F4 close the form and mark the key as handled, and Ctrl+A selects every grid
    ''' row.
    ''' </summary>
    Private Sub Form_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape OrElse (e.KeyCode = Keys.F4 AndAlso e.Alt) Then
            e.Handled = True
            Me.Close()
        End If
        If e.KeyCode = Keys.A AndAlso e.Control Then
            dgBestFitFeatures.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Selection is cleared first and the work is deferred, like the other long toolstrip actions.
    ''' </summary>
    Private Sub tbShowPointsFitPoints_Click(sender As Object, e As EventArgs) Handles tbShowPointsFitPoints.Click
        dgBestFitFeatures.ClearSelection()
        BeginInvoke(Sub() ShowOrHidePointsFitPoints())
    End Sub

    ''' <summary>
    ''' Any results feature already shown is removed first. The deletion also unchecks the button,
    ''' so a click while results are shown removes them. With a completed fit, a transient results
    ''' feature is built and displayed. Without one, red markers are drawn at the points of the
    ''' linked entries.
    ''' </summary>
    Private Sub ShowOrHidePointsFitPoints()
        Try
            Me.Cursor = Cursors.WaitCursor
            If _bestFitResultsFeature IsNot Nothing Then
                DeletePointsFitResultsFeature()
            End If

            If tbShowPointsFitPoints.Checked Then

                If _CADSystem.WPTPointsFitDone Then
                    CreatePointsFitFeature()
                    ' The current compare feature is captured before the results feature is
                    ' displayed, so DeletePointsFitResultsFeature can restore that display later.
                    _CADCompareFeature = _CADSystem.GetCADCompareFeature()
                    Me._CADSystem.FeatureBeingDisplayedChanged(_bestFitResultsFeature, False, _bestFitResultsFeature.ID, True)
                Else
                    ShowPointsFitPoints(GlobalVariables.A3D.CurrentWP)
                End If

            Else

                _pointMarkers?.Clear()

            End If
        Catch
            ' Do nothing
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ' This shows the actual values present from the results of the points fit...
    Private _bestFitResultsFeature As Feature
    ''' <summary>
    ''' The compare feature to redisplay when the transient results feature is removed;
    ''' DisplayedFeatureDatasetChanged updates it and FeatureDetailsClosed clears it.
    ''' </summary>
    Private _CADCompareFeature As Feature

    ''' <summary>
    ''' Builds a new BEST_FIT feature, registers it with the current workpiece and fills its CAD
    ''' feature data from the last fit. The points are marked valid and the show button checked only
    ''' when filling succeeds. Any exception leaves the feature unmarked.
    ''' </summary>
    Private Sub CreatePointsFitFeature()

        ' Create a transient points fit results feature which gets deleted next time
        Try

            If _bestFitResultsFeature IsNot Nothing Then
                DeletePointsFitResultsFeature()
            End If

            Dim wp As Workpiece = GlobalVariables.A3D.CurrentWP
            _bestFitResultsFeature = New Feature(Nothing)
            _bestFitResultsFeature.SetType(FeatureType.BEST_FIT)

            wp.AddFeatureData(_bestFitResultsFeature)

            Dim cfd As CADFeatureData
            cfd = _CADSystem.GetFeatureData(_bestFitResultsFeature, _bestFitResultsFeature.ID)
            cfd.CADPoints.Clear()

            If CreatePointsFitResultsFeature(wp, cfd) Then
                cfd.CADPoints.PointsState = CADPoints.CADPointsState.Valid
                tbShowPointsFitPoints.Checked = True
            End If

        Catch
            ' Do nothing
        End Try

    End Sub

    ''' <summary>
    ''' Returns False with a message when the engine's last outcome reports no points. The stored
    ''' results then supply several arrays that are read at the same index n, with the point count
    ''' taken from StylusRads. Every touch point shares one probe-common record with radius 0 and
    ''' approach (0, 0, -1). Each point's own approach vector comes from the results.
    ''' </summary>
    Private Function CreatePointsFitResultsFeature(wp As Workpiece, fd As CADFeatureData) As Boolean
        Try


            Dim modelPtr As IntPtr = VelvovexCAD.GeometryEngine_GetModel(1)    ' Make sure the current layer is correct before getting the model

            Dim bestFitResults As New VelvovexCAD.BestFitOutcome

            VelvovexCAD.BestFit_GetOutcome(modelPtr, bestFitResults)
            Dim count As Integer = bestFitResults.numPoints

            If count = 0 Then
                A3DMsgBox("This can only be used immediately after a points fit has been done.", MsgBoxStyle.Information)
                Return False
            End If

            Dim bestFitPointsData As CADSystem.PointsFitResultsData = _CADSystem.PointsFitResults
            fd.RMSError = bestFitPointsData.RMSError

            count = bestFitPointsData.StylusRads.Length

            Dim bestFitPoints As New List(Of DataPoint)

            Dim cpc As New DataPointProbeCommonData(0.0, "PointsFit", New CoOrdinate(0.0, 0.0, 0.0), New Vector(0.0, 0.0, -1.0))

            Dim dp As DataPointTouch
            Dim apv As Vector
            For n As Integer = 0 To count - 1
                apv = New Vector(bestFitPointsData.ApproachVectors(n), True)
                dp = New DataPointTouch(bestFitPointsData.Points(n), apv, cpc)
                bestFitPoints.Add(dp)
            Next

            For n As Integer = 0 To bestFitPoints.Count - 1
                wp.DataForFeature(_bestFitResultsFeature).AddDataPoint(bestFitPoints(n))
            Next

            Dim cadPoint As CADPoint

            ' Extremes start at 0, so only errors above 0 set the positive maximum and only errors
            ' below 0 set the negative one; an index stays -1 when no error has that sign. For
            ' errors {0.02, -0.05, 0.01} the positive maximum is 0.02 at 0, the negative is -0.05
            ' at 1, and the smallest absolute error is 0.01 at 2.
            fd.MaxErrorNegativePoint = -1
            fd.MaxErrorPositivePoint = -1
            fd.SmallestErrorPoint = -1.0
            fd.MaxErrorPositive = 0.0
            fd.MaxErrorNegative = 0.0
            fd.SmallestError = Double.MaxValue

            For n As Integer = 0 To count - 1
                cadPoint = New CADPoint
                cadPoint.DataPoint = bestFitPoints(n)
                cadPoint.SurfaceNormal = bestFitPoints(n).ApproachVector
                cadPoint.PointError = bestFitPointsData.PointsErrors(n)
                cadPoint.PointIndex = n

                If cadPoint.PointError > fd.MaxErrorPositive Then
                    fd.MaxErrorPositive = cadPoint.PointError
                    fd.MaxErrorPositivePoint = n
                End If
                If cadPoint.PointError < fd.MaxErrorNegative Then
                    fd.MaxErrorNegative = cadPoint.PointError
                    fd.MaxErrorNegativePoint = n
                End If
                If System.Math.Abs(cadPoint.PointError) < fd.SmallestError Then
                    fd.SmallestError = System.Math.Abs(cadPoint.PointError)
                    fd.SmallestErrorPoint = n
                End If

                ' The contact point is the point offset along the approach vector by that point's
                ' stylus radius: coordinate (0, 0, 10), normal (0, 0, -1) and radius 1 give (0, 0,
                ' 9). The same point is stored as the CAD-aligned probed point.
                cadPoint.ContactPoint = bestFitPoints(n).Coordinate + (cadPoint.SurfaceNormal * bestFitPointsData.StylusRads(n))
                cadPoint.ClosestPointOnModel = bestFitPointsData.ModelPoints(n)
                cadPoint.PointErrorValid = True

                cadPoint.ProbedPointCADAligned = cadPoint.ContactPoint
                cadPoint.ProbedCADAlignedApproachVector = cadPoint.SurfaceNormal


                fd.CADPoints.Add(cadPoint)
            Next


        Catch
            ' The results are incomplete, so they are not marked valid
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Collects actual point coordinates from entries that are used in the fit and have at least
    ''' one face. An entry with point indices contributes only those indices, and one without
    ''' contributes every actual point. Each coordinate is mapped with MachineToCAD and drawn as a
    ''' red sphere of radius 0.5. Exceptions are swallowed, so an index outside the actuals ends the
    ''' drawing at that point.
    ''' </summary>
    Private Sub ShowPointsFitPoints(wp As Workpiece)
        Try

            Dim allPoints As New List(Of CoOrdinate)

            For Each pff As CADPointsFitFeature In _CADSystem.WorkpieceTypeProperties.PointsFit.PointsFitFeatures
                If pff.UseInFit AndAlso pff.FaceIds.Count > 0 Then
                    If pff.Points.Count > 0 Then
                        For Each index As Integer In pff.Points
                            allPoints.Add(pff.Feature.DataPointsActual(wp)(index).Coordinate)
                        Next
                    Else
                        For Each point As DataPoint In pff.Feature.DataPointsActual(wp)
                            allPoints.Add(point.Coordinate)
                        Next
                    End If
                End If
            Next

            If allPoints.Count > 0 Then

                ' Nothing is drawn before Load has created the marker collection.
                If _pointMarkers Is Nothing Then Exit Sub

                For Each pt As CoOrdinate In allPoints
                    Dim pp As CoOrdinate = _CADSystem.MachineToCAD(pt)
                    _pointMarkers.Add(New SphereVisual(pp, 0.5) With {.Material = New SolidColorMaterial(Drawing.Color.Red)})
                Next

            End If

        Catch
            ' Do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Unregisters the transient results feature from the current workpiece and tells the CADSystem
    ''' it was deleted. It clears the markers and unchecks the show button. It then redisplays the
    ''' remembered compare feature, or nothing (Guid.Empty) when none is remembered. It is safe to
    ''' call with no results feature, since only the display restore runs then.
    ''' </summary>
    Private Sub DeletePointsFitResultsFeature()
        Try
            If _bestFitResultsFeature IsNot Nothing Then
                GlobalVariables.A3D.CurrentWP.RemoveFeatureData(_bestFitResultsFeature)
                _CADSystem.FeatureDeleted(Nothing, _bestFitResultsFeature)
                _bestFitResultsFeature = Nothing
            End If
            _pointMarkers?.Clear()
            tbShowPointsFitPoints.Checked = False
            If _CADCompareFeature IsNot Nothing Then
                _CADSystem.FeatureBeingDisplayedChanged(_CADCompareFeature, False, _CADCompareFeature.ID, True)
            Else
                _CADSystem.FeatureBeingDisplayedChanged(Nothing, False, Guid.Empty, True)
            End If
        Catch
            ' Do nothing
        End Try
    End Sub

#Region " Options button "

    Private Sub tbOptions_Click(sender As Object, e As EventArgs) Handles tbOptions.Click
        GlobalVariables.A3D.EventManager.RaiseEvent_ShowSettingsDialog("CADOptions", False)
    End Sub

    ''' <summary>
    ''' Keeps the quality readouts in step when the CADSystem changes the fit outside this form.
    ''' </summary>
    Private Sub _CADSystem_PointsFitUpdated() Handles _CADSystem.PointsFitUpdated
        UpdatePointsFitValues()
    End Sub

    ''' <summary>
    ''' Disabling the toolstrip as a whole blocks every button, including Close and Options, while a
    ''' fit is running.
    ''' </summary>
    Private Sub EnableToolstripControls(state As Boolean)
        tsMain.Enabled = state
    End Sub

#End Region

#Region " Select / Deselect Points Fit Events "

    ''' <summary>
    ''' Created in Load; the state machine switches it on in Idle and while picking in FeatureMode
    ''' and FaceMode, and switches it off whenever a feature is taken or linking stops.
    ''' </summary>
    Private WithEvents _objectSelection As SimpleSelector

    ' A feature has been selected in the teach images form
    Private Sub _objectSelection_ObjectSelected(SelectedObject As List(Of Object)) Handles _objectSelection.ObjectSelected
        ' Features built by construction are rejected with a message; otherwise only the first
        ' selected object is forwarded as FeatureSelected.
        MyDebugTrace.LogCallInfo(TS_CAD, TraceEventType.Information)
        If SelectedObject.Count > 0 Then
            If CType(SelectedObject.Item(0), Feature).Constructed Then
                A3DMsgBox(MyLanguageFile.MsgString(4028), MsgBoxStyle.Information) ' A feature built by construction cannot be linked
            Else
                LinkFSM_ProcessEvent(LinkEvents.FeatureSelected, New LinkEvent_FeatureSelectedArgs(CType(SelectedObject.Item(0), Feature)))
            End If
        End If
    End Sub

#End Region

#Region " New Points Added Event "

    ''' <summary>
    ''' Each new feature is passed to the state machine; only the linking states that list
    ''' NewFeature act on it, and Disabled, PointMode and Points2Faces ignore it.
    ''' </summary>
    Private Sub _A3DEvents_Newfeature(ByVal theFeature As Feature) Handles _A3DEvents.Newfeature
        MyDebugTrace.LogCallInfo(TS_CAD, TraceEventType.Information)
        LinkFSM_ProcessEvent(LinkEvents.NewFeature, New LinkEvent_NewFeatureArgs(theFeature))
    End Sub

    ' Modified points fit to store points in feature
    Private _pointsAddFeature As Feature
    ''' <summary>
    ''' Number of the tracked feature's teach points already reported to the state machine;
    ''' FeaturesChanged compares against it.
    ''' </summary>
    Private _numPointsAdded As Integer

    ''' <summary>
    ''' Turns changes in the tracked feature's teach point count into link events and only runs
    ''' while both a tracked feature and a pending entry exist. With 2 seen and 5 now, points 2, 3
    ''' and 4 are sent as one PointsAdded and the counter becomes 5. A drop from 5 to 3 sends one
    ''' PointsDeleted with All False and sets the counter to 3; a drop to 0 sends All True.
    ''' </summary>
    Private Sub _A3DEvents_FeaturesChanged(wpt As WorkpieceType, description As A3DEventManagerCore.FeaturesChangedDescription) Handles _A3DEvents.FeaturesChanged

        If _pointsAddFeature Is Nothing OrElse _bestFitFeature Is Nothing Then Exit Sub

        If _pointsAddFeature.TeachPoints.Count > _numPointsAdded Then       ' Point(s) have been added
            Dim points As New List(Of DataPoint)
            While _numPointsAdded < _pointsAddFeature.TeachPoints.Count
                points.Add(_pointsAddFeature.TeachPoints(_numPointsAdded))
                _numPointsAdded += 1
            End While
            LinkFSM_ProcessEvent(LinkEvents.PointsAdded, New LinkEvent_PointsAddedArgs(_pointsAddFeature, points))

        ElseIf _pointsAddFeature.TeachPoints.Count < _numPointsAdded Then   ' One or more points have been deleted
            LinkFSM_ProcessEvent(LinkEvents.PointsDeleted, New LinkEvent_PointsDeletedArgs(_pointsAddFeature, _pointsAddFeature.TeachPoints.Count = 0))
            _numPointsAdded = _pointsAddFeature.TeachPoints.Count
        End If
    End Sub

#End Region

#Region " Face Selection Event "

    ''' <summary>
    ''' The picked face, extended with up to 10 faces sharing its geometry when linking with
    ''' FindMatchingFaces on, is passed to the state machine as one FaceSelected. In that case the
    ''' extra faces are also selected or deselected in the viewer to match the pick.
    ''' </summary>
    Private Sub _CADViewer_PickedShapeEvent(selected As Boolean, shapeDetails As CADShapeDetails) Handles _CADViewer.PickedShapeEvent
        MyDebugTrace.LogCallInfo(TS_CAD, TraceEventType.Information, "shapeType:", shapeDetails.Type)

        Dim faceids As New List(Of Integer)
        faceids.Add(shapeDetails.FaceId)

        If _CADSystem.LinkingFaces AndAlso CADProgramSettings.AppSettings.SetUp.FindMatchingFaces Then
            Dim mdl As IntPtr = VelvovexCAD.GeometryEngine_GetModel(1)    ' Make sure the current layer is correct before getting the model
            Dim count As Integer = 10
            Dim similarFaceIds(0 To 10 - 1) As Integer
            If VelvovexCAD.Model_FindCommonFaces(mdl, shapeDetails.FaceId, count, similarFaceIds) = VelvovexCAD.CADError.CAD_OK Then
                For n As Integer = 0 To count - 1
                    faceids.Add(similarFaceIds(n))
                Next
            End If
            If faceids.Count > 0 Then
                _CADViewer.SelectFaces(selected, faceids.ToArray)
            End If
        End If

        ' Puts the picked face first in the list; receivers skip its repeat through their Contains
        ' checks.
        faceids.Insert(0, shapeDetails.FaceId)
        LinkFSM_ProcessEvent(LinkEvents.FaceSelected, New LinkEvent_FaceSelectedArgs(selected, faceids))

    End Sub

#End Region

#Region " Displayed Feature Changed Event "

    ' We need to keep track of the displayed compare feature (e.g. points actuals of snake / datum) for when temporary BF results geometry is deleted
    Private Sub _A3DEvents_DisplayedFeatureOrDimensionChanged(wpt As WorkpieceType, theFeature As Feature, newFeature As Boolean, dataSetId As Guid) Handles _A3DEvents.DisplayedFeatureDatasetChanged
        ' Remembers the most recently displayed feature so that removing the transient results
        ' feature can bring its display back.
        _CADCompareFeature = theFeature
    End Sub

#End Region

#Region " Feature Details Closed "

    Private Sub _A3DEvents_FeatureDetailsClosed() Handles _A3DEvents.FeatureDetailsClosed
        ' Closing the feature details ends point tracking in the linking states and forgets the
        ' compare feature to restore.
        LinkFSM_ProcessEvent(LinkEvents.FeatureClosed, EventArgs.Empty)
        _CADCompareFeature = Nothing
    End Sub

#End Region

    ''' <summary>
    ''' Red sphere markers in the scene markup for ShowPointsFitPoints; created in Load and cleared
    ''' on close and whenever results are removed.
    ''' </summary>
    Private _pointMarkers As VisualCollection


    ' State Machine for Preloading Feature Points and Faces

    Dim _linkState As LinkState
    ''' <summary>
    ''' WithEvents wires the PointsFitStateEvent, PointsFitCompleted and PointsFitUpdated handlers;
    ''' set to Nothing on close.
    ''' </summary>
    Private WithEvents _CADSystem As CADSystem
    ''' <summary>
    ''' WithEvents wires PickedShapeEvent; shape selection on it is enabled only in link mode or for
    ''' a selected grid entry.
    ''' </summary>
    Private WithEvents _CADViewer As CADViewer

    ' The selected best fit feature is used to ensure that only one feature is 'seen' when linking without a best fit.

    Dim _bestFitFeature As CADPointsFitFeature
    Dim _selectedBestFitFeature As CADPointsFitFeature
    ''' <summary>
    ''' Set when a fit starts and reset by ClearMarkupAndRedisplayFeature.
    ''' </summary>
    Dim _bestFitChanged As Boolean
    ''' <summary>
    ''' Set by the progress control's abort and cleared at the start of each fit; read by the
    ''' progress callback.
    ''' </summary>
    Private _abort As Boolean

    ''' <summary>
    ''' DeselectAllFaces runs first; while linking it only resets shape selection. An entry without
    ''' faces goes through RemoveItem, which drops any row and data entry it already had. Every path
    ''' ends with a fresh _bestFitFeature, so callers must read anything they need from the old one
    ''' beforehand, as PointsFitFeatureCommitPoints does with its feature.
    ''' </summary>
    Private Sub PointsFitFeatureCommit()
        DeselectAllFaces()
        ' Only add valid combinations of feature and face ids (otherwise we cause problems elsewhere)
        If _bestFitFeature IsNot Nothing AndAlso _bestFitFeature.FaceIds.Count > 0 Then
            If _CADSystem.WPTPointsFitDone Then
                _bestFitFeature.UseInFit = False        ' Default such that an existing fit does't get corrupted if points are moved
            End If
            AddOrUpdateListItem(_bestFitFeature)
            _CADSystem.WorkpieceTypeProperties.PointsFit.Add(_bestFitFeature)
        Else
            RemoveItem(_bestFitFeature)
        End If
        _bestFitFeature = New CADPointsFitFeature
    End Sub

    ''' <summary>
    ''' Only when points are pending: commits them with the current faces, then starts a new entry
    ''' for the same feature with no faces or points, shown in the grid straight away. For example,
    ''' feature F with points {0, 1} and face {3} is committed, and the new row for F shows "All
    ''' (n)" until points arrive.
    ''' </summary>
    Private Sub PointsFitFeatureCommitPoints()
        If _bestFitFeature.Points.Count > 0 Then
            Dim theFeature As Feature = _bestFitFeature.Feature
            PointsFitFeatureCommit()
            _bestFitFeature = New CADPointsFitFeature
            _bestFitFeature.Feature = theFeature
            AddOrUpdateListItem(_bestFitFeature)
        End If
    End Sub

    ''' <summary>
    ''' Indices are counted back from the end of the teach points: with 5 teach points and 2 new
    ''' ones, indices 3 and 4 are recorded. This relies on FeaturesChanged collecting the points
    ''' that were appended last.
    ''' </summary>
    Private Sub PointsFitFeatureAddPoints(args As LinkEvent_PointsAddedArgs)
        MyDebugTrace.LogCallInfo(TS_CAD, TraceEventType.Information)
        Dim index As Integer = args.Feature.TeachPoints.Count - args.Points.Count
        For Each dataPoint As DataPoint In args.Points
            _bestFitFeature.Points.Add(index)
            index += 1
        Next
        AddOrUpdateListItem(_bestFitFeature)
    End Sub

    ' Returns false if there are no points data anyway
    Private Function PointsFitFeatureDeletePoints(args As LinkEvent_PointsDeletedArgs) As Boolean

        MyDebugTrace.LogCallInfo(TS_CAD, TraceEventType.Information)
        Dim pointsFit As CADPointsFitData = _CADSystem.WorkpieceTypeProperties.PointsFit
        Dim count As Integer = 0
        Dim index As Integer = pointsFit.PointsFitFeatures.Count - 1

        If args.All Then    ' Remove all
            _bestFitFeature.Points.Clear()
            While index >= 0 AndAlso pointsFit.PointsFitFeatures(index).Feature Is args.Feature
                _bestFitFeature.Points.Clear()
                count += 1
                index -= 1
            End While
            For n As Integer = count To 1 Step -1
                pointsFit.PointsFitFeatures.RemoveLast()
            Next
        Else
            If _bestFitFeature.Points.Count > 0 Then
                _bestFitFeature.Points.RemoveAt(_bestFitFeature.Points.Count - 1) ' Remove last entry (assume that it is removed)
            ElseIf pointsFit.PointsFitFeatures.Count > 0 Then
                Dim af As CADPointsFitFeature = pointsFit.PointsFitFeatures(pointsFit.PointsFitFeatures.Count - 1)
                While pointsFit.PointsFitFeatures.Count > 0 AndAlso af.Feature Is args.Feature
                    count += 1
                    If af.Points.Count > 0 Then
                        af.Points.RemoveAt(af.Points.Count - 1) ' Remove last entry (assume that it is removed)
                        Exit While
                    Else
                        pointsFit.PointsFitFeatures.RemoveLast()
                        If pointsFit.PointsFitFeatures.Count = 0 Then Exit While
                        af = pointsFit.PointsFitFeatures(pointsFit.PointsFitFeatures.Count - 1)
                    End If
                End While
            End If
        End If

        ' If all points have been deleted from all instances of this feature, delete the entry itself...
        If count > 0 Then
            If pointsFit.PointsFitFeatures.Count > 0 Then
                _bestFitFeature = pointsFit.PointsFitFeatures(pointsFit.PointsFitFeatures.Count - 1)
            End If
            LoadListView()
        Else
            AddOrUpdateListItem(_bestFitFeature)
        End If

        Return _bestFitFeature.Points.Count > 0

    End Function

    ''' <summary>
    ''' Entries are matched by reference on the feature. For a match, pending faces are merged
    ''' without duplicates: pending {2, 3} into existing {3, 7} gives {3, 7, 2}. The pending row is
    ''' then dropped and the existing entry becomes the one being edited. Once a fit exists the
    ''' entry is left out of it by default.
    ''' </summary>
    Private Sub PointsFitFeatureAddFeature(args As LinkEvent_FeatureSelectedArgs)
        ' There are three cases to consider here :
        ' A) The feature sets up a new points fit feature.
        ' B) The feature replaces an existing feature.
        ' C) The feature is added to an existing feature.
        ' In case B), the addition is to a feature that has already been stored in the points fit data.
        ' Here C), the feature refrences the feature in _bestFitFeature but does not replace it.
        ' In case A) the new feature is allocated to _bestFitFeature.
        Dim af As CADPointsFitFeature
        For Each af In _CADSystem.WorkpieceTypeProperties.PointsFit.PointsFitFeatures
            If af.Feature Is args.Feature Then      ' Exists in a prior commit 
                ' Copy relevant face ids from _bestFitFeature (any may have been added earlier)
                For Each faceId As Integer In _bestFitFeature.FaceIds
                    If Not af.FaceIds.Contains(faceId) Then
                        af.FaceIds.Add(faceId)
                    End If
                Next
                RemoveItem(_bestFitFeature)     ' As all face ids have been copied to af - anyway it would have been removed!
                _bestFitFeature = af    ' Now working with the copy that was present in the points fit manager
                Exit For
            End If
        Next
        _bestFitFeature.Feature = args.Feature
        If _CADSystem.WPTPointsFitDone Then
            _bestFitFeature.UseInFit = False        ' Default such that an existing fit does't get corrupted if other points are added
        End If
        AddOrUpdateListItem(_bestFitFeature)
    End Sub

    ' Returns true if there is at least one face in the feature...
    Private Function PointsFitFeatureAddOrRemoveFaces(pff As CADPointsFitFeature, args As LinkEvent_FaceSelectedArgs) As Boolean
        If pff IsNot Nothing Then
            For Each faceId As Integer In args.FaceIds
                If args.Selected Then
                    If Not pff.FaceIds.Contains(faceId) Then
                        pff.FaceIds.Add(faceId)
                    End If
                Else
                    If pff.FaceIds.Contains(faceId) Then
                        pff.FaceIds.Remove(faceId)
                    End If
                End If
            Next
            _CADSystem.CADPointsChanged(pff.Feature)
            AddOrUpdateListItem(pff)
            Return pff.FaceIds.Count > 0
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Commits the pending entry, then binds a new one to the feature with its own empty point
    ''' list. The counter is reset to 0, so the next FeaturesChanged reports every teach point the
    ''' feature then has as added.
    ''' </summary>
    Private Sub SetPointsAddFeature(theFeature As Feature)
        PointsFitFeatureCommit()
        _pointsAddFeature = theFeature
        _bestFitFeature.Feature = _pointsAddFeature
        _bestFitFeature.Points = New List(Of Integer)
        _numPointsAdded = 0
        AddOrUpdateListItem(_bestFitFeature)
    End Sub

    ''' <summary>
    ''' Stops point tracking and clears the pending point indices, but keeps the pending feature and
    ''' faces so a later commit can still store them.
    ''' </summary>
    Private Sub ClearPointsAddFeature()
        _pointsAddFeature = Nothing
        _numPointsAdded = 0
        _bestFitFeature.Points.Clear()
    End Sub

    ' The main state machine code

    Private Sub LinkFSM_ChangeState(newState As LinkState)
        LinkFSM_ProcessEvent(LinkEvents.ExitState, Nothing)
        _linkState = newState
        LinkFSM_ProcessEvent(LinkEvents.EnterState, Nothing)
    End Sub

    ''' <summary>
    ''' While linking, the unlink and show-points buttons are disabled and viewer shape picking is
    ''' turned on; turning linking off reverses this.
    ''' </summary>
    Private Sub SetLinkModeUIControls(state As Boolean)
        tbLinkfeature.Checked = state
        tbLinkfeature.Enabled = True
        tbUnlinkFeature.Enabled = Not state
        tbShowPointsFitPoints.Enabled = Not state
        _CADViewer.EnableShapeSelect(state)
    End Sub

    ''' <summary>
    ''' Dispatches on the current state; an event a state's handler does not list is ignored in that
    ''' state.
    ''' </summary>
    Private Sub LinkFSM_ProcessEvent(linkEvent As LinkEvents, args As EventArgs)
        Select Case _linkState
            Case LinkState.Disabled
                LinkFSM_Disabled_Event(linkEvent, args)
            Case LinkState.Idle
                LinkFSM_Idle_Event(linkEvent, args)
            Case LinkState.FeatureMode
                LinkFSM_FeatureMode_Event(linkEvent, args)
            Case LinkState.FaceMode
                LinkFSM_FaceMode_Event(linkEvent, args)
            Case LinkState.PointMode
                LinkFSM_PointMode_Event(linkEvent, args)
            Case LinkState.Points2Faces
                LinkFSM_Points2Faces_Event(linkEvent, args)
            Case LinkState.Points2FacesAddPoints
                LinkFSM_Points2FacesAddPoints_Event(linkEvent, args)
            Case LinkState.Faces2Points
                LinkFaces2PointsEvent(linkEvent, args)
            Case LinkState.Faces2PointsAddFaces
                LinkFSM_Faces2PointsAddFaces_Event(linkEvent, args)
        End Select
    End Sub

    ''' <summary>
    ''' EnterState performs the full exit from linking. The pending entry is committed and tracking
    ''' cleared, highlights and faces are reset, and the display is redrawn. FaceSelected here edits
    ''' the grid-selected entry and asks to remove it when no faces remain. StopLinking only
    ''' replaces the pending entry, which is how Reload initialises it.
    ''' </summary>
    Private Sub LinkFSM_Disabled_Event(linkEvent As LinkEvents, args As EventArgs)
        Select Case linkEvent
            Case LinkEvents.EnterState
                SetLinkModeUIControls(False)
                _objectSelection.SetActivation(False)
                PointsFitFeatureCommit()
                ClearPointsAddFeature()
                _A3DEvents.RaiseEvent_HighlightFeature(Nothing)
                DeselectAllFaces()
                ClearMarkupAndRedisplayFeature(GlobalVariables.A3D.CurrentWP)
            Case LinkEvents.FaceSelected
                If _selectedBestFitFeature IsNot Nothing Then
                    If Not PointsFitFeatureAddOrRemoveFaces(_selectedBestFitFeature, CType(args, LinkEvent_FaceSelectedArgs)) Then
                        AskToRemovePointsFitFeature(_selectedBestFitFeature)
                    End If
                End If
            Case LinkEvents.StartLinking
                ' Without a tracked feature linking starts in Idle. Otherwise it goes to
                ' Faces2Points or PointMode, depending on whether points are already pending.
                If _pointsAddFeature Is Nothing Then
                    LinkFSM_ChangeState(LinkState.Idle)
                Else
                    SetLinkModeUIControls(True)
                    If _bestFitFeature.Points.Count > 0 Then
                        LinkFSM_ChangeState(LinkState.Faces2Points)
                    Else
                        LinkFSM_ChangeState(LinkState.PointMode)
                    End If
                End If
            Case LinkEvents.FeatureClosed
                ClearPointsAddFeature()
            Case LinkEvents.PointsAdded
                If _pointsAddFeature IsNot Nothing Then
                    PointsFitFeatureAddPoints(CType(args, LinkEvent_PointsAddedArgs))
                End If
            Case LinkEvents.PointsDeleted
                If _pointsAddFeature IsNot Nothing Then
                    PointsFitFeatureDeletePoints(CType(args, LinkEvent_PointsDeletedArgs))
                End If
            Case LinkEvents.StopLinking
                _bestFitFeature = New CADPointsFitFeature
            Case LinkEvents.ExitState
            Case LinkEvents.FeatureSelected
            Case LinkEvents.NewFeature
        End Select
    End Sub

    ''' <summary>
    ''' Idle waits for the first choice: a new feature leads to PointMode, a face to FaceMode and a
    ''' selected feature to FeatureMode. For the feature case the same event is sent again after the
    ''' switch, so FeatureMode handles it.
    ''' </summary>
    Private Sub LinkFSM_Idle_Event(linkEvent As LinkEvents, args As EventArgs)
        Select Case linkEvent
            Case LinkEvents.EnterState
                SetLinkModeUIControls(True)
                PointsFitFeatureCommit()
                _objectSelection.SetActivation(True)
            Case LinkEvents.StopLinking
                LinkFSM_ChangeState(LinkState.Disabled)
            Case LinkEvents.NewFeature
                _objectSelection.SetActivation(False)
                SetPointsAddFeature(CType(args, LinkEvent_NewFeatureArgs).Feature)
                LinkFSM_ChangeState(LinkState.PointMode)
            Case LinkEvents.FaceSelected
                PointsFitFeatureAddOrRemoveFaces(_bestFitFeature, CType(args, LinkEvent_FaceSelectedArgs))
                LinkFSM_ChangeState(LinkState.FaceMode)
            Case LinkEvents.FeatureSelected
                LinkFSM_ChangeState(LinkState.FeatureMode)
                LinkFSM_ProcessEvent(LinkEvents.FeatureSelected, args)
            Case LinkEvents.ExitState
            Case LinkEvents.StartLinking
            Case LinkEvents.PointsAdded
            Case LinkEvents.PointsDeleted
        End Select
    End Sub

    ''' <summary>
    ''' FeatureSelected commits the previous link, and then checks whether the feature already has
    ''' an entry before PointsFitFeatureAddFeature merges into it. For an existing entry its faces
    ''' are selected in the viewer and the feature highlighted, so the user sees the current link.
    ''' Picked faces go to the pending entry, and the selector is switched back on for the next
    ''' feature.
    ''' </summary>
    Private Sub LinkFSM_FeatureMode_Event(linkEvent As LinkEvents, args As EventArgs)
        Select Case linkEvent
            Case LinkEvents.StopLinking
                LinkFSM_ChangeState(LinkState.Disabled)
            Case LinkEvents.NewFeature
                _objectSelection.SetActivation(False)
                SetPointsAddFeature(CType(args, LinkEvent_NewFeatureArgs).Feature)
                LinkFSM_ChangeState(LinkState.PointMode)
            Case LinkEvents.FaceSelected
                PointsFitFeatureAddOrRemoveFaces(_bestFitFeature, CType(args, LinkEvent_FaceSelectedArgs))
                _objectSelection.SetActivation(True)
            Case LinkEvents.FeatureSelected
                Dim args2 As LinkEvent_FeatureSelectedArgs = CType(args, LinkEvent_FeatureSelectedArgs)
                _objectSelection.SetActivation(False)
                PointsFitFeatureCommit()
                Dim exists As Boolean = _CADSystem.WorkpieceTypeProperties.PointsFit.FeatureExists(args2.Feature)
                PointsFitFeatureAddFeature(args2)
                If exists Then
                    _CADViewer.SelectFaces(True, _bestFitFeature.FaceIds.ToArray)
                    _A3DEvents.RaiseEvent_HighlightFeature(_bestFitFeature.Feature)
                End If
            Case LinkEvents.PointsAdded
            Case LinkEvents.PointsDeleted
        End Select
    End Sub

    ''' <summary>
    ''' A feature picked after faces is bound to those faces and committed at once. If every pending
    ''' face was deselected first, the pick is treated as in FeatureMode by switching state and
    ''' sending the event again.
    ''' </summary>
    Private Sub LinkFSM_FaceMode_Event(linkEvent As LinkEvents, args As EventArgs)
        Select Case linkEvent
            Case LinkEvents.StopLinking
                LinkFSM_ChangeState(LinkState.Disabled)
            Case LinkEvents.NewFeature
                _objectSelection.SetActivation(False)
                SetPointsAddFeature(CType(args, LinkEvent_NewFeatureArgs).Feature)
                LinkFSM_ChangeState(LinkState.PointMode)
            Case LinkEvents.FaceSelected
                PointsFitFeatureAddOrRemoveFaces(_bestFitFeature, CType(args, LinkEvent_FaceSelectedArgs))
                ' Keep enabled in link mode
                _objectSelection.SetActivation(True)
            Case LinkEvents.FeatureSelected
                ' False alarm - probably due to editing an existing link of another feature from the data grid
                If _bestFitFeature.FaceIds.Count = 0 Then   ' Face was removed
                    LinkFSM_ChangeState(LinkState.FeatureMode)
                    LinkFSM_ProcessEvent(LinkEvents.FeatureSelected, args)
                Else
                    _objectSelection.SetActivation(False)
                    PointsFitFeatureAddFeature(CType(args, LinkEvent_FeatureSelectedArgs))
                    If _bestFitFeature.FaceIds.Count > 0 Then
                        PointsFitFeatureCommit()
                    End If
                End If
            Case LinkEvents.PointsAdded
            Case LinkEvents.PointsDeleted
        End Select
    End Sub

    ''' <summary>
    ''' A tracked feature exists but no faces or points are pending. The first face leads to
    ''' Points2Faces and the first points lead to Faces2Points. FeatureClosed stops tracking and
    ''' returns to Idle.
    ''' </summary>
    Private Sub LinkFSM_PointMode_Event(linkEvent As LinkEvents, args As EventArgs)
        Select Case linkEvent
            Case LinkEvents.StopLinking
                LinkFSM_ChangeState(LinkState.Disabled)
            Case LinkEvents.FeatureClosed
                ClearPointsAddFeature()
                _bestFitFeature.Points.Clear()
                LinkFSM_ChangeState(LinkState.Idle)
            Case LinkEvents.FaceSelected
                If PointsFitFeatureAddOrRemoveFaces(_bestFitFeature, CType(args, LinkEvent_FaceSelectedArgs)) Then
                    LinkFSM_ChangeState(LinkState.Points2Faces)
                End If
            Case LinkEvents.PointsAdded
                PointsFitFeatureAddPoints(CType(args, LinkEvent_PointsAddedArgs))
                LinkFSM_ChangeState(LinkState.Faces2Points)
            Case LinkEvents.EnterState
            Case LinkEvents.ExitState
            Case LinkEvents.StartLinking
            Case LinkEvents.FeatureSelected
        End Select
    End Sub

    ''' <summary>
    ''' Faces are pending and points are awaited. Deselecting the last face returns to PointMode.
    ''' FeatureClosed goes to Idle, whose EnterState commits the faces with an empty point list,
    ''' which the grid shows as all points.
    ''' </summary>
    Private Sub LinkFSM_Points2Faces_Event(linkEvent As LinkEvents, args As EventArgs)
        Select Case linkEvent
            Case LinkEvents.StopLinking
                LinkFSM_ChangeState(LinkState.Disabled)
            Case LinkEvents.FeatureClosed
                ClearPointsAddFeature()
                LinkFSM_ChangeState(LinkState.Idle)
            Case LinkEvents.FaceSelected
                If Not PointsFitFeatureAddOrRemoveFaces(_bestFitFeature, CType(args, LinkEvent_FaceSelectedArgs)) Then
                    LinkFSM_ChangeState(LinkState.PointMode)
                End If
            Case LinkEvents.PointsAdded
                PointsFitFeatureAddPoints(CType(args, LinkEvent_PointsAddedArgs))
                LinkFSM_ChangeState(LinkState.Points2FacesAddPoints)
            Case LinkEvents.FeatureSelected
            Case LinkEvents.PointsDeleted
            Case LinkEvents.NewFeature
        End Select
    End Sub

    ''' <summary>
    ''' Faces came first and points are now being added. A newly picked face commits the accumulated
    ''' points with the current faces as one entry, so the new face starts the next entry of the
    ''' same feature. The picked faces are re-selected in the viewer after that commit.
    ''' </summary>
    Private Sub LinkFSM_Points2FacesAddPoints_Event(linkEvent As LinkEvents, args As EventArgs)
        Select Case linkEvent
            Case LinkEvents.StopLinking
                LinkFSM_ChangeState(LinkState.Disabled)
            Case LinkEvents.FeatureClosed
                PointsFitFeatureCommitPoints()
                ClearPointsAddFeature()
                LinkFSM_ChangeState(LinkState.Idle)
            Case LinkEvents.NewFeature
                PointsFitFeatureCommitPoints()
                SetPointsAddFeature(CType(args, LinkEvent_NewFeatureArgs).Feature)
                LinkFSM_ChangeState(LinkState.PointMode)
            Case LinkEvents.PointsAdded
                PointsFitFeatureAddPoints(CType(args, LinkEvent_PointsAddedArgs))
            Case LinkEvents.PointsDeleted
                PointsFitFeatureDeletePoints(CType(args, LinkEvent_PointsDeletedArgs))
            Case LinkEvents.FaceSelected
                PointsFitFeatureCommitPoints()
                Dim args2 As LinkEvent_FaceSelectedArgs = CType(args, LinkEvent_FaceSelectedArgs)
                PointsFitFeatureAddOrRemoveFaces(_bestFitFeature, args2)
                If args2.Selected Then
                    _CADViewer.SelectFaces(True, args2.FaceIds.ToArray)
                End If
                LinkFSM_ChangeState(LinkState.Points2Faces)
            Case LinkEvents.FeatureSelected
        End Select
    End Sub


    ''' <summary>
    ''' Points are pending and faces are awaited. A new feature goes through SetPointsAddFeature,
    ''' whose commit keeps the pending entry only if it has faces. The first face leads to
    ''' Faces2PointsAddFaces.
    ''' </summary>
    Private Sub LinkFaces2PointsEvent(linkEvent As LinkEvents, args As EventArgs)
        Select Case linkEvent
            Case LinkEvents.StopLinking
                LinkFSM_ChangeState(LinkState.Disabled)
            Case LinkEvents.FeatureClosed
                PointsFitFeatureCommitPoints()
                ClearPointsAddFeature()
                LinkFSM_ChangeState(LinkState.Idle)
            Case LinkEvents.NewFeature
                SetPointsAddFeature(CType(args, LinkEvent_NewFeatureArgs).Feature)
                LinkFSM_ChangeState(LinkState.PointMode)
            Case LinkEvents.PointsAdded
                PointsFitFeatureAddPoints(CType(args, LinkEvent_PointsAddedArgs))
            Case LinkEvents.PointsDeleted
                PointsFitFeatureDeletePoints(CType(args, LinkEvent_PointsDeletedArgs))
            Case LinkEvents.FaceSelected
                PointsFitFeatureAddOrRemoveFaces(_bestFitFeature, CType(args, LinkEvent_FaceSelectedArgs))
                LinkFSM_ChangeState(LinkState.Faces2PointsAddFaces)
            Case LinkEvents.FeatureSelected
        End Select
    End Sub

    ''' <summary>
    ''' Points came first and faces are being added. A further point commits the points with these
    ''' faces and starts a new entry with the new points, back in Faces2Points. A deletion goes to
    ''' Faces2Points while pending points remain, and to PointMode when none do.
    ''' </summary>
    Private Sub LinkFSM_Faces2PointsAddFaces_Event(linkEvent As LinkEvents, args As EventArgs)
        Select Case linkEvent
            Case LinkEvents.StopLinking
                LinkFSM_ChangeState(LinkState.Disabled)
            Case LinkEvents.FeatureClosed
                PointsFitFeatureCommitPoints()
                ClearPointsAddFeature()
                LinkFSM_ChangeState(LinkState.Idle)
            Case LinkEvents.NewFeature
                SetPointsAddFeature(CType(args, LinkEvent_NewFeatureArgs).Feature)
                LinkFSM_ChangeState(LinkState.PointMode)
            Case LinkEvents.FaceSelected
                If Not PointsFitFeatureAddOrRemoveFaces(_bestFitFeature, CType(args, LinkEvent_FaceSelectedArgs)) Then
                    LinkFSM_ChangeState(LinkState.Faces2Points)
                End If
            Case LinkEvents.PointsAdded
                PointsFitFeatureCommitPoints()
                PointsFitFeatureAddPoints(CType(args, LinkEvent_PointsAddedArgs))
                LinkFSM_ChangeState(LinkState.Faces2Points)
            Case LinkEvents.PointsDeleted
                If PointsFitFeatureDeletePoints(CType(args, LinkEvent_PointsDeletedArgs)) Then
                    LinkFSM_ChangeState(LinkState.Faces2Points)
                Else
                    LinkFSM_ChangeState(LinkState.PointMode)
                End If
            Case LinkEvents.FeatureSelected
        End Select
    End Sub

End Class
