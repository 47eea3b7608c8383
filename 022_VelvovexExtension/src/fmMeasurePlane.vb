''' <summary>
''' A form that hosts one ucModelPlane filling its client area and acts as the outside face of that
''' control. Picked points go down to the control, and the control's plane-changed and
''' enable-plane-select events come back up as this form's own events, so listeners never touch the
''' private control. The form closes when the control raises CloseMe, or on Escape or Alt+F4.
''' </summary>
Friend Class fmMeasurePlane
    Inherits A3DCommonUI.BaseForm

    ''' <summary>
    ''' Offset handed to the ucModelPlane created in the constructor.
    ''' </summary>
    Friend Const k_DefaultOffset As Double = 2

    Friend Event PlaneChanged(ByVal measurePlaneDetails As ModelPlaneDetails)
    Friend Event EnablePlaneSelect(ByVal state As Boolean)

    Private WithEvents _ucModelPlane As ucModelPlane

    Friend Sub New(ByVal planeDetails As ModelPlaneDetails)

        MyBase.New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Create the plane control.
        _ucModelPlane = New ucModelPlane(planeDetails, k_DefaultOffset)
        Me.Controls.Add(_ucModelPlane)
        _ucModelPlane.Dock = DockStyle.Fill

        A3DUtilities.ControlText.SetText(Me, 4667, False)
        MyBase.MakeTop()

    End Sub

    Private Sub Form_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = Keys.Escape OrElse (e.KeyCode = Keys.F4 AndAlso e.Alt) Then
            ' Marking the key as handled stops it from being processed further after the form
            ' closes.
            e.Handled = True
            Me.Close()
        End If

    End Sub

    Private Sub _ucModelPlane_CloseMe() Handles _ucModelPlane.CloseMe
        Me.Close()
    End Sub

    ''' <summary>
    ''' The handled flag is passed by reference, so the caller sees whatever the control sets it to.
    ''' </summary>
    Friend Sub PointPicked(ByVal point As CADTypes.Coordinate3D, ByVal normal As CADTypes.Vector3D, ByRef handled As Boolean)

        _ucModelPlane.PointPicked(point, normal, handled)

    End Sub

    Private Sub _ucModelPlane_EnablePlaneSelect(ByVal state As Boolean) Handles _ucModelPlane.EnablePlaneSelect
        RaiseEvent EnablePlaneSelect(state)
    End Sub

    Private Sub _ucModelPlane_PlaneChanged(ByVal planeDetails As ModelPlaneDetails) Handles _ucModelPlane.PlaneChanged
        RaiseEvent PlaneChanged(planeDetails)
    End Sub

End Class
