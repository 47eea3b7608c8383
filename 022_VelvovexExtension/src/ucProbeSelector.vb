' A user control that lists probes in two forms: a combobox (cbProbes) for wide layouts and a
' toolstrip dropdown button (tbProbeSelector in tsMain) for narrow ones. ResizeControl switches
' between them at width 58. Initialise stores the CADProbeManager and fills both lists, and must
' run before Load because the Load handler reads _probeManager. The manager's ActiveProbeChanged
' and ProbesChanged events keep both lists in step. A user pick from either list goes through
' ProbeSelectionChanged, while _updating stops rebuilds and committed selections from re-entering
' the pick handlers.
Option Compare Text

Imports Velvovex.A3DCommonUI
Imports Velvovex.A3DUtilities
Imports Velvovex.DME
Imports System.Runtime.InteropServices

<System.ComponentModel.ToolboxItem(False)>
Partial Friend Class ucProbeSelector

#Region "Custom ComboBox Class"

    ''' <summary>
    ''' A combobox that does not change its selection on the mouse wheel. It forwards the wheel
    ''' message to its parent, so the surrounding container scrolls instead.
    ''' </summary>
    Private Class NonScrollableComboBox
        Inherits ComboBox

        Public Declare Function SendMessage Lib "user32.dll" (hWnd As IntPtr, Msg As Integer, wParam As IntPtr, lParam As IntPtr) As IntPtr

        ''' <summary>
        ''' This is the standard Win32 mouse-wheel message id.
        ''' </summary>
        Const WM_MOUSEWHEEL As Integer = &H20A

        Protected Overrides Sub WndProc(ByRef m As Message)
            Select Case m.Msg
                Case WM_MOUSEWHEEL
                    'Don't allow scroll on built in combobox but pass through to parent
                    SendMessage(Parent.Handle, m.Msg, m.WParam, m.LParam)
                Case Else
                    MyBase.WndProc(m)
            End Select
        End Sub

    End Class

#End Region

#Region "Variables"

    ''' <summary>
    ''' WithEvents attaches the handlers for ActiveProbeChanged and ProbesChanged whenever this
    ''' field is assigned, and detaches them when it is set to Nothing.
    ''' </summary>
    Private WithEvents _probeManager As CADProbeManager

    'To prevent recursion
    Private _updating As Boolean

    'Toolstrip items for combobox
    Private _separator As MySeparator
    Private _alignHeadToStylusItem As ActiveHeadToolstripItem
    Private _alignHeadToFeatureItem As ActiveHeadToolstripItem
    Private _joystickMenuItem As MyToolstripMenuItem

#End Region

#Region "Constructors"

#Region "New probe selector"

    ''' <summary>
    ''' The designer constructor only builds the controls, so Initialise must still be called before
    ''' the control is used.
    ''' </summary>
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' The tooltip shows the active probe's details, and both presentations get the form text
    ''' colour.
    ''' </summary>
    Private Sub ucProbeSelector_Load(sender As Object, e As EventArgs) _
        Handles Me.Load
        ttProbeDetails.SetToolTip(cbProbes, GetProbeTooltipText(_probeManager.ActiveProbeName))

        Dim aColour As Color = ProductCustomisation.GetUIColour(A3DCommonUI.UIProperties.UIColour.FormTextBox)
        Dim cTextColour As Color = ProductCustomisation.GetUIColour(A3DCommonUI.UIProperties.UIColour.FormText)
        cbProbes.ForeColor = cTextColour
        tbProbeSelector.ForeColor = cTextColour
        tbProbeSelector.DropDown.ForeColor = cTextColour
    End Sub

    ''' <summary>
    ''' Setting the colour pushes it to the combobox, the button and the button's dropdown, so both
    ''' forms stay matched.
    ''' </summary>
    Public Overrides Property ForeColor As Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(value As Color)
            MyBase.ForeColor = value
            cbProbes.ForeColor = value
            tbProbeSelector.ForeColor = value
            tbProbeSelector.DropDown.ForeColor = value
        End Set
    End Property
#End Region

#Region "New probe selector"

    ''' <summary>
    ''' The selector mode stored here decides later whether a pick is only reported or is applied at
    ''' once.
    ''' </summary>
    Public Sub New(ByVal AllProbesOrJustDatumedProbes As ProbeManager.SelectorType, ByVal Mode As ProbeManager.SelectorMode, ByVal ShowBuildOption As Boolean)
        MyBase.New(AllProbesOrJustDatumedProbes, Mode, ShowBuildOption)
        Try
            InitializeComponent() ' this line calls the initialisation procedure  
            ' Assign global variables
            _type = AllProbesOrJustDatumedProbes
            _mode = Mode
            _showBuildOption = ShowBuildOption
        Catch ex As Exception
            'error 
        End Try
    End Sub

    ''' <summary>
    ''' _probeManager is assigned before UpdateProbesList because that call reaches
    ''' ActiveProbeChanged, which reads _probeManager.ActiveProbe.
    ''' </summary>
    Public Sub Initialise(ByVal probeManager As CADProbeManager, ByVal probeNames As List(Of String),
                          ByVal activeProbeName As String)
        Try
            _probeManager = probeManager
            _separator = New MySeparator
            _separator.Margin = New Padding(0, 5, 0, 5)
            UpdateProbesList(probeNames, activeProbeName)

            'Dropdown button instead of toolstrip combobox
            tsMain.Visible = False
            cbProbes.Visible = True

            tbProbeSelector.ToolTipText = GetProbeTooltipText(_probeManager.ActiveProbeName)
            tbProbeSelector.Image = CustomisableResources.EnableProbeOff48x48
            ' The check margin shows the tick that DropDownOpening sets on the active probe's
            ' entry.
            DirectCast(tbProbeSelector.DropDown, ToolStripDropDownMenu).ShowCheckMargin = True
            DirectCast(tbProbeSelector.DropDown, ToolStripDropDownMenu).ShowImageMargin = False
        Catch ex As Exception
            'error 
        End Try
    End Sub

    Private Sub _ProbeManager_ActiveProbeChanged(ActiveProbe As CMMProbe) Handles _probeManager.ActiveProbeChanged
        ActiveProbeChanged(ActiveProbe.Name)
        tbProbeSelector.ToolTipText = GetProbeTooltipText(_probeManager.ActiveProbeName)
    End Sub

    ''' <summary>
    ''' Each full probe refresh from the manager rebuilds both lists from the probe names.
    ''' </summary>
    Private Sub _ProbeChanger_ProbesChanged(ProbeList As List(Of CMMProbe), ActiveProbe As CMMProbe) Handles _probeManager.ProbesChanged
        UpdateProbesList(ProbeList.Select(Function(x) x.Name).ToList, ActiveProbe.Name)
        tbProbeSelector.ToolTipText = _probeManager.ActiveProbeName
    End Sub

    Private Sub ucProbeSelector_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Clearing the field detaches the manager's event handlers from the disposed control.
        _probeManager = Nothing
    End Sub

    Public Overrides Property Text As String
        Get
            Return cbProbes.Text
        End Get
        Set(ByVal value As String)
            cbProbes.Text = value
        End Set
    End Property

    ''' <summary>
    ''' If the name is not among the items, SetSelectedItem returns False and the name is written as
    ''' plain text so it still shows. The head-align commands then follow whether the active probe
    ''' supports head touches.
    ''' </summary>
    Private Sub ActiveProbeChanged(activeProbeName As String)
        Try
            If Not ComboBoxHelper.SetSelectedItem(cbProbes, activeProbeName, 0, Nothing) Then
                cbProbes.Text = activeProbeName
            End If

            If _probeManager.ActiveProbe.SupportsHeadTouches Then
                AddHeadAlignOptions()
            Else
                RemoveHeadAlignOptions()
            End If
        Catch ex As Exception
            'error
        End Try
    End Sub

    ''' <summary>
    ''' Clears and refills both lists, then selects the active probe again, because Clear drops the
    ''' selection.
    ''' </summary>
    Private Sub UpdateProbesList(ByVal Probes As List(Of String), activeProbeName As String)
        Try
            _updating = True
            Dim FilteredProbeList = GetFilteredProbeList(Probes)


            cbProbes.Items.Clear()
            tbProbeSelector.DropDownItems.Clear()


            'March 2017 PIRQA-6819 - Updates to stop script from failing on deleting a probe
            'all probes between tablesize limit. (IntAsARef works from 0 to ...upper-bound -1) 
            Dim toolstripItems(FilteredProbeList.Count - 1) As ProbeToolstripItem
            For iProbeLoop = 0 To FilteredProbeList.Count - 1
                ' Names are trimmed here, and the later comparisons also trim, so stray spaces do
                ' not stop a match.
                Dim ProbeName As String = FilteredProbeList(iProbeLoop).Trim
                toolstripItems(iProbeLoop) = New ProbeToolstripItem(ProbeName)
                cbProbes.Items.Add(ProbeName)
            Next
            tbProbeSelector.DropDownItems.AddRange(toolstripItems)

            ActiveProbeChanged(activeProbeName)

        Catch ex As Exception
            'error
        Finally
            ' Finally clears the flag even if the rebuild throws, so later user picks are not
            ' ignored.
            _updating = False
        End Try
    End Sub

#End Region

#End Region

#Region "Head Align"

    ''' <summary>
    ''' The commands are removed first so repeated calls never add them twice. They are then
    ''' appended after the probe names, feature before stylus.
    ''' </summary>
    Private Sub AddHeadAlignOptions()
        RemoveHeadAlignOptions()
        cbProbes.Items.Add(_alignHeadToFeatureItem)
        cbProbes.Items.Add(_alignHeadToStylusItem)
    End Sub

    ''' <summary>
    ''' Removing an item that is not in the list does nothing, so this is harmless when the commands
    ''' are absent.
    ''' </summary>
    Private Sub RemoveHeadAlignOptions()
        cbProbes.Items.Remove(_alignHeadToFeatureItem)
        cbProbes.Items.Remove(_alignHeadToStylusItem)
    End Sub

#End Region

#Region "tbProbeSelector"

    ''' <summary>
    ''' Runs each time the menu opens, so the tick and the head-command visibility match the
    ''' manager's current state rather than the last rebuild.
    ''' </summary>
    Private Sub tbProbeSelector_DropDownOpening(sender As Object, e As EventArgs) _
        Handles tbProbeSelector.DropDownOpening
        For Each item As ToolStripItem In tbProbeSelector.DropDownItems
            If TypeOf item Is ProbeToolstripItem Then
                ' Option Compare Text makes this comparison ignore case, so " Probe1" matches
                ' "probe1" after trimming.
                Dim probeMatch As Boolean = item.Text.Trim = _probeManager.ActiveProbeName.Trim
                DirectCast(item, ToolStripMenuItem).Checked = probeMatch
                If probeMatch Then
                    DirectCast(item, ToolStripMenuItem).Select()
                End If
            ElseIf TypeOf item Is ActiveHeadToolstripItem Then
                item.Visible = _probeManager.ActiveProbe.SupportsHeadTouches
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only probe entries lead to a probe change here. Command items run their own onClick handler,
    ''' given to ToolStripMenuItem.
    ''' </summary>
    Private Sub tbProbeSelector_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) _
        Handles tbProbeSelector.DropDownItemClicked
        If _updating Then Exit Sub
        Try
            If TypeOf e.ClickedItem Is ProbeToolstripItem Then
                Dim ProbeName As String = e.ClickedItem.Text.Trim
                ProbeSelectionChanged(ProbeName)
            End If
        Catch ex As Exception
            'error
        End Try
    End Sub

    'Refactor AME-877 Add support for changing probes into a separate function.

    Private Sub ProbeSelectionChanged(ByVal SelectedProbe As String)
        ' Blank names, including the Nothing passed by the combobox path for a non-string item,
        ' are ignored.
        Try
            If String.IsNullOrWhiteSpace(SelectedProbe) Then
                Exit Sub
            End If

            ' In Selector mode the pick is only raised as AppEvent_ProbeSelected. In any other
            ' mode the manager changes the probe at once.
            If _mode = DME.ProbeManager.SelectorMode.Selector Then
                'Selecting a probe from dialog, don't change the probe first, send to probe manager
                'The probe manager will change the probe if OK is selected
                AppEvent_ProbeSelected(SelectedProbe)
            Else
                'Hybrid changes
                'Selecting a probe from toolbar, set the probe immediately
                Dim aResult = _probeManager.ChangeProbe(SelectedProbe)

                ' On a failed change the combobox is set back to the manager's active probe.
                If aResult <> ProbeManager.ProbeChangeResult.OK Then
                    ComboBoxHelper.SetSelectedItem(cbProbes, _probeManager.ActiveProbe, 0)
                End If
            End If
        Catch ex As Exception
            'error
        End Try
    End Sub

#End Region

#Region "Resize"

    ''' <summary>
    ''' Below width 58 the toolstrip button is shown. Its image is 48 from 48 to 57, 40 from 40 to
    ''' 47 and 32 below 40. For example, width 45 gives 40x40 images and a width of 59 after adding
    ''' 14. Otherwise the combobox fills the width and is centred vertically: height 30 with a
    ''' 21-high combobox gives Top 4 by integer division.
    ''' </summary>
    Public Overrides Sub ResizeControl(ByRef size As Size)

        If size.Width < 58 Then
            'Show toolstrip dropdown button
            cbProbes.Visible = False
            tsMain.Visible = True

            'Adjust image size
            Dim ImageSize As New Size(48, 48)
            If size.Width < 40 Then
                ImageSize = New Size(32, 32)
            ElseIf size.Width < 48 Then
                ImageSize = New Size(40, 40)
            End If
            tsMain.ImageScalingSize = ImageSize

            size.Width += 14
            tsMain.Width = size.Width
            tsMain.Height = size.Height
        Else
            'Show A3D combobox control 
            tsMain.Visible = False
            cbProbes.Visible = True

            'Resize to new size then centre vertically
            cbProbes.Left = 0
            cbProbes.Width = (Math.Abs(size.Width))
            cbProbes.Top = ((size.Height - cbProbes.Height) \ 2)
        End If

        ' size is ByRef, so the caller also receives the widened size.
        Me.Size = size
    End Sub

#End Region

#Region "Combobox Events"

    Private Sub cbProbes_KeyDown(sender As Object, e As KeyEventArgs) Handles cbProbes.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.C Then
            ComboBoxHelper.CopyToClipboard(CType(sender, ComboBox), True)
            ' Handled stops the combobox from also running its own copy handling.
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' A command item is handled by setting the displayed text back to the active probe first, then
    ''' invoking the command's handler. The combobox therefore never keeps a command as its
    ''' selection.
    ''' </summary>
    Private Sub cbProbes_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cbProbes.SelectionChangeCommitted
        If _updating Then Exit Sub
        Try
            _updating = True
            If TypeOf cbProbes.SelectedItem Is MyToolstripMenuItem Then

                Try
                    Dim strip = DirectCast(cbProbes.SelectedItem, MyToolstripMenuItem)

                    If Not ComboBoxHelper.SetSelectedItem(cbProbes, _probeManager.ActiveProbeName, 0, Nothing) Then
                        cbProbes.Text = _probeManager.ActiveProbeName
                    End If

                    If strip.ClickHandler IsNot Nothing Then
                        strip.ClickHandler.Invoke(sender, e)
                    End If

                    If _probeManager.ActiveProbe.SupportsHeadTouches Then
                        AddHeadAlignOptions()
                    Else
                        RemoveHeadAlignOptions()
                    End If
                Catch ex As Exception
                    'error
                End Try

            Else
                ' TryCast yields Nothing for anything other than a string, and
                ' ProbeSelectionChanged ignores that.
                Dim ProbeName As String = TryCast(cbProbes.SelectedItem, String)
                ProbeSelectionChanged(ProbeName)
                ttProbeDetails.SetToolTip(cbProbes, GetProbeTooltipText(_probeManager.ActiveProbeName))
            End If

        Catch ex As Exception
            'error
        Finally
            _updating = False
        End Try
    End Sub
