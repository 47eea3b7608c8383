Imports Velvovex.A3DCore
Imports Velvovex.A3DUtilities
Imports Velvovex.GlobalTypes

''' <summary>
''' Fit between a measured workpiece and its CAD model. It holds the features chosen for the fit,
''' the workpiece-to-CAD transform and its error figures.
''' </summary>
Public Class CADPointsFitData
   ''' <summary>
   ''' Raised only when FitDone actually changes value, and carries the new value.
   ''' </summary>
   Public Event FitStateChanged(state As Boolean)

   <Xml.Serialization.XmlElement("PointsFitFeatures")>
   Public WithEvents PointsFitFeatures As New CADPointsFitFeatures

   <Xml.Serialization.XmlElement("RMSError")>
   Public RMSError As Double

   <Xml.Serialization.XmlElement("Uncertainty")>
   Public Uncertainty As Double

   <Xml.Serialization.XmlElement("TransformWPToCAD")>
   Public TransformWPToCAD As Transform

   Private _fitDone As Boolean

   Public Sub New()
      ' _fitDone already starts False, so constructing raises no FitStateChanged. The feature list
      ' comes from its field initializer, so nothing needs clearing here.
      Clear(False)
   End Sub

   Public Property FitDone As Boolean
      Get
         Return _fitDone
      End Get
      Set(value As Boolean)
         ' The comparison means setting the same value again raises nothing, so Clear and
         ' FitInvalidated can set False as often as they like.
         If _fitDone <> value Then
            _fitDone = value
            RaiseEvent FitStateChanged(value)
         End If
      End Set
   End Property


   ''' <summary>
   ''' With clearFeatures False only the fit result is reset, and the chosen features stay for
   ''' another fit.
   ''' </summary>
   Public Sub Clear(clearFeatures As Boolean)
      FitDone = False
      TransformWPToCAD = New Transform
      RMSError = 0
      Uncertainty = 0
      If clearFeatures Then
         PointsFitFeatures.Clear()
      End If
   End Sub

   'Shifts c using by -ve origin.
   Public Function Shift(c As CoOrdinate) As CoOrdinate
      Return TransformWPToCAD.Shift(c)
   End Function

   'Unshifts c, re-adding negative origin.
   Public Function Unshift(c As CoOrdinate) As CoOrdinate
      Return TransformWPToCAD.UnShift(c)
   End Function

   'Shifts v by rotation by rot, and then scaling by scale.
   Public Function Shift(v As Vector) As Vector
      Return TransformWPToCAD.Shift(v)
   End Function

   'Unshifts v - i.e. applies scaling, then unrotation.
   Public Function Unshift(v As Vector) As Vector
      Return TransformWPToCAD.UnShift(v)
   End Function

   ''' <summary>
   ''' Does not change FitDone.
   ''' </summary>
   Public Sub SetTransform(t As Transform, RMSError As Double, uncertainty As Double)
      TransformWPToCAD = t
      Me.RMSError = RMSError
      Me.Uncertainty = uncertainty
   End Sub

   Public Function FeatureExists(f As Feature) As Boolean
      ' Matches on reference to the Feature, not on value equality.
      Return Not PointsFitFeatures.Find(Function(af As CADPointsFitFeature)
                                           Return af.Feature Is f
                                        End Function) Is Nothing
   End Function
