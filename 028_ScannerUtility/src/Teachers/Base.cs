/*
 * Collects probe points for a teach step until a fixed count is reached, then ignores further
 * points; subclasses turn the collected points into a scanner and messages.
 */
using BribeDor;
using ScannerUtility.Scanners;
using System.Collections.Generic;


namespace ScannerUtility.Teachers;

internal abstract class Base(int pointsRequired)
{
    public abstract (Scanners.IInterface, IEnumerable<string>) GenerateScanner();

    public bool IsFinished { get; private set; }

    public int PointsRequired { get; private set; } = pointsRequired;

    #region Properties
    protected List<ClassProbeItem> Points { get; private set; } = [];
    #endregion

    public int AddProbePoint(ClassProbeItem point)
    {
        if (IsFinished)
            return Points.Count;

        Points.Add(point);

        // Once the count reaches PointsRequired, later calls just return the count;
        // GenerateScanner indexes Points, so it is called only after IsFinished.
        if (Points.Count == PointsRequired)
            IsFinished = true;

        return Points.Count;
    }
}
