' Edits the parameters of a CAD feature report: the features and dimensions it covers, and its
' page, coordinate and layout options. Initialise loads a parameters object into the controls
' through SetUIState, and DoApplyChanges writes the controls back through GetUIState. Because of
' this, list edits reach the parameters only when changes are applied. Two selectors pick objects
' from the drawing's feature and dimension layers, while a shared timer both marks and flashes the
' armed add button. Deletion events drop stale rows, and a context menu copies and pastes the list
' as index strings.
Imports Velvovex.A3DCore
Imports Velvovex.A3DCommonUI
Imports Velvovex.A3DUtilities
Imports Velvovex.GlobalTypes
Imports Velvovex3D

Friend Class ucCADTabulatedPointsReport
    Inherits ucSetupControl

    ' Local Data
    Protected _parameters As CADCompareReport.CADFeatureReportParameters
    ''' <summary>
    ''' Each selector reports picks through ItemsSelected. The add buttons disable each other, so
    ''' the buttons arm only one selector at a time.
    ''' </summary>
    Private WithEvents _featureSelector As SimpleSelector
    Private WithEvents _dimensionSelector As SimpleSelector
    ''' <summary>
    ''' Assigned in Initialise and cleared in ControlDisposed. While it is set, the handlers below
    ''' remove rows whose feature or dimension is deleted from the model.
    ''' </summary>
    Private WithEvents _A3DEvents As A3DEventManager

    Private Sub ucCADTabulatedPointsReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ProductCustomisation.SetControlColours(lvSelectedItems, UIProperties.UIColour.ListBackground, UIProperties.UIColour.ListText)
        lvSelectedItems.Columns.Add(MyLanguageFile.MsgString(183, 0), 200, System.Windows.Forms.HorizontalAlignment.Left)
        ' A width of -2 makes WinForms size this last column to fill the remaining width of the
        ' list.
        lvSelectedItems.Columns(lvSelectedItems.Columns.Count - 1).Width = -2

        ControlText.SetAllText(Me, Nothing)
        ControlText.SetAllText(cmCopyPaste, Nothing)

        ' The same add-items hint is shared by the list tooltip and both add buttons.
        Dim _addItmsTT = MyLanguageFile.MsgString(5371, 0)
        ToolTip1.SetToolTip(lvSelectedItems, MyLanguageFile.MsgString(5372, 0) & Environment.NewLine & Environment.NewLine & _addItmsTT)
        ToolTip1.SetToolTip(bnAddFeatures, _addItmsTT)
        ToolTip1.SetToolTip(bnAddDimensions, _addItmsTT)

        ' One selector is created per main layer type, so features and dimensions are picked
        ' separately but handled by the same ItemsSelected routine.
        _featureSelector = New SimpleSelector(Me, "Feature CAD Graphic Details report", GlobalVariables.A3D.Main.GetDrawingCollection, DrawingCollection.MainLayerTypes.Features, True, True)
        _dimensionSelector = New SimpleSelector(Me, "Dimensions CAD Graphic Details report", GlobalVariables.A3D.Main.GetDrawingCollection, DrawingCollection.MainLayerTypes.Dimensions, True, True)
    End Sub

    Public Overrides Sub Initialise(ByVal userData As Object)
        _A3DEvents = GlobalVariables.A3D.EventManager
        ' userData must be a CADFeatureReportParameters. Any other type leaves _parameters as
        ' Nothing, and SetUIState reads it straight away.
        _parameters = TryCast(userData, CADCompareReport.CADFeatureReportParameters)
        SetUIState()

        Try
            ' The displayed feature is added on top of the saved selection. AddItemToListView
            ' ignores it if it is already listed, and any exception from the lookup is swallowed.
            Dim f = GlobalVariables.A3D.CurrentWP.Type.Features.DisplayedFeature
            If f IsNot Nothing Then AddItemToListView(f)
        Catch ex As Exception
            'do nothing - exceptions generated because the item clicked on is not a CAD graphic details
        End Try
    End Sub

    Public Overrides Sub ControlDisposed()
        _parameters = Nothing
        _A3DEvents = Nothing
    End Sub

    'Implements abstract Class and functions from ucSetupControl
    Protected Overrides Sub DoApplyChanges(ByRef inError As Boolean, ByRef disableClose As Boolean)
        ' The list reaches SelectedItems only here. Removing or clearing rows before applying
        ' leaves the stored parameters unchanged.
        GetUIState()
    End Sub
    Protected Overrides Sub DoCancelChanges()
        ' Cancel and validate both disarm selection, which stops the flashing timer and
        ' deactivates both selectors.
        SetAddFeaturesState(False)
        SetAddDimensionsState(False)
    End Sub
    Protected Overrides Sub DoValidateData(ByRef inError As Boolean)
        SetAddFeaturesState(False)
        SetAddDimensionsState(False)
    End Sub
    'End of Implementation

    Private Sub SetUIState()
        ' Both buttons are cleared first, so an orientation that matches neither case leaves
        ' neither checked.
        rbPortrait.Checked = False
        rbLandscape.Checked = False
        Select Case _parameters.Orientation
            Case ReportDefinitions.ReportOrientation.Landscape : rbLandscape.Checked = True
            Case ReportDefinitions.ReportOrientation.Portrait : rbPortrait.Checked = True
        End Select
        ckUseIdentifierAsTabName.Checked = _parameters.UseDescriptionsAsTabs
        ckAppendDatumToIdentifier.Checked = _parameters.AppendDatumToDescription
        rbCoordCAD.Checked = _parameters.CoordinateSystemCADComp
        ' Both coordinate buttons come from one Boolean, so exactly one is checked.
        rbCoordComponent.Checked = Not _parameters.CoordinateSystemCADComp
        ckShowToleranceImage.Checked = _parameters.ShowToleranceImage
        ckShowFeatureDescription.Checked = _parameters.ShowItemDescription
        ckAddPageBreakBefore.Checked = _parameters.AddPageBreakBefore
        ckAddPageBreakAfter.Checked = _parameters.AddPageBreakAfter
        ckAddBorder.Checked = _parameters.AddBorder
        lvSelectedItems.Items.Clear()

        ' The list is rebuilt from the saved selection. AddItemToListView drops Nothing entries
        ' and duplicates.
        For Each item In _parameters.SelectedItems
            AddItemToListView(item)
        Next
    End Sub

    Private Sub GetUIState()
        ' Select Case True takes the first checked button. If neither is checked, the existing
        ' Orientation is kept.
        Select Case True
            Case rbLandscape.Checked : _parameters.Orientation = ReportDefinitions.ReportOrientation.Landscape
            Case rbPortrait.Checked : _parameters.Orientation = ReportDefinitions.ReportOrientation.Portrait
        End Select

        _parameters.UseDescriptionsAsTabs = ckUseIdentifierAsTabName.Checked
        _parameters.AppendDatumToDescription = ckAppendDatumToIdentifier.Checked

        ' Only rbCoordCAD is read. rbCoordComponent is treated as its opposite.
        _parameters.CoordinateSystemCADComp = rbCoordCAD.Checked

        _parameters.ShowToleranceImage = ckShowToleranceImage.Checked
        _parameters.ShowItemDescription = ckShowFeatureDescription.Checked
        _parameters.AddPageBreakBefore = ckAddPageBreakBefore.Checked
        _parameters.AddPageBreakAfter = ckAddPageBreakAfter.Checked
        _parameters.AddBorder = ckAddBorder.Checked

        ' SelectedItems is replaced in list order. Rows without a Tag are skipped.
        _parameters.SelectedItems.Clear()

        For Each it As ListViewItem In lvSelectedItems.Items
            If it.Tag IsNot Nothing Then _parameters.SelectedItems.Add(it.Tag)
        Next
    End Sub

    Private Sub bnClearSelectedItems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnClearSelectedItems.Click
        lvSelectedItems.Items.Clear()
    End Sub

    Private Sub bnRemoveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnRemoveItem.Click
        Dim itemsToRemove As New List(Of ListViewItem)
        For Each item As ListViewItem In lvSelectedItems.SelectedItems
            ' Like Clear All, removal only empties the list until changes are applied. Rows are
            ' collected first so the Items collection is not changed while SelectedItems is being
            ' enumerated.
            itemsToRemove.Add(item)
        Next

        For Each item As ListViewItem In itemsToRemove
            lvSelectedItems.Items.Remove(item)
        Next
    End Sub

    Private Sub _A3DEvents_FeatureDeleted(wpt As WorkpieceType, theFeature As Feature) Handles _A3DEvents.FeatureDeleted
        Try
            ' Matching is by reference to the same Feature instance. The loop exits after the
            ' first match, since AddItemToListView keeps one row per object and removing inside a
            ' For Each would break further enumeration.
            For Each item As ListViewItem In lvSelectedItems.Items
                If TryCast(item.Tag, Feature) Is theFeature Then
                    lvSelectedItems.Items.Remove(item)
                    Exit For
                End If
            Next
        Catch ex As Exception
            'nothing to do - just prevent any possible exceptions
        End Try
    End Sub

    Private Sub _A3DEvents_DimensionDeleted(theDimension As Dimension) Handles _A3DEvents.DimensionDeleted
        Try
            For Each item As ListViewItem In lvSelectedItems.Items
                If TryCast(item.Tag, Dimension) Is theDimension Then
                    lvSelectedItems.Items.Remove(item)
                    Exit For
                End If
            Next
        Catch ex As Exception
            'nothing to do - just prevent any possible exceptions
        End Try
    End Sub

    Private Sub bnAddFeatures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnAddFeatures.Click
        ' tmAddItems.Enabled serves as the armed flag, so each click toggles arming. The other add
        ' button is disabled while armed, so only this button can disarm it.
        SetAddFeaturesState(Not tmAddItems.Enabled)
    End Sub

    Private Sub bnAddDimensions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnAddDimensions.Click
        SetAddDimensionsState(Not tmAddItems.Enabled)
    End Sub

    ''' <summary>
    ''' Arming disables Remove, Clear and the other add button. Disarming re-enables them and
    ''' restores this button's colour to match bnRemoveItem.
    ''' </summary>
    Private Sub SetAddFeaturesState(ByVal addingFeaturesEnabled As Boolean)
        tmAddItems.Enabled = addingFeaturesEnabled
        _featureSelector.SetActivation(addingFeaturesEnabled)
        bnAddFeatures.ForeColor = If(addingFeaturesEnabled, Drawing.Color.Red, bnRemoveItem.ForeColor)

        bnAddDimensions.Enabled = Not addingFeaturesEnabled
        bnRemoveItem.Enabled = Not addingFeaturesEnabled
        bnClearSelectedItems.Enabled = Not addingFeaturesEnabled
    End Sub

    ''' <summary>
    ''' Mirrors SetAddFeaturesState for the dimension selector. The two methods share tmAddItems, so
    ''' the last call decides whether the timer runs.
    ''' </summary>
    Private Sub SetAddDimensionsState(ByVal addingDimensionEnabled As Boolean)
        tmAddItems.Enabled = addingDimensionEnabled
        _dimensionSelector.SetActivation(addingDimensionEnabled)
        bnAddDimensions.ForeColor = If(addingDimensionEnabled, Drawing.Color.Red, bnRemoveItem.ForeColor)

        bnAddFeatures.Enabled = Not addingDimensionEnabled
        bnRemoveItem.Enabled = Not addingDimensionEnabled
        bnClearSelectedItems.Enabled = Not addingDimensionEnabled
    End Sub

    Private Sub tmAddItems_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmAddItems.Tick
        Dim bn As Button = Nothing
        ' While armed, the armed button is the one still enabled while the other is disabled. That
        ' button's colour toggles between red and normal on each tick.
        If bnAddFeatures.Enabled AndAlso Not bnAddDimensions.Enabled Then bn = bnAddFeatures _
        Else If Not bnAddFeatures.Enabled AndAlso bnAddDimensions.Enabled Then bn = bnAddDimensions
        If bn.ForeColor = Color.Red Then bn.ForeColor = bnRemoveItem.ForeColor Else bn.ForeColor = Color.Red
    End Sub

    ''' <summary>
    ''' Any non-Dimension object is accepted. A Dimension is added only when its geometric type is
    ''' TruePos or TwoCircles.
    ''' </summary>
    Private Sub ItemsSelected(ByVal SelectedObjects As List(Of Object)) Handles _featureSelector.ObjectSelected, _dimensionSelector.ObjectSelected
        For Each o In SelectedObjects
            Dim d = TryCast(o, Dimension)
            If d Is Nothing OrElse d.GeometricType = GeometricToleranceSymbolType.TruePos OrElse d.GeometricType = GeometricToleranceSymbolType.TwoCircles Then
                AddItemToListView(o)
            End If
        Next
    End Sub

    Private Sub AddItemToListView(ByVal item As Object)
        If item Is Nothing Then Return

        ' Duplicates are found by reference with a linear scan of the rows, so an object appears
        ' in the list at most once.
        For Each v As ListViewItem In lvSelectedItems.Items
            If v.Tag Is item Then Return
        Next

        ' Features use ToString. Dimensions show a one-based number, so Index 0 with description
        ' "Bore" becomes "Dim 1 (Bore)". Other types still get a row, with an empty label.
        Dim nm As String = ""
        If TypeOf (item) Is Feature Then
            nm = CType(item, Feature).ToString
        ElseIf TypeOf (item) Is Dimension Then
            Dim dim1 As Dimension = CType(item, Dimension)
            nm = String.Format("Dim {0} ({1})", dim1.Index + 1, dim1.Description)
        End If
        Dim it = New ListViewItem(nm)
        it.Tag = item
        lvSelectedItems.Items.Add(it)
    End Sub

    Private Sub miCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCopy.Click
        Clipboard.Clear()
        Dim lst As New List(Of String)

        ' Each row becomes "F" or "D" plus its zero-based Index, so feature 3 is copied as "F3".
        ' Rows of other types are left out.
        For Each lvi As ListViewItem In lvSelectedItems.Items
            If TypeOf (lvi.Tag) Is Feature Then
                Dim f As Feature = CType(lvi.Tag, Feature)
                lst.Add($"F{f.Index}")
            ElseIf TypeOf (lvi.Tag) Is Dimension Then
                Dim d As Dimension = CType(lvi.Tag, Dimension)
                lst.Add($"D{d.Index}")
            End If
        Next

        Clipboard.SetDataObject(lst)
    End Sub

    Private Sub miPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miPaste.Click
        ' The clipboard object is cast to DataObject so the typed list written by miCopy_Click can
        ' be read back.
        Dim da As DataObject = CType(Clipboard.GetDataObject(), DataObject)
        If da.GetDataPresent(GetType(List(Of String))) Then
            Dim lst As List(Of String) = CType(da.GetData(GetType(List(Of String))), List(Of String))
            If lst IsNot Nothing Then
                For Each itm As String In lst
                    ' The prefix selects the collection, and the rest is parsed as an index into
                    ' the current workpiece type. Entries that resolve to Nothing are skipped, and
                    ' AddItemToListView drops objects already listed.
                    If itm.StartsWith("F") Then
                        Dim i As Integer = Integer.Parse(itm.Substring(1))
                        Dim f As Feature = GlobalVariables.A3D.CurrentWP.Type.Features(i)
                        If f IsNot Nothing Then AddItemToListView(f)
                    ElseIf itm.StartsWith("D") Then
                        Dim i As Integer = Integer.Parse(itm.Substring(1))
                        Dim d As Dimension = GlobalVariables.A3D.CurrentWP.Type.Dimensions(i)
                        If d IsNot Nothing Then AddItemToListView(d)
                    End If
                Next
            End If
        End If
    End Sub

End Class
