/*
 * Teaches circles from three probe points in the XY or YZ plane. It returns a circle scanner with
 * a measurement message, or a null scanner with a retake message when no circle is computed.
 */
using ScannerUtility.Scanners;
using System.Collections.Generic;

namespace ScannerUtility.Teachers;

internal class CircleXY() : Base(3)
{
    public override (Scanners.IInterface, IEnumerable<string>) GenerateScanner()
    {
        // A null circle yields a null scanner in the tuple, so callers check it before use.
        Circle? circle = Circle.XYFromPoints(Points[0].Point, Points[1].Point, Points[2].Point);

        (Scanners.CircleXY? c, List<string> strs) = circle != null
            ? (new Scanners.CircleXY(circle), new List<string> { $"Measured Circle, radius {circle.Radius:F3}, centre ({circle.Center.X:F3}, {circle.Center.Y:F3}, {circle.Center.Z:F3})" })
            : ((Scanners.CircleXY?)null, ["Invalid Circle centre calculation, please retake..."]);

        return (c, strs);
    }
}

internal class CircleYZ() : Base(3)
{
    public override (Scanners.IInterface, IEnumerable<string>) GenerateScanner()
    {
        // Same as the XY case, but uses YZFromPoints and the YZ scanner.
        Circle? circle = Circle.YZFromPoints(Points[0].Point, Points[1].Point, Points[2].Point);

        (Scanners.CircleYZ? c, List<string> strs) = circle != null
            ? (new Scanners.CircleYZ(circle), new List<string> { $"Measured Circle, radius {circle.Radius:F3}, centre ({circle.Center.X:F3}, {circle.Center.Y:F3}, {circle.Center.Z:F3})" })
            : ((Scanners.CircleYZ?)null, ["Invalid Circle centre calculation, please retake..."]);

        return (c, strs);
    }
}
