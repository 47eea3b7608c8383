' Holds the XML-serialised settings groups for the CAD view: colours for drawn elements, display
' flags and sizes, and three groups of debug options gathered under one debug container. Every
' class has a parameterless constructor that keeps its defaults and a copying constructor that
' passes the source to CopyFrom, which assigns each field in turn. CADDebugOptions creates its
' three groups in field initialisers and fills them through each group's CopyFrom, so a copy holds
' its own group objects rather than the source's.
Imports Velvovex.A3DUtilities
Imports Velvovex.GlobalTypes

''' <summary>
''' Each field's XmlElement name matches the field name, so a stored settings file still loads after
''' a field rename only if the attribute string stays the same.
''' </summary>
Public Class CADColours

   <Xml.Serialization.XmlElement("Model")>
   Public Model As SerialisableColour = Color.FromArgb(225, 225, 225)
   <Xml.Serialization.XmlElement("ModelWires")>
   Public ModelWires As SerialisableColour = Color.FromArgb(77, 77, 77)
   <Xml.Serialization.XmlElement("Background")>
   Public Background As SerialisableColour = Color.FromArgb(214, 227, 255)
   <Xml.Serialization.XmlElement("CADOutput")>
   Public CADOutput As SerialisableColour = Color.FromArgb(140, 120, 83)
   <Xml.Serialization.XmlElement("MarkupText")>
   Public MarkupText As SerialisableColour = Color.FromArgb(0, 0, 32)
   <Xml.Serialization.XmlElement("MarkupTextBackground")>
   Public MarkupTextBackground As SerialisableColour = Color.FromArgb(192, 205, 255)
   <Xml.Serialization.XmlElement("PreSelection")>
   Public PreSelection As SerialisableColour = Color.FromArgb(198, 240, 187)
   <Xml.Serialization.XmlElement("Selection")>
   Public Selection As SerialisableColour = Color.FromArgb(79, 186, 58)
   <Xml.Serialization.XmlElement("Probe")>
   Public Probe As SerialisableColour = Color.FromArgb(204, 0, 0)
   <Xml.Serialization.XmlElement("ProbeTriggered")>
   Public ProbeTriggered As SerialisableColour = Color.FromArgb(255, 25, 102)
   <Xml.Serialization.XmlElement("Stylus")>
   Public Stylus As SerialisableColour = Color.FromArgb(25, 25, 50)
   <Xml.Serialization.XmlElement("ApproachLine")>
   Public ApproachLine As SerialisableColour = Color.FromArgb(50, 50, 50)
   <Xml.Serialization.XmlElement("SafeVolume")>
   Public SafeVolume As SerialisableColour = Color.Red
   <Xml.Serialization.XmlElement("MachineVolume")>
   Public MachineVolume As SerialisableColour = Color.DarkGray
   <Xml.Serialization.XmlElement("ProbeBoundingBox")>
   Public ProbeBoundingBox As SerialisableColour = Color.LightSteelBlue
   <Xml.Serialization.XmlElement("ChangeRackSafeVolume")>
   Public ChangeRackSafeVolume As SerialisableColour = Color.Blue
   <Xml.Serialization.XmlElement("RTPPoleSafeVolume")>
   Public RTPPoleSafeVolume As SerialisableColour = Color.Orange
   <Xml.Serialization.XmlElement("RefBallSafeVolume")>
   Public RefBallSafeVolume As SerialisableColour = Color.Green
   <Xml.Serialization.XmlElement("GraniteSafeVolume")>
   Public GraniteSafeVolume As SerialisableColour = Color.Black
   <Xml.Serialization.XmlElement("MachineLegSafeVolume")>
   Public MachineLegSafeVolume As SerialisableColour = Color.Silver
   <Xml.Serialization.XmlElement("GridLineMajor")>
   Public GridLineMajor As SerialisableColour = Color.DarkBlue
   <Xml.Serialization.XmlElement("GridLineMinor")>
   Public GridLineMinor As SerialisableColour = Color.FromArgb(80, 80, 80)

   Public Sub New()
   End Sub

   ''' <summary>
   ''' The field initialisers run first and CopyFrom then overwrites them, so every listed colour
   ''' ends up equal to other's.
   ''' </summary>
   Public Sub New(other As CADColours)
      CopyFrom(other)
   End Sub

   ''' <summary>
   ''' Assigns all 22 colour fields one by one, so a newly added field must be added here as well,
   ''' or copies keep its default instead of the source's value. Passing Nothing throws a
   ''' NullReferenceException on the first read.
   ''' </summary>
   Public Sub CopyFrom(other As CADColours)
      Model = other.Model
      ModelWires = other.ModelWires
      Background = other.Background
      CADOutput = other.CADOutput
      MarkupText = other.MarkupText
      MarkupTextBackground = other.MarkupTextBackground
      PreSelection = other.PreSelection
      Selection = other.Selection
      Probe = other.Probe
      ProbeTriggered = other.ProbeTriggered
      Stylus = other.Stylus
      ApproachLine = other.ApproachLine
      SafeVolume = other.SafeVolume
      MachineVolume = other.MachineVolume
      ProbeBoundingBox = other.ProbeBoundingBox
      ' These two lines run in a different order from the declarations, but each assignment is
      ' independent, so order has no effect.
      RTPPoleSafeVolume = other.RTPPoleSafeVolume
      ChangeRackSafeVolume = other.ChangeRackSafeVolume
      RefBallSafeVolume = other.RefBallSafeVolume
      GraniteSafeVolume = other.GraniteSafeVolume
      MachineLegSafeVolume = other.MachineLegSafeVolume
      GridLineMajor = other.GridLineMajor
      GridLineMinor = other.GridLineMinor
   End Sub

End Class


''' <summary>
''' Flags and sizes that control what the CAD view draws: component and machine volumes, probe
''' approach, mesh tolerance, point size, machine grid, probe transparency, axis cross and rotation
''' cube.
''' </summary>
Public Class CADDisplayOptions

   <Xml.Serialization.XmlElement("ShowComponentSafeVolume")>
   Public ShowComponentSafeVolume As Boolean = False
   <Xml.Serialization.XmlElement("ShowMachineVolume")>
   Public ShowMachineVolume As Boolean = False
   <Xml.Serialization.XmlElement("ShowAllSafeVolumes")>
   Public ShowAllSafeVolumes As Boolean = False
   <Xml.Serialization.XmlElement("ShowProbeBoundingBoxes")>
   Public ShowProbeBoundingBoxes As Boolean = False
   <Xml.Serialization.XmlElement("ShowMovesForAllFeatures")>
   Public ShowMovesForAllFeatures As Boolean = False
   <Xml.Serialization.XmlElement("ShowProbeApproach")>
   Public ShowProbeApproach As Boolean = True

   ''' <summary>
   ''' How far points on the rendered mesh are allowed to deviate from the CAD data, as a percent of the maximum CAD dim.
   ''' </summary>
   <Xml.Serialization.XmlElement("MeshDeviation")>
   Public MeshDeviation As Double = 0.2

   <Xml.Serialization.XmlElement("PointSize")>
   Public PointSize As Double = 1.5
   <Xml.Serialization.XmlElement("ShowMachineGrid")>
   Public ShowMachineGrid As Boolean = False
   ''' <summary>
   ''' With the defaults, major lines fall every 100 and minor lines every 10, so there are 10 minor
   ''' intervals per major interval.
   ''' </summary>
   <Xml.Serialization.XmlElement("GridSpacingMajor")>
   Public GridSpacingMajor As Double = 100.0
   <Xml.Serialization.XmlElement("GridSpacingMinor")>
   Public GridSpacingMinor As Double = 10.0

   <Xml.Serialization.XmlElement("ProbeTransparency")>
   Public ProbeTransparency As Double = 0.6

   'Axis cross options.
   <Xml.Serialization.XmlElement("ShowAxisCross")>
   Public ShowAxisCross As Boolean = True
   ''' <summary>
   ''' The corner setting is stored under the element name Origin and defaults to BottomLeft.
   ''' </summary>
   <Xml.Serialization.XmlElement("Origin")>
   Public Origin As CADTypes.AxisCrossPosition = CADTypes.AxisCrossPosition.BottomLeft
   <Xml.Serialization.XmlElement("AxisCrossSize")>
   Public AxisCrossSize As Single = 25

   'Used for drawing axis cross and cam orientation cube - minimum size in pixels.
   <Xml.Serialization.XmlElement("MinSizePixels")>
   Public MinSizePixels As Integer = 32
   <Xml.Serialization.XmlElement("MarginPixels")>
   Public MarginPixels As Integer = 20
   <Xml.Serialization.XmlElement("ShowRotationCube")>
   Public ShowRotationCube As Boolean = True
   <Xml.Serialization.XmlElement("RotationCubeSize")>
   Public RotationCubeSize As Single = 40

   ''' <summary>
   ''' Both flags set here already start True from their initialisers, and every other field keeps
   ''' its initialiser default.
   ''' </summary>
   Public Sub New()
      ShowProbeApproach = True
      ShowAxisCross = True
   End Sub
   Public Sub New(other As CADDisplayOptions)
      CopyFrom(other)
   End Sub
   ''' <summary>
   ''' Covers all 19 fields declared above. A field added to the class must be added here too, or
   ''' the target keeps its own current value for it.
   ''' </summary>
   Public Sub CopyFrom(other As CADDisplayOptions)
      ShowProbeApproach = other.ShowProbeApproach
      ShowAxisCross = other.ShowAxisCross

      ShowComponentSafeVolume = other.ShowComponentSafeVolume
      ShowMachineVolume = other.ShowMachineVolume
      ShowAllSafeVolumes = other.ShowAllSafeVolumes
      ShowProbeBoundingBoxes = other.ShowProbeBoundingBoxes
      ShowMovesForAllFeatures = other.ShowMovesForAllFeatures
      ShowProbeApproach = other.ShowProbeApproach
      MeshDeviation = other.MeshDeviation
      PointSize = other.PointSize
      ShowMachineGrid = other.ShowMachineGrid
      GridSpacingMajor = other.GridSpacingMajor
      GridSpacingMinor = other.GridSpacingMinor
      ProbeTransparency = other.ProbeTransparency

      ShowAxisCross = other.ShowAxisCross
      Origin = other.Origin
      AxisCrossSize = other.AxisCrossSize
      MinSizePixels = other.MinSizePixels
      MarginPixels = other.MarginPixels

      ShowRotationCube = other.ShowRotationCube
      RotationCubeSize = other.RotationCubeSize

   End Sub
