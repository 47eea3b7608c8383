' Stands in for the host application's machine layer (Velvovex.DME): the DME system that holds
' the controller, the probe manager and probes, drives and scales, as 022_VelvovexExtension uses
' them. The application commands the plug-in sends are recorded, for the host (and tests) to read.
Imports Velvovex.A3DCore
Imports Velvovex.A3DUtilities
Imports Velvovex.GlobalTypes

Namespace Global.Velvovex.DME

    ''' <summary>The host's machine: its controller and the commands sent to the application.</summary>
    Partial Public Class DMESystem
        Public Controller As DMEController
        ''' <summary>Every application command and event received, as "Name arg1 arg2 ...".</summary>
        Public ReadOnly Commands As New List(Of String)

        Private Sub Record(name As String, args As IEnumerable(Of Object))
            Commands.Add(String.Join(" ", {name}.Concat(args.Select(Function(a) If(a Is Nothing, "-", a.ToString())))))
        End Sub
        ''' <summary>A command to the host; "CreateFeature" adds a feature of the named type to the current workpiece type and hands it back.</summary>
        Public Sub AppInvoke_AppCommand(command As String, arg As Object, Optional ByRef result As Object = Nothing)
            Record(command, {arg})
            If command <> "CreateFeature" Then Exit Sub
            Dim features = Velvovex3D.GlobalVariables.A3D.CurrentWP.Type.Features
            result = New Feature With {.Type = CType([Enum].Parse(GetType(FeatureType), CStr(arg)), FeatureType), .Index = features.Count, .DisplayLayer = New FeatureLayer}
            features.Add(DirectCast(result, Feature))
        End Sub
        Public Sub AppEvent_AppCommand(command As String, args As Object)
            Record(command, If(TypeOf args Is IEnumerable(Of Object), DirectCast(args, IEnumerable(Of Object)), {args}))
        End Sub
        Public Sub AppEvent_RetakePoint(wp As Workpiece)
            Record("RetakePoint", {})
        End Sub
        Public Sub AppEvent_InsertMoveVia(position As CoOrdinate, head As ProbeHeadAB, wp As Workpiece)
            Record("InsertMoveVia", {position})
        End Sub
        ''' <summary>Probe triggers the extension raises: recorded with the stylus centre of each data point.</summary>
        Public Sub AppEvent_ProbeEvent(wp As Workpiece, probeEvents As Object, dataPoints As List(Of DataPoint))
            Record("ProbeEvent", dataPoints.Select(Function(p) CObj(p.Coordinate)))
        End Sub
    End Class

    ''' <summary>A machine controller: probe manager, drives, scales and where the probe is.</summary>
    Partial Public Class DMEController
        Public ProbeManager As ProbeManager
        Public Drives As Drives
        Public Scales As Scales
        Public ParentDME As DMESystem
        Public UISyncObject As Form
        Public CurrentProbePosition As CoOrdinate = New CoOrdinate(0, 0, 0)
        Public Overridable Function CurrentHeadAlignment() As ProbeHeadAB
            Return New ProbeHeadAB(False)
        End Function
        Public Overridable Sub Open(parentDME As DMESystem, uiSyncObject As Form, theError As A3DError)
            Me.ParentDME = parentDME
            Me.UISyncObject = uiSyncObject
        End Sub
        Public Overridable Sub Close()
        End Sub
    End Class

    ''' <summary>A controller with settings groups and the devices it opens.</summary>
    Partial Public Class DMEControllerWithSettings
        Inherits DMEController
        Protected _temperature As TemperatureSensorManual
        Protected _errormap As MetrologyCompensations
        Public CNCSimulator As New CNCSimulator
        Public Overridable ReadOnly Property CNCCapable As Boolean
            Get
                Return False
            End Get
        End Property
        Public Overridable ReadOnly Property SupportsPeckScan As Boolean
            Get
                Return False
            End Get
        End Property
        Public Overridable Sub LoadSettings(Optional reload As Boolean = False)
        End Sub
        Public Sub Initialise(parentDME As DMESystem)
            Me.ParentDME = parentDME
        End Sub
    End Class

    ''' <summary>The simulated controller's probe direction.</summary>
    Public Class CNCSimulator
        Public ProbeDirection As Vector = New Vector(0, 0, -1)
        Public Function CurrentProbeDirection() As Vector
            Return ProbeDirection
        End Function
    End Class

    Partial Public Class TemperatureSensorManual
        Public Sub Open(parentDME As DMESystem, theError As A3DError)
        End Sub
        Public Sub Close()
        End Sub
    End Class

    Partial Public Class MetrologyCompensations
        Public Sub Open(parentDME As DMESystem, theError As A3DError, temperature As TemperatureSensorManual)
        End Sub
        Public Sub Close()
        End Sub
    End Class

    ''' <summary>The probes of a machine and the active one.</summary>
    Partial Public Class ProbeManager
        Public Event ActiveProbeChanged(ActiveProbe As CMMProbe)
        Public Event ProbesChanged(ProbeList As List(Of CMMProbe), ActiveProbe As CMMProbe)
        Private ReadOnly _probes As New List(Of CMMProbe)
        Private _active As CMMProbe

        Public Overridable ReadOnly Property Probes() As List(Of CMMProbe)
            Get
                Return _probes
            End Get
        End Property
        Public Overridable ReadOnly Property ProbeNames() As List(Of String)
            Get
                Return Probes.Select(Function(p) p.Name).ToList()
            End Get
        End Property
        Public Overridable ReadOnly Property ActiveProbe() As CMMProbe
            Get
                Return _active
            End Get
        End Property
        Public ReadOnly Property ActiveProbeName As String
            Get
                Return If(ActiveProbe Is Nothing, "", ActiveProbe.Name)
            End Get
        End Property
        Public Overridable ReadOnly Property GetProbe(probeName As String) As CMMProbe
            Get
                Return Probes.Find(Function(p) p.Name = probeName)
            End Get
        End Property
        Public Overridable Function HasProbe(probeToCheck As String) As Boolean
            Return GetProbe(probeToCheck) IsNot Nothing
        End Function
        ''' <summary>Makes the named probe active; False when there is no such probe.</summary>
        Public Overridable Function ChangeProbe(probeName As String) As Boolean
            Dim p = GetProbe(probeName)
            If p Is Nothing Then Return False
            _active = p
            RaiseEvent ActiveProbeChanged(p)
            Return True
        End Function
        ''' <summary>The host's machine probes (set up by the host).</summary>
        Public Sub AddProbe(probe As CMMProbe)
            _probes.Add(probe)
            If _active Is Nothing Then _active = probe
        End Sub
        Public Sub RaiseEvent_ProbesChanged(probeList As List(Of CMMProbe), activeProbe As CMMProbe)
            RaiseEvent ProbesChanged(probeList, activeProbe)
        End Sub
        Public Sub RaiseEvent_ActiveProbeChanged(activeProbe As CMMProbe)
            RaiseEvent ActiveProbeChanged(activeProbe)
        End Sub
        ''' <summary>The host machine's probes offered to offline programming.</summary>
        Public Function GetOfflineProbes() As List(Of CMMProbe)
            Return New List(Of CMMProbe)(_probes)
        End Function
        Public Overridable Function GetProbeKinematics() As ProbeKinematics
            Return New ProbeKinematics
        End Function
        ''' <summary>The named probe's parts as boxes (none known to the stand-in).</summary>
        Public Overridable Function GetProbeKinematics(probeName As String) As ProbeKinematics
            Return New ProbeKinematics
        End Function
    End Class

    ''' <summary>A measured point: stylus centre (Coordinate), approach direction and stylus radius.</summary>
    Partial Public Class DataPoint
        Public ApproachVector As Vector = New Vector(True)
        Public StylusRadius As Double
    End Class

    ''' <summary>A probe: name, type, stylus and head angles.</summary>
    Partial Public Class CMMProbe
        <Flags>
        Public Enum ProbeTypes
            None = 0
            Touch = 1
            Scanning = 2
            Head_Touch = 4
            Camera = 8
            Laser = 16
            Leica = 32
            CMMProbe = 64
            Ambiguous = 128
            Offline_Flush_40mm = 256
            ACR_Ground = 512
            Six_station_CRP = 1024
        End Enum
        <Flags>
        Public Enum ProbeTypeEnum
            Touch = 1
            Vision = 8
        End Enum
        Protected _name As String = ""
        Protected _probeType As ProbeTypes = ProbeTypes.Touch
        Private ReadOnly _radius As Double = 1
        Public Sub New()
        End Sub
        ''' <summary>A real touch probe of the host's machine.</summary>
        Public Sub New(name As String, stylusRadius As Double)
            _name = name
            _radius = stylusRadius
            _real = True
        End Sub
        Private _real As Boolean
        ''' <summary>A physical probe (not one defined for offline programming).</summary>
        Public ReadOnly Property Real As Boolean
            Get
                Return _real
            End Get
        End Property
        Public StyusName As String
        <Xml.Serialization.XmlIgnore>
        Public StarDirection As ProbeManager.StylusDirectionEnum = CType(-1, ProbeManager.StylusDirectionEnum)
        Public Overridable ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property
        Public ReadOnly Property ProbeType As ProbeTypes
            Get
                Return _probeType
            End Get
        End Property
        Public Overridable ReadOnly Property StylusRadius As Double
            Get
                Return _radius
            End Get
        End Property
        Public ReadOnly Property StylusDiameter As Double
            Get
                Return StylusRadius * 2
            End Get
        End Property
        Public Overridable ReadOnly Property StylusVector As Vector
            Get
                Return New Vector(0, 0, -1)
            End Get
        End Property
        Public Overridable ReadOnly Property Offset As CoOrdinate
            Get
                Return New CoOrdinate(0, 0, 0)
            End Get
        End Property
        Public Overridable ReadOnly Property NominalAB As ProbeHeadABPosition
            Get
                Return New ProbeHeadABPosition
            End Get
        End Property
        Public Overridable ReadOnly Property Datumed As Boolean
            Get
                Return Real
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    Partial Public Class CMMNullProbe
        Public Sub New()
            _name = "<Null Probe>"
            _probeType = ProbeTypes.None
        End Sub
    End Class

    ''' <summary>The host's probe selector control: which probes it lists and how it acts.</summary>
    Partial Public Class ucProbeSelector
        Protected _type As ProbeManager.SelectorType
        Protected _mode As ProbeManager.SelectorMode
        Protected _showBuildOption As Boolean
        Public Event ProbeSelected(probeName As String)
        Public Sub New()
        End Sub
        Public Sub New(type As ProbeManager.SelectorType, mode As ProbeManager.SelectorMode, showBuildOption As Boolean)
            _type = type
            _mode = mode
            _showBuildOption = showBuildOption
        End Sub
        Public Overridable Property ActiveProbeName As String
        Public Overridable Sub ResizeControl(ByRef size As Size)
        End Sub
        Protected Sub AppEvent_ProbeSelected(probeName As String)
            RaiseEvent ProbeSelected(probeName)
        End Sub
        Protected Function GetProbeTooltipText(probeName As String) As String
            Return probeName
        End Function
        ''' <summary>The probe names this selector lists (all of them in the stand-in).</summary>
        Protected Function GetFilteredProbeList(probes As List(Of String)) As List(Of String)
            Return New List(Of String)(probes)
        End Function
    End Class

