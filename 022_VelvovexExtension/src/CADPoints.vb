''' <summary>
''' Class to hold CAD comparison markup points
''' </summary>
Public Class CADPoints
    Implements System.Collections.IEnumerable

    ''' <summary>
    ''' Backing list in insertion order; every member reads or edits it, and the stride sampling in
    ''' GetFilteredCADPoints depends on that order.
    ''' </summary>
    Private _CADPoints As List(Of CADPoint)
    ''' <summary>
    ''' Starts at PointsChanged, the state the setter protects, so Add or Remove calls cannot lower
    ''' it until something sets Valid.
    ''' </summary>
    Private _pointsState As CADPointsState = CADPointsState.PointsChanged
    ''' <summary>
    ''' Read-only wrapper over the live list, so callers see later Add and Remove changes but cannot
    ''' edit the list themselves.
    ''' </summary>
    Friend ReadOnly Property AsReadOnly As ObjectModel.ReadOnlyCollection(Of CADPoint)
        Get
            Return _CADPoints.AsReadOnly
        End Get
    End Property
    Friend Property PointsState As CADPointsState
        Get
            Return _pointsState
        End Get
        Set(ByVal value As CADPointsState)
            ' PointsChanged is sticky. While it is current, PointsAdded, PointsRemoved and
            ' UpdateRequired are ignored, and only Valid or PointsChanged get through. From any
            ' other state every value is accepted, so Add after Valid gives PointsAdded, while Add
            ' after Clear leaves PointsChanged.
            If _pointsState <> CADPointsState.PointsChanged OrElse (value <> CADPointsState.PointsAdded _
                AndAlso value <> CADPointsState.PointsRemoved AndAlso value <> CADPointsState.UpdateRequired) Then
                _pointsState = value
            End If
        End Set
    End Property
    Friend Enum CADPointsState
        Valid
        PointsAdded
        PointsRemoved
        PointsChanged
        UpdateRequired
    End Enum
    Public Sub New()
        _CADPoints = New List(Of CADPoint)
    End Sub
    ''' <summary>
    ''' The index goes straight to the list, so an out-of-range value throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Friend Default ReadOnly Property Item(ByVal index As Integer) As CADPoint
        Get
            Return _CADPoints(index)
        End Get
    End Property
    Friend ReadOnly Property Count As Integer
        Get
            Return _CADPoints.Count
        End Get
    End Property
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return _CADPoints.GetEnumerator
    End Function

    Friend Sub Clear()
        _CADPoints.Clear()
        Me.PointsState = CADPointsState.PointsChanged
    End Sub

    ''' <summary>
    ''' Resets the per-point display flags only; PointsState and Highlighted are left untouched.
    ''' </summary>
    Friend Sub ClearLabelIndicesAndDisplayedState()
        For Each p As CADPoint In _CADPoints
            p.LabelIndex = -1
            p.Displayed = False
            p.Disabled = False
        Next
    End Sub

    Friend Sub Add(ByVal point As CADPoint)
        _CADPoints.Add(point)
        Me.PointsState = CADPointsState.PointsAdded
    End Sub

    Friend Sub Remove(ByVal point As CADPoint)
        _CADPoints.Remove(point)
        Me.PointsState = CADPointsState.PointsRemoved
    End Sub

    ''' <summary>
    ''' Drops every point whose DataPoint is not in the given list, using the list's equality check;
    ''' an empty list removes them all.
    ''' </summary>
    Friend Sub RemoveMissingPoints(ByVal points As List(Of Velvovex.DME.DataPoint))
        Dim thePointsToRemove As New List(Of CADPoint)
        For Each p As CADPoint In _CADPoints
            If Not points.Contains(p.DataPoint) Then
                thePointsToRemove.Add(p)
            End If
        Next
        ' Removal happens in a second pass because removing from _CADPoints inside the first For
        ' Each would invalidate its enumerator. Each removal goes through Remove, so PointsState
        ' follows the setter rule.
        For Each thePoint As CADPoint In thePointsToRemove
            Me.Remove(thePoint)
        Next
    End Sub

    Friend Sub Changed()
        Me.PointsState = CADPointsState.PointsChanged
    End Sub