End Class

''' <summary>
''' None of these fields has an initialiser, so ClearData is the only place their defaults are set.
''' </summary>
Public Class CADDMEInterfaceDebugOptions
   <Xml.Serialization.XmlElement("TranslationOffset")>
   Public TranslationOffset As CoOrdinate
   <Xml.Serialization.XmlElement("RotationOffset")>
   Public RotationOffset As CoOrdinate
   <Xml.Serialization.XmlElement("ShowPickedPoints")>
   Public ShowPickedPoints As Boolean
   <Xml.Serialization.XmlElement("PointError")>
   Public PointError As CoOrdinate
   <Xml.Serialization.XmlElement("RandomisePointErrors")>
   Public RandomisePointErrors As Boolean

   ''' <summary>
   ''' Calling ClearData means the three CoOrdinate fields are zero vectors rather than Nothing, and
   ''' both flags are False, from construction on.
   ''' </summary>
   Public Sub New()
      ClearData()
   End Sub

   ''' <summary>
   ''' Can be called again at any time to reset all five fields to zero offsets and False.
   ''' </summary>
   Public Sub ClearData()
      TranslationOffset = New CoOrdinate(0, 0, 0)
      RotationOffset = New CoOrdinate(0, 0, 0)
      PointError = New CoOrdinate(0, 0, 0)
      RandomisePointErrors = False
      ShowPickedPoints = False
   End Sub

   ''' <summary>
   ''' Skips ClearData, but CopyFrom assigns all five fields, so none is left unset.
   ''' </summary>
   Public Sub New(other As CADDMEInterfaceDebugOptions)
      CopyFrom(other)
   End Sub
   ''' <summary>
   ''' Copy DMEInterface debug options from one to this.
   ''' </summary>
   ''' <param name="other"></param>
   Public Sub CopyFrom(other As CADDMEInterfaceDebugOptions)
      RotationOffset = other.RotationOffset
      TranslationOffset = other.TranslationOffset
      PointError = other.PointError
      RandomisePointErrors = other.RandomisePointErrors
      ShowPickedPoints = other.ShowPickedPoints
   End Sub
End Class

''' <summary>
''' Only ShowApproachVectors starts True and PointDisplay starts as Vertex. Every other flag starts
''' False.
''' </summary>
Public Class CADPointsFitDebugOptions
   'points fit
   <Xml.Serialization.XmlElement("ShowCADOutputBeforeFit")>
   Public ShowCADOutputBeforeFit As Boolean = False
   <Xml.Serialization.XmlElement("ShowCADOutputAfterFit")>
   Public ShowCADOutputAfterFit As Boolean = False
   <Xml.Serialization.XmlElement("ShowAutoLinkPoints")>
   Public ShowAutoLinkPoints As Boolean = False
   <Xml.Serialization.XmlElement("ShowPointsBefore")>
   Public ShowPointsBefore As Boolean = False
   <Xml.Serialization.XmlElement("ShowPointsAfter")>
   Public ShowPointsAfter As Boolean = False
   <Xml.Serialization.XmlElement("DrawLineBetweenPointsBeforeAndAfter")>
   Public DrawLineBetweenPointsBeforeAndAfter As Boolean = False
   <Xml.Serialization.XmlElement("ShowBoundingBoxes")>
   Public ShowBoundingBoxes As Boolean = False
   <Xml.Serialization.XmlElement("PointDisplay")>
   Public PointDisplay As CADTypes.PointDisplayOptions = CADTypes.PointDisplayOptions.Vertex
   <Xml.Serialization.XmlElement("ShowApproachVectors")>
   Public ShowApproachVectors As Boolean = True
   ''' <summary>
   ''' Files store this flag under ShowProbePoints, not under the field name ShowProbeCentres, so
   ''' changing that string would stop the values in existing files from being read.
   ''' </summary>
   <Xml.Serialization.XmlElement("ShowProbePoints")>
   Public ShowProbeCentres As Boolean = False
   Public Sub New()
   End Sub

   Public Sub New(other As CADPointsFitDebugOptions)
      CopyFrom(other)
   End Sub

   ''' <summary>
   ''' Copies all ten fields, and a new field needs a line here as in the other CopyFrom methods.
   ''' </summary>
   Public Sub CopyFrom(other As CADPointsFitDebugOptions)
      ShowCADOutputBeforeFit = other.ShowCADOutputBeforeFit
      ShowCADOutputAfterFit = other.ShowCADOutputAfterFit
      ShowAutoLinkPoints = other.ShowAutoLinkPoints
      ShowPointsBefore = other.ShowPointsBefore
      ShowPointsAfter = other.ShowPointsAfter
      DrawLineBetweenPointsBeforeAndAfter = other.DrawLineBetweenPointsBeforeAndAfter
      ShowBoundingBoxes = other.ShowBoundingBoxes
      PointDisplay = other.PointDisplay
      ShowApproachVectors = other.ShowApproachVectors
      ShowProbeCentres = other.ShowProbeCentres
   End Sub

