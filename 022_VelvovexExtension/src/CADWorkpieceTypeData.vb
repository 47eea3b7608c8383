' Holds CAD data for one workpiece type: CAD filename, CAD-to-machine transform, six camera views,
' per-feature comparison data and points-fit data, saved as XML with the type ID as an attribute.
' Both constructors go through Init, so defaults are the same whether the object is created in
' code or by the XML serializer. PrepareReferences must run before saving to turn view images into
' PNG bytes. RestoreReferences must run after loading to turn them back into bitmaps and to let
' the fit features and feature data resolve their feature links. Fit state changes are forwarded
' as PointsFitStateChanged.
#Region " Imports "

Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports Velvovex.A3DCommonUI
Imports Velvovex.A3DControls
Imports Velvovex.A3DCore
Imports Velvovex.A3DUtilities
Imports Velvovex.Extension.CADTypes
Imports Velvovex.GlobalTypes
Imports System.Xml.Serialization

#End Region ' Imports

Public Class CADWorkpieceTypeData

  Public Event PointsFitStateChanged(state As Boolean)

  ''' <summary>
  ''' Declared WithEvents so the handler at the end of the class follows whichever instance is
  ''' assigned, including the one Init creates.
  ''' </summary>
  <XmlElement("PointsFit")>
  Public WithEvents PointsFit As CADPointsFitData

  Public Sub New(workpieceTypeId As String)
    Me.WorkpieceTypeId = workpieceTypeId
    Init()
  End Sub

  Public Sub New()
    Init()
  End Sub

  <XmlAttribute("ID")>
  Public WorkpieceTypeId As String

  Private Sub Init()
    PointsFit = New CADPointsFitData()
    FeaturesData = New List(Of CADFeatureData)
    TransformCADToMachine = New Transform()
    ModelOffset = 0.0
    ClearViews()
  End Sub

  <XmlElement("CADFilename")>
  Public CADFilename As String

  <XmlArray("Views")>
  Public Views(5) As CameraView

  Public Sub ClearViews()
    For i As Integer = Views.GetLowerBound(0) To Views.GetUpperBound(0)
      Views(i) = New CameraView()
    Next i
  End Sub

  <XmlElement("TransformCADToMachineSet")>
  Public TransformCADToMachineSet As Boolean

  <XmlElement("TransformCADToMachine")>
  Public TransformCADToMachine As Transform
  <XmlArray("FeaturesData")>
  Public FeaturesData As List(Of CADFeatureData)
  <XmlElement("ModelOffset")>
  Public ModelOffset As Double
  ''' <summary>
  ''' Not saved and not set by Init, so it is Nothing until assigned.
  ''' </summary>
  <XmlIgnore()>
  Public PointsFitTransform As Transform

  Public Sub PrepareReferences(insp As Inspection)
    For i As Integer = Views.GetLowerBound(0) To Views.GetUpperBound(0)
      Dim view As CameraView = Views(i)

      ' Only valid views with an image get PNG bytes; every other view has its bytes cleared.
      If view.Valid AndAlso view.ViewImage IsNot Nothing Then
        view.zSer_ImageData = Nothing
        Using memoryStream As New MemoryStream()
          view.ViewImage.Save(memoryStream, Imaging.ImageFormat.Png)
          view.zSer_ImageData = memoryStream.ToArray()
        End Using ' memoryStream
      Else
        view.zSer_ImageData = Nothing
      End If ' view.Valid AndAlso view.ViewImage IsNot Nothing
    Next i

    For Each featureData As CADFeatureData In FeaturesData
      featureData.PrepareReferences(insp)
    Next featureData
  End Sub

  Public Sub RestoreReferences(insp As Inspection)
    Try
      PointsFit.PointsFitFeatures.RestoreReferences(insp)

      For i As Integer = Views.GetLowerBound(0) To Views.GetUpperBound(0)
        Dim view As CameraView = Views(i)
        If view.Valid AndAlso view.zSer_ImageData IsNot Nothing Then
          Using memoryStream As New MemoryStream(view.zSer_ImageData)
            Using streamImage As Image = Image.FromStream(memoryStream)
              ' Copies into a new Bitmap because an image from Image.FromStream needs its stream
              ' kept open, and this stream is disposed at the end of the Using block.
              view.ViewImage = New Bitmap(streamImage)
            End Using ' streamImage
          End Using ' memoryStream
        End If ' view.Valid AndAlso view.zSer_ImageData IsNot Nothing
      Next i

      For Each featureData As CADFeatureData In FeaturesData
        featureData.RestoreReferences(insp)
      Next featureData
    Catch ex As Exception
      ErrorMessage.Show(Nothing, ErrorMessage.Options.Default, ex, "CADWorkpieceTypeData.RestoreReferences()", ex.Message)
    End Try
  End Sub

  Private Sub PointsFit_FitStateChanged(state As Boolean) Handles PointsFit.FitStateChanged
    RaiseEvent PointsFitStateChanged(state)
  End Sub

End Class
