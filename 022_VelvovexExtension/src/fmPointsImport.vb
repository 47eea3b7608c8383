' Reads a text file of points, one per line as three numbers with an optional name, and finds the
' nearest face or edge point on the CAD model for each, within a search radius of 5. Each point is
' drawn in the scene markup with a red sphere, an orange arrow and, when not snapping, a blue
' sphere on the model; tip spheres for the active probe can be drawn as well. The snap-to-model
' toggle chooses between file positions and model positions, both for the display and for the
' features created on OK. On OK each point becomes a Point feature fed one touch data point in
' machine coordinates. OK and Cancel both clear the markers before closing.
Option Compare Text

Imports Velvovex.A3DCommonUI
Imports Velvovex.A3DUtilities
Imports Velvovex.DME
Imports Velvovex.GlobalTypes
Imports Velvovex3D
Imports System.IO

Friend Class fmPointsImport

  Private ReadOnly _cadSystem As CADSystem
  Private ReadOnly _importedPointMaterial As IMaterial = New SolidColorMaterial(Color.Red)
  Private ReadOnly _closestPointMaterial As IMaterial = New SolidColorMaterial(Color.Blue)
  Private ReadOnly _importedPointArrowMaterial As IMaterial = New SolidColorMaterial(Color.DarkOrange)
  ''' <summary>
  ''' Holds the point spheres and arrows; ShowPoints empties and refills it on every call.
  ''' </summary>
  Private ReadOnly _importedPointVisuals As VisualCollection
  ''' <summary>
  ''' Holds one translucent stylus-sized sphere per point; it is filled only while tbShowPoints is
  ''' checked.
  ''' </summary>
  Private ReadOnly _tipVisuals As VisualCollection
  Private ReadOnly _tipMaterial As IMaterial = New TranslucentColorMaterial(Color.Red, 0.5)


#Region "Class Subs"


  ''' <summary>
  ''' Both collections are attached to the scene markup, so their contents stay visible until
  ''' cleared. The initial filename only sets the folder where Browse starts.
  ''' </summary>
  Public Sub New(cadSystem As CADSystem, initialFilename As String)
    InitializeComponent()
    MakeTop()
    SetAllText(Me, Nothing)

    _cadSystem = cadSystem
    _importedPointVisuals = New VisualCollection(_cadSystem.Scene.Markup)
    _tipVisuals = New VisualCollection(_cadSystem.Scene.Markup)
    Filename = initialFilename
  End Sub


  Public Property Filename As String


  Private Sub tbShowPoints_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbShowPoints.Click
    UpdateTipVisuals()
  End Sub

#End Region


#Region "Private Variables"


  ''' <summary>
  ''' Stays Nothing until a file has been loaded, so every reader checks for Nothing first.
  ''' </summary>
  Private _importedPoints As List(Of ImportedDataPoint)
  Private _snapToModel As Boolean


  Private Class ImportedDataPoint
    Public Name As String
    Public Point As CoOrdinate
    Public ClosestPointOnModel As CoOrdinate
    Public ReadOnly Property DistanceToModel As Double
      Get
        Return ClosestPointOnModel.Distance(Point)
      End Get
    End Property
    ''' <summary>
    ''' The inverse of the surface normal at the closest point, so it points into the material. It
    ''' places the arrow start and the tip centre.
    ''' </summary>
    Public ApproachVector As Vector
  End Class


#End Region


