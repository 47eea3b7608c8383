' Stands in for the host application's (A3D) basic geometry types in Velvovex.GlobalTypes,
' typed as 022_VelvovexExtension uses them. CoOrdinate and Vector stay blittable (three Doubles):
' the plug-in marshals them to the geometry kernel.
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization

Namespace Global.Velvovex.GlobalTypes

    <StructLayout(LayoutKind.Sequential)>
    Partial Public Structure CoOrdinate
        Public X As Double
        Public Y As Double
        Public Z As Double

        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub
        ''' <summary>An invalid coordinate (True), to be set later, or the origin (False).</summary>
        Public Sub New(invalid As Boolean)
            If invalid Then InValidate()
        End Sub
        Public Sub New(c As CoOrdinate)
            X = c.X : Y = c.Y : Z = c.Z
        End Sub
        Public Sub New(v As Vector)
            X = v.i : Y = v.j : Z = v.k
        End Sub
        ''' <summary>From a late-bound CoOrdinate or Vector.</summary>
        Public Sub New(o As Object)
            Dim c As CoOrdinate = If(TypeOf o Is Vector, New CoOrdinate(DirectCast(o, Vector)), DirectCast(o, CoOrdinate))
            X = c.X : Y = c.Y : Z = c.Z
        End Sub

        Public Shared ReadOnly Property Origin As CoOrdinate
            Get
                Return New CoOrdinate(0, 0, 0)
            End Get
        End Property
        Public ReadOnly Property Valid As Boolean
            Get
                Return Not (Double.IsNaN(X) OrElse Double.IsNaN(Y) OrElse Double.IsNaN(Z))
            End Get
        End Property
        Public ReadOnly Property IsEffectivelyZero As Boolean
            Get
                Return Math.Abs(X) < 0.000001 AndAlso Math.Abs(Y) < 0.000001 AndAlso Math.Abs(Z) < 0.000001
            End Get
        End Property
        Public Sub InValidate()
            X = Double.NaN : Y = Double.NaN : Z = Double.NaN
        End Sub
        Public Sub Zero()
            X = 0 : Y = 0 : Z = 0
        End Sub
        Public Sub SetAs(x As Double, y As Double, z As Double)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub
        Public Function Distance(c As CoOrdinate) As Double
            Return Math.Sqrt((X - c.X) ^ 2 + (Y - c.Y) ^ 2 + (Z - c.Z) ^ 2)
        End Function
        ''' <summary>Distance from the origin.</summary>
        Public ReadOnly Property Length As Double
            Get
                Return Math.Sqrt(X * X + Y * Y + Z * Z)
            End Get
        End Property
        ''' <summary>The same point as the CAD viewer's type.</summary>
        Public Function ToCAD() As VelvovexCADInterface.CADTypes.Coordinate3D
            Return New VelvovexCADInterface.CADTypes.Coordinate3D(X, Y, Z)
        End Function
        ''' <summary>The point reached by going <paramref name="length"/> along <paramref name="v"/>.</summary>
        Public Function Project(v As Vector, length As Double) As CoOrdinate
            Return New CoOrdinate(X + v.i * length, Y + v.j * length, Z + v.k * length)
        End Function
        Public Overrides Function ToString() As String
            Return String.Format("{0:0.0000}, {1:0.0000}, {2:0.0000}", X, Y, Z)
        End Function

        Public Shared Operator +(a As CoOrdinate, b As CoOrdinate) As CoOrdinate
            Return New CoOrdinate(a.X + b.X, a.Y + b.Y, a.Z + b.Z)
        End Operator
        Public Shared Operator -(a As CoOrdinate, b As CoOrdinate) As CoOrdinate
            Return New CoOrdinate(a.X - b.X, a.Y - b.Y, a.Z - b.Z)
        End Operator
        Public Shared Operator +(a As CoOrdinate, b As Vector) As CoOrdinate
            Return New CoOrdinate(a.X + b.i, a.Y + b.j, a.Z + b.k)
        End Operator
        Public Shared Operator -(a As CoOrdinate, b As Vector) As CoOrdinate
            Return New CoOrdinate(a.X - b.i, a.Y - b.j, a.Z - b.k)
        End Operator
        Public Shared Operator *(a As CoOrdinate, d As Double) As CoOrdinate
            Return New CoOrdinate(a.X * d, a.Y * d, a.Z * d)
        End Operator
        Public Shared Operator /(a As CoOrdinate, d As Double) As CoOrdinate
            Return New CoOrdinate(a.X / d, a.Y / d, a.Z / d)
        End Operator
        ''' <summary>Dot product of a position difference with a direction.</summary>
        Public Shared Operator *(a As CoOrdinate, v As Vector) As Double
            Return a.X * v.i + a.Y * v.j + a.Z * v.k
        End Operator
        Public Shared Operator =(a As CoOrdinate, b As CoOrdinate) As Boolean
            Return a.X = b.X AndAlso a.Y = b.Y AndAlso a.Z = b.Z
        End Operator
        Public Shared Operator <>(a As CoOrdinate, b As CoOrdinate) As Boolean
            Return Not a = b
        End Operator
        Public Shared Widening Operator CType(v As Vector) As CoOrdinate
            Return New CoOrdinate(v.i, v.j, v.k)
        End Operator
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Partial Public Structure Vector
        Public i As Double
        Public j As Double
        Public k As Double

        Public Enum VectorAxis
            XAxis
            YAxis
            ZAxis
        End Enum

        Public Sub New(i As Double, j As Double, k As Double)
            Me.i = i : Me.j = j : Me.k = k
        End Sub
        Public Sub New(i As Double, j As Double, k As Double, normalise As Boolean)
            Me.i = i : Me.j = j : Me.k = k
            If normalise Then Me.Normalise()
        End Sub
        ''' <summary>An invalid vector (True), to be set later, or a zero vector (False).</summary>
        Public Sub New(invalid As Boolean)
            If invalid Then InValidate()
        End Sub
        Public Sub New(ijk As Double(), normalise As Boolean)
            i = ijk(0) : j = ijk(1) : k = ijk(2)
            If normalise Then Me.Normalise()
        End Sub
        Public Sub New(c As CoOrdinate)
            Me.New(c.X, c.Y, c.Z)
        End Sub
        ''' <summary>From a late-bound CoOrdinate or Vector.</summary>
        Public Sub New(o As Object)
            Dim v As Vector = If(TypeOf o Is CoOrdinate, New Vector(DirectCast(o, CoOrdinate)), DirectCast(o, Vector))
            i = v.i : j = v.j : k = v.k
        End Sub
        Public Sub New(v As Vector)
            i = v.i : j = v.j : k = v.k
        End Sub
        Public Sub New(c As CoOrdinate, normalise As Boolean)
            i = c.X : j = c.Y : k = c.Z
            If normalise Then Me.Normalise()
        End Sub
        ''' <summary>The unit vector from one point towards another.</summary>
        Public Sub New(fromPoint As CoOrdinate, toPoint As CoOrdinate)
            Me.New(toPoint.X - fromPoint.X, toPoint.Y - fromPoint.Y, toPoint.Z - fromPoint.Z, True)
        End Sub

        Public ReadOnly Property Valid As Boolean
            Get
                Return Not (Double.IsNaN(i) OrElse Double.IsNaN(j) OrElse Double.IsNaN(k))
            End Get
        End Property
        Public ReadOnly Property Length As Double
            Get
                Return Math.Sqrt(i * i + j * j + k * k)
            End Get
        End Property
        Public Sub InValidate()
            i = Double.NaN : j = Double.NaN : k = Double.NaN
        End Sub
        Public Sub Normalise()
            Dim l = Length
            If l > 0 Then i /= l : j /= l : k /= l
        End Sub
        Public Function Inverse() As Vector
            Dim v = Me
            v.i = -i : v.j = -j : v.k = -k
            Return v
        End Function
        ''' <summary>Rotates this vector about a machine axis by an angle in radians.</summary>
        Public Sub Rotate(axis As VectorAxis, angle As Double)
            Dim c = Math.Cos(angle), s = Math.Sin(angle)
            Dim a = i, b = j, d = k
            Select Case axis
                Case VectorAxis.XAxis : j = b * c - d * s : k = b * s + d * c
                Case VectorAxis.YAxis : i = a * c + d * s : k = -a * s + d * c
                Case VectorAxis.ZAxis : i = a * c - b * s : j = a * s + b * c
            End Select
        End Sub
        Public Function Dot(v As Vector) As Double
            Return i * v.i + j * v.j + k * v.k
        End Function
        Public Function Cross(v As Vector) As Vector
            Return New Vector(j * v.k - k * v.j, k * v.i - i * v.k, i * v.j - j * v.i)
        End Function
        Public Overrides Function ToString() As String
            Return String.Format("{0:0.000000}, {1:0.000000}, {2:0.000000}", i, j, k)
        End Function

        Public Shared Operator *(v As Vector, d As Double) As Vector
            Dim r = v
            r.i *= d : r.j *= d : r.k *= d
            Return r
        End Operator
        Public Shared Operator +(a As Vector, b As Vector) As Vector
            Return New Vector(a.i + b.i, a.j + b.j, a.k + b.k)
        End Operator
        Public Shared Operator -(a As Vector, b As Vector) As Vector
            Return New Vector(a.i - b.i, a.j - b.j, a.k - b.k)
        End Operator
        Public Shared Operator *(d As Double, v As Vector) As Vector
            Return v * d
        End Operator
        ''' <summary>Dot product of a direction with a position.</summary>
        Public Shared Operator *(v As Vector, c As CoOrdinate) As Double
            Return v.i * c.X + v.j * c.Y + v.k * c.Z
        End Operator
        Public Shared Operator =(a As Vector, b As Vector) As Boolean
            Return a.i = b.i AndAlso a.j = b.j AndAlso a.k = b.k
        End Operator
        Public Shared Operator <>(a As Vector, b As Vector) As Boolean
            Return Not a = b
        End Operator
    End Structure

    ''' <summary>A colour that XML settings can hold.</summary>
    Partial Public Class SerialisableColour
        Public Sub New()
        End Sub
        Public Sub New(c As Color)
            Colour = c
        End Sub
        <XmlIgnore>
        Public Property Colour As Color
        Public Property ARGB As Integer
            Get
                Return Colour.ToArgb()
            End Get
            Set(value As Integer)
                Colour = Color.FromArgb(value)
            End Set
        End Property
        Public Shared Widening Operator CType(c As Color) As SerialisableColour
            Return New SerialisableColour(c)
        End Operator
        Public Shared Widening Operator CType(c As SerialisableColour) As Color
            If c Is Nothing Then Return Color.Empty
            Return c.Colour
        End Operator
    End Class

End Namespace
