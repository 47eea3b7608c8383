/*
 * Scans a blend taught as a list of points. It makes contact at the first point along a stored
 * direction, then drives the probe through every point in order as linear scan segments. Each step
 * returns the controller's error text on failure or null on success.
 */
using System.Collections.Generic;
using BribeDor;
using System.Linq;


namespace ScannerUtility.Scanners;

internal class Blend(Vector3 normal, List<Vector3> points) : IInterface
{
    public Vector3 _normal { get; set; } = normal;
    public List<Vector3> _points { get; set; } = points;

    public string? MakeContact(ClassController ctrl, short handle, bool moveComplete)
    {
        // An empty point list throws here when the first point is read.
        ControllerErrorCodes err = ctrl.Scanner.MakeContactVector(handle, ScanContactTypes.StopAtTargetScanContactType, _points[0].X, _points[0].Y, _points[0].Z, _normal.X, _normal.Y, _normal.Z, moveComplete);

        if (err != ControllerErrorCodes.motionOk)
            return ctrl.ErrorText(err);

        return null;
    }

    public string? Scan(ClassController ctrl, short handle, double interval, short n, double diameter, bool moveComplete)
    {
        // Segments to all but the last point pass false for moveComplete, and only the final
        // segment below passes the caller's flag. With six points, indices 0 to 4 are sent here
        // and point 5 is sent last.
        for (int i = 0; i < _points.Count - 1; ++i)
        {
            ControllerErrorCodes err = ctrl.Scanner.ScanLinear(handle,
            ScanDataIntervalTypes.ScanDataPositionBaseIntervalType,
            interval,
            _points[i].X,
            _points[i].Y,
            _points[i].Z,
            false);

            if (err != ControllerErrorCodes.motionOk)
                return ctrl.ErrorText(err);
        }

        {
            ControllerErrorCodes err = ctrl.Scanner.ScanLinear(handle,
            ScanDataIntervalTypes.ScanDataPositionBaseIntervalType,
            interval,
            _points.Last().X,
            _points.Last().Y,
            _points.Last().Z,
            moveComplete);

            if (err != ControllerErrorCodes.motionOk)
                return ctrl.ErrorText(err);
        }

        return null;
    }

    public string? Scan2(ClassController ctrl, short handle, double interval, short n, double diameter, bool moveComplete)
    {
        // Callers must not use Scan2 for a blend because it always throws.
        throw new System.NotSupportedException();
    }

    public string? InterpretResult(List<ClassScanItem> items, ClassPoint probeOffset)
    {
        return null;
    }

    public bool IsComplete() => true;
}
