' Hosts a panel for defining a measurement plane by a normal vector and an offset. One
' ModelPlaneDetails object is edited by every handler and reported through PlaneChanged. The
' normal comes either from a CAD pick or from three typed components applied by bnSet; for a pick,
' tbSetPlane arms a wait and the host passes the pick to PointPicked. The offset is read from the
' up-down control by ValidateOffsetValue, which reports only while the normal is valid.
' EnablePlaneSelect tells the host when to stop or start CAD picking, and CloseMe asks it to
' remove the panel.
Imports A3DCore2.Velvovex3D
Imports Velvovex.A3DCommonUI.CustomiseUI
Imports Velvovex.A3DCommonUI.UIProperties
Imports Velvovex.A3DUtilities.ControlText
Imports Velvovex.Extension.Conversions
Imports Velvovex.GlobalTypes
Imports Velvovex.A3DUtilities.UIFormatting
Imports CADTypes = VelvovexCADInterface.CADTypes

Friend Class ucModelPlane

    Friend Const k_DefaultOffset As Double = 2.0#

    Friend Event PlaneChanged(ByVal planeDetails As ModelPlaneDetails)
    Friend Event EnablePlaneSelect(ByVal state As Boolean)
    Friend Event CloseMe()

    ''' <summary>
    ''' Holds the very object passed to the constructor, since it is a reference type, so every edit
    ''' here also changes the caller's instance.
    ''' </summary>
    Private _planeDetails As ModelPlaneDetails

    Friend Sub New(ByVal measurePlaneDetails As ModelPlaneDetails, ByVal offset As Double)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetText(Me, 4667, False) ' Measure Plane
        SetText(llOffset, 1699, False) ' Offset
        SetText(llSelectPlane, 4666, False) ' Select Plane on CAD model 
        SetText(tbSetPlane, 4666, Nothing) ' Select Plane on CAD model 
        _planeDetails = measurePlaneDetails
        ' A stored offset of zero counts as unset and is replaced by the supplied value.
        If (_planeDetails.Offset = 0.0#) Then
            _planeDetails.Offset = offset
        End If
        llSelectPlane.Visible = False

        'Set formatting
        Dim formatString As String
        If (MeasurementUnit = UIFormatting.MeasurementUnits.Metric) Then
            formatString = UIFormatting.DisplayFormMetric()
            udOffset.Increment = 1
        Else
            formatString = UIFormatting.DisplayFormInch()
            udOffset.Increment = 0.025
        End If
        ' Decimal places are the characters after the first comma or period in the display format.
        ' For "0.000", p becomes 2 and the count is three; a format with no separator sets p to
        ' its length, giving zero decimals.
        Dim p As Integer = formatString.IndexOfAny(New Char() {","c, "."c}, 0)
        If (p = -1) Then
            p = formatString.Length
        Else
            p += 1
        End If
        udOffset.DecimalPlaces = formatString.Substring(p).Length
        udOffset.Text = FormatLinearValue(_planeDetails.Offset)

        ShowCurrentNormal()

        ' Stores the shown offset and announces the starting plane, but only if the normal is
        ' already valid.
        ValidateOffsetValue()

        SetControlColours(Me, UIColour.ContainerBackGroundColour, UIColour.ContainerTitleBarColour)
        SetAllControlColours(Me)
    End Sub

    Private Sub bnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnClose.Click
        RaiseEvent CloseMe()
    End Sub

    Private Sub ShowCurrentNormal()
        txi.ForeColor = Color.Black
        txj.ForeColor = Color.Black
        txk.ForeColor = Color.Black
        If (_planeDetails.NormalValid) Then
            ' Shows each component to three decimals. The black colours set above clear any red
            ' marking left by bnSet.
            txi.Text = _planeDetails.Normal.i.ToString("0.000")
            txj.Text = _planeDetails.Normal.j.ToString("0.000")
            txk.Text = _planeDetails.Normal.k.ToString("0.000")
        Else
            txi.Text = ""
            txj.Text = ""
            txk.Text = ""
        End If
    End Sub

    Friend ReadOnly Property PlaneDetails() As ModelPlaneDetails
        Get
            Return _planeDetails
        End Get
    End Property

    ''' <summary>
    ''' The host calls this for each CAD pick, and it claims the pick through handled only while a
    ''' selection is pending. The zero offset set here is then replaced by ValidateOffsetValue with
    ''' the up-down's current value when the normal is valid.
    ''' </summary>
    Friend Sub PointPicked(ByVal point As CADTypes.Coordinate3D, ByVal normal As CADTypes.Vector3D, ByRef handled As Boolean)
        If (_planeDetails.WaitingForShapeSelection) Then
            handled = True
            _planeDetails.WaitingForShapeSelection = False
            llSelectPlane.Visible = False
            _planeDetails.Normal = FromCAD(normal)
            _planeDetails.NormalValid = True
            _planeDetails.Origin = FromCAD(point)
            _planeDetails.Offset = 0.0#

            ShowCurrentNormal()

            ValidateOffsetValue()
        End If
    End Sub

    Private Sub tbSetPlane_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbSetPlane.Click
        llSelectPlane.Visible = True
        llSelectPlane.BringToFront()
        _planeDetails.WaitingForShapeSelection = True
        _planeDetails.NormalValid = False
        _planeDetails.Offset = 0
        udOffset.Text = FormatLinearValue(_planeDetails.Offset)
        ' Picking is switched off, the cleared plane is reported, and then picking is switched on,
        ' so listeners see the invalid plane before the pick starts.
        RaiseEvent EnablePlaneSelect(False)
        RaiseEvent PlaneChanged(_planeDetails)
        RaiseEvent EnablePlaneSelect(True)
    End Sub

    Private Sub tbClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbClear.Click
        _planeDetails.WaitingForShapeSelection = False
        llSelectPlane.Visible = False
        RaiseEvent EnablePlaneSelect(False)
        _planeDetails.NormalValid = False
        _planeDetails.Offset = 0.0#
        ' Resets the shown offset to match the stored zero before the cleared plane is reported.
        udOffset.Value = 0.0#
        ShowCurrentNormal()
        RaiseEvent PlaneChanged(_planeDetails)
    End Sub

    Private Sub ValidateOffsetValue()
        ' Converts the up-down value with MetricVal before storing it. With no valid normal,
        ' neither the store nor the event happens.
        If (_planeDetails IsNot Nothing) AndAlso (_planeDetails.Normal.Valid) Then
            _planeDetails.Offset = MetricVal(True, Convert.ToDouble(udOffset.Value), False)
            RaiseEvent PlaneChanged(_planeDetails)
        End If
    End Sub

    Private Sub udOffset_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles udOffset.ValueChanged
        ValidateOffsetValue()
    End Sub

    Private Sub udOffset_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles udOffset.KeyDown
        ' Enter runs the same step as a value change.
        If (e.KeyCode = Keys.Enter) Then
            ValidateOffsetValue()
        End If
    End Sub

    Private Sub bnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnSet.Click
        Try
            Dim ok As Boolean = True
            Dim i As Double
            ' All three fields are parsed even after a failure, so every bad field turns red.
            If Not (Double.TryParse(txi.Text, i)) Then
                txi.ForeColor = Color.Red
                ok = False
            End If
            Dim j As Double
            If Not (Double.TryParse(txj.Text, j)) Then
                txj.ForeColor = Color.Red
                ok = False
            End If
            Dim k As Double
            If Not (Double.TryParse(txk.Text, k)) Then
                txk.ForeColor = Color.Red
                ok = False
            End If
            If (ok) Then
                ' A typed normal replaces a picked one but keeps the existing Origin. The offset
                ' restarts at zero and is then read back from the control and reported.
                _planeDetails.Normal = New Vector(i, j, k)
                _planeDetails.NormalValid = True
                _planeDetails.Offset = 0.0#
                udOffset.Value = 0.0#
                ValidateOffsetValue()
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
