Imports System.Xml.Serialization
Imports Velvovex.A3DCore

''' <summary>
''' The plug-in's data saved with an inspection: one CADWorkpieceTypeData per workpiece type.
''' </summary>
Public Class CADData
    Implements IPluginProperties

    <XmlArray("WorkpieceTypes")>
    Public WorkpieceTypes As New List(Of CADWorkpieceTypeData)

    ''' <summary>The data of a workpiece type, created on first use.</summary>
    Public Function GetDataForWorkpieceType(wpt As WorkpieceType) As CADWorkpieceTypeData
        Dim id As String = wpt.ID.ToString()
        Dim data As CADWorkpieceTypeData = WorkpieceTypes.Find(Function(d) d.WorkpieceTypeId = id)
        If data Is Nothing Then
            data = New CADWorkpieceTypeData(id)
            WorkpieceTypes.Add(data)
        End If
        Return data
    End Function

    Public Sub Clear()
        WorkpieceTypes.Clear()
    End Sub

End Class

''' <summary>A locked markup label: which point it labels and where its parts were placed.</summary>
Public Class LockedLabelData
    Public PointIndex As Integer
    Public InfoPanelVisible As Boolean
    Public InfoPanelLocation As Point
    Public LabelLocation As Point
    Public LineOffset As Point
End Class

''' <summary>The locked labels of a feature and the point count they were taken from.</summary>
Public Class LockedLabelsData
    Public NumberOfPoints As Integer
    Public Labels As New List(Of LockedLabelData)
End Class

''' <summary>Whether a feature's info panel is shown, and where.</summary>
Public Class FeatureInfoPanelData
    Public Visible As Boolean
    Public Location As Point
End Class
