''' <summary>
''' Converts coordinates and vectors between the application's GlobalTypes and the CAD library's
''' CADTypes by copying components one-to-one; converting a vector back also passes True to the
''' Vector constructor.
''' </summary>
Public Class Conversions

  Public Shared Function ToCAD(c As GlobalTypes.CoOrdinate) As CADTypes.Coordinate3D
    Return New CADTypes.Coordinate3D(c.X, c.Y, c.Z)
  End Function

  Public Shared Function FromCAD(c As CADTypes.Coordinate3D) As GlobalTypes.CoOrdinate
    Return New GlobalTypes.CoOrdinate(c.X, c.Y, c.Z)
  End Function

  Public Shared Function ToCAD(v As GlobalTypes.Vector) As CADTypes.Vector3D
    Return New CADTypes.Vector3D(v.i, v.j, v.k)
  End Function

  Public Shared Function FromCAD(v As CADTypes.Vector3D) As GlobalTypes.Vector
    Return New GlobalTypes.Vector(v.i, v.j, v.k, True)
  End Function

End Class