#Region "Branch Events"


  ''' <summary>
  ''' A point that fails with an exception stops the loop, but the features already created are
  ''' kept. The markers are cleared and the form closes in every case.
  ''' </summary>
  Private Sub tbImportPoints_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbOK.Click

    If _importedPoints IsNot Nothing AndAlso _importedPoints.Count > 0 Then
      Try

        For Each importItem As ImportedDataPoint In _importedPoints
          Dim newFeature As Object = Nothing
          ' The created feature comes back through newFeature; if it is not a Feature, that point
          ' is skipped.
          A3D.DME.AppInvoke_AppCommand("CreateFeature", "Point", newFeature)
          Dim newPoint As A3DCore.Feature = TryCast(newFeature, A3DCore.Feature)
          If newPoint IsNot Nothing Then
            Dim newDataPoint = CreateDataPoint(importItem)
            If newDataPoint IsNot Nothing Then
              newPoint.PointsTaken(_cadSystem.CADWorkpiece, New List(Of DataPoint) From {newDataPoint})
            End If
            ' The name is still applied when CreateDataPoint returned Nothing.
            If Not String.IsNullOrWhiteSpace(importItem.Name) Then
              newPoint.FeatureName = importItem.Name
            End If
          End If
        Next
        A3D.EventManager.RaiseEvent_ResizeAndRedraw(True, True)
      Catch ex As Exception
        ErrorMessage.Show(ParentForm, 0, ex, "CAD Points Import", ex.Message)
      End Try
    End If
    _importedPointVisuals.Clear()
    _tipVisuals.Clear()
    Me.Close()

  End Sub


  Private Sub tbCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbCancel.Click

    _importedPointVisuals.Clear()
    _tipVisuals.Clear()
    Me.Close()

  End Sub


  ''' <summary>
  ''' Starts in the folder of the current file, or in the application data path. Filename takes
  ''' whatever the dialog returns, and the point list is replaced only when that file exists.
  ''' </summary>
  Private Sub bnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnBrowse.Click

    Dim dir As String = SystemInfo.ApplicationDataPath
    If Not String.IsNullOrWhiteSpace(Filename) Then
      dir = Path.GetDirectoryName(Filename.Trim())
    End If
    Filename = PathBrowser.GetFileForReading("Select file to import", dir, "", "Text Files (*.txt)|*.txt|All files (*.*)|*.*")
    If Not String.IsNullOrEmpty(Filename) Then
      txFilename.Text = Filename
      If File.Exists(Filename) Then
        _importedPoints = GetImportedPointsFromfile(Filename)
        ShowPoints()
        txPointsInfo.Text = String.Format(MyLanguageFile.MsgString(5426), _importedPoints.Count)
      End If
    End If

  End Sub


  Private Sub tbSnapToModel_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbSnapToModel.CheckedChanged
    _snapToModel = tbSnapToModel.Checked
    ShowPoints()
    UpdateTipVisuals()
  End Sub


#End Region


