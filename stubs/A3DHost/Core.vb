' Stands in for the host application's (A3D) core: the application object reached through
' Velvovex3D.GlobalVariables.A3D, its inspection, workpieces, features and global state, typed as
' 022_VelvovexExtension uses them. Members hold values and keep lists; nothing more.
Imports Velvovex.A3DUtilities
Imports Velvovex.DME
Imports Velvovex.GlobalTypes

Namespace Global.Velvovex3D

    Partial Public Module GlobalVariables
        ''' <summary>The running host application.</summary>
        Public A3D As Velvovex.A3DCore.A3DCoreApp
    End Module

End Namespace

Namespace Global.Velvovex.A3DCore

    ''' <summary>What the host passes to an extension's Open.</summary>
    Public Class A3DRoot
    End Class

    ''' <summary>The host application: inspection, current workpiece, machine (DME), events.</summary>
    Partial Public Class A3DCoreApp
        Inherits A3DRoot
        Public GlobalState As New GlobalState
        Public Insp As New Inspection
        Public DME As New DMESystem
        Public EventManager As New Velvovex3D.A3DEventManager
        Public ProgramManager As New ProgramManager
        Public VisionManager As IVisionManager
        Public AppForm As Form
        Public MainUIForm As Form
        Public CADManager As ICADManager
        ''' <summary>The host's own settings (touch mode, contact points display).</summary>
        Public AppSettings As New HostSettings

        Public ReadOnly Property CurrentWP As Workpiece
            Get
                Return Insp.WP
            End Get
        End Property

        ''' <summary>Tells everyone that the dimensions of a workpiece type need re-evaluation.</summary>
        Public Sub DimensionsHaveChanged(wpt As WorkpieceType, description As Dimensions.ChangeDescription)
            EventManager.RaiseEvent_DimensionsChanged(wpt, description)
        End Sub
    End Class

    ''' <summary>Licences and modes of the host. The stand-in licenses nothing by itself.</summary>
    Partial Public Class GlobalState
        Public CADCompareLicenced As Boolean
        Public CADProgrammingLicenced As Boolean
        Public Offline As Boolean
        Public OfflineMode As Boolean
        Public ShowProbeBoxes As Boolean
        Public InspectionValid As Boolean = True
    End Class

    Partial Public Class WorkpieceType
        Public ID As Guid = Guid.NewGuid()
        Public Features As New Features
        Public SafeVolumeComponent As SafeVolume
        Public Workpieces As New List(Of Workpiece)
    End Class

    Partial Public Class Workpiece
        Public Enum WPOwner
            Master
            CAD
            CADExt
        End Enum
        Public Type As WorkpieceType
        Public Owner As WPOwner
        Private _mtc As New Transform
        ''' <summary>
        ''' Machine to component: Shift(machine) gives component coordinates. The host keeps one
        ''' per alignment; the stand-in has one for all features.
        ''' </summary>
        Public Property TransformMTC(Optional feature As Feature = Nothing) As Transform
            Get
                Return _mtc
            End Get
            Set(value As Transform)
                _mtc = value
            End Set
        End Property
        Public ReadOnly Property TransformMTCNoLeapfrogAreYouSureYouDontNeedOne As Transform
            Get
                Return _mtc
            End Get
        End Property
        Public ReadOnly Property TransformCurrentMTC As Transform
            Get
                Return _mtc
            End Get
        End Property
        Public Sub New()
        End Sub
        Public Sub New(type As WorkpieceType)
            Me.Type = type
            type.Workpieces.Add(Me)
        End Sub
        ''' <summary>Moves the component origin to the given machine point.</summary>
        Public Sub SetTranslationFromOffsetCoord(offset As CoOrdinate)
            _mtc.SetTranslation(-offset.X, -offset.Y, -offset.Z)
        End Sub
    End Class

    ''' <summary>The features of a workpiece type, and which of them are the reference (datum) features.</summary>
    Partial Public Class Features
        Inherits List(Of Feature)
        Public ReferenceFeatures As New ReferenceFeatures
    End Class

    Partial Public Class ReferenceFeatures
        Public PlaneFeature As Feature
        Public LineFeature As Feature
        Public PointFeature As Feature
        Public ReadOnly Property IsUndefined As Boolean
            Get
                Return PlaneFeature Is Nothing AndAlso LineFeature Is Nothing AndAlso PointFeature Is Nothing
            End Get
        End Property
        Public ReadOnly Property IsFullyDefined As Boolean
            Get
                Return PlaneFeature IsNot Nothing AndAlso LineFeature IsNot Nothing AndAlso PointFeature IsNot Nothing
            End Get
        End Property
        Public Function ActualsValid(wp As Workpiece) As Boolean
            For Each f In {PlaneFeature, LineFeature, PointFeature}
                If f IsNot Nothing AndAlso Not f.Actual(wp).Valid Then Return False
            Next
            Return True
        End Function
    End Class

    ''' <summary>A feature: its type, nominal (template) and measured data points per workpiece.</summary>
    Partial Public Class Feature
        Public ID As Guid = Guid.NewGuid()
        Public Type As FeatureType
        Public Description As String
        Public Index As Integer
        Public IsReferenceFeature As Boolean
        Public Template As New FeatureDefinition
        Private ReadOnly _actuals As New Dictionary(Of Workpiece, FeatureDefinition)
        Private ReadOnly _points As New Dictionary(Of Workpiece, List(Of DataPoint))
        Public Function Actual(wp As Workpiece) As FeatureDefinition
            Dim d As FeatureDefinition = Nothing
            If wp Is Nothing OrElse Not _actuals.TryGetValue(wp, d) Then Return New FeatureDefinition
            Return d
        End Function
        Public Sub SetActual(wp As Workpiece, d As FeatureDefinition)
            _actuals(wp) = d
        End Sub
        Public Function ActualIfValidOtherwiseTemplate(wp As Workpiece) As FeatureDefinition
            Dim a = Actual(wp)
            Return If(a.Valid, a, Template)
        End Function
        Public Function DataPointsActual(wp As Workpiece) As List(Of DataPoint)
            Dim l As List(Of DataPoint) = Nothing
            If Not _points.TryGetValue(wp, l) Then
                l = New List(Of DataPoint)
                _points(wp) = l
            End If
            Return l
        End Function
        Public Overrides Function ToString() As String
            Return If(Description, Type.ToString())
        End Function
    End Class

    ''' <summary>The main window's display layer a feature is drawn on.</summary>
    Public Class FeatureLayer
        Public Visible As Boolean = True
    End Class

    Partial Public Class Feature
        Public DisplayLayer As FeatureLayer
        ''' <summary>
        ''' Points taken for the feature on a workpiece: kept; a point feature's actual (and the
        ''' nominal of one that has none) is the touched point, the stylus centre moved on along
        ''' the approach by the stylus radius.
        ''' </summary>
        Public Sub PointsTaken(wp As Workpiece, points As List(Of DataPoint))
            DataPointsActual(wp).AddRange(points)
            If Type <> FeatureType.Point Then Exit Sub
            Dim p = points.Last()
            Dim d As New PointDefinition With {.Valid = True, .Point = p.Coordinate + p.ApproachVector * p.StylusRadius}
            SetActual(wp, d)
            If Not Template.Valid Then Template = d
        End Sub
    End Class

    ''' <summary>The geometry of a feature (nominal or measured).</summary>
    Partial Public Class FeatureDefinition
        Public Valid As Boolean
    End Class

