' Shows the progress of a best-fit computation in a panel that can be dragged. The caller resets
' the panel with Initialise, sends figures for each iteration through UpdateState and ends the run
' with Completed. One button first aborts the run, then acknowledges the result once the run has
' completed, and it raises a different event in each role. The fitting loop is not told about
' cancellation; it has to poll for it, because UpdateState copies the abort flag into its ByRef
' argument on each call.
Imports Velvovex.A3DCommonUI
Imports Velvovex.A3DUtilities

Friend Class ucBestFitProgress

    Public Event UserAborted()
    Public Event CompletionAcknowledged()

    ''' <summary>
    ''' Only the button sets this; UpdateState reads it back, so the fitting loop sees an abort
    ''' request on its next progress call.
    ''' </summary>
    Private _cancel As Boolean
    Private _dragging As Boolean
    Private _mouseX As Integer
    Private _mouseY As Integer
    ''' <summary>
    ''' Decides which event the shared button raises.
    ''' </summary>
    Private _completed As Boolean

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ProductCustomisation.SetAllControlColours(Me)

    End Sub

    Private Sub ucCADImport_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Initialise()
    End Sub

    ''' <summary>
    ''' Runs on Load as well; calling it again before reuse clears both flags, so a new run starts
    ''' in abort mode with the button enabled.
    ''' </summary>
    Friend Sub Initialise()

        _cancel = False
        _completed = False
        llStatus.Text = "Performing Best Fit..."
        llMode.Text = "0"
        llIteration.Text = "0"
        llRMSError.Text = ""
        llBestRMS.Text = ""

        bnOKOrAbort.Text = MyLanguageFile.MsgString(2002, 0)
        bnOKOrAbort.Enabled = True

    End Sub

    ''' <summary>
    ''' Both RMS labels get the same final value, which replaces the last best figure shown by
    ''' UpdateState.
    ''' </summary>
    Friend Sub Completed(err As CADSystem.CADError, RMSError As Double)
        _completed = True
        llStatus.Text = GetErrorDescription(err)
        bnOKOrAbort.Text = MyLanguageFile.MsgString(201, 0)
        bnOKOrAbort.Enabled = True
        llBestRMS.Text = UIFormatting.FormatLinearValue(RMSError)
        llRMSError.Text = UIFormatting.FormatLinearValue(RMSError)
    End Sub

    ''' <summary>
    ''' Any err value that is not listed leaves the status text empty.
    ''' </summary>
    Private Function GetErrorDescription(err As CADSystem.CADError) As String
        Dim result As String = ""

        Select Case err
            Case CADSystem.CADError.OK
                result = "Completed"
            Case CADSystem.CADError.ComputationError
                result = "Computation error"
            Case CADSystem.CADError.Error
                result = "Error"
            Case CADSystem.CADError.InvalidVector
                result = "Invalid vector"
            Case CADSystem.CADError.NotFound
                result = "Not found"
            Case CADSystem.CADError.Timeout
                result = "Timeout"
            Case CADSystem.CADError.UserAborted
                result = "User aborted"
            Case CADSystem.CADError.NoPointsToFit
                result = "No points to fit"
            Case CADSystem.CADError.InvalidPointsFitMode
                result = "Invalid Points Fit Mode"
        End Select

        Return result

    End Function

    ''' <summary>
    ''' cancel only becomes True after a click during a run, and it stays True until Initialise
    ''' clears the flag.
    ''' </summary>
    Friend Sub UpdateState(mode As Integer, iteration As Integer, bestRMSValue As Double, RMSError As Double, ByRef cancel As Boolean)
        cancel = _cancel
        llMode.Text = mode.ToString
        llIteration.Text = iteration.ToString
        llRMSError.Text = UIFormatting.FormatLinearValue(RMSError)
        llBestRMS.Text = UIFormatting.FormatLinearValue(bestRMSValue)
    End Sub

    Private Sub bnAbort_Click(sender As System.Object, e As System.EventArgs) Handles bnOKOrAbort.Click
        ' Disabling the button stops a second click from raising the event twice; Initialise or
        ' Completed enables it again.
        bnOKOrAbort.Enabled = False
        If _completed Then
            RaiseEvent CompletionAcknowledged()
        Else
            _cancel = True
            RaiseEvent UserAborted()
        End If
    End Sub

    Private Sub ucPointsFitProgress_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        _dragging = True
        ' Stores the cursor's offset from the parent's corner so that MouseMove keeps the same
        ' grab point. For example, a cursor at X 500 with the parent's Left at 420 gives 80;
        ' moving the cursor to X 600 then sets Left to 520.
        _mouseX = System.Windows.Forms.Cursor.Position.X - Parent.Left
        _mouseY = System.Windows.Forms.Cursor.Position.Y - Parent.Top
    End Sub

    Private Sub ucPointsFitProgress_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If _dragging Then
            Parent.Top = System.Windows.Forms.Cursor.Position.Y - _mouseY
            Parent.Left = System.Windows.Forms.Cursor.Position.X - _mouseX
        End If
    End Sub

    Private Sub ucPointsFitProgress_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        _dragging = False
    End Sub

    Private Sub ucPointsFitProgress_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Using br As New System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, ProductCustomisation.UIBackgroundGradientTopColour, ProductCustomisation.UIBackgroundGradientBottomColour, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(br, ClientRectangle)
        End Using
    End Sub

End Class