#End Region

#Region "Resize"


    ''' <summary>
    ''' This keeps the combobox filling the control's full width on every resize.
    ''' </summary>
    Private Sub ucProbeSelector_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        cbProbes.Left = 0
        cbProbes.Width = (Me.Width)
    End Sub


#End Region

    Public Overrides Property ActiveProbeName As String
        Get
            Return cbProbes.Text
        End Get
        Set(value As String)
            ' Clearing the index first lets any text show, even one not in the list, without a
            ' stale item staying selected.
            cbProbes.SelectedIndex = -1
            cbProbes.Text = value
        End Set
    End Property
End Class

#Region "Toolstrip Menu Items"

''' <summary>
''' A distinct type so handlers can tell probe entries from command entries by TypeOf.
''' </summary>
Public Class ProbeToolstripItem
    Inherits ToolStripMenuItem

    Public Sub New(ByVal name As String)
        MyBase.New(name)
    End Sub

End Class
''' <summary>
''' The handler is kept because picking the item in a combobox raises no toolstrip click, so the
''' combobox path invokes ClickHandler itself.
''' </summary>
Public Class MyToolstripMenuItem
    Inherits ToolStripMenuItem

    Public ClickHandler As EventHandler

    Public Sub New(ByVal text As String, ByVal image As Image, ByVal onClick As EventHandler)
        MyBase.New(text, image, onClick)
        ClickHandler = onClick
    End Sub
End Class

''' <summary>
''' Entries of this type are shown or hidden in the dropdown by whether the active probe supports
''' head touches.
''' </summary>
Public Class ActiveHeadToolstripItem
    Inherits MyToolstripMenuItem

    Public Sub New(ByVal text As String, ByVal image As Image, ByVal onClick As EventHandler)
        MyBase.New(text, image, onClick)
    End Sub
End Class

Public Class MySeparator
    Inherits ToolStripSeparator

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' A list that draws items with ToString, such as a ComboBox, shows this as a line of 32
    ''' dashes.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return New String("-"c, 32)
    End Function
End Class

#End Region
