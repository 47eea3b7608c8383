Imports Velvovex.A3DUtilities
Imports System.Xml.Serialization

''' <summary>
''' structure to hold the colours to use for a band
''' </summary>
''' <remarks></remarks>
Public Structure CADBandColour
    ''' <summary>
    ''' Colour for values above the band, then below. These are written as XML elements.
    ''' </summary>
    <XmlElement("Above")> Public Above As SerialisableColour
    <XmlElement("Below")> Public Below As SerialisableColour
End Structure
