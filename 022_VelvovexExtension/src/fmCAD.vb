''' <summary>
''' Shows the CAD system's control in a window that hides, rather than closes, when the user closes
''' it, so the form can be reused. The control is docked to fill the form, and closing saves the
''' window's position and size.
''' </summary>
Friend Class fmCAD
    Inherits Velvovex.A3DCommonUI.BaseForm

    Private WithEvents _CADSystem As CADSystem
    Friend Sub New(ByVal CADSystem As CADSystem, ByVal formSize As Size)
        _CADSystem = CADSystem
        InitializeComponent()
        AddUserControls()

        Me.Icon = CustomisableResources.CAD

        Me.Size = formSize
        Me.MakeBottom()
    End Sub
    Private Sub fmCAD_Activated(sender As Object, e As EventArgs) Handles Me.Activated

    End Sub

    Friend Sub AddUserControls()
        ' Checking first means a repeated call does not add the control twice.
        If Not Me.Controls.Contains(_CADSystem.CADControl) Then
            With _CADSystem.CADControl
                Me.Controls.Add(_CADSystem.CADControl)
                .Dock = DockStyle.Fill
                Me.Controls.SetChildIndex(_CADSystem.CADControl, 0)
            End With
        End If
    End Sub
    Friend Sub RemoveUserControls()
        Me.Controls.Remove(_CADSystem.CADControl)
    End Sub
    Private Sub fmCAD_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Maximized or minimized bounds are not stored as preferences.
        If Me.WindowState = FormWindowState.Normal Then
            CADProgramSettings.UserPreferences.CADFormLocation = Me.Location
            CADProgramSettings.UserPreferences.CADFormSize = Me.Size
        End If

        ' Only a user close is turned into a hide.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
    Private Sub fmCAD_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        _CADSystem = Nothing
    End Sub
End Class
