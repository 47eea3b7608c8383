' Holds the pool of markup labels and applies clear and colour changes across all of them. Labels
' are found either by list position or by the CAD point index each carries, and ClearInUse keeps
' them in the pool so they can be reused.
Imports System.Collections.Generic
Imports System.Collections.ObjectModel

Friend Class MarkupLabels
    Private _CADLabels As List(Of MarkupLabel)

    Public Sub New()
        _CADLabels = New List(Of MarkupLabel)
    End Sub

    Friend ReadOnly Property Labels As ReadOnlyCollection(Of MarkupLabel)
        Get
            Return _CADLabels.AsReadOnly
        End Get
    End Property

    ''' <summary>
    ''' Out-of-range indexes return Nothing instead of throwing.
    ''' </summary>
    Default Friend ReadOnly Property Label(ByVal index As Integer) As MarkupLabel
        Get
            If index < 0 OrElse index >= _CADLabels.Count Then
                Return Nothing
            End If
            Return _CADLabels.Item(index)
        End Get
    End Property


    Friend Function GetLabelForPoint(ByVal index As Integer) As MarkupLabel

        ' Returns the first label bound to that point index, or Nothing when there is none;
        ' passing -1 matches a label not in use.
        Return _CADLabels.Find(Function(ml As MarkupLabel) ml.CADPointIndex = index)

    End Function


    Friend Sub Add(ByVal ml As MarkupLabel)

        _CADLabels.Add(ml)

    End Sub

    Friend Sub ClearInUse()

        For i As Integer = 0 To _CADLabels.Count - 1
            ClearInUse(i)
        Next

    End Sub

    Private Sub ClearInUse(ByVal labelIndex As Integer)

        _CADLabels(labelIndex).Clear(True)

    End Sub

    ''' <summary>
    ''' Removes each label's controls from the viewer and then empties the pool, unlike ClearInUse,
    ''' which keeps them hidden.
    ''' </summary>
    Friend Sub Clear()

        For Each ml As MarkupLabel In _CADLabels
            ml.Clear()
        Next
        _CADLabels.Clear()

    End Sub

    Friend Sub UpdateColours(ByVal markupTextColour As System.Drawing.Color, ByVal markupTextBackgroundColour As System.Drawing.Color)

        '// Label colours
        For Each ml As MarkupLabel In _CADLabels
            If ml.Label IsNot Nothing Then
                ml.Label.ForeColor = markupTextColour
                ml.Label.BackColor = markupTextBackgroundColour
            End If
        Next

    End Sub

    Friend ReadOnly Property Count As Integer
        Get
            Return _CADLabels.Count
        End Get
    End Property

End Class
