' Shows one CAD point in a small floating panel: its contact coordinates, the closest point on the
' model and their per-axis difference. SetInfo fills and colours the labels, then lays out three
' equal-width columns with SetWidth. Each column starts one pixel right of the previous column's
' contact-point label. The mouse handlers share the drag offset fields: MouseDown sets them and
' MouseMove reads them until MouseUp.
Imports Velvovex.A3DUtilities

Class ucCADPointInfo
    Friend Event CloseMe()
    ''' <summary>
    ''' Index of the displayed point, copied from the CADPoint in SetInfo.
    ''' </summary>
    Friend PointIndex As Integer
    Private _dragging As Boolean
    Private _mouseX As Integer
    Private _mouseY As Integer
    Private _borderColour As Color = Color.DarkGray

    Friend Sub SetInfo(pointId As String, cp As CADPoint, headerColour As Color)
        Try
            PointIndex = cp.PointIndex

            Me.BorderStyle = BorderStyle.None
            _borderColour = cp.PointColour
            Me.llDescription.BorderStyle = BorderStyle.None
            Me.llDescription.BackColor = headerColour
            Me.llDescription.BorderColour = _borderColour
            Me.llX.BackColor = headerColour
            Me.llY.BackColor = headerColour
            Me.llZ.BackColor = headerColour

            Me.llDescription.Text = pointId
            Me.llCMMPointX.Text = UIFormatting.FormatLinearValue(cp.ContactPoint.X)
            Me.llCMMPointY.Text = UIFormatting.FormatLinearValue(cp.ContactPoint.Y)
            Me.llCMMPointZ.Text = UIFormatting.FormatLinearValue(cp.ContactPoint.Z)
            Me.llClosestPointX.Text = UIFormatting.FormatLinearValue(cp.ClosestPointOnModel.X)
            Me.llClosestPointY.Text = UIFormatting.FormatLinearValue(cp.ClosestPointOnModel.Y)
            Me.llClosestPointZ.Text = UIFormatting.FormatLinearValue(cp.ClosestPointOnModel.Z)

            ' The deltas are shown only when PointError is a number. Otherwise each axis shows a
            ' dash. For example, contact X 10.5 and closest X 10.2 give a delta X of 0.3.
            If Not Double.IsNaN(cp.PointError) Then
                Dim dX As Double = cp.ContactPoint.X - cp.ClosestPointOnModel.X
                Dim dY As Double = cp.ContactPoint.Y - cp.ClosestPointOnModel.Y
                Dim dZ As Double = cp.ContactPoint.Z - cp.ClosestPointOnModel.Z
                Me.llDeltaX.Text = UIFormatting.FormatLinearValue(dX)
                Me.llDeltaY.Text = UIFormatting.FormatLinearValue(dY)
                Me.llDeltaZ.Text = UIFormatting.FormatLinearValue(dZ)
            Else
                Me.llDeltaX.Text = "-"
                Me.llDeltaY.Text = "-"
                Me.llDeltaZ.Text = "-"
            End If

            Dim colX As New List(Of Label)({Me.llX, Me.llCMMPointX, Me.llClosestPointX, Me.llDeltaX})
            Dim colY As New List(Of Label)({Me.llY, Me.llCMMPointY, Me.llClosestPointY, Me.llDeltaY})
            Dim colZ As New List(Of Label)({Me.llZ, Me.llCMMPointZ, Me.llClosestPointZ, Me.llDeltaZ})

            SetWidth(colX)
            ' This relies on SetWidth(colX) having already fixed llCMMPointX's width, so the X
            ' column must be sized before the Y column is placed.
            colY.ForEach(Sub(l As Label) l.Left = llCMMPointX.Right + 1)
            SetWidth(colY)
            colZ.ForEach(Sub(l As Label) l.Left = llCMMPointY.Right + 1)
            SetWidth(colZ)

            ' The panel is sized to end one pixel past the Z column and the delta row, which
            ' leaves room for the border drawn in OnPaint.
            Me.Width = llCMMPointZ.Right + 1
            Me.Height = llDeltaX.Bottom + 1

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Each label is autosized to measure its natural width, and the largest width (never less than
    ''' curMaxLen) is then fixed on all of them. For example, widths 40, 55, 48 and 30 all become
    ''' 55.
    ''' </summary>
    Private Sub SetWidth(vals As List(Of Label), Optional curMaxLen As Integer = 0)
        vals.ForEach(Sub(l As Label) l.AutoSize = True)
        vals.ForEach(
            Sub(l As Label)
                If l.Width > curMaxLen Then curMaxLen = l.Width
            End Sub)
        vals.ForEach(Sub(l As Label) l.AutoSize = False)
        vals.ForEach(Sub(l As Label) l.Width = curMaxLen)
    End Sub


    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        If e.Button = MouseButtons.Left Then
            _dragging = True
            ' Stores the cursor's offset from the panel's Left and Top, so that MouseMove keeps
            ' the same grab point under the cursor.
            _mouseX = Cursor.Position.X - Me.Left
            _mouseY = Cursor.Position.Y - Me.Top
        End If
    End Sub

    Private Sub Me_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        If _dragging Then
            Me.Top = Cursor.Position.Y - _mouseY
            Me.Left = Cursor.Position.X - _mouseX
        End If
    End Sub

    Private Sub Me_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
        _dragging = False
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        ' Draws a one-pixel solid border in the colour taken from the point in SetInfo.
        ControlPaint.DrawBorder(e.Graphics, Me.ClientRectangle, _borderColour, ButtonBorderStyle.Solid)
        MyBase.OnPaint(e)
    End Sub
End Class

Class CADInfolabel
    Inherits Label
    Public BorderColour As Color = Color.Transparent

    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Hit-test messages (WM_NCHITTEST) are answered with HTTRANSPARENT. Mouse input then goes
        ' to the control underneath, so a drag can start over the label.
        If m.Msg = &H84 Then
            m.Result = New IntPtr(-1)
        Else
            MyBase.WndProc(m)
        End If
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub
End Class
