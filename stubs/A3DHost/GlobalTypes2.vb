' Stands in for more of the host application's (A3D) Velvovex.GlobalTypes: small geometry
' holders, errors, trace switches and the trace log, typed as 022_VelvovexExtension uses them.
Namespace Global.Velvovex.GlobalTypes

    ''' <summary>A point with a direction.</summary>
    Partial Public Class CoordAndVec
        Public Coordinate As CoOrdinate
        Public Vector As Vector
        Public Sub New()
            Coordinate = New CoOrdinate(True)
            Vector = New Vector(True)
        End Sub
        Public Sub New(c As CoOrdinate, v As Vector)
            Coordinate = c
            Vector = v
        End Sub
        Public ReadOnly Property Valid As Boolean
            Get
                Return Coordinate.Valid AndAlso Vector.Valid
            End Get
        End Property
    End Class

    ''' <summary>An infinite line: a point and a direction.</summary>
    Partial Public Class Line
        Public p As CoOrdinate
        Public v As Vector
    End Class

    Partial Public Class Plane
        Public Origin As CoOrdinate
        Public Normal As Vector
    End Class

    ''' <summary>An axis-aligned box.</summary>
    Partial Public Class BoundingBox
        Public Min As CoOrdinate = New CoOrdinate(True)
        Public Max As CoOrdinate = New CoOrdinate(True)
        Public Sub New()
        End Sub
        Public Sub New(min As CoOrdinate, max As CoOrdinate)
            Me.Min = min
            Me.Max = max
        End Sub
        Public ReadOnly Property Valid As Boolean
            Get
                Return Min.Valid AndAlso Max.Valid
            End Get
        End Property
        ''' <summary>Bottom face corners 0-3, then the top face 4-7 above them.</summary>
        Public ReadOnly Property Corners As CoOrdinate()
            Get
                Return {New CoOrdinate(Min.X, Min.Y, Min.Z), New CoOrdinate(Max.X, Min.Y, Min.Z), New CoOrdinate(Max.X, Max.Y, Min.Z), New CoOrdinate(Min.X, Max.Y, Min.Z),
                        New CoOrdinate(Min.X, Min.Y, Max.Z), New CoOrdinate(Max.X, Min.Y, Max.Z), New CoOrdinate(Max.X, Max.Y, Max.Z), New CoOrdinate(Min.X, Max.Y, Max.Z)}
            End Get
        End Property
    End Class

    Partial Public Class HasCoordinate
        Public Coordinate As CoOrdinate
    End Class

    Partial Public Class A3DException
        Inherits Exception
        Public Sub New()
        End Sub
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(context As String, inner As Exception, message As String)
            MyBase.New(context & ": " & message, inner)
        End Sub
    End Class

    ''' <summary>Collected error messages.</summary>
    Partial Public Class A3DError
        Private ReadOnly _messages As New List(Of String)
        Public Sub AddMsg(msg As Object, ParamArray context() As Object)
            Dim text = If(TypeOf msg Is Exception, DirectCast(msg, Exception).Message, CStr(msg))
            _messages.Add(If(context.Length > 0, String.Join(" ", context) & ": ", "") & text)
        End Sub
        ''' <summary>Further error texts by key.</summary>
        Public ReadOnly Data As New Dictionary(Of String, String)
        Public ReadOnly Property IsEmpty As Boolean
            Get
                Return _messages.Count = 0 AndAlso Data.Count = 0
            End Get
        End Property
        Public Function GetAdditionalData(separator As String) As String
            Return String.Join(If(separator, "") & Environment.NewLine, _messages.Concat(Data.Values))
        End Function
    End Class

    Public Class Pair(Of T1, T2)
        Public Property First As T1
        Public Property Second As T2
        Public Sub New(first As T1, second As T2)
            Me.First = first
            Me.Second = second
        End Sub
    End Class

    ''' <summary>The host's trace switches.</summary>
    Partial Public Module Instrumentation
        Public TS_CAD As New TraceSwitch("TS_CAD", "CAD extension", "Warning")
        Public TS_Settings As New TraceSwitch("TS_Settings", "Settings", "Warning")
        ''' <summary>The trace logs, as Instrumentation.Tracer.MyTrace.</summary>
        Public ReadOnly Tracer As New TraceLogs
        Public ReadOnly DebugTracer As New TraceLogs
    End Module

    Public Class TraceLogs
        Public ReadOnly Property MyTrace As TraceLog
            Get
                Return TraceLog.Main
            End Get
        End Property
        Public ReadOnly Property MyDebugTrace As TraceLog
            Get
                Return TraceLog.Debug
            End Get
        End Property
    End Class

    ''' <summary>The host's trace log: writes to System.Diagnostics.Trace when the switch allows.</summary>
    Public Class TraceLog
        Public Shared ReadOnly Main As New TraceLog
        Public Shared ReadOnly Debug As New TraceLog
        Public Sub LogCallInfo(ts As TraceSwitch)
            LogCallInfo(ts, TraceEventType.Verbose)
        End Sub
        Public Sub LogCallInfo(ts As TraceSwitch, level As TraceEventType, ParamArray args() As Object)
            If ts IsNot Nothing AndAlso ts.Level >= ToLevel(level) Then Trace.WriteLine(New StackFrame(1).GetMethod().Name & " " & String.Concat(args), ts.DisplayName)
        End Sub
        Public Sub InformationMsg(ts As TraceSwitch, msg As String)
            If ts IsNot Nothing AndAlso ts.TraceInfo Then Trace.WriteLine(msg, ts.DisplayName)
        End Sub
        Public Sub ErrorMsg(ts As TraceSwitch, msg As String)
            If ts IsNot Nothing AndAlso ts.TraceError Then Trace.WriteLine(msg, ts.DisplayName)
        End Sub
        Public Sub WarningMsg(ts As TraceSwitch, msg As String)
            If ts IsNot Nothing AndAlso ts.TraceWarning Then Trace.WriteLine(msg, ts.DisplayName)
        End Sub
        Private Shared Function ToLevel(t As TraceEventType) As TraceLevel
            Select Case t
                Case TraceEventType.Critical, TraceEventType.Error : Return TraceLevel.Error
                Case TraceEventType.Warning : Return TraceLevel.Warning
                Case TraceEventType.Information : Return TraceLevel.Info
                Case Else : Return TraceLevel.Verbose
            End Select
        End Function
    End Class

    Partial Public Module Tracer
        Public ReadOnly MyTrace As TraceLog = TraceLog.Main
    End Module

    Partial Public Module DebugTracer
        Public ReadOnly MyDebugTrace As TraceLog = TraceLog.Debug
    End Module

    ''' <summary>A shape picked in the viewer, with its analytic parameters where known.</summary>
    Partial Public Class CADShapeDetails
        Public Enum ShapeType
            Undefined
            Unknown
            Plane
            Cylinder
            Cone
            Sphere
            Torus
            Circle
            Line
            BezierSurface
            BsplineSurface
            SurfaceOfRevolution
            SurfaceOfExtrusion
            OffsetSurface
        End Enum
        Public Type As ShapeType
        Public FaceId As Integer
        Public Origin As Double() = {0, 0, 0}
        Public Normal As Double() = {0, 0, 1}
        Public Direction As Double() = {0, 0, 1}
        Public Apex As Double() = {0, 0, 0}
        Public PickedPoint As Double() = {0, 0, 0}
        Public Radius As Double
        Public Length As Double
        Public Angle As Double
        Public MaxCurv As Double
    End Class

End Namespace