End Class

Public Class CADProbeMarkerDebugOptions
   <Xml.Serialization.XmlElement("Unused")>
   Public Unused As Boolean

   Public Sub New()
   End Sub

   Public Sub New(other As CADProbeMarkerDebugOptions)
      CopyFrom(other)
   End Sub

   Public Sub CopyFrom(other As CADProbeMarkerDebugOptions)
      Unused = other.Unused
   End Sub

End Class

''' <summary>
''' Nests the three debug groups under the XML elements PointsFit, DMEInterface and ProbeMarker.
''' </summary>
Public Class CADDebugOptions
   <Xml.Serialization.XmlElement("PointsFit")>
   Public PointsFit As New CADPointsFitDebugOptions
   <Xml.Serialization.XmlElement("DMEInterface")>
   Public DMEInterface As New CADDMEInterfaceDebugOptions
   <Xml.Serialization.XmlElement("ProbeMarker")>
   Public ProbeMarker As New CADProbeMarkerDebugOptions

   Public Sub New()
   End Sub

   ''' <summary>
   ''' Copies into the groups this instance's initialisers just created, so no group object is
   ''' shared with other. The class has no CopyFrom, so refreshing an existing instance means
   ''' calling each group's CopyFrom.
   ''' </summary>
   Public Sub New(other As CADDebugOptions)
      PointsFit.CopyFrom(other.PointsFit)
      DMEInterface.CopyFrom(other.DMEInterface)
      ProbeMarker.CopyFrom(other.ProbeMarker)
   End Sub

End Class
