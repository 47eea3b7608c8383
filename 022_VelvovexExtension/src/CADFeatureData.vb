' Holds one feature's CAD comparison against one dataset. The saved part is XML: error extremes,
' RMS, point counts, view and the locked label layout. The unsaved part is a list of CAD points
' built from the feature's measured data points. UpdateCADPoints brings that list in step with the
' measured points, using AddCADPoint to map each new point into the nominal datum system, and
' recomputes the statistics whenever the list reports a change. Setting either datum transform to
' a different value clears the points so the next update rebuilds them. The Feature object is
' saved only as an index, which RestoreReferences resolves again after loading.
#Region " Imports "

Imports System.Collections.ObjectModel
Imports System.Drawing
Imports System.Text
Imports Velvovex.A3DCommonUI
Imports Velvovex.A3DCore
Imports Velvovex.A3DUtilities
Imports Velvovex.Extension.CADTypes
Imports Velvovex.DME
Imports Velvovex.GlobalTypes
Imports Velvovex.Instrumentation
Imports System.Xml.Serialization

#End Region ' Imports

<Serializable()>
Public Class CADFeatureData

  ''' <summary>
  ''' Each instance gets its own new parameters object, built from the application's set-up compare
  ''' parameters in the constructor.
  ''' </summary>
  <XmlElement("CompareParameters")>
  Public CompareParameters As CADCompareParameters

