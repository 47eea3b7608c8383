Imports System.Drawing
Imports System.Collections.ObjectModel
Imports System.Runtime.CompilerServices

Imports Velvovex.A3DUtilities

Imports Velvovex.GlobalTypes
Imports Velvovex.A3DCore
Imports Velvovex.VelvovexCADViewerControl
Imports Velvovex.VelvovexCADInterface
Imports Velvovex.Instrumentation

Public Class CADCompareMarkup

#Region "Events"

    Friend Event PointsLabelled(ByVal labelled As Integer, ByVal total As Integer) ' Used to update the number of labels displayed on the scan tab of the model treeview list

#End Region

#Region "Declarations"

    ''' <summary>
    ''' Delegate used to define a method used to determine if a given point on the model should be labelled
    ''' </summary>
    ''' <param name="modelPoint">Model coordinate of the measured location</param>
    ''' <returns>True if the measured point is visible on the model</returns>
    Friend Delegate Function IsPointVisibleDelegate(ByVal modelPoint As CoOrdinate) As Boolean

    Private _modelScale As Double
    Private _viewer As CADViewer
    Private _llMarkupLabelTemplate As Windows.Forms.Label
    Private WithEvents _markupLabels As MarkupLabels ' This holds the collection of the markup labels used to display error values on the model   
    Private ReadOnly _CADSystem As CADSystem
    Private ReadOnly _CADInterface As CADInterface
    Private ReadOnly _CADControl As VelvovexCADViewerControl
    Private ReadOnly _markers As VisualCollection
    Private ReadOnly _contactPointMaterial As IMaterial = New SolidColorMaterial(Color.DarkOrange)
    Private ReadOnly _contactProbeCentreMaterial As IMaterial = New WireframeMaterial(Color.Red, 0.5)

    Private _featureCode As String
    Private _selectedFeature As CADFeatureData
    Private _compareParameters As CADCompareParameters

    Private _labelsLocked As Boolean ' Prevents the labels from moving to better positions if the user repositions a label
    Private _viewSize As Drawing.Size ' The size of the view the last time the label positions were user defined
    Private _whiskers As WhiskersVisual
    Private _pointsVisual As ColouredPointsVisual


#End Region

#Region "Properties"

#End Region

#Region "Constructors"
    ''' <summary>
    ''' Compare Markingup constructor.
    ''' </summary>
    ''' <param name="system">CAD system instance</param>
    ''' <param name="CADInterface">CAD interface instance</param>
    ''' <param name="CADControl">CAD control to that is used to display the model</param>
    ''' <param name="llMarkupLabelTemplate">Label template to that is used to copy style information from.</param>
    ''' <remarks></remarks>
    Friend Sub New(system As CADSystem, CADInterface As CADInterface, CADControl As VelvovexCADViewerControl, compareParameters As CADCompareParameters, llMarkupLabelTemplate As Windows.Forms.Label)

        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)

        _CADSystem = system
        _CADInterface = CADInterface
        _CADControl = CADControl
        _compareParameters = compareParameters

        _llMarkupLabelTemplate = llMarkupLabelTemplate

        _markupLabels = New MarkupLabels()

        ' The viewer must be set before UpdateModelScale, which reads it.
        _viewer = _CADInterface.GetCADViewer()
        _markers = New VisualCollection(_CADSystem.Scene.Markup)

        ' Moving is subscribed through the class name, so every instance receives drags from every
        ' markup label.
        AddHandler MarkupLabel.Moving, AddressOf MarkupLabel_Moving

        UpdateModelScale()

        CreateNewMarkupLabels()

        _llMarkupLabelTemplate.ForeColor = Color.White

    End Sub

#End Region

#Region "Public Methods"

    Friend Sub HideInfoPanels()
        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)

        For Each ml As MarkupLabel In _markupLabels.Labels
            ml.HideInfo()
        Next
    End Sub

    Friend Sub HideLabel(fd As CADFeatureData, ml As MarkupLabel)

        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)

        ' The index check leaves a label whose point is missing untouched.
        If fd IsNot Nothing AndAlso ml.CADPointIndex >= 0 AndAlso ml.CADPointIndex < fd.CADPoints.Count Then
            fd.CADPoints(ml.CADPointIndex).Disabled = True
            ml.Clear()

            ' This removes every leader line in the markup, not just this label's line.
            _markers.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Hides any labels that have no made movements since they were first set
    ''' </summary>
    ''' <param name="fd">Feature Data to hide</param>
    Friend Sub HideAllLabelsThatHaveNotMoved(fd As CADFeatureData)

        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)

        If fd IsNot Nothing Then

            For Each cp As CADPoint In fd.CADPoints
                Dim ml = GetLabelForPoint(cp.PointIndex)

                If ml IsNot Nothing AndAlso Not ml.HasMoved Then
                    cp.Disabled = True
                    ml.Clear()
                End If
            Next

            ' This removes every leader line in the markup, not just the lines of the hidden
            ' labels.
            _markers.Clear()

        End If

    End Sub

    ''' <summary>
    ''' The size of the screen at the time each label was moved
    ''' </summary>
    Friend ReadOnly Property ViewSize As Drawing.Size
        Get
            Return _viewSize
        End Get
    End Property

    ''' <summary>
    ''' Set to prevent automatic re-positioning of labels when components are still being adjusted by the user
    ''' </summary>
    Friend Property LabelsLocked As Boolean
        Get
            Return _labelsLocked
        End Get
        Set(value As Boolean)
            _labelsLocked = value
        End Set
    End Property

    ''' <summary>
    ''' Get the markup label used to label a given point 
    ''' </summary>
    ''' <param name="index">The index into the feature's point array</param>
    ''' <returns>The markup label for the selected point or null if the point is not labelled</returns>
    Friend Function GetLabelForPoint(index As Integer) As MarkupLabel
        Return _markupLabels.GetLabelForPoint(index)
    End Function

    Friend Function GetLabel(index As Integer) As MarkupLabel
        Return _markupLabels.Labels.Item(index)
    End Function

    Friend WriteOnly Property CompareParameters As CADCompareParameters
        Set(value As CADCompareParameters)
            _compareParameters = value
        End Set
    End Property

    Friend Sub UpdateColours()
        Dim tc As Color = CType(CADProgramSettings.AppSettings.SetUp.DisplayColours.MarkupText, Color)
        Dim bc As Color = CType(CADProgramSettings.AppSettings.SetUp.DisplayColours.MarkupTextBackground, Color)

        ' Label controls created later copy these colours from the template.
        _llMarkupLabelTemplate.ForeColor = tc
        _llMarkupLabelTemplate.BackColor = bc

        _markupLabels.UpdateColours(tc, bc)

    End Sub

    ''' <summary>
    ''' Adds markup relating to the CAD points associated with the supplied feature data
    ''' </summary>
    ''' <param name="fd">Feature data containing the CAD points to display</param>
    ''' <param name="optimiseLines">If True, line intersections are removed from the display</param>
    ''' <param name="lineWidth">Line width to use for the adorning lines</param>
    Friend Sub ShowCADPoints(ByVal fd As CADFeatureData, ByVal optimiseLines As Boolean, ByVal lineWidth As Integer)

        If fd IsNot Nothing AndAlso _compareParameters IsNot Nothing Then
            Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)

            ' Switching feature marks the old one for rebuild, so that returning to it redraws it.
            ' Asking again for the same valid feature returns at once.
            If _selectedFeature IsNot fd Then
                If _selectedFeature IsNot Nothing Then
                    _selectedFeature.CADPoints.PointsState = CADPoints.CADPointsState.UpdateRequired
                End If

                _selectedFeature = fd
                fd.CADPoints.PointsState = CADPoints.CADPointsState.UpdateRequired
            Else
                If fd.CADPoints.PointsState = CADPoints.CADPointsState.Valid Then Exit Sub
            End If

            Dim MarkupLabeltyle As CADCompareMarkupStyle = _compareParameters.MarkupStyle

            ' While a program is running, the style is forced to whiskers and the model scale is
            ' not refreshed.
            If DirectCast(Velvovex3D.GlobalVariables.A3D, A3DCoreApp).ProgramManager.ProgramActive Then
                MarkupLabeltyle = CADCompareMarkupStyle.Whiskers
                Show(False)
            Else
                Show(True)
            End If

            ' Locked labels keep their user positions, and automatic placement is skipped.
            If LabelsLocked Then
                ShowLockedLabels(fd, lineWidth)
                _selectedFeature.CADPoints.PointsState = CADPoints.CADPointsState.Valid
                Exit Sub
            End If

            ' Feature indices are zero-based. The value passed is at least 1, so index 0 gives
            ' "A".
            _featureCode = GenerateFeatureCode(Math.Max(fd.Feature.Index + 1, 1))

            ' Mark all points as requiring a label
            ' Update their feature code and colour to match the current tolerance setting
            For Each cp As CADPoint In fd.CADPoints
                ' Points that had a label keep their LabelIndex so that the same label can be
                ' reused further down. HasLabel is then reset for all points and set again only
                ' for the points chosen in GetLabelledPoints.
                If Not cp.HasLabel Then
                    cp.LabelIndex = -1
                End If

                cp.HasLabel = False
                cp.Highlighted = False
                cp.FeatureCode = _featureCode
                cp.PointColour = _compareParameters.GetErrorColour(cp.PointError)
            Next

            If fd.CADPoints.PointsState <> CADPoints.CADPointsState.PointsAdded Then
                ' Don't clear the markers when new labels have been added
                _markers.Clear()
                _markupLabels.ClearInUse()

                'Remove any mapping between points and labels as all points will have been re-labelled
                fd.CADPoints.ClearLabelIndicesAndDisplayedState()
            Else
                ' When points have just been added, the existing lines and label assignments are
                ' kept. Crossing optimisation is skipped, so labels already on screen do not move.
                optimiseLines = False
            End If

            'Remove any mapping between points and labels as all points will have been re-labelled
            For Each ml In _markupLabels.Labels
                ml.CADPointIndex = -1
            Next

            ' Old visuals are removed before replacements are made, so that only one set is ever
            ' in the markup scene.
            If _whiskers IsNot Nothing Then
                _CADSystem.Scene.Markup.Remove(_whiskers)
            End If

            If _pointsVisual IsNot Nothing Then
                _CADSystem.Scene.Markup.Remove(_pointsVisual)
            End If

            _whiskers = New WhiskersVisual(fd.CADPoints.Count)

            _whiskers.Scale = _compareParameters.ErrorScale
            _whiskers.LineWidth = _compareParameters.LineWidth
            _whiskers.ShowMarkers = (MarkupLabeltyle = CADCompareMarkupStyle.Whiskers)
            _whiskers.MarkerSize = MarkerSize

            _pointsVisual = New ColouredPointsVisual(fd.CADPoints.Count)
            _pointsVisual.MarkerSize = MarkerSize

            For Each cp As CADPoint In fd.CADPoints
                If Not cp.Disabled Then
                    cp.FeatureCode = _featureCode
                    cp.PointColour = _compareParameters.GetErrorColour(cp.PointError)

                    Select Case _CADInterface.DebugOptions.PointsFit.PointDisplay
                        Case CADTypes.PointDisplayOptions.ClosestPointOnModel
                            _pointsVisual.Add(cp.ClosestPointOnModel, cp.PointColour)

                        Case CADTypes.PointDisplayOptions.ContactPoint
                            Call ShowContactPoint(_pointsVisual, cp, lineWidth)

                        Case CADTypes.PointDisplayOptions.ClosestPointAndContactPoint
                            _pointsVisual.Add(cp.ClosestPointOnModel, cp.PointColour)
                            Call ShowContactPoint(_pointsVisual, cp, lineWidth)
                    End Select

                    ' Whiskers are drawn for the two whisker styles, and labels only for the two
                    ' label styles. Markers on the whiskers appear only with the plain Whiskers
                    ' style.
                    If MarkupLabeltyle = CADCompareMarkupStyle.WhiskersOnly OrElse MarkupLabeltyle = CADCompareMarkupStyle.Whiskers Then
                        _whiskers.Add(cp.ClosestPointOnModel, cp.SurfaceNormal, cp.PointError, cp.PointColour)
                    End If

                    cp.Displayed = True

                End If

            Next

            If MarkupLabeltyle = CADCompareMarkupStyle.Labels OrElse MarkupLabeltyle = CADCompareMarkupStyle.LabelsOnly Then
                ' See how many points are visible and identify those that can be labelled
                Dim labelCount As Integer = _markupLabels.Count
                Dim visiblePoints = fd.CADPoints.GetFilteredCADPoints(labelCount, AddressOf IsPointVisible)

                ' Now build a list of only those points which will actually be labelled
                Dim labelledPoints As ReadOnlyCollection(Of CADPoint)
                Dim newLabelIndex(0) As Integer

                labelledPoints = GetLabelledPoints(visiblePoints)
                ' An empty selection gives ReDim(-1), which is a zero-length array, so the loops
                ' below do nothing.
                ReDim newLabelIndex(labelledPoints.Count - 1)

                ' Raise event if some points are to be labelled
                If labelCount < fd.CADPoints.Count Then
                    ' Raised only when there are fewer labels than points, meaning that some
                    ' points could not be labelled.
                    RaiseEvent PointsLabelled(labelledPoints.Count, fd.CADPoints.Count)
                End If

                ' Find which points are already displayed
                ' Those points that have already been assigned that label will have their
                ' point index and cad point applied to the label, those that have not been assigned
                ' a label will be given the new index of -1. 
                For Each pt As CADPoint In labelledPoints
                    If pt.HasLabel AndAlso pt.LabelIndex > -1 Then
                        _markupLabels(pt.LabelIndex).CADPointIndex = pt.PointIndex
                        _markupLabels(pt.LabelIndex).CADPoint = pt.ClosestPointOnModel.ToCAD()
                    End If

                Next

                ' Without optimisation, each point that has no label takes the free label nearest
                ' in angle, in list order.
                If optimiseLines Then
                    OptimiseLabels(newLabelIndex, labelledPoints)
                Else
                    For labelledPointIndex As Integer = 0 To labelledPoints.Count - 1
                        Dim pt As CADPoint = labelledPoints.Item(labelledPointIndex)

                        If pt.LabelIndex = -1 Then
                            newLabelIndex(labelledPointIndex) = GetBestFreeLabel(pt, pt.PointIndex)
                        Else
                            newLabelIndex(labelledPointIndex) = pt.LabelIndex
                        End If
                    Next
                End If

                For labelledPointIndex As Integer = 0 To labelledPoints.Count - 1
                    Dim pt As CADPoint = labelledPoints.Item(labelledPointIndex)

                    _pointsVisual.Add(pt.ClosestPointOnModel, pt.PointColour)

                    ' New leader lines are added only for newly assigned labels on visible points.
                    ' Labels that were kept already have their lines in _markers.
                    If pt.LabelIndex = -1 AndAlso newLabelIndex(labelledPointIndex) >= 0 AndAlso pt.PointVisible Then
                        Dim ml = _markupLabels(newLabelIndex(labelledPointIndex))

                        AddMarkupLineToModel(ml, pt)
                    End If

                    pt.LabelIndex = newLabelIndex(labelledPointIndex)

                    ' Display labels
                    If pt.LabelIndex >= 0 Then
                        DisplayLabel(pt.LabelIndex, pt.PointIndex, fd.CADPoints.AsReadOnly)
                    End If
                Next
            End If

            ' Visuals are added only after they are fully built.
            _CADSystem.Scene.Markup.Add(_whiskers)
            _CADSystem.Scene.Markup.Add(_pointsVisual)

            _selectedFeature.CADPoints.PointsState = CADPoints.CADPointsState.Valid

        End If

    End Sub

    ''' <summary>
    ''' Chooses which of the supplied points get labels. It sets HasLabel on each chosen point.
    ''' </summary>
    Private Function GetLabelledPoints(points As ReadOnlyCollection(Of CADPoint)) As ReadOnlyCollection(Of CADPoint)
        Dim labelCount As Integer = _markupLabels.Count

        ' The two special label sets allow only 2 or 3 labels, whatever the size of the label
        ' pool.
        If _compareParameters.PointLabelSet = CADComparePointLabelSet.PositiveNegativeAndMinimum Then
            labelCount = 2
        ElseIf _compareParameters.PointLabelSet = CADComparePointLabelSet.MaxPositiveNegativeAndMinimum Then
            labelCount = 3
        End If

        Dim list As New List(Of CADPoint)

        For pointIndex As Integer = 0 To points.Count - 1
            ' With three labels the scan stops at the first point that is not highlighted. Only a
            ' leading run of highlighted points can therefore be labelled.
            If list.Count = labelCount OrElse (labelCount = 3 AndAlso Not points(pointIndex).Highlighted) Then Exit For

            ' The tolerance test is strict. Example: with a tolerance of 0.05, an error of -0.08
            ' is labelled and an error of 0.05 is not.
            If _compareParameters.PointLabelSource = CADComparePointLabelSource.AllPoints OrElse Math.Abs(points(pointIndex).PointError) > _compareParameters.Tolerance Then
                points(pointIndex).HasLabel = True
                list.Add(points(pointIndex))
            End If
        Next

        Return list.AsReadOnly
    End Function

    ''' <summary>
    ''' Keeps user-placed labels where they are and rebuilds only the points and leader lines. Label
    ''' positions are scaled by how much the view has changed size since the labels were placed.
    ''' </summary>
    Private Sub ShowLockedLabels(fd As CADFeatureData, lineWidth As Integer)
        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)

        If _pointsVisual IsNot Nothing Then
            _CADSystem.Scene.Markup.Remove(_pointsVisual)
        End If

        _pointsVisual = New ColouredPointsVisual(fd.CADPoints.Count)
        _pointsVisual.MarkerSize = MarkerSize

        Dim newViewSize As Size

        For Each cp As CADPoint In fd.CADPoints

            If cp.Displayed AndAlso Not cp.Disabled Then


                Select Case _CADInterface.DebugOptions.PointsFit.PointDisplay
                    Case CADTypes.PointDisplayOptions.ClosestPointOnModel
                        _pointsVisual.Add(cp.ClosestPointOnModel, cp.PointColour)

                    Case CADTypes.PointDisplayOptions.ContactPoint
                        ShowContactPoint(_pointsVisual, cp, lineWidth)

                    Case CADTypes.PointDisplayOptions.ClosestPointAndContactPoint
                        _pointsVisual.Add(cp.ClosestPointOnModel, cp.PointColour)
                        ShowContactPoint(_pointsVisual, cp, lineWidth)
                End Select

                If cp.PointVisible AndAlso cp.HasLabel Then
                    Dim currentLabel As MarkupLabel = _markupLabels.Labels.Item(cp.LabelIndex)

                    ' Example: labels placed at 800 × 600 and now shown at 1000 × 600 give a
                    ' scaleWidth of 1.25, so a label at X 400 moves to 500.
                    Dim scaleWidth As Double = _CADControl.Width / ViewSize.Width
                    Dim scaleHeight As Double = _CADControl.Height / ViewSize.Height

                    Dim newX As Integer = CInt(currentLabel.LabelLocation.X * scaleWidth)
                    Dim newY As Integer = CInt(currentLabel.LabelLocation.Y * scaleHeight)

                    ' Positions are only rewritten when the size changed, so that rounding does
                    ' not make repeated redraws drift the labels.
                    If scaleWidth <> 1 OrElse scaleHeight <> 1 Then
                        currentLabel.LabelLocation = New Point(newX, newY)
                        currentLabel.Label.Location = currentLabel.LabelLocation

                        If currentLabel.InfoPanel IsNot Nothing Then currentLabel.InfoPanel.Location = New Point(CInt(currentLabel.InfoPanel.Location.X * scaleWidth), CInt(currentLabel.InfoPanel.Location.Y * scaleHeight))
                        newViewSize = _CADControl.Size
                    End If

                    ' Locations are saved as screen coordinates - so use the viewer to convert these to model coordinates
                    Dim labelLine2D As New CADTypes.Coordinate2D(newX + currentLabel.LineOffset.X, newY + currentLabel.LineOffset.Y)
                    ' Maps the label's attachment point back into the model, so the 3D leader line
                    ' ends at the on-screen label.
                    Dim markupPoint = _viewer.MapXYTo3D(labelLine2D).FromCAD()

                    currentLabel.MarkupLine = New LineVisual3D(currentLabel.CADPoint.FromCAD, markupPoint, If(cp.Highlighted, lineWidth + 3, lineWidth)) With {.Material = New SolidColorMaterial(currentLabel.PointColour)}
                    _markers.Add(currentLabel.MarkupLine)
                End If
            End If

        Next

        ' The stored size is only updated after the loop. Every label is therefore scaled against
        ' the same old size, and the next call does not scale again.
        If newViewSize <> Size.Empty Then _viewSize = newViewSize

        _CADSystem.Scene.Markup.Add(_pointsVisual)

    End Sub

    Private Sub ShowContactPoint(pointsVisual As ColouredPointsVisual, cp As CADPoint, lineWidth As Integer)
        ' NOTE - The realignment now takes place so that the nominal CAD 
        ' is rotated and translated into place rather than the deviations the 
        ' other way. This means, that the model no longer moves and this needs to be 
        ' reflected in the markup and error display

        pointsVisual.Add(cp.ContactPoint, Color.DarkOrange)

        If CADProgramSettings.AppSettings.SetUp.DebugOptions.PointsFit.ShowProbeCentres Then
            _markers.Add(New LineVisual3D(cp.ContactPoint, cp.ProbedPointCADAligned, lineWidth) With {.Material = New SolidColorMaterial(Color.Red)})
            _markers.Add(New SphereVisual(cp.ProbedPointCADAligned, MarkerSize) With {.Material = New SolidColorMaterial(Color.Red)})
            _markers.Add(New SphereVisual(cp.ProbedPointCADAligned, cp.DataPoint.StylusRadius) With {.Material = _contactProbeCentreMaterial})
        End If

        If CADProgramSettings.AppSettings.SetUp.DebugOptions.PointsFit.ShowApproachVectors AndAlso cp.ProbedCADAlignedApproachVector.Valid Then
            ' The arrow starts four stylus radii back along the approach. Example: a 1 mm radius
            ' starts it 4 mm from the contact.
            Dim approachStart As CoOrdinate = cp.ContactPoint + (cp.ProbedCADAlignedApproachVector.Inverse * (cp.DataPoint.StylusRadius * 4))
            Dim contactLine = New LineVisual3D(cp.ContactPoint, approachStart, lineWidth, New ArrowStyle(ArrowLocationEnum.Start))

            contactLine.Material = _contactPointMaterial
            _markers.Add(contactLine)
        End If
    End Sub

    ''' <summary>
    ''' Retrieves the new model scale
    ''' </summary>
    ''' <returns>True if the scale has changed, otherwise false</returns>
    Friend Function UpdateModelScale() As Boolean
        ' The first call, from the constructor, compares against 0.
        Dim modelScale = _modelScale
        _modelScale = _viewer.GetModelScale

        Return (modelScale <> _modelScale)
    End Function

    Friend Sub ControlResized()
        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)

        ' Unlocked labels are rebuilt for the new size. Locked labels are kept and rescaled on the
        ' next redraw.
        Call Clear(Not LabelsLocked, False)
    End Sub

    ''' <summary>
    ''' Shows the CAD markup for the current feature.
    ''' </summary>
    ''' <param name="updateScale">If True, the model scale is be refreshed</param>
    ''' <remarks></remarks>
    Friend Sub Show(ByVal updateScale As Boolean)
        If updateScale Then UpdateModelScale()
    End Sub

    ''' <summary>
    ''' Clears all of the markup used to show the CAD comparison
    ''' </summary>
    ''' <param name="createNewLabels">If true, then new labels will be placed in the screen corners 
    ''' for the new point display (if the label lock is not set)</param>
    Friend Sub Clear(ByVal createNewLabels As Boolean, ignoreLockedState As Boolean)
        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)

        ' Marking the feature for update makes the next ShowCADPoints rebuild instead of returning
        ' early.
        If _selectedFeature IsNot Nothing AndAlso _selectedFeature.CADPoints IsNot Nothing Then
            _selectedFeature.CADPoints.PointsState = CADPoints.CADPointsState.UpdateRequired
        End If

        _markers.Clear()

        If _whiskers IsNot Nothing Then
            _CADSystem.Scene.Markup.Remove(_whiskers)
            _whiskers = Nothing
        End If

        If _pointsVisual IsNot Nothing Then
            _CADSystem.Scene.Markup.Remove(_pointsVisual)
            _pointsVisual = Nothing
        End If

        ' if the labels are already located, then don't move them
        If createNewLabels Then
            If (Not LabelsLocked) OrElse ignoreLockedState Then
                CreateNewMarkupLabels()
            End If
        End If
    End Sub

    Friend Sub ClearLabelsAndMarkers()
        _markupLabels.Clear()
        _markers.Clear()
    End Sub


#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Markers scale with the model so that they look the same size at any zoom. Example: a model
    ''' scale of 600 gives 2.
    ''' </summary>
    Private ReadOnly Property MarkerSize As Double
        Get
            Return _modelScale / 300
        End Get
    End Property

    ''' <summary>
    ''' Returns a three character ID code that contains only letters.
    ''' </summary>
    ''' <param name="FeatureNumber">The number of the current feature. This can be used if larger codes are sometimes required.</param>
    ''' <returns></returns>
    Friend Function GenerateFeatureCode(FeatureNumber As Integer) As String
        Dim code As String = ""

        ' Callers pass at least 1, so the value is never negative here. Example: 1 gives "A", 26
        ' gives "Z", 27 gives "BA".
        FeatureNumber -= 1

        Do
            Dim letter As String = Chr((FeatureNumber Mod 26) + 65)
            FeatureNumber = FeatureNumber \ 26
            code = letter & code
        Loop Until FeatureNumber = 0

        Return code
    End Function

    ''' <summary>
    ''' Builds a ring of label slots around the border of the view, in order: up the upper right,
    ''' leftwards across the top, down the left, rightwards along the bottom, then up the lower
    ''' right. Pressure depends on this ring order. It also unlocks the labels and discards any user
    ''' placement.
    ''' </summary>
    Private Sub CreateNewMarkupLabels()

        Dim OriginX As Integer
        Dim OriginY As Integer
        Dim Height As Integer
        Dim ScreenWidth As Integer
        Dim ScreenHeight As Integer

        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)

        _labelsLocked = False

        _markupLabels.Clear()

        ' Example: with a 1000 × 600 view and 100 × 20 labels, ScreenWidth is 800 and ScreenHeight
        ' is 560. This gives 14 + 8 + 28 + 8 + 14 = 72 slots, and the four corners stay empty.
        ScreenWidth = _CADControl.Width - (_llMarkupLabelTemplate.Width * 2)
        ScreenHeight = _CADControl.Height - (_llMarkupLabelTemplate.Height * 2)

        Dim lw As Integer = _llMarkupLabelTemplate.Width
        Dim lh As Integer = _llMarkupLabelTemplate.Height
        Dim width As Integer = ScreenWidth + (lw * 2)
        Dim Height1 As Integer = ScreenHeight + (lh * 2)

        ' Get the orientation cube bounds
        ' By ensuring that labels do not cover the orientation 
        '  cube the orientation cube can be used when the markup is 
        '  shown (i.e. it is not obstructed by the labels)

        _CADSystem.CADViewer.GetRotationCubeOriginAndSizeInPixels(OriginX, OriginY, Height)

        ' Turns the cube origin into a top-down Y for the cube's top edge. Example: height 600,
        ' origin Y 10 and size 80 give 510.
        OriginY = _CADSystem.CADViewerControl.Height - OriginY - Height

        Dim RotationCubeBounds As New System.Drawing.Rectangle(OriginX, OriginY, Height, Height)
        Dim labelBounds As New System.Drawing.Rectangle(0, 0, _llMarkupLabelTemplate.Width, _llMarkupLabelTemplate.Height)

        ' Fills only the upper half of the right side. The lower half is filled last, so that the
        ' ring closes back onto the first label.
        Dim verticalLabelCount As Integer = Int(ScreenHeight / 2 / lh)
        Dim nextMarkupLabel As MarkupLabel

        Dim ShortSide As Integer
        Dim labelX As Integer
        Dim labelY As Integer
        Dim labelX2 As Integer
        Dim labelY2 As Integer
        Dim EndY As Integer

        ' --------------------- Right side ----------------------
        ' Create new labels on the right hand side of the model
        labelY = verticalLabelCount * lh + lh

        labelX = ScreenWidth + lw
        labelY2 = labelY

        For i As Integer = 1 To verticalLabelCount
            nextMarkupLabel = New MarkupLabel()
            nextMarkupLabel.LabelLocation.X = labelX
            nextMarkupLabel.LabelLocation.Y = labelY2 - lh
            ' Each line offset attaches the leader line to the label edge that faces the model.
            ' Right-side labels use the middle of their left edge, top labels the middle of their
            ' bottom edge, and so on.
            nextMarkupLabel.LineOffset.X = 0
            nextMarkupLabel.LineOffset.Y = lh \ 2

            AddMarkupLabel(nextMarkupLabel, labelBounds, RotationCubeBounds)

            labelY2 = labelY2 - lh
        Next

        ' --------------------- Top ----------------------
        ' Create new labels across the top of the model
        ShortSide = Int(ScreenWidth / lw)

        EndY = lh
        labelX2 = width - (lw * 2)

        For i As Integer = 1 To ShortSide
            nextMarkupLabel = New MarkupLabel()

            nextMarkupLabel.LabelLocation.X = labelX2
            nextMarkupLabel.LabelLocation.Y = 0
            nextMarkupLabel.LineOffset.X = lw \ 2
            nextMarkupLabel.LineOffset.Y = lh

            AddMarkupLabel(nextMarkupLabel, labelBounds, RotationCubeBounds)

            labelX2 = labelX2 - lw
        Next

        Dim StartX As Integer = labelX2 + lw
        labelY2 = lh

        ' --------------------- Left side ----------------------
        ' Create new labels on the left hand side of the model
        Do While labelY2 < (Height1 - (lh))
            nextMarkupLabel = New MarkupLabel()
            nextMarkupLabel.LabelLocation.X = 0
            nextMarkupLabel.LabelLocation.Y = labelY2
            nextMarkupLabel.LineOffset.X = lw
            nextMarkupLabel.LineOffset.Y = lh \ 2

            AddMarkupLabel(nextMarkupLabel, labelBounds, RotationCubeBounds)

            labelY2 = labelY2 + lh
        Loop

        ' labelX2 is reused here to hold the Y of the last left-side label. The final right-side
        ' loop starts from this Y.
        labelX2 = labelY2 - lh
        EndY = Height1 - lh
        labelX = StartX

        ' --------------------- Bottom ----------------------
        ' Create new labels across the bottom
        For i As Integer = 1 To ShortSide
            nextMarkupLabel = New MarkupLabel()

            nextMarkupLabel.LabelLocation.X = labelX
            nextMarkupLabel.LabelLocation.Y = EndY
            nextMarkupLabel.LineOffset.X = lw \ 2
            nextMarkupLabel.LineOffset.Y = 0

            AddMarkupLabel(nextMarkupLabel, labelBounds, RotationCubeBounds)

            labelX = labelX + lw
        Next

        ' Create new labels on the right hand side of the model, up to the first set
        labelX = width - lw
        labelY2 = labelX2

        Do While labelY2 > (labelY - (lh))
            nextMarkupLabel = New MarkupLabel()
            nextMarkupLabel.LabelLocation.X = labelX
            nextMarkupLabel.LabelLocation.Y = labelY2
            nextMarkupLabel.LineOffset.X = 0
            nextMarkupLabel.LineOffset.Y = lh \ 2

            AddMarkupLabel(nextMarkupLabel, labelBounds, RotationCubeBounds)

            labelY2 = labelY2 - lh
        Loop

        'calculate the angle to be from the centre of the control
        Dim anchorX As Integer = _CADControl.Left + (CInt(((width - lw * 2) \ 2)))
        Dim anchorY As Integer = _CADControl.Top + (CInt(((Height1 - lh * 2) \ 2)))

        ' Initial angles are measured from this anchor. OptimiseLabels later replaces them with
        ' angles about the points' mean.
        For Each ml In _markupLabels.Labels
            Dim dx As Double = ml.LineLocation.X - anchorX
            Dim dy As Double = ml.LineLocation.Y - anchorY
            ml.Angle = CalcAngle(dx, dy)
        Next


    End Sub

    ''' <summary>
    ''' Returns the direction of (x, y) from the positive x axis in radians, in the range 0 to 2π.
    ''' Example: (1, 1) gives π/4 and (1, -1) gives 7π/4. A zero-length vector has no direction and
    ''' gets a random angle.
    ''' </summary>
    Private Function CalcAngle(ByVal x As Double, ByVal y As Double) As Double
        Dim d As Double
        d = (x * x) + (y * y)
        d = Math.Sqrt(d)
        If d < 1.0E-10 Then
            CalcAngle = 2 * Math.PI * Rnd()
        Else
            x = x / d
            If x >= 0 Then
                If y >= 0 Then 'nw
                    CalcAngle = acn(x)
                Else 'sw
                    CalcAngle = ((2 * Math.PI) - acn(x))
                End If
            Else
                If y >= 0 Then 'ne
                    CalcAngle = Math.PI - acn(-x)
                Else 'se
                    CalcAngle = Math.PI + acn(-x)
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Arc cosine built from Atan. Example: 0.5 gives π/3.
    ''' </summary>
    Private Function acn(ByVal Ang As Double) As Double

        On Error GoTo L0

        ' At ±1 the denominator Sqrt(1 - Ang²) is zero, so these ends return exact values.
        If (Math.Abs(Ang - 1) < 1.0E-14) Then
            acn = 0.0#
        ElseIf (Math.Abs(Ang + 1) < 1.0E-14) Then
            acn = Math.PI
        Else
            acn = Math.Atan(-Ang / Math.Sqrt(-Ang * Ang + 1)) + (Math.PI / 2)
        End If

        Exit Function

