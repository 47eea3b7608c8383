' Pairs points for alignment: a CAD coordinate with its face id, and a RegistrationPoint linking
' that CAD point to a CMM DataPoint.
Imports Velvovex.TellaRioInterface
Imports Velvovex.GlobalTypes
Imports Velvovex.DME

Public Class CADRegistrationPoint
    Public Coordinate As CoOrdinate
    Public FaceId As Integer

    Public Sub New(theCoordinate As CoOrdinate, theFaceId As Integer)
        Coordinate = theCoordinate
        FaceId = theFaceId
    End Sub
End Class

Public Class RegistrationPoint
    Public CADPoint As CADRegistrationPoint
    Public CMMPoint As DataPoint
End Class