#Region " Save "

  ''' <summary>
  ''' Kept in step by the Feature setter (the feature's Index, or -1 when there is none) and read
  ''' back by RestoreReferences to find the feature after loading.
  ''' </summary>
  <XmlElement("Feature")>
  Public zSer_FeatureIndex As Integer ' To save data
  <XmlElement("MaxError")>
  Public MaxErrorPositive As Double
  ''' <summary>
  ''' Holds the most negative error, saved under the XML name "MinError". Both extremes start at 0,
  ''' so if no valid error is negative this stays 0 and MaxErrorNegativePoint stays -1.
  ''' </summary>
  <XmlElement("MinError")>
  Public MaxErrorNegative As Double
  ''' <summary>
  ''' Point fields hold zero-based positions in CADPoints, or -1 when no valid point set them.
  ''' </summary>
  <XmlElement("MaxErrorPoint")>
  Public MaxErrorPositivePoint As Integer
  <XmlElement("MinErrorPoint")>
  Public MaxErrorNegativePoint As Integer
  <XmlElement("SmallestError")>
  Public SmallestError As Double
  <XmlElement("SmallestErrorPoint")>
  Public SmallestErrorPoint As Double
  <XmlElement("RMSError")>
  Public RMSError As Double
  <XmlElement("View")>
  Public View As CameraView
  <XmlElement("ModelOffset")>
  Public ModelOffset As Double
  <XmlElement("LockedLabels")>
  Public LockedLabels As LockedLabelsData
  <XmlElement("InfoPanel")>
  Public InfoPanel As FeatureInfoPanelData
  <XmlElement("DatasetId")>
  Public DatasetId As Guid
  <XmlElement("PointsUsed")>
  Public PointsUsed As Integer
  <XmlElement("PointsTotal")>
  Public PointsTotal As Integer

#End Region ' Save

  ''' <summary>
  ''' Defaults to True for the parameterless constructor, which the XML serializer calls when
  ''' loading. The feature constructor sets it to False until the first statistics pass.
  ''' </summary>
  Private _HasResults As Boolean = True

  <XmlIgnore()>
  Public Property HasResults As Boolean
    Get
      Return _HasResults
    End Get
    Set(value As Boolean)
      _HasResults = value
    End Set
  End Property

  Public Sub New()
    ' Goes through the property setter, so zSer_FeatureIndex starts at -1; when loading from XML
    ' the serializer then overwrites it with the saved index.
    Feature = Nothing
    View = New CameraView()
    RMSError = 0.0
    MaxErrorPositive = 0.0
    MaxErrorNegative = 0.0
    MaxErrorPositivePoint = -1
    MaxErrorNegativePoint = -1
    SmallestErrorPoint = -1.0
    ModelOffset = Double.NaN
    PointsUsed = -1
    PointsTotal = -1
    CompareParameters = New CADCompareParameters(CADProgramSettings.AppSettings.SetUp.CompareParameters)
    _CADPoints = New CADPoints()
  End Sub

  Public Sub New(theFeature As Feature, dataSetId As Guid)
    Me.New()
    Feature = theFeature
    Me.DatasetId = dataSetId
    HasResults = False
  End Sub

  <XmlIgnore()>
  Public Property Feature As Feature
    Get
      Return _feature
    End Get
    Set(value As Feature)
      _feature = value
      zSer_FeatureIndex = If(_feature IsNot Nothing, _feature.Index, -1)
    End Set
  End Property
  Private _feature As Feature
  ''' <summary>The feature, by the name some callers use.</summary>
  Friend ReadOnly Property FeatureReference As Feature
    Get
      Return _feature
    End Get
  End Property

  Friend ReadOnly Property InfoPanelVisible As Boolean
    Get
      Return InfoPanel IsNot Nothing AndAlso InfoPanel.Visible
    End Get
  End Property

  ''' <summary>
  ''' Creates the panel data on first use, so InfoPanelVisible reads False until this has been
  ''' called.
  ''' </summary>
  Friend Sub UpdateInfoPanelProperties(state As Boolean, location As Point)
    If InfoPanel Is Nothing Then
      InfoPanel = New FeatureInfoPanelData()
    End If
    InfoPanel.Visible = state
    InfoPanel.Location = location
  End Sub

  ''' <summary>
  ''' When labels are locked, takes a snapshot of each visible, labelled point whose label the
  ''' markup still returns, reusing the existing list. When labels are unlocked, it drops the
  ''' snapshot so nothing is saved.
  ''' </summary>
  Friend Sub UpdateLockedLabels(compareMarkup As CADCompareMarkup)

    Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)

    If compareMarkup.LabelsLocked Then
      If LockedLabels Is Nothing Then
        LockedLabels = New LockedLabelsData()
      Else
        LockedLabels.Labels.Clear()
      End If
      ' Records the point count so RestoreLockedLabels can reject a snapshot taken for a different
      ' set of points.
      LockedLabels.NumberOfPoints = CADPoints.Count

      For Each cadPoint As CADPoint In CADPoints
        If cadPoint.PointVisible AndAlso cadPoint.HasLabel Then
          Dim label As MarkupLabel = compareMarkup.GetLabel(cadPoint.LabelIndex)
          If label IsNot Nothing Then
            Dim lockedLabel As New LockedLabelData()
            lockedLabel.PointIndex = cadPoint.PointIndex
            lockedLabel.InfoPanelVisible = label.InfoPanelVisible
            If lockedLabel.InfoPanelVisible Then
              lockedLabel.InfoPanelLocation = label.InfoPanel.Location
            End If ' lockedLabel.InfoPanelVisible
            lockedLabel.LabelLocation = label.Label.Location
            lockedLabel.LineOffset = label.LineOffset
            LockedLabels.Labels.Add(lockedLabel)
          End If ' label IsNot Nothing
        End If ' cadPoint.PointVisible AndAlso cadPoint.HasLabel
      Next cadPoint
    Else
      LockedLabels = Nothing
    End If
  End Sub

  ''' <summary>
  ''' Reapplies the snapshot only when one exists and the point count still matches; otherwise the
  ''' markup is left untouched.
  ''' </summary>
  Friend Sub RestoreLockedLabels(compareMarkup As CADCompareMarkup, CADViewerSize As Size)

    Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)

    If (LockedLabels IsNot Nothing) AndAlso (LockedLabels.NumberOfPoints = Me.CADPoints.Count) Then
      compareMarkup.ClearLabelsAndMarkers()

      For i As Integer = 0 To LockedLabels.Labels.Count - 1
        Dim lockedLabel As LockedLabelData = LockedLabels.Labels(i)
        Dim label As New MarkupLabel()

        label.LabelLocation.X = lockedLabel.LabelLocation.X
        label.LabelLocation.Y = lockedLabel.LabelLocation.Y
        label.LineOffset.X = lockedLabel.LineOffset.X
        label.LineOffset.Y = lockedLabel.LineOffset.Y
        label.CADPointIndex = lockedLabel.PointIndex
        ' PointIndex is used directly as a position in the point list, and the loop counter i
        ' becomes the point's LabelIndex, so label indexes follow the saved order.
        Dim cadPoint As CADPoint = _CADPoints(lockedLabel.PointIndex)
        cadPoint.LabelIndex = i
        compareMarkup.RestoreLabel(label, cadPoint)

        If lockedLabel.InfoPanelVisible Then
          label.CreateInfoPanel()
          label.InfoPanel.Location = lockedLabel.InfoPanelLocation
          label.ShowOrHideInfo(cadPoint, label.Label.BackColor, CADViewerSize)
        End If ' lockedLabel.InfoPanelVisible
      Next i

      ' Marks the markup as locked again so the next UpdateLockedLabels keeps a snapshot rather
      ' than discarding it.
      compareMarkup.LabelsLocked = True
    End If ' (LockedLabels IsNot Nothing) AndAlso (LockedLabels.NumberOfPoints = Me.CADPoints.Count)
  End Sub

#Region "Compare data - not saved"

  ''' <summary>
  ''' Private and exposed only through a Friend read-only property, so the XML serializer does not
  ''' write these points; they are rebuilt by UpdateCADPoints.
  ''' </summary>
  Private _CADPoints As CADPoints

  Friend ReadOnly Property CADPoints() As CADPoints
    Get
      Return _CADPoints
    End Get
  End Property

  Friend ReadOnly Property Profile() As Double
    Get
      ' Twice the larger error magnitude, e.g. +0.03 and -0.05 gives 0.05 * 2 = 0.10.
      Return (Math.Max(Math.Abs(MaxErrorPositive), Math.Abs(MaxErrorNegative))) * 2
    End Get
  End Property

  Friend Sub ClearCachedResult()
    Tracer.MyTrace.VerboseMsg(GlobalTypes.Instrumentation.TS_CAD, "Clearing compare dataset for {0} {1}", Feature, DatasetId)
    _CADPoints.Clear()
    HasResults = False
  End Sub

  <XmlIgnore()>
  Public Property NominalDatumSystemTransform As Transform
    Get
      Return _nominalDatumSystemTransform
    End Get
    Set(value As Transform)
      ' Only a value the <> operator reports as different clears the cached points, so assigning
      ' an equal transform keeps existing results.
      If _nominalDatumSystemTransform <> value Then
        _nominalDatumSystemTransform = value
        ClearCachedResult()
      End If
    End Set
  End Property
  Private _nominalDatumSystemTransform As New Transform()
  <XmlIgnore()>
  Public Property ActualDatumSystemTransform As Transform
    Get
      Return _actualDatumSystemTransform
    End Get
    Set(value As Transform)
      If _actualDatumSystemTransform <> value Then
        _actualDatumSystemTransform = value
        ClearCachedResult()
      End If
    End Set
  End Property
  Private _actualDatumSystemTransform As New Transform

  ''' <summary>
  ''' Returns Nothing when all points have a contact point or when a guard stops early. Otherwise it
  ''' returns a message listing the one-based numbers of points whose contact point could not be
  ''' calculated. An exception ends the update and returns the message built so far.
  ''' </summary>
  Friend Function UpdateCADPoints(CADSystem As CADSystem, wp As Workpiece, faces As ReadOnlyCollection(Of Integer)) As String

    Dim returnMessage As String = Nothing

    Try
      ' This count is taken before points are added or removed, so it is set again with the
      ' statistics below. It is also set when a guard below returns early.
      PointsTotal = _CADPoints.Count

      ' Each of these guards returns before any points or statistics change.
      If CADSystem.CADImport.Busy Then Return returnMessage
      If Not CADSystem.WPTPointsFitDone Then Return returnMessage
      If Not wp.ReferenceSystemMeasured Then Return returnMessage

      Dim DataPoints As List(Of DataPoint) = Feature.DataPointsActual(wp)

      If DataPoints Is Nothing Then Return returnMessage

      Dim dataPointsFiltered As New List(Of DataPoint)

      For Each dataPoint As DataPoint In DataPoints
        ' Constructed data points are skipped; only the other measured points are compared with
        ' CAD.
        If TypeOf dataPoint Is DataPointConstructed Then
        Else
          dataPointsFiltered.Add(dataPoint)
        End If
      Next dataPoint

      If _CADPoints.Count > dataPointsFiltered.Count Then
        Tracer.MyTrace.VerboseMsg(GlobalTypes.Instrumentation.TS_CAD, "Removing {3} points for {0} : {1} : {2}", Feature.ToString(), DatasetId, NominalDatumSystemTransform.ToString(), _CADPoints.Count - dataPointsFiltered.Count)
        _CADPoints.RemoveMissingPoints(dataPointsFiltered)
      End If ' _CADPoints.Count > dataPointsFiltered.Count

      ' Only the tail is added, e.g. with 10 CAD points and 13 filtered data points, positions 10
      ' to 12 are added with those indexes. Existing points are not compared with their data
      ' points here.
      If _CADPoints.Count < dataPointsFiltered.Count Then
        Tracer.MyTrace.VerboseMsg(GlobalTypes.Instrumentation.TS_CAD, "Adding {3} points for {0} : {1} : {2}", Feature.ToString(), DatasetId, NominalDatumSystemTransform.ToString(), dataPointsFiltered.Count - _CADPoints.Count)
        For i As Integer = _CADPoints.Count To dataPointsFiltered.Count - 1
          Dim datapoint As DataPoint = dataPointsFiltered(i)
          AddCADPoint(datapoint, NominalDatumSystemTransform, ActualDatumSystemTransform, wp, i)
        Next i
      End If ' _CADPoints.Count < dataPointsFiltered.Count

      ' Statistics are recomputed only when the point list reports a change; otherwise the stored
      ' values are kept.
      If _CADPoints.PointsState = CADPoints.CADPointsState.PointsAdded OrElse _CADPoints.PointsState = CADPoints.CADPointsState.PointsChanged OrElse _
         _CADPoints.PointsState = CADPoints.CADPointsState.PointsRemoved Then
        Dim sumOfErrorsSquared As Double = 0.0
        Dim missingContactPoints As New List(Of Integer)
        MaxErrorPositivePoint = -1
        MaxErrorNegativePoint = -1
        SmallestErrorPoint = -1.0
        MaxErrorPositive = 0.0
        MaxErrorNegative = 0.0
        ' Starts at Double.MaxValue so the first valid point always replaces it.
        SmallestError = Double.MaxValue
        For i As Integer = 0 To _CADPoints.Count - 1
          Dim cadPoint As CADPoint = _CADPoints(i)
          ' Errors are calculated only for points without a valid one. A failure records the
          ' point's one-based number.
          If (Not cadPoint.PointErrorValid) Then
            If Not cadPoint.CalculateContactPointAndError(CADSystem, wp, Me, faces) Then
              missingContactPoints.Add(i + 1)
            End If ' Not cadPoint.CalculateContactPointAndError(CADSystem, wp, Me, faces)
          End If ' Not cadPoint.PointErrorValid
          If cadPoint.PointErrorValid Then
            sumOfErrorsSquared += cadPoint.PointError * cadPoint.PointError
            ' Strict comparisons mean a tie keeps the earlier point's index.
            If cadPoint.PointError > MaxErrorPositive Then
              MaxErrorPositive = cadPoint.PointError
              MaxErrorPositivePoint = i
            End If ' cadPoint.PointError > MaxErrorPositive
            If cadPoint.PointError < MaxErrorNegative Then
              MaxErrorNegative = cadPoint.PointError
              MaxErrorNegativePoint = i
            End If ' cadPoint.PointError < MaxErrorNegative
            If Math.Abs(cadPoint.PointError) < SmallestError Then
              SmallestError = Math.Abs(cadPoint.PointError)
              SmallestErrorPoint = i
            End If ' Math.Abs(cadPoint.PointError) < SmallestError
          End If ' cadPoint.PointErrorValid
        Next i

        ' Example: 12 points with 2 failures gives PointsUsed 10. Valid errors 0.03 and -0.04
        ' alone would give sqrt(0.0025 / 2) ≈ 0.0354.
        PointsUsed = (_CADPoints.Count - missingContactPoints.Count)
        PointsTotal = _CADPoints.Count
        RMSError = Math.Sqrt(sumOfErrorsSquared / PointsUsed)

        If missingContactPoints.Count > 0 Then
          Dim missingPointsString As New StringBuilder()
          For i As Integer = 0 To missingContactPoints.Count - 1
            If i > 0 Then
              missingPointsString.Append(", ")
            End If
            missingPointsString.Append(missingContactPoints(i).ToString())
          Next i
          ' Produces language-file text 3275, then ": 3, 7" when points 3 and 7 failed.
          returnMessage = MyLanguageFile.MsgString(3275, 0) & ": " & missingPointsString.ToString()
        End If ' missingContactPoints.Count > 0

        Tracer.MyTrace.VerboseMsg(GlobalTypes.Instrumentation.TS_CAD, "Calculated statistics for {0} : {1} : RMS= {2} : Profile= {3}", Feature.ToString(), DatasetId, RMSError, Profile)
        HasResults = True
      Else
        Tracer.MyTrace.VerboseMsg(GlobalTypes.Instrumentation.TS_CAD, "Statistics up to date for {0} : {1} : RMS= {2} : Profile= {3}", Feature.ToString(), DatasetId, RMSError, Profile)
      End If ' _CADPoints.PointsState = CADPoints.CADPointsState.PointsAdded OrElse ...

    Catch ex As Exception
    End Try

    Return returnMessage
  End Function

  ''' <summary>
  ''' Maps a measured point into the nominal datum system. It first applies the workpiece's MTC
  ''' transform for the feature, then the actual datum transform with Shift, then undoes the nominal
  ''' datum transform with UnShift. The index passed in becomes the point's PointIndex.
  ''' </summary>
  Friend Sub AddCADPoint(dp As DataPoint, nominalDatumSystemTransform As Transform, actualDatumSystemTransform As Transform, wp As Workpiece, index As Integer)

    Dim mtc As Transform = wp.TransformMTC(Feature)

    Dim point As New CADPoint()
    point.DataPoint = dp

    Dim maScan As DataPointArmScan = TryCast(dp, DataPointArmScan)

    ' An arm scan with an unreliable approach gets an invalidated approach vector instead of a
    ' transformed one.
    If maScan IsNot Nothing AndAlso (Not maScan.ApproachReliable) Then
      point.ProbedApproachVectorComponent.InValidate()
    Else
      Dim MTCApproachVector As Vector = mtc.Shift(dp.ApproachVector)
      Dim ActualApproachVector As Vector = actualDatumSystemTransform.Shift(MTCApproachVector)
      Dim NominalApproachVector As Vector = nominalDatumSystemTransform.UnShift(ActualApproachVector)
      point.ProbedApproachVectorComponent = NominalApproachVector
    End If ' maScan IsNot Nothing AndAlso (Not maScan.ApproachReliable)

    ' DirectCast throws InvalidCastException if the data point does not implement HasCoordinate.
    Dim MTCProbePoint As CoOrdinate = mtc.Shift(DirectCast(dp, HasCoordinate).Coordinate)
    Dim ActualProbePoint As CoOrdinate = actualDatumSystemTransform.Shift(MTCProbePoint)
    Dim NominalProbePoint As CoOrdinate = nominalDatumSystemTransform.UnShift(ActualProbePoint)
    point.ProbedPointComponent = NominalProbePoint
    point.PointIndex = index
    _CADPoints.Add(point)
  End Sub

#End Region ' Compare data - not saved

  Public Sub PrepareReferences(insp As Inspection)
    Try
      ' The null-conditional test counts a missing View as not valid. Image bytes are cleared so
      ' the feature's view image is not written.
      If View?.Valid = True Then
        View.zSer_ImageData = Nothing
      End If
    Catch ex As Exception
      ErrorMessage.Show(Nothing, ErrorMessage.Options.Default, ex, "CADData.CADFeatureData.PrepareReferences()", ex.Message)
    End Try
  End Sub

  Public Sub RestoreReferences(insp As Inspection)
    Try
      ' An out-of-range index leaves the feature unset. Assigning _feature directly bypasses the
      ' setter, so zSer_FeatureIndex is unchanged.
      If (zSer_FeatureIndex >= 0) AndAlso (zSer_FeatureIndex < insp.WP.Type.Features.Count) Then
        _feature = insp.WP.Type.Features(zSer_FeatureIndex)
        ' When DatasetId still holds the default Guid value, the resolved feature's ID is used
        ' instead.
        If DatasetId = Nothing Then
          DatasetId = _feature.ID
        End If ' DatasetId = Nothing
      End If ' (zSer_FeatureIndex >= 0) AndAlso (zSer_FeatureIndex < insp.WP.Type.Features.Count)
    Catch ex As Exception
      ErrorMessage.Show(Nothing, ErrorMessage.Options.Default, ex, "CADData.CADFeatureData.PrepareReferences()", ex.Message)
    End Try
  End Sub

End Class
