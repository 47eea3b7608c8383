' Defines the CAD extension's application settings group and the manager that loads it.
' GetSettings asks the base manager for a CAD_Settings group, keeps it in SetUp, then passes
' itself to the base SetBaseSettings. Deserialisation problems are reported in an error dialog.
' The CAD_Settings constructor supplies defaults for colour bands, head-index ranges, point
' fitting and part-location display.
Imports System.Xml.Serialization
Imports Velvovex.A3DUtilities
Imports Velvovex.TellaRioInterface
Imports Velvovex.A3DCommonUI
Imports Velvovex.GlobalTypes
Imports System.Collections.Generic

Friend Class CADAppSettingsManager
    Inherits ApplicationSettingsManager

    Protected Friend SetUp As CAD_Settings

    Protected Friend Sub New(settings As ApplicationSettings)
        MyBase.New(settings)
    End Sub

    Public Overrides Sub GetSettings()

        SetUp = MyBase.GetSettingsGroup(Of CAD_Settings)()
        ' This calls the base implementation directly, so the empty override below does not
        ' replace it here.
        MyBase.SetBaseSettings(Me)

    End Sub

    ''' <summary>
    ''' Left empty, so calls that dispatch through this override do nothing.
    ''' </summary>
    Overrides Sub SetBaseSettings(derivedInstance As ApplicationSettingsManager)

    End Sub


    Public Overrides Sub DeserialisationErrors(typeName As String, errors As List(Of String), errStr As String)
        ErrorMessage.Show(Nothing, ErrorMessage.Options.enError, "Errors getting settings for: " & typeName, errStr)

    End Sub

End Class


Public Class CAD_Settings
    Inherits SettingsGroup

    Public AllowNoVisualAlignment As Boolean

    ''' <summary>
    ''' Each array has eight entries, indices 0 to 7. The constructor gives bands 0 and 1 a 50%
    ''' share and leaves bands 2 to 7 at 0%, copying band 1's colours.
    ''' </summary>
    Public BandErrorColours(7) As CADBandColour
    Public BandPercentages(7) As CADBandPercentage

    Public CompareParameters As CADCompareParameters

    Public DebugOptions As CADDebugOptions
    Public DisplayColours As CADColours
    Public DisplayOptions As CADDisplayOptions

    Public DrawCurvesAsClosedWire As Boolean
    Public DrawSurfacesAsClosedWire As Boolean

    Public EnableCADConverterForm As Boolean
    Public FindMatchingFaces As Boolean = True

    ' Head index
    Public HeadIndex_AMin As Double = -180
    ''' <summary>
    ''' A and B each span -180 to 180, which at a step of 15 gives 24 steps per axis.
    ''' </summary>
    Public HeadIndex_AMax As Double = 180
    Public HeadIndex_AStep As Double = 15
    Public HeadIndex_BMin As Double = -180
    Public HeadIndex_BMax As Double = 180
    Public HeadIndex_BStep As Double = 15

    Public MarkupLineWidth As Integer = 1

    Public PartLocationOptions As CADPartLocationOptions

    '-- Features --
    Public PointsFitThreshold As Double = 0.05
    Public PointsFitTimeout As UInteger = 30
    Public PointsFitTotalTimeout As UInteger = 30

    Public SaveCustomViewImages As Boolean = True


    Public Sub New()

        DebugOptions = New CADDebugOptions
        DisplayColours = New CADColours
        DisplayOptions = New CADDisplayOptions
        CompareParameters = New CADCompareParameters

        PartLocationOptions = Nothing


        '-- Error Colour Bands initialisation --
        BandPercentages(0).Above = 50.0
        ' Band 0 is green above and below, while band 1 is red above and blue below. Both take
        ' 50%, so the two percentages sum to 100 on each side.
        BandErrorColours(0).Above = New SerialisableColour(Color.FromArgb(0, 255, 0))
        BandPercentages(1).Above = 50.0
        BandErrorColours(1).Above = New SerialisableColour(Color.FromArgb(255, 0, 0))
        BandPercentages(0).Below = 50.0
        BandErrorColours(0).Below = New SerialisableColour(Color.FromArgb(0, 255, 0))
        BandPercentages(1).Below = 50.0
        BandErrorColours(1).Below = New SerialisableColour(Color.FromArgb(0, 0, 255))

        ' Bands 2 to 7 reuse band 1's above and below colours with a 0% share.
        For i As Integer = 2 To 7
            BandErrorColours(i).Above = BandErrorColours(1).Above
            BandPercentages(i).Above = 0.0
            BandErrorColours(i).Below = BandErrorColours(1).Below
            BandPercentages(i).Below = 0.0
        Next

        With PartLocationOptions
            .AllowFreeMovement = False
            .ModelFilename = ""
            .ModelColour = Color.FromArgb(13, 13, 13)
            .CornerOrigin = New CoOrdinate
            .GraniteHeight = 20
            .GraniteColour = Color.FromArgb(60, 60, 60)
            .GraniteTransparency = 0.2
            .CornerHorizontalHeight = 25
            .CornerHorizontalWidth = 100
            .CornerVerticalHeight = 100
            .CornerVerticalWidth = 25
            .CornerThickness = 2   ' mm
            .GridMajorColour = Color.FromArgb(0, 0, 107)
            .GridMajorSpacing = 50   ' mm
            .GridMajorTransparency = 0.3
            .GridMinorColour = Color.FromArgb(100, 100, 100)
            .GridMinorSpacing = 10   ' mm
            .GridMinorTransparency = 0.6
            .ShowGrid = True

            '- Volume limits -
            With .VolumeLimits

                ' Radius is the chosen limit type. The box bounds below are set to NaN, while the
                ' radius is 200 about the centre (0, 0, 0).
                .VolumeLimitType = CADVolumeLimit.VOLLIM_Radius

                .Xmin = Single.NaN
                .Ymin = Single.NaN
                .Zmin = Single.NaN
                .Xmax = Single.NaN
                .Ymax = Single.NaN
                .Zmax = Single.NaN

                .Radius = 200
                .CentreX = 0
                .CentreY = 0
                .CentreZ = 0
            End With
        End With

    End Sub

End Class
