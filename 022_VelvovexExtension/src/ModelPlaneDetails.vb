' Holds a model plane's normal, its validity flag, origin, offset and selection-waiting state.
Imports Velvovex.GlobalTypes

Friend Class ModelPlaneDetails
    Friend Enabled As Boolean
    Friend WaitingForShapeSelection As Boolean
    Friend Normal As Vector, NormalValid As Boolean
    Friend Origin As CoOrdinate
    Friend Offset As Double
End Class
