' Keeps the CAD-side list of offline probes, stored as XML in the application data folder, and
' tracks which probe is active, using a "<No Probe>" placeholder when there is none. The list is
' filled by Load or Import and topped up with any probes the online probe manager knows that are
' missing here. AddOfflineProbes reports whether anything was added, and the file is saved only in
' that case. Each method that changes the list raises ProbesChanged so selectors refresh. Open
' must be called before the DME's ProbesChanged events reach the handler. Option Compare Text
' makes every string = and <> in this file case-insensitive, including the probe-name lookups.
Option Compare Text

Imports System.IO
Imports System.Xml
Imports Velvovex.GlobalTypes
Imports Velvovex.DME
Imports Velvovex.A3DUtilities
Imports Velvovex.Instrumentation.DebugTracer

Partial Public Class CADProbeManager
    Inherits ProbeManager
    Implements IDisposable

    Private Const OffLineProbesFilename As String = "OfflineProbes.xml"
    ''' <summary>
    ''' Load, Load(filename) and ResetProbeList replace this object rather than clearing it, so a
    ''' reference taken earlier keeps pointing at the old list.
    ''' </summary>
    Public CADProbes As OfflineProbes

    ''' <summary>
    ''' Declared WithEvents so _DME_ProbesChanged receives its ProbesChanged event; set by Open and
    ''' cleared by Close and Dispose.
    ''' </summary>
    Private WithEvents _DME As DMESystem
    ''' <summary>
    ''' Placeholder that GetProbe returns for the literal "&lt;No Probe&gt;". It becomes the active
    ''' probe in offline mode and after the active probe is removed.
    ''' </summary>
    Private _unknownProbe As CADProbe
    Private _activeProbe As CMMProbe
    Private _ProbePullDown As ucProbeSelector
    Private _CADSystem As CADSystem
    Private _onlineProbeManager As ProbeManager

    Public Sub New(ByVal CADSystem As CADSystem, ByVal onlineProbeManager As ProbeManager)
        _CADSystem = CADSystem
        _onlineProbeManager = onlineProbeManager
        _unknownProbe = New CADProbe("<No Probe>", 1, 0, 0.0001, 0, New Vector(0.0, 0.0, -1.0), 0, 0) ' Based on the first standard ball probe added by A3DCAD
        ' Offline mode starts with the placeholder; online mode copies the online manager's active
        ' probe once, here, and this class does not update it from that manager afterwards.
        If Velvovex3D.GlobalVariables.A3D.GlobalState.OfflineMode Then
            _activeProbe = _unknownProbe
        Else
            _activeProbe = onlineProbeManager.ActiveProbe
        End If
        ' Stays empty until Load, Import or AddProbe fills it.
        CADProbes = New OfflineProbes
    End Sub

    Public Overrides Sub Open(ByVal parentDME As DMESystem, ByVal errors As GlobalTypes.A3DError)
        ' The base is opened before the DME is stored, so events are only handled once the base is
        ' ready.
        MyBase.Open(parentDME, errors)
        Me._DME = parentDME
    End Sub

    Public Overrides Sub Close()
        MyBase.Close()
        Me._DME = Nothing
    End Sub

    Public Overrides ReadOnly Property ProbeNames() As System.Collections.Generic.List(Of String)
        Get
            ' Builds a fresh list on each call, in list order, so callers can change the result
            ' without touching CADProbes.
            Dim nameList As New System.Collections.Generic.List(Of String)
            For Each probe As CMMProbe In CADProbes.List
                nameList.Add(probe.Name)
            Next
            Return nameList
        End Get
    End Property

    Public Overrides ReadOnly Property Probes() As Generic.List(Of CMMProbe)
        Get
            ' A new list holding the same probe objects; adding or removing items here does not
            ' change CADProbes, but changing a probe's fields does.
            Dim probeList As New System.Collections.Generic.List(Of CMMProbe)
            For Each probe As CMMProbe In CADProbes.List
                probeList.Add(probe)
            Next
            Return probeList
        End Get
    End Property

    Public Overrides ReadOnly Property ActiveProbe() As CMMProbe
        Get
            Return Me._activeProbe
        End Get
    End Property

    Public Overrides Function CreateProbeManagerControl() As ucProbeManager
        Return Nothing
    End Function

    Public Overrides Function CreateProbeChangeControl(ByVal type As ProbeManager.SelectorType, ByVal showBuildOption As Boolean) As DME.ucProbeSelector
        _ProbePullDown = New ucProbeSelector(type, ProbeManager.SelectorMode.ChangeProbe, showBuildOption)
        ' The selector is kept in _ProbePullDown so Dispose can release it, and it opens on the
        ' active probe's name.
        _ProbePullDown.Initialise(Me, ProbeNames(), ActiveProbeName())
        Return _ProbePullDown
    End Function

    Public Overloads Overrides Function CreateProbeSelectorControl(Optional ByVal InitialSelectedProbe As String = "") As DME.ucProbeSelector
        _ProbePullDown = New ucProbeSelector(SelectorType.Alignment, SelectorMode.Normal, True)
        ' An empty or Nothing initial name falls back to the active probe's name.
        _ProbePullDown.Initialise(Me, ProbeNames(), If(String.IsNullOrEmpty(InitialSelectedProbe), ActiveProbeName(), InitialSelectedProbe))
        Return _ProbePullDown
    End Function

    Public Overrides Function HasProbe(ByVal probeToCheck As String) As Boolean
        ' Case-insensitive because of Option Compare Text, but unlike GetProbe the names are not
        ' trimmed, so "P1 " and "P1" count as different here.
        Return Not CADProbes.List.Find(Function(p) p.Name = probeToCheck) Is Nothing
    End Function

    ''' <summary>
    ''' Reads the default file first, then merges in online probes; the file is rewritten only when
    ''' that merge added something.
    ''' </summary>
    Public Sub Load()

        ' Load the cad probes...
        Load(SystemInfo.ApplicationDataPath(OffLineProbesFilename))

        ' Now add in any missing online probes for which we have no off-line data
        If CADProbes.AddOfflineProbes(_onlineProbeManager.GetOfflineProbes()) Then
            Save(SystemInfo.ApplicationDataPath(OffLineProbesFilename))
        End If

    End Sub

    ''' <summary>Replaces the probe list with the one saved in a file (empty when there is none).</summary>
    Public Sub Load(ByVal filename As String)
        ' Only the list is replaced; the active probe stays as it was and no ProbesChanged event
        ' is raised.
        CADProbes = OfflineProbes.Load(filename)
    End Sub

    Friend Function GetProbeTooltipText(ByVal probeName As String) As String
        ' An empty name resolves to the active probe, and an unknown name gives Nothing and so an
        ' empty tooltip.
        Return GetProbeTooltipText(GetProbe(probeName))
    End Function

    Public Function ProbeNameExists(ByVal probeName As String) As Boolean
        ' Searches the copy from Probes, which gives the same answer as HasProbe.
        Return Not (Probes.FindIndex(Function(x) x.Name = probeName) = -1)
    End Function

    Public Sub Save()
        CADProbes.Save(SystemInfo.ApplicationDataPath(OffLineProbesFilename))
    End Sub

    Public Sub Save(ByVal filename As String)
        CADProbes.Save(filename)
    End Sub

    Public Shared Function ProbeFileExists() As Boolean
        Return File.Exists(SystemInfo.ApplicationDataPath(OffLineProbesFilename))
    End Function

    ''' <summary>
    ''' Throws away every probe, including ones added by hand, and rebuilds only from the online
    ''' manager. With no manager the list stays empty. The active probe is not changed.
    ''' </summary>
    Friend Sub ResetProbeList(ByVal onlineProbeManager As ProbeManager)

        CADProbes = New OfflineProbes

        If Not onlineProbeManager Is Nothing Then
            If CADProbes.AddOfflineProbes(onlineProbeManager.GetOfflineProbes()) Then
                CADProbes.Save(SystemInfo.ApplicationDataPath(OffLineProbesFilename))
            End If
        End If

        Me.RaiseEvent_ProbesChanged(Probes(), ActiveProbe())

    End Sub

    Friend Function GetProbeTooltipText(ByVal theProbe As CMMProbe) As String

        Dim tooltipText As String = String.Empty

        If Not theProbe Is Nothing Then
            ' For a probe named P1 with diameter 2, the text is "P1", a blank line, "Diameter:
            ' 2.00", then "Vector: " followed by the stylus vector text on the next line.
            tooltipText = String.Format("{0}{1}Diameter: {2:0.00}{3}Vector: {4}",
                                     theProbe.Name, Environment.NewLine & Environment.NewLine,
                                     theProbe.StylusDiameter, Environment.NewLine,
                                     theProbe.StylusVector.ToString)
        End If
        Return tooltipText

    End Function

    Friend Sub AddProbe(ByVal probe As CADProbe)

        ' A name already in the list is not rejected, and lookups by name then return the first
        ' match.
        CADProbes.List.Add(probe)
        ' Make sure there is an initial active probe
        If _activeProbe Is Nothing Then Me.ChangeProbe(probe.Name)
        Me.RaiseEvent_ProbesChanged(Probes(), ActiveProbe())

    End Sub

    Friend Sub RemoveProbe(ByVal probe As CADProbe)

        ' Matching is by name, not by reference, and only the first match is removed.
        Dim theProbe As CADProbe = CADProbes.List.Find(Function(p) (p.Name = probe.Name))
        If Not theProbe Is Nothing Then CADProbes.List.Remove(theProbe)

        ' When the removed probe was active, the placeholder takes over and the CAD system is
        ' given its properties so it never keeps a probe that no longer exists.
        If Not _activeProbe Is Nothing AndAlso _activeProbe.Name = probe.Name Then
            _activeProbe = _unknownProbe
            _CADSystem.UpdateProbeProperties(_activeProbe)
        End If
        Me.RaiseEvent_ProbesChanged(Probes(), ActiveProbe())

    End Sub

    Default Public Overloads Overrides ReadOnly Property GetProbe(ByVal probeName As String) As CMMProbe
        Get
            ' Resolution order is: an empty name gives the active probe; "<No Probe>" (any case)
            ' gives the placeholder; any other name is matched after trimming both sides. Nothing
            ' is returned when no name matches.
            If String.IsNullOrEmpty(probeName) Then
                Return _activeProbe
            ElseIf probeName = "<No Probe>" Then
                Return _unknownProbe
            Else
                Return CADProbes.List.Find(Function(probe As CADProbe) probe.Name.Trim = probeName.Trim)
            End If
        End Get
    End Property

    Friend Sub AddStarGroup(ByVal probes As System.Collections.Generic.List(Of CADProbe))
        CADProbes.AddStarGroup(probes)
    End Sub

    Public Overrides Function BestProbeStateOfType(ByVal types As CMMProbe.ProbeTypes) As ProbeData
        ' The result carries only the chosen probe's name.
        Dim prb As CMMProbe = Me.BestProbeOfType(types)
        If prb Is Nothing Then Return Nothing
        Return New ProbeData(prb.Name)
    End Function

    ''' <summary>
    ''' The active probe wins whenever its type flags share a bit with types; for example, flags
    ''' 0010 against a request of 0101 give 0, so the list is searched. Among matching probes a
    ''' datumed one is preferred, then the first in list order, and Nothing is returned if none
    ''' match.
    ''' </summary>
    Public Overrides Function BestProbeOfType(ByVal types As CMMProbe.ProbeTypes) As CMMProbe
        ' Check to see if active probe is of correct type
        If Not (Me.ActiveProbe.ProbeType And types) = 0 Then Return Me.ActiveProbe
        ' If active probe is the wrong type, search all offline probes for available of correct type
        ' Check first to see if the user is using this probe for alignment or not
        Dim probes As New System.Collections.Generic.List(Of CMMProbe)
        For Each probe As CADProbe In CADProbes.List
            If Not (probe.ProbeType And types) = 0 Then probes.Add(probe)
        Next
        If probes.Count() >= 1 Then
            Dim theProbe As CMMProbe = probes.Find(Function(A As CMMProbe) A.Datumed)
            If theProbe Is Nothing Then
                theProbe = probes(0)
            End If
            Return theProbe

        End If
        Return Nothing
    End Function

    Friend Function ProbeExists(ByVal probe As CMMProbe) As Boolean
        Return Not CADProbes.List.Find(Function(p) p.Name = probe.Name) Is Nothing
    End Function

    ''' <summary>
    ''' The parameter Probes hides the property of the same name, so Me.Probes() is needed below.
    ''' Nothing is saved or raised unless the online set brought in new probes.
    ''' </summary>
    Private Sub _DME_ProbesChanged(ByVal Probes As ProbeManager, ByVal ActiveProbe As CMMProbe) Handles _DME.ProbesChanged
        'We shall track online probes and save the latest available set (if updated) if in online mode
        '(how many probes does a CMM have ?)
        If CADProbes.AddOfflineProbes(Probes.GetOfflineProbes) Then
            Me.Save()
            Me.RaiseEvent_ProbesChanged(Me.Probes(), Me.ActiveProbe())
        End If
    End Sub

    Public Overrides Function GetProbeKinematics() As ProbeKinematics
        ' Passes the active probe's name to the name-based overload.
        Return GetProbeKinematics(ActiveProbe.Name)
    End Function

    Private Function CalBoundingBoxes(ByVal probe As CMMProbe, ByVal direction As Vector) As ProbeKinematics

        'Calculates bounding boxes for the extension. Return arrays of bounding 
        'boxes as they might become more sophisticated in future 
        Dim boundingBoxes As New List(Of ProbeKinematics.BoundingBoxAndAttachment)
        Dim stylusBoundingBoxes As New List(Of ProbeKinematics.BoundingBoxAndAttachment)

        ' The tip box sits at the origin and points along the inverse of direction. The stylus box
        ' below starts 22 along that same inverse direction and points back along direction, and
        ' both use the stylus radius.
        boundingBoxes.Add(New ProbeKinematics.BoundingBoxAndAttachment(New BoundingBoxFreelyOriented(New CoOrdinate(0.0, 0.0, 0.0),
                                                      probe.StylusRadius, 22, direction.Inverse), 0))
        stylusBoundingBoxes.Add(New ProbeKinematics.BoundingBoxAndAttachment(New BoundingBoxFreelyOriented(New CoOrdinate(0.0, 0.0, 0.0) + 22 * direction.Inverse,
                                                      probe.StylusRadius, 22, direction), 0))

        Return New ProbeKinematics(probe.Offset,
                                   boundingBoxes, stylusBoundingBoxes,
                                   probe.NominalAB,
                                   New CoOrdinate(0, 0, -50), New CoOrdinate(0, 0, 0),
                                   probe.SupportsAnyAlignment)
    End Function

    Private Function CalculateBestAB(ByVal StylusVector As Vector) As ProbeHeadAB
        'Get the index and rounded AB values
        Dim exactAB As ProbeHeadAB = ProbeHeadAB.ExactABDegs(StylusVector)
        Dim phaDegs As Double
        Dim pha2Degs As Double

        Dim headIndexAMin As Double = 0.0
        Dim headIndexBMin As Double = -180.0
        Dim headIndexAStep As Double = CADProgramSettings.AppSettings.SetUp.HeadIndex_AStep
        Dim headIndexBStep As Double = CADProgramSettings.AppSettings.SetUp.HeadIndex_BStep

        ' Rounds each exact angle to the nearest index step above its minimum. For example, with
        ' an A step of 7.5 and an exact A of 10, Int((10 + 3.75) / 7.5) = 1, giving 7.5.
        phaDegs = headIndexAMin + headIndexAStep * Int((exactAB.AAxisDeg - headIndexAMin + 0.5 * headIndexAStep) / headIndexAStep)
        pha2Degs = headIndexBMin + headIndexBStep * Int((exactAB.BAxisDeg - headIndexBMin + 0.5 * headIndexBStep) / headIndexBStep)
        Return Nothing
    End Function

    Friend Sub Import(ByVal filename As String)

        'This is a check on the first attempt to make use of probe description in CAD file
        Dim docProbeDescription As New XmlDocument
        ' Parsing as an XmlDocument first means a malformed file throws here, before any probe is
        ' imported.
        docProbeDescription.Load(filename)

        'Next is to use the probe descriptions to import as many probes as possible. 
        Dim offlineProbes As OfflineProbes = OfflineProbes.Load(filename)
        Dim nullProbe As CMMProbe
        nullProbe = New CMMNullProbe()
        ' Entries named like the null probe are skipped, and so is any name already present, so
        ' existing probes are never overwritten by the file.
        For Each newProbe As CADProbe In offlineProbes.List
            If newProbe.Name <> nullProbe.Name Then
                If Not CADProbes.List.Any(Function(p) p.Name = newProbe.Name) Then
                    CADProbes.List.Add(newProbe)
                End If
            End If
        Next

        ' Now add in any missing online probes for which we have no off-line data
        If CADProbes.AddOfflineProbes(_onlineProbeManager.GetOfflineProbes) Then
            Save()
        End If

        Me.RaiseEvent_ProbesChanged(Probes, ActiveProbe)

    End Sub

    ''' <summary>
    ''' Rewrites the value that follows tag inside name in place (ByRef) and returns True; any
    ''' exception gives False. It skips two characters from the tag's start, then any spaces, then
    ''' the value's non-space characters, and replaces that whole span. For example, "Probe A 45.0 B
    ''' 90.0" with tag "A" and value 7.5 becomes "Probe A 07.5 B 90.0".
    ''' </summary>
    Private Function ChangeHeadAngle(ByRef name As String, ByVal tag As String, ByVal value As Double) As Boolean
        Try
            Dim iStartOfValue As Integer = name.IndexOf(tag)
            If iStartOfValue <> -1 OrElse iStartOfValue < name.Length + 2 Then
                ' We have found the tag, find the start of the value
                Dim iStartOfNum As Integer = iStartOfValue
                iStartOfValue += 2
                While iStartOfValue < name.Length AndAlso name.Chars(iStartOfValue) = " "c
                    iStartOfValue += 1
                End While
                While iStartOfValue < name.Length AndAlso name.Chars(iStartOfValue) <> " "c
                    iStartOfValue += 1
                End While

                ' We have found all of the value, now remote it form the end of the tag
                name = name.Remove(iStartOfNum, (iStartOfValue - iStartOfNum))

                ' Finally insert the new angle
                name = name.Insert(iStartOfNum, String.Format("{0} {1:00.0}", tag, value))

                Return True
            End If
        Catch ex As Exception

        End Try

        Return False

    End Function


    Public Function IsProbeAssemblyAvailable() As Boolean
        Try
            ' The file name is relative, so it is looked for in the current working directory
            ' before the assembly is loaded by name. Any load failure gives False.
            If Not File.Exists("AssembledProbeSupport.dll") Then
                Return False
            End If
            Reflection.Assembly.Load("AssembledProbeSupport")
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Late-bound so this project needs no compile-time reference to the assembly. It creates the
    ''' manager through its parameterless constructor and calls its public instance method with the
    ''' file name. The probes it returns are merged, and the file is saved only if the merge added
    ''' any. Each failure is logged and returns False.
    ''' </summary>
    Public Function ImportFromProbeAssembly(filename As String) As Boolean
        Try
            Dim assyName As String = "AssembledProbeSupport"
            Dim assy As Reflection.Assembly = Reflection.Assembly.Load(assyName)
            If assy Is Nothing Then
                ApplicationLog.Log("Failed to load {0} assembly", assyName)
                Return False
            End If
            Dim typeName As String = "Velvovex.DME.AssembledProbeSupport.AssembledProbeManager"
            Dim type As Type = assy.[GetType](typeName)
            If type Is Nothing Then
                ApplicationLog.Log("Failed to find {0} type", typeName)
                Return False
            End If
            ' Read-only part of class lets us create an instance of the APM
            Dim obj = Activator.CreateInstance(type)
            ' Now read the offline probe file content
            Dim methodName As String = "LoadAndExtractOfflineProbes"
            Dim m As Reflection.MethodInfo = type.GetMethod(methodName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)
            If m Is Nothing Then
                ApplicationLog.Log("Failed to find method {0} on type {1}", methodName, typeName)
                Return False
            End If
            ' The Invoke result is converted to OfflineProbes without a check; a result of another
            ' type throws and is logged by the Catch below.
            Dim ops As OfflineProbes = m.Invoke(obj, {filename})
            If (CADProbes.AddOfflineProbes(ops)) Then
                Save()
            End If
            Me.RaiseEvent_ProbesChanged(Me.Probes(), Me.ActiveProbe())
            Return True
        Catch ex As Exception
            ApplicationLog.Log("Failed to import from probe assembly file. Exception: {0}", ex.Message)
            Return False
        End Try

    End Function

    Public Overrides Function GetStyliiOnThisStar(ByVal probe As CMMProbe) As List(Of CMMProbe)
        ' Resolved through GetProbe, so the name is trimmed and "<No Probe>" maps to the
        ' placeholder. Star groups are then searched by object reference.
        Dim cp As CADProbe = GetProbe(probe.Name)

        For Each probeGroup As List(Of CADProbe) In CADProbes.StarGroups
            If probeGroup.Contains(cp) Then
                ' A copy of the group is returned; an unknown probe, or one in no group, gives an
                ' empty list.
                Return New List(Of CMMProbe)(probeGroup)
            End If
        Next

        Return New List(Of CMMProbe)
    End Function

    Public Overrides Function ProbesOnTheSameStar(ByVal probe1 As String, ByVal probe2 As String) As Boolean
        Dim prb1 As CADProbe = GetProbe(probe1)

        If prb1 Is Nothing Then
            Return False
        End If

        Dim prb2 As CADProbe = GetProbe(probe2)

        If prb2 Is Nothing Then
            Return False
        End If

        ' Both names must resolve, and the test is whether prb2 is in prb1's star group.
        Return GetStyliiOnThisStar(prb1).Contains(prb2)
    End Function

    Public Overrides Function GetProbeDescription(ByVal probe As CMMProbe) As ProbeDescription
        Dim prb As CADProbe = GetProbe(probe.Name)

        If prb Is Nothing Then
            ' Probes this manager does not hold are described by the base class.
            Return MyBase.GetProbeDescription(probe)
        End If

        Dim stylus_Name As String = prb.Name
        ' A non-blank stylus name is preferred over the probe name.
        If Not String.IsNullOrWhiteSpace(prb.StyusName) Then
            stylus_Name = prb.StyusName
        End If

        Return New ProbeDescription() With {.Probe = prb, .Stylus = stylus_Name, .Tip = prb.StarDirection, .Orientation = prb.NominalAB}
    End Function

#Region " IDisposable Support "
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The managed fields are released only when disposing is True. The flag is set either way,
        ' so a second call does nothing.
        If Not Me.disposedValue Then
            If disposing Then
                If Not _ProbePullDown Is Nothing Then
                    _ProbePullDown.Dispose()
                End If
                CADProbes = Nothing
                _DME = Nothing
                _unknownProbe = Nothing
                _activeProbe = Nothing
                _ProbePullDown = Nothing
                _CADSystem = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
