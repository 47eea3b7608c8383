' Loads a CAD file into a CADViewer on a background thread and turns the viewer's progress
' callbacks into a load state with events. Load starts a thread that runs ImportThreadProc, which
' calls ImportFile. The viewer reports progress through FileLoadStateEvent, whose handler stores
' the state and percentage, throttles StatusChange by Increment, and raises the Done, Rendering,
' Aborted or Error event. Abort sets a flag that the handler turns into a cancel request, then
' waits for the thread. _state and _abort are read and written both by the caller and during the
' import.
Imports Velvovex.Instrumentation
Imports Velvovex.GlobalTypes

''' <summary>
''' For importing cad files into the viewer.
''' </summary>
Public Class CADImport
    <Security.SuppressUnmanagedCodeSecurity>
    Private Class Win32
        ''' <summary>
        ''' kernel32 call that writes the short 8.3 form of longPath into a caller-sized
        ''' StringBuilder of bufSize characters and returns the length written or needed, or zero on
        ''' failure.
        ''' </summary>
        <Runtime.InteropServices.DllImport("kernel32", EntryPoint:="GetShortPathName", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)>
        Public Shared Function GetShortPathName(ByVal longPath As String, ByVal shortPath As Text.StringBuilder, ByVal bufSize As Integer) As Integer
        End Function
    End Class

    Public Event StatusChange(ByVal filename As String, ByVal state As CADTypes.FileLoadState, ByVal percentageComplete As Integer)
    Public Event ImportFileDone()
    Public Event RenderingDone()
    Public Event ImportFileAborted()
    Public Event ImportFileError()

    ''' <summary>
    ''' Milliseconds Abort waits for the import thread to finish.
    ''' </summary>
    Private Const AbortTimeout As Integer = 60000

    Private WithEvents _CADViewer As CADViewer
    Private _filename As String
    Private _state As CADTypes.FileLoadState
    Private _percentageComplete As Integer
    ''' <summary>
    ''' Read by the viewer callback to request cancellation, and by ImportThreadProc to keep an
    ''' exception after Abort from being reported as an error.
    ''' </summary>
    Private _abort As Boolean
    Private _importThread As Threading.Thread

    'Percentage increment for displaying status.
    Private _increment As Integer
    ''' <summary>
    ''' Percentage sent with the last StatusChange; later progress is measured against it.
    ''' </summary>
    Private _lastPercentage As Integer

    Public Sub New(ByVal CADViewer As CADViewer)
        _CADViewer = CADViewer
        _filename = Nothing
        _state = CADTypes.FileLoadState.Initialising
        _percentageComplete = 0
        _abort = False
        _lastPercentage = 0
        _increment = 5
    End Sub

    ''' <summary>
    ''' Minimum rise in percent before another progress StatusChange is raised; the default is 5.
    ''' </summary>
    Public Property Increment() As Integer
        Get
            Return _increment
        End Get

        Set(ByVal Value As Integer)
            _increment = Value
        End Set
    End Property

    Public ReadOnly Property State() As CADTypes.FileLoadState
        Get
            Return _state
        End Get
    End Property

    ''' <summary>
    ''' Only Initialising, Rendering, Aborted and Error count as idle, Initialising only while no
    ''' import thread is running. Done counts as busy, so Reset
    ''' is needed before loading another file after a completed import.
    ''' </summary>
    Public ReadOnly Property Busy() As Boolean
        Get
            ' Copied to a local so the null check and IsAlive test use the same reference even if
            ' ImportThreadProc clears the field meanwhile.
            Dim t As Threading.Thread = _importThread
            ' Load sets Initialising before starting the thread, so Initialising with a live
            ' thread means an import is running.
            If _state = CADTypes.FileLoadState.Initialising AndAlso t IsNot Nothing AndAlso t.IsAlive Then Return True
            If _state = CADTypes.FileLoadState.Initialising OrElse
                _state = CADTypes.FileLoadState.Rendering OrElse
                _state = CADTypes.FileLoadState.Aborted OrElse
                _state = CADTypes.FileLoadState.[Error] Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public ReadOnly Property Filename() As String
        Get
            Return _filename
        End Get
    End Property

    Public ReadOnly Property PercentageComplete() As Integer
        Get
            Return _percentageComplete
        End Get
    End Property

    Public Sub Abort()
        Try
            ' The flag is set first so the next viewer callback returns cancel and ImportFile can
            ' end while Join waits.
            _abort = True
            _state = CADTypes.FileLoadState.Aborted
            If _importThread IsNot Nothing Then
                _percentageComplete = 0
                RaiseEvent StatusChange(_filename, _state, _percentageComplete)
                ' Join returns False if the thread is still running after AbortTimeout; the result
                ' is only logged.
                Dim res As Boolean = _importThread.Join(AbortTimeout)
                Tracer.MyTrace.InformationMsg(GlobalTypes.Instrumentation.TS_CAD, "CADImport.Abort() thread joid returned: " & res.ToString)
            End If

        Catch ex As Exception
        End Try
    End Sub

    Public Sub Reset()
        Try
            'Only valid to reset if we have already completed an import and the data has not been
            'cleared.
            If _state = CADTypes.FileLoadState.Done OrElse _state = CADTypes.FileLoadState.Rendering Then
                _state = CADTypes.FileLoadState.Initialising
                ' Listeners get ImportFileAborted on a reset as well as on a real abort.
                RaiseEvent ImportFileAborted()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Load(ByVal filename As String)
        Try
            'Only valid initialise if we are not busy.
            If Not Me.Busy Then
                _filename = filename
                _state = CADTypes.FileLoadState.Initialising
                _percentageComplete = 0
                _lastPercentage = 0
                _abort = False

                'Need to read the file in a helper thread because CADViewer.ImportFile()
                'is not reentrant.
                _importThread = New Threading.Thread(Sub() ImportThreadProc(filename))
                ' A background thread does not keep the process alive if the application exits
                ' mid-import.
                _importThread.IsBackground = True
                _importThread.Start()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ImportThreadProc(ByVal filename As String)
        Try
            'Try load of the file.
            _CADViewer.ImportFile(filename, True)
            ' Cleared only on a normal return; after an exception the field keeps the finished
            ' thread, which Busy's IsAlive check treats as idle.
            _importThread = Nothing
        Catch ex As Exception
            ' After Abort the state stays Aborted and no error events are raised.
            If Not _abort Then
                _state = CADTypes.FileLoadState.[Error]
                RaiseEvent StatusChange(_filename, _state, _percentageComplete)
                RaiseEvent ImportFileError()
            End If
        End Try
    End Sub

    Private Sub _CADViewer_FileLoadStateEvent(ByVal loadState As CADTypes.FileLoadState, ByVal percentDone As Integer, ByRef cancel As Boolean) Handles _CADViewer.FileLoadStateEvent
        Try
            If _abort Then
                cancel = True
                ' Replacing the reported state makes the rest of this handler report, store and
                ' signal Aborted.
                loadState = CADTypes.FileLoadState.Aborted
            End If

            _percentageComplete = percentDone

            'Only show status if state change or if percentage changed by more than _increment
            If _state <> loadState OrElse _percentageComplete - _lastPercentage >= _increment Then
                RaiseEvent StatusChange(_filename, loadState, percentDone)
                _lastPercentage = percentDone
            End If

            ' Stored after the comparison above so that check sees the previous state.
            If _state <> loadState Then _state = loadState

            ' These events fire on every callback carrying the state, not only when it changes.
            Select Case loadState
                Case CADTypes.FileLoadState.[Error]
                    RaiseEvent ImportFileError()
                Case CADTypes.FileLoadState.Done
                    RaiseEvent ImportFileDone()
                Case CADTypes.FileLoadState.Rendering
                    RaiseEvent RenderingDone()
                Case CADTypes.FileLoadState.Aborted
                    RaiseEvent ImportFileAborted()
            End Select
        Catch ex As Exception
        End Try
    End Sub


End Class
