' Stands in for the host metrology application's API (the A3D host of 022_VelvovexExtension).
Namespace Global.Velvovex.A3DCommonUI
    Partial Public Class ARLabel
        Inherits Label
    End Class
    Partial Public Class ARPanel
        Inherits Panel
    End Class
    Partial Public Class ARToolStrip
        Inherits ToolStrip
        Public Sub New(ParamArray a() As Object)
            MyBase.New()
        End Sub
    End Class
    Partial Public Class ARToolStripRibbon
        Inherits ToolStrip
        Public Sub New(ParamArray a() As Object)
            MyBase.New()
        End Sub
    End Class
    Partial Public Class BaseForm
        Inherits Form
        Public Property SetBackColour As Object
    End Class
    Partial Public Class DrawingCollection
        Partial Public Class DrawingLayerType
        End Class
    End Class
    Partial Public Class ErrorMessage
    End Class
    Partial Public Class InfoPanel
        Inherits Panel
    End Class
    Partial Public Module MessageBoxes
    End Module
    Partial Public Class UIProperties
    End Class
    Partial Public Class ucDockableControl
        Inherits UserControl
        Public Function CopyRegionIntoImage(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function FillImage(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property MsgNum As Object
    End Class
    Partial Public Class ucSetupControl
        Inherits ucSetupControlBase
    End Class
End Namespace

Namespace Global.Velvovex.A3DControls
    Partial Public Class ATrackBar
        Inherits TrackBar
        Public Property Label As Object
        Public Property SliderWidthHigh As Object
        Public Property SliderWidthLow As Object
        Public Property TickThickness As Object
        Public Property TickType As Object
        Public Property ValueAdjusted As Object
        Public Property ValueDivisor As Object
        Public Property ValueStrFormat As Object
        Public Enum eTickType
            Both
            BottomRight
            None
            TopLeft
        End Enum
        Public Enum eValueDivisor
            Hundred
            One
            Ten
        End Enum
    End Class
    ' The host's colour-band bar: eight bands, each a colour and a share (percent) of the bar.
    Partial Public Class BandCtl
        Inherits UserControl
        Private ReadOnly _colours(7) As Color
        Private ReadOnly _percents(7) As Double
        Public Property BandColour(i As Integer) As Color
            Get
                Return _colours(i)
            End Get
            Set(value As Color)
                _colours(i) = value
                Invalidate()
            End Set
        End Property
        Public Event BandColourChange()
        Public Sub RaiseEvent_BandColourChange()
            RaiseEvent BandColourChange()
        End Sub
        Public Property BandPercent(i As Integer) As Double
            Get
                Return _percents(i)
            End Get
            Set(value As Double)
                _percents(i) = value
                Invalidate()
            End Set
        End Property
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim total = _percents.Sum(), x = 0.0
            For i = 0 To 7
                Dim w = If(total > 0, Width * _percents(i) / total, 0)
                Using b As New SolidBrush(_colours(i))
                    e.Graphics.FillRectangle(b, CSng(x), 0, CSng(w), Height)
                End Using
                x += w
            Next
        End Sub
        Public Event BandSizeChange()
        Public Sub RaiseEvent_BandSizeChange()
            RaiseEvent BandSizeChange()
        End Sub
        Public Property LinkedControl As Object
    End Class
End Namespace

Namespace Global.Velvovex.A3DControls.ToolStripExtensions
    Partial Public Class ToolStripTrackbar
        Inherits ToolStripControlHost
        Public Sub New(ParamArray a() As Object)
            MyBase.New(New TrackBar())
        End Sub
    End Class
End Namespace

Namespace Global.Velvovex.A3DCore
    Partial Public Class A3DCoreApp
        Public Property Main As New HostMainWindow
    End Class
    ''' <summary>The host's main graphics window: the collection of drawn features and dimensions.</summary>
    Public Class HostMainWindow
        Private ReadOnly _drawings As New Velvovex.A3DCommonUI.DrawingCollection
        Public Function GetDrawingCollection() As Velvovex.A3DCommonUI.DrawingCollection
            Return _drawings
        End Function
    End Class
    Partial Public Class A3DSpreadsheet
    End Class
    Partial Public Class A3DWorksheet
        Public Function GetExtents(ParamArray a() As Object) As Object
            Return Nothing
        End Function
    End Class
    Partial Public Class CNCMovePath
        Public Shared Property GetCoordinateFromMove As Object
        Public Shared Property rotationDegrees As Object
    End Class
    Partial Public Class CNCProgram
        Partial Public Class ProgramEventArgs
        End Class
    End Class
    Partial Public Class CircleDefinition
        Inherits FeatureDefinition
    End Class
    Partial Public Class ConeDefinition
        Inherits FeatureDefinition
    End Class
    Partial Public Class CurveSurfaceDefinition
        Inherits FeatureDefinition
    End Class
    Partial Public Class CylinderDefinition
        Inherits FeatureDefinition
    End Class
    Partial Public Class Feature
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Constructed As Boolean
        Public Property DisplayColour As Object
        Public Property DisplayState As Object
        Public Shared Property DisplayStates As Object
        Public Property FeatureName As Object
        Public Property GetPredictedContactsFromMoves As Object
        Public Property HasDisplayState As Object
        Public Property ProgramDetails As New FeatureProgramDetails
        Public Function RemovePoint(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function SetType(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property TeachPoints As Object
    End Class
    ''' <summary>A feature's program: its steps, the move-vias taught for it and its penetration (a new feature's: none, none, 0).</summary>
    Public Class FeatureProgramDetails
        Public Steps As New List(Of ProgramStep)
        Public TaughtMoveViaList As New List(Of MoveViaStep)
        Public Penetration As Double
    End Class
    Partial Public Class FeatureDefinition
    End Class
    Public Enum FeatureType
        BEST_FIT
        Circle
        Cone
        Curve
        Cylinder
        Ellipse
        Line
        Parabola
        Plane
        Point
        Sphere
        Surface
    End Enum
    Partial Public Class Features
        Public Property DisplayedFeature As Object
    End Class
    Partial Public Interface ICADManager
        Function CalculateMaxPointError(request As PointCompareRequest) As PointCompareResult
        Sub ClearWPTPointsFit(clearFeatures As Boolean)
        Sub ResetCadTransform()
        Sub SetCadTransformFromCadView()
        Function SetCadTransformFromPlanePoints(origin As CoOrdinate, xCoordinate As CoOrdinate, yCoordinate As CoOrdinate) As Boolean
        Property WPTPointsFitDone As Boolean
    End Interface
    Partial Public Class LineDefinition
        Inherits FeatureDefinition
    End Class
    Partial Public Class PlaneDefinition
        Inherits FeatureDefinition
    End Class
    Partial Public Class PointDefinition
        Inherits FeatureDefinition
    End Class
    Partial Public Class ProgramStep
        Public Property DMEMoveDetails As Object
    End Class
    Partial Public Class ReportManagerCore
    End Class
    Partial Public Class SPC
        Public Shared Property NullRunID As Object
    End Class
    Partial Public Class SphereDefinition
        Inherits FeatureDefinition
    End Class
    Partial Public Class Workpiece
        Public Function AddFeatureData(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property DataForFeature As Object
        Public Property HasActuals As Object
        Public Property HasDataPoints As Object
        Public Property OffsetSet As Object
        Public Property ReferenceSystemMeasured As Object
        Public Function RemoveFeatureData(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property SPCRunID As Object
    End Class
    Partial Public Class WorkpieceType
        Public Property Dimensions As Object
        Public Property TransformCADToMachine As Object
    End Class
End Namespace

Namespace Global.Velvovex.A3DCore.VisionTypes
    Partial Public Class MetrologyImageDetails
    End Class
End Namespace

Namespace Global.Velvovex.A3DRenderingEngine
    Partial Public Class VisualTreeForm
        Public Property IsDisposed As Object
        Public Function SetScene(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function Show(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property TopMost As Object
    End Class
End Namespace

Namespace Global.Velvovex.A3DUtilities
    Partial Public Class ApplicationLog
    End Class
    Partial Public Class ApplicationSettings
    End Class
    Partial Public Class ApplicationSettingsManager
    End Class
    Partial Public Module ControlText
    End Module
    Partial Public Class GeometryUtils
        ''' <summary>The rotation, by rows, that turns the unit vector n onto +Z the shortest way (about X when n is -Z).</summary>
        Friend Shared Function TurnToZ(n As Vector) As Double()
            If n.k < -0.999999 Then Return {1, 0, 0, 0, -1, 0, 0, 0, -1}
            Dim f = 1 / (1 + n.k)
            Return {1 - n.i * n.i * f, -n.i * n.j * f, -n.i, -n.i * n.j * f, 1 - n.j * n.j * f, -n.j, n.i, n.j, n.k}
        End Function
        ''' <summary>A vector given about Z (a feature's own XY plane), turned as +Z turns onto the normal.</summary>
        Public Shared Function ABUnShift(v As Vector, normal As Vector) As Vector
            Dim r = TurnToZ(New Vector(normal.i, normal.j, normal.k, True))
            Return New Vector(r(0) * v.i + r(3) * v.j + r(6) * v.k, r(1) * v.i + r(4) * v.j + r(7) * v.k, r(2) * v.i + r(5) * v.j + r(8) * v.k)
        End Function
        Public Shared Property CalArcMoveAngle As Object
        Public Shared Property PointOnPlane As Object
        Public Shared Property PointToPlaneDistance As Object
        Public Shared Property PointToPoint As Object
        Public Shared Sub ProjectPoint(p As CoOrdinate, direction As Vector, distance As Double, ByRef result As CoOrdinate)
            result = p.Project(direction, distance)
        End Sub
        Public Shared Property RotatePointAboutLine As Object
        Public Shared Property SweepAngle As Object
    End Class
    Partial Public Class LRDescriptionAttribute
    End Class
    Partial Public Class MruFileList
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Function Add(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Event OpenBrowser()
        Public Sub RaiseEvent_OpenBrowser()
            RaiseEvent OpenBrowser()
        End Sub
        Public Event OpenFile(ByVal filename As String)
        Public Sub RaiseEvent_OpenFile(ByVal filename As String)
            RaiseEvent OpenFile(filename)
        End Sub
        Public Function Remove(ParamArray a() As Object) As Object
            Return Nothing
        End Function
    End Class
    Partial Public Module MyLanguageFile
    End Module
    Partial Public Class MySettings
    End Class
    Partial Public Class PathBrowser
    End Class
    Partial Public Class ProbeHeadAB
        Public Shared Property ExactABDegs As Object
    End Class
    Partial Public Class Selectable
    End Class
    Partial Public Class Transform
    End Class
    Partial Public Class Utils
    End Class
End Namespace

Namespace Global.Velvovex.DME
    Partial Public Class CMMNullProbe
        Inherits CMMProbe
    End Class
    Partial Public Class CMMProbe
        Public Overridable ReadOnly Property AlignmentOption() As AlignmentOptionEnum
            Get
                Return Nothing
            End Get
        End Property
        Public Overridable ReadOnly Property DatumDate As Date
            Get
                Return Nothing
            End Get
        End Property
        Public Overridable ReadOnly Property DatumFormError As Double
            Get
                Return Nothing
            End Get
        End Property
        Public Property SupportsAnyAlignment As Object
        Public Property SupportsHeadTouches As Object
        Public Property Trim As Object
        Public Enum AlignmentOptionEnum
            [Default]
            Default_alignment_option
            None
            Primary
            PulseIncrement
            Secondary
        End Enum
    End Class
    Partial Public Class DMEController
    End Class
    Partial Public Class DMEControllerWithSettings
    End Class
    Partial Public Class DMESystem
        Public Event ProbesChanged(ByVal Probes As ProbeManager, ByVal ActiveProbe As CMMProbe)
        Public Sub RaiseEvent_ProbesChanged(ByVal Probes As ProbeManager, ByVal ActiveProbe As CMMProbe)
            RaiseEvent ProbesChanged(Probes, ActiveProbe)
        End Sub
        Partial Public Class Axis
            Public Shared Property X As Object
            Public Shared Property Y As Object
            Public Shared Property Z As Object
        End Class
        ''' <summary>A probe trigger: where the probe was (scales), its approach, stylus and, for a circle touch, the circle.</summary>
        Partial Public Class ProbeEventProperties
            Public Enum ProbeEventType
                Touch
                TouchCircle
            End Enum
            Public Sub New(type As ProbeEventType, position As CoOrdinate, probeName As String, offset As CoOrdinate, stylusRadius As Double, approach As Vector, index As Integer, handle As Integer)
                ProbeEvent = type : ProbePointScales = position : ApproachVector = approach
            End Sub
            Public Sub New(type As ProbeEventType, position As CoOrdinate, probeName As String, offset As CoOrdinate, stylus As Vector, stylusRadius As Double, approach As Vector, planeNormal As Vector, centre As CoOrdinate, handle As Integer)
                Me.New(type, position, probeName, offset, stylusRadius, approach, 0, handle)
                StylusVector = stylus : CirclePlaneNormal = planeNormal : CircleCentre = centre
            End Sub
            Public ApproachVector As Vector
            Public CircleCentre As CoOrdinate
            Public CirclePlaneNormal As Vector
            Public HeadAB As New ProbeHeadAB(True)
            Public ProbeEvent As ProbeEventType
            Public ProbePointScales As CoOrdinate
            Public StylusVector As Vector
        End Class
    End Class
    Partial Public Class DataPoint
        Inherits HasCoordinate
    End Class
    Partial Public Class MetrologyCompensations
    End Class
    Partial Public Class ProbeData
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class ProbeManager
        Public Overridable Function BestProbeOfType(ByVal types As CMMProbe.ProbeTypes) As CMMProbe
            Return Nothing
        End Function
        Public Overridable Function BestProbeStateOfType(ByVal types As CMMProbe.ProbeTypes) As ProbeData
            Return Nothing
        End Function
        Public Overridable Sub Close()
        End Sub
        Public Overridable Function CreateProbeChangeControl(ByVal type As ProbeManager.SelectorType, ByVal showBuildOption As Boolean) As ucProbeSelector
            Return Nothing
        End Function
        Public Overridable Function CreateProbeManagerControl() As ucProbeManager
            Return Nothing
        End Function
        Public Overridable Function CreateProbeSelectorControl(Optional ByVal InitialSelectedProbe As String = "") As ucProbeSelector
            Return Nothing
        End Function
        Public Overridable Function GetProbeDescription(ByVal probe As CMMProbe) As ProbeDescription
            Return Nothing
        End Function
        Public Overridable Function GetStyliiOnThisStar(ByVal probe As CMMProbe) As List(Of CMMProbe)
            Return Nothing
        End Function
        Public Overridable Sub Open(ByVal parentDME As DMESystem, ByVal errors As GlobalTypes.A3DError)
        End Sub
        Public Shared Property ProbeChangeResult As Object
        Public Overridable Function ProbesOnTheSameStar(ByVal probe1 As String, ByVal probe2 As String) As Boolean
            Return Nothing
        End Function
        Public Enum SelectorMode
            ChangeProbe
            Normal
            Selector
        End Enum
        Public Enum SelectorType
            Alignment
        End Enum
        Public Enum StylusDirectionEnum
            BackTouch
            ForwardTouch
            LeftTouch
            RightTouch
            UpTouch
        End Enum
    End Class
    Partial Public Class SafeVolume
        Public Property Box As Object
        Public Property Volume As Object
    End Class
    Partial Public Class TemperatureSensorManual
    End Class
    Partial Public Class ucProbeSelector
        Inherits UserControl
    End Class
End Namespace

Namespace Global.Velvovex.GlobalTypes
    Partial Public Class A3DError
    End Class
    Partial Public Class A3DEventManagerCore
        Public Event CurrentWorkpieceChanged(wp As Workpiece, workpieceIndex As Integer)
        Public Sub RaiseEvent_CurrentWorkpieceChanged(wp As Workpiece, workpieceIndex As Integer)
            RaiseEvent CurrentWorkpieceChanged(wp, workpieceIndex)
        End Sub
        Public Event RequestRedraw(WhatChanged As DrawingCollection.DrawingLayerType, millisdelay As Integer)
        Public Sub RaiseEvent_RequestRedraw(WhatChanged As DrawingCollection.DrawingLayerType, millisdelay As Integer)
            RaiseEvent RequestRedraw(WhatChanged, millisdelay)
        End Sub
        Partial Public Class FeaturesChangedDescription
            Public Shared Property FeatureAdded As Object
            Public Shared Property FeatureDeleted As Object
            Public Shared Property FeatureInformationChanged As Object
            Public Shared Property MeasureStateChanged As Object
        End Class
    End Class
    Partial Public Class A3DException
    End Class
    Partial Public Class A3DMessageBox
        Public Shared Property Show As Object
    End Class
    Partial Public Class ArrowStyle
    End Class
    Public Enum AxisMotionType
        NoMotion
        Programmed
    End Enum
    Partial Public Class BaseCMM_ProgramSettings
    End Class
    Partial Public Class BaseDMEAppSettingsManager
        Inherits ApplicationSettingsManager
        Public Sub New(ParamArray a() As Object)
            MyBase.New(CType(a(0), ApplicationSettings))
        End Sub
        Public Property Controller As Object
        Public Property Drives As Object
        Public Property ErrorMap As Object
        Public Property MachineTempComp As Object
        Public Property Scales As Object
        Public Property Temperature As Object
    End Class
    Partial Public Class BaseDME_ControllerSettings
        Inherits SettingsGroup
    End Class
    Partial Public Class BaseDME_DrivesSettings
        Inherits SettingsGroup
    End Class
    Partial Public Class BaseDME_ScalesSettings
        Inherits SettingsGroup
    End Class
    Partial Public Class BaseDME_TemperatureSettings
        Inherits SettingsGroup
    End Class
    Partial Public Class BoundingBox
    End Class
    Partial Public Class BoundingBoxFreelyOriented
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Edges As Object
        Partial Public Class AnEdge
            Public Property End1 As Object
            Public Property End2 As Object
        End Class
    End Class
    Partial Public Class BoxVisual
        Inherits Visual
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Material As Object
    End Class
    Partial Public Class CADShapeDetails
    End Class
    Public Enum CameraOrientation
        Home
        Front
    End Enum
    Partial Public Class CartesianPlane
        Public Shared Property XY As Object
    End Class
    Partial Public Structure CoOrdinate
    End Structure
    Partial Public Class ColouredPointsVisual
        Inherits Visual
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Function Add(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property MarkerSize As Object
    End Class
    Partial Public Class ComboBoxHelper
    End Class
    Partial Public Class CoordAndVec
    End Class
    Partial Public Class DMEInterface
        Public Enum DMEPacketType
            UpdatePacket
        End Enum
        Partial Public Class DMEPacket_Base
            Public PacketType As DMEPacketType
        End Class
        ''' <summary>The viewer's probe on the model (CAD coordinates): position, approach, mouse buttons (1 = left), surface curvature.</summary>
        Partial Public Class DMEPacket_Update
            Inherits DMEPacket_Base
            Public ApproachVector As Double()
            Public Buttons As Integer
            Public MaxCurvDir As Double()
            Public MaxCurvature As Double
            Public Position As Double()
        End Class
    End Class
    Partial Public Class DMEMoveParameters
        Public Shared Property CSys As Object
        Public Shared Property MotionTypes As Object
        Public Shared Property ProbeActions As Object
    End Class
    Partial Public Class DataHeader3Style
    End Class
    Partial Public Class DataPointAlignedProbeCircle
        Inherits DataPoint
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class DataPointAlignedTouchCAD
        Inherits DataPoint
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class DataPointArmScan
        Inherits DataPoint
        Public Property ApproachReliable As Object
    End Class
    Partial Public Class DataPointConstructed
        Inherits DataPoint
    End Class
    Partial Public Class DataPointExpected
        Public Property Coordinate As Object
        Public Property StylusRadius As Object
    End Class
    ''' <summary>A touch on a curved surface (on a circle about centre): stylus centre, approach and the probe's stylus radius.</summary>
    Partial Public Class DataPointProbeCircle
        Inherits DataPoint
        Public Sub New(position As CoOrdinate, approach As Vector, centre As CoOrdinate, planeNormal As Vector, probe As DataPointProbeCommonData)
            Coordinate = position : ApproachVector = approach : StylusRadius = probe.StylusRadius
        End Sub
    End Class
    Partial Public Class DataPointProbeCommonData
        Public StylusRadius As Double
        Public Sub New(probe As CMMProbe)
            StylusRadius = probe.StylusRadius
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class DataPointTouch
        Inherits DataPoint
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    ''' <summary>A touch taken on the CAD model: stylus centre, approach and the probe's stylus radius.</summary>
    Partial Public Class DataPointTouchCAD
        Inherits DataPoint
        Public Sub New(position As CoOrdinate, approach As Vector, probe As DataPointProbeCommonData)
            Coordinate = position : ApproachVector = approach : StylusRadius = probe.StylusRadius
        End Sub
    End Class
    Partial Public Class DataPointsFitInfo
        Public Property StandardDeviation As Object
    End Class
    Partial Public Class DataStyle
    End Class
    Partial Public Module DebugTracer
    End Module
    Partial Public Class Dimension
        Public Property DatumLetters As Object
        Public Property DimensionType As Object
        Public Property GeometricType As Object
        Public Property Index As Object
        Public Shared Property SeverityLevel As Object
        Public Property UpToDateDimension As Object
    End Class
    Partial Public Class Dimensions
    End Class
    Partial Public Class Drives
        Public Function ConvertArcMoveToLinearOnes(ParamArray a() As Object) As Object
            Return Nothing
        End Function
    End Class
    Partial Public Class EnumHelper
    End Class
    Public Enum FeatureDisplayState
        Actual
    End Enum
    Partial Public Class FileDetails
        Public Shared Property FileType As Object
        Partial Public Class FileEntry
            Public Sub New()
            End Sub
            Public Sub New(a0 As Object, ParamArray a() As Object)
            End Sub
        End Class
    End Class
    Public Enum GeometricToleranceSymbolType
        AngularDim
        LinearDim
        TruePos
        TwoCircles
    End Enum
    Partial Public Class HasCoordinate
    End Class
    Partial Public Class HeaderStyle
    End Class
    Partial Public Interface IInteractionHandler
        Sub OnEvent(e As MouseButtonEvent)
        Sub OnEvent(e As TouchEvent)
        Sub OnEvent(e As KeyboardEvent)
    End Interface
    Partial Public Class IMaterial
    End Class
    Partial Public Interface IPluginProperties
    End Interface
    Partial Public Class IScene
    End Class
    Partial Public Class ISceneLayer
    End Class
    Partial Public Class IView
    End Class
    Partial Public Interface IVisionManager
    End Interface
    Public Enum ImageOptions
        FullSize
        None
        Normal
    End Enum
    Partial Public Class ImageStructure
    End Class
    Partial Public Class Inspection
    End Class
    Partial Public Module Instrumentation
    End Module
    Partial Public Class KeyboardEvent
    End Class
    Public Enum LS
        liModelFailedToBeImported
    End Enum
    Public Enum LanguageString
        eCADGraphicDetailsReport
        eCADTabulatedPoints
        eRMS
    End Enum
    Partial Public Class Line
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class LineVisual3D
        Inherits Visual
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Material As Object
    End Class
    Partial Public Class MRUFile
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class MathsUtils
        Public Shared Property IsEffectivelyZero As Object
    End Class
    Partial Public Class ModelVisual
        Inherits Visual
        Public Function ClearHighlightedFaces(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function HighlightFaces(ParamArray a() As Object) As Object
            Return Nothing
        End Function
    End Class
    Partial Public Class MouseButtonEvent
    End Class
    Partial Public Class MoveQueue
        Public Shared Function RecordMoveAsCompleted(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Partial Public Class MoveItem
            Public Property DMEMove As Object
            Public Property Handle As Object
        End Class
    End Class
    Partial Public Class MoveViaStep
        Public Property ProbeName As Object
        Public Property ViaCoord As Object
    End Class
    Public Enum MsgID
        PromptDeleteFile
        PromptSameFileName
        WarningNoSuchFileExists
        lbCompareRMSError
        lbProfile
        miAllowed
        miBestFit
        miCADCalibrate
        miCADImportPoints
        miCADOutput
        miCADRefresh
        miCADTools
        miClipPlane
        miClose
        miCmd_Props
        miCompareSettings
        miCoordinateConverter
        miCustomViews
        miDeleteFeature
        miDisplay
        miDisplayMode
        miDisplayOptions
        miEnableCAD
        miEnableProbing
        miFitAll
        miFlatLines
        miImport
        miMarkupCircle
        miMarkupCone
        miMarkupCurve
        miMarkupCylinder
        miMarkupLine
        miMarkupPlane
        miMarkupPoint
        miMarkupSphere
        miMarkupSurface
        miMgrProbe
        miModelOffset
        miMoveProbeWithMouse
        miPoints
        miRetakePoint
        miSave3DIGES
        miSave3DStep
        miSettings
        miSetup3DMeasurement
        miSetupJigAuto
        miShaded
        miShowExpectedContactPoints
        miShowFaceDetails
        miShowFeatureInfo
        miShowPointMarkers
        miShowProbeBoundingBoxes
        miTouchScreenOnly
        miView
        miWireFrame
        miXYAlign
        miZoomBox
        paCADViewer
        tbEnableMoveVia
        tbMeasureControls2
        tbOpenFile
        tbProbeAlignment
        tbProbeManger
        tbResizeToLandscapeReport
        tbResizeToMatchReport
        tbResizeToPortraitReport
        tbSetWPCFromBestFit
        tbXYAlign
    End Enum
    Public Enum MsgIds
        AE_CAD__ReportComparisonRequiresFit
        fmCAD__ReadyToLoadCADData
    End Enum
    Public Enum NumberType
        Linear
    End Enum
    Partial Public Class OutlineTranslucentColorMaterial
        Inherits IMaterial
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class Pair
    End Class
    Partial Public Class Plane
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property d As Object
    End Class
    Partial Public Class PlotObject
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property CurrentX As Object
        Public Property CurrentY As Object
        Public Function Dispose(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function Draw(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property DrawWidth As Object
        Public Function PSet(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property PixelHeight As Object
        Public Property PixelWidth As Object
        Public Function Print(ParamArray a() As Object) As Object
            Return Nothing
        End Function
    End Class
    Partial Public Class PointCompareRequest
        Public Property ActualTransform As Object
        Public Property DataSet As Object
        Public Property Feature As Object
        Public Property NominalTransform As Object
    End Class
    Partial Public Class PointCompareResult
        Public Property EvaluationMesage As Object
        Public Property EvaluationStatus As Object
        Public Property IsValid As Object
        Public Property MaxErrorNegative As Object
        Public Property MaxErrorPositive As Object
        Public Property RMSError As Object
        Public Property SmallestError As Object
    End Class
    Public Enum PointsFitState
        PointsFitStateStart
    End Enum
    Partial Public Class PolyLineVisual3D
        Inherits Visual
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Material As Object
    End Class
    Partial Public Class ProbeDescription
        Public Property Orientation As Object
        Public Property Probe As Object
        Public Property Stylus As Object
        Public Property Tip As Object
    End Class
    Partial Public Structure ProbeHeadABPosition
    End Structure
    Partial Public Class ProbeKinematics
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Partial Public Class BoundingBoxAndAttachment
            Public Sub New()
            End Sub
            Public Sub New(a0 As Object, ParamArray a() As Object)
            End Sub
        End Class
    End Class
    Partial Public Class ProgramManager
        Public Event OnFeatureCompleted(theProgram As CNCProgram, e As CNCProgram.ProgramEventArgs)
        Public Sub RaiseEvent_OnFeatureCompleted(theProgram As CNCProgram, e As CNCProgram.ProgramEventArgs)
            RaiseEvent OnFeatureCompleted(theProgram, e)
        End Sub
        Public Event OnFeatureReMeasured(theProgram As CNCProgram, e As CNCProgram.ProgramEventArgs)
        Public Sub RaiseEvent_OnFeatureReMeasured(theProgram As CNCProgram, e As CNCProgram.ProgramEventArgs)
            RaiseEvent OnFeatureReMeasured(theProgram, e)
        End Sub
        Public Event OnFeatureStarted(theProgram As CNCProgram, e As CNCProgram.ProgramEventArgs)
        Public Sub RaiseEvent_OnFeatureStarted(theProgram As CNCProgram, e As CNCProgram.ProgramEventArgs)
            RaiseEvent OnFeatureStarted(theProgram, e)
        End Sub
        Public Event OnProgramCompleted(theProgram As CNCProgram, e As CNCProgram.ProgramEventArgs)
        Public Sub RaiseEvent_OnProgramCompleted(theProgram As CNCProgram, e As CNCProgram.ProgramEventArgs)
            RaiseEvent OnProgramCompleted(theProgram, e)
        End Sub
        Public Event OnProgramStarted(theProgram As CNCProgram, e As CNCProgram.ProgramEventArgs)
        Public Sub RaiseEvent_OnProgramStarted(theProgram As CNCProgram, e As CNCProgram.ProgramEventArgs)
            RaiseEvent OnProgramStarted(theProgram, e)
        End Sub
        Public Event ProgramInitialisedForRun()
        Public Sub RaiseEvent_ProgramInitialisedForRun()
            RaiseEvent ProgramInitialisedForRun()
        End Sub
    End Class
    Partial Public Class ReadingStyle
    End Class
    Partial Public Class RectangularPlaneVisual
        Inherits Visual
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Material As Object
    End Class
    Partial Public Class ReportBase
    End Class
    Partial Public Class ReportDefinitions
        Partial Public Class ReportOrientation
            Public Shared Property Landscape As Object
            Public Shared Property Portrait As Object
        End Class
    End Class
    Partial Public Class ReportDimension
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property DatumFormattedFont As Object
        Public Property DimType As Object
    End Class
    Partial Public Class ReportEvoWorker
    End Class
    Partial Public Class ReportPageHelper
        Public Property FirstPageAllowance As Object
        Public Property Flipped As Object
        Public Property UsableSize As Object
    End Class
    Partial Public Class ReportSectionCADDimensions
        Public Property CoordinateSystemCADComp As Object
        Public Property ImageOption As Object
        Public Property IncludeTable As Object
    End Class
    Partial Public Class ReportSectionCADFeatures
        Public Property CoordinateSystemCADComp As Object
        Public Property ImageOption As Object
        Public Property IncludeTable As Object
    End Class
    Partial Public Class Scales
    End Class
    ''' <summary>
    ''' The view's camera, turning the viewer's camera matrix: Home is the top view (looking down
    ''' -Z), Front looks along +Y; given a vector, it looks along it, turned from the top view the
    ''' shortest way.
    ''' </summary>
    Partial Public Class SceneCamera
        Friend Viewer As VelvovexCADInterface.CADTypes.CADViewer
        Public Sub ChangeOrientation(orientation As CameraOrientation)
            ChangeOrientation(If(orientation = CameraOrientation.Front, New Vector(0, 1, 0), New Vector(0, 0, -1)))
        End Sub
        Public Sub ChangeOrientation(lookAlong As Vector)
            Dim r = GeometryUtils.TurnToZ(New Vector(-lookAlong.i, -lookAlong.j, -lookAlong.k, True))    ' the view's Z axis, towards the camera
            Viewer.CameraMatrix = {r(0), r(1), r(2), 0, r(3), r(4), r(5), 0, r(6), r(7), r(8), 0, 0, 0, 0, 1}
        End Sub
    End Class
    Partial Public Class SerialisableColour
    End Class
    Partial Public Class SettingsGroup
    End Class
    Partial Public Class SoScene
        Inherits IScene
    End Class
    Partial Public Class SoView
        Inherits IView
    End Class
    Partial Public Class SolidColorMaterial
        Inherits IMaterial
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Public Enum SoundID
        ItemSelected
    End Enum
    ''' <summary>The host's sounds; there is no sound device here, so a sound is only traced.</summary>
    Partial Public Class Sounds
        Public Shared ReadOnly Property Instance As New Sounds
        Public Sub PlaySound(id As SoundID)
            Trace.WriteLine(id.ToString(), "Sounds")
        End Sub
    End Class
    Partial Public Class SphereVisual
        Inherits Visual
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Material As Object
    End Class
    Partial Public Class SystemInfo
        Public Shared Property SettingsLoadedFromZip As Object
    End Class
    Partial Public Class TouchEvent
    End Class
    Partial Public Class TraceLog
        Public Function VerboseMsg(ParamArray a() As Object) As Object
            Return Nothing
        End Function
    End Class
    Partial Public Module Tracer
    End Module
    Partial Public Class TranslucentColorMaterial
        Inherits IMaterial
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class UIAddin
    End Class
    Partial Public Structure Vector
    End Structure
    Partial Public Class Visual
        Public Property Description As Object
        Public Property Transform As Object
    End Class
    Partial Public Class VisualCollection
    End Class
    Partial Public Class VrmlVisual
        Inherits Visual
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class WhiskersVisual
        Inherits Visual
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Function Add(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property LineWidth As Object
        Public Property MarkerSize As Object
        Public Property Scale As Object
        Public Property ShowMarkers As Object
    End Class
    Partial Public Class WireframeMaterial
        Inherits IMaterial
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class XYZValue
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property X As Object
        Public Property Y As Object
        Public Property Z As Object
    End Class
    Partial Public Class ucProbeManager
    End Class
    Partial Public Class ucSetupControlBase
        Inherits UserControl
    End Class
    Partial Public Class ucSetup_EmptyControl
        Inherits ucSetupControlBase
    End Class
End Namespace

Namespace Global.Velvovex3D
    Partial Public Class A3DEventManager
        Inherits A3DEventManagerCore
        Public Event CoordinateSystemChanged(WP As Workpiece)
        Public Sub RaiseEvent_CoordinateSystemChanged(WP As Workpiece)
            RaiseEvent CoordinateSystemChanged(WP)
        End Sub
        Public Event DataPointsActualChanged(theFeature As Feature, wp As Workpiece, numPoints As Integer)
        Public Sub RaiseEvent_DataPointsActualChanged(theFeature As Feature, wp As Workpiece, numPoints As Integer)
            RaiseEvent DataPointsActualChanged(theFeature, wp, numPoints)
        End Sub
        Public Event DimensionDeleted(theDimension As Dimension)
        Public Sub RaiseEvent_DimensionDeleted(theDimension As Dimension)
            RaiseEvent DimensionDeleted(theDimension)
        End Sub
        Public Event DimensionsChanged(wpt As WorkpieceType, description As Dimensions.ChangeDescription)
        Public Sub RaiseEvent_DimensionsChanged(wpt As WorkpieceType, description As Dimensions.ChangeDescription)
            RaiseEvent DimensionsChanged(wpt, description)
        End Sub
        Public Event DisplayLayersChanged()
        Public Sub RaiseEvent_DisplayLayersChanged()
            RaiseEvent DisplayLayersChanged()
        End Sub
        Public Event DisplayedFeatureDatasetChanged(wpt As WorkpieceType, theFeature As Feature, newFeature As Boolean, dataSetId As Guid)
        Public Sub RaiseEvent_DisplayedFeatureDatasetChanged(wpt As WorkpieceType, theFeature As Feature, newFeature As Boolean, dataSetId As Guid)
            RaiseEvent DisplayedFeatureDatasetChanged(wpt, theFeature, newFeature, dataSetId)
        End Sub
        Public Event DisplayedFeatureDatasetCleared()
        Public Sub RaiseEvent_DisplayedFeatureDatasetCleared()
            RaiseEvent DisplayedFeatureDatasetCleared()
        End Sub
        Public Event FeatureDeleted(ByVal wpt As Velvovex.A3DCore.WorkpieceType, ByVal theFeature As Velvovex.A3DCore.Feature)
        Public Sub RaiseEvent_FeatureDeleted(ByVal wpt As Velvovex.A3DCore.WorkpieceType, ByVal theFeature As Velvovex.A3DCore.Feature)
            RaiseEvent FeatureDeleted(wpt, theFeature)
        End Sub
        Public Event FeatureDetailsClosed(theFeature As Velvovex.A3DCore.Feature)
        Public Sub RaiseEvent_FeatureDetailsClosed(theFeature As Velvovex.A3DCore.Feature)
            RaiseEvent FeatureDetailsClosed(theFeature)
        End Sub
        Public Event FeaturesChanged(wpt As WorkpieceType, description As A3DEventManagerCore.FeaturesChangedDescription)
        Public Sub RaiseEvent_FeaturesChanged(wpt As WorkpieceType, description As A3DEventManagerCore.FeaturesChangedDescription)
            RaiseEvent FeaturesChanged(wpt, description)
        End Sub
        Public Event InspectionChanged(Insp As Inspection, filename As String, fileUpgraded As Boolean)
        Public Sub RaiseEvent_InspectionChanged(Insp As Inspection, filename As String, fileUpgraded As Boolean)
            RaiseEvent InspectionChanged(Insp, filename, fileUpgraded)
        End Sub
        Public Event MainToolbarResized(tb As ToolStrip)
        Public Sub RaiseEvent_MainToolbarResized(tb As ToolStrip)
            RaiseEvent MainToolbarResized(tb)
        End Sub
        Public Event MainUIFormChanged(frm As Form)
        Public Sub RaiseEvent_MainUIFormChanged(frm As Form)
            RaiseEvent MainUIFormChanged(frm)
        End Sub
        Public Event Newfeature(ByVal theFeature As Feature)
        Public Sub RaiseEvent_Newfeature(ByVal theFeature As Feature)
            RaiseEvent Newfeature(theFeature)
        End Sub
        Public Function RaiseEvent_BaseSettingsChanged(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        ''' <summary>A dockable control asks the host to dock (True) or float (False) it.</summary>
        Public Event DockControl(dockState As Boolean, theControl As ucDockableControl)
        Public Sub RaiseEvent_DockControl(dockState As Boolean, theControl As ucDockableControl)
            RaiseEvent DockControl(dockState, theControl)
        End Sub
        Public Function RaiseEvent_HighlightFeature(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function RaiseEvent_ResizeAndRedraw(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        ''' <summary>An extension asks the host to show its settings dialog at one of the setup pages.</summary>
        Public Event ShowSettingsDialog(pageKey As String, modal As Boolean)
        Public Sub RaiseEvent_ShowSettingsDialog(pageKey As String, modal As Boolean)
            RaiseEvent ShowSettingsDialog(pageKey, modal)
        End Sub
        Public Event ReferenceFeaturesChanged(wpt As WorkpieceType, theFeature As Feature)
        Public Sub RaiseEvent_ReferenceFeaturesChanged(wpt As WorkpieceType, theFeature As Feature)
            RaiseEvent ReferenceFeaturesChanged(wpt, theFeature)
        End Sub
        Public Event RequestAlignmentFeatures(features As List(Of Feature), ByRef handled As Boolean)
        Public Sub RaiseEvent_RequestAlignmentFeatures(features As List(Of Feature), ByRef handled As Boolean)
            RaiseEvent RequestAlignmentFeatures(features, handled)
        End Sub
        Public Event RequestCADRMS(ByRef RMSValue As Double, ByRef handled As Boolean)
        Public Sub RaiseEvent_RequestCADRMS(ByRef RMSValue As Double, ByRef handled As Boolean)
            RaiseEvent RequestCADRMS(RMSValue, handled)
        End Sub
        Public Event RequestDiagnosticsFiles(TempFolder As String, ByRef FilePaths As List(Of String))
        Public Sub RaiseEvent_RequestDiagnosticsFiles(TempFolder As String, ByRef FilePaths As List(Of String))
            RaiseEvent RequestDiagnosticsFiles(TempFolder, FilePaths)
        End Sub
        Public Event RequestWPTransform(wp As Workpiece, ByRef externalMTC As Transform)
        Public Sub RaiseEvent_RequestWPTransform(wp As Workpiece, ByRef externalMTC As Transform)
            RaiseEvent RequestWPTransform(wp, externalMTC)
        End Sub
        Public Event SafeVolumeComponentChanged(wpt As WorkpieceType)
        Public Sub RaiseEvent_SafeVolumeComponentChanged(wpt As WorkpieceType)
            RaiseEvent SafeVolumeComponentChanged(wpt)
        End Sub
        Public Event ShowProbeManager()
        Public Sub RaiseEvent_ShowProbeManager()
            RaiseEvent ShowProbeManager()
        End Sub
        Public Event ShowProbePathStateChanged(state As Boolean)
        Public Sub RaiseEvent_ShowProbePathStateChanged(state As Boolean)
            RaiseEvent ShowProbePathStateChanged(state)
        End Sub
        Public Event UpdateMainViewFonts()
        Public Sub RaiseEvent_UpdateMainViewFonts()
            RaiseEvent UpdateMainViewFonts()
        End Sub
    End Class
    Partial Public Class ApplicationExtension
        Public Overridable Sub AddDockableControls(ByVal dockableControls As List(Of ucDockableControl))
        End Sub
        Public Overridable Sub AddFileListForVersionInfo(ByVal lst As List(Of FileDetails.FileEntry))
        End Sub
        Public Overridable Sub AddReports(reports As System.Collections.Generic.List(Of ReportBase))
        End Sub
        Public Overridable Sub AddSetupControls(Classification As String, _setupControls As SetupInfoList(Of ucSetupControlBase))
        End Sub
        Public Overridable Sub AddUIElements(UIAddins As System.Collections.Generic.List(Of UIAddin))
        End Sub
        Public Property AppForm As Object
        Public Overridable Sub Close()
        End Sub
        Public Overridable Function GetInspectionProperties() As IPluginProperties
            Return Nothing
        End Function
        Public Overridable Sub KeyDownHandler(e As KeyEventArgs)
        End Sub
        Public Overridable Sub LoadSettings(Optional reload As Boolean = False)
        End Sub
        Public Overridable Sub Open(ByVal appRoot As A3DRoot, ByVal uiSyncForm As Form)
        End Sub
        Public Overridable Sub SetInspectionProperties(ByVal insp As Inspection, ByVal data As IPluginProperties)
        End Sub
        Public Overridable Sub Show(ByVal appForm As Form)
        End Sub
    End Class
    Partial Public Module GlobalVariables
    End Module
    Partial Public Class SimpleSelector
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Event ObjectSelected(SelectedObjects As List(Of Object))
        Public Sub RaiseEvent_ObjectSelected(SelectedObjects As List(Of Object))
            RaiseEvent ObjectSelected(SelectedObjects)
        End Sub
        Public Function SetActivation(ParamArray a() As Object) As Object
            Return Nothing
        End Function
    End Class
    Partial Public Class SpreadsheetReport
        Public Function AddImageAtNamedLocation(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function AddRow(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function AddRows(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function AdjustImageSizeAndLocationForBorder(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Overridable Sub CheckReportParameters(parameterErrors As List(Of String), embedded As Boolean)
        End Sub
        Public Overridable Sub ClearParameters()
        End Sub
        Public Overridable Sub ClearSelectedItems()
        End Sub
        Public Overridable Function CreateSetupControl() As ucSetupControlBase
            Return Nothing
        End Function
        Public Overridable Sub DimensionDeleted(theDimension As Dimension)
        End Sub
        Public Overridable Sub FeatureDeleted(theFeature As Feature)
        End Sub
        Public Overridable Function GetNumberOfItems() As Integer
            Return Nothing
        End Function
        Public Overridable Function GetWorksheetName() As String
            Return Nothing
        End Function
        Partial Public Class SpreadsheetReportParameters
        End Class
    End Class
End Namespace

Namespace Global.VelvovexCADInterface.CADTypes
    Public Enum AxisCrossPosition
        BottomLeft
        BottomRight
        TopLeft
        TopRight
    End Enum
    Partial Public Class CADError
        Public Shared Property CAD_Error As Object
        Public Shared Property CAD_NoPointsToFit As Object
        Public Shared Property CAD_OK As Object
    End Class
    Partial Public Class CADInterface
    End Class
    Partial Public Class CADViewer
        Public Function CreateScenegraph(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Event DMEInterfaceEvent(ByVal packet As DMEInterface.DMEPacket_Base)
        Public Sub RaiseEvent_DMEInterfaceEvent(ByVal packet As DMEInterface.DMEPacket_Base)
            RaiseEvent DMEInterfaceEvent(packet)
        End Sub
        Public Function EnableAppEvents(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function EnableShapeHide(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function EnableZoomBox(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Event FileLoadStateEvent(ByVal loadState As CADTypes.FileLoadState, ByVal percentDone As Integer, ByRef cancel As Boolean)
        Public Sub RaiseEvent_FileLoadStateEvent(ByVal loadState As CADTypes.FileLoadState, ByVal percentDone As Integer, ByRef cancel As Boolean)
            RaiseEvent FileLoadStateEvent(loadState, percentDone, cancel)
        End Sub
        Public Event MouseButtonEvent(ByVal xPos As Integer, ByVal yPos As Integer, ByVal mb As CADTypes.MouseButtonValue, ByVal pressed As Boolean,                                             ByVal modifiers As CADTypes.KeyState, ByVal clickObject As CADTypes.ClickObject, ByRef Handled As Integer)
        Public Sub RaiseEvent_MouseButtonEvent(ByVal xPos As Integer, ByVal yPos As Integer, ByVal mb As CADTypes.MouseButtonValue, ByVal pressed As Boolean,                                             ByVal modifiers As CADTypes.KeyState, ByVal clickObject As CADTypes.ClickObject, ByRef Handled As Integer)
            RaiseEvent MouseButtonEvent(xPos, yPos, mb, pressed, modifiers, clickObject, Handled)
        End Sub
        Public Function MoveProbeWithMouse(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Event PickedPointEvent(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal i As Single, ByVal j As Single, ByVal k As Single, ByVal r As Single, ByVal buttonPressed As Boolean, ByVal faceId As Integer)
        Public Sub RaiseEvent_PickedPointEvent(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal i As Single, ByVal j As Single, ByVal k As Single, ByVal r As Single, ByVal buttonPressed As Boolean, ByVal faceId As Integer)
            RaiseEvent PickedPointEvent(X, Y, Z, i, j, k, r, buttonPressed, faceId)
        End Sub
        Public Event PickedShapeEvent(selected As Boolean, shapeDetails As CADShapeDetails)
        Public Sub RaiseEvent_PickedShapeEvent(selected As Boolean, shapeDetails As CADShapeDetails)
            RaiseEvent PickedShapeEvent(selected, shapeDetails)
        End Sub
        Public Function SetAxisCrossMatrix(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function SetCameraProperties(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function SetStylusTipColour(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Event ViewChangeEvent(changeState As CADTypes.ViewChangeState, changes As CADTypes.ViewChanges)
        Public Sub RaiseEvent_ViewChangeEvent(changeState As CADTypes.ViewChangeState, changes As CADTypes.ViewChanges)
            RaiseEvent ViewChangeEvent(changeState, changes)
        End Sub
    End Class
    Partial Public Class CameraView
    End Class
    Public Enum ClickObject
        CADUnset
        CADShape
    End Enum
    Partial Public Structure Coordinate2D
    End Structure
    Partial Public Structure Coordinate3D
    End Structure
    Public Enum DMEInterfaceState
        IS_CADToDME
        IS_DMEToCAD
        Keyboard
        Mouse
        [Off]
        On_Active
        On_Inactive
    End Enum
    Partial Public Structure DebugOptions
        Public Property DrawLineBetweenPointsBeforeAndAfter As Object
        Public Property PointDisplay As Object
        Public Property PointError As Object
        Public Property RandomisePointError As Object
        Public Property RotationOffset As Object
        Public Property ShowBoundingBoxes As Object
        Public Property ShowPointsAfter As Object
        Public Property ShowPointsBefore As Object
        Public Property TranslationOffset As Object
        Public Property Unused As Object
        Public Property X As Object
        Public Property Y As Object
        Public Property Z As Object
    End Structure
    Partial Public Structure DisplayColours
    End Structure
    Public Enum DisplayMode
        All
        FlatLines
        ModelPoints
        NotSet
        Shaded
        Wireframe
    End Enum
    Partial Public Structure DisplayOptions
    End Structure
    Public Enum FileLoadState
        Aborted
        Aborting
        BuildingModel
        Done
        Err
        [Error]
        Idle
        ImportDone
        Initialising
        LoadingFile
        MeshingSurfaces
        Rendering
        RenderingDone
    End Enum
    Public Enum ImageBackgroundType
        IBT_WhiteBackground
        White
        XOR_256_GREY
    End Enum
    Partial Public Class KeyState
    End Class
    Public Enum MouseButtonValue
        Left
        Middle
        Right
    End Enum
    Public Enum MouseMode
        NoAction
        None
        Pan
        Rotate
        Zoom
        ZoomBox
    End Enum
    Public Enum PointDisplayOptions
        ClosestPointAndContactPoint
        ClosestPointOnModel
        ContactPoint
        SHOW_ACTUAL_POINT
        SHOW_BOTH
        SHOW_CLOSEST_POINT
        Vertex
    End Enum
    Public Enum ShapeTypes
        ST_Box
    End Enum
    Partial Public Structure Vector3D
    End Structure
    Partial Public Class VelvovexCADViewerControl
        Inherits UserControl
    End Class
    Public Enum ViewChangeState
        Ended
    End Enum
    Partial Public Class ViewChanges
        Public Shared Property ImageMoved As Object
        Public Shared Property None As Object
        Public Shared Property Rotation As Object
        Public Shared Property Unknown As Object
    End Class
    Public Enum VisualisationMode
        VM_FeaturesAndModel
        VM_FeaturesOnly
        VM_Model
    End Enum
End Namespace

