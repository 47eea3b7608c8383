' Shows the progress of a CAD import in a draggable panel. Initialise binds a CADImport instance
' and fills in the file name. The importer's StatusChange events are marshalled onto the UI thread
' and drive UpdateUIState, which maps the load state to label text and copies the percentage to
' the progress bar. The abort button resets an idle importer or aborts a busy one. The mouse
' handlers move the parent control, and Paint draws a vertical gradient background.
Imports System
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Imports CADTypes = VelvovexCADInterface.CADTypes
Imports CADImport = VelvovexCADInterface.CADImport
Imports CADImportSettings = VelvovexCADInterface.CADImportSettings

Friend Class ucCADImport

    ''' <summary>
    ''' WithEvents attaches _CADImport_StatusChange to whichever importer is assigned and detaches
    ''' it from the previous one.
    ''' </summary>
    Private WithEvents _CADImport As CADImport

    ''' <summary>
    ''' Set on mouse down and cleared on mouse up; _mouseX and _mouseY hold the cursor position
    ''' minus the parent's Left and Top at the moment dragging starts.
    ''' </summary>
    Private _dragging As Boolean
    Private _mouseX As Integer
    Private _mouseY As Integer

#Region "Form Events"

    Private Sub ucCADImport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The sum is (192, 219, 255), the same colour as the top of the Paint gradient, so the
        ' borderless text box blends into the background.
        txFilename.BackColor = Color.FromArgb(74 + 118, 132 + 87, 189 + 66)
        txFilename.BorderStyle = BorderStyle.None

        llStatus.BackColor = Color.Transparent

    End Sub

#End Region

#Region "Public Interface For Other Classes"

    Public Sub Initialise(ByVal filename As String, ByVal CADImport As CADImport)

        'Update internal variables.
        Me._CADImport = CADImport

        ' With Nothing the field is still cleared, but the controls keep their previous text and
        ' enabled state.
        If (Not (Me._CADImport Is Nothing)) Then
            Me.bnAbort.Enabled = True
            Me.pbProgress.Enabled = True
            Me.txFilename.Text = filename
            ' Focusing and moving the caret to the end scrolls a long path so its end is visible,
            ' and focus then moves to the abort button.
            Me.txFilename.Focus()
            Me.txFilename.SelectionStart = Me.txFilename.TextLength
            Me.txFilename.ScrollToCaret() 'work-around for sliding-text
            Me.bnAbort.Focus()
            Me.UpdateUIState()
        End If

    End Sub

    Private Sub UpdateUIState()

        ' Exceptions are discarded, so a failing read, or a percentage outside the bar's range,
        ' leaves the remaining controls at their previous values; states not listed leave the
        ' label unchanged.
        Try
            'Update status information on the form.
            Select Case Me._CADImport.State
                Case CADTypes.FileLoadState.Idle
                    Me.llStatus.Text = "Idle"
                Case CADTypes.FileLoadState.LoadingFile
                    Me.llStatus.Text = "Loading File"
                Case CADTypes.FileLoadState.MeshingSurfaces
                    Me.llStatus.Text = "Meshing Surfaces"
                Case CADTypes.FileLoadState.BuildingModel
                    Me.llStatus.Text = "Building Model"
                Case CADTypes.FileLoadState.ImportDone
                    Me.llStatus.Text = "Import Done"
                Case CADTypes.FileLoadState.Rendering
                    Me.llStatus.Text = "Rendering Model"
                Case CADTypes.FileLoadState.RenderingDone
                    Me.llStatus.Text = "Rendering Done"
                Case CADTypes.FileLoadState.Err
                    Me.llStatus.Text = "Error"
                Case CADTypes.FileLoadState.Aborting
                    Me.llStatus.Text = "Aborting..."
            End Select

            Me.pbProgress.Value = Me._CADImport.PercentageComplete
        Catch ex As Exception

        End Try

    End Sub

    Private Sub _CADImport_StatusChange(ByVal filename As String, ByVal state As CADTypes.FileLoadState, ByVal percentageComplete As Integer) Handles _CADImport.StatusChange

        ' When the event arrives on another thread, BeginInvoke queues the update to the UI thread
        ' without blocking the importer.
        If Me.InvokeRequired Then
            Me.BeginInvoke(Sub() Me.CADImportStatusChange(state, percentageComplete))
            Return
        End If

        Me.CADImportStatusChange(state, percentageComplete)

    End Sub

    ''' <summary>
    ''' Reads state and percentage from _CADImport, not from the arguments, so a queued call shows
    ''' the latest values.
    ''' </summary>
    Private Sub CADImportStatusChange(ByVal state As CADTypes.FileLoadState, ByVal percentageComplete As Integer)

        Me.UpdateUIState()

    End Sub

#End Region

#Region "Control Events"

    Private Sub bnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnAbort.Click

        If (Not (Me._CADImport Is Nothing)) Then
            If (Me._CADImport.Busy = False) Then
                Me._CADImport.Reset()
            Else
                ' Disabling the button first means further clicks are not raised while the abort
                ' is in progress.
                Me.bnAbort.Enabled = False
                Me.pbProgress.Enabled = False
                Me._CADImport.Abort()
            End If
        End If

    End Sub

    Private Sub ucCADImport_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        Me._dragging = True
        Me._mouseX = Cursor.Position.X - Me.Parent.Left
        Me._mouseY = Cursor.Position.Y - Me.Parent.Top

    End Sub

    Private Sub ucCADImport_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        If (Me._dragging = True) Then
            ' The parent keeps the same offset from the cursor; for example, with an offset of 20
            ' and the cursor at X 300, Left becomes 280.
            Me.Parent.Top = Cursor.Position.Y - Me._mouseY
            Me.Parent.Left = Cursor.Position.X - Me._mouseX
        End If

    End Sub

    Private Sub ucCADImport_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

        Me._dragging = False

    End Sub

    Private Sub ucCADImport_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Fills the client area from (192, 219, 255) at the top to (230, 237, 247) at the bottom;
        ' Using disposes the brush after each paint.
        Using gradientBrush As LinearGradientBrush = New LinearGradientBrush(Me.ClientRectangle, Color.FromArgb(74 + 118, 132 + 87, 189 + 66), Color.FromArgb(205 + 25, 215 + 22, 235 + 12), LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(gradientBrush, Me.ClientRectangle)
        End Using
    End Sub

#End Region

End Class
