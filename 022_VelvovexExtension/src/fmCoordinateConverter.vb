' Converts a point and direction between CAD coordinates and a component coordinate system in two
' linked sets of text boxes. Editing either set recomputes the other through the
' ICadCoordinateSystem passed in, and a shared flag stops the recomputed values from converting
' back again. A CAD point can also be set by a closest-face query on the model, started from the
' typed ray or from a ray under the mouse while the form acts as the view's interaction handler.
' Either point can be copied to the clipboard as a coordinate and vector pair.
Imports Velvovex.A3DCommonUI
Imports Velvovex.A3DUtilities
Imports Velvovex.GlobalTypes

Imports VelvovexCAD

Friend Class fmCoordinateConverter
    Inherits BaseForm
    Implements IInteractionHandler

    ''' <summary>
    ''' The view that receives the form as its interaction handler during picking and that supplies
    ''' screen rays in OnEvent.
    ''' </summary>
    Private _view As IView
    Private _coordinateSystem As ICadCoordinateSystem
    ''' <summary>
    ''' True while SetCADPoint or SetComponentPoint write text boxes, so the TextChanged handlers
    ''' skip conversion and the two sets do not keep updating each other.
    ''' </summary>
    Private _suppressTextChangedEvents As Boolean

    ''' <summary>
    ''' Both fields are assigned before InitializeComponent, so any TextChanged raised while the
    ''' designer sets up the text boxes finds them already set.
    ''' </summary>
    Public Sub New(coordinateSystem As ICadCoordinateSystem, view As IView)
        _coordinateSystem = coordinateSystem
        _view = view

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        MakeTop()
    End Sub

    Private Sub fmCoordinateConverter_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only a Normal window's location is stored, so a minimized or maximized position is not
        ' saved as the restore location.
        If Me.WindowState = FormWindowState.Normal Then
            CADProgramSettings.UserPreferences.CoordinateConverterFormLocation = Me.Location
        End If
    End Sub

    Private Sub fmCoordinateConverter_Load(sender As Object, e As EventArgs) Handles Me.Load
        ControlText.Tooltip(ToolTip1, Me, 3259)
        ControlText.Tooltip(tbSetCADNormal, 3260)
        ControlText.Tooltip(tbSelectPoint, 3261)

        For Each tb As TextBox In {txiCAD, txjCAD, txkCAD, txiComponent, txjComponent, txkComponent}
            ControlText.Tooltip(ToolTip1, tb, 4907)
        Next
    End Sub

    Private Sub fmCoordinateConverter_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Detaches the form from the view so that mouse events are no longer sent to a closed
        ' form.
        _view.TheInteractionHandler = Nothing
    End Sub

    Private Sub tbCancel_Click(sender As Object, e As EventArgs) Handles tbCancel.Click
        Me.Close()
    End Sub

    Private Sub tbSetCADNormal_Click(sender As Object, e As EventArgs) Handles tbSetCADNormal.Click
        Dim p = GetCADPoint()
        If Not p.Valid Then
            A3DMsgBox(MyLanguageFile.MsgString(3262, 0), MsgBoxStyle.OkOnly, Nothing)
        Else
            ' Uses the typed CAD point and direction as the search ray, with a radius of 5 here
            ' against 2 in OnEvent. A non-zero result means a face was found.
            Dim q As New VelvovexCAD.ClosestPointQuery()
            q.testPoint = p.Coordinate
            q.approachVector = New CoOrdinate(p.Vector)
            q.searchRadius = 5
            q.whatToFind = EntityType.Face
            Dim result = VelvovexCAD.Model_FindClosestPoint(VelvovexCAD.GeometryEngine_GetModel(1), q)
            If result <> 0 Then
                Dim d = New Vector(q.surfaceNormal, True)
                ' The stored direction is the inverse of the surface normal at the hit point.
                SetCADPoint(New CoordAndVec(q.closestPoint, d.Inverse))
                CalculateComponentPoint()
            Else
                ' These assignments are not suppressed, so each cleared box raises TextChanged and
                ' recomputes the component point. GetCADPoint then falls back to the default
                ' vector because the direction no longer parses.
                txiCAD.Text = ""
                txjCAD.Text = ""
                txkCAD.Text = ""
                A3DMsgBox(MyLanguageFile.MsgString(4897, 0), MsgBoxStyle.OkOnly, Nothing)
            End If
        End If
    End Sub

    Private Sub tbSelectPoint_Click(sender As Object, e As EventArgs) Handles tbSelectPoint.Click
        ' Picking is on only while the button is checked. Unchecking it detaches the form from the
        ' view.
        _view.TheInteractionHandler = CType(If(tbSelectPoint.Checked, Me, Nothing), IInteractionHandler)
    End Sub

    Private Sub txCAD_TextChanged(sender As Object, e As EventArgs) Handles txiCAD.TextChanged, txjCAD.TextChanged, txkCAD.TextChanged, txXCAD.TextChanged, txYCAD.TextChanged, txZCAD.TextChanged
        If Not _suppressTextChangedEvents Then
            CalculateComponentPoint()
        End If
    End Sub

    Private Sub txComponent_TextChanged(sender As Object, e As EventArgs) Handles txiComponent.TextChanged, txjComponent.TextChanged, txkComponent.TextChanged, txXComponent.TextChanged, txYComponent.TextChanged, txZComponent.TextChanged
        If Not _suppressTextChangedEvents Then
            CalculateCADPoint()
        End If
    End Sub

    ''' <summary>
    ''' The CAD boxes are read, converted, and written into the component boxes.
    ''' </summary>
    Private Sub CalculateComponentPoint()
        SetComponentPoint(_coordinateSystem.CadToComponent(GetCADPoint()))
    End Sub

    Private Sub CalculateCADPoint()
        SetCADPoint(_coordinateSystem.ComponentToCad(GetComponentPoint()))
    End Sub

    Private Sub SetComponentPoint(p As CoordAndVec)
        _suppressTextChangedEvents = True

        ' Positions use FormatLinearValue and direction components use FormatMetricLinearValue, so
        ' the two kinds may be shown differently.
        txXComponent.Text = UIFormatting.FormatLinearValue(p.Coordinate.X)
        txYComponent.Text = UIFormatting.FormatLinearValue(p.Coordinate.Y)
        txZComponent.Text = UIFormatting.FormatLinearValue(p.Coordinate.Z)
        txiComponent.Text = UIFormatting.FormatMetricLinearValue(p.Vector.i)
        txjComponent.Text = UIFormatting.FormatMetricLinearValue(p.Vector.j)
        txkComponent.Text = UIFormatting.FormatMetricLinearValue(p.Vector.k)

        _suppressTextChangedEvents = False
    End Sub

    ''' <summary>
    ''' The TryParse results only gate the read, and the coordinate itself comes from
    ''' MetricValCoordinate on the raw text. The direction is read only when all three positions
    ''' parse. For example, if X is 10 and Y is abc, both coordinate and vector keep their defaults
    ''' even when i, j and k are valid.
    ''' </summary>
    Private Function GetComponentPoint() As CoordAndVec
        Dim c = New CoOrdinate(True)
        Dim v = New Vector(True)

        Dim x, y, z As Double
        If Double.TryParse(txXComponent.Text, x) AndAlso
            Double.TryParse(txYComponent.Text, y) AndAlso
            Double.TryParse(txZComponent.Text, z) Then

            c = UIFormatting.MetricValCoordinate(True, txXComponent.Text, txYComponent.Text, txZComponent.Text)

            Dim i, j, k As Double
            If Double.TryParse(txiComponent.Text, i) AndAlso
                Double.TryParse(txjComponent.Text, j) AndAlso
                Double.TryParse(txkComponent.Text, k) Then
                v = New Vector(i, j, k)
            End If
        End If

        Return New CoordAndVec(c, v)
    End Function


    Private Sub SetCADPoint(p As CoordAndVec)
        _suppressTextChangedEvents = True
        txXCAD.Text = UIFormatting.FormatLinearValue(p.Coordinate.X)
        txYCAD.Text = UIFormatting.FormatLinearValue(p.Coordinate.Y)
        txZCAD.Text = UIFormatting.FormatLinearValue(p.Coordinate.Z)

        txiCAD.Text = UIFormatting.FormatMetricLinearValue(p.Vector.i)
        txjCAD.Text = UIFormatting.FormatMetricLinearValue(p.Vector.j)
        txkCAD.Text = UIFormatting.FormatMetricLinearValue(p.Vector.k)
        _suppressTextChangedEvents = False
    End Sub

    Private Function GetCADPoint() As CoordAndVec
        Dim c = New CoOrdinate(True)
        Dim v = New Vector(True)

        Dim x, y, z As Double
        If Double.TryParse(txXCAD.Text, x) AndAlso
            Double.TryParse(txYCAD.Text, y) AndAlso
            Double.TryParse(txZCAD.Text, z) Then

            c = UIFormatting.MetricValCoordinate(True, txXCAD.Text, txYCAD.Text, txZCAD.Text)

            Dim i, j, k As Double
            If Double.TryParse(txiCAD.Text, i) AndAlso
                Double.TryParse(txjCAD.Text, j) AndAlso
                Double.TryParse(txkCAD.Text, k) Then
                v = New Vector(i, j, k)
            End If
        End If

        Return New CoordAndVec(c, v)
    End Function

    Private Sub miCopyCAD_Click(sender As Object, e As EventArgs) Handles miCopyCAD.Click
        ' The clipboard is cleared first and then given a DataObject holding the coordinate and
        ' vector as a Pair.
        Clipboard.Clear()
        Dim cv = GetCADPoint()
        Dim p = New Pair(Of CoOrdinate, Vector)(cv.Coordinate, cv.Vector)
        Dim data = New DataObject(p)
        Clipboard.SetDataObject(data)

    End Sub

    Private Sub miCopyComponent_Click(sender As Object, e As EventArgs) Handles miCopyComponent.Click
        Clipboard.Clear()
        Dim cv = GetComponentPoint()
        Dim p = New Pair(Of CoOrdinate, Vector)(cv.Coordinate, cv.Vector)
        Dim data = New DataObject(p)
        Clipboard.SetDataObject(data)
    End Sub

    ''' <summary>
    ''' Runs for each mouse event delivered while picking, casting the view ray under the cursor
    ''' against model faces. The hit point and its normal are shown only when the normal is Valid. A
    ''' pressed button ends picking by unchecking the button and detaching the handler, so the last
    ''' hit found stays in the boxes.
    ''' </summary>
    Public Sub OnEvent(e As MouseButtonEvent) Implements IInteractionHandler.OnEvent
        Dim p = _view.RayAt(e.X, e.Y)
        Dim q As New VelvovexCAD.ClosestPointQuery()
        q.testPoint = p.Coordinate
        q.approachVector = New CoOrdinate(p.Vector)
        q.searchRadius = 2
        q.whatToFind = EntityType.Face
        Dim result = VelvovexCAD.Model_FindClosestPoint(VelvovexCAD.GeometryEngine_GetModel(1), q)
        If result <> 0 Then
            Dim d = New Vector(q.surfaceNormal, True)
            If d.Valid Then
                SetCADPoint(New CoordAndVec(q.closestPoint, d))
                CalculateComponentPoint()
            End If
        End If
        If e.ButtonPressed Then
            tbSelectPoint.Checked = False
            _view.TheInteractionHandler = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Keyboard and touch events are ignored during picking.
    ''' </summary>
    Public Sub OnEvent(e As KeyboardEvent) Implements IInteractionHandler.OnEvent
    End Sub

    Public Sub OnEvent(e As TouchEvent) Implements IInteractionHandler.OnEvent
    End Sub
End Class
