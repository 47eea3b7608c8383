Imports System.Xml.Serialization
Imports Velvovex.GlobalTypes

''' <summary>
''' How CAD compare errors are shown: the tolerance, whisker scale and line width, colour bands or
''' shades, and which points get labels. Each change raises Changed with what changed, so the
''' displayed parameters and the global settings can follow each other. Band colours and
''' percentages come from CAD_Settings.
''' </summary>
Public Class CADCompareParameters

    Public Enum ChangeType
        All
        ErrorScale
        MarkupStyle
        Tolerance
        ErrorBands
        Labels
        LineWidth
    End Enum

    Public Event Changed(changeType As ChangeType)

    Private _errorScale As Double = 10
    Private _tolerance As Double = 0.1
    Private _useBands As Boolean
    Private _markupStyle As CADCompareMarkupStyle = CADCompareMarkupStyle.Labels
    Private _pointLabelSet As CADComparePointLabelSet = CADComparePointLabelSet.MaxPositiveNegative
    Private _pointLabelSource As CADComparePointLabelSource = CADComparePointLabelSource.Visible
    Private _lineWidth As Integer = 1

    Public Sub New()
    End Sub

    Public Sub New(other As CADCompareParameters)
        If other IsNot Nothing Then CopyFrom(other)
    End Sub

    Public Sub CopyFrom(other As CADCompareParameters)
        _errorScale = other._errorScale
        _tolerance = other._tolerance
        _useBands = other._useBands
        _markupStyle = other._markupStyle
        _pointLabelSet = other._pointLabelSet
        _pointLabelSource = other._pointLabelSource
        _lineWidth = other._lineWidth
        RaiseEvent Changed(ChangeType.All)
    End Sub

    ''' <summary>Whisker length per unit of error (1 to 1000).</summary>
    Public Property ErrorScale As Double
        Get
            Return _errorScale
        End Get
        Set(value As Double)
            _errorScale = value
            RaiseEvent Changed(ChangeType.ErrorScale)
        End Set
    End Property

    Public Property Tolerance As Double
        Get
            Return _tolerance
        End Get
        Set(value As Double)
            _tolerance = value
            RaiseEvent Changed(ChangeType.Tolerance)
        End Set
    End Property

    Public Property UseBands As Boolean
        Get
            Return _useBands
        End Get
        Set(value As Boolean)
            _useBands = value
            RaiseEvent Changed(ChangeType.ErrorBands)
        End Set
    End Property

    Public Property MarkupStyle As CADCompareMarkupStyle
        Get
            Return _markupStyle
        End Get
        Set(value As CADCompareMarkupStyle)
            _markupStyle = value
            RaiseEvent Changed(ChangeType.MarkupStyle)
        End Set
    End Property

    Public Property PointLabelSet As CADComparePointLabelSet
        Get
            Return _pointLabelSet
        End Get
        Set(value As CADComparePointLabelSet)
            _pointLabelSet = value
            RaiseEvent Changed(ChangeType.Labels)
        End Set
    End Property

    Public Property PointLabelSource As CADComparePointLabelSource
        Get
            Return _pointLabelSource
        End Get
        Set(value As CADComparePointLabelSource)
            _pointLabelSource = value
            RaiseEvent Changed(ChangeType.Labels)
        End Set
    End Property

    Public Property LineWidth As Integer
        Get
            Return _lineWidth
        End Get
        Set(value As Integer)
            _lineWidth = value
            RaiseEvent Changed(ChangeType.LineWidth)
        End Set
    End Property

    ''' <summary>Called after the band colours or percentages in the settings were edited.</summary>
    Public Sub ErrorBandsChanged()
        RaiseEvent Changed(ChangeType.ErrorBands)
    End Sub

    Public Sub LabelsChanged()
        RaiseEvent Changed(ChangeType.Labels)
    End Sub

    ''' <summary>
    ''' The colour of an error: with bands, the band it falls in (band percentages of the tolerance
    ''' add up from zero; beyond the last band the last colour); otherwise the shade.
    ''' </summary>
    Public Function GetErrorColour(pointError As Double) As Color
        Dim p As Double = If(_tolerance > 0, pointError / _tolerance, 0)
        If Not _useBands Then Return GetColorShade(p, 1)

        Dim settings = CADProgramSettings.AppSettings.SetUp
        Dim limit As Double = 0
        Dim last As Color = Color.Green
        For i As Integer = 0 To settings.BandPercentages.Length - 1
            Dim percent As Double = If(p >= 0, settings.BandPercentages(i).Above, settings.BandPercentages(i).Below)
            Dim colour As SerialisableColour = If(p >= 0, settings.BandErrorColours(i).Above, settings.BandErrorColours(i).Below)
            If percent <= 0 OrElse colour Is Nothing Then Continue For
            last = colour
            limit += percent / 100
            If Math.Abs(p) <= limit Then Return last
        Next
        Return last
    End Function

    ''' <summary>
    ''' Shade for an error in tolerance units: green at 0, turning red towards +1 and blue towards
    ''' -1, full red or blue beyond. Intensity (0 to 1) scales the brightness.
    ''' </summary>
    Public Function GetColorShade(p As Double, intensity As Double) As Color
        Dim t As Double = Math.Min(1, Math.Abs(p))
        Dim other As Integer = CInt(255 * t * intensity)
        Dim green As Integer = CInt(255 * (1 - t) * intensity)
        If p >= 0 Then Return Color.FromArgb(other, green, 0)
        Return Color.FromArgb(0, green, other)
    End Function

    ''' <summary>A picture of the colour scale from -1.1 to +1.1 tolerances, with the zero mark.</summary>
    Public Function GenerateErrorScalePicture(width As Integer, height As Integer) As Bitmap
        Dim bmp As New Bitmap(Math.Max(1, width), Math.Max(1, height))
        Using g As Graphics = Graphics.FromImage(bmp)
            For x As Integer = 0 To bmp.Width - 1
                Dim p As Double = -1.1 + x * 2.2 / bmp.Width
                Using pen As New Pen(GetErrorColour(p * _tolerance))
                    g.DrawLine(pen, x, 0, x, bmp.Height)
                End Using
            Next
            g.DrawLine(Pens.Black, bmp.Width \ 2, 0, bmp.Width \ 2, bmp.Height)
        End Using
        Return bmp
    End Function

End Class
