Imports System.Collections.ObjectModel
Imports Velvovex.GlobalTypes
Imports Velvovex.A3DCore
Imports Velvovex.Instrumentation
Imports Velvovex.DME
Imports System.Math

''' <summary>
''' One probed point compared with the CAD model. It holds the point in component and CAD-aligned
''' machine coordinates, the closest model point, the contact point and the signed surface error.
''' </summary>
Public Class CADPoint

    ''' <summary>
    ''' Index of this probe point
    ''' </summary>
    ''' <remarks></remarks>
    Friend PointIndex As Int32

    ''' <summary>
    ''' Closest point on the model to this point
    ''' </summary>
    ''' <remarks></remarks>
    Friend ClosestPointOnModel As CoOrdinate

    ''' <summary>
    ''' Equal to the probed point projected by the surface error.
    ''' </summary>
    ''' <remarks></remarks>
    Friend ContactPoint As CoOrdinate

    ''' <summary>
    ''' Measured point
    ''' </summary>
    ''' <remarks></remarks>
    Friend DataPoint As DataPoint

    Friend FeatureCode As String

    ''' <summary>
    ''' Set to True if this point has an associated label.
    ''' </summary>
    ''' <remarks></remarks>
    Friend HasLabel As Boolean = False

    ''' <summary>
    ''' Index of the associated label.
    ''' </summary>
    ''' <remarks></remarks>
    Friend LabelIndex As Integer = -1

    ''' <summary>
    ''' True if this point tooltip needs to be highlighted
    ''' </summary>
    ''' <remarks></remarks>
    Friend Highlighted As Boolean = False

    ''' <summary>
    ''' Set to True if stylus offset has been removed and stylus radius subtracted to calculate this point's error
    ''' </summary>
    ''' <remarks></remarks>
    Friend PointErrorValid As Boolean = False

    ''' <summary>
    ''' Approach vector in Alignment Component co-ordinates
    ''' </summary>
    ''' <remarks></remarks>
    Friend ProbedApproachVectorComponent As Vector

    ''' <summary>
    ''' Aligned probed point, relative to accumulated CAD transformation
    ''' </summary>
    ''' <remarks></remarks>
    Friend ProbedPointCADAligned As CoOrdinate

    ''' <summary>
    ''' Aligned approach vector, relative to accumulated CAD transformation
    ''' </summary>
    ''' <remarks></remarks>
    Friend ProbedCADAlignedApproachVector As Vector

    ''' <summary>
    ''' Probed point in Alignment Component co-ordinates
    ''' </summary>
    ''' <remarks></remarks>
    Friend ProbedPointComponent As CoOrdinate

    ''' <summary>
    ''' Colour used to display the point on the screen.
    ''' </summary>
    ''' <remarks></remarks>
    Friend PointColour As Color

    ''' <summary>
    ''' Error magnitude calculated during alignment
    ''' </summary>
    ''' <remarks></remarks>
    Friend PointError As Double

    ''' <summary>
    ''' New point screen X pos
    ''' </summary>
    ''' <remarks></remarks>
    Friend ScreenPosX As Integer

    ''' <summary>
    ''' New point screen Y pos
    ''' </summary>
    ''' <remarks></remarks>
    Friend ScreenPosY As Integer

    Friend SurfaceId As Integer

    Friend SurfaceNormal As Vector

    ''' <summary>
    ''' Set to True if this point is displayed on the screen, false if not.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Displayed As Boolean

    ''' <summary>
    ''' Set to True if this point is disabled and should not be taken account of 
    ''' during the alignment process.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Disabled As Boolean

    ''' <summary>
    ''' True if this point can be seen, false if created but not displayed
    ''' </summary>
    ''' <remarks></remarks>
    Friend Property PointVisible() As Boolean
        Get
            ' A disabled point always reads as not visible, whatever was last assigned.
            Return _pointVisible And Not Disabled
        End Get
        Set(ByVal value As Boolean)
            ' The stored flag is kept while the point is disabled, so enabling it again restores
            ' the earlier visibility.
            _pointVisible = value
        End Set
    End Property

    ''' <summary>
    ''' True if this point can be seen, false if created but not displayed
    ''' </summary>
    ''' <remarks></remarks>
    Dim _pointVisible As Boolean


    Public Sub New()
    End Sub


    ''' <summary>
    ''' Calculate a vector and distance from projected point to closest point 
    ''' in the model
    ''' </summary>
    ''' <param name="wp">The workpiece containing the model from which to get the closest point</param>
    ''' <remarks>The projected should have been translated to machine co-ordinates 
    ''' prior to calling this method.
    ''' The projected point vector and closest point vector are NOT corrected for 
    ''' stylus compensation.
    ''' </remarks>
    Friend Function CalculateContactPointAndError(ByVal CADSystem As Velvovex.Extension.CADSystem,
                                                  ByVal wp As Velvovex.A3DCore.Workpiece,
                                                  ByVal fd As CADFeatureData,
                                                  ByVal faces As ReadOnlyCollection(Of Integer)) As Boolean
        Dim ModelHandle As IntPtr
        Dim ProbeAlignmentModelOriginOffset As CoOrdinate
        Dim ProbeAlignmentApproachVector As Vector
        Dim foundPoint As Boolean

        'get the handle to the model
        ModelHandle = VelvovexCAD.GeometryEngine_GetModel(1)
        foundPoint = False

        'Translate the probed point in VCS relative to the CAD model origin.
        ProbeAlignmentModelOriginOffset = CADSystem.WorkpieceTypeProperties.PointsFit.Shift(ProbedPointComponent)
        ' The point and the approach vector go through the same three transforms in the same
        ' order: PointsFit shift, feature MTC unshift, CAD-to-machine unshift. Reordering one
        ' without the other would misalign the approach direction with the point.
        ProbeAlignmentApproachVector = CADSystem.WorkpieceTypeProperties.PointsFit.Shift(Me.ProbedApproachVectorComponent)

        'Transform the probed point into the MTC in which it will be compared to the model
        ProbedPointCADAligned = CADSystem.CADWorkpiece.TransformMTC(fd?.Feature).UnShift(ProbeAlignmentModelOriginOffset)
        ProbedCADAlignedApproachVector = CADSystem.CADWorkpiece.TransformMTC(fd?.Feature).UnShift(ProbeAlignmentApproachVector)

        'Now we can unshift from CAD MTC co-ords to Machine co-ords for the model
        ProbedPointCADAligned = CADSystem.WorkpieceTypeProperties.TransformCADToMachine.UnShift(ProbedPointCADAligned)
        ProbedCADAlignedApproachVector = CADSystem.WorkpieceTypeProperties.TransformCADToMachine.UnShift(ProbedCADAlignedApproachVector)


        DebugTracer.MyDebugTrace.LogCallInfo(TS_CAD, TraceEventType.Information, "CADPoint.CalculateContactPointAndError() - ",
                  "ProbedPoint: ", ProbedPointComponent.ToString(), "ApproachVector: ", ProbedApproachVectorComponent.ToString(),
                  "TransformedPoint: ", ProbedPointCADAligned.ToString(), "TransformedVector: ", ProbedCADAlignedApproachVector.ToString())

        'Now that we have put the probed point in MTC working co-ords, calculate the contact point and 
        'the error relative to the closest point in the model
        Dim approachVector As Vector = ProbedCADAlignedApproachVector

        ' Only use the approach vector if it is valid...
        If Not ProbedApproachVectorComponent.Valid Then
            ' Validity is tested on the component-space vector. The copy handed to the query is
            ' zeroed so the search is not biased by a meaningless direction.
            approachVector.i = 0.0
            approachVector.j = 0.0
            approachVector.k = 0.0
        End If


        Dim query As New VelvovexCAD.ClosestPointQuery()
        query.testPoint = ProbedPointCADAligned
        query.approachVector = New CoOrdinate(approachVector)
        ' The probed point is the uncompensated ball centre, so the surface lies about one stylus
        ' radius away. With a 2.0 radius the search reaches 6.0, two radii past that. A zero
        ' stylus radius gives a zero search radius.
        query.searchRadius = 3 * DataPoint.StylusRadius
        query.whatToFind = VelvovexCAD.EntityType.Face Or VelvovexCAD.EntityType.Edge

        ' find the closest face to the line of sight vector.
        Dim found As VelvovexCAD.EntityType
        ' With no face list the whole model is searched; otherwise only the listed faces are
        ' searched.
        If faces Is Nothing Then
            found = VelvovexCAD.Model_FindClosestPoint(ModelHandle, query)
        Else
            found = VelvovexCAD.Model_FindClosestPoint(ModelHandle, query, faces.ToArray())
        End If

        ' A zero result means neither a face nor an edge was found. The point then stays at its
        ' probed position and the error is NaN. PointErrorValid is not cleared, so it keeps any
        ' value from an earlier call.
        If found = 0 Then
            DebugTracer.MyDebugTrace.ErrorMsg(TS_CAD, "CalculateContactPointAndError() FindClosestPoint() returned: " & foundPoint.ToString())
            ' Use the probe position unchanged...
            Me.ClosestPointOnModel = ProbedPointCADAligned
            ' The approach vector stands in for the missing surface normal, so a direction is
            ' still available.
            Me.SurfaceNormal = ProbedCADAlignedApproachVector
            PointError = Double.NaN
            Me.ContactPoint = ProbedPointCADAligned
            foundPoint = False
        Else
            foundPoint = True
            Me.ClosestPointOnModel = query.closestPoint
            Me.SurfaceNormal = New Vector(query.surfaceNormal, True)

            ' Need to account for a model offset and offset the surface error vector.
            ' (This is a new feature where the operator can add extra error to the 
            ' results to shift markers away from the model.)
            Dim offset As Double = CADSystem.GetModelOffset(fd.Feature)
            If Not Double.IsNaN(offset) AndAlso offset <> 0 Then
                ' Moving the closest point out along the normal reduces the error by the offset.
                ' With a unit normal, a centre 2.0 from the surface, radius 1.0 and offset 0.5,
                ' the error becomes 0.5 instead of 1.0.
                ClosestPointOnModel += SurfaceNormal * offset
            End If

            'The error applies a measured point that has not had any stylus compensation.
            'Therefore, this needs to be subtracted to calculate the contact point
            Me.PointError = (Me.ProbedPointCADAligned - Me.ClosestPointOnModel) * Me.SurfaceNormal - DataPoint.StylusRadius

            'Project delta point to contact with model
            Me.ContactPoint = Me.ClosestPointOnModel + Me.SurfaceNormal * Me.PointError
            ' This is set only on a successful match. Nothing in this method resets it to False.
            Me.PointErrorValid = True
        End If
        ' Returns True only when model geometry was found within the search radius.
        Return foundPoint

    End Function

End Class
