// Stands in for the controller's touch probe calibration (Motion.TouchCalibrate) on the
// calibration sphere of the simulated machine (diameter 25 mm, centre X 100 Y 200 Z -250, clear of
// the block of Machine.cs): from where the probe stands over the sphere it probes the top and four
// points 60 degrees down around it, fits a sphere to the tip-centre positions touched and writes
// the calibration file (the tip diameter found, the sphere's centre) when the last point is in.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using BribeDor;

namespace BribeDorServer
{
    public static class TouchCalibration
    {
        public static readonly Vec Centre = new Vec(100, 200, -250);
        public const double Diameter = 25;

        /// <summary>Where the tip's centre, going from a along d, first meets the sphere (the tip of diameter tip touching it), or null.</summary>
        static Vec? Hit(Vec a, Vec d, double tip, double within = double.MaxValue)
        {
            double reach = (Diameter + tip) / 2, b = d.Dot(a - Centre), c = (a - Centre).Dot(a - Centre) - reach * reach;
            double t = -b - Math.Sqrt(b * b - c);
            return b * b >= c && t >= 0 && t <= within ? a + d * t : (Vec?)null;
        }

        /// <summary>approach: the way the probe moves onto the top point; stem: the stylus from the tip to the probe.</summary>
        public static ControllerErrorCodes Run(Machine m, short handle, string file, double tipDiam, double sphereDiam, Vec approach, Vec stem, double stemDiam)
        {
            if (approach.Length < 1e-9 || stem.Length < 1e-9) return ControllerErrorCodes.ControllerInvalidVectorLength;
            if (tipDiam <= 0 || sphereDiam <= tipDiam || stemDiam <= 0 || stemDiam >= tipDiam) return ControllerErrorCodes.motionIllegalConfigParameter;
            if (Path.GetFileName(file) == "" || !Directory.Exists(Path.GetDirectoryName(Path.GetFullPath(file))))
                return ControllerErrorCodes.motionConfigFileNotOpened;
            Vec a = approach.Unit, s = stem.Unit, from = m.QueueEnd + m.ProbeOffset;
            Vec? top = Hit(from, a, tipDiam) ?? Hit(from, a * -1, tipDiam);
            if (top == null) return ControllerErrorCodes.ControllerInsufficientPointsMeasured;
            // The sphere as given, under the point found; the other points are sought on it.
            Vec up = (from - top.Value).Unit, centre = top.Value - up * ((sphereDiam + tipDiam) / 2);
            Vec e1 = up.Cross(Math.Abs(up.X) < 0.9 ? new Vec(1, 0, 0) : new Vec(0, 1, 0)).Unit, e2 = up.Cross(e1);
            var normals = new List<Vec> { up };
            for (int k = 0; k < 4; k++)
                normals.Add(up * 0.5 + (e1 * Math.Cos(k * Math.PI / 2) + e2 * Math.Sin(k * Math.PI / 2)) * Math.Sqrt(0.75));
            normals.RemoveAll(n => n.Dot(s) < -0.5);     // the stylus would meet the sphere
            var touched = new List<Vec>();
            Vec at = m.QueueEnd;
            Segment last = null;
            int queued = m.Segments.Count;
            foreach (Vec n in normals)
            {
                Vec nominal = centre + n * ((sphereDiam + tipDiam) / 2), start = nominal + n * m.DistanceApproach;
                Vec? hit = Hit(start, n * -1, tipDiam, m.DistanceApproach + m.DistanceSearch);
                Vec end = (hit ?? nominal - n * m.DistanceSearch) - m.ProbeOffset;
                var search = Segment.Line(start - m.ProbeOffset, end);
                search.Probing = true;
                if (hit != null) search.Done = () => { touched.Add(hit.Value); m.Post(new ProbeItem(ProbeEventTypes.ProbeTriggeredType, handle, new Point(m.Shown(hit.Value)), new Point(n))); };
                last = Segment.Line(end, start - m.ProbeOffset);
                last.Backoff = true;
                ControllerErrorCodes r = m.Queue(Segment.Line(at, start - m.ProbeOffset), handle, true, m.Speed);
                if (r == ControllerErrorCodes.motionOk) r = m.Queue(search, handle, true, m.SpeedSearch);
                if (r == ControllerErrorCodes.motionOk) r = m.Queue(last, handle, true, m.SpeedBackoff);
                if (r != ControllerErrorCodes.motionOk)
                {
                    m.Segments.RemoveRange(queued, m.Segments.Count - queued);
                    return r;
                }
                at = start - m.ProbeOffset;
            }
            last.Done = () =>
            {
                ControllerErrorCodes r = Finish(touched, file, tipDiam, sphereDiam, approach, stem, stemDiam);
                if (r == ControllerErrorCodes.motionOk) return;
                last.Report = false;
                m.Fail(handle, r, ControllerErrorTypes.motionAxisWarning);
            };
            return ControllerErrorCodes.motionOk;
        }

