' This control edits the settings of a CAD graphic details report. Initialise copies a parameters
' object into radio buttons, check boxes and a list of picked features and dimensions through
' SetUIState. Applying writes them back through GetUIState, so list edits reach the parameters
' only on apply. The add buttons switch pick mode for one selector plus a blink timer, and picked
' objects arrive in ItemsSelected. Deletions reported by the event manager remove entries, and a
' copy and paste menu moves the list as prefixed index strings.
Imports System.Linq
Imports System.Drawing
Imports System.Windows.Forms
Imports Velvovex.GlobalTypes
Imports Velvovex3D
Imports Velvovex.A3DCore
Imports Velvovex.A3DCommonUI
Imports Velvovex.A3DUtilities
Imports Velvovex.GlobalTypes.ReportDefinitions

Partial Friend Class ucCADGraphicDetailsReport
    Inherits Velvovex.A3DCommonUI.ucSetupControl

    ''' <summary>
    ''' There is one selector per drawing layer type, and both are created in Load. Both raise
    ''' ObjectSelected into the shared ItemsSelected handler.
    ''' </summary>
    Private WithEvents _featureSelector As Velvovex3D.SimpleSelector
    Private WithEvents _dimensionSelector As Velvovex3D.SimpleSelector
    ''' <summary>
    ''' Set in Initialise so that the FeatureDeleted and DimensionDeleted handlers start receiving
    ''' events. Setting it to Nothing in ControlDisposed stops them.
    ''' </summary>
    Private WithEvents _A3DEvents As Velvovex3D.A3DEventManager
    ''' <summary>
    ''' Filled from userData in Initialise. SetUIState reads it and GetUIState writes it, and both
    ''' assume it is set.
    ''' </summary>
    Protected _parameters As CADGraphicDetailsReport.CADGraphicDetailsParameters

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub ucCADGraphicDetailsReport_Load(sender As Object, e As EventArgs) Handles Me.Load
        ProductCustomisation.SetControlColours(Me.lvSelectedItems, 9, 12)
        lvSelectedItems.Columns.Add(MyLanguageFile.MsgString(183, 0), 200, HorizontalAlignment.Left)
        ' A width of -2 makes WinForms size the last column to fill the rest of the list view.
        lvSelectedItems.Columns(lvSelectedItems.Columns.Count - 1).Width = -2

        ControlText.SetAllText(Me, Nothing)
        ControlText.SetAllText(Me.cmCopyPaste, Nothing)

        Dim addDimensionMessage = MyLanguageFile.MsgString(5371, 0)
        ToolTip1.SetToolTip(Me.lvSelectedItems, MyLanguageFile.MsgString(5372, 0) & Environment.NewLine & Environment.NewLine & addDimensionMessage)
        ToolTip1.SetToolTip(Me.bnAddFeatures, addDimensionMessage)
        ToolTip1.SetToolTip(Me.bnAddDimensions, addDimensionMessage)
        ' The selectors exist only after Load, and the add and cancel paths call SetActivation on
        ' them.
        _featureSelector = New Velvovex3D.SimpleSelector(Me, "Feature CAD Graphic Details report", GlobalVariables.A3D.Main.GetDrawingCollection(), A3DCommonUI.DrawingCollection.MainLayerTypes.Features, True, True)
        _dimensionSelector = New Velvovex3D.SimpleSelector(Me, "Dimensions CAD Graphic Details report", GlobalVariables.A3D.Main.GetDrawingCollection(), A3DCommonUI.DrawingCollection.MainLayerTypes.Dimensions, True, True)
    End Sub

    Public Overrides Sub Initialise(ByVal userData As Object)
        _A3DEvents = GlobalVariables.A3D.EventManager
        _parameters = TryCast(userData, CADGraphicDetailsReport.CADGraphicDetailsParameters)
        ' SetUIState clears the list, so the displayed feature is added after it. If it is already
        ' among the saved items, AddItemToListView skips it.
        SetUIState()
        ' A failure while reading the displayed feature is swallowed so the control still opens
        ' with the saved selection.
        Try
            Dim currentFeature = GlobalVariables.A3D.CurrentWP.Type.Features.DisplayedFeature
            If currentFeature IsNot Nothing Then AddItemToListView(currentFeature)
        Catch ex As Exception

        End Try
    End Sub

    Public Overrides Sub ControlDisposed()
        _parameters = Nothing
        _A3DEvents = Nothing
    End Sub

    ''' <summary>
    ''' Only copies the UI back. inError and disableClose are left unchanged.
    ''' </summary>
    Protected Overrides Sub DoApplyChanges(ByRef inError As Boolean, ByRef disableClose As Boolean)
        GetUIState()
    End Sub

    ''' <summary>
    ''' Turns off both pick modes, stopping the timer and selectors and re-enabling the buttons.
    ''' </summary>
    Protected Overrides Sub DoCancelChanges()
        SetAddFeaturesState(False)
        SetAddDimensionsState(False)
    End Sub

    Protected Overrides Sub DoValidateData(ByRef inError As Boolean)
        SetAddFeaturesState(False)
        SetAddDimensionsState(False)
    End Sub

    Private Sub SetUIState()
        Me.rbPortrait.Checked = False
        Me.rbLandscape.Checked = False
        ' Both radio buttons are cleared first, so an orientation matching neither case leaves
        ' neither checked.
        Select Case _parameters.Orientation
            Case ReportOrientation.Landscape
                Me.rbLandscape.Checked = True
            Case ReportOrientation.Portrait
                Me.rbPortrait.Checked = True
        End Select
        ckAddtabulatedPoints.Checked = _parameters.AddTabulatedPoints
        ckUseIdentifierAsTabName.Checked = _parameters.UseDescriptionsAsTabs
        ckAppendDatumToIdentifier.Checked = _parameters.AppendDatumToDescription
        ckShowToleranceImage.Checked = _parameters.ShowToleranceImage
        ckShowItemDescription.Checked = _parameters.ShowItemDescription
        ckAddPageBreakBefore.Checked = _parameters.AddPageBreakBefore
        ckAddPageBreakAfter.Checked = _parameters.AddPageBreakAfter
        ckAddBorder.Checked = _parameters.AddBorder
        lvSelectedItems.Items.Clear()
        For Each item In _parameters.SelectedItems
            AddItemToListView(item)
        Next

    End Sub

    Private Sub GetUIState()
        ' The first checked button wins. If neither is checked, Orientation keeps its previous
        ' value.
        Select Case True
            Case Me.rbLandscape.Checked : _parameters.Orientation = ReportOrientation.Landscape
            Case Me.rbPortrait.Checked : _parameters.Orientation = ReportOrientation.Portrait
        End Select
        _parameters.UseDescriptionsAsTabs = ckUseIdentifierAsTabName.Checked
        _parameters.AppendDatumToDescription = ckAppendDatumToIdentifier.Checked
        _parameters.AddTabulatedPoints = ckAddtabulatedPoints.Checked
        _parameters.ShowToleranceImage = ckShowToleranceImage.Checked
        _parameters.ShowItemDescription = ckShowItemDescription.Checked
        _parameters.AddPageBreakBefore = ckAddPageBreakBefore.Checked
        _parameters.AddPageBreakAfter = ckAddPageBreakAfter.Checked
        _parameters.AddBorder = ckAddBorder.Checked

        ' The list is rebuilt in list view order, and rows without a Tag are skipped.
        _parameters.SelectedItems.Clear()
        For Each item As ListViewItem In lvSelectedItems.Items
            If item.Tag IsNot Nothing Then _parameters.SelectedItems.Add(item.Tag)
        Next
    End Sub

    Private Sub bnClearSelectedItems_Click(sender As Object, e As EventArgs) Handles bnClearSelectedItems.Click
        ' Like removal, this changes only the view until GetUIState runs on apply.
        lvSelectedItems.Items.Clear()
    End Sub

    Private Sub bnRemoveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnRemoveItem.Click
        ' Rows are gathered first, because removing them while enumerating SelectedItems would
        ' change the collection being walked.
        Dim toDelete As New List(Of ListViewItem)
        For Each item As ListViewItem In lvSelectedItems.SelectedItems
            ' Like added items, the removal reaches _parameters only through GetUIState on apply.
            toDelete.Add(item)
        Next
        For Each itemToDelete In toDelete
            lvSelectedItems.Items.Remove(itemToDelete)
        Next
    End Sub

    ''' <summary>
    ''' Removes the row tagged with the deleted feature, compared by reference. Exit Sub follows
    ''' right after Remove, so enumeration never continues over the modified collection.
    ''' AddItemToListView prevents duplicates, so one match is enough.
    ''' </summary>
    Private Sub _A3DEvents_FeatureDeleted(ByVal wpt As Velvovex.A3DCore.WorkpieceType, ByVal theFeature As Velvovex.A3DCore.Feature) Handles _A3DEvents.FeatureDeleted
        Try
            For Each item As ListViewItem In lvSelectedItems.Items
                If TryCast(item.Tag, Feature) Is theFeature Then
                    lvSelectedItems.Items.Remove(item)
                    Exit Sub
                End If
            Next
        Catch ex As Exception
            'items may have shifted down but we don't need to do anything
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the feature handler, matching the deleted dimension by reference.
    ''' </summary>
    Private Sub _A3DEvents_DimensionDeleted(theDimension As Dimension) Handles _A3DEvents.DimensionDeleted
        Try
            For Each item As ListViewItem In lvSelectedItems.Items
                If TryCast(item.Tag, Dimension) Is theDimension Then
                    lvSelectedItems.Items.Remove(item)
                    Exit Sub
                End If
            Next
        Catch ex As Exception
            'items may have shifted down but we don't need to do anything
        End Try
    End Sub

    Private Sub bnAddFeatures_Click(sender As Object, e As EventArgs) Handles bnAddFeatures.Click
        ' tmAddItems is on while either mode is active. The other add button is then disabled, so
        ' only this button can be clicked, and clicking it turns its own mode off.
        SetAddFeaturesState(Not tmAddItems.Enabled)
    End Sub

    Private Sub bnAddDimensions_Click(sender As Object, e As EventArgs) Handles bnAddDimensions.Click
        SetAddDimensionsState(Not tmAddItems.Enabled)
    End Sub

    ''' <summary>
    ''' For example, True starts the timer, activates the feature selector, paints bnAddFeatures red
    ''' and disables the other three buttons. False reverses this, taking the normal colour from
    ''' bnRemoveItem.
    ''' </summary>
    Private Sub SetAddFeaturesState(addingFeaturesEnabled As Boolean)
        tmAddItems.Enabled = addingFeaturesEnabled
        _featureSelector.SetActivation(addingFeaturesEnabled)
        bnAddFeatures.ForeColor = If(addingFeaturesEnabled, Color.Red, bnRemoveItem.ForeColor)
        bnAddDimensions.Enabled = Not addingFeaturesEnabled
        bnRemoveItem.Enabled = Not addingFeaturesEnabled
        bnClearSelectedItems.Enabled = Not addingFeaturesEnabled
    End Sub

    Private Sub SetAddDimensionsState(addingDimensionEnabled As Boolean)
        ' Shares tmAddItems with feature mode. Cancel and validate call both setters with False,
        ' which leaves the timer off either way.
        tmAddItems.Enabled = addingDimensionEnabled
        _dimensionSelector.SetActivation(addingDimensionEnabled)
        bnAddDimensions.ForeColor = If(addingDimensionEnabled, Color.Red, bnRemoveItem.ForeColor)
        bnAddFeatures.Enabled = Not addingDimensionEnabled
        bnRemoveItem.Enabled = Not addingDimensionEnabled
        bnClearSelectedItems.Enabled = Not addingDimensionEnabled
    End Sub

    ''' <summary>
    ''' The mode is inferred from which add button is still enabled. In feature mode bnAddFeatures
    ''' is enabled and bnAddDimensions is not, so bnAddFeatures blinks.
    ''' </summary>
    Private Sub tmAddItems_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmAddItems.Tick
        Dim activeButton As Button = Nothing
        If bnAddFeatures.Enabled AndAlso Not bnAddDimensions.Enabled Then activeButton = bnAddFeatures
        If Not bnAddFeatures.Enabled AndAlso bnAddDimensions.Enabled Then activeButton = bnAddDimensions
        ' Each tick flips the active button between red and bnRemoveItem's colour, which produces
        ' the blink.
        If activeButton.ForeColor = Color.Red Then activeButton.ForeColor = bnRemoveItem.ForeColor Else activeButton.ForeColor = Color.Red
    End Sub

    ''' <summary>
    ''' Both selectors feed this handler. Objects that are not dimensions are added unconditionally,
    ''' while dimensions pass only when angular or linear. A dimension of any other geometric type
    ''' is dropped.
    ''' </summary>
    Private Sub ItemsSelected(SelectedObjects As List(Of Object)) Handles _featureSelector.ObjectSelected, _dimensionSelector.ObjectSelected
        For Each item In SelectedObjects
            Dim dim1 As Dimension = TryCast(item, Dimension)
            If dim1 Is Nothing OrElse dim1.GeometricType = Velvovex.GlobalTypes.GeometricToleranceSymbolType.AngularDim OrElse dim1.GeometricType = Velvovex.GlobalTypes.GeometricToleranceSymbolType.LinearDim Then
                AddItemToListView(item)
            End If
        Next
    End Sub

    Private Sub AddItemToListView(ByVal item As Object)
        ' Items are compared by reference, so a second pick of the same object adds nothing.
        If item Is Nothing Then Exit Sub
        For Each existingItem As ListViewItem In lvSelectedItems.Items
            If existingItem.Tag Is item Then Exit Sub
        Next
        Dim text = ""
        If TypeOf item Is Feature Then
            text = CType(item, Feature).ToString
        ElseIf TypeOf item Is Dimension Then
            Dim dim1 = CType(item, Dimension)
            ' Index is shown one-based, so index 0 with description "Bore" gives "Dim 1 (Bore)".
            ' An item that is neither type gets empty text.
            text = String.Format("Dim {0} ({1})", dim1.Index + 1, dim1.Description)
        End If
        Dim lvi As New ListViewItem(text)
        lvi.Tag = item
        lvSelectedItems.Items.Add(lvi)
    End Sub

    Private Sub miCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCopy.Click
        ' The clipboard receives a List(Of String) of entries such as "F3" or "D0", using the raw
        ' Index without the one-based shift.
        System.Windows.Forms.Clipboard.Clear()
        Dim data As New List(Of String)
        For Each item As ListViewItem In lvSelectedItems.Items
            If TypeOf item.Tag Is Feature Then
                Dim feat = CType(item.Tag, Feature)
                data.Add($"F{feat.Index}")
            ElseIf TypeOf item.Tag Is Dimension Then
                Dim dim1 = CType(item.Tag, Dimension)
                data.Add($"D{dim1.Index}")
            End If
        Next
        System.Windows.Forms.Clipboard.SetDataObject(data)
    End Sub

    Private Sub miPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miPaste.Click
        ' Entries are read back as the same list type, and the prefix chooses the collection.
        ' Entries with any other prefix are ignored, and a non-numeric suffix makes Integer.Parse
        ' throw.
        Dim data As DataObject = CType(System.Windows.Forms.Clipboard.GetDataObject, DataObject)
        If data.GetDataPresent(GetType(List(Of String))) Then
            Dim items = CType(data.GetData(GetType(List(Of String))), List(Of String))
            If items IsNot Nothing Then
                For Each item In items
                    If item.StartsWith("F") Then
                        Dim id = Integer.Parse(item.Substring(1))
                        ' The copied number indexes the Features of the current workpiece type.
                        ' AddItemToListView then skips any item already listed.
                        Dim feat = GlobalVariables.A3D.CurrentWP.Type.Features(id)
                        If feat IsNot Nothing Then AddItemToListView(feat)
                    ElseIf item.StartsWith("D") Then
                        Dim id = Integer.Parse(item.Substring(1))
                        Dim dim1 = GlobalVariables.A3D.CurrentWP.Type.Dimensions(id)
                        If dim1 IsNot Nothing Then AddItemToListView(dim1)
                    End If
                Next
            End If
        End If
    End Sub

End Class
