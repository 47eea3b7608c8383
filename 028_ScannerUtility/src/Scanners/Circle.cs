/*
 * Scans a circle lying at a fixed Z. MakeContact brings the probe down over the centre and touches
 * the wall on the +X side. Scan runs a single circular scan, while Scan2 follows a 40-point path
 * of positions with inward normals and then closes the profile. InterpretResult fits a circle to
 * the returned XY data and reports its radius and centre, taking Z from the taught circle.
 */
using BribeDor;
using System;
using System.Collections.Generic;
using System.Linq;

#pragma warning disable IDE0060
namespace ScannerUtility.Scanners;

internal class CircleXY(Circle circle) : IInterface
{
    public Circle _circle { get; set; } = circle;

    public string? MakeContact(ClassController ctrl, short handle, bool moveComplete)
    {
        ControllerErrorCodes err;

        // Moves to 20.0 above the centre in Z, then straight down to centre height, so the contact
        // move starts from the middle of the circle.
        err = ctrl.Motion.Linear(handle, ProbeModeTypes.ProbeProtectType, _circle.Center.X, _circle.Center.Y, _circle.Center.Z + 20.0, false);
        if (err != ControllerErrorCodes.motionOk)
            return ctrl.ErrorText(err);

        err = ctrl.Motion.Linear(handle, ProbeModeTypes.ProbeProtectType, _circle.Center.X, _circle.Center.Y, _circle.Center.Z, false);
        if (err != ControllerErrorCodes.motionOk)
            return ctrl.ErrorText(err);

        // Targets the point one radius along +X from the centre with the vector (-1, 0, 0); Scan2
        // ends on this same point at 360 degrees.
        err = ctrl.Scanner.MakeContactVector(handle, ScanContactTypes.StopAtTargetScanContactType, _circle.Center.X + _circle.Radius, _circle.Center.Y, _circle.Center.Z, -1.0, 0.0, 0.0, moveComplete);
        if (err != ControllerErrorCodes.motionOk)
            return ctrl.ErrorText(err);
        
        return null;
    }

    public string? Scan(ClassController ctrl, short handle, double interval, short n, double diameter, bool moveComplete)
    {
        // Passes the taught centre and the vector (0, 0, 1) with the caller's interval and a
        // position-based interval type; n and diameter are not used.
        ControllerErrorCodes err = ctrl.Scanner.ScanCircularPlane(
                    handle,
                    ScanDataIntervalTypes.ScanDataPositionBaseIntervalType,
                    interval,
                    360,
                    0,
                    _circle.Center.X,
                    _circle.Center.Y,
                    _circle.Center.Z,
                    0,
                    0,
                    1,
                    moveComplete
                    );

        if (err != ControllerErrorCodes.motionOk)
            return ctrl.ErrorText(err);

        return null;
    }

    public string? Scan2(ClassController ctrl, short handle, double interval, short n, double diameter, bool moveComplete)
    {
        ControllerErrorCodes err = ControllerErrorCodes.motionOk;
        // A resolution of 40 gives points every 9 degrees from 9 to 360, so the last point
        // coincides with the contact point at angle 0.
        List<(Vector3 position, Vector3 normal)> positionNormalSet = new(GetCircleData(_circle, 40.0));

        // All but the last point are sent with moveComplete set to false; the last call passes the
        // caller's flag, and CloseProfile then ends the curve.
        for (int i = 0; i < positionNormalSet.Count - 1; ++i) 
        {
            var data = positionNormalSet[i];
            var position = data.position;
            var normal = data.normal;

            err = ctrl.Scanner.ScanOnCurve(handle,
            ScanDataIntervalTypes.ScanDataPositionBaseIntervalType,
            interval,
            position.X,
            position.Y,
            position.Z,
            0.0,
            normal.X,
            normal.Y,
            normal.Z,
            false
            );

            if (err != ControllerErrorCodes.motionOk)
                return ctrl.ErrorText(err);
        }

        err = ctrl.Scanner.ScanOnCurve(
            handle,
            ScanDataIntervalTypes.ScanDataPositionBaseIntervalType,
            interval,
            positionNormalSet.Last().position.X,
            positionNormalSet.Last().position.Y,
            positionNormalSet.Last().position.Z,
            0.0,
            positionNormalSet.Last().normal.X,
            positionNormalSet.Last().normal.Y,
            positionNormalSet.Last().normal.Z,
            moveComplete
            );

        if (err != ControllerErrorCodes.motionOk)
            return ctrl.ErrorText(err);

        err = ctrl.Motion.CloseProfile();

        if (err != ControllerErrorCodes.motionOk)
            return ctrl.ErrorText(err);

        return null;
    }

    public string? InterpretResult(List<ClassScanItem> items, ClassPoint probeOffset)
    {
        List<(double x, double y)> points = new(items.Count);
        // Each XY sample is the filtered position plus the filtered deflection plus the probe
        // offset, for example x 10.000 + 0.050 + 0.000 = 10.050; Z is dropped.
        foreach (var item in items)
            points.Add((item.FilteredActualPosition.x + item.FilteredProbeDeflection.x + probeOffset.x, 
                        item.FilteredActualPosition.y + item.FilteredProbeDeflection.y + probeOffset.y));

        var circle = Circle.Fit(points);

        // The centre Z comes from the taught circle because the fit is in XY only, and it is
        // printed without F3 formatting.
        return $"Scanned Circle, radius {circle.Radius:F3}, centre ({circle.Center.X:F3}, {circle.Center.Y:F3}, {_circle.Center.Z})";
    }

    public bool IsComplete() => true;

    private static List<(Vector3 position, Vector3 normal)> GetCircleData(Circle circle, double resolution)
    {
        List<(Vector3 position, Vector3 normal)> result = [];
        // For example, a resolution of 40 gives an interval of 9; the angle starts at 9, not 0,
        // and reaches 360 on the fortieth step. Each normal is the unit vector from its point
        // toward the centre.
        double interval = 360 / resolution;
        double angle = interval;
        for (int i = 0; i < resolution; ++i)
        {
            double rad = angle * Math.PI / 180;
            Vector3 position = new(circle.Center.X + circle.Radius * Math.Cos(rad), circle.Center.Y + circle.Radius * Math.Sin(rad), circle.Center.Z);
            Vector3 normal = new(-Math.Cos(rad), -Math.Sin(rad), 0.0);

            result.Add((position, normal));
            angle += interval;
        }

        return result;
    }
}

