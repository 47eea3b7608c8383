' Stands in for more of the host application's core (A3D): feature geometry definitions,
' dimensions, program steps and events, drawing layers and the probe kinematics, typed as
' 022_VelvovexExtension reads them.
Imports Velvovex.A3DUtilities
Imports Velvovex.DME
Imports Velvovex.GlobalTypes

Namespace Global.Velvovex.A3DCore


    Public Class HostSettings
        Public Class SetUpSettings
            Public TouchMode As Boolean
        End Class
        Public Class PreferenceSettings
            Public ShowContactPoints As Boolean
        End Class
        Public SetUp As New SetUpSettings
        Public Preferences As New PreferenceSettings
    End Class

    ''' <summary>How well each measured point fitted the feature.</summary>
    Public Class DataPointsFitInfo
        Public Class DataPointFit
            Public PointError As Double
        End Class
        Public DataPointFits As New List(Of DataPointFit)
        Public ReadOnly Property StandardDeviation As Double
            Get
                If DataPointFits.Count < 2 Then Return 0
                Dim m = DataPointFits.Average(Function(f) f.PointError)
                Return Math.Sqrt(DataPointFits.Sum(Function(f) (f.PointError - m) ^ 2) / (DataPointFits.Count - 1))
            End Get
        End Property
    End Class

    Partial Public Class FeatureDefinition
        Public DataPointsFitInfo As New DataPointsFitInfo
    End Class

    Partial Public Class PointDefinition
        Public Centre As CoOrdinate
        Public Point As CoOrdinate
    End Class

    Partial Public Class CircleDefinition
        Public Centre As CoOrdinate
        Public Plane As New Plane
        Public Rad As Double
        Public StartAngle As Double
        Public EndAngle As Double = 360
    End Class

    Partial Public Class LineDefinition
        Public End1 As CoOrdinate
        Public End2 As CoOrdinate
        Public Plane As New Plane
        Public Direction As Vector
        Public ExtendedLength As Double
    End Class

    Partial Public Class PlaneDefinition
        Public Plane As New Plane
        Public Extents As New List(Of CoOrdinate)
        Public ReadOnly Property Extent(i As Integer) As CoOrdinate
            Get
                Return Extents(i)
            End Get
        End Property
        Public ReadOnly Property ExtentCount As Integer
            Get
                Return Extents.Count
            End Get
        End Property
    End Class

    Partial Public Class CylinderDefinition
        Public End1 As CoOrdinate
        Public AxisDirection As Vector
        Public Length As Double
        Public Rad As Double
    End Class

    Partial Public Class ConeDefinition
        Public End1 As CoOrdinate
        Public Direction As Vector
        Public Extent1 As Double
        Public Extent2 As Double
        Public RadAtEnd1 As Double
        Public RadAtEnd2 As Double
        Public ConeAngle As Double
    End Class

    Partial Public Class SphereDefinition
        Public Centre As CoOrdinate
        Public Rad As Double
    End Class

    Partial Public Class CurveSurfaceDefinition
        Public ContactPoints As New List(Of CoOrdinate)
        Public CentrePoints As New List(Of CoOrdinate)
        Public Closed As Boolean
        Public Smooth As Boolean
        Public Length As Double
    End Class

    ''' <summary>A step of a feature's measuring program.</summary>
    Partial Public Class ProgramStep
        Public Enum StepPurpose
            Measure
            Position
            MoveVia
            Approach
            Retract
        End Enum
        Public Purpose As StepPurpose
        Public MoveTo As CoOrdinate
        Public CircularMoveCenter As CoOrdinate
        Public PlungeRiseDirection As Vector
    End Class

    Partial Public Class CNCProgram
        Partial Public Class ProgramEventArgs
            Inherits EventArgs
            Public CurrentWorkpiece As Workpiece
            Public CurrentFeature As Feature
        End Class
    End Class

    Partial Public Class Feature
        Public Shared Function MoveColour(purpose As ProgramStep.StepPurpose) As Color
            Return If(purpose = ProgramStep.StepPurpose.MoveVia, Color.Orange, Color.Blue)
        End Function
    End Class

End Namespace