L0:

        acn = 0

    End Function

    ''' <summary>
    ''' Helper function that returns the screen coordinate of the supplied model coordinate
    ''' </summary>
    ''' <param name="modelPoint">Model coordinate to convert</param>
    ''' <param name="screenX">Screen X coordinate of the supplied mode coordinate</param>
    ''' <param name="screenY">Screen Y coordinate of the supplied mode coordinate</param>
    Private Sub GetScreenPosition(modelPoint As CoOrdinate, ByRef screenX As Integer, ByRef screenY As Integer)
        ' On failure both values stay -1, which IsPointVisible treats as off screen.
        screenX = -1
        screenY = -1

        Try

            Dim screenCoordinate As CADTypes.Coordinate2D = _viewer.Map3DToXY(New CADTypes.Coordinate3D(modelPoint.X, modelPoint.Y, modelPoint.Z))

            screenX = CInt(screenCoordinate.X)
            screenY = CInt(screenCoordinate.Y)

        Catch ex As Exception
            ' No coordinate given
        End Try

    End Sub

    ''' <summary>
    ''' Returns true if the supplied point is visible on the model
    ''' </summary>
    ''' <param name="modelPoint">Point to test</param>
    ''' <returns>True if the point is visible on the model</returns>
    Private Function IsPointVisible(modelPoint As CoOrdinate) As Boolean
        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)

        Dim screenX As Integer = -1
        Dim screenY As Integer = -1

        GetScreenPosition(modelPoint, screenX, screenY)

        Return IsPointVisible(screenX, screenY)

    End Function

    Private Function IsPointVisible(screenX As Integer, screenY As Integer) As Boolean
        If _CADControl Is Nothing Then Return False

        Dim screenW As Integer = _CADControl.Width
        Dim screenH As Integer = _CADControl.Height

        ' The range is half-open, so X equal to Width is outside.
        Return screenX >= 0 AndAlso screenX < screenW AndAlso screenY >= 0 AndAlso screenY < screenH
    End Function


    ''' <summary>
    ''' pointIndex must equal the point's position in filteredPoints, because it is used as an index
    ''' into it.
    ''' </summary>
    Private Sub DisplayLabel(labelIndex As Integer, pointIndex As Integer, filteredPoints As ReadOnlyCollection(Of CADPoint))
        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)

        ' if the label is visible then the markup needs to be drawn

        Dim currentLabel As MarkupLabel = _markupLabels(labelIndex)

        If currentLabel IsNot Nothing Then

            If currentLabel.Label Is Nothing Then
                AddLabelControl(currentLabel)
            End If

            Dim cp As CADPoint = filteredPoints(pointIndex)

            currentLabel.Label.BorderColour = cp.PointColour
            currentLabel.Label.Visible = True
            currentLabel.CADPointIndex = cp.PointIndex
            currentLabel.CADPoint = cp.ClosestPointOnModel.ToCAD
            ' Label numbers are 1-based.
            currentLabel.Label.Text = GetLabelText(cp, cp.PointIndex + 1)
            ' The lines are updated when they are rendered

        End If
    End Sub

    ''' <summary>
    ''' The control copies the template's size, font and colours at the time it is created.
    ''' </summary>
    Private Sub AddLabelControl(ml As MarkupLabel)
        ml.Label = New CADLabel()
        ml.Label.Size = _llMarkupLabelTemplate.Size
        ml.Label.BorderStyle = Windows.Forms.BorderStyle.None
        ml.Label.Font = _llMarkupLabelTemplate.Font
        ml.Label.BackColor = _llMarkupLabelTemplate.BackColor
        ml.Label.ForeColor = _llMarkupLabelTemplate.ForeColor
        ml.Label.Location = ml.LabelLocation
        _CADControl.Parent?.Controls.Add(ml.Label)
        ' Index 0 is the front of the z-order, so the label draws over the 3D view. When the view
        ' has no parent, the label is not shown anywhere.
        _CADControl.Parent?.Controls.SetChildIndex(ml.Label, 0)
    End Sub

    ''' <summary>
    ''' The line runs from the model point to the label's attachment point, projected into the model
    ''' at the current view.
    ''' </summary>
    Friend Sub AddMarkupLineToModel(ml As MarkupLabel, cp As CADPoint)
        ml.PointColour = cp.PointColour
        ml.CADPoint = cp.ClosestPointOnModel.ToCAD

        Dim labelLine2D As New CADTypes.Coordinate2D(ml.LineLocation.X, ml.LineLocation.Y)
        Dim markupPoint = _viewer.MapXYTo3D(labelLine2D).FromCAD()
        Dim linewidth As Integer = CADProgramSettings.AppSettings.SetUp.MarkupLineWidth
        ml.MarkupLine = New LineVisual3D(cp.ClosestPointOnModel, markupPoint, If(cp.Highlighted, linewidth + 3, linewidth)) With {.Material = New SolidColorMaterial(ml.PointColour)}
        _markers.Add(ml.MarkupLine)
    End Sub

    Friend Sub RestoreLabel(ml As MarkupLabel, cp As CADPoint)
        _markupLabels.Add(ml)
        AddLabelControl(ml)
        AddMarkupLineToModel(ml, cp)
        ml.Label.BorderColour = cp.PointColour
        ml.Label.Text = GetLabelText(cp, cp.PointIndex + 1)
        ml.Label.Visible = True
    End Sub

    Private Sub AddMarkupLabel(ml As MarkupLabel, labelBounds As Rectangle, RCBounds As Rectangle)
        _markupLabels.Add(ml)

        ' A cube with no size restricts nothing.
        If RCBounds.Size.Width > 0 AndAlso RCBounds.Size.Height > 0 Then
            ' Rectangle is a structure passed by value, so moving it here does not change the
            ' caller's copy.
            labelBounds.Location = ml.LabelLocation

            If labelBounds.IntersectsWith(RCBounds) Then ml.UsagePriority = MarkupLabel.Priority.Restricted
        End If

    End Sub

    ''' <summary>
    ''' Example: feature code "B", index 3 and an error of 0.125 give "B03 +" followed by the
    ''' formatted error. A zero error also gets "+", and negative errors get no added "+".
    ''' </summary>
    Private Function GetLabelText(cp As CADPoint, index As Integer) As String
        Dim separator As String = If(cp.PointError < 0, "", "+")

        Return String.Format("{0}{1:00} {2}{3}", _featureCode, index, separator, UIFormatting.FormatValue(UIFormatting.NumberType.DecimalPlaces, cp.PointError))
    End Function

    ''' <summary>
    ''' Assigns labels to points so that leader lines radiate from the mean on-screen position of
    ''' the visible points. Crossings are then reduced by swapping neighbouring labels for up to 100
    ''' passes. newLabelIndexes is indexed by position in points and receives -1 for points left
    ''' unlabelled.
    ''' </summary>
    Private Sub OptimiseLabels(newLabelIndexes() As Integer, points As ReadOnlyCollection(Of CADPoint))
        Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)

        Dim x1, y1 As Double

        If points.Count < 1 Then
            Exit Sub
        End If

        Dim pointCount As Integer

        ' need to get the screen coordinates of the point
        ' (the point does not need to be visible)
        pointCount = points.Count

        ' Every point is projected, including those off screen, so that PointVisible is current
        ' before it is used to filter the averages and the sort.
        For Each cp In points
            Call GetScreenPosition(cp.ClosestPointOnModel, cp.ScreenPosX, cp.ScreenPosY)
            cp.PointVisible = IsPointVisible(cp.ScreenPosX, cp.ScreenPosY)
        Next
        ' get average screen coordinates of markupLabels 
        ' relative to the centre of the screen (points outside this average are disregarded)

        x1 = points.Where(Function(x) x.PointVisible).Average(Function(x) x.ScreenPosX)
        y1 = points.Where(Function(x) x.PointVisible).Average(Function(x) x.ScreenPosY)

        ' sort the points according to their deviation from their screen centre.
        ' in order to assign the best markup position, points should be dealt with in order

        Dim dists() As Double
        Dim IDList() As Integer
        ReDim dists(0 To pointCount - 1)
        ReDim IDList(0 To pointCount - 1)

        Dim nextPointIndex As Integer = 0

        For Each cp In points
            If cp.PointVisible Then
                dists(nextPointIndex) = Dist2D(cp.ScreenPosX, cp.ScreenPosY, x1, y1)
            Else
                ' Hidden points get a distance of -1, so the ascending sort places them first and
                ' the loop below reaches them last.
                dists(nextPointIndex) = -1
            End If

            IDList(nextPointIndex) = nextPointIndex
            nextPointIndex += 1
        Next

        ' The arrays are sorted in place. IDList then gives positions in points ordered from
        ' nearest to farthest from the mean.
        Call QuicksortDI(dists, IDList, 0, pointCount - 1)

        ' now the label positions relative to the centre are calculated
        For Each ml In _markupLabels.Labels
            ' Label angles are recomputed about the points' mean, replacing the angles about the
            ' view centre set when the labels were created.
            ml.Angle = CalcAngle((ml.LineLocation.X - x1), (ml.LineLocation.Y - y1))
        Next

        _markupLabels.ClearInUse()

        ' Walks IDList from its end, so the point farthest from the mean chooses a label first.
        For i As Integer = 1 To pointCount
            ' points are dealt with starting from the one furthest from the centre
            Dim cii As Integer = IDList(pointCount - i)
            Dim cp = points.Item(cii)
            If cp.PointVisible() Then
                ' if the point is not visible then we are wasting our time

                ' need the displacement of the point from the centre of the screen
                Dim pxdx = cp.ScreenPosX
                Dim pxdy = cp.ScreenPosY

                Dim Ang As Double = CalcAngle(pxdx - x1, pxdy - y1)
                Dim BestDelta As Double
                Dim Delta As Double
                Dim bestFree As Integer
                BestDelta = 9999
                bestFree = -1
                Dim labelIndex As Integer = 0
                ' First look for a label that is free and has Normal usage priority
                For Each ml In _markupLabels.Labels
                    ' Restricted labels overlap the orientation cube. They are used only when no
                    ' free Normal label remains.
                    If ml.CADPointIndex = -1 AndAlso (ml.UsagePriority And MarkupLabel.Priority.Normal) Then
                        Delta = Math.Abs(Ang - ml.Angle)
                        If Delta < BestDelta Then
                            BestDelta = Delta
                            bestFree = labelIndex
                        End If
                    End If
                    labelIndex += 1
                Next
                ' If we have not found a label that is free and has Normal usage priority then look for one with any usage priority
                If bestFree = -1 Then
                    labelIndex = 0
                    For Each ml In _markupLabels.Labels
                        If ml.CADPointIndex = -1 Then
                            Delta = Math.Abs(Ang - ml.Angle)
                            If Delta < BestDelta Then
                                BestDelta = Delta
                                bestFree = labelIndex
                            End If
                        End If
                        labelIndex += 1
                    Next
                End If

                If bestFree <> -1 Then
                    ' a best free label has been found
                    ' update the label objects to show the selected point
                    _markupLabels(bestFree).CADPointIndex = cii
                    newLabelIndexes(cii) = bestFree
                Else
                    ' no free label has been found
                    newLabelIndexes(cii) = -1
                End If
            Else
                newLabelIndexes(cii) = -1
            End If
        Next

        ' Stops as soon as a pass finds no crossings. Otherwise it gives up after 100 passes with
        ' whatever crossings remain.
        If points.Count >= 2 Then
            Dim crosses(1, 1, 1) As Double
            Dim oCrosses As Integer
            For o = 1 To 100
                oCrosses = FindIntersections(crosses, newLabelIndexes, points)
                If oCrosses = 0 Then Exit For
                Improve(crosses, newLabelIndexes, points)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Euclidean distance from (p, Q) to (r, S). Example: (3, 4) to (0, 0) is 5.
    ''' </summary>
    Private Function Dist2D(ByVal p As Double, ByVal Q As Double, ByVal r As Double, ByVal S As Double) As Double
        Dim DX As Double
        Dim DY As Double
        DX = p - r
        DY = Q - S
        Dist2D = Math.Sqrt(DX * DX + DY * DY)
    End Function

    ''' <summary>
    ''' Adds a pressure to each of the two labels of every crossing pair, on top of whatever rot
    ''' already holds. Each label is pushed around the ring towards its partner's slot.
    ''' </summary>
    Private Sub CalcPressures(ByVal crosses(,,) As Double, ByVal rot() As Integer, ByVal NewLabelIndexes() As Integer, points As ReadOnlyCollection(Of CADPoint))
        ' number the intersections.
        Dim pointCount As Integer

        pointCount = points.Count

        Dim rotC As Integer
        Dim rotD As Integer
        Dim rc As Integer
        Dim rd As Integer

        For C = 0 To pointCount - 2
            For d = C + 1 To pointCount - 1
                ' crosses is only set for pairs where both points are visible and have a label, so
                ' rc and rd are never -1 here.
                If crosses(C, d, 0) > 0 Then
                    rc = NewLabelIndexes(C)
                    rd = NewLabelIndexes(d)
                    rotC = Pressure(rc, rd)
                    rotD = Pressure(rd, rc)
                    rot(rc) = rot(rc) + rotC
                    rot(rd) = rot(rd) + rotD
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Signed shortest distance around the label ring, which is the direction to move from lx1
    ''' towards lx2. Labels are created in order around the view border and the last slot sits next
    ''' to the first, so the count wraps. Example with 10 labels: (2, 5) gives +3, (5, 2) gives -3,
    ''' (0, 5) gives -5, and equal indices give 0.
    ''' </summary>
    Private Function Pressure(ByVal lx1 As Integer, ByVal lx2 As Integer) As Integer
        Dim f1 As Integer
        Dim f2 As Integer
        Dim FF As Integer
        f1 = lx2 - lx1
        If f1 < 0 Then
            f1 = f1 + _markupLabels.Labels.Count
        End If
        f2 = lx1 - lx2
        If f2 < 0 Then
            f2 = f2 + _markupLabels.Labels.Count
        End If
        If f1 < f2 Then
            FF = f1
        Else
            FF = -f2
        End If
        Pressure = FF
    End Function

    Private Function FindIntersections(ByRef crosses(,,) As Double, ByVal NewLabelIndexes() As Integer, points As ReadOnlyCollection(Of CADPoint)) As Integer
        ' this algorithm takes the most time.
        ' for say 10 points - there are 45 COMPARISONS.
        ' 20 points gives 190 comparisons 100 points = 4950 !!
        ' BUT in the worst case when the points are in a circle,
        ' little improvement can be had.

        ' NOTE - CRASHING OUT HERE FOR LARGE NUMBERS OF POINTS ~ 800

        ' Also- can reduce some redundant calculations by just using
        ' the nearest screen points.

        Dim c As Integer
        Dim d As Integer
        Dim pointCount As Integer

        Dim sx1 As Double
        Dim sy1 As Double
        Dim ex1 As Double
        Dim ey1 As Double

        Dim sx2 As Double
        Dim sy2 As Double
        Dim ex2 As Double
        Dim ey2 As Double
        Dim crossx As Double
        Dim crossy As Double
        Dim lc As Integer
        Dim ld As Integer

        pointCount = points.Count

        ' Slot 0 flags a crossing, and slots 1 and 2 hold its x and y. Both (c, d) and (d, c) are
        ' filled, so lookups need not order the pair. For 100 points this holds 101 × 101 × 3
        ' doubles.
        ReDim crosses(pointCount, pointCount, 2)

        FindIntersections = 0

        Dim mlc As ReadOnlyCollection(Of MarkupLabel) = _markupLabels.Labels

        ' Only pairs where both points are visible and have a label are tested. All other entries
        ' stay 0.
        For c = 0 To pointCount - 2
            lc = NewLabelIndexes(c)
            If points.Item(c).PointVisible AndAlso lc >= 0 Then
                ' this label is visible so its locations are required.
                sx1 = points.Item(c).ScreenPosX
                sy1 = points.Item(c).ScreenPosY
                ex1 = mlc(lc).LineLocation.X
                ey1 = mlc(lc).LineLocation.Y

                For d = c + 1 To pointCount - 1
                    ld = NewLabelIndexes(d)
                    If points.Item(d).PointVisible AndAlso ld >= 0 Then
                        crosses(c, d, 0) = 0
                        crosses(d, c, 0) = 0
                        sx2 = points.Item(d).ScreenPosX
                        sy2 = points.Item(d).ScreenPosY
                        ex2 = mlc(ld).LineLocation.X
                        ey2 = mlc(ld).LineLocation.Y

                        If Intersects(sx1, sy1, ex1, ey1, sx2, sy2, ex2, ey2, crossx, crossy) Then
                            crosses(c, d, 0) = 1
                            crosses(c, d, 1) = crossx
                            crosses(c, d, 2) = crossy
                            crosses(d, c, 0) = 1
                            crosses(d, c, 1) = crossx
                            crosses(d, c, 2) = crossy
                            FindIntersections = FindIntersections + 1
                        End If
                    End If
                Next
            End If
        Next

    End Function

    ''' <summary>
    ''' Tests whether segment 1 (s1 to e1) crosses segment 2 (s2 to e2) and returns the crossing in
    ''' crossx/crossy. Example: (0,0)-(10,10) and (0,10)-(10,0) give slopes 1 and -1, intercepts 0
    ''' and 10, and a crossing at (5, 5).
    ''' </summary>
    Private Function Intersects(ByVal s1x As Double, ByVal s1y As Double, ByVal e1x As Double, ByVal e1y As Double, ByVal s2x As Double, ByVal s2y As Double, ByVal e2x As Double, ByVal e2y As Double, ByRef crossx As Double, ByRef crossy As Double) As Boolean
        Dim ax1 As Double
        Dim ay1 As Double
        Dim ax2 As Double
        Dim ax3 As Double
        Dim ay2 As Double
        Dim xg1 As Double
        Dim yg1 As Double
        Dim yg2 As Double
        Dim m1 As Double
        Dim m2 As Double
        Dim c1 As Double
        Dim c2 As Double

        ' truncate the values to avoid errors in the following lines
        s1x = Fix(s1x)
        s1y = Fix(s1y)
        e1x = Fix(e1x)
        e1y = Fix(e1y)
        s2x = Fix(s2x)
        s2y = Fix(s2y)
        e2x = Fix(e2x)
        e2y = Fix(e2y)

        ' errors encountered when these coordinates are equal for some reason 
        If s1x = s2x AndAlso s1y = e1y Then
            Intersects = False
            Exit Function
        End If

        ax1 = Math.Min(s1x, e1x)
        ax2 = Math.Max(s1x, e1x)
        ay1 = Math.Min(s1y, e1y)
        ay2 = Math.Max(s1y, e1y)

        ax3 = Math.Min(s2x, e2x)
        xg1 = Math.Max(s2x, e2x)
        yg1 = Math.Min(s2y, e2y)
        yg2 = Math.Max(s2y, e2y)


        ' Bounding boxes that only touch count as not crossing. Two leader lines that share an end
        ' coordinate are therefore not reported.
        If ax2 <= ax3 Then
            Intersects = False
            Exit Function
        End If
        If ax1 >= xg1 Then
            Intersects = False
            Exit Function
        End If
        If ax2 <= ax3 Then
            Intersects = False
            Exit Function
        End If
        If ax2 <= ax3 Then
            Intersects = False
            Exit Function
        End If
        If ay2 <= yg1 Then
            Intersects = False
            Exit Function
        End If
        If ay1 >= yg2 Then
            Intersects = False
            Exit Function
        End If
        If ay2 <= yg1 Then
            Intersects = False
            Exit Function
        End If
        If ay2 <= yg1 Then
            Intersects = False
            Exit Function
        End If

        ' A vertical segment has no slope, so its x is used directly. Two vertical segments never
        ' report a crossing.
        If s1x = e1x Then
            If s2y = e2y Then
                crossx = s1x
                crossy = s2y
            Else
                If s2x = e2x Then
                    Intersects = False
                    Exit Function
                Else
                    crossx = s1x
                    m2 = (e2y - s2y) / (e2x - s2x)
                    c2 = s2y - (m2 * s2x)
                    crossy = m2 * s1x + c2
                End If
            End If
        Else
            If s2x = e2x Then
                crossx = s2x
                m1 = (e1y - s1y) / (e1x - s1x)
                c1 = s1y - (m1 * s1x)
                crossy = m1 * s2x + c1
            Else
                m1 = (e1y - s1y) / (e1x - s1x)
                c1 = s1y - (m1 * s1x)
                m2 = (e2y - s2y) / (e2x - s2x)
                c2 = s2y - (m2 * s2x)
                ' Parallel lines with equal slopes never report a crossing, even when they
                ' overlap.
                If m1 = m2 Then
                    Intersects = False
                    Exit Function
                Else
                    crossx = (c2 - c1) / (m1 - m2)
                    crossy = m1 * crossx + c1
                End If
            End If
        End If
        ' The crossing must lie inside both bounding boxes, because the line equations extend past
        ' the segment ends. When it does not, crossx and crossy are reset to 0.
        If crossx >= ax1 AndAlso crossx <= ax2 AndAlso crossy >= ay1 AndAlso crossy <= ay2 AndAlso crossx >= ax3 AndAlso crossx <= xg1 AndAlso crossy >= yg1 AndAlso crossy <= yg2 Then
            Intersects = True
        Else
            crossx = 0
            crossy = 0
            Intersects = False
        End If
    End Function

    ''' <summary>
    ''' One improvement pass. Each label is compared with its ring neighbour, and the last label is
    ''' compared with label 0. The two swap their points when the neighbour is under less pressure.
    ''' NewLabelIndexes and each label's CADPointIndex must be changed together so that they stay
    ''' inverse mappings.
    ''' </summary>
    Private Sub Improve(ByVal crosses(,,) As Double, ByVal NewLabelIndexes() As Integer, points As ReadOnlyCollection(Of CADPoint))

        Dim d As Integer
        Dim lx1 As Integer
        Dim lx2 As Integer
        Dim pointCount As Integer
        Dim labelCount As Integer
        Dim rot() As Integer

        pointCount = points.Count

        labelCount = _markupLabels.Labels.Count

        ' Sized by label count, not point count, because pressures are kept per label slot.
        ReDim rot(labelCount)

        CalcPressures(crosses, rot, NewLabelIndexes, points)

        For c2 As Integer = 0 To labelCount - 1
            d = c2 + 1
            If d >= labelCount Then
                d = 0
            End If

            ' Within the optimisation, CADPointIndex holds a position in points rather than the
            ' point's PointIndex. That is why it can index NewLabelIndexes directly.
            If rot(d) < rot(c2) Then
                lx1 = _markupLabels(c2).CADPointIndex
                lx2 = _markupLabels(d).CADPointIndex
                Dim temp As Boolean = _markupLabels(d).CADPointIndex <> -1
                If _markupLabels(c2).CADPointIndex <> -1 Then
                    _markupLabels(d).CADPointIndex = lx1
                    NewLabelIndexes(lx1) = d
                Else
                    _markupLabels(d).CADPointIndex = -1
                End If
                If temp Then
                    _markupLabels(c2).CADPointIndex = lx2
                    NewLabelIndexes(lx2) = c2
                Else
                    _markupLabels(c2).CADPointIndex = -1
                End If
                ' Pressures are recalculated after every swap, so later comparisons in this pass
                ' see the new assignment.
                Array.Clear(rot, 0, rot.Length)
                CalcPressures(crosses, rot, NewLabelIndexes, points)
            End If
        Next
    End Sub

    Private Function GetBestFreeLabel(pt As CADPoint, pointIndex As Integer) As Integer
        Dim matchLabel As Integer

        matchLabel = GetBestFreeLabel(pt, pointIndex, MarkupLabel.Priority.Normal)

        If matchLabel = -1 Then
            matchLabel = GetBestFreeLabel(pt, pointIndex, MarkupLabel.Priority.Any)
        End If

        Return matchLabel

    End Function

    Private Function GetBestFreeLabel(pt As CADPoint, pointIndex As Integer, allowedPriority As MarkupLabel.Priority) As Integer

        Dim bestFreeLabel As Integer = -1

        GetScreenPosition(pt.ClosestPointOnModel, pt.ScreenPosX, pt.ScreenPosY)

        If IsPointVisible(pt.ScreenPosX, pt.ScreenPosY) Then
            pt.PointVisible = True
        Else
            pt.PointVisible = False
            Return -1
        End If

        Dim sw2 As Integer = _CADControl.Width \ 2
        Dim sh2 As Integer = _CADControl.Height \ 2

        Dim Ang As Double = CalcAngle(pt.ScreenPosX - sw2, pt.ScreenPosY - sh2)
        Dim bestMatch As Double = 9999
        Dim bestFree As Integer = -1
        Dim delta As Double
        Dim labelIndex As Integer = 0

        For Each ml In _markupLabels.Labels
            If ml.CADPointIndex = -1 AndAlso (ml.UsagePriority And allowedPriority) Then
                delta = Math.Abs(Ang - ml.Angle)
                If delta < bestMatch Then
                    bestMatch = delta
                    bestFree = labelIndex
                End If
            End If
            labelIndex += 1
        Next

        If bestFree >= 0 Then
            ' a best free label has been found
            ' update the label objects to show the selected point
            _markupLabels(bestFree).CADPointIndex = pointIndex
            bestFreeLabel = bestFree
        End If

        Return bestFreeLabel

    End Function

    ''' <summary>
    ''' Sorts two List, arranged as pairs in order with respect the first list and adjusting the order of the second list accordingly
    ''' </summary>
    ''' <param name="list">List to sort</param>
    ''' <param name="id">ID list to sort, following the order of List</param>
    ''' <param name="min">Minimum index range to sort</param>
    ''' <param name="max">Maximum index to sort</param>
    Private Sub QuicksortDI(ByVal list() As Double, ByVal id() As Integer, ByVal min As Integer, ByVal max As Integer)

        Dim pivot As Double
        Dim joinList As Integer
        Dim pivotPosition As Integer
        Dim leftcursor As Integer
        Dim rightCursor As Integer

        ' Arrays are reference types, so although they are passed ByVal the caller's arrays are
        ' sorted in place. id is moved in step with list. The pivot is chosen with Rnd, so ties
        ' may end in a different order on each call.
        If (min < max) Then
            pivotPosition = CInt(Int(((max - min) + 1) * Rnd() + min))
            pivot = list(pivotPosition)
            joinList = id(pivotPosition)
            list(pivotPosition) = list(min)
            id(pivotPosition) = id(min)

            leftcursor = min
            rightCursor = max

            While leftcursor < rightCursor
                While list(rightCursor) >= pivot And leftcursor < rightCursor
                    rightCursor -= 1
                    If rightCursor <= leftcursor Then Exit While
                End While
                If rightCursor <= leftcursor Then
                    list(leftcursor) = pivot
                    id(leftcursor) = joinList
                Else
                    list(leftcursor) = list(rightCursor)
                    id(leftcursor) = id(rightCursor)
                    leftcursor += 1
                    While list(leftcursor) < pivot
                        leftcursor += 1
                        If leftcursor >= rightCursor Then Exit While
                    End While
                    If leftcursor >= rightCursor Then
                        leftcursor = rightCursor
                        list(rightCursor) = pivot
                        id(rightCursor) = joinList
                    Else
                        list(rightCursor) = list(leftcursor)
                        id(rightCursor) = id(leftcursor)
                    End If
                End If
            End While

            ' Recursively call function... every time subset of two or more 
            ' elements in range
            QuicksortDI(list, id, min, leftcursor - 1)
            QuicksortDI(list, id, leftcursor + 1, max)
        End If

    End Sub

#End Region

#Region "Printing"

    ''' <summary>
    ''' Draws every labelled point's label onto modelImage in place and returns the same bitmap. On
    ''' an error the image is returned as far as it was drawn.
    ''' </summary>
    Friend Function GetLabelledImage(origin As Point, modelImage As Bitmap, lineWidth As Integer) As Bitmap

        Try
            Dim labelTextColour As SerialisableColour = CADProgramSettings.AppSettings.SetUp.DisplayColours.MarkupText
            Dim labelBackgroundColour As SerialisableColour = CADProgramSettings.AppSettings.SetUp.DisplayColours.MarkupTextBackground

            Using gr As Graphics = Graphics.FromImage(modelImage)

                ' Font height in pixels is 70% of the label height. Example: a 20 px label gives
                ' 14 px text.
                Dim labelFontSize As Single = CSng(_llMarkupLabelTemplate.Height * 0.7)

                Using labelTextBrush As New SolidBrush(labelTextColour)
                    Using labelBackgroundBrush As New SolidBrush(labelBackgroundColour)
                        Using labelFont As New Font(_llMarkupLabelTemplate.Font.FontFamily, labelFontSize, FontStyle.Regular, GraphicsUnit.Pixel)

                            ' The loop counter is 1-based, so the printed numbers match the
                            ' on-screen label text.
                            For pointIndex As Integer = 1 To _selectedFeature.CADPoints.Count
                                Dim pt = _selectedFeature.CADPoints.Item(pointIndex - 1)

                                If pt.LabelIndex >= 0 Then
                                    DrawMarkupLabel(origin, gr, _markupLabels(pt.LabelIndex), GetLabelText(pt, pointIndex), pt.PointColour, labelTextBrush, labelBackgroundBrush, labelFont)
                                End If

                            Next
                        End Using
                    End Using
                End Using

            End Using

        Catch ex As Exception
            ' No image to display
        End Try

        Return modelImage

    End Function

    Private Sub DrawMarkupLabel(origin As Point, gr As Graphics, ml As MarkupLabel, labelText As String, labelBorderColour As Color, labelTextBrush As SolidBrush, labelBackgroundBrush As SolidBrush, labelFont As Font)
        Try
            Dim labelRectangle As New Rectangle(ml.LabelLocation, ml.Label.Size)

            ' Only locked labels are shifted by origin.
            If LabelsLocked Then labelRectangle.Location = New Point(labelRectangle.X + origin.X, labelRectangle.Y + origin.Y)

            If ml.InfoPanel IsNot Nothing AndAlso ml.InfoPanel.Visible Then
                Using panelImage As New Bitmap(ml.InfoPanel.Width, ml.InfoPanel.Height)
                    ml.InfoPanel.DrawToBitmap(panelImage, New Rectangle(0, 0, panelImage.Width, panelImage.Height))
                    ' Point is a structure passed by value, so this offset does not change the
                    ' caller's origin.
                    origin.Offset(ml.InfoPanel.Location)
                    ImageUtils.CopyRegionIntoImage(panelImage, gr, New Rectangle(origin, panelImage.Size))
                End Using
            End If

            gr.FillRectangle(labelBackgroundBrush, labelRectangle)

            Using borderPen As New Pen(labelBorderColour, 1)
                gr.DrawRectangle(borderPen, labelRectangle)
            End Using

            gr.DrawString(labelText, labelFont, labelTextBrush, labelRectangle.Location.X, labelRectangle.Location.Y)
        Catch ex As Exception
            ' No label info to display
        End Try
    End Sub

#End Region

#Region "Double Click Label"

    ''' <summary>
    ''' Handles a label being dragged. A drag in progress moves the control and its leader line; a
    ''' finished drag lets the feature record the locked positions.
    ''' </summary>
    Private Sub MarkupLabel_Moving(ml As MarkupLabel, e As MarkupLabelEventArgs)

        If e.MoveCompleted Then
            If _selectedFeature IsNot Nothing Then _selectedFeature.UpdateLockedLabels(Me)
        Else
            ' The position is the label's stored location plus the mouse movement since the drag
            ' began. LabelLocation is only updated by the caller from NewLabelLocation.
            Dim movingLabel As CADLabel = ml.Label

            ' Update the markup label location
            movingLabel.Left = ml.LabelLocation.X + (e.CurrentMouseLocation.X - e.MouseLocation.X)
            movingLabel.Top = ml.LabelLocation.Y + (e.CurrentMouseLocation.Y - e.MouseLocation.Y)
            ' Update the CAD point markup line end

            Dim cadScreenPosX As Integer
            Dim cadScreenPosY As Integer

            GetScreenPosition(ml.CADPoint.FromCAD, cadScreenPosX, cadScreenPosY)

            ' Y is flipped so the angle is measured upwards on screen, in degrees from 0 to 360.
            Dim angle As Double = CalcAngle(movingLabel.Left + (movingLabel.Width \ 2) - cadScreenPosX, cadScreenPosY - (movingLabel.Top + (movingLabel.Height \ 2))) * 180 / Math.PI

            Dim lineOffset As Point
            ' Equivalent logic for these four quadrants
            Dim logic As Boolean = True

            ' The leader line attaches to the label edge that faces the point. A label to the
            ' right attaches on its left side, one above on its bottom, one to the left on its
            ' right side, and one below on its top.
            If logic = (angle >= 315 OrElse angle < 45) Then
                lineOffset = New Point(0, ml.Label.Height \ 2)
            ElseIf logic = (angle >= 45 AndAlso angle < 135) Then
                lineOffset = New Point(ml.Label.Width \ 2, ml.Label.Height)
            ElseIf logic = (angle >= 135 AndAlso angle < 225) Then
                lineOffset = New Point(ml.Label.Width, ml.Label.Height \ 2)
            ElseIf logic = (angle >= 225 AndAlso angle < 315) Then
                lineOffset = New Point(ml.Label.Width \ 2, 0)
            End If

            ' The old line is removed before the new one is added, so each label has only one
            ' line.
            If ml.MarkupLine IsNot Nothing Then _markers.Remove(ml.MarkupLine)
            Dim cp = _selectedFeature.CADPoints.Item(ml.CADPointIndex)

            Dim labelLine2D As New CADTypes.Coordinate2D(movingLabel.Location.X + lineOffset.X, movingLabel.Location.Y + lineOffset.Y)
            Dim markupPoint = _viewer.MapXYTo3D(labelLine2D).FromCAD()
            Dim linewidth As Integer = CADProgramSettings.AppSettings.SetUp.MarkupLineWidth
            ml.MarkupLine = New LineVisual3D(cp.ClosestPointOnModel, markupPoint, If(cp.Highlighted, linewidth + 3, linewidth)) With {.Material = New SolidColorMaterial(ml.PointColour)}
            _markers.Add(ml.MarkupLine)

            e.NewLabelLocation = movingLabel.Location
            e.NewLineOffset = lineOffset

            ' Any drag locks the labels and records the view size, so that ShowLockedLabels can
            ' later rescale the positions.
            _labelsLocked = True

            _viewSize = _CADControl.Size

            _CADSystem.CADViewer?.RequestRedraw()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Looks the point up by PointIndex. Returns Nothing when no feature is selected or no point
    ''' matches.
    ''' </summary>
    Friend Function GetCADPointInfo(ml As MarkupLabel) As CADPoint
        If _selectedFeature Is Nothing Then Return Nothing

        For Each cp As CADPoint In _selectedFeature.CADPoints
            If cp.PointIndex = ml.CADPointIndex Then Return cp
        Next

        Return Nothing
    End Function

End Class
