' Defines the user-preference settings group and its manager, which loads it the same way as the
' application settings. The base manager supplies a CAD_UserPreferences group, stored in
' Preferences, and errors go to an error dialog. The group stores form sizes and locations,
' configurable button lists written as attributes, and the recently used file list.
Imports System.Xml.Serialization
Imports Velvovex.A3DUtilities
Imports Velvovex.A3DCommonUI
Imports Velvovex.GlobalTypes
Imports System.Drawing

Friend Class CADUserPreferencesManager
    Inherits ApplicationSettingsManager
    Protected Friend Preferences As CAD_UserPreferences

    Protected Friend Sub New(settings As ApplicationSettings)
        MyBase.New(settings)
    End Sub

    Public Overrides Sub GetSettings()

        Preferences = MyBase.GetSettingsGroup(Of CAD_UserPreferences)()
        ' This calls the base version directly, so the empty override below is bypassed here.
        MyBase.SetBaseSettings(Me)

    End Sub

    Overrides Sub SetBaseSettings(derivedInstance As ApplicationSettingsManager)

    End Sub


    Public Overrides Sub DeserialisationErrors(typeName As String, errors As List(Of String), errStr As String)
        ErrorMessage.Show(Nothing, ErrorMessage.Options.enError, "Errors getting settings for: " & typeName, errStr)

    End Sub

End Class

Public Class ConfigurableButton
    ''' <summary>
    ''' These are written as XML attributes named control and index rather than as child elements.
    ''' </summary>
    <XmlAttribute("control")> Public ControlName As String
    <XmlAttribute("index")> Public ButtonIndex As Integer
End Class

Public Class CAD_UserPreferences
    Inherits SettingsGroup

    Public CADFormSize As Size
    Public CADFormLocation As Point

    Public CADProbeManagerSize As Size
    Public CADProbeManagerLocation As Point

    Public ClipPlaneFormLocation As Point
    <XmlArrayItem("Button")> Public ConfigurableButtonsCP As New List(Of ConfigurableButton)
    <XmlArrayItem("Button")> Public ConfigurableButtonsCC As New List(Of ConfigurableButton)
    <XmlArrayItem("Button")> Public ConfigurableButtonsCO As New List(Of ConfigurableButton)
    Public CoordinateConverterFormLocation As Point

    Public DisplayWhiskers As Boolean

    Public ErrorScaleFormLocation As Point

    Public LastOfflineProbeUsed As String

    Public MeasurePlaneFormLocation As Point
    Public ModelOffsetFormSize As Size
    Public ModelOffsetFormLocation As Point
    Public MoveViaFormSize As Size
    Public MoveViaFormLocation As Point

    Public OfflineProbeFormSize As Size
    Public OfflineProbeFormLocation As Point

    Public PointsFitFormSize As Size
    Public PointsFitFormLocation As Point
    Public PointsImportFormLocation As Point

    Public XYAlignFormLocation As Point

    <XmlArray("CADFiles")> Public zSer_CADFiles As StringCollection
    <XmlArray("MRUFiles")> Public zSer_MRUFiles As New List(Of MRUFile)
    ''' <summary>
    ''' The property itself is not serialised. On first read, if the MRU list is empty and CADFiles
    ''' has entries, each path becomes MRUFile(path, False) and CADFiles is set to Nothing, so the
    ''' copy runs only once. For example, two CADFiles paths and an empty list give two MRU entries,
    ''' while one existing MRU entry leaves CADFiles untouched.
    ''' </summary>
    <XmlIgnore> Public ReadOnly Property MRUFiles As List(Of MRUFile)
        Get
            If zSer_MRUFiles.Count = 0 AndAlso zSer_CADFiles IsNot Nothing AndAlso
                    zSer_CADFiles.Count > 0 Then
                For Each f As String In zSer_CADFiles
                    zSer_MRUFiles.Add(New MRUFile(f, False))
                Next
                zSer_CADFiles = Nothing
            End If

            Return zSer_MRUFiles
        End Get
    End Property
End Class
