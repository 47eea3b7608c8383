/*
 * Scanner types built from taught line data. Each type stores a probe direction plus start and end
 * points, and its MakeContact approaches the start point along that direction, returning the
 * controller's error text or null. Only Line also scans, running one linear segment to the end
 * point; the scan and interpret methods of the other types return null.
 */
using BribeDor;
using System.Collections.Generic;

namespace ScannerUtility.Scanners;

internal class Line(Vector3 direction, Vector3 start, Vector3 end) : IInterface
{
    /// <summary>
    /// The Line teacher passes a unit vector perpendicular to the start-to-end line.
    /// </summary>
    public Vector3 _direction { get; set; } = direction;
    /// <summary>
    /// _start is the contact target and _end is the scan target.
    /// </summary>
    public Vector3 _start { get; set; } = start;
    public Vector3 _end { get; set; } = end;

    public string? MakeContact(ClassController ctrl, short handle, bool moveComplete)
    {
        // ScanLinear in Scan is given only the end point, so MakeContact is called before Scan.
        ControllerErrorCodes err = ctrl.Scanner.MakeContactVector(handle, ScanContactTypes.StopAtTargetScanContactType, _start.X, _start.Y, _start.Z, _direction.X, _direction.Y, _direction.Z, moveComplete);

        if (err != ControllerErrorCodes.motionOk)
            return ctrl.ErrorText(err);

        return null;
    }

    public string? Scan(ClassController ctrl, short handle, double interval, short n, double diameter, bool moveComplete)
    {
        // A single segment to _end; moveComplete is passed straight through, unlike the
        // multi-segment scanners that hold it back until the last segment.
        ControllerErrorCodes err = ctrl.Scanner.ScanLinear(handle,
            ScanDataIntervalTypes.ScanDataPositionBaseIntervalType,
            interval,
            _end.X,
            _end.Y,
            _end.Z,
            moveComplete);

        if (err != ControllerErrorCodes.motionOk)
            return ctrl.ErrorText(err);

        return null;
    }

    public string? Scan2(ClassController ctrl, short handle, double interval, short n, double diameter, bool moveComplete)
    {
        return null;
    }

    public string? InterpretResult(List<ClassScanItem> items, ClassPoint probeOffset)
    {
        return null;
    }

    public bool IsComplete() => true;
}

/// <summary>
/// Holds a third taught point in _fourth alongside the start and end points.
/// </summary>
internal class UnkChain(Vector3 direction, Vector3 start, Vector3 end, Vector3 fourth, Vector3 normalInterval) : IInterface
{
    public Vector3 _direction { get; set; } = direction;
    public Vector3 _start { get; set; } = start;
    public Vector3 _end { get; set; } = end;
    public Vector3 _fourth { get; set; } = fourth;

    /// <summary>
    /// Same contact move as Line: toward _start along _direction, returning the controller's error
    /// text on failure.
    /// </summary>
    public string? MakeContact(ClassController ctrl, short handle, bool moveComplete)
    {
        ControllerErrorCodes err = ctrl.Scanner.MakeContactVector(handle, ScanContactTypes.StopAtTargetScanContactType, _start.X, _start.Y, _start.Z, _direction.X, _direction.Y, _direction.Z, moveComplete);

        if (err != ControllerErrorCodes.motionOk)
            return ctrl.ErrorText(err);

        return null;
    }

    public string? Scan(ClassController ctrl, short handle, double interval, short n, double diameter, bool moveComplete)
    {
        return null;
    }

    public string? Scan2(ClassController ctrl, short handle, double interval, short n, double diameter, bool moveComplete)
    {
        return null;
    }

    public string? InterpretResult(List<ClassScanItem> items, ClassPoint probeOffset)
    {
        return null;
    }

    public bool IsComplete() => true;
}