        /// <summary>Fits the sphere through the tip-centre points (least squares) and writes the file.</summary>
        static ControllerErrorCodes Finish(List<Vec> p, string file, double tipDiam, double sphereDiam, Vec approach, Vec stem, double stemDiam)
        {
            if (p.Count < 4) return ControllerErrorCodes.ControllerInsufficientPointsMeasured;
            // |q|^2 = 2 q.c + k for every point q: normal equations of (cx, cy, cz, k).
            var A = new double[4, 5];
            foreach (Vec q in p)
            {
                double[] row = { 2 * q.X, 2 * q.Y, 2 * q.Z, 1, q.Dot(q) };
                for (int i = 0; i < 4; i++) for (int j = 0; j < 5; j++) A[i, j] += row[i] * row[j];
            }
            for (int i = 0; i < 4; i++)
            {
                int pivot = Enumerable.Range(i, 4 - i).OrderByDescending(r => Math.Abs(A[r, i])).First();
                if (Math.Abs(A[pivot, i]) < 1e-9) return ControllerErrorCodes.ControllerPointsDoNotDefineSphere;
                for (int j = 0; j < 5; j++) { double t = A[i, j]; A[i, j] = A[pivot, j]; A[pivot, j] = t; }
                for (int r = 0; r < 4; r++)
                    if (r != i) for (int j = 4; j >= i; j--) A[r, j] -= A[r, i] / A[i, i] * A[i, j];
            }
            Vec c = new Vec(A[0, 4] / A[0, 0], A[1, 4] / A[1, 1], A[2, 4] / A[2, 2]);
            double radius = Math.Sqrt(A[3, 4] / A[3, 3] + c.Dot(c));
            if (Math.Abs(2 * radius - tipDiam - sphereDiam) > 0.5) return ControllerErrorCodes.ControllerMeasuredSphereOutOfRange;
            var inv = CultureInfo.InvariantCulture;
            try
            {
                File.WriteAllLines(file, new[]
                {
                    "; touch probe calibration (simulated touch probe)",
                    string.Format(inv, "tip_diameter = {0:0.####}", 2 * radius - sphereDiam),
                    string.Format(inv, "sphere_diameter = {0}", sphereDiam),
                    string.Format(inv, "sphere_centre = {0:0.####} {1:0.####} {2:0.####}", c.X, c.Y, c.Z),
                    string.Format(inv, "approach = {0} {1} {2}", approach.X, approach.Y, approach.Z),
                    string.Format(inv, "stem = {0} {1} {2}", stem.X, stem.Y, stem.Z),
                    string.Format(inv, "stem_diameter = {0}", stemDiam),
                    string.Format(inv, "points = {0}", p.Count),
                });
            }
            catch (Exception e) when (e is IOException || e is UnauthorizedAccessException)
            {
                return ControllerErrorCodes.motionConfigFileNotOpened;
            }
            return ControllerErrorCodes.motionOk;
        }
    }
}
