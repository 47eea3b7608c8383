''' <summary>
''' Holds text strings describing a feature's XYZ, D and points-fit values.
''' </summary>
Friend Class FeatureInfo
    Public XYZDescription, XYZValue As String, DDescription, DValue As String
    Public PointsFit As String
End Class
