Option Compare Text
Option Explicit On
Option Strict On

Imports Velvovex.A3DCore
Imports Velvovex.A3DUtilities
Imports Velvovex.DME
Imports Velvovex.A3DCommonUI
Imports Velvovex3D

''' <summary>
''' Lists the offline CAD probes. Adding, deleting and activating only raise events, and the owner
''' of this form changes the model. The list view just mirrors the result.
''' </summary>
Friend Class fmCADProbeManager
    Inherits BaseForm

#Region "Events"

    ''' <summary>
    ''' Handlers set ProbeAdded to True to accept the probe. With no handler attached it stays False
    ''' and the probe is not shown.
    ''' </summary>
    Public Event ProbeAdded(probe As CADProbe, ByRef ProbeAdded As Boolean)
    Public Event StarDiscovered(ByVal starProbes As List(Of CADProbe))
    Public Event ProbeDeleted(probe As CADProbe)
    Public Event ProbeSetActive(ByVal probe As CADProbe)

#End Region

#Region "Private Class Variables"

    Private WithEvents _probeManager As CADProbeManager
    Private _sortingColumn As ColumnHeader
    Private _sortOrder As SortOrder
    Private _sortColumnNumber As Integer

#End Region

#Region "Constructors"

    Public Sub New(probeManager As CADProbeManager)
        MyBase.New()

        _probeManager = probeManager

        ' This call is required for the Windows Forms designer
        InitializeComponent()

        ' Make sure the window comes to the front
        MakeTop()

        ControlText.SetAllText(Me, Nothing)
    End Sub

#End Region

