<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Friend Class ucCAD
    Inherits Velvovex.A3DCommonUI.ucDockableControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tbPanMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbZoomMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepMain As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbCADTools As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tbXYAlign As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbEnableProbe As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbProbeManager As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbDock As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbBestFit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbLabelsLocked As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepShortcutStart As MySeparator
    Friend WithEvents tbShortcut1 As System.Windows.Forms.ToolStripDropDownButton
    ''' <summary>
    ''' Visual Basic identifiers ignore case, so tbShortcut1 and tbShortCut2 name separate
    ''' fields only by their digits; a new field named tbShortCut1 would collide with
    ''' tbShortcut1.
    ''' </summary>
    Friend WithEvents tbShortCut2 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tbShortCut3 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tbShortCut4 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tbShortCut5 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tbShortCut6 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tbShortCut7 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tbShortCut8 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents sepShortcutEnd As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsMain As Velvovex.A3DCommonUI.ARToolStripRibbon
    Friend WithEvents tbDisplayOptions As ToolStripDropDownButton
    Friend WithEvents tbShowFaceDetails As ToolStripMenuItem
    Friend WithEvents tbImportPoints As ToolStripMenuItem
    Friend WithEvents miShowProbeBoundingBoxes As ToolStripMenuItem
    Friend WithEvents Panel1 As Panel
    Friend WithEvents tbShowExpectedContactPoints As ToolStripMenuItem
    Friend WithEvents pnBack As A3DCommonUI.ARPanel

    Private _Alignable As Boolean

#Region " Type Definitions "

    ''' <summary> Handles a request for the dockable control to be docked to its parent form. </summary>
    Public Event DockControl As DockControlEventHandler

    Public Event CheckIfOKToChangeCADFile As CheckIfOKToChangeCADFileEventHandler

    ''' <summary> Handles a request to close the CAD file. </summary>
    Public Event CloseCADFile As CloseCADFileEventHandler

    ''' <summary> Handles a request to load a CAD file. </summary>
    Public Event LoadCADFile As LoadCADFileEventHandler

    ''' <summary>Forwards a request to the UI to enable CAD.</summary>
    Public Event EnableCAD As EnableCADEventHandler

    ''' <summary> Handles a request to perform XY alignment. </summary>
    Public Event DoXYAlign As DoXYAlignEventHandler

#End Region

#Region "Constants and enumerations"
    ' Incoming reports must be resized to one of these standard sizes.
    Private Const k_ReportWidthLandscape As Integer = 1065 'px
    ''' <summary>
    ''' Width to height is 1065/598, about 1.78.
    ''' </summary>
    Private Const k_ReportHeightLandscape As Integer = 598 'px

    ''' <summary>
    ''' Width to height is 694/416, about 1.67, against 1.78 for landscape, so switching between
    ''' the two report sizes changes the aspect ratio as well as the size.
    ''' </summary>
    Private Const k_ReportWidthPortrait As Integer = 694 'px
    Private Const k_ReportHeightPortrait As Integer = 416 'px

    ' Used in timer update to provide delay to stop to slowdown operations such as check file load status, resizing drop-down arrow, when holding left arrow or right.
    Private Const k_UpdateDelayTime As Integer = 500

#End Region

#Region "Class Members"

    Protected _initialised As Boolean
    Protected _active As Boolean
    Protected _UISynchronisationForm As Form
    Protected _CADInterface As CADInterface
    Protected _currentView As CADTypes.CameraView
    Private _displayedFeatureData As CADFeatureData
    Private _probeState As CADSystem.ProbeStates
    Private _infoLabelLocked As Boolean
    Private _newFeature As Boolean

    Private _CADOutput As CadOutput
    Private _displayMode As CADTypes.DisplayMode
    Private _mode As CADMode
    Private _CADOutputSelected As Boolean
    ''' <summary>
    ''' Declared without New, this list is Nothing until assigned, and adding to it before then
    ''' throws a NullReferenceException.
    ''' </summary>
    Private _customViewMenuItems As List(Of ToolStripMenuItem)

    Private _CADFileView As New CADTypes.CameraView
    Private _CADOutputView As New CADTypes.CameraView

    ''' <summary>
    ''' Like the other collections here, this is Nothing until it is assigned.
    ''' </summary>
    Private _expectedContactPoints As VisualCollection

    Private _ControlType As ICADControl.CADControlType

    ''' <summary>
    ''' Until assigned this holds DateTime.MinValue, so any time measured from it is very large.
    ''' </summary>
    Private _tmUpdateStartTime As DateTime

    Private _offlineDMEController As CADDMEController
    Private _offlineDrives As CADDrives
    Private _offlineScales As CADScales
    Private _onlineDMEController As DME.DMEController
    Private _probeEventHandle As Integer
    Private _probesChanged As Boolean

    Private _inUpdatePacketHandler As Boolean

    Private _showProbePath As Boolean
    Private _featurePointMarkers As VisualCollection
    Private _probePathMarkers As VisualCollection

    Private _measurePlaneVisual As RectangularPlaneVisual
    Private _clipPlaneVisual As RectangularPlaneVisual

    Private _previousProbeState As CADSystem.ProbeStates            ' Saves previous state so can return to it when done.
    Private _HeadAlignment As A3DUtilities.ProbeHeadAB
    Private _setProbeAlignment As Boolean     ' Determines if selecting a probe causes it to align to the currently active probehead
    Private _AutoSetProbeAlignment As Boolean     ' Determines if a probe alignment is automatically set when changing the probehead via, for example, display manager tip / tilt head angle.
    Private _setSecondaryAlignment As Boolean  ' Determines if a secondary probe alignment is set via the face clicked.
    Private _alignmentOption As DME.CMMProbe.AlignmentOptionEnum


    Private _showPointMarkers As Boolean           ' Determines if points contained within CAD points must have markers
    Private _moveProbeWithMouse As Boolean

    Private _modelMoveData As ModelMoveData

    Private _measurePlaneDetails As New ModelPlaneDetails

    Private _clipPlaneDetails As New ModelPlaneDetails

    Private _moveViaEnabled As Boolean
    Private _moveViaMargin As Integer
    Private _moveViaBoxId As Integer

    ''' <summary>
    ''' An IntPtr is not tracked by the garbage collector, so this field neither keeps the
    ''' object it points to alive nor releases it; it holds IntPtr.Zero until assigned.
    ''' </summary>
    Private _cadModel As IntPtr


    ' We also need to disable context menus so that right clicks while removing probe works.
    Private _contextMenuEnabled As Boolean

    Private _lastPositionMachineCAD As GlobalTypes.CoOrdinate

    ''' <summary>
    ''' Nothing until assigned; the eight shortcut buttons are not in it until then.
    ''' </summary>
    Private _shortcutButtons As List(Of ToolStripDropDownButton)

    Private _configurableMenuItems As List(Of ToolStripMenuItem)

    Private _lastImportedPointsFile As String

#End Region
End Class