/// <summary>
/// Built from two taught points by the UnkCylinder teacher, using the same direction construction
/// as Line.
/// </summary>
internal class UnkCylinder(Vector3 direction, Vector3 start, Vector3 end, Vector3 normalInterval) : IInterface
{
    public Vector3 _direction { get; set; } = direction;
    public Vector3 _start { get; set; } = start;
    public Vector3 _end { get; set; } = end;

    /// <summary>
    /// Makes contact at _start along _direction; any code other than motionOk becomes the
    /// controller's error text.
    /// </summary>
    public string? MakeContact(ClassController ctrl, short handle, bool moveComplete)
    {
        ControllerErrorCodes err = ctrl.Scanner.MakeContactVector(handle, ScanContactTypes.StopAtTargetScanContactType, _start.X, _start.Y, _start.Z, _direction.X, _direction.Y, _direction.Z, moveComplete);

        if (err != ControllerErrorCodes.motionOk)
            return ctrl.ErrorText(err);

        return null;
    }

    public string? Scan(ClassController ctrl, short handle, double interval, short n, double diameter, bool moveComplete)
    {
        return null;
    }

    public string? Scan2(ClassController ctrl, short handle, double interval, short n, double diameter, bool moveComplete)
    {
        return null;
    }

    public string? InterpretResult(List<ClassScanItem> items, ClassPoint probeOffset)
    {
        return null;
    }

    public bool IsComplete() => true;
}

/// <summary>
/// Same fields and contact move as UnkCylinder, built by the UnkPlane teacher.
/// </summary>
internal class UnkPlane(Vector3 direction, Vector3 start, Vector3 end, Vector3 normalInterval) : IInterface
{
    public Vector3 _direction { get; set; } = direction;
    public Vector3 _start { get; set; } = start;
    public Vector3 _end { get; set; } = end;

    public string? MakeContact(ClassController ctrl, short handle, bool moveComplete)
    {
        // Returns null on success, so callers treat a null string as no error.
        ControllerErrorCodes err = ctrl.Scanner.MakeContactVector(handle, ScanContactTypes.StopAtTargetScanContactType, _start.X, _start.Y, _start.Z, _direction.X, _direction.Y, _direction.Z, moveComplete);

        if (err != ControllerErrorCodes.motionOk)
            return ctrl.ErrorText(err);

        return null;
    }

    public string? Scan(ClassController ctrl, short handle, double interval, short n, double diameter, bool moveComplete)
    {
        return null;
    }

    public string? Scan2(ClassController ctrl, short handle, double interval, short n, double diameter, bool moveComplete)
    {
        return null;
    }

    public string? InterpretResult(List<ClassScanItem> items, ClassPoint probeOffset)
    {
        return null;
    }

    public bool IsComplete() => true;
}

/// <summary>
/// The teacher sets _end to the point one unit from _start along the line, not to the second taught
/// point.
/// </summary>
internal class UnkSphere(Vector3 direction, Vector3 start, Vector3 end) : IInterface
{
    public Vector3 _direction { get; set; } = direction;
    public Vector3 _start { get; set; } = start;
    public Vector3 _end { get; set; } = end;

    /// <summary>
    /// Contact move toward _start along _direction, as in the other types in this file.
    /// </summary>
    public string? MakeContact(ClassController ctrl, short handle, bool moveComplete)
    {
        ControllerErrorCodes err = ctrl.Scanner.MakeContactVector(handle, ScanContactTypes.StopAtTargetScanContactType, _start.X, _start.Y, _start.Z, _direction.X, _direction.Y, _direction.Z, moveComplete);

        if (err != ControllerErrorCodes.motionOk)
            return ctrl.ErrorText(err);

        return null;
    }

    public string? Scan(ClassController ctrl, short handle, double interval, short n, double diameter, bool moveComplete)
    {
        return null;
    }

    public string? Scan2(ClassController ctrl, short handle, double interval, short n, double diameter, bool moveComplete)
    {
        return null;
    }

    public string? InterpretResult(List<ClassScanItem> items, ClassPoint probeOffset)
    {
        return null;
    }

    public bool IsComplete() => true;
}
