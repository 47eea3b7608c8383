''' <summary>
''' Hosts a TrackBar as a menu or context-menu item; the constructor gives a new TrackBar to the
''' base host and keeps it for read-only access.
''' </summary>
<System.Windows.Forms.Design.ToolStripItemDesignerAvailability(System.Windows.Forms.Design.ToolStripItemDesignerAvailability.MenuStrip Or System.Windows.Forms.Design.ToolStripItemDesignerAvailability.ContextMenuStrip)>
Public Class TrackBarMenuItem
    Inherits System.Windows.Forms.ToolStripControlHost
    Private _trackBar As TrackBar

    Public ReadOnly Property Trackbar As TrackBar
        Get
            Return _trackBar
        End Get
    End Property

    Public Sub New()
        ' Call the base constructor passing in a TrackBar instance.
        MyBase.New(New TrackBar())
        ' Reads back the control just passed to the base constructor, so the field and Control are
        ' the same TrackBar.
        _trackBar = DirectCast(Me.Control, TrackBar)
        _trackBar.BackColor = Color.White
    End Sub
End Class