#Region "Max CAD points"

    ''' <summary>
    ''' Returns up to maxCount points whose ClosestPointOnModel passes isPointVisible. It returns
    ''' none for maxCount 0 or when no point is visible. It returns only the first visible point
    ''' when just one is visible or maxCount is below 2. Otherwise it returns the most negative,
    ''' most positive and smallest-magnitude errors, then evenly strided samples in list order. The
    ''' chosen extremes get Highlighted set to True as a side effect.
    ''' </summary>
    Friend Function GetFilteredCADPoints(ByVal maxCount As Integer, isPointVisible As CADCompareMarkup.IsPointVisibleDelegate) As ObjectModel.ReadOnlyCollection(Of CADPoint)
        Dim visiblePoints As List(Of CADPoint)

        If maxCount = 0 Then
            visiblePoints = New List(Of CADPoint)

        Else
            visiblePoints = _CADPoints.Where(Function(x) isPointVisible(x.ClosestPointOnModel)).ToList()

            If visiblePoints.Count = 0 Then
                visiblePoints = New List(Of CADPoint)

            ElseIf visiblePoints.Count = 1 OrElse maxCount < 2 Then
                visiblePoints = {visiblePoints.First()}.ToList()

            Else
                ' Filter points down to maxCount:

                ' Get greatest +ve error, greatest -ve error and minimum error (magnitude)
                Dim greatestPositiveError As Double = Double.MinValue
                Dim greatestNegativeError As Double = Double.MaxValue
                Dim shortestDistance As Double = Double.MaxValue
                Dim greatestPositiveErrorIndex As Integer = -1
                Dim greatestNegativeErrorIndex As Integer = -1
                Dim shortestDistanceIndex As Integer = -1

                ' Strict comparisons keep the first index on ties, so when all errors are equal
                ' the three indices all point at element 0.
                For i As Integer = 0 To visiblePoints.Count - 1
                    With visiblePoints(i)
                        If .PointError < greatestNegativeError Then
                            greatestNegativeError = .PointError
                            greatestNegativeErrorIndex = i
                        End If

                        If .PointError > greatestPositiveError Then
                            greatestPositiveError = .PointError
                            greatestPositiveErrorIndex = i
                        End If

                        If Math.Abs(.PointError) < shortestDistance Then
                            shortestDistance = Math.Abs(.PointError)
                            shortestDistanceIndex = i
                        End If
                    End With
                Next

                Dim filteredPoints As New List(Of CADPoint)

                ' The indices stay -1 only if no comparison ever succeeded, for instance when
                ' every PointError is NaN.
                If greatestNegativeErrorIndex = -1 AndAlso greatestPositiveErrorIndex = -1 AndAlso shortestDistanceIndex = -1 Then
                    Return filteredPoints.AsReadOnly()
                End If

                Dim greatestNegativeErrorPoint As CADPoint = visiblePoints(greatestNegativeErrorIndex)
                greatestNegativeErrorPoint.Highlighted = True
                filteredPoints.Add(greatestNegativeErrorPoint)

                Dim greatestPositiveErrorPoint As CADPoint = visiblePoints(greatestPositiveErrorIndex)
                greatestPositiveErrorPoint.Highlighted = True
                ' The same point can be both extremes, e.g. when all errors are equal; this check
                ' stops it being listed twice.
                If greatestPositiveErrorIndex <> greatestNegativeErrorIndex Then filteredPoints.Add(greatestPositiveErrorPoint)

                If maxCount = 2 Then
                    Return filteredPoints.AsReadOnly()

                Else
                    ' The minimum-magnitude point is added only when it differs from both
                    ' extremes, so maxCount 3 can still yield just two points.
                    If greatestNegativeErrorIndex <> shortestDistanceIndex AndAlso greatestPositiveErrorIndex <> shortestDistanceIndex Then
                        Dim shortestDistancePoint As CADPoint = visiblePoints(shortestDistanceIndex)
                        shortestDistancePoint.Highlighted = True
                        filteredPoints.Add(shortestDistancePoint)
                    End If

                    If maxCount = 3 Then
                        Return filteredPoints.AsReadOnly()
                    End If
                End If

                ' Records the extreme indices so the stride walk below skips them; repeated
                ' indices collapse in the HashSet.
                Dim indicesAdded As New HashSet(Of Integer)
                indicesAdded.Add(greatestPositiveErrorIndex)
                indicesAdded.Add(greatestNegativeErrorIndex)
                indicesAdded.Add(shortestDistanceIndex)

                ' Floating division, then CInt (banker's rounding), with a floor of 1. For
                ' example, 10 visible points and maxCount 4 give 2.5, which rounds to 2, while 7
                ' points and maxCount 5 give 1.4, which rounds to 1.
                Dim numToSkip As Integer = CInt(Math.Max(1, visiblePoints.Count / maxCount))
                Dim startIndex As Integer = 0
                ' Walks indices 0, stride, 2×stride and so on until maxCount is reached or the
                ' list ends. For example, with 10 points, extremes at 3, 5 and 7 and stride 2, it
                ' adds index 0 and stops at four points. Sampled points are not highlighted.
                While (filteredPoints.Count < maxCount AndAlso startIndex < visiblePoints.Count)
                    If Not indicesAdded.Contains(startIndex) Then
                        filteredPoints.Add(visiblePoints(startIndex))
                        indicesAdded.Add(startIndex)
                    End If
                    startIndex += numToSkip
                End While

                Return filteredPoints.AsReadOnly()

            End If
        End If

        Return visiblePoints.AsReadOnly()
    End Function

#End Region

End Class
