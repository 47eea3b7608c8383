' Stands in for the host's 3-D scene that 022_VelvovexExtension draws its markup into: layers
' holding visuals (spheres, lines, boxes, labels), collections of visuals on a layer, and the
' view's camera. Visuals are kept, not rendered.
Imports Velvovex.A3DUtilities

Namespace Global.Velvovex.GlobalTypes

    ''' <summary>A layer of the scene: the visuals on it, its transform and visibility.</summary>
    Partial Public Class ISceneLayer
        Public ReadOnly Visuals As New List(Of Object)
        Public Property Transform As Transform
        Public Property Visible As Boolean = True
        Public Sub Add(visual As Object)
            Visuals.Add(visual)
        End Sub
        Public Sub Remove(visual As Object)
            Visuals.Remove(visual)
        End Sub
    End Class

    ''' <summary>The scene: its markup, annotation, general and probe layers.</summary>
    Partial Public Class IScene
        Public ReadOnly Markup As New ISceneLayer
        Public ReadOnly Annotation As New ISceneLayer
        Public ReadOnly General As New ISceneLayer
        Public ReadOnly Probe As New ISceneLayer
    End Class

    Partial Public Class SoScene
        Public ReadOnly CADInterface As Object
        Public Sub New(cadInterface As Object)
            Me.CADInterface = cadInterface
        End Sub
    End Class

    Partial Public Class SoView
        Public ReadOnly CADInterface As Object
        Public Sub New(cadInterface As Object)
            Me.CADInterface = cadInterface
            Viewer = TryCast(TryCast(cadInterface, VelvovexCADInterface.CADTypes.CADInterface)?.GetCADViewer(), VelvovexCADInterface.CADTypes.CADViewer)
            If Viewer IsNot Nothing Then Viewer.View = Me : Camera.Viewer = Viewer
        End Sub
    End Class

    ''' <summary>A mouse button on the view, at screen position X, Y.</summary>
    Partial Public Class MouseButtonEvent
        Public ButtonPressed As Boolean
        Public X As Integer
        Public Y As Integer
    End Class

    Partial Public Class IView
        Friend Viewer As VelvovexCADInterface.CADTypes.CADViewer
        ''' <summary>
        ''' Where the view ray under screen point (x, y) meets the model, looking down -Z in the
        ''' viewer's top view, with the ray direction; an invalid point when it misses.
        ''' </summary>
        Public Function RayAt(x As Integer, y As Integer, Optional snapDistance As Double = 1) As CoordAndVec
            Dim down As New Vector(0, 0, -1)
            If Viewer Is Nothing Then Return New CoordAndVec(New CoOrdinate(True), down)
            Dim p = Viewer.MapXYTo3D(New VelvovexCADInterface.CADTypes.Coordinate2D(x, y))
            Dim hit = Viewer.CastRay(New CoOrdinate(p.X, p.Y, 0), down)
            Return New CoordAndVec(hit, down)
        End Function
    End Class

    ''' <summary>Visuals put on one layer together, removed and shown or hidden together.</summary>
    Partial Public Class VisualCollection
        Private ReadOnly _layer As ISceneLayer
        Public ReadOnly Items As New List(Of Object)
        Private _visible As Boolean = True
        Public Sub New(layer As ISceneLayer)
            _layer = layer
        End Sub
        Public Sub Add(visual As Object)
            Items.Add(visual)
            If _visible Then _layer.Add(visual)
        End Sub
        Public Sub Remove(visual As Object)
            Items.Remove(visual)
            _layer.Remove(visual)
        End Sub
        Public Sub Clear()
            For Each v In Items
                _layer.Remove(v)
            Next
            Items.Clear()
        End Sub
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                If value = _visible Then Exit Property
                _visible = value
                For Each v In Items
                    If value Then _layer.Add(v) Else _layer.Remove(v)
                Next
            End Set
        End Property
    End Class

End Namespace
