Imports System.Xml.Serialization

''' <summary>
''' structure to hold the percentage to use for a band
''' </summary>
''' <remarks></remarks>
Public Structure CADBandPercentage
    ''' <summary>
    ''' Percentage above and below the band. These are written as XML attributes.
    ''' </summary>
    <XmlAttribute("Above")> Public Above As Double
    <XmlAttribute("Below")> Public Below As Double
End Structure
