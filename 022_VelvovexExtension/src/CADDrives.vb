Imports Velvovex.Instrumentation
Imports Velvovex.GlobalTypes
Imports Velvovex.DME
Imports A3DGlobalTypes
Imports Velvovex.A3DUtilities

<ComponentModel.Description("Drives from CAD Offline Programming")> Public Class CADDrives
    Inherits Drives

    Private _lastMoveTo As CoOrdinate

    Public Sub New()
        MyBase.New
        ' Stays invalid until the first move or SetLastMoveTo supplies a position.
        _lastMoveTo.InValidate
    End Sub

    Public Overrides ReadOnly Property DrivesEnabled As Boolean
        Get
            ' Moves are simulated, so the drives always report as enabled.
            Return True
        End Get
    End Property

    Protected Overloads Overrides Sub SetLastMoveTo(CurrentProbePosition As CoOrdinate)
        'Track the probe position so we can calculate a path on
        'an arc move with probe head inserts.
        _lastMoveTo = CurrentProbePosition
    End Sub

    Public Overrides Function RequestAutoMode(state As Boolean, ByRef existingState As Boolean) As Boolean
        ' existingState is captured before the base call, so callers get the mode from before the
        ' request; success is always reported.
        existingState = InAutoMode
        MyBase.RequestAutoMode(state, existingState)
        Return True
    End Function

    'Add move to a queue if necessary
    Protected Overrides Function AddMoveItem_Internal(item As MoveQueue.MoveItem, ByRef controllerBusy As Boolean) As Boolean
        ' Completes the move at once. The scales jump to the target stylus tip, the controller is
        ' never busy, and completion is posted through BeginInvoke. Scales must be CADScales or
        ' the cast throws.
        DirectCast(ParentDME.Controller.Scales, CADScales).SetStylusTipPosition(item.DMEMove.MoveToStylus)
        controllerBusy = False
        ParentDME.Controller.UISyncObject.BeginInvoke(Sub() MoveQueue.RecordMoveAsCompleted(item.Handle, True))
        Return True
    End Function

    ''' <summary>
    ''' _lastMoveTo must still hold the previous end point while the arc is linearised, so it is
    ''' updated last. Moves that retract to start leave it unchanged.
    ''' </summary>
    Public Overrides Sub PrepareMoveItem(item As MoveQueue.MoveItem)

        'Get the end position of the move prior to conversion to arc
        Dim EndPt As CoOrdinate = item.DMEMove.MoveToStylus

        'Convert arc moves to linear
        MyBase.PrepareMoveItem(item)

        'If we are drawing a probe head path we have to split the arc 
        'down into linear points and add they to a path.
        If item.DMEMove.Parameters.ProbeAction = DMEMoveParameters.ProbeActions.ProbingDraw AndAlso
           item.DMEMove.Parameters.MotionType = DMEMoveParameters.MotionTypes.Arc Then
            'Probe head insert move so do linearisation
            ConvertArcMoveForProbePathDrawing(item, _lastMoveTo)
        End If

        'Save the end position of the move.
        If Not item.DMEMove.Parameters.MoveRetractsToStart Then _lastMoveTo = EndPt

    End Sub

    ''' <summary>
    ''' Convert an arc move that goes via the middle of a probe head to a series of linear moves.
    ''' </summary>
    Friend Sub ConvertArcMoveForProbePathDrawing(item As MoveQueue.MoveItem, lastMoveTo As CoOrdinate)
        ' The pieces start from lastMoveTo, the end of the previous move.
        MyBase.ConvertArcMoveToLinearOnes(item, lastMoveTo, New ProbeHeadAB(True), 10)
    End Sub

    ''' <summary>
    ''' Only X, Y and Z are programmed; every other axis reports NoMotion.
    ''' </summary>
    Default Public Overrides ReadOnly Property AxisType(axis As DMESystem.Axis) As AxisMotionType
        Get
            'Programmed axes
            If axis = DMESystem.Axis.X OrElse axis = DMESystem.Axis.Y OrElse axis = DMESystem.Axis.Z Then
                Return AxisMotionType.Programmed
            End If

            Return AxisMotionType.NoMotion
        End Get
    End Property

End Class
