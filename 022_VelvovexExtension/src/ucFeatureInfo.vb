' A user control that shows a feature's description and its XYZ, D and fit values in labels. The
' user can drag it around its parent with the left mouse button and can change or reset its font
' from a right-click menu. A left MouseDown starts a drag and stores the cursor's offset from the
' control's corner. MouseMove keeps that offset while repositioning, and MouseUp ends the drag and
' raises Moved.
Option Strict On
Public Class ucFeatureInfo

    Friend Event Moved(sender As ucFeatureInfo)

    ''' <summary>
    ''' True only between a left-button MouseDown and the following MouseUp.
    ''' </summary>
    Private _dragging As Boolean
    Private _mouseX As Integer
    Private _mouseY As Integer

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        ' Add menu
        Me.ContextMenu = New ContextMenu
        Dim mnuSetFont As New MenuItem("Set Font", AddressOf SetFont_Clicked)
        Dim mnuReset As New MenuItem("Reset", AddressOf Reset_Clicked)
        ContextMenu.MenuItems.Add(mnuSetFont)
        ContextMenu.MenuItems.Add(mnuReset)

    End Sub

    Friend Sub SetInfo(wp As A3DCore.Workpiece, theFeature As A3DCore.Feature, info As FeatureInfo)
        ' When info is Nothing, the labels keep their previous text; any exception while filling
        ' them is swallowed.
        If Not info Is Nothing Then
            Try
                llXYZDescription.Text = info.XYZDescription
                llDDescription.Text = info.DDescription
                llFit.Text = "Fit"
                llDescription.Text = theFeature.ToString
                llXYZValue.Text = info.XYZValue
                llDValue.Text = info.DValue
                llFitValue.Text = info.PointsFit

            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub SetFont_Clicked(ByVal sender As Object, ByVal e As EventArgs)
        Dim newFont As New FontDialog
        newFont.Font = Me.Font
        newFont.ShowDialog(Me.ParentForm)
        Me.Font = newFont.Font
    End Sub
    Private Sub Reset_Clicked(ByVal sender As Object, ByVal e As EventArgs)
        Me.Font = New Font("Tahoma", 8.25)
    End Sub

    Private Sub Me_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Left Then
            _dragging = True
            ' For example, with the cursor at X 500 and Left at 120 the offset is 380, so a move
            ' to 510 sets Left to 130.
            _mouseX = Cursor.Position.X - Left
            _mouseY = Cursor.Position.Y - Top
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            Me.ContextMenu.Show(Me, e.Location)
        End If

    End Sub

    Private Sub Me_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove
        If _dragging Then
            Top = Cursor.Position.Y - _mouseY
            Left = Cursor.Position.X - _mouseX
        End If
    End Sub

    Private Sub Me_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp
        If _dragging Then
            _dragging = False
            ' Raised only when a drag ends, not on right-clicks.
            RaiseEvent Moved(Me)
        End If
    End Sub

End Class
