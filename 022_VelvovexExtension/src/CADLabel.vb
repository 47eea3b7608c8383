''' <summary>
''' The standard CAD dialog box frame and label.
''' The frame is created by setting specifics in the properties window.
''' </summary>
''' <remarks></remarks>
Public Class CADLabel
    Inherits Label

    Public BorderColour As Color

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' Drawn after the base paint, so the solid border sits over the label's own painting.
        ControlPaint.DrawBorder(e.Graphics, Me.DisplayRectangle, BorderColour, ButtonBorderStyle.Solid)
    End Sub

End Class
