' Defines the scanner's main Windows form: its controls, plus private fields for teach and scan
' progress, per-scan ready flags, probe points and fitted geometry. Main starts the message loop
' on the form's default instance. The constructor builds the controls through InitializeComponent.
' Dispose releases the designer's component container before the base form cleans up.
Option Strict Off
Option Explicit On

Imports BribeDor

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class SimpleScanner
	Inherits System.Windows.Forms.Form

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip

	''' <summary>
	''' Teach and scan progress are kept as Short state numbers in fields, so a sequence can carry
	''' on across separate events.
	''' </summary>
	Private TeachState As Short
	Private ScanState As Short
	Private ResetRequired As Boolean
	' Teach point count and the motion handle a scan step waits for (set when its MoveComplete comes); kept across timer ticks.
	Private PtCnt As Short
	Private WaitHandle As Short
	Private WaitFlag As Boolean
	
	''' <summary>
	''' There is one ready flag per scan button, so each scan type can be marked ready on its own.
	''' </summary>
	Private ScanCircleXYReadyFlag As Boolean
	Private ScanCircleYZReadyFlag As Boolean
	Private ScanLineReadyFlag As Boolean
	Private ScanBlendReadyFlag As Boolean
	Private ScanUnknownSphereReadyFlag As Boolean
	Private ScanUnknownPlaneReadyFlag As Boolean
	Private ScanUnknownCylinderReadyFlag As Boolean
	
	
	Private IsInitialized As Boolean
	
	'Scan Point String
	
	Private ScanDataStr As String
	''' <summary>
	''' As a Short constant, the limit can size the array below at compile time.
	''' </summary>
	Private Const MAX_PROBE_POINTS As Short = 10
	
	''' <summary>
	''' VB array bounds are upper indices, so MAX_PROBE_POINTS - 1 gives exactly 10 slots, indexed 0
	''' to 9.
	''' </summary>
	Private ProbePt(MAX_PROBE_POINTS - 1) As ClassProbeItem
	
    Private CircXY As CIRCLEXY
    Private CircYZ As CIRCLEXY
	
	''' <summary>
	''' Each of these point arrays has two elements, indexed 0 and 1. BlendPts has six, indexed 0 to
	''' 5. The elements stay Nothing until they are assigned.
	''' </summary>
	Private LinePts(1) As ClassPoint
	Private UnknownPlanePts(1) As ClassPoint
	Private UnknownSpherePts(1) As ClassPoint
	Private UnknownCylinderPts(1) As ClassPoint
	Private BlendPts(5) As ClassPoint
	''' <summary>
	''' Every vector field is created along with the form, so reading one never finds Nothing.
	''' </summary>
	Private LineNormalVect As ClassVector = New ClassVectorClass
	Private UnknownPlaneNormalVect As ClassVector = New ClassVectorClass
	Private UnknownSphereNormalVect As ClassVector = New ClassVectorClass
	Private UnknownCylinderNormalVect As ClassVector = New ClassVectorClass
	Private BlendNormalVect As ClassVector = New ClassVectorClass
    Private UnknownPlane As ClassVector = New ClassVectorClass
    Private UnknownCylinder As ClassVector = New ClassVectorClass
    Public WithEvents QueueMoves As System.Windows.Forms.CheckBox
    Public WithEvents txtFlyRadius As System.Windows.Forms.TextBox
    Public WithEvents cmbBlendMode As System.Windows.Forms.ComboBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Frame6 As System.Windows.Forms.GroupBox
    Public WithEvents txtTolerance As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents EndParam As System.Windows.Forms.TextBox
    Public WithEvents ntimes As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents ScanBlend As System.Windows.Forms.Button
    Public WithEvents ScanLine As System.Windows.Forms.Button
    Public WithEvents ScanCircleYZ As System.Windows.Forms.Button
    Public WithEvents ScanCircleXY As System.Windows.Forms.Button
    Public WithEvents ScanUnknownSphere As System.Windows.Forms.Button
    Public WithEvents ScanUnknownPlane As System.Windows.Forms.Button
    Public WithEvents ScanUnknownCylinder As System.Windows.Forms.Button
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents TeachUnknownPlane As System.Windows.Forms.Button
    Public WithEvents DataSpacing As System.Windows.Forms.TextBox
    Public WithEvents txtSpeedScan As System.Windows.Forms.TextBox
    Public WithEvents txtSpeedJoystick As System.Windows.Forms.TextBox
    Public WithEvents txtSpeedProbe As System.Windows.Forms.TextBox
    Public WithEvents txtSpeed As System.Windows.Forms.TextBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents fraSpeeds As System.Windows.Forms.GroupBox
    Public WithEvents TeachUnknownCylinder As System.Windows.Forms.Button
    Public WithEvents TeachUnknownShpere As System.Windows.Forms.Button
    Public WithEvents TeachCircleXY As System.Windows.Forms.Button
    Friend WithEvents DatumButton As System.Windows.Forms.Button

	''' <summary>
	''' Windows Forms needs a single-threaded apartment on the UI thread. The My.Forms default
	''' instance is created the first time it is read here.
	''' </summary>
	<System.STAThread()> Public Shared Sub Main()
		Application.Run(My.Forms.SimpleScanner)
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

    'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			' A Static local in an instance method keeps its value for this form between calls, so
			' the flag is set only the first time Dispose runs with Disposing True.
			Static fTerminateCalled As Boolean
			If Not fTerminateCalled Then
				fTerminateCalled = True
			End If
			' The container is created only once the designer adds a component, so it may still be
			' Nothing.
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' The base call runs whether Disposing is True or False, so the form's own handle is
		' always released.
		MyBase.Dispose(Disposing)
	End Sub
End Class
