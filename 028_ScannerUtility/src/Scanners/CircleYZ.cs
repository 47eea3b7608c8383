/*
 * Scans around a circle lying in a plane of constant X and fits a circle to the data that comes
 * back. MakeContact runs first and brings the probe to the top of the circle. Scan or Scan2 then
 * runs the circuit, and InterpretResult turns the collected items into text. Each controller call
 * is checked, and the first non-ok code is returned as ctrl.ErrorText; null means success. The
 * stored _circle is read by each step and never changed here.
 */
using BribeDor;

namespace ScannerUtility.Scanners
{
    internal class CircleYZ : IInterface
    {
        /// <summary>
        /// Centre.X fixes the plane and Centre.Y and Centre.Z the middle of the circle; Radius sets
        /// the contact point and the Scan2 path.
        /// </summary>
        public Circle _circle { get; set; }

        public CircleYZ(Circle circle)
        {
            _circle = circle;
        }

        public string MakeContact(ClassController ctrl, short handle, bool moveComplete)
        {
            ControllerErrorCodes ret;

            // The probe first moves 20 along +X from the centre, then to the centre itself, so it
            // arrives along X.
            ret = ctrl.Motion.Linear(handle, ProbeModeTypes.ProbeProtectType, _circle.Center.X + 20, _circle.Center.Y, _circle.Center.Z, false);
            if (ret != ControllerErrorCodes.motionOk)
                return ctrl.ErrorText(ret);
            ret = ctrl.Motion.Linear(handle, ProbeModeTypes.ProbeProtectType, _circle.Center.X, _circle.Center.Y, _circle.Center.Z, false);
            if (ret != ControllerErrorCodes.motionOk)
                return ctrl.ErrorText(ret);
            // The contact target is the top of the circle, (X, Y, Z + Radius), approached along
            // (0,0,-1). GetCircleData puts this same point last, so the Scan2 path closes here.
            ret = ctrl.Scanner.MakeContactVector(handle,
                ScanContactTypes.StopAtTargetScanContactType,
                    _circle.Center.X, _circle.Center.Y, _circle.Center.Z + _circle.Radius, 0, 0, -1,
                    moveComplete);
            if (ret != ControllerErrorCodes.motionOk)
                return ctrl.ErrorText(ret);
            return null;
        }

        public string Scan(ClassController ctrl, short handle, double interval, short n, double diameter, bool moveComplete)
        {
            ControllerErrorCodes ret;

            // A single call scans the whole circle about the centre, with (1,0,0), the X axis,
            // given as the direction.
            ret = ctrl.Scanner.ScanCircularPlane(handle, ScanDataIntervalTypes.ScanDataPositionBaseIntervalType,
                interval, 360, 0, _circle.Center.X, _circle.Center.Y, _circle.Center.Z, 1, 0, 0, moveComplete);
            if (ret != ControllerErrorCodes.motionOk)
                return ctrl.ErrorText(ret);
            return null;
        }
        public string Scan2(ClassController ctrl, short handle, double interval, short n, double diameter, bool moveComplete)
        {
            ControllerErrorCodes ret = ControllerErrorCodes.motionOk;

            // With 40 as the resolution, this gives 40 points 9 degrees apart, each paired with
            // its inward normal.
            List<(Vector3, Vector3)> points = new(
                GetCircleData(_circle, 40));

            // Every point but the last is sent with false, and the last is sent on its own with
            // the caller's moveComplete; CloseProfile then ends the profile.
            for (int i = 0; i < points.Count - 1; i++)
            {
                var point = points[i];
                var normal = point.Item2;
                ret = ctrl.Scanner.ScanOnCurve(handle, ScanDataIntervalTypes.ScanDataPositionBaseIntervalType,
                   interval, point.Item1.X, point.Item1.Y, point.Item1.Z, 0, normal.X, normal.Y, normal.Z, false);
                if (ret != ControllerErrorCodes.motionOk)
                    return ctrl.ErrorText(ret);
            }
            ret = ctrl.Scanner.ScanOnCurve(handle, ScanDataIntervalTypes.ScanDataPositionBaseIntervalType,
               interval, points.Last().Item1.X, points.Last().Item1.Y, points.Last().Item1.Z, 0, points.Last().Item2.X, points.Last().Item2.Y, points.Last().Item2.Z, moveComplete);
            if (ret != ControllerErrorCodes.motionOk)
                return ctrl.ErrorText(ret);

            ret = ctrl.Motion.CloseProfile();
            if (ret != ControllerErrorCodes.motionOk)
                return ctrl.ErrorText(ret);


            return null;
        }

        public string InterpretResult(List<ClassScanItem> items, ClassPoint probeOffset)
        {
            List<(double, double)> points = new(items.Count);
            foreach (ClassScanItem data in items)
            {
                // Deflection is added to the filtered position to get the surface point, and only
                // Y and Z are kept for the 2D fit.
                points.Add((data.FilteredActualPosition.y + data.FilteredProbeDeflection.y, data.FilteredActualPosition.z + data.FilteredProbeDeflection.z));
            }

            Circle circle = Circle.Fit(points);
            // The fit is 2D, so its X and Y are the part's Y and Z; the printed X comes from the
            // stored circle.
            return $"Scanned Circle, radius {circle.Radius:F3}, centre ({_circle.Center.X:F3}, {circle.Center.X:F3}, {circle.Center.Y:F3})";
        }

        public bool IsComplete()
        {
            return true;
        }

        private static List<(Vector3, Vector3)> GetCircleData(Circle circle, double resolution)
        {
            List<(Vector3, Vector3)> data = new();
            // For resolution 40, delta is 9 degrees and angle starts at delta, so the points run
            // from 9 to 360 degrees and the last is (X, Y, Z + Radius).
            double delta = (360d / resolution);
            double angle = delta;
            for (int i = 0; i < resolution; i++)
            {
                double rad = (angle * Math.PI / 180d);
                Vector3 vector = new(
                            circle.Center.X,
                            circle.Center.Y + circle.Radius * Math.Sin(rad),
                            circle.Center.Z + circle.Radius * Math.Cos(rad)
                            );
                // This is the negated sin/cos offset, so it points from the circle point toward
                // the centre.
                Vector3 normal = new(0, -Math.Sin(rad), -Math.Cos(rad));

                data.Add((vector, normal));
                angle += delta;
            }
            return data;
        }
    }
}