#Region "Built-In Window Event Handlers"

    Private Sub fmCADProbeManager_FormClosing(sender As Object, e As Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Bounds are not saved while the form is maximised or minimised, so it reopens at its
        ' normal size and position.
        If WindowState = FormWindowState.Normal Then
            ' Only remember the form size and location if it is in the normal state
            UserPreferences.CADProbeManagerLocation = Location
            UserPreferences.CADProbeManagerSize = Size
        End If
    End Sub

    Private Sub fmCADProbeManager_HelpRequested(sender As Object, hlpevent As Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        If WindowState = FormWindowState.Normal Then
            ' Only remember the form size and location if it is in the normal state
            UserPreferences.CADProbeManagerSize = Size
            UserPreferences.CADProbeManagerLocation = Location
        End If
    End Sub

    Private Sub fmCADProbeManager_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' _sortOrder keeps its default, SortOrder.None, until a column header is clicked.
        _sortColumnNumber = 0 ' Used column 0 for sorting

        InitProbeListView()
        LoadProbeList()

        tsMain.Focus()
        tbOK.Select()

        ' Offline gates Add, Delete and Make Current. The separate OfflineMode flag gates Reset
        ' and the machine probe manager button.
        Dim Offline As Boolean = A3D.GlobalState.Offline

        ControlText.SetText(tlOfflineModeMsg, 4015, Nothing)
        ControlText.SetAllText(Me, Nothing)
        tlOfflineModeMsg.Visible = Not Offline

        tbProbeManager.Visible = Not A3D.GlobalState.OfflineMode

        ' Add, Set Active and Delete are only visible in Offline Mode
        tbAdd.Visible = Offline
        tbAdd.Enabled = Offline
        miSetActiveProbe.Enabled = Offline
        tbDelete.Visible = Offline
        tbDelete.Enabled = Offline
        miDeleteProbe.Enabled = Offline

        ' Reset is not available in offline mode but is in XaminerPC online
        tbReset.Visible = Not A3D.GlobalState.OfflineMode
        tbReset.Enabled = Not A3D.GlobalState.OfflineMode
        tbReset.ToolTipText = MyLanguageFile.MsgString(5179, 0)

        miSetActiveProbe.Text = MyLanguageFile.MsgString(3129, 0)   ' Make Current Probe
        miDeleteProbe.Text = MyLanguageFile.MsgString(1209, 0)    ' Delete

        ' Outside offline mode the context menu is removed, so Make Current and Delete cannot be
        ' reached by right-click either.
        If Not Offline Then
            lvProbes.ContextMenuStrip = Nothing
        End If
    End Sub

#End Region

#Region "Private Functions"

    Private Sub InitProbeListView()

        ' Initialises the contents of the probe list
        ' *** Probe List Columns ***
        ' Col 0   Probe name
        ' Col 1   Type
        ' Col 2   Real
        ' Col 3   Stylus Diameter
        ' Col 4   Nominal A Axis
        ' Col 5   Nominal B Axis
        ' Col 6   Offset Vector
        lvProbes.Columns.Add(MyLanguageFile.MsgString(183, 0), 240, HorizontalAlignment.Left) ' Probe name
        lvProbes.Columns.Add("Type", 60, HorizontalAlignment.Left)
        lvProbes.Columns.Add("Real", 35, HorizontalAlignment.Left)
        lvProbes.Columns.Add(MyLanguageFile.MsgString(1072, 0), 60, HorizontalAlignment.Right) ' Diameter
        lvProbes.Columns.Add("A", 50, HorizontalAlignment.Center)
        lvProbes.Columns.Add("B", 50, HorizontalAlignment.Center)
        lvProbes.Columns.Add("Offset", 240, HorizontalAlignment.Right)

    End Sub

    Private Sub LoadProbeList()

        Try
            ' EndUpdate in Finally makes sure redrawing resumes even if filling the list throws.
            lvProbes.BeginUpdate()
            lvProbes.Items.Clear()

            If _probeManager.CADProbes.List.Count > 0 Then
                ' Set each probe found
                For Each Probe In _probeManager.CADProbes.List
                    ' AddProbeToList returns False only after an exception. Loading stops there
                    ' and the probes already added stay listed.
                    If Not AddProbeToList(Probe) Then
                        ' List overflowed
                        Exit For
                    End If
                Next
            End If

            SortProbeList()
        Catch ex As Exception
            A3DMsgBox(ex.Message, MsgBoxStyle.Exclamation, Nothing)
        Finally
            lvProbes.EndUpdate()
            Cursor = Cursors.Default
            Refresh()
        End Try

    End Sub

    Private Function AddProbeToList(probe As CADProbe) As Boolean
        AddProbeToList = True

        Try
            Dim Item As New ListViewItem()

            Item.Text = probe.Name
            Item.Tag = probe
            lvProbes.Items.Add(Item)

            If probe IsNot Nothing Then
                ' Access the image for this probe or generate the image as required
                If A3D.DME.Controller.ProbeManager.ActiveProbeName = probe.Name Then
                    ' This is the active probe so set the Listview item status to ‘Marked’.
                    ' This is the default state for this icon
                    Item.ImageIndex = 1
                    Item.Selected = True
                Else
                    Item.ImageIndex = 0
                End If

                ' The sub-items must be added in the same order as the columns created in
                ' InitProbeListView. Sorting by _sortColumnNumber relies on that order.
                Dim CMMProbeType = CADProbe.ConvertFromCMMProbeType(probe.ProbeType)
                Item.SubItems.Add(EnumHelper.GetDescription(CMMProbeType)) ' CMM probe type
                Item.SubItems.Add(If(probe.Real, MyLanguageFile.MsgString(1199, 0), MyLanguageFile.MsgString(1200, 0))) ' Real
                ' For example, a diameter of 2 is shown as "2.000", using the current culture's
                ' decimal separator.
                Item.SubItems.Add(probe.StylusDiameter.ToString("0.000")) ' Diameter
                Item.SubItems.Add(probe.NominalAB.AAxisDeg.ToString("0.0")) ' A Axis
                Item.SubItems.Add(probe.NominalAB.BAxisDeg.ToString("0.0")) ' B Axis
                Item.SubItems.Add(probe.Offset.ToString)
            End If

        Catch ex As Exception
            ErrorMessage.Show(Me, ErrorMessage.Options.None, "CADProbeManager.AddProbeToList", ex.Message)
            AddProbeToList = False
        End Try

    End Function

    ''' <summary>
    ''' Only one row is left selected and marked. Rows whose Tag is not a CMMProbe are skipped.
    ''' </summary>
    Friend Sub SetActiveProbe(activeProbe As CMMProbe)

        For Each item As ListViewItem In lvProbes.Items
            Dim probe As CMMProbe = TryCast(item.Tag, CMMProbe)
            If probe Is Nothing Then Continue For

            ' Option Compare Text makes this name match case-insensitive, so "Probe1" and "PROBE1"
            ' are treated as the same probe here and in AddProbeToList.
            If probe.Name = activeProbe.Name Then
                ' This is the active probe so set the Listview item status to ‘Marked’.
                ' This is the default state for this icon
                item.ImageIndex = 1
                item.Selected = True
                item.EnsureVisible()
            Else
                item.ImageIndex = 0
                item.Selected = False
            End If
        Next

    End Sub

#End Region

#Region "Event Handlers"

    Private Sub tbOK_Click(sender As System.Object, e As System.EventArgs) Handles tbOK.Click
        Close()
    End Sub

    Private Sub tbAdd_Click(sender As System.Object, e As System.EventArgs) Handles tbAdd.Click
        Dim OfflineProbeForm As fmOfflineProbe = Nothing
        Dim probe As CMMProbe = Nothing

        Try
            ' Settings are copied only when exactly one row is selected. Otherwise fmOfflineProbe
            ' receives Nothing.
            If lvProbes.SelectedItems.Count = 1 Then
                ' Copy its settings
                probe = TryCast(lvProbes.SelectedItems(0).Tag, CADProbe)
            End If

            OfflineProbeForm = New fmOfflineProbe(_probeManager, probe)
            If Not UserPreferences.OfflineProbeFormSize.IsEmpty Then
                ' Set the size to that stored in user settings
                OfflineProbeForm.Size = UserPreferences.OfflineProbeFormSize
            End If

            ' Set location if it has a value stored in user settings
            If Not UserPreferences.OfflineProbeFormLocation.IsEmpty Then
                OfflineProbeForm.Location = UserPreferences.OfflineProbeFormLocation
            End If

            ' The child form can add probes while it is still open. Probes returned on OK go
            ' through the same AddProbes path.
            AddHandler OfflineProbeForm.AddProbes, AddressOf AddProbes

            If OfflineProbeForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Probes added
                AddProbes(OfflineProbeForm.Probes, OfflineProbeForm.SameStar)
            End If
        Catch ex As Exception
            ' Continue
        Finally
            If OfflineProbeForm IsNot Nothing Then
                ' Detaching the handler stops the closed child form from reaching this form
                ' through AddProbes.
                RemoveHandler OfflineProbeForm.AddProbes, AddressOf AddProbes
                OfflineProbeForm.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Each probe is offered to the owner through ProbeAdded and only accepted ones are listed. The
    ''' list is re-sorted and the active mark is moved after every accepted probe, so the last
    ''' accepted one ends up selected. StarDiscovered receives the whole list, including any
    ''' rejected probes.
    ''' </summary>
    Private Sub AddProbes(probes As List(Of CADProbe), sameStar As Boolean)

        ' Add each probe
        For Each probe In probes
            ' Let the main CAD dialog deal with any issues with adding this probe
            Dim ProbeAdded As Boolean
            ' A Dim without an initialiser inside a loop keeps its value from the previous pass,
            ' so ProbeAdded is not reset to False for each probe. Handlers must set it explicitly
            ' every time.
            RaiseEvent ProbeAdded(probe, ProbeAdded)

            If ProbeAdded Then
                ' Refresh the view
                AddProbeToList(probe)
                SortProbeList()

                SetActiveProbe(probe)
            End If
        Next

        If sameStar Then
            RaiseEvent StarDiscovered(probes)
        End If

    End Sub

    Private Sub miDeleteProbe_Click(sender As System.Object, e As System.EventArgs) Handles miDeleteProbe.Click
        DeleteSelectedProbes()
    End Sub

    Private Sub tbDelete_Click(sender As System.Object, e As System.EventArgs) Handles tbDelete.Click
        DeleteSelectedProbes()
    End Sub

    Private Sub DeleteSelectedProbes()

        ' Items are collected first and removed afterwards, because removing them inside this loop
        ' would change SelectedItems while it is being enumerated. ProbeDeleted is raised before
        ' the row disappears. Rows whose Tag is not a CADProbe are left in place.
        Dim itemsToRemove As New List(Of ListViewItem)
        For Each item As ListViewItem In lvProbes.SelectedItems
            Dim probe As CADProbe = TryCast(item.Tag, CADProbe)
            If probe IsNot Nothing Then
                itemsToRemove.Add(item)
                RaiseEvent ProbeDeleted(probe)
            End If
        Next

        For Each item In itemsToRemove
            lvProbes.Items.Remove(item)
        Next

        lvProbes.Refresh()
    End Sub

    Private Sub tbReset_Click(sender As System.Object, e As System.EventArgs) Handles tbReset.Click
        Dim AlertMsg As String = MyLanguageFile.MsgString(3012, 0)
        If A3DMsgBox(MyLanguageFile.MsgString(3012, 0) & Environment.NewLine & Environment.NewLine & MyLanguageFile.MsgString(2691, 0), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Nothing) = MsgBoxResult.Yes Then
            ' This replaces the CAD list with the machine controller's probes, then rebuilds the
            ' view from that list.
            _probeManager.ResetProbeList(A3D.DME.Controller.ProbeManager)
            LoadProbeList()
        End If
    End Sub

    Private Sub miSetActiveProbe_Click(sender As System.Object, e As System.EventArgs) Handles miSetActiveProbe.Click
        SetSelectedProbeActive()
    End Sub

    Private Sub SetSelectedProbeActive()
        If lvProbes.SelectedItems.Count = 1 Then
            Dim probe As CADProbe = TryCast(lvProbes.SelectedItems(0).Tag, CADProbe)
            If probe IsNot Nothing Then
                RaiseEvent ProbeSetActive(probe)
                SetActiveProbe(probe)
            End If
        End If
    End Sub

    Private Sub lvProbes_ItemSelectionChanged(sender As Object, e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvProbes.ItemSelectionChanged
        ' Make Current needs both offline mode and exactly one selected row. This is re-evaluated
        ' on every selection change.
        miSetActiveProbe.Enabled = A3D.GlobalState.Offline AndAlso lvProbes.SelectedItems.Count = 1
    End Sub

    Private Sub lvProbes_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles lvProbes.ColumnClick
        Try
            ' Get the new sorting column.
            Dim new_sorting_column As ColumnHeader = lvProbes.Columns(e.Column)

            ' Figure out the new sorting order.
            If _sortingColumn Is Nothing Then
                ' New column. Sort ascending.
                _sortOrder = SortOrder.Ascending
            Else
                ' See if this is the same column.
                If new_sorting_column.Equals(_sortingColumn) Then
                    ' Same column. Switch the sort order.
                    If _sortingColumn.Text.StartsWith("> ") Then
                        _sortOrder = SortOrder.Descending
                    Else
                        _sortOrder = SortOrder.Ascending
                    End If
                Else
                    ' New column. Sort ascending.
                    _sortOrder = SortOrder.Ascending
                End If

                ' Remove the old sort indicator.
                _sortingColumn.Text = _sortingColumn.Text.Substring(2)
            End If

            ' Display the new sort order.
            _sortingColumn = new_sorting_column
            If _sortOrder = SortOrder.Ascending Then
                _sortingColumn.Text = "> " + _sortingColumn.Text
            Else
                _sortingColumn.Text = "< " + _sortingColumn.Text
            End If

            _sortColumnNumber = e.Column
            SortProbeList()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SortProbeList()
        ' Create a comparer.
        lvProbes.ListViewItemSorter = New Velvovex.A3DUtilities.ListViewComparer(_sortColumnNumber, _sortOrder)

        ' Sort.
        lvProbes.Sort()
    End Sub

    Private Sub tbProbeManager_Click(sender As System.Object, e As System.EventArgs) Handles tbProbeManager.Click
        ' This needs to open up the Probe Manager Dialog. To do this in the CAD Window the Event_Main_ProbeManager event needs to be processed
        ' which calls A3DEventManager.RaiseEvent_ShowProbeManager.
        A3D.EventManager.RaiseEvent_ShowProbeManager()

        ' Finally close this window (this is a bit of a hack as ideally we would do a wait or yield to give time)
        Close()
    End Sub

    Private Sub tbImportProbes_Click(sender As System.Object, e As System.EventArgs) Handles tbImportProbes.Click
        ' Initialise the dialog box with the following location
        Dim initDir As String = SystemInfo.ApplicationDataPath()
        Dim fileselec As String = PathBrowser.GetFileForReading(
            title:="Load Offline Probe List",
            initialDir:=initDir,
            defaultExt:=Nothing,
            filter:="XML Files (*.xml)|*.xml",
            showNonDefaultAsSuggestion:=True,
            useLeadingPathSeparator:=True)

        ' Check if the user has browsed and selected an existing offline probe file
        If Not String.IsNullOrWhiteSpace(fileselec) Then
            Try
                ' First we check the xml file to make sure it contains offline probe settings
                Dim xmlDoc As New Xml.XmlDocument()
                ' A missing file or malformed XML ends up in the Catch and is reported as not
                ' being an offline probe file. The root element name selects which importer is
                ' used.
                xmlDoc.Load(fileselec)

                ' This would need to align with CAD OfflineProbe Class
                If xmlDoc.DocumentElement.Name = "CurrentItems" Then
                    ' A "CurrentItems" file can only be imported while a probe assembly is
                    ' available.
                    If _probeManager.IsProbeAssemblyAvailable Then
                        _probeManager.ImportFromProbeAssembly(fileselec)
                        LoadProbeList()
                    Else
                        A3DMsgBox(MyLanguageFile.MsgString(5062)) ' Corresponding probe in current ProbeAssembly.xmlpf file is not available.
                    End If
                ElseIf xmlDoc.DocumentElement.Name = "OfflineProbes" Then
                    ' Initialise the object
                    _probeManager.Import(fileselec)
                    LoadProbeList()
                Else
                    A3DMsgBox(MyLanguageFile.MsgString(5181))   ' This file is not an Offline probe file!
                End If

            Catch ex As Exception
                A3DMsgBox(MyLanguageFile.MsgString(5181))   ' This file is not an Offline probe file!
            End Try
        End If
    End Sub

    Private Sub tbExportProbes_Click(sender As System.Object, e As System.EventArgs) Handles tbExportProbes.Click
        Dim initDir As String = SystemInfo.ApplicationDataPath()
        Dim fileselec As String = PathBrowser.GetFileForWriting("Export Offline Probe List",
                                                                Initialdir:=initDir,
                                                                defaultExt:=Nothing,
                                                                filter:="XML Files (*.xml)|*.xml")

        If Not String.IsNullOrWhiteSpace(fileselec) Then
            _probeManager.Save(fileselec)
        End If
    End Sub

#End Region

    Private Sub lvProbes_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lvProbes.MouseDoubleClick

        ' Double-click follows the same rule as the menu item. GetItemAt ignores clicks on empty
        ' space below the rows.
        If Me.miSetActiveProbe.Enabled Then
            Dim item As ListViewItem = Me.lvProbes.GetItemAt(e.X, e.Y)

            If item IsNot Nothing Then
                SetSelectedProbeActive()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reloading the list re-derives the selection and the green mark from the controller's active
    ''' probe name.
    ''' </summary>
    Private Sub _probeManager_ActiveProbeChanged(ActiveProbe As CMMProbe) Handles _probeManager.ActiveProbeChanged
        ' The base probe may have been deleted or replaced 
        ' Refresh the list
        LoadProbeList()
    End Sub

End Class
