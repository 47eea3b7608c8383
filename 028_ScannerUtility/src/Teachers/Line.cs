/*
 * Teachers that take two or three probe points and build line-based scanners. Each one negates and
 * normalises the first point's probe vector, then removes its component along the start-to-end
 * vector with two cross products, giving a unit contact direction perpendicular to the line.
 * Messages report the line length and unit direction plus the adjusted vector.
 */
using ScannerUtility.Scanners;
using System.Collections.Generic;

namespace ScannerUtility.Teachers;

internal class Line() : Base(2)
{ 
    public override (Scanners.IInterface, IEnumerable<string>) GenerateScanner()
    {
        // The probe vector is negated before it is used as the contact direction.
        Vector3 direction = new Vector3(-Points[0].Vector.x, -Points[0].Vector.y, -Points[0].Vector.z).Normalize();
        Vector3 start = new Vector3(Points[0].Point.x, Points[0].Point.y, Points[0].Point.z);
        Vector3 end = new Vector3(Points[1].Point.x, Points[1].Point.y, Points[1].Point.z);
        // normal is the unnormalised start-to-end vector, and its magnitude is the reported
        // length; for example, (0,0,0) to (10,0,0) gives 10.
        Vector3 normal = (end - start);
        Vector3 normalNormalised = normal.Normalize();

        // normal × (direction × normal) keeps only the part of direction perpendicular to the
        // line. For example, direction (0.6, -0.8, 0) and normal (10, 0, 0) give a first cross of
        // (0, 0, 8), normalised to (0, 0, 1), then (0, -10, 0), normalised to (0, -1, 0). If
        // direction is parallel to the line, the first cross product is the zero vector.
        Vector3 tempVectorNormalisedYAxis = direction.Cross(normal).Normalize();
        direction = normal.Cross(tempVectorNormalisedYAxis).Normalize();

        // Length and components are printed with default formatting, not F3.
        return (new Scanners.Line(direction, start, end), [$"Measured Line, length {normal.Magnitude()}, direction ({normalNormalised.X}, {normalNormalised.Y}, {normalNormalised.Z})",
                                                   $"Probe Vector ({direction.X}, {direction.Y}, {direction.Z})"]);                                                 
    }
}

/// <summary>
/// Like Line but needs three points; the third is passed on as the scanner's fourth point.
/// </summary>
internal class UnkChain() : Base(3)
{
    public override (Scanners.IInterface, IEnumerable<string>) GenerateScanner()
    {
        Vector3 direction = new Vector3(-Points[0].Vector.x, -Points[0].Vector.y, -Points[0].Vector.z).Normalize();
        Vector3 start = new Vector3(Points[0].Point.x, Points[0].Point.y, Points[0].Point.z);
        Vector3 end = new Vector3(Points[1].Point.x, Points[1].Point.y, Points[1].Point.z);
        Vector3 fourth = new Vector3(Points[2].Point.x, Points[2].Point.y, Points[2].Point.z);
        Vector3 normal = (end - start);
        Vector3 normalNormalised = normal.Normalize();

        Vector3 tempVectorNormalisedYAxis = direction.Cross(normal).Normalize();
        direction = normal.Cross(tempVectorNormalisedYAxis).Normalize();

        // The unit line vector is passed as the scanner's last argument.
        Vector3 normalIntervalVector = normal.Normalize();

        return (new Scanners.UnkChain(direction, start, end, fourth, normalIntervalVector), [$"Measured Line, length {normal.Magnitude()}, direction ({normalNormalised.X}, {normalNormalised.Y}, {normalNormalised.Z})",
                                                   $"Normal Vector ({direction.X}, {direction.Y}, {direction.Z})"]);
    }
}

/// <summary>
/// Two-point teacher with the same direction construction as Line, building a cylinder scanner.
/// </summary>
internal class UnkCylinder() : Base(2)
{
    public override (Scanners.IInterface, IEnumerable<string>) GenerateScanner()
    {
        Vector3 direction = new Vector3(-Points[0].Vector.x, -Points[0].Vector.y, -Points[0].Vector.z).Normalize();
        Vector3 start = new Vector3(Points[0].Point.x, Points[0].Point.y, Points[0].Point.z);
        Vector3 end = new Vector3(Points[1].Point.x, Points[1].Point.y, Points[1].Point.z);
        Vector3 normal = (end - start);
        Vector3 normalNormalised = normal.Normalize();

        Vector3 tempVectorNormalisedYAxis = direction.Cross(normal).Normalize();
        direction = normal.Cross(tempVectorNormalisedYAxis).Normalize();

        Vector3 normalIntervalVector = normal.Normalize();

        return (new Scanners.UnkCylinder(direction, start, end, normalIntervalVector), [$"Measured Line, length {normal.Magnitude()}, direction ({normalNormalised.X}, {normalNormalised.Y}, {normalNormalised.Z})",
                                                   $"Normal Vector ({direction.X}, {direction.Y}, {direction.Z})"]);
    }
}

/// <summary>
/// Two-point teacher identical to UnkCylinder, except that it builds a plane scanner.
/// </summary>
internal class UnkPlane() : Base(2)
{
    public override (Scanners.IInterface, IEnumerable<string>) GenerateScanner()
    {
        Vector3 direction = new Vector3(-Points[0].Vector.x, -Points[0].Vector.y, -Points[0].Vector.z).Normalize();
        Vector3 start = new Vector3(Points[0].Point.x, Points[0].Point.y, Points[0].Point.z);
        Vector3 end = new Vector3(Points[1].Point.x, Points[1].Point.y, Points[1].Point.z);
        Vector3 normal = (end - start);
        Vector3 normalNormalised = normal.Normalize();

        Vector3 tempVectorNormalisedYAxis = direction.Cross(normal).Normalize();
        direction = normal.Cross(tempVectorNormalisedYAxis).Normalize();

        Vector3 normalIntervalVector = normal.Normalize();

        return (new Scanners.UnkPlane(direction, start, end, normalIntervalVector), [$"Measured Line, length {normal.Magnitude()}, direction ({normalNormalised.X}, {normalNormalised.Y}, {normalNormalised.Z})",
                                                   $"Normal Vector ({direction.X}, {direction.Y}, {direction.Z})"]);
    }
}

internal class UnkSphere() : Base(2)
{
    public override (Scanners.IInterface, IEnumerable<string>) GenerateScanner()
    {
        Vector3 direction = new Vector3(-Points[0].Vector.x, -Points[0].Vector.y, -Points[0].Vector.z).Normalize();
        Vector3 start = new Vector3(Points[0].Point.x, Points[0].Point.y, Points[0].Point.z);
        Vector3 end = new Vector3(Points[1].Point.x, Points[1].Point.y, Points[1].Point.z);
        Vector3 normal = (end - start);
        Vector3 normalNormalised = normal.Normalize();

        Vector3 unitXAxis = direction.Cross(normal).Normalize();
        direction = normal.Cross(unitXAxis).Normalize();

        Vector3 normalIntervalVector = normal.Normalize();
        // end is replaced by the point one unit from start along the line; for example, start
        // (0,0,0) and taught end (10,0,0) give (1,0,0), while the message still reports a length
        // of 10.
        end = start + normalIntervalVector;

        return (new Scanners.UnkSphere(direction, start, end), [$"Measured Line, length {normal.Magnitude()}, direction ({normalNormalised.X}, {normalNormalised.Y}, {normalNormalised.Z})",
                                                   $"Normal Vector ({direction.X}, {direction.Y}, {direction.Z})"]);
    }
}