#Region "Class Functions"


  Private Sub ShowPoints()
    _importedPointVisuals.Clear()
    If _importedPoints IsNot Nothing Then
      For Each importedPoint As ImportedDataPoint In _importedPoints
        Dim pointToShow As CoOrdinate = If(_snapToModel, importedPoint.ClosestPointOnModel, importedPoint.Point)
        _importedPointVisuals.Add(New SphereVisual(pointToShow, 0.1) With {.Material = _importedPointMaterial})
        ' When snapping, the red sphere already sits on the model point, so the blue sphere is
        ' left out.
        If Not _snapToModel Then _importedPointVisuals.Add(New SphereVisual(importedPoint.ClosestPointOnModel, 0.1) With {.Material = _closestPointMaterial})
        ' The arrow ends at the shown point and starts four approach-vector lengths before it. For
        ' example, point (10,0,0) with approach (0,0,-1) gives an arrow from (10,0,4) down onto
        ' the point.
        _importedPointVisuals.Add(New LineVisual3D(pointToShow - importedPoint.ApproachVector * 4, pointToShow, 3, New ArrowStyle(ArrowLocationEnum.End)) With {.Material = _importedPointArrowMaterial})
      Next
    End If
    UpdateTipVisuals()
  End Sub


  Private Sub UpdateTipVisuals()
    _tipVisuals.Clear()
    If _importedPoints IsNot Nothing AndAlso _importedPoints.Count > 0 AndAlso tbShowPoints.Checked Then

      For Each importedPoint As ImportedDataPoint In _importedPoints
        Dim pointToTouch As CoOrdinate = If(_snapToModel, importedPoint.ClosestPointOnModel, importedPoint.Point)
        Dim p = A3D.DME.Controller.ProbeManager.ActiveProbe
        ' Moves the tip centre one stylus radius back along the approach, so a sphere of that
        ' radius touches the point. For example, radius 1 at (10,0,0) with approach (0,0,-1) puts
        ' the centre at (10,0,1).
        Dim tipPos = pointToTouch - importedPoint.ApproachVector * p.StylusRadius
        _tipVisuals.Add(New SphereVisual(tipPos, p.StylusRadius) With {.Material = _tipMaterial})
      Next

    End If

  End Sub


  ''' <summary>
  ''' The first bad line shows a message and stops parsing; success is then False and an empty list
  ''' is returned. An empty file returns an empty list. A blank line, including a trailing one,
  ''' splits into no fields and counts as a bad line.
  ''' </summary>
  Private Function GetImportedPointsFromfile(importFile As String) As List(Of ImportedDataPoint)

    Dim returnList As New List(Of ImportedDataPoint)
    Try
      Dim coordList As New List(Of CoOrdinate)
      Dim nameList As New List(Of String)
      Dim success As Boolean = False
      Dim allLines() As String = File.ReadAllLines(importFile)
      If allLines.Length > 0 Then
        success = True
      End If

      For lineNo As Integer = 0 To allLines.Length - 1
        Dim splitLine = allLines(lineNo).Trim()
        Dim elements As List(Of String) = SplitPointImportLine(splitLine)
        If elements.Count = 3 OrElse elements.Count = 4 Then
          Dim newCoOrd = CoordinateFromStringValues(elements)
          If newCoOrd.Valid Then
            coordList.Add(newCoOrd)
            Dim pointName As String = ""
            If elements.Count = 4 Then
              'Remove any quotes
              pointName = elements(3).Replace("""", "")
            End If
            nameList.Add(pointName)
          Else
            A3DMsgBox($"Invalid Coordinate at line: {lineNo + 1}{Environment.NewLine}{Environment.NewLine}Text: [{splitLine}]", MsgBoxStyle.Critical)
            success = False
            Exit For
          End If
        Else
          A3DMsgBox($"Line: {lineNo + 1} format incorrect, expected 3 numbers separated by a space character (with optional 4th entry for name){Environment.NewLine}{Environment.NewLine}Text: [{splitLine}]", MsgBoxStyle.Critical)
          success = False
          Exit For
        End If
      Next

      If success Then
        returnList = GetCADDataFromPoints(coordList)

      End If

      ' GetCADDataFromPoints drops points that have no model hit. If any point is dropped, the
      ' counts differ and no point gets a name.
      If returnList.Count = nameList.Count Then
        For index As Integer = 0 To returnList.Count - 1
          returnList(index).Name = nameList(index)
        Next
      End If
    Catch ex As Exception
      ErrorMessage.Show(ParentForm, 0, ex, "Points Import", ex.Message)
    End Try

    Return returnList

  End Function


  ''' <summary>
  ''' Splits on spaces that lie outside double quotes, and treats a run of spaces as one separator.
  ''' For example, 1 2 3 "A B" gives 1, 2, 3 and "A B", with the quotes kept; the caller strips
  ''' them. Tabs are not separators. The caller trims the line, so no empty first field appears.
  ''' </summary>
  Private Function SplitPointImportLine(line As String) As List(Of String)
    Dim returnList As New List(Of String)
    Try
      Dim prev As Integer = 0
      Dim curr As Integer = 0
      Dim inQuote As Boolean = False
      Do While curr < line.Length
        Do While curr < line.Length
          If line(curr) = """" Then
            inQuote = Not inQuote
          ElseIf Not inQuote AndAlso line(curr) = " " Then
            Exit Do
          End If
          curr += 1
        Loop
        returnList.Add(line.Substring(prev, curr - prev))
        curr += 1
        Do While curr < line.Length AndAlso line(curr) = " "
          curr += 1
        Loop
        prev = curr
      Loop
    Catch ex As Exception
      ErrorMessage.Show(ParentForm, 0, ex, "SplitPointImportLine", ex.Message)
    End Try
    Return returnList
  End Function


  ''' <summary>
  ''' When any of the first three fields fails to parse, the coordinate is returned as constructed;
  ''' the caller reads Valid to reject it. Double.TryParse follows the current culture's number
  ''' format.
  ''' </summary>
  Private Function CoordinateFromStringValues(vals As List(Of String)) As CoOrdinate
    Dim returnCoOrdinate As New CoOrdinate(True)
    Dim x, y, z As Double
    If vals.Count >= 3 AndAlso Double.TryParse(vals(0), x) AndAlso Double.TryParse(vals(1), y) AndAlso Double.TryParse(vals(2), z) Then
      returnCoOrdinate.SetAs(MetricVal(True, x), MetricVal(True, y), MetricVal(True, z))
    End If
    Return returnCoOrdinate
  End Function


  Private Function GetCADDataFromPoints(points As List(Of CoOrdinate)) As List(Of ImportedDataPoint)

    ' All searches run against the model with handle 1.
    Dim cadModel As IntPtr = VelvovexCAD.GeometryEngine_GetModel(1)

    Dim returnCADData As New List(Of ImportedDataPoint)
    For Each testCoord As CoOrdinate In points
      ' Each search looks for a face or an edge within radius 5 of the file point, with a zero
      ' approach vector.
      Dim searchQuery As New VelvovexCAD.ClosestPointQuery()
      searchQuery.testPoint = testCoord
      searchQuery.approachVector = CoOrdinate.Origin
      searchQuery.searchRadius = 5
      searchQuery.whatToFind = VelvovexCAD.EntityType.Face Or VelvovexCAD.EntityType.Edge
      Dim result = VelvovexCAD.Model_FindClosestPoint(cadModel, searchQuery)
      If result Then
        returnCADData.Add(New ImportedDataPoint() With {.Point = testCoord, .ClosestPointOnModel = searchQuery.closestPoint, .ApproachVector = New Vector(searchQuery.surfaceNormal).Inverse})
      Else
        ' A point with no hit shows one message and is left out of the result.
        A3DMsgBox(MyLanguageFile.MsgString(4897))
      End If
    Next
    Return returnCADData

  End Function


  ''' <summary>
  ''' Uses the same snap choice and the same tip offset as the tip spheres, but after moving the
  ''' point and the vector from CAD into machine coordinates. Returns Nothing if anything throws.
  ''' </summary>
  Private Function CreateDataPoint(dp As ImportedDataPoint) As DataPoint
    Dim touchPoint As DataPointTouchCAD = Nothing
    Try
      Dim importPoint As CoOrdinate = If(_snapToModel, dp.ClosestPointOnModel, dp.Point)
      Dim csPoint As CoOrdinate = _cadSystem.WorkpieceTypeProperties.TransformCADToMachine.Shift(importPoint)
      Dim csVector As Vector = _cadSystem.WorkpieceTypeProperties.TransformCADToMachine.Shift(dp.ApproachVector)

      Dim p = A3D.DME.Controller.ProbeManager.ActiveProbe
      Dim tipPos = csPoint - csVector * p.StylusRadius

      touchPoint = New DataPointTouchCAD(tipPos, csVector, New DataPointProbeCommonData(p))

    Catch ex As Exception
      ErrorMessage.Show(ParentForm, 0, MyLanguageFile.MsgString(361), ex.Message)
    End Try

    Return touchPoint

  End Function

#End Region

End Class