End Namespace

Namespace Global.Velvovex.A3DUtilities
    Partial Public Class ProbeHeadAB
        Public Sub New()
        End Sub
        ''' <summary>An invalid head position (True), to be set later, or a valid vertical one (False).</summary>
        Public Sub New(invalid As Boolean)
            Valid = Not invalid
        End Sub
        Public Sub New(direction As Vector)
            PrimaryVector = direction
        End Sub
    End Class
End Namespace

Namespace Global.Velvovex.GlobalTypes

    Partial Public Structure ProbeHeadABPosition
        Public AAxis As Double
        Public BAxis As Double
        Public ReadOnly Property AAxisDeg As Double
            Get
                Return AAxis
            End Get
        End Property
        Public ReadOnly Property BAxisDeg As Double
            Get
                Return BAxis
            End Get
        End Property
    End Structure

    ''' <summary>Moves the drives carry out for the controller.</summary>
    Partial Public Class Drives
        Public ParentDME As Velvovex.DME.DMESystem
        Public InAutoMode As Boolean
        Public Overridable ReadOnly Property DrivesEnabled As Boolean
            Get
                Return False
            End Get
        End Property
        Public Sub Open(controller As Object, parentDME As Velvovex.DME.DMESystem, theError As A3DError)
            Me.ParentDME = parentDME
        End Sub
        Protected Overridable Sub SetLastMoveTo(currentProbePosition As CoOrdinate)
        End Sub
        Public Overridable Function RequestAutoMode(state As Boolean, ByRef existingState As Boolean) As Boolean
            existingState = InAutoMode
            InAutoMode = state
            Return True
        End Function
        Protected Overridable Function AddMoveItem_Internal(item As MoveQueue.MoveItem, ByRef controllerBusy As Boolean) As Boolean
            Return False
        End Function
        Public Overridable Sub PrepareMoveItem(item As MoveQueue.MoveItem)
        End Sub
        Default Public Overridable ReadOnly Property AxisType(axis As Velvovex.DME.DMESystem.Axis) As AxisMotionType
            Get
                Return AxisMotionType.Programmed
            End Get
        End Property
    End Class

    Partial Public Class Scales
        Public ParentDME As Velvovex.DME.DMESystem
        Public Overridable Sub Open(parentDME As Velvovex.DME.DMESystem, theError As A3DError)
            Me.ParentDME = parentDME
        End Sub
        Public Overridable Function Position(readModelPosition As Boolean, ByRef zRotation As Double, age As ReadingStyle) As CoOrdinate
            Return New CoOrdinate(0, 0, 0)
        End Function
    End Class

End Namespace

Namespace Global.Velvovex.GlobalTypes

    ''' <summary>The settings of the host's own CMM program (the machine's drives, scales, compensations).</summary>
    Partial Public Class BaseCMM_ProgramSettings
        Public Shared ReadOnly BaseCMMAppSettings As New BaseDMEAppSettingsManager(New Velvovex.A3DUtilities.ApplicationSettings(IO.Path.Combine(SystemInfo.ApplicationDataPath(), "BaseCMM")))
    End Class

End Namespace

Namespace Global.Velvovex.GlobalTypes

    ''' <summary>The machine controller's settings group: its working volume.</summary>
    Partial Public Class BaseDME_ControllerSettings
        Public WorkingVolumeMin As CoOrdinate
        Public WorkingVolumeMax As CoOrdinate
    End Class

End Namespace