''' <summary>
''' Add a feature to the list. Returns true if added ok, false if already exists and so wasn't added.
''' </summary>
''' <param name="af"></param>
''' <returns></returns>
   Public Function Add(af As CADPointsFitFeature) As Boolean
      Dim added As Boolean
      ' The duplicate check compares the CADPointsFitFeature object itself. A different object for
      ' the same Feature is still added.
      If PointsFitFeatures.Find(Function(f As CADPointsFitFeature)
                                   Return f Is af
                                End Function) Is Nothing Then
         PointsFitFeatures.Add(af)
         added = True
      Else
         added = False
      End If
      Return added
   End Function

   Public Sub Remove(af As CADPointsFitFeature)
      If af IsNot Nothing Then
         PointsFitFeatures.Remove(af)
      End If
   End Sub

   ''' <summary>
   ''' Creates a new feature with the given actual if it doesn't already exist, and adds any new face ids. Otherwise, adds any new face ids to existing feature for this actual.
   ''' </summary>
   ''' <param name="theFeature"></param>
   ''' <param name="faceIds"></param>
   ''' <param name="weight"></param>
   ''' <returns>The feature (either just added, or an existing one.)</returns>
   Public Function AddOrUpdateFeature(theFeature As Feature, faceIds As List(Of Integer), weight As Double) As CADPointsFitFeature
      ' Keeps one entry per Feature, by reference. An existing entry keeps its weight, which is
      ' ignored here. New face ids are appended without duplicates, in the order given.
      Dim af As CADPointsFitFeature = PointsFitFeatures.Find(Function(f As CADPointsFitFeature)
                                                                Return f.Feature Is theFeature
                                                             End Function)
      If af Is Nothing Then
         af = New CADPointsFitFeature(theFeature, faceIds, weight)
         PointsFitFeatures.Add(af)
      Else
         For Each id As Integer In faceIds
            If Not af.FaceIds.Contains(id) Then
               af.FaceIds.Add(id)
            End If
         Next
      End If
      Return af
   End Function

   Friend Sub FeatureActualsChanged(theFeature As Feature, wp As Workpiece)
      PointsFitFeatures.FeatureActualsChanged(theFeature, wp)
   End Sub

   ''' <summary>
   ''' Any invalidation from the feature list clears FitDone. This raises FitStateChanged(False)
   ''' only if a fit was done.
   ''' </summary>
   Private Sub Features_FitValidStateChanged() Handles PointsFitFeatures.FitInvalidated
      FitDone = False
   End Sub

End Class

''' <summary>
''' One feature taking part in the fit, with its CAD face ids, point indices and weight.
''' </summary>
Public Class CADPointsFitFeature

   Public Const DefaultWeight As Double = 1.0

   Public UseInFit As Boolean
   Public UseInCompare As Boolean

   Public FaceIds As List(Of Integer)
   Public Points As List(Of Integer)
   Public Weight As Double

   ''' <summary>
   ''' The Feature is stored by index. -1 means no feature.
   ''' </summary>
   <Xml.Serialization.XmlElement("Feature")>
   Public zSer_FeatureIndex As Integer

   Private _feature As Feature
   <Xml.Serialization.XmlIgnore()>
   Public Property Feature As Feature
      Get
         Return _feature
      End Get
      Set(value As Feature)
         _feature = value
         ' Set to -1 first, so a Nothing feature or a failing Index lookup leaves -1.
         ' RestoreReferences then gives Nothing.
         zSer_FeatureIndex = -1
         If _feature IsNot Nothing Then
            Try
               zSer_FeatureIndex = _feature.Index
            Catch ex As Exception
               'not in workpiece (probably because it's been deleted, but not removed from fit data)
            End Try
         End If
      End Set
   End Property


   Public Sub New()
      Feature = Nothing
      FaceIds = New List(Of Integer)

      UseInFit = True
      UseInCompare = False

      Points = New List(Of Integer)
      Weight = 1.0
   End Sub

   Public Sub New(theFeature As Feature, theFaceIds As List(Of Integer), weight As Double)
      Feature = theFeature
      UseInFit = True
      UseInCompare = False

      ' The list is copied, so later changes to the caller's list don't reach this feature. A
      ' Nothing list throws.
      FaceIds = New List(Of Integer)(theFaceIds)
      Points = New List(Of Integer)
      Me.Weight = weight
   End Sub

   Public Sub New(theFeature As Feature, theFaceIds As List(Of Integer), thePoints As List(Of Integer), weight As Double)
      Feature = theFeature
      UseInFit = True
      UseInCompare = False

      FaceIds = New List(Of Integer)(theFaceIds)
      Points = New List(Of Integer)(thePoints)
      Me.Weight = weight
   End Sub

   ''' <summary>
   ''' Call after deserialising to turn the stored index back into a Feature of insp's workpiece
   ''' type. A non-negative index must be in range there.
   ''' </summary>
   Public Sub RestoreReferences(insp As Inspection)
      If zSer_FeatureIndex >= 0 Then
         Feature = insp.WP.Type.Features(zSer_FeatureIndex)
      Else
         Feature = Nothing
      End If
   End Sub

End Class
