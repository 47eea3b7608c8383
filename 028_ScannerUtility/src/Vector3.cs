namespace ScannerUtility;

/// <summary>
/// A point or direction in machine coordinates, in double precision (System.Numerics.Vector3 is
/// single precision).
/// </summary>
public readonly struct Vector3(double x, double y, double z)
{
    public double X { get; } = x;
    public double Y { get; } = y;
    public double Z { get; } = z;

    public double Magnitude() => Math.Sqrt(X * X + Y * Y + Z * Z);

    /// <summary>The unit vector of the same direction (a zero vector gives NaN components).</summary>
    public Vector3 Normalize()
    {
        double m = Magnitude();
        return new Vector3(X / m, Y / m, Z / m);
    }

    public Vector3 Cross(Vector3 b) => new(Y * b.Z - Z * b.Y, Z * b.X - X * b.Z, X * b.Y - Y * b.X);

    public static Vector3 operator +(Vector3 a, Vector3 b) => new(a.X + b.X, a.Y + b.Y, a.Z + b.Z);
    public static Vector3 operator -(Vector3 a, Vector3 b) => new(a.X - b.X, a.Y - b.Y, a.Z - b.Z);
}
