' Declares the controls of a Windows Forms window as fields, creates them through
' InitializeComponent when the form is built, and releases its component container on disposal.
' Most fields are declared WithEvents, so handler methods elsewhere in the class can attach to
' them with Handles clauses. The VB6 compatibility control arrays group several same-typed
' controls so that one handler can serve them all. Private fields at the end hold move and event
' state shared by the handlers.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class formSimpleActiveX
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	''' <summary>
	''' The base constructor runs first, so the form is fully initialized before InitializeComponent
	''' creates and adds the child controls.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Disposing is True only on an explicit Dispose call, not during finalization; other
		' managed objects may be touched only in that case.
		If Disposing Then
			' The container may be Nothing when no component needs it, so the check prevents a
			' NullReferenceException.
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' Runs on both paths, so the base form always releases its window handle and child
		' controls.
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	''' <summary>
	''' Because this field is WithEvents, assigning a controller object attaches every handler that
	''' names it in a Handles clause, and replacing the object moves those handlers to the new one.
	''' </summary>
	Public WithEvents Controller1 As BribeDor.ClassController
	Public WithEvents comboSpeedOverride As System.Windows.Forms.ComboBox
	Public WithEvents cmdVector As System.Windows.Forms.Button
	Public WithEvents comboProbeVector As System.Windows.Forms.ComboBox
	Public WithEvents checkMoveActive As System.Windows.Forms.CheckBox
	Public WithEvents checkReadyForMove As System.Windows.Forms.CheckBox
	Public WithEvents checkFeedhold As System.Windows.Forms.CheckBox
	Public WithEvents comboBlendMode As System.Windows.Forms.ComboBox
	Public WithEvents textBlendParam As System.Windows.Forms.TextBox
	Friend WithEvents _textProbe_2 As System.Windows.Forms.TextBox
	Friend WithEvents _textProbe_1 As System.Windows.Forms.TextBox
	Friend WithEvents _textProbe_0 As System.Windows.Forms.TextBox
	Friend WithEvents _labelProbe_4 As System.Windows.Forms.Label
	Friend WithEvents _labelProbe_3 As System.Windows.Forms.Label
	Friend WithEvents _labelProbe_2 As System.Windows.Forms.Label
	Friend WithEvents _labelProbe_1 As System.Windows.Forms.Label
	Friend WithEvents _labelProbe_0 As System.Windows.Forms.Label
	Friend WithEvents frameProbeConfig As System.Windows.Forms.GroupBox
	Friend WithEvents Line14 As System.Windows.Forms.Label
	Friend WithEvents Line13 As System.Windows.Forms.Label
	Friend WithEvents labelJoystickSpeed As System.Windows.Forms.Label
	Friend WithEvents frameJoystickConfig As System.Windows.Forms.GroupBox
	Friend WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
	Friend WithEvents SSTab1 As System.Windows.Forms.TabControl
	Friend WithEvents cmdShowPanel As System.Windows.Forms.Button
	Friend WithEvents cmdReset As System.Windows.Forms.Button
	Friend WithEvents _labelEventID_1 As System.Windows.Forms.Label
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents _labelEventID_5 As System.Windows.Forms.Label
	Friend WithEvents _labelEventID_4 As System.Windows.Forms.Label
	Friend WithEvents _labelEventID_3 As System.Windows.Forms.Label
	Friend WithEvents _labelEventID_2 As System.Windows.Forms.Label
	Friend WithEvents _labelEventID_0 As System.Windows.Forms.Label
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents frameEventInfo As System.Windows.Forms.GroupBox
	Friend WithEvents _checkDigOutput_0 As System.Windows.Forms.CheckBox
	Friend WithEvents _checkDigInput_0 As System.Windows.Forms.CheckBox
	Friend WithEvents Label12 As System.Windows.Forms.Label
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents frameDigitalInput As System.Windows.Forms.GroupBox
	''' <summary>
	''' A Windows Forms timer raises Tick on the UI thread, so its handler can update these controls
	''' directly without Invoke.
	''' </summary>
	Friend WithEvents Timer1 As System.Windows.Forms.Timer
	''' <summary>
	''' Each compatibility array raises one shared event for all its members, and the handler finds
	''' which control fired through the array's GetIndex.
	''' </summary>
	Friend WithEvents checkAxisType As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
	Friend WithEvents checkChannelInvert As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
	Friend WithEvents comboChannel As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
	Friend WithEvents frameJoystickControl As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
	Friend WithEvents labelAccel As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Friend WithEvents labelAxisName As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Friend WithEvents labelChannelPosition As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Friend WithEvents labelJoystickConfigChannelName As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Friend WithEvents labelJoystickControlChannelName As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
#End Region

	'Variables to identify Synchro Moves
	Private mMoveHandle As Short
	''' <summary>
	''' Being a Short, this count holds at most 32767.
	''' </summary>
	Private mEventCount As Short
	''' <summary>
	''' Like MouseJog below, this Boolean starts as False until a handler sets it.
	''' </summary>
	Private VectorDirection As Boolean
	Private MouseJog As Boolean


End Class
