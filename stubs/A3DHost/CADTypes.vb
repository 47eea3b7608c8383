' Stands in for the host's CAD viewer types (VelvovexCADInterface.CADTypes) that
' 022_VelvovexExtension uses: positions and directions, saved camera views.
Namespace Global.VelvovexCADInterface.CADTypes

    Partial Public Structure Coordinate3D
        Public X As Double
        Public Y As Double
        Public Z As Double
        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub
        Public Sub New(xyz As Double())
            Me.New(xyz(0), xyz(1), xyz(2))
        End Sub
        Public Function Distance(c As Coordinate3D) As Double
            Return Math.Sqrt((X - c.X) ^ 2 + (Y - c.Y) ^ 2 + (Z - c.Z) ^ 2)
        End Function
        Public Shared Operator +(c As Coordinate3D, v As Vector3D) As Coordinate3D
            Return New Coordinate3D(c.X + v.i, c.Y + v.j, c.Z + v.k)
        End Operator
    End Structure

    Partial Public Structure Vector3D
        Public i As Double
        Public j As Double
        Public k As Double
        Public Sub New(i As Double, j As Double, k As Double)
            Me.i = i : Me.j = j : Me.k = k
        End Sub
        Public Sub New(ijk As Double())
            Me.New(ijk(0), ijk(1), ijk(2))
        End Sub
        Public Shared Operator *(v As Vector3D, d As Double) As Vector3D
            Return New Vector3D(v.i * d, v.j * d, v.k * d)
        End Operator
    End Structure

    Partial Public Structure Coordinate2D
        Public X As Double
        Public Y As Double
        Public Sub New(x As Double, y As Double)
            Me.X = x : Me.Y = y
        End Sub
    End Structure

    ''' <summary>A saved camera view with its picture.</summary>
    Partial Public Class CameraView
        Public Valid As Boolean
        Public Transparency As Double
        Public ViewMatrix As Double()
        <Xml.Serialization.XmlIgnore>
        Public ViewImage As Image
        Public zSer_ImageData As Byte()
    End Class

End Namespace

Namespace Global.VelvovexCADInterface.CADTypes

    ''' <summary>How the viewer draws the model, the probe and the axis cross.</summary>
    Partial Public Structure DisplayOptions
        Public Structure AxisCross
            Public ShowAxisCross As Object
            Public AxisCrossSize As Object
            Public Origin As Object
            Public MinSizePixels As Object
            Public MarginPixels As Object
            Public ShowRotationCube As Object
            Public RotationCubeSize As Object
        End Structure
        Public ShowProbeApproach As Object
        Public MeshDeviation As Object
        Public PointSize As Object
        Public ProbeTransparency As Object
        Public AxisCrossOptions As AxisCross
    End Structure

    ''' <summary>The viewer's colours.</summary>
    Partial Public Structure DisplayColours
        Public Model As Object
        Public ModelWires As Object
        Public Background As Object
        Public CADOutput As Object
        Public MarkupText As Object
        Public MarkupTextBackground As Object
        Public Probe As Object
        Public ProbeTriggered As Object
        Public Selection As Object
        Public PreSelection As Object
        Public Stylus As Object
        Public ApproachLine As Object
    End Structure

End Namespace