Namespace Global.Velvovex.GlobalTypes

    Partial Public Class ProgramManager
        Public ProgramActive As Boolean
    End Class

    Partial Public Class Dimensions
        <Flags>
        Public Enum ChangeDescription
            None = 0
            _Nominal_Value = 1
            _Toleranced_Values = 2
            DimensionsSettingsChanged = 4
            All = 7
        End Enum
    End Class

    ''' <summary>A dimension between features.</summary>
    Partial Public Class Dimension
        Public Class EndPoint
            Public Feature As Velvovex.A3DCore.Feature
        End Class
        Public ID As Guid = Guid.NewGuid()
        Public EndPoint1 As New EndPoint
        Public Description As String
    End Class

    ''' <summary>A view of the 3-D scene: its camera and interaction handler.</summary>
    Partial Public Class IView
        Public Camera As New SceneCamera
        Public TheInteractionHandler As IInteractionHandler
    End Class

    ''' <summary>The viewer's camera.</summary>
    Public Class SceneCamera
        Public WorldTransform As New Transform
    End Class

    Public Enum ArrowLocationEnum
        None
        Start
        Middle
        [End]
        Both
    End Enum

    Partial Public Class ArrowStyle
        Public Location As ArrowLocationEnum
        Public Size As Double = 1
        Public Ratio As Double = 2
        Public Sub New(location As ArrowLocationEnum, Optional size As Double = 1, Optional ratio As Double = 2)
            Me.Location = location
            Me.Size = size
            Me.Ratio = ratio
        End Sub
    End Class

    ''' <summary>A box of any orientation (the probe's parts).</summary>
    Partial Public Class BoundingBoxFreelyOriented
    End Class

    Partial Public Class ProbeKinematics
        Public Boxes As New List(Of BoundingBoxFreelyOriented)
        Public Function GetBoundingBoxesAt(direction As Vector) As List(Of BoundingBoxFreelyOriented)
            Return Boxes
        End Function
    End Class

    ''' <summary>The report worker base: a report section as Typst markup.</summary>
    Partial Public Class ReportEvoWorker
        Public Overridable Function GetTypst(theFeature As Velvovex.A3DCore.Feature, WP As Velvovex.A3DCore.Workpiece, section As ReportSectionCADFeatures, pageStatus As ReportPageHelper, tempFolder As String, firstFeature As Boolean) As String
            Return ""
        End Function
        Public Overridable Function GetTypst(theDimension As Dimension, WP As Velvovex.A3DCore.Workpiece, section As ReportSectionCADDimensions, pageStatus As ReportPageHelper, tempFolder As String, isFirstItem As Boolean) As String
            Return ""
        End Function
    End Class

    ''' <summary>Temporary files of a report run.</summary>
    Public Class BackgroundTempSession
        Public Shared ReadOnly Property Current As New BackgroundTempSession
        Public Function CreateTempFile(path As String) As String
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
            Return path
        End Function
    End Class

End Namespace

Namespace Global.Velvovex.A3DUtilities

    Partial Public Class ListViewComparer
        Implements IComparer
        Private ReadOnly _column As Integer
        Private ReadOnly _order As SortOrder
        Public Sub New(column As Integer, order As SortOrder)
            _column = column
            _order = order
        End Sub
        Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
            Dim a = DirectCast(x, ListViewItem), b = DirectCast(y, ListViewItem)
            Dim sa = If(_column < a.SubItems.Count, a.SubItems(_column).Text, "")
            Dim sb = If(_column < b.SubItems.Count, b.SubItems(_column).Text, "")
            Dim r = String.Compare(sa, sb, StringComparison.CurrentCultureIgnoreCase)
            Return If(_order = SortOrder.Descending, -r, r)
        End Function
    End Class

End Namespace

Namespace Global.Velvovex.A3DCommonUI

    Partial Public Class DrawingCollection
        <Flags>
        Public Enum MainLayerTypes
            None = 0
            Features = 1
            Dimensions = 2
            CAD = 4
            ProbePath = 8
            SafeVolumes = 16
            All = 31
        End Enum
        ''' <summary>Which layers need redrawing.</summary>
        Public Class DrawingLayerType
            Public ReadOnly Layers As MainLayerTypes
            Public Sub New(layers As MainLayerTypes)
                Me.Layers = layers
            End Sub
            Public Function Contains(layer As MainLayerTypes) As Boolean
                Return (Layers And layer) <> 0
            End Function
            Public Shared Widening Operator CType(layers As MainLayerTypes) As DrawingLayerType
                Return New DrawingLayerType(layers)
            End Operator
        End Class
    End Class

End Namespace
