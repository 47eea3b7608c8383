' Margin and delete dialog: it reports changes to its margin box through MarginValueChanged and
' reports its delete button through DeleteLastItem, leaving the work to listeners. Every close
' path runs FormClosing, which saves the window bounds to user preferences.
Imports Velvovex.Utilities

Friend Class fmMoveVia
    Inherits Velvovex.A3DCommonUI.BaseForm

    Public Event MarginValueChanged(value As Integer)
    Public Event DeleteLastItem()

    Public Sub New(margin As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MakeTop()
        Me.udMargin.Text = margin.ToString()
    End Sub

    Private Sub ValidateMarginValue()
        Dim value As Integer = Convert.ToInt32(Me.udMargin.Value)
        RaiseEvent MarginValueChanged(value)
    End Sub

    Private Sub tbCancel_Click(sender As System.Object, e As System.EventArgs) Handles tbCancel.Click
        Me.Close()
    End Sub

    Private Sub udMargin_ValueChanged(sender As System.Object, e As System.EventArgs) Handles udMargin.ValueChanged
        ValidateMarginValue()
    End Sub

    Private Sub udMargin_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles udMargin.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Pressing Enter raises the event again even when the value hasn't changed.
            ValidateMarginValue()
        End If
    End Sub

    Private Sub tbDelete_Click(sender As System.Object, e As System.EventArgs) Handles tbDelete.Click
        ' The form removes nothing itself; a subscriber must act.
        RaiseEvent DeleteLastItem()
    End Sub

    Private Sub fmMoveVia_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Bounds are saved only in the Normal state, because minimized or maximized Location and
        ' Size aren't the restorable bounds.
        If Me.WindowState = FormWindowState.Normal Then
            CADProgramSettings.UserPreferences.MoveViaFormLocation = Me.Location
            CADProgramSettings.UserPreferences.MoveViaFormSize = Me.Size
        End If
    End Sub

    Private Sub Form_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' AndAlso binds tighter than OrElse, so this matches Escape alone or Alt+F4.
        If (e.KeyCode = Keys.Escape) OrElse (e.KeyCode = Keys.F4) AndAlso (e.Alt) Then
            e.Handled = True
            Me.Close()
        End If
    End Sub

End Class
