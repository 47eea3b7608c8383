' Hosts a ucModelPlane control that fills the form and re-raises its PlaneChanged and
' EnablePlaneSelect events as the form's own events, so callers subscribe only to the form. Picked
' points flow inward through PointPicked to the control, and the control's CloseMe request, Escape
' or Alt+F4 closes the form.
Imports Velvovex.A3DCommonUI
Imports Velvovex.A3DUtilities

Partial Friend Class fmClipPlane
    Inherits BaseForm

#Region "Constants, Delegates and Events"
    ''' <summary>
    ''' Passed to ucModelPlane when the form is constructed.
    ''' </summary>
    Friend Const k_DefaultOffset As Double = 0.1
    Friend Event PlaneChanged(measurePlaneDetails As ModelPlaneDetails)
    Friend Event EnablePlaneSelect(state As Boolean)
#End Region

#Region "Private Variables"
    ''' <summary>
    ''' WithEvents is required for the Handles clauses below to bind to this control's events.
    ''' </summary>
    Private WithEvents _ucModelPlane As ucModelPlane
#End Region

#Region "Constructors and Destructors"
    ''' <summary>
    ''' Initializes a new instance of the <see cref="fmClipPlane"/> class.
    ''' </summary>
    Friend Sub New(planeDetails As ModelPlaneDetails)
        InitializeComponent()
        _ucModelPlane = New ucModelPlane(planeDetails, k_DefaultOffset)
        Controls.Add(_ucModelPlane)
        _ucModelPlane.Dock = DockStyle.Fill

        Call ControlText.SetText(Me, 4779, False)
        MakeTop()
    End Sub
#End Region

#Region "Private Event Handlers"
    Private Sub Form_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape OrElse (e.KeyCode = Keys.F4 AndAlso e.Alt = True) Then
            ' Marking the key handled keeps it from being processed further once the form closes.
            e.Handled = True
            Me.Close()
        End If

    End Sub

    Private Sub _ucModelPlane_CloseMe() Handles _ucModelPlane.CloseMe
        Me.Close()
    End Sub

    Private Sub _ucModelPlane_EnablePlaneSelect(state As Boolean) Handles _ucModelPlane.EnablePlaneSelect
        RaiseEvent EnablePlaneSelect(state)
    End Sub

    Private Sub _ucModelPlane_PlaneChanged(planeDetails As ModelPlaneDetails) Handles _ucModelPlane.PlaneChanged
        RaiseEvent PlaneChanged(planeDetails)
    End Sub
#End Region

    ''' <summary>
    ''' The control sets handled through the ByRef argument, so the caller learns whether the pick
    ''' was used.
    ''' </summary>
    Friend Sub PointPicked(point As CADTypes.Coordinate3D, normal As CADTypes.Vector3D, ByRef handled As Boolean)
        _ucModelPlane.PointPicked(point, normal, handled)
    End Sub
End Class
