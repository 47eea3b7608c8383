' Draws probe bounding boxes as line edges on a scene layer and places the whole layer at the
' stylus position.
Imports System.Collections.Generic
Imports System.Drawing
Imports Velvovex.A3DUtilities
Imports Velvovex.GlobalTypes

Public Class ProbeVisual

    Private ReadOnly _sceneLayer As ISceneLayer
    Private ReadOnly _boundingBoxes As VisualCollection
    Private ReadOnly _boundingBoxMaterial As SolidColorMaterial

    Public Sub New(ByVal sceneLayer As ISceneLayer)

        _sceneLayer = sceneLayer
        _boundingBoxes = New VisualCollection(_sceneLayer)
        _boundingBoxMaterial = New SolidColorMaterial(CType(CADProgramSettings.AppSettings.SetUp.DisplayColours.ProbeBoundingBox, Color))

    End Sub

    ''' <summary>
    ''' Replaces any previous boxes. Each edge becomes one line, and all lines share the single
    ''' material coloured from the display settings.
    ''' </summary>
    Public Sub SetBoundingBoxes(ByVal boxes As IEnumerable(Of BoundingBoxFreelyOriented))

        _boundingBoxes.Clear()
        For Each box As BoundingBoxFreelyOriented In boxes
            For Each e As BoundingBoxFreelyOriented.AnEdge In box.Edges
                Dim p1 As CoOrdinate = e.End1
                Dim p2 As CoOrdinate = e.End2
                _boundingBoxes.Add(New LineVisual3D(p1, p2) With {.Material = _boundingBoxMaterial})
            Next
        Next
    End Sub

    Public Property ShowBoundingBoxes As Boolean
        Set(ByVal value As Boolean)
            _boundingBoxes.Visible = value
        End Set
        Get
            Return _boundingBoxes.Visible
        End Get
    End Property

    Public Sub SetStylusPosition(ByVal machineToCAD As Transform, ByVal position As CoOrdinate)

        ' Moves the entire layer: the rotation comes from machineToCAD, while the translation is
        ' the given position used as is, not passed through that transform.
        _sceneLayer.Transform = New Transform(machineToCAD.RotationMatrix, New Double() {position.X, position.Y, position.Z})

    End Sub

    Public Sub SetStylusOffset(ByVal offset As CoOrdinate)

    End Sub

End Class