End Namespace

Namespace Global.Velvovex.GlobalTypes

    ''' <summary>The open inspection (program): its workpieces and the current one.</summary>
    Partial Public Class Inspection
        Public Filename As String = ""
        Public Modified As Boolean
        Public WP As Velvovex.A3DCore.Workpiece
        Public Workpieces As New List(Of Velvovex.A3DCore.Workpiece)
        Public InspectionInfo As New InspectionInfo
        Public Sub SetCurrentWorkpiece(wp As Velvovex.A3DCore.Workpiece)
            Me.WP = wp
        End Sub
        ''' <summary>A new workpiece of the current type, with an owner.</summary>
        Public Function AddNewWorkPiece(owner As Velvovex.A3DCore.Workpiece.WPOwner) As Velvovex.A3DCore.Workpiece
            Dim wp As New Velvovex.A3DCore.Workpiece(Me.WP.Type) With {.Owner = owner}
            Workpieces.Add(wp)
            Return wp
        End Function
    End Class

    ''' <summary>The inspection's revision history.</summary>
    Partial Public Class InspectionInfo
        Public ReadOnly Revisions As New List(Of String)
        Public Sub AddSystemRevision(description As String, detail As String)
            Revisions.Add(description & ": " & detail)
        End Sub
    End Class

End Namespace
