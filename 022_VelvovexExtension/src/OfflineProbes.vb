Option Compare Text

Imports Velvovex.GlobalTypes
Imports Velvovex.A3DUtilities

''' <summary>
''' Offline probe definition saved to / loaded from file
''' </summary>
Public Class CADProbe

    Inherits DME.CMMProbe

    Public Sub New()
        MyBase.New
        ' The default type is Touch, and the value constructor overwrites it with the given
        ' type.
        _probeType = ProbeTypes.Touch
    End Sub

    ''' <summary>
    ''' Constructor with values.
    ''' </summary>
    ''' <param name="name"></param>
    ''' <param name="probeType"></param>
    ''' <param name="AlignmentOption"></param>
    ''' <param name="stylusRadius"></param>
    ''' <param name="stylusLength"></param>
    ''' <param name="stylusVector"></param>
    ''' <param name="AAxis"></param>
    ''' <param name="BAxis"></param>
    Public Sub New( _
        name As String, _
        probeType As DME.CMMProbe.ProbeTypes, _
        AlignmentOption As DME.CMMProbe.AlignmentOptionEnum, _
        stylusRadius As Double, _
        stylusLength As Double, _
        stylusVector As Vector, _
        AAxis As Double, _
        BAxis As Double)

        ' call default constructor
        Me.New()

        ' populate member variables
        _name = name
        _probeType = probeType
        _AlignmentOption = AlignmentOption
        _stylusRadius = stylusRadius
        _stylusVector = stylusVector
        _nominalAB.AAxis = AAxis
        _nominalAB.BAxis = BAxis

        ' we will not serialise this so we can refer back to this later - it's better than doing it this way but more code
        _offset.Project(stylusVector, stylusLength)

    End Sub


    ''' <summary>
    ''' Copy constructor from base class
    ''' </summary>
    ''' <param name="other">CMMProbe</param>
    ''' <remarks></remarks>
    Public Sub New(other As DME.CMMProbe)
        ' create a new CADProbe based on properties of the existing base class
        Me.New(other.Name, other.ProbeType, other.AlignmentOption, other.StylusRadius, 0, other.StylusVector, other.NominalAB.AAxis, other.NominalAB.BAxis)

        ' console probes may edit the offset without changing APIName - push that back in to the new CADProbe
        _offset = other.Offset

        ' fix for bug_121 - pull in real/virtual
        _probeType = other.ProbeType

        ' copy of an existing probe will be one in ProbeToolpathAttributes so it should be real
        Real = True
    End Sub

    ''' <summary>
    ''' Copy constructor from CADProbe
    ''' </summary>
    ''' <param name="name">new name. Will be used to compare against HoleTemplates when deleting probes in use</param>
    ''' <param name="other">CADProbe</param>
    ''' <remarks></remarks>
    Public Sub New(name As String, other As CADProbe)
        ' create a new CADProbe based on properties of the existing base class
        _name = name
        ' Every stored field is copied from other, including Real and the offset, so the copy
        ' differs only in name.
        Me.Real = other.Real
        _offset = other._offset
        _probeType = other._probeType
        _AlignmentOption = other.AlignmentOption
        _stylusRadius = other._stylusRadius
        _stylusVector = other._stylusVector
        _nominalAB = other._nominalAB
    End Sub

    ''' <summary>
    ''' Copy constructor from CADProbe
    ''' </summary>
    ''' <param name="name">new name. Will be used to compare against HoleTemplates when deleting probes in use</param>
    ''' <param name="other">CADProbe</param>
    ''' <remarks></remarks>
    Public Sub New(name As String, other As CADProbe, AAxis As Double, BAxis As Double)
        ' create a new CADProbe based on properties of the existing base class
        _name = name
        ' This works like the copy above, except that the head angles are replaced by AAxis
        ' and BAxis.
        Me.Real = other.Real
        _offset = other._offset
        _probeType = other._probeType
        _AlignmentOption = other.AlignmentOption
        _stylusRadius = other._stylusRadius
        _stylusVector = other._stylusVector
        _nominalAB.AAxis = AAxis
        _nominalAB.BAxis = BAxis
    End Sub

    ''' <summary>
    ''' Get the Offset - this will be zero'd in the MergeAPI for ONLC.
    ''' </summary>
    Public Overrides ReadOnly Property Offset As Velvovex.GlobalTypes.CoOrdinate
        Get
            Return _offset
        End Get
    End Property

    Public Sub ChangeStylusVector(sv As Vector)
        ' sets the stylus vector to something else on the unit sphere
        _stylusVector = sv

        ' previous logic used stylus vector and length of existing offset so use that to create a new offset

        Dim length As Double

        ' The new length is the distance of the current offset from the origin. For example, an
        ' offset of (0,0,-20) gives a length of 20 along the new vector.
        length = A3DUtilities.GeometryUtils.PointToPoint(_offset, Nothing)
        ' The constructor, this method and RestoreReferences only ever call Project on a
        ' cleared offset. The result therefore depends on the vector and length alone.
        _offset = Nothing
        _offset.Project(_stylusVector, length)
    End Sub

    Private _offset As CoOrdinate

    ''' <summary>Get Stylus Radius</summary>
    Public Overrides ReadOnly Property StylusRadius() As Double
        Get
            Return _stylusRadius
        End Get
    End Property
    Private _stylusRadius As Double

    ''' <summary>Get Stylus Vector</summary>
    Public Overrides ReadOnly Property StylusVector As Vector
        Get
            Return _stylusVector
        End Get
    End Property
    ''' <summary>
    ''' The default stylus points straight down. The vec attribute falls back to the same value
    ''' when it cannot be read.
    ''' </summary>
    Private _stylusVector As Vector = New Vector(0, 0, -1)

    ''' <summary>
    ''' Datum probe
    ''' </summary>
    Public Overrides ReadOnly Property Datumed As Boolean
        Get
            ' An offline probe is always reported as datumed, with a fixed date and zero form
            ' error.
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Date when CMMProbe was datumed
    ''' </summary>
    Public Overrides ReadOnly Property DatumDate As Date
        Get
            Return #1/1/1970#
        End Get
    End Property

    ''' <summary>
    ''' Form error after datuming
    ''' </summary>
    Public Overrides ReadOnly Property DatumFormError As Double
        Get
            Return 0.0
        End Get
    End Property

    ''' <summary>
    ''' Set position the probe should be datumed at
    ''' </summary>
    Public Overrides ReadOnly Property NominalAB() As ProbeHeadABPosition
        Get
            Return _nominalAB
        End Get
    End Property
    Private _nominalAB As ProbeHeadABPosition

    Public Overrides ReadOnly Property AlignmentOption() As AlignmentOptionEnum
        Get
            Return _AlignmentOption
        End Get
    End Property
    Private _AlignmentOption As AlignmentOptionEnum

    ''' <summary>
    ''' Ideally this was implemented as 3 different probe classes inheriting from DMEProbe so could just use inheritance but
    ''' needs a big rewrite and would invalidate old xml ONL files.
    ''' Until then here they are, an ugly way to fix things up.
    ''' </summary>
    Public Sub RestoreReferences()
        ' recreate the offset information not serialised in this class for comparison with protagonist probes
        If _offset.IsEffectivelyZero Then
            ' arbitrary length stylus unless we reinvent the datuming wheel
            _offset.Project(_stylusVector, 20.0)
        End If

        ' This only ORs bits in and never clears them, so running it more than once changes
        ' nothing. Scanning and Head_Touch end up in the same combined form that
        ' ConvertToCMMProbeType builds. For example, Head_Touch alone becomes Head_Touch Or
        ' Touch Or CMMProbe.
        If (CInt(_probeType) And CInt(ProbeTypes.Scanning)) = CInt(ProbeTypes.Scanning) Then
            _probeType = _probeType Or ProbeTypes.Touch
        End If

        If (CInt(_probeType) And CInt(ProbeTypes.Head_Touch)) = CInt(ProbeTypes.Head_Touch) Then
            _probeType = _probeType Or ProbeTypes.Touch
            _probeType = _probeType Or ProbeTypes.CMMProbe
        End If

        If (CInt(_probeType) And CInt(ProbeTypes.Laser)) = CInt(ProbeTypes.Laser) Then
            _probeType = _probeType Or ProbeTypes.Touch
        End If

        If (CInt(_probeType) And CInt(ProbeTypes.Leica)) = CInt(ProbeTypes.Leica) Then
            _probeType = _probeType Or ProbeTypes.Touch
        End If


    End Sub

#Region "Serialisation"

    <Xml.Serialization.XmlAttribute("name")> _
    Public Property zSer_Name As String
        Get
            Return _name
        End Get
        Set(value As String)
            _name = value
        End Set
    End Property

    <Xml.Serialization.XmlAttribute("rad")> _
    Public Property zSer_StylusRadius As Double
        Get
            Return _stylusRadius
        End Get
        Set(value As Double)
            _stylusRadius = value
        End Set
    End Property

    <Xml.Serialization.XmlAttribute("vec")> _
    Public Property zSer_StylusVector() As String
        Get
            ' The value is written with three decimals in the invariant culture, so the
            ' separating commas never clash with a decimal comma. Precision beyond 0.001 is
            ' lost on save, e.g. 0.70711 is written as 0.707.
            Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0:0.000},{1:0.000},{2:0.000}", _stylusVector.i, _stylusVector.j, _stylusVector.k)
        End Get
        Set(value As String)
            Try
                Dim split() As String = value.Split(","c)
                ' Anything other than exactly three parts, or any part that fails to parse,
                ' falls back to the default downward vector (0,0,-1).
                If split.Length = 3 Then
                    Dim i As Double = Double.Parse(split(0), Globalization.CultureInfo.InvariantCulture)
                    Dim j As Double = Double.Parse(split(1), Globalization.CultureInfo.InvariantCulture)
                    Dim k As Double = Double.Parse(split(2), Globalization.CultureInfo.InvariantCulture)
                    _stylusVector = New Vector(i, j, k, True)
                Else
                    _stylusVector = New Vector(0, 0, -1)
                End If
            Catch ex As Exception
                ' expected if XML has been hand edited and contains dud data
                _stylusVector = New Vector(0, 0, -1)
            End Try
        End Set
    End Property

    <Xml.Serialization.XmlAttribute("A")> _
     Public Property zSer_CMMProbeHeadA As Double
        Get
            Return _nominalAB.AAxis
        End Get
        Set(value As Double)
            _nominalAB.AAxis = value
        End Set
    End Property

    <Xml.Serialization.XmlAttribute("B")> _
    Public Property zSer_CMMProbeHeadB As Double
        Get
            Return _nominalAB.BAxis
        End Get
        Set(value As Double)
            _nominalAB.BAxis = value
        End Set
    End Property

    <Xml.Serialization.XmlAttribute("offset")> _
    Public Property zSer_Offset As String
        Get
            ' This uses the same three-decimal invariant format as the stylus vector, so
            ' offsets are rounded to 0.001 on save.
            Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0:0.000},{1:0.000},{2:0.000}", _offset.X, _offset.Y, _offset.Z)
        End Get
        Set(value As String)
            Try
                Dim split() As String = value.Split(","c)
                If split.Length = 3 Then
                    Dim x As Double = Double.Parse(split(0), Globalization.CultureInfo.InvariantCulture)
                    Dim y As Double = Double.Parse(split(1), Globalization.CultureInfo.InvariantCulture)
                    Dim z As Double = Double.Parse(split(2), Globalization.CultureInfo.InvariantCulture)
                    _offset = New CoOrdinate(x, y, z)
                Else
                    ' An unreadable offset is cleared. RestoreReferences then projects a 20
                    ' unit offset along the stylus vector in its place after loading.
                    _offset = Nothing
                End If
            Catch ex As Exception
                ' expected if XML has been hand edited and contains dud data, set to default value
                _offset = Nothing
            End Try
        End Set
    End Property

    <Xml.Serialization.XmlAttribute("ProbeType")> _
    Public Property zSer_ProbeType As ProbeTypes
        Get
            Return _probeType
        End Get
        Set(value As ProbeTypes)
            _probeType = value
        End Set
    End Property

    <Xml.Serialization.XmlAttribute("AlignmentOption")> _
    Public Property zSer_AlignmentOption() As AlignmentOptionEnum
        Get
            Return _AlignmentOption
        End Get
        Set(value As AlignmentOptionEnum)
            _AlignmentOption = value
        End Set
    End Property

    ''' <summary>
    ''' Internal implementation and duplication of DMEProbe with only those values saved to file
    ''' </summary>
    <Xml.Serialization.XmlAttribute("real")>
    Public Real As Boolean = False

    ''' <summary>
    ''' Convert an offline probe type to the equivalent CMM probe type
    ''' </summary>
    ''' <param name="type"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertToCMMProbeType(type As OfflineProbeTypes) As ProbeTypes
        Select Case type
            Case OfflineProbeTypes.Touch
                Return ProbeTypes.Touch
            Case OfflineProbeTypes.Scanning
                Return ProbeTypes.Scanning Or ProbeTypes.Touch
            Case OfflineProbeTypes.HeadTouch
                Return ProbeTypes.Head_Touch Or ProbeTypes.Touch Or ProbeTypes.CMMProbe
            Case OfflineProbeTypes.Camera
                Return ProbeTypes.Camera
            Case Else
                Return ProbeTypes.None
        End Select
    End Function

    ''' <summary>
    ''' Convert a CMM probe type to the equivalent offline probe type
    ''' </summary>
    ''' <param name="type"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertFromCMMProbeType(type As ProbeTypes) As OfflineProbeTypes
        ' The order matters because the combined types all carry Touch, and Scanning Or Touch
        ' must give Scanning rather than Touch. Checking Touch last lets each of the four
        ' types survive ConvertToCMMProbeType followed by this function.
        If type.HasFlag(ProbeTypes.Camera) Then
            Return OfflineProbeTypes.Camera
        ElseIf type.HasFlag(ProbeTypes.Head_Touch) Then
            Return OfflineProbeTypes.HeadTouch
        ElseIf type.HasFlag(ProbeTypes.Scanning) Then
            Return OfflineProbeTypes.Scanning
        ElseIf type.HasFlag(ProbeTypes.Touch) Then
            Return OfflineProbeTypes.Touch
        Else
            Return OfflineProbeTypes.None
        End If
    End Function

