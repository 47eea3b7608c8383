' Stands in for the host application's UI framework (Velvovex.A3DCommonUI): its base form,
' dockable and setup controls, panels, message boxes, colours and the setup-page list, as
' 022_VelvovexExtension uses them. Plain WinForms underneath.
Imports Velvovex.A3DUtilities
Imports Velvovex.GlobalTypes

Namespace Global.Velvovex.A3DCommonUI

    Partial Public Class UIProperties
        Public Enum UIColour
            None
            [Default]
            Transparent
            Background
            BackColour
            BackgroundColour86
            ucBackground
            ContainerBackGroundColour
            ContainerTitleBarColour
            Panel
            Panel1
            Frame
            Toolbar
            Heading
            ItemHeader
            Text
            FormText
            FormTextBox
            Foreground
            HostForeColour
            ListBackground
            ListText
            DataGridRowsBackground
            DataGridColumnHeaderText
            Highlight
            Warning
            White
            Black
            ARGrey
        End Enum
    End Class

    ''' <summary>The product's colour scheme.</summary>
    Partial Public Module ProductCustomisation
        Public ReadOnly Property UIBackgroundGradientTopColour As Color = Color.White
        Public ReadOnly Property UIBackgroundGradientBottomColour As Color = Color.Gainsboro
        Public Function GetUIColour(c As UIProperties.UIColour) As Color
            Select Case c
                Case UIProperties.UIColour.Transparent : Return Color.Transparent
                Case UIProperties.UIColour.Text, UIProperties.UIColour.FormText, UIProperties.UIColour.ListText,
                     UIProperties.UIColour.Foreground, UIProperties.UIColour.HostForeColour, UIProperties.UIColour.Black,
                     UIProperties.UIColour.DataGridColumnHeaderText : Return SystemColors.ControlText
                Case UIProperties.UIColour.FormTextBox, UIProperties.UIColour.ListBackground, UIProperties.UIColour.White,
                     UIProperties.UIColour.DataGridRowsBackground : Return SystemColors.Window
                Case UIProperties.UIColour.Highlight : Return SystemColors.Highlight
                Case UIProperties.UIColour.Warning : Return Color.Orange
                Case UIProperties.UIColour.ARGrey : Return Color.Gray
                Case Else : Return SystemColors.Control
            End Select
        End Function
        Public Sub SetAllControlColours(target As Object)
        End Sub
        Public Sub SetControlColours(target As Object, Optional foreground As Integer = 0, Optional background As Integer = 0)
        End Sub
    End Module

    ''' <summary>The host's error box: a message box with the context and message.</summary>
    Partial Public Class ErrorMessage
        Public Enum Options
            [Default]
            None
            Ignore
            ShowAsError
            Use_OK_Button
            enError
        End Enum
        Public Shared Sub Show(owner As IWin32Window, Optional options As Options = Options.Default, Optional a As Object = Nothing, Optional b As Object = Nothing,
                               Optional c As Object = Nothing, Optional d As Object = Nothing)
            Dim parts = {a, b, c, d}.Where(Function(x) x IsNot Nothing).Select(Function(x) If(TypeOf x Is Exception, DirectCast(x, Exception).Message, x.ToString()))
            Dim text = String.Join(Environment.NewLine, parts)
            Trace.WriteLine(text, "ErrorMessage")
            Dim handled = If({a, b, c, d}.OfType(Of Exception)().FirstOrDefault(), Err.GetException())
            If handled IsNot Nothing Then Console.Error.WriteLine("ErrorMessage: " & handled.ToString())
            If options <> Options.Ignore Then MessageBox.Show(owner, text, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub
    End Class

    Partial Public Module MessageBoxes
        Public Function A3DMsgBox(prompt As Object, Optional buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional title As Object = Nothing) As MsgBoxResult
            Dim text = If(TypeOf prompt Is String, CStr(prompt), MsgString(CInt(prompt)))
            Return MsgBox(text, buttons, If(title, ""))
        End Function
    End Module

    ''' <summary>A panel with the host's background colour.</summary>
    Partial Public Class ARPanel
        Public Property ARBackgroundColour As UIProperties.UIColour
    End Class

    Partial Public Class ARLabel
        Public Property ARBackgroundColour As UIProperties.UIColour
        Public Property ARForegroundColour As UIProperties.UIColour
    End Class

    Partial Public Class ARToolStrip
        Public Property ClickThrough As Boolean
        Public Property SuppressHighlighting As Boolean
    End Class

    Partial Public Class ARToolStripRibbon
        Public Property ClickThrough As Boolean
        Public Property SuppressHighlighting As Boolean
    End Class

    ''' <summary>A message panel shown over a form, closing itself after a timeout.</summary>
    Partial Public Class InfoPanel
        Public Enum PanelStartPosition
            CentreParent
            GUICenter
            LeftMiddle
            Manual
        End Enum
        Public Property StartPosition As PanelStartPosition
        Public Property MiniumSize As Size
        Public Property CentreText As Boolean
        Public Property Image As Image
        Public Property TextMargin As Integer
        Public Property Timeout As Integer
        Private WithEvents _timer As New Timer
        Public Sub New(container As System.ComponentModel.IContainer)
            container?.Add(Me)
            Visible = False
        End Sub
        Public Overloads Sub Show(parent As Control, message As String, timeout As Integer, Optional location As Object = Nothing, Optional closeOnClick As Boolean = False,
                                  Optional centreText As Boolean = True, Optional image As Image = Nothing)
            Text = message
            Me.Timeout = timeout
            Me.CentreText = centreText
            If image IsNot Nothing Then Me.Image = image
            If parent IsNot Nothing AndAlso Me.Parent Is Nothing Then parent.Controls.Add(Me)
            Visible = True
            BringToFront()
            _timer.Stop()
            If timeout > 0 Then
                _timer.Interval = timeout
                _timer.Start()
            End If
        End Sub
        Public Sub Close(Optional delay As Integer = 0)
            _timer.Stop()
            Visible = False
        End Sub
        Private Sub _timer_Tick(sender As Object, e As EventArgs) Handles _timer.Tick
            Close()
        End Sub
    End Class

    ''' <summary>The host's base form.</summary>
    Partial Public Class BaseForm
        Public Property ARBackgroundColour As UIProperties.UIColour
        Public Property UsableClientSize As Size
            Get
                Return ClientSize
            End Get
            Set(value As Size)
                ClientSize = value
            End Set
        End Property
        Public Sub MakeTop()
            TopMost = True
        End Sub
        Public Sub MakeBottom()
            TopMost = False
        End Sub
        ''' <summary>Shows the form owned by <paramref name="owner"/>, or brings it to the front.</summary>
        Public Sub ShowOrActivate(owner As IWin32Window, Optional makeTop As Boolean = False)
            If Visible Then
                Activate()
            ElseIf TypeOf owner Is Form Then
                Show(DirectCast(owner, Form))
            Else
                Show()
            End If
        End Sub
        ''' <summary>Keeps the form on the screen of its owner.</summary>
        Public Sub CheckAndAdjustSizeAndLocationForMonitor(owner As Object)
            Dim area = Screen.FromControl(Me).WorkingArea
            If Width > area.Width Then Width = area.Width
            If Height > area.Height Then Height = area.Height
            If Not area.Contains(Location) Then Location = area.Location
        End Sub
        Public Sub SetUITheme()
        End Sub
    End Class

    ''' <summary>A control the host docks in its main window or floats in a form.</summary>
    Partial Public Class ucDockableControl
        Public ReadOnly Key As String
        Public ReadOnly Title As String
        Public Sub New()
        End Sub
        Public Sub New(key As String, title As String, caption As String, tooltip As String)
            Me.Key = key
            Me.Title = title
        End Sub
        Public Event Docked(sender As ucDockableControl, state As Boolean, cm As ContextMenuStrip)
        Protected _docked As Boolean
        Public ReadOnly Property IsDocked As Boolean
            Get
                Return _docked
            End Get
        End Property
        Public Overridable ReadOnly Property MainToolbar As ARToolStripRibbon
            Get
                Return Nothing
            End Get
        End Property
        Public Overridable ReadOnly Property CanDockStateChange As Boolean
            Get
                Return True
            End Get
        End Property
        Public Overridable ReadOnly Property Alignable As Boolean
            Get
                Return False
            End Get
        End Property
        Public Overridable Sub RestoreToolbar()
        End Sub
        ''' <summary>The host docks the control; it hands over its toolbar.</summary>
        Public Overridable Function DockMe(cm As ContextMenuStrip) As ARToolStripRibbon
            _docked = True
            RaiseEvent Docked(Me, True, cm)
            Return MainToolbar
        End Function
        Public Overridable Sub UnDockMe()
            _docked = False
            RaiseEvent Docked(Me, False, Nothing)
        End Sub
    End Class

    ''' <summary>A page of the host's setup dialog.</summary>
    Partial Public Class ucSetupControl
        Protected _controlsInError As New List(Of Control)
        Protected Sub ControlInError(c As Control)
            _controlsInError.Add(c)
        End Sub
        ''' <summary>Marks the controls in error red; True when there are any.</summary>
        Protected Function HighlightControlsInError() As Boolean
            For Each c In _controlsInError
                c.ForeColor = Color.Red
            Next
            Return _controlsInError.Count > 0
        End Function
        Protected Sub ResetControlsInError()
            For Each c In _controlsInError
                c.ForeColor = SystemColors.ControlText
            Next
            _controlsInError.Clear()
        End Sub
        Public Overridable Sub Initialise(userData As Object)
        End Sub
        Public Overridable Sub ControlDisposed()
        End Sub
        Protected Overridable Sub DoCancelChanges()
        End Sub
        Protected Overridable Sub DoValidateData(ByRef inError As Boolean)
        End Sub
        Protected Overridable Sub DoApplyChanges(ByRef inError As Boolean, ByRef disableClose As Boolean)
        End Sub
        ''' <summary>What the host's OK button does: validate, then apply. True when applied.</summary>
        Public Function ApplyChanges() As Boolean
            Dim inError As Boolean, disableClose As Boolean
            ResetControlsInError()
            DoValidateData(inError)
            If inError Then Return False
            DoApplyChanges(inError, disableClose)
            Return Not inError
        End Function
        Public Sub CancelChanges()
            DoCancelChanges()
        End Sub
    End Class

End Namespace

Namespace Global.Velvovex.GlobalTypes

End Namespace

Namespace Global.Velvovex.A3DControls.ToolStripExtensions

    ''' <summary>A track bar on a tool strip.</summary>
    Partial Public Class ToolStripTrackbar
        Public ReadOnly Property Trackbar As TrackBar
            Get
                Return DirectCast(Control, TrackBar)
            End Get
        End Property
    End Class

End Namespace

Namespace Global.Velvovex.GlobalTypes

    ''' <summary>A toolbar an extension adds to one of the host's ribbons.</summary>
    Partial Public Class UIAddin
        Public ReadOnly Key As String
        Public ReadOnly Toolbar As ToolStrip
        Public Sub New(key As String, toolbar As ToolStrip)
            Me.Key = key
            Me.Toolbar = toolbar
        End Sub
    End Class

    ''' <summary>The host's list of setup pages, by path.</summary>
    Public Class SetupInfoList(Of T)
        Public Class Entry
            Public Classification As String
            Public Key As String
            Public Text As String
            Public ParentPath As String
            Public UserData As Object
            Public ControlType As Type
        End Class
        Public ReadOnly Entries As New List(Of Entry)
        Public Sub AddItem(Of U As T)(classification As String, key As String, text As String, parentPath As String, userData As Object)
            Entries.Add(New Entry With {.Classification = classification, .Key = key, .Text = text, .ParentPath = parentPath, .UserData = userData, .ControlType = GetType(U)})
        End Sub
    End Class

End Namespace
