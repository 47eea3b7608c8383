' Builds a probe head model from three VRML parts plus a stylus-tip sphere at the origin, and
' poses the parts from two axis angles. Each angle setter recomputes all three part transforms, so
' AddToScene must run before either angle is set. The tip stays fixed while the parts sit 100
' units away along a direction that turns with both axes.
Imports System.Numerics

Public Class PH20Head

    Private _ph20BAxis As Visual
    Private _ph20AAxis As Visual
    Private _ph20Body As Visual

    Public Sub AddToScene(ByVal scene As ISceneLayer)
        _ph20BAxis = New VrmlVisual("C:\Development\Libraries\Models_5.10\Models_5.10\Heads\PH20\LA-3007-1598-E.wrl")
        _ph20BAxis.Description = "PH20 B-Axis"
        _ph20AAxis = New VrmlVisual("C:\Development\Libraries\Models_5.10\Models_5.10\Heads\PH20\LA-3007-1605-E.wrl")
        _ph20AAxis.Description = "PH20 A-Axis"
        _ph20Body = New VrmlVisual("C:\Development\Libraries\Models_5.10\Models_5.10\Heads\PH20\LA-3007-1599-H_B_AXIS.wrl")
        _ph20Body.Description = "PH20"
        scene.Add(New SphereVisual(New GlobalTypes.CoOrdinate(0, 0, 0), 2) With {
            .Description = "Stylus Tip"
        })
        scene.Add(_ph20BAxis)
        scene.Add(_ph20AAxis)
        scene.Add(_ph20Body)
    End Sub

    Private _aAxisDegrees As Double
    Private _bAxisDegrees As Double

    Public Property AAxisDegrees As Double
        Get
            Return _aAxisDegrees
        End Get
        Set(value As Double)
            _aAxisDegrees = value
            UpdateTransforms()
        End Set
    End Property

    Public Property BAxisDegrees As Double
        Get
            Return _bAxisDegrees
        End Get
        Set(value As Double)
            _bAxisDegrees = value
            UpdateTransforms()
        End Set
    End Property

    Private Sub UpdateTransforms()

        ' Converts degrees to radians; the rotations below take single precision, as
        ' System.Numerics requires.
        Dim a1 As Double = _aAxisDegrees * (Math.PI / 180.0)
        Dim a2 As Double = _bAxisDegrees * (Math.PI / 180.0)

        Dim q0 As Quaternion = Quaternion.CreateFromAxisAngle(Vector3.UnitZ, CSng(a2))
        Dim q1 As Quaternion = Quaternion.CreateFromAxisAngle(Vector3.UnitX, CSng(a1))
        ' m1 combines the B-axis turn about Z with the A-axis tilt about X, while m0 is the B-axis
        ' turn alone.
        Dim m1 As Matrix4x4 = Matrix4x4.CreateFromQuaternion(q0 * q1)

        Dim m0 As Matrix4x4 = Matrix4x4.CreateFromQuaternion(q0)
        ' Direction from tip to head. With A at 0 the vector stays (0,0,100) whatever B is,
        ' because turning about Z leaves it unchanged.
        Dim offsetDirection As Vector3 = Vector3.Transform(New Vector3(0, 0, 100), m1)

        Dim t1 As New A3DUtilities.Transform
        ' Copies the 3x3 rotation part of each matrix, element by element, into the transform.
        t1.RotationMatrix(0, 0) = m0.M11
        t1.RotationMatrix(0, 1) = m0.M12
        t1.RotationMatrix(0, 2) = m0.M13
        t1.RotationMatrix(1, 0) = m0.M21
        t1.RotationMatrix(1, 1) = m0.M22
        t1.RotationMatrix(1, 2) = m0.M23
        t1.RotationMatrix(2, 0) = m0.M31
        t1.RotationMatrix(2, 1) = m0.M32
        t1.RotationMatrix(2, 2) = m0.M33

        Dim t2 As New A3DUtilities.Transform
        t2.RotationMatrix(0, 0) = m1.M11
        t2.RotationMatrix(0, 1) = m1.M12
        t2.RotationMatrix(0, 2) = m1.M13
        t2.RotationMatrix(1, 0) = m1.M21
        t2.RotationMatrix(1, 1) = m1.M22
        t2.RotationMatrix(1, 2) = m1.M23
        t2.RotationMatrix(2, 0) = m1.M31
        t2.RotationMatrix(2, 1) = m1.M32
        t2.RotationMatrix(2, 2) = m1.M33
        t2.SetTranslation(New GlobalTypes.CoOrdinate(offsetDirection.X, offsetDirection.Y, offsetDirection.Z))
        t1.SetTranslation(New GlobalTypes.CoOrdinate(offsetDirection.X, offsetDirection.Y, offsetDirection.Z))

        ' The body only gets the translation, so it never rotates. The B part turns with B alone
        ' and the A part with both angles, and all three share one translation.
        Dim t0 As New A3DUtilities.Transform(offsetDirection.X, offsetDirection.Y, offsetDirection.Z)

        _ph20BAxis.Transform = t1
        _ph20AAxis.Transform = t2
        _ph20Body.Transform = t0

    End Sub

End Class