#End Region

End Class

''' <summary>
''' Class detailing the types of offline probe - other combinations of ProbeType can be derived but offline the validation of these
''' isn't as straightforward as just using the bit fields. Will update DMEProbe & create interfaces when dialog boxes are refactored
''' and changes can be surface tested.
''' </summary>
Public Enum OfflineProbeTypes
    ''' <summary>
    ''' None comes first and so has the value 0. ConvertFromCMMProbeType returns it when none of
    ''' the checked bits is set.
    ''' </summary>
    <A3DUtilities.LRDescriptionAttribute("None")> None
    <A3DUtilities.LRDescriptionAttribute("Touch")> Touch
    <A3DUtilities.LRDescriptionAttribute("Scanning")> Scanning
    <A3DUtilities.LRDescriptionAttribute("Head Touch")> HeadTouch
    <A3DUtilities.LRDescriptionAttribute("Camera")> Camera
    <A3DUtilities.LRDescriptionAttribute("Flush 40mm")> Offline_Flush_40mm
    <A3DUtilities.LRDescriptionAttribute("Flush star")> Offline_Flush_Star
    <A3DUtilities.LRDescriptionAttribute("Six station CRP")> Offline_Six_station_CRP
    <A3DUtilities.LRDescriptionAttribute("Unknown")> Offline_Unknown
End Enum

''' <summary>
''' Class for saving and loading offline probe data to / from file 
''' </summary>
Public Class OfflineProbes

    Public Sub New()
        ' A new instance starts with an empty list, which Load returns when no file can be
        ' read.
        List = New List(Of CADProbe)

    End Sub

    ''' <summary>
    ''' Read probes data from file
    ''' </summary>
    ''' <param name="filename">Filename to load</param>
    ''' <returns>OfflineProbes</returns>
    ''' <remarks></remarks>
    Public Shared Function Load(filename As String) As OfflineProbes

        Dim result As New OfflineProbes

        ' A missing file is not an error, and the result is an empty probe list.
        If IO.File.Exists(filename) Then
            ' Any failure here is swallowed, including a bad file, a sharing conflict or a
            ' serialiser that could not be built. If the failure happens during Deserialize,
            ' the caller gets the empty list created above.
            Try
                ' FileShare.None keeps other readers and writers out while the file is read. A
                ' file already open elsewhere fails to open and ends in the catch below.
                Using reader As IO.FileStream = New IO.FileStream(filename, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.None)
                    result = DirectCast(OfflineProbes.Serialiser.Deserialize(reader), OfflineProbes)
                End Using
                ' XmlSerializer builds each probe through the parameterless constructor and
                ' the zSer properties. The combined type flags and any missing offset must be
                ' rebuilt here before the probes are used.
                result.RestoreReferences()
            Catch ex As Exception
                ' expected if XML format changed
            End Try
        End If

        Return result

    End Function

    ''' <summary>
    ''' Write probes data to file
    ''' </summary>
    ''' <param name="filename">Filename to save to</param>
    ''' <exception cref="GlobalTypes.A3DException">if filename not specified</exception>
    ''' <exception cref="UnauthorizedAccessException">if file permissions do not allow access to specified filename</exception>
    ''' <exception cref="System.IO.DirectoryNotFoundException">if directory does not exist in specified filename</exception>
    ''' <exception cref="System.IO.PathTooLongException">if directory does not exist in specified filename</exception>
    ''' <exception cref="ArgumentException">if filename contains illegal characters</exception>
    ''' <remarks></remarks>
    Public Sub Save(filename As String)

        ' Only A3DException is caught here. The IO and access exceptions listed above reach
        ' the caller.
        Try
            ' FileMode.Create replaces the contents of any existing file.
            Using writer As IO.FileStream = New IO.FileStream(filename, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None)
                OfflineProbes.Serialiser.Serialize(writer, Me)
            End Using
        Catch ex As A3DException
            ' silently catch this - no errors file specified is a valid value
        End Try

    End Sub

    ''' <summary>
    ''' Add DMEProbes to List
    ''' </summary>
    ''' <param name="DMEProbes"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <remarks>Will overwrite existing probes with the same name as passed in parameter</remarks>
    Public Function AddDMEProbes(DMEProbes As List(Of DME.CMMProbe)) As Integer

        Dim towipe As New List(Of DME.CMMProbe)
        Dim toadd As New List(Of DME.CMMProbe)
        Dim NullProbe As New DME.CMMNullProbe

        ' find duplicates
        For Each p As DME.CMMProbe In DMEProbes
            ' Option Compare Text makes this test and the name match below case-insensitive,
            ' so a probe named "Probe1" replaces an existing "PROBE1". A probe whose name
            ' equals the null probe's name is skipped, and it is neither added nor counted.
            If p.Name <> NullProbe.Name Then
                Dim match As Extension.CADProbe = List.Find(Function(p2 As DME.CMMProbe) p2.Name = p.Name)
                Try
                    ' A probe that cannot be converted is skipped and not counted. Duplicates
                    ' inside DMEProbes are not collapsed, because Find looks only in the
                    ' existing List, so each one is added.
                    toadd.Add(New CADProbe(p))
                    If match IsNot Nothing Then
                        towipe.Add(match)
                    End If
                Catch
                End Try
            End If
        Next

        ' remove duplicates
        Dim size As Integer = 0
        ' Old entries are removed before the new ones are appended. Replacements therefore go
        ' to the end of the list rather than into the old position.
        For Each p As CADProbe In towipe
            List.Remove(p)
        Next

        ' add in new 
        For Each p As CADProbe In toadd
            List.Add(p)
        Next
        size = toadd.Count

        ' The count covers every probe added, including those that replaced an existing entry.
        Return size

    End Function

    ''' <summary>
    ''' Serialisation object
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared ReadOnly Property Serialiser() As Xml.Serialization.XmlSerializer
        Get
            Try
                ' The serialiser is built once and cached. If construction throws, the field
                ' stays Nothing, this property returns Nothing, and the next access tries
                ' again. CADProbe is passed as an extra type so the derived class in List can
                ' be serialised.
                If _serialiser Is Nothing Then
                    Dim extraTypes() As Type = New Type() {GetType(CADProbe)}
                    _serialiser = New Xml.Serialization.XmlSerializer(GetType(OfflineProbes), extraTypes)
                End If
            Catch ex As Exception
            End Try
            Return _serialiser
        End Get
    End Property
    Private Shared _serialiser As Xml.Serialization.XmlSerializer

    ''' <summary>
    ''' A cludge to get around the inheritance issues I'm having with the Probes and their hierarchy.
    ''' I'm surprised no-one else is having this trouble but am assuming they take probes created using
    ''' the hardwareInterface and immediately push them to the offline Cone View, where we get the reference.
    ''' So, we have to contend with loading things off disk and setting things up so the Cone View sees things
    ''' the right way.
    ''' </summary>
    Private Sub RestoreReferences()
        ' If List is Nothing, it is left as it is and nothing is restored.
        If List IsNot Nothing Then
            For Each p As CADProbe In List
                p.RestoreReferences()
            Next
            ' Star groups are saved as the names of their probes.
            StarGroups.Clear()
            For Each names As String In zSer_StarGroups
                StarGroups.Add(names.Split("|"c).Select(Function(n) List.Find(Function(p) p.Name = n)).Where(Function(p) p IsNot Nothing).ToList())
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds the probes of another list (an OfflineProbes or a list of DME probes) that this list
    ''' does not have yet. True when any was added.
    ''' </summary>
    Public Function AddOfflineProbes(probes As Object) As Boolean
        Dim candidates As IEnumerable(Of DME.CMMProbe)
        If TypeOf probes Is OfflineProbes Then
            candidates = DirectCast(probes, OfflineProbes).List
        ElseIf TypeOf probes Is IEnumerable(Of DME.CMMProbe) Then
            candidates = DirectCast(probes, IEnumerable(Of DME.CMMProbe))
        Else
            Return False
        End If
        Dim missing = candidates.Where(Function(p) List.Find(Function(p2) p2.Name = p.Name) Is Nothing).ToList()
        Return AddDMEProbes(missing) > 0
    End Function

    ''' <summary>Records probes that sit on the same star stylus.</summary>
    Public Sub AddStarGroup(probes As List(Of CADProbe))
        StarGroups.Add(New List(Of CADProbe)(probes))
        zSer_StarGroups.Add(String.Join("|", probes.Select(Function(p) p.Name)))
    End Sub

    <Xml.Serialization.XmlIgnore>
    Public ReadOnly StarGroups As New List(Of List(Of CADProbe))

    <Xml.Serialization.XmlArray("StarGroups")>
    <Xml.Serialization.XmlArrayItem("Group")>
    Public zSer_StarGroups As New List(Of String)

#Region "Serialisation"

    ''' <summary>List of CMMProbe</summary>
    <Xml.Serialization.XmlArray("Probes")> _
    <Xml.Serialization.XmlArrayItem("Probe")> _
    Public List As List(Of CADProbe)

#End Region

End Class
