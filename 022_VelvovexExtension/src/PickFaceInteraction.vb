' Lets the user pick a point on a model face. Once it is the view's interaction handler, each
' mouse button event casts a ray from the pointer and finds the nearest face. That face is
' highlighted along with faces the geometry engine reports as common to it, and on a press
' PointPicked is raised with the point and surface normal. Keyboard and touch events are ignored.
Imports System.Collections.Generic
Imports Velvovex.A3DUtilities
Imports Velvovex.GlobalTypes

Public Class PickFaceInteraction
    Implements IInteractionHandler

    Private ReadOnly _view As IView
    Private ReadOnly _model As ModelVisual

    Public Sub New(ByVal view As IView, ByVal model As ModelVisual)
        _view = view
        _model = model
    End Sub

#Region " Pick point events "

    Public Event PointPicked(ByVal p As CoordAndVec)

    Public Sub Enable()

        _model.ClearHighlightedFaces()
        _view.TheInteractionHandler = Me
    End Sub

    Public Sub Disable()

        _model.ClearHighlightedFaces()
        _view.TheInteractionHandler = Nothing
    End Sub


    ''' <summary>
    ''' Highlighting happens for every mouse button event that hits a face, but PointPicked is
    ''' raised only when a button is pressed.
    ''' </summary>
    Public Sub OnEvent(ByVal e As MouseButtonEvent) Implements IInteractionHandler.OnEvent

        Dim model As IntPtr = VelvovexCAD.GeometryEngine_GetModel(1)
        Dim cadRay As CoordAndVec = _view.RayAt(e.X, e.Y, 1.0)
        Dim cp As VelvovexCAD.ClosestPointQuery
        cp.testPoint = cadRay.Coordinate
        cp.approachVector = New CoOrdinate(cadRay.Vector)
        cp.searchRadius = 2
        cp.whatToFind = VelvovexCAD.EntityType.Face
        If VelvovexCAD.Model_FindClosestPoint(model, cp) <> VelvovexCAD.EntityType.None Then

            '// Get any faces coincident with or concentric with the Face we found
            Dim commonFaces As New List(Of Integer) From {cp.closestFace}

            ' Fixed buffer of 10 slots for the common-face query; its results are added only when
            ' the call returns CAD_OK.
            Dim maxFaces As Integer = 10
            Dim coFaces(maxFaces - 1) As Integer
            If VelvovexCAD.Model_FindCommonFaces(model, cp.closestFace, maxFaces, coFaces) = VelvovexCAD.CADError.CAD_OK Then
                For i As Integer = 0 To maxFaces - 1
                    commonFaces.Add(coFaces(i))
                Next
            End If

            Dim surfaceNormal As Vector = New Vector(cp.surfaceNormal, True)

            ' A hit without a valid normal gives neither a highlight nor an event.
            If surfaceNormal.Valid Then

                _model.HighlightFaces(commonFaces)

                If e.ButtonPressed Then
                    RaiseEvent PointPicked(New CoordAndVec(cp.closestPoint, surfaceNormal))
                End If
            End If
        End If

    End Sub

    Public Sub OnEvent(ByVal e As KeyboardEvent) Implements IInteractionHandler.OnEvent

    End Sub

    Public Sub OnEvent(ByVal e As TouchEvent) Implements IInteractionHandler.OnEvent

    End Sub

#End Region

End Class
