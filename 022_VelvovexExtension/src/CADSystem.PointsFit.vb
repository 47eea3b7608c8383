Imports Velvovex.GlobalTypes
Imports Velvovex.Instrumentation
Imports Velvovex.A3DCore
Imports Velvovex.DME
Imports VelvovexCAD
Imports Velvovex.A3DUtilities
Imports System.Threading
Imports Velvovex.Workpieces
Imports Velvovex.A3DCommonUI
Imports Velvovex.A3DControls

Partial Public Class CADSystem
    Inherits Velvovex3D.ApplicationExtension
    Implements Velvovex.A3DCore.ICADManager

    'to support coordinate system alignment with CAD
    ' This event is fired with data about the points fit operation
    Friend Event PointsFitStateEvent As PointsFitStateEventEventHandler

    ' This event is fired when the points fit operation completes
    Friend Event PointsFitCompleted As PointsFitCompletedEventHandler


    Friend Function DoPointsFit(points As List(Of RegistrationPoint), wp As Workpiece, asynchronous As Boolean, showDebugOptions As Boolean) As CADTypes.CADError
        Dim result As CADTypes.CADError = CADTypes.CADError.CAD_OK

        ' Both variants fill the same _pointsFitData, so a new fit replaces the data of any
        ' earlier one.
        _pointsFitData.Mode = PointsFitMode.WPC_FROM_CAD
        _pointsFitInProgress = True

        Try
            _pointsFitData.ShowDebugOptions = showDebugOptions
            _pointsFitData.Workpiece = wp
            _pointsFitData.NumFeatures = points.Count
            _pointsFitData.NumPoints = points.Count
            Dim cadNumPoints As Integer = points.Count

            If _pointsFitData.NumFeatures = 0 OrElse _pointsFitData.NumPoints = 0 Then
                Return CADTypes.CADError.CAD_NoPointsToFit
            End If


            ReDim _pointsFitData.FeatureMap(_pointsFitData.NumFeatures - 1)
            ReDim _pointsFitData.FaceIds(cadNumPoints - 1)
            ReDim _pointsFitData.FeaturePoints(_pointsFitData.NumFeatures - 1)
            ReDim _pointsFitData.FeatureDataPointWeights(_pointsFitData.NumFeatures - 1)

            ' The arrays hold all measured points first, then a block of nine slots per feature
            ' starting at NumPoints + feature index * 9. For 5 points and 2 features, total is 5 +
            ' 18 = 23 and the second feature's block starts at 14.
            Dim total As Integer = _pointsFitData.NumPoints + _pointsFitData.NumFeatures * 9
            ReDim _pointsFitData.ApproachVectors(total - 1)
            ReDim _pointsFitData.DataPoints(total - 1)
            ReDim _pointsFitData.StylusRads(total - 1)
            _pointsFitData.OrigDataPoints = New List(Of CoOrdinate)(_pointsFitData.NumPoints)
            _pointsFitData.centreDataPoints = New List(Of CoOrdinate)(_pointsFitData.NumFeatures)

            Dim iFeature As Integer = 0
            Dim iFaceIds As Integer = 0
            Dim iPoint As Integer = 0

            'DME data points
            For Each point As RegistrationPoint In points
                ' Each registration point is its own feature with one face, one point and weight
                ' 1.
                _pointsFitData.FeatureMap(iFeature) = 1
                _pointsFitData.FaceIds(iFaceIds) = point.CADPoint.FaceId

                iFaceIds += 1

                _pointsFitData.FeaturePoints(iFeature) = 1
                _pointsFitData.FeatureDataPointWeights(iFeature) = 1

                Dim featureSum As CoOrdinate = New CoOrdinate
                Dim measuredPoint As Velvovex.DME.DataPoint = point.CMMPoint

                ' A radius at or below 1e-7 counts as zero, and the fit is abandoned before
                ' anything is passed to the engine.
                If measuredPoint.StylusRadius <= 0.0000001 Then
                    ErrorMessage.Show(Nothing, ErrorMessage.Options.None, "CADSystem", "Datapoint has 0 diameter stylus radius!")
                    Return CADTypes.CADError.CAD_Error
                End If

                Dim pointCoord As CoOrdinate = measuredPoint.Coordinate

                'datapoint has already been transformed into current workpiece but may be different from CADWorkpiece due to scale factor correction
                Dim wpPoint As CoOrdinate = wp.TransformMTCNoLeapfrogAreYouSureYouDontNeedOne.Shift(pointCoord)

                'Get the point relative to CAD (the same as if measured but in current WP coordinate system)
                Dim cadPoint As CoOrdinate = _CADWorkpiece.TransformMTCNoLeapfrogAreYouSureYouDontNeedOne.UnShift(wpPoint)

                'Get the point relative to cad machine coordinates (as CMM data would be)
                'i.e. the part is moved away from the CMM and turned over into a cad machine coordinate system
                Dim cmmPoint As CoOrdinate = _wptProperties.TransformCADToMachine.UnShift(cadPoint) ' This is the cmm point coordinates relative to the machine 

                ' OrigDataPoints keeps the coordinate as measured, before any of the transforms
                ' above.
                _pointsFitData.OrigDataPoints.Add(pointCoord)

                _pointsFitData.DataPoints(iPoint) = cmmPoint
                _pointsFitData.StylusRads(iPoint) = measuredPoint.StylusRadius

                If measuredPoint.ApproachVector.Valid Then
                    'datapoint has already been transformed into current workpiece but may be different from CADWorkpiece due to scale factor correction
                    Dim wpApproachVector As Vector = wp.TransformMTCNoLeapfrogAreYouSureYouDontNeedOne.Shift(measuredPoint.ApproachVector)

                    'Get the approach vector relative to CAD
                    Dim cadApproachVector As Vector = _CADWorkpiece.TransformMTCNoLeapfrogAreYouSureYouDontNeedOne.UnShift(wpApproachVector)

                    'Get the point relative to cad machine coordinates (as CMM data would be)
                    'i.e. the part is moved away from the CMM and turned over into a cad machine coordinate system
                    Dim cmmApproachVector As Vector = _wptProperties.TransformCADToMachine.UnShift(cadApproachVector) ' This is the cmm point coordinates relative to the machine 

                    _pointsFitData.ApproachVectors(iPoint) = New CoOrdinate(cmmApproachVector)
                Else
                    ' Without a valid approach vector the point gets the +X axis as its direction.
                    _pointsFitData.ApproachVectors(iPoint) = New CoOrdinate(1.0, 0, 0)
                End If

                featureSum += pointCoord

                iPoint += 1

                'Copy centre point
                Dim numPtsCentre As Integer = 1
                ' With one point per feature the centre is the point itself, sent through the same
                ' transform chain as the measured point.
                Dim centreWPPoint As CoOrdinate = wp.TransformMTCNoLeapfrogAreYouSureYouDontNeedOne.Shift(featureSum / numPtsCentre)

                'Get the point relative to CAD (the same as if measured but in current WP coordinate system)
                Dim CADCentrePoint = _CADWorkpiece.TransformMTCNoLeapfrogAreYouSureYouDontNeedOne.UnShift(centreWPPoint)

                'Get the point relative to cad machine coordinates (as CMM data would be)
                'i.e. the part is moved away from the CMM and turned over into a cad machine coordinate system
                Dim CMMMachineCentrePoint As CoOrdinate = _wptProperties.TransformCADToMachine.UnShift(CADCentrePoint) ' This is the cmm point coordinates relative to the machine 

                ' Only the first three slots of this feature's nine-slot block are written: the
                ' centre point once per machine axis, with zero stylus radius. The other six keep
                ' their default values.
                Dim nDataPoint As Integer = _pointsFitData.NumPoints + iFeature * 9

                For ayzCount As Integer = 0 To 2
                    _pointsFitData.DataPoints(nDataPoint) = CMMMachineCentrePoint
                    ' The workpiece-space centre is added once per axis, so centreDataPoints ends
                    ' with three entries per feature, not the one per feature its initial capacity
                    ' suggests.
                    _pointsFitData.centreDataPoints.Add(centreWPPoint)
                    _pointsFitData.StylusRads(nDataPoint) = 0

                    Dim ApproachVector As CoOrdinate
                    If ayzCount = 0 Then
                        ApproachVector = New CoOrdinate(1.0, 0, 0)
                    ElseIf ayzCount = 1 Then
                        ApproachVector = New CoOrdinate(0, 1.0, 0)
                    ElseIf ayzCount = 2 Then
                        ApproachVector = New CoOrdinate(0, 0, 1.0)
                    End If

                    _pointsFitData.ApproachVectors(nDataPoint) = ApproachVector
                    nDataPoint += 1
                Next

                iFeature += 1
            Next


            ' With asynchronous set, this returns once the worker thread is started, so CAD_OK
            ' here means the fit was launched and its outcome arrives through PointsFitCompleted.
            ' An exception thrown inside the worker thread does not reach this Catch.
            StartPointsFit(asynchronous, showDebugOptions)
        Catch ex As Exception
            WPTPointsFitDone = False

            ErrorMessage.Show(Nothing, ErrorMessage.Options.None, MyLanguageFile.MsgString(361, 0), ex.Message)

            result = CADTypes.CADError.CAD_Error
        End Try

        Return result
    End Function

    Friend Sub ClearResults(feature As Feature)
        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)
        For Each featureData As CADFeatureData In _wptProperties.FeaturesData
            ' Matching is by reference, so only entries holding this exact Feature instance are
            ' cleared.
            If featureData.Feature Is feature Then
                featureData.ClearCachedResult()
            End If
        Next
    End Sub

    Friend Sub ClearAllResults()
        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)
        _wptProperties.FeaturesData.ForEach(Sub(fd) fd.ClearCachedResult())
    End Sub


    Friend Function DoPointsFit(wp As Workpiece, asynchronous As Boolean, showDebugOptions As Boolean) As VelvovexCAD.CADError
        Tracer.MyTrace.VerboseMsg(GlobalTypes.Instrumentation.TS_CAD, "Calculate Points Fit")

        Dim result As VelvovexCAD.CADError = VelvovexCAD.CADError.CAD_OK

        _pointsFitData.Mode = PointsFitMode.CAD_Compare
        _pointsFitInProgress = True

        Try
            _pointsFitData.ShowDebugOptions = showDebugOptions
            _pointsFitData.Workpiece = wp

            ' Cached per-feature results from an earlier fit are dropped before the new data are
            ' built.
            ClearAllResults()

            If showDebugOptions Then
                If CADProgramSettings.AppSettings.SetUp.DebugOptions.PointsFit.ShowPointsBefore OrElse
                      CADProgramSettings.AppSettings.SetUp.DebugOptions.PointsFit.ShowPointsAfter OrElse
                      CADProgramSettings.AppSettings.SetUp.DebugOptions.PointsFit.ShowBoundingBoxes Then

                    ' Earlier debug markup is removed only when one of the point or bounding-box
                    ' displays is enabled to draw new markup.
                    _CADControl?.Markup.Clear(True, True)


                End If
            End If


            _pointsFitData.NumFeatures = 0
            _pointsFitData.NumPoints = 0

            Dim cadNumPoints As Integer = 0

            For Each pointsFitFeature As CADPointsFitFeature In _wptProperties.PointsFit.PointsFitFeatures
                ' This filter must match the one in the filling loop below. A feature counted here
                ' but skipped there, or the reverse, puts the index counters out of step with the
                ' array sizes. A feature with no data points is left out, as it has no centre.
                If pointsFitFeature.UseInFit AndAlso pointsFitFeature.FaceIds.Count > 0 AndAlso pointsFitFeature.Feature.DataPointsActual(wp).Count > 0 Then
                    _pointsFitData.NumFeatures += 1

                    Dim numPts As Integer = pointsFitFeature.Points.Count

                    ' An empty Points list means every actual data point of the feature is used.
                    ' Otherwise Points holds indices into DataPointsActual(wp).
                    If numPts = 0 Then
                        numPts = pointsFitFeature.Feature.DataPointsActual(wp).Count
                    End If

                    If numPts > 0 Then
                        _pointsFitData.NumPoints += numPts
                    End If

                    cadNumPoints += pointsFitFeature.FaceIds.Count
                End If
            Next



            If _pointsFitData.NumFeatures = 0 OrElse _pointsFitData.NumPoints = 0 Then
                Return VelvovexCAD.CADError.CAD_NoPointsToFit
            End If


            ReDim _pointsFitData.FeatureMap(_pointsFitData.NumFeatures - 1)
            ReDim _pointsFitData.FaceIds(cadNumPoints - 1)
            ReDim _pointsFitData.FeaturePoints(_pointsFitData.NumFeatures - 1)
            ReDim _pointsFitData.FeatureDataPointWeights(_pointsFitData.NumFeatures - 1)

            Dim total As Integer = _pointsFitData.NumPoints + _pointsFitData.NumFeatures * 9
            ReDim _pointsFitData.ApproachVectors(total - 1)
            ReDim _pointsFitData.DataPoints(total - 1)
            ReDim _pointsFitData.StylusRads(total - 1)
            _pointsFitData.OrigDataPoints = New List(Of CoOrdinate)(_pointsFitData.NumPoints)
            _pointsFitData.centreDataPoints = New List(Of CoOrdinate)(_pointsFitData.NumFeatures)

            Dim iFeature As Integer = 0
            Dim iFaceIds As Integer = 0
            Dim iPoint As Integer = 0

            For Each pointsFitFeature As CADPointsFitFeature In _wptProperties.PointsFit.PointsFitFeatures
                If pointsFitFeature.UseInFit AndAlso pointsFitFeature.FaceIds.Count > 0 AndAlso pointsFitFeature.Feature.DataPointsActual(wp).Count > 0 Then
                    ' FeatureMap holds how many consecutive FaceIds belong to each feature, and
                    ' FeaturePoints how many consecutive data points, so the flat arrays split by
                    ' feature in order.
                    _pointsFitData.FeatureMap(iFeature) = pointsFitFeature.FaceIds.Count
                    For Each faceid As Integer In pointsFitFeature.FaceIds
                        _pointsFitData.FaceIds(iFaceIds) = faceid
                        iFaceIds += 1
                    Next

                    Dim datapoints As List(Of Velvovex.DME.DataPoint)

                    If pointsFitFeature.Points.Count > 0 Then
                        datapoints = New List(Of Velvovex.DME.DataPoint)
                        For Each pointId As Integer In pointsFitFeature.Points
                            datapoints.Add(pointsFitFeature.Feature.DataPointsActual(wp)(pointId))
                        Next
                    Else
                        datapoints = pointsFitFeature.Feature.DataPointsActual(wp)
                    End If

                    _pointsFitData.FeaturePoints(iFeature) = datapoints.Count
                    _pointsFitData.FeatureDataPointWeights(iFeature) = pointsFitFeature.Weight

                    Dim featureSum As CoOrdinate = New CoOrdinate
                    For Each measuredPoint As Velvovex.DME.DataPoint In datapoints

                        If measuredPoint.StylusRadius <= 0.0000001 Then
                            ErrorMessage.Show(Nothing, ErrorMessage.Options.None, "CADSystem", "Feature {0} has 0 diameter stylus radius!", pointsFitFeature.Feature.ToString)
                            Return VelvovexCAD.CADError.CAD_Error
                        End If

                        Dim pointCoord As CoOrdinate = measuredPoint.Coordinate

                        'datapoint has already been transformed into current workpiece but may be different from CADWorkpiece due to scale factor correction
                        Dim wpPoint As CoOrdinate = wp.TransformMTCNoLeapfrogAreYouSureYouDontNeedOne.Shift(pointCoord)

                        'Get the point relative to CAD (the same as if measured but in current WP coordinate system)
                        Dim cadPoint As CoOrdinate = _CADWorkpiece.TransformMTCNoLeapfrogAreYouSureYouDontNeedOne.UnShift(wpPoint)

                        'Get the point relative to cad machine coordinates (as CMM data would be)
                        'i.e. the part is moved away from the CMM and turned over into a cad machine coordinate system
                        Dim cmmPoint As CoOrdinate = _wptProperties.TransformCADToMachine.UnShift(cadPoint) ' This is the cmm point coordinates relative to the machine 

                        _pointsFitData.OrigDataPoints.Add(pointCoord)

                        _pointsFitData.DataPoints(iPoint) = cmmPoint
                        ' The fit radius is the stylus radius less the feature's model offset,
                        ' e.g. 1.5 - 0.2 = 1.3. The registration-point variant uses the bare
                        ' stylus radius.
                        _pointsFitData.StylusRads(iPoint) = measuredPoint.StylusRadius - GetModelOffset(pointsFitFeature.Feature)

                        If measuredPoint.ApproachVector.Valid Then
                            'datapoint has already been transformed into current workpiece but may be different from CADWorkpiece due to scale factor correction
                            Dim wpApproachVector As Vector = wp.TransformMTCNoLeapfrogAreYouSureYouDontNeedOne.Shift(measuredPoint.ApproachVector)

                            'Get the approach vector relative to CAD
                            Dim cadApproachVector As Vector = _CADWorkpiece.TransformMTCNoLeapfrogAreYouSureYouDontNeedOne.UnShift(wpApproachVector)

                            'Get the point relative to cad machine coordinates (as CMM data would be)
                            'i.e. the part is moved away from the CMM and turned over into a cad machine coordinate system
                            Dim cmmApproachVector As Vector = _wptProperties.TransformCADToMachine.UnShift(cadApproachVector) ' This is the cmm point coordinates relative to the machine 

                            _pointsFitData.ApproachVectors(iPoint) = New CoOrdinate(cmmApproachVector)
                        Else
                            _pointsFitData.ApproachVectors(iPoint) = New CoOrdinate(1.0, 0, 0)
                        End If

                        featureSum += pointCoord

                        iPoint += 1
                    Next

                    'Copy centre point
                    Dim numPtsCentre As Integer = datapoints.Count
                    ' The centre is the mean of the untransformed coordinates, transformed once
                    ' afterwards. For three points at x = 1, 2 and 6 the mean x is 3 before
                    ' transformation.
                    Dim centreWPPoint As CoOrdinate = wp.TransformMTCNoLeapfrogAreYouSureYouDontNeedOne.Shift(featureSum / numPtsCentre)

                    'Get the point relative to CAD (the same as if measured but in current WP coordinate system)
                    Dim CADCentrePoint = _CADWorkpiece.TransformMTCNoLeapfrogAreYouSureYouDontNeedOne.UnShift(centreWPPoint)

                    'Get the point relative to cad machine coordinates (as CMM data would be)
                    'i.e. the part is moved away from the CMM and turned over into a cad machine coordinate system
                    Dim CMMMachineCentrePoint As CoOrdinate = _wptProperties.TransformCADToMachine.UnShift(CADCentrePoint) ' This is the cmm point coordinates relative to the machine 

                    Dim nDataPoint As Integer = _pointsFitData.NumPoints + iFeature * 9

                    For ayzCount As Integer = 0 To 2
                        _pointsFitData.DataPoints(nDataPoint) = CMMMachineCentrePoint
                        _pointsFitData.centreDataPoints.Add(centreWPPoint)
                        _pointsFitData.StylusRads(nDataPoint) = 0

                        Dim ApproachVector As CoOrdinate
                        If ayzCount = 0 Then
                            ApproachVector = New CoOrdinate(1.0, 0, 0)
                        ElseIf ayzCount = 1 Then
                            ApproachVector = New CoOrdinate(0, 1.0, 0)
                        ElseIf ayzCount = 2 Then
                            ApproachVector = New CoOrdinate(0, 0, 1.0)
                        End If

                        _pointsFitData.ApproachVectors(nDataPoint) = ApproachVector
                        nDataPoint += 1
                    Next

                    iFeature += 1
                End If

            Next

            StartPointsFit(asynchronous, showDebugOptions)
        Catch ex As Exception
            WPTPointsFitDone = False

            ErrorMessage.Show(Nothing, ErrorMessage.Options.None, MyLanguageFile.MsgString(361, 0), ex.Message)

            result = VelvovexCAD.CADError.CAD_Error
        End Try

        Return result
    End Function

    Private Function StartPointsFit(asynchronous As Boolean, showDebugOptions As Boolean) As VelvovexCAD.CADError
        Dim result As VelvovexCAD.CADError = VelvovexCAD.CADError.CAD_OK

        'Get the CADKernel to do the points fit (and trigger the event when done - _CADKernel_PointsFitStateEvent
        'We create a new thread to initiate the fit so we dont freeze the GUI in case the command to do the fit is asynchronous

        If showDebugOptions AndAlso CADProgramSettings.AppSettings.SetUp.DebugOptions.PointsFit.ShowPointsBefore Then
            ShowPointsFitPoints(_pointsFitData.NumPoints, 0, _pointsFitData.DataPoints, _pointsFitData.StylusRads, Color.DarkRed)

            If _pointsFitData.Mode = PointsFitMode.WPC_FROM_CAD Then
                ' Centre points are drawn only in registration mode.
                ShowPointsFitPoints(_pointsFitData.NumFeatures * 3, _pointsFitData.NumPoints, _pointsFitData.DataPoints, _pointsFitData.StylusRads, Color.Pink)
            End If
        End If

        If asynchronous Then
            _pointsFitThread = New Thread(Sub() PointsFitThreadProc(True))
            ' A background thread does not keep the process alive if the application exits during
            ' a fit.
            _pointsFitThread.IsBackground = True
            _pointsFitThread.Start()
        Else
            result = PointsFitCalc(False)
        End If

        Return result
    End Function

    Private Sub PointsFitThreadProc(ByVal enableEvents As Boolean)
        ' The field is cleared as soon as the thread runs, so it does not refer to the running
        ' thread during the fit.
        _pointsFitThread = Nothing

        PointsFitCalc(True)
    End Sub

    Private Function GetPointsFitTimeout() As UInteger
        Return CADProgramSettings.AppSettings.SetUp.PointsFitTimeout
    End Function

    Private Function GetPointsFitTotalTimeout() As UInteger
        Return CADProgramSettings.AppSettings.SetUp.PointsFitTotalTimeout
    End Function

    Private Function PointsFitCalc(asynchronous As Boolean) As VelvovexCAD.CADError
        Dim result As VelvovexCAD.CADError
        Dim geometryEngineModel As IntPtr = GeometryEngine_GetModel(1)
        Dim outcome As BestFitOutcome = New BestFitOutcome()
        ' The engine's current transform is read first so Transform holds a value even if the
        ' first calculation fails.
        BestFit_GetOutcome(geometryEngineModel, outcome)
        Dim fitTransform As List(Of Double) = outcome.transform.ToList()

        _pointsFitResultsData.Transform = fitTransform
        _pointsFitMode = PointsFitState.PointsFitStateStart

        ' MaxValue makes the first completed pass always count as the best so far.
        _pointsFitResultsData.RMSError = Double.MaxValue
        _pointsFitResultsData.CurrentRMS = Double.MaxValue

        Dim swTimout As Stopwatch = Stopwatch.StartNew()

        Do
            ' Each call runs one fit mode, bounded by the per-call timeout. The state callback
            ' reports each iteration.
            result = BestFit_Calculate(geometryEngineModel, _pointsFitMode, _pointsFitData.FeatureMap, _pointsFitData.FaceIds, _pointsFitData.FeaturePoints, _pointsFitData.DataPoints, _pointsFitData.ApproachVectors, _pointsFitData.StylusRads, _pointsFitData.FeatureDataPointWeights, GetPointsFitTimeout(), AddressOf _CADKernel_PointsFitStateEvent)

            ' A per-call timeout still keeps that pass's outcome and goes on, while any other
            ' error ends the loop.
            If result <> VelvovexCAD.CADError.CAD_OK AndAlso result <> VelvovexCAD.CADError.CAD_Timeout Then
                Exit Do
            End If

            BestFit_GetOutcome(geometryEngineModel, outcome)
            fitTransform = outcome.transform.ToList()

            ' Point results are copied only when this pass beats the best RMS, so the reported
            ' data always belong to the lowest-RMS pass.
            If outcome.rms < _pointsFitResultsData.RMSError Then
                _pointsFitResultsData.RMSError = outcome.rms
                _pointsFitResultsData.Uncertainty = outcome.uncertainty
                _pointsFitResultsData.Transform = fitTransform
                _pointsFitResultsData.Points = New CoOrdinate(outcome.numPoints - 1) {}
                _pointsFitResultsData.ApproachVectors = New CoOrdinate(outcome.numPoints - 1) {}
                _pointsFitResultsData.StylusRads = New Double(outcome.numPoints - 1) {}
                _pointsFitResultsData.ModelPoints = New CoOrdinate(outcome.numPoints - 1) {}
                _pointsFitResultsData.ModelNormals = New CoOrdinate(outcome.numPoints - 1) {}
                _pointsFitResultsData.PointsErrors = New Double(outcome.numPoints - 1) {}
                BestFit_GetPointResults(geometryEngineModel, _pointsFitResultsData.Points, _pointsFitResultsData.ApproachVectors, _pointsFitResultsData.StylusRads, _pointsFitResultsData.ModelPoints, _pointsFitResultsData.ModelNormals, _pointsFitResultsData.PointsErrors)
            End If

            ' Once the CAD-to-machine transform is set and the reference features are fully
            ' defined or undefined, one pass is enough whatever the RMS. Otherwise the loop stops
            ' at the RMS threshold.
            If (WorkpieceTypeProperties.TransformCADToMachineSet AndAlso (A3D.CurrentWP.Type.Features.ReferenceFeatures.IsFullyDefined OrElse A3D.CurrentWP.Type.Features.ReferenceFeatures.IsUndefined)) OrElse _pointsFitResultsData.RMSError <= CADProgramSettings.AppSettings.SetUp.PointsFitThreshold Then
                Exit Do
            End If

            ' The total timeout is in seconds. Widening to Long before multiplying keeps large
            ' settings from overflowing, e.g. 120 gives 120000 ms.
            If swTimout.ElapsedMilliseconds >= CLng(GetPointsFitTotalTimeout()) * 1000L Then
                result = VelvovexCAD.CADError.CAD_Timeout
                Exit Do
            End If

            ' Each further pass moves to the next fit mode.
            _pointsFitMode += 1
        Loop

        ' An InvalidPointsFitMode result ends the loop and is reported as OK, so stepping past the
        ' last mode counts as normal completion rather than failure.
        If result = VelvovexCAD.CADError.CAD_InvalidPointsFitMode Then
            result = VelvovexCAD.CADError.CAD_OK
        End If

        ' In asynchronous mode the event is raised on the worker thread, so Windows Forms handlers
        ' must marshal to the UI thread.
        If asynchronous Then
            ' raise event
            RaiseEvent PointsFitCompleted(ConvertErrorCode(result), _pointsFitResultsData)
        Else
            'set events object
            PointsFitDone(ConvertErrorCode(result), _pointsFitResultsData)

            ' raise event
            RaiseEvent PointsFitCompleted(ConvertErrorCode(result), _pointsFitResultsData)
        End If


        Return result
    End Function

    Private Sub _CADKernel_PointsFitStateEvent(iteration As Integer, RMSError As Double, ByRef cancel As Boolean)
        ' CurrentRMS is reset only at the start of PointsFitCalc, so it tracks the lowest RMS
        ' across all modes, while RMSError is this iteration's value.
        If RMSError < _pointsFitResultsData.CurrentRMS Then
            _pointsFitResultsData.CurrentRMS = RMSError
        End If

        ' Handlers may set cancel, and because it is ByRef the value passes back to the caller of
        ' this callback.
        RaiseEvent PointsFitStateEvent(_pointsFitMode, iteration, _pointsFitResultsData.CurrentRMS, RMSError, cancel)
    End Sub

End Class
