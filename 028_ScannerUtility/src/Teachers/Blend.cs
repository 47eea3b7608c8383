/*
 * Teaches a blend from six probe points: the first point's probe vector, negated but not
 * normalised, becomes the contact direction, and all six points become the scan path.
 */
using ScannerUtility.Scanners;
using System.Collections.Generic;
using System.Linq;


namespace ScannerUtility.Teachers;

internal class Blend() : Base(6)
{
    public override (Scanners.IInterface, IEnumerable<string>) GenerateScanner()
    {
        Vector3 direction = new(-Points[0].Vector.x, -Points[0].Vector.y, -Points[0].Vector.z);
        List<Vector3> points = [.. Points.Select(p => new Vector3(p.Point.x, p.Point.y, p.Point.z))];

        return (new Scanners.Blend(direction, points), [$"Blend points taken"]);
    }
}
