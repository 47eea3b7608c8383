''' <summary>
''' Floating markup labels placed over a CAD viewer, each tied to one CAD point by index, with a
''' leader-line offset, an optional pop-up info panel and mouse dragging. MarkupLabelEventArgs
''' carries a label and mouse data to the shared Selected and Moving events. A left-button drag
''' raises Moving repeatedly with the mouse-down and current positions. The handler writes
''' NewLabelLocation and NewLineOffset back into the args, and the label commits them on mouse-up
''' and raises Moving once more with MoveCompleted set. A click that was not a drag raises Selected,
''' and labels are reset with Clear(Boolean) for reuse rather than removed.
''' </summary>
Friend Class MarkupLabelEventArgs
    Inherits EventArgs
    Friend MarkupLabel As MarkupLabel
    Friend MouseLocation As System.Drawing.Point
    Friend CurrentMouseLocation As System.Drawing.Point
    ''' <summary>
    ''' Filled in by the Moving handler and read back by the label after the event returns; a
    ''' handler that leaves them unset yields Point (0,0).
    ''' </summary>
    Friend NewLabelLocation As System.Drawing.Point
    Friend NewLineOffset As System.Drawing.Point
    Friend MoveCompleted As Boolean
    Friend Button As System.Windows.Forms.MouseButtons

    Friend Sub New(ByVal ml As MarkupLabel)
        MyBase.New()
        MarkupLabel = ml
    End Sub

    Friend Sub New(ByVal ml As MarkupLabel, ByVal completed As Boolean)
        MyBase.New()
        MarkupLabel = ml
        MoveCompleted = completed
    End Sub

    Friend Sub New(ByVal ml As MarkupLabel, ByVal startLocation As System.Drawing.Point, ByVal currentLocation As System.Drawing.Point)
        MyBase.New()
        MarkupLabel = ml
        MouseLocation = startLocation
        CurrentMouseLocation = currentLocation
    End Sub

End Class

Friend Class MarkupLabel
    Private Const MinDragDistance As Integer = 5

    Friend WithEvents Label As CADLabel
    Friend UsagePriority As Priority = Priority.Normal
    ''' <summary>
    ''' -1 means the label is bound to no CAD point; Clear(Boolean) restores it.
    ''' </summary>
    Friend CADPointIndex As Integer = -1
    Friend Angle As Double
    Friend LabelLocation As System.Drawing.Point
    Friend LineOffset As System.Drawing.Point
    Friend MarkupLine As LineVisual3D
    Friend CADPoint As CADTypes.Coordinate3D
    Friend PointColour As System.Drawing.Color
    ''' <summary>
    ''' Once true, later drags skip the distance threshold; set when a move is committed and reset
    ''' by Clear(Boolean).
    ''' </summary>
    Friend HasMoved As Boolean
    Friend InfoPanel As ucCADPointInfo

    Friend ReadOnly Property InfoPanelVisible As Boolean
        Get
            Return (InfoPanel IsNot Nothing) AndAlso InfoPanel.Visible
        End Get
    End Property

    Friend ReadOnly Property LineLocation As System.Drawing.Point
        Get
            Return New System.Drawing.Point(LabelLocation.X + LineOffset.X, LabelLocation.Y + LineOffset.Y)
        End Get
    End Property

    Friend Sub HideInfo()

        If InfoPanel IsNot Nothing Then
            InfoPanel.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Detaches the info panel and label from their parent control, whereas Clear(Boolean) only
    ''' blanks and hides them for reuse.
    ''' </summary>
    Friend Sub Clear()

        If Label IsNot Nothing AndAlso Label.Parent IsNot Nothing AndAlso Label.Parent.Controls IsNot Nothing Then

            If InfoPanel IsNot Nothing Then
                Label.Parent.Controls.Remove(InfoPanel)
            End If
            Label.Parent.Controls.Remove(Label)
        End If
    End Sub

    ''' <summary>
    ''' Requires Label to already have a parent. Controls.Add puts the panel at the back of the
    ''' z-order, and moving it to index Count-2 puts it in front of the control that was backmost
    ''' before it.
    ''' </summary>
    Friend Sub CreateInfoPanel()

        InfoPanel = New ucCADPointInfo With {.Visible = False}
        Velvovex.A3DUtilities.ControlText.SetAllText(InfoPanel, Nothing)
        Label.Parent.Controls.Add(InfoPanel)
        If Label.Parent.Controls.Count > 2 Then
            Label.Parent.Controls.SetChildIndex(InfoPanel, Label.Parent.Controls.Count - 2)
        End If
    End Sub

    Friend Sub ShowOrHideInfo(ByVal cp As CADPoint, ByVal headerBackcolour As System.Drawing.Color, ByVal CADViewerControlSize As System.Drawing.Size)

        If InfoPanel IsNot Nothing AndAlso InfoPanel.Visible Then
            HideInfo()

            Return
        End If

        If InfoPanel Is Nothing Then
            CreateInfoPanel()
        End If
        InfoPanel.Visible = False
        InfoPanel.SetInfo(Label.Text, cp, headerBackcolour)

        Dim y As Integer = Label.Top
        Dim x As Integer = Label.Left

        '// Try to keep the panel in the viewer area
        If y + InfoPanel.Height + Label.Height > CADViewerControlSize.Height Then
            y = CADViewerControlSize.Height - (InfoPanel.Height + Label.Height)
        End If

        ' Continuing, with viewer width 600, label left 500 and panel width 200, x becomes 400.
        ' Since y 330 is above the label and x is left of it, the panel would cover the label, so
        ' it drops to the label's bottom.
        If x + InfoPanel.Width > CADViewerControlSize.Width Then
            x = CADViewerControlSize.Width - InfoPanel.Width
            If y <= Label.Top AndAlso x < Label.Left Then
                y = Label.Bottom
            End If
        End If

        InfoPanel.Top = y
        InfoPanel.Left = x
        InfoPanel.Visible = True
    End Sub


    ''' <summary>
    ''' Resets the label for reuse: blanks the text, optionally hides it, closes the info panel and
    ''' unlinks the point and line, while leaving it attached to its parent.
    ''' </summary>
    Friend Sub Clear(ByVal setNotVisable As Boolean)

        If Label IsNot Nothing Then
            Label.Text = ""
            If setNotVisable Then
                Label.Visible = False
            End If
        End If
        HideInfo()
        CADPointIndex = -1
        MarkupLine = Nothing
        HasMoved = False
    End Sub

#Region " Dragging "

    '// If we are re-doing the geometry, we don't want to have to remove markup labels
    '// Then we would have to add new ones and they would have to be at the same location, which doesn't look saisfactory.
    '// Let's just hide them and move/show them when new labels come into use!
    Private _dragging As Boolean
    Private _mouseDownLocation As System.Drawing.Point
    Private _newLabelLocation As Drawing.Point
    Private _newLineOffset As Drawing.Point
    Private _pointInfoLocationOnMouseDown As Drawing.Point

    Private Sub Label_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Label.MouseDown

        If e.Button <> System.Windows.Forms.MouseButtons.Left Then
            Return
        End If
        ' Cursor position offset by the parent's Left and Top. MouseMove computes it the same way,
        ' so the two can be subtracted.
        _mouseDownLocation = New System.Drawing.Point(System.Windows.Forms.Cursor.Position.X - Label.Parent.Left, System.Windows.Forms.Cursor.Position.Y - Label.Parent.Top)

        ' Remembers where the panel was, so MouseMove can tell whether the panel sits on the label
        ' and should follow it.
        _pointInfoLocationOnMouseDown = If(InfoPanel Is Nothing, Drawing.Point.Empty, InfoPanel.Location)

        _newLabelLocation = LabelLocation
        _newLineOffset = LineOffset

    End Sub


    Private Sub Label_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Label.MouseMove
        '// Everything else we do even when the right button is pressed, show info or right click context menu will appear in CADViewerControl
        '// But if left is not down return.

        If e.Button <> System.Windows.Forms.MouseButtons.Left Then
            Return
        End If

        Dim newMouseLocation As New System.Drawing.Point(System.Windows.Forms.Cursor.Position.X - Label.Parent.Left, System.Windows.Forms.Cursor.Position.Y - Label.Parent.Top)
        ' Drag starts once the rounded distance exceeds MinDragDistance: a move of (3,4) gives 5.0
        ' and stays a click, while (4,4) gives 5.7 and drags.
        Dim distance As Double = Math.Round(Math.Sqrt(Math.Pow(newMouseLocation.X - _mouseDownLocation.X, 2D) + Math.Pow(newMouseLocation.Y - _mouseDownLocation.Y, 2D)), 1)

        If HasMoved OrElse distance > MinDragDistance Then

            ' Also stops the MouseClick that comes with the release from raising Selected.
            _dragging = True

            Dim e1 As New MarkupLabelEventArgs(Me, _mouseDownLocation, newMouseLocation)
            RaiseEvent Moving(Me, e1)
            _newLabelLocation = e1.NewLabelLocation
            _newLineOffset = e1.NewLineOffset

            '// If there's an info panel open, move it too
            If InfoPanel IsNot Nothing AndAlso _pointInfoLocationOnMouseDown = LabelLocation Then
                InfoPanel.Location = _newLabelLocation
            End If

        End If
    End Sub

    Private Sub Label_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Label.MouseUp

        If _dragging Then
            _dragging = False
            ' Commits the last pending position only if it differs, then raises Moving a final
            ' time with MoveCompleted set.
            If _newLabelLocation <> LabelLocation Then


                LabelLocation = _newLabelLocation
                LineOffset = _newLineOffset
                HasMoved = True

                RaiseEvent Moving(Me, New MarkupLabelEventArgs(Me, completed:=True))

            End If
        End If

    End Sub

    Private Sub Label_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Label.MouseClick

        ' WinForms raises MouseClick before MouseUp, so after a drag _dragging is still true here
        ' and the click is ignored; MouseUp clears it afterwards.
        If Not _dragging Then
            Dim e1 As New MarkupLabelEventArgs(Me)
            e1.CurrentMouseLocation = e.Location
            e1.Button = e.Button
            RaiseEvent Selected(Me, e1)
        End If
    End Sub

#End Region

#Region " Events "

    ''' <summary>
    ''' Shared events: one subscription receives Selected and Moving from every MarkupLabel, and the
    ''' sender tells which label raised it.
    ''' </summary>
    Friend Shared Event Selected(sender As MarkupLabel, e As MarkupLabelEventArgs)
    Friend Shared Event Moving(sender As MarkupLabel, e As MarkupLabelEventArgs)

#End Region

    ''' <summary>
    ''' Any equals Normal Or Restricted, so a bitwise And with either flag matches it.
    ''' </summary>
    <Flags()>
    Friend Enum Priority
        None = 0
        Normal = 1
        Restricted = 2
        Any = 3
    End Enum
End Class
