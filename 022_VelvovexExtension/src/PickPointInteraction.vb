' Picks a point on a model face without highlighting: on a mouse press it casts a ray, looks for
' the closest face and raises PointPicked with the point and its surface normal. Enable and
' Disable switch it in and out as the view's handler.
Imports Velvovex.A3DUtilities
Imports Velvovex.GlobalTypes

Public Class PickPointInteraction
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

        ' The model may be Nothing, so highlights are cleared only when one was given.
        _model?.ClearHighlightedFaces()
        _view.TheInteractionHandler = Me
    End Sub

    Public Sub Disable()

        _model?.ClearHighlightedFaces()
        _view.TheInteractionHandler = Nothing
    End Sub

    Public Sub OnEvent(ByVal e As MouseButtonEvent) Implements IInteractionHandler.OnEvent

        If (e.ButtonPressed) Then

            Dim model As IntPtr = VelvovexCAD.GeometryEngine_GetModel(1)
            Dim snapDistance As Double = 1.0
            Dim ray As CoordAndVec = _view.RayAt(e.X, e.Y, snapDistance)
            Dim cp As VelvovexCAD.ClosestPointQuery
            cp.testPoint = ray.Coordinate
            cp.approachVector = New CoOrdinate(ray.Vector)
            ' The search radius is twice the snap distance, which is 2.0 with the value above.
            cp.searchRadius = 2.0 * snapDistance
            cp.whatToFind = VelvovexCAD.EntityType.Face
            If VelvovexCAD.Model_FindClosestPoint(model, cp) <> VelvovexCAD.EntityType.None Then

                Dim surfaceNormal As Vector = New Vector(cp.surfaceNormal, True)

                If surfaceNormal.Valid Then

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
