// Stands in for the controller's scanning probe object (Controller.Scanner, ClassScannerClass):
// makes and breaks contact with the simulated part (Machine.cs, Bore.cs), scans lines, circles
// and unknown contours on it (the surface is found along the commanded path, the stylus pressed
// in by a fixed deflection), queues one scan data item per point as the machine passes it, and
// writes and selects scan calibration files (the tip diameter of the selected one offsets the
// axis position from the surface).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using BribeDor;

namespace BribeDorServer
{
    public class Scanner : ClassScanner
    {
        /// <summary>How far the stylus is pressed into the surface while scanning (mm).</summary>
        public const double Deflection = 0.3;
        // How far either side of the commanded path the surface is looked for; longest unknown contour (mm).
        const double Window = 5, MaxContour = 5000;
        readonly Machine m;
        readonly Queue<ScanItem> items = new Queue<ScanItem>();
        int count;
        double time, tipRadius;
        // The contact the queued motion ends in (null: none).
        Contact contact;

        class Contact { public Vec Axis, Surface, Normal; }

        public Scanner(Machine machine)
        {
            m = machine;
            // The scanning probe the machine's system.cfg names (scan_probe_type), else none until the program sets it.
            var system = Machine.ReadCfg(Path.Combine(Environment.GetEnvironmentVariable("windir") ?? ".", "system.cfg"));
            if (system.TryGetValue("scan_probe_type", out string type)) ScanProbeType = (ScanProbeTypes)int.Parse(type);
        }

        public ScanProbeTypes ScanProbeType { get; set; }
        public ScanDataCollectionTypes ScanDataCollectionType { get; set; }
        public ScanTimeIntervalUnitTypes ScanTimeIntervalUnits { get; set; }
        public bool ScanManual { get; set; }
        public string SelectedCalibrationFile { get; private set; } = "";

        bool InContact => contact != null && (m.QueueEnd - contact.Axis).Length < 1e-6;
        Vec AxisAt(Vec surface, Vec normal) => surface + normal * (tipRadius - Deflection) - m.ProbeOffset;

        /// <summary>Where the line from a (outside the part) to b first enters the part, or null.</summary>
        static Vec? Enter(Vec a, Vec b)
        {
            if (Machine.InPart(a)) return null;
            int steps = Math.Max(1, (int)Math.Ceiling((b - a).Length / 0.05));
            for (int i = 1; i <= steps; i++)
            {
                double t0 = (i - 1.0) / steps, t1 = (double)i / steps;
                if (!Machine.InPart(a + (b - a) * t1)) continue;
                for (int k = 0; k < 40; k++)
                {
                    double t = (t0 + t1) / 2;
                    if (Machine.InPart(a + (b - a) * t)) t1 = t; else t0 = t;
                }
                return a + (b - a) * t0;
            }
            return null;
        }

        static (Vec s, Vec n) Point(Vec s) => (s, Machine.FaceNormal(s));

        public ControllerErrorCodes MakeContactVector(short Handle, ScanContactTypes ContactType, double x, double y, double z, double iv, double jv, double kv, bool MoveComplete)
        {
            if (ScanProbeType == ScanProbeTypes.NoScanProbeType) return ControllerErrorCodes.ControllerInvalidScanProbeType;
            Vec n = new Vec(iv, jv, kv), p = m.Unshown(new Vec(x, y, z));
            if (n.Length < 1e-9) return ControllerErrorCodes.ControllerInvalidVectorLength;
            n = n.Unit;
            // The probe comes from the side of the point that is free of the part (the programs here
            // give the vector as the surface normal or as the direction of travel).
            if (Machine.InPart(p + n * m.DistanceApproach) && !Machine.InPart(p - n * m.DistanceApproach)) n = n * -1;
            // Approach to DistanceApproach off the point, then search along -n up to MakeContactTolerance past it.
            Vec start = p + n * m.DistanceApproach, end = p - n * m.MakeContactTolerance;
            Segment approach = Segment.Line(m.QueueEnd, start - m.ProbeOffset);
            ControllerErrorCodes r = m.Queue(approach, Handle, MoveComplete, m.Speed);
            if (r != ControllerErrorCodes.motionOk) return r;
            Vec? s = Enter(start, end);
            contact = null;
            if (s == null)
            {
                r = QueueFailure(Handle, Segment.Line(start - m.ProbeOffset, end - m.ProbeOffset), ControllerErrorCodes.ControllerScanNotInContact);
                if (r != ControllerErrorCodes.motionOk) m.Segments.Remove(approach);
                return r;
            }
            var (surface, normal) = Point(s.Value);
            Segment touch = Segment.Line(start - m.ProbeOffset, AxisAt(surface, normal));
            touch.Backoff = true;
            r = m.Queue(touch, Handle, MoveComplete, m.SpeedSearch);
            if (r != ControllerErrorCodes.motionOk) { m.Segments.Remove(approach); return r; }
            contact = new Contact { Axis = AxisAt(surface, normal), Surface = surface, Normal = normal };
            return ControllerErrorCodes.motionOk;
        }

        /// <summary>Leaves the surface by DistanceBackoff along (iv, jv, kv), or along the surface normal if that is zero.</summary>
        public ControllerErrorCodes BreakContactVector(short Handle, double iv, double jv, double kv, bool MoveComplete)
        {
            if (!InContact) return ControllerErrorCodes.ControllerScanNotInContact;
            Vec d = new Vec(iv, jv, kv);
            d = d.Length < 1e-9 ? contact.Normal : d.Unit;
            Segment away = Segment.Line(contact.Axis, contact.Axis + d * (m.DistanceBackoff + Deflection));
            away.Backoff = true;
            ControllerErrorCodes r = m.Queue(away, Handle, MoveComplete, m.SpeedBackoff);
            if (r == ControllerErrorCodes.motionOk) contact = null;
            return r;
        }

        public ControllerErrorCodes ScanLinear(short Handle, ScanDataIntervalTypes IntervalType, double Interval, double x, double y, double z, bool MoveComplete)
        {
            ControllerErrorCodes r = CanScan(Interval);
            if (r != ControllerErrorCodes.motionOk) return r;
            Vec s0 = contact.Surface, n = contact.Normal, d = m.Unshown(new Vec(x, y, z)) - s0;
            int steps = Math.Max(1, (int)Math.Ceiling(d.Length / Interval));
            var points = new List<(Vec s, Vec n)>();
            for (int k = 1; k <= steps; k++)
            {
                Vec q = s0 + d * ((double)k / steps);
                Vec? s = Enter(q + n * Window, q - n * Window);
                if (s == null) break;
                points.Add(Point(s.Value));
                n = points[points.Count - 1].n;
            }
            return QueueScan(Handle, MoveComplete, points, points.Count < steps);
        }

        /// <summary>Scans angle degrees round the axis (iv, jv, kv) through the centre, rising pitch a turn, from the contact.</summary>
        public ControllerErrorCodes ScanCircularPlane(short Handle, ScanDataIntervalTypes IntervalType, double Interval, double angle, double pitch, double centrex, double centrey, double centrez, double iv, double jv, double kv, bool MoveComplete)
        {
            ControllerErrorCodes r = CanScan(Interval);
            if (r != ControllerErrorCodes.motionOk) return r;
            Vec a = new Vec(iv, jv, kv), c = m.Unshown(new Vec(centrex, centrey, centrez));
            if (a.Length < 1e-9) return ControllerErrorCodes.ControllerInvalidVectorLength;
            a = a.Unit;
            Vec v0 = contact.Surface - c, h0 = a * v0.Dot(a);
            v0 = v0 - h0;
            double r0 = v0.Length, sweep = angle * Math.PI / 180;
            if (r0 < 1e-6) return ControllerErrorCodes.motionCircleGeometryError;
            Vec u0 = v0.Unit, w0 = a.Cross(u0);
            int steps = Math.Max(1, (int)Math.Ceiling(Math.Abs(sweep) * r0 / Interval));
            var points = new List<(Vec s, Vec n)>();
            for (int k = 1; k <= steps; k++)
            {
                double th = sweep * k / steps;
                Vec u = u0 * Math.Cos(th) + w0 * Math.Sin(th), b = c + h0 + a * (pitch * th / (2 * Math.PI));
                Vec inner = b + u * Math.Max(0, r0 - Window), outer = b + u * (r0 + Window);
                // A bore is met going out from the centre, a boss coming in towards it.
                Vec? s = Machine.InPart(inner) ? Enter(outer, inner) : Enter(inner, outer);
                if (s == null) break;
                points.Add(Point(s.Value));
            }
            return QueueScan(Handle, MoveComplete, points, points.Count < steps);
        }

        /// <summary>
        /// Follows the unknown contour in the plane of the contact normal and the direction to (x, y, z)
        /// until it reaches the end n times: the sphere of the given diameter round the end point, the
        /// plane through it with normal (iend, jend, kend), or the cylinder of that diameter round the
        /// line through it along (iend, jend, kend). Starting inside the end does not count.
        /// </summary>
        public ControllerErrorCodes ScanUnknownPlane(short Handle, ScanDataIntervalTypes IntervalType, double Interval, double x, double y, double z, ScanUnknownEndTypes EndType, short n, double diameter, double xend, double yend, double zend, double iend, double jend, double kend, bool MoveComplete)
        {
            ControllerErrorCodes r = CanScan(Interval);
            if (r != ControllerErrorCodes.motionOk) return r;
            if (n < 1) return ControllerErrorCodes.motionIllegalConfigParameter;
            Vec e = m.Unshown(new Vec(xend, yend, zend)), axis = new Vec(iend, jend, kend);
            if (EndType != ScanUnknownEndTypes.ScanUnknownEndSphereType && axis.Length < 1e-9) return ControllerErrorCodes.ControllerInvalidVectorLength;
            axis = axis.Unit;
            Vec s = contact.Surface, normal = contact.Normal, plane = normal.Cross(m.Unshown(new Vec(x, y, z)) - s);
            if (plane.Length < 1e-9) return ControllerErrorCodes.ControllerInvalidVectorLength;
            plane = plane.Unit;
            double radius = diameter / 2;
            Func<Vec, double> side = p => (p - e).Dot(axis);
            Func<Vec, bool> inside = p => EndType == ScanUnknownEndTypes.ScanUnknownEndSphereType ? (p - e).Length <= radius
                : EndType == ScanUnknownEndTypes.ScanUnknownEndPlaneType ? side(p) >= 0
                : (p - e - axis * side(p)).Length <= radius;
            bool wasIn = inside(s);
            int met = 0;
            var points = new List<(Vec s, Vec n)>();
            for (double run = 0; met < n; )
            {
                if (run > MaxContour) return QueueScan(Handle, MoveComplete, points, true);
                Vec nn = normal - plane * normal.Dot(plane);
                nn = nn.Length > 0.1 ? nn.Unit : points.Count > 1 ? (s - points[points.Count - 2].s).Unit.Cross(plane) : normal;
                Vec tangent = plane.Cross(nn);
                // Land on the end when it lies within this step.
                double step = Interval;
                if (!wasIn && EndType == ScanUnknownEndTypes.ScanUnknownEndSphereType && (s - e).Length < step) step = Math.Max((s - e).Length, 1e-3);
                Vec? next = Walk(s, nn, tangent, step);
                if (next != null && !wasIn && EndType == ScanUnknownEndTypes.ScanUnknownEndPlaneType && side(next.Value) >= 0)
                    for (double lo = 0, hi = step, k = 0; k < 30; k++)
                    {
                        Vec? q = Walk(s, nn, tangent, step = (lo + hi) / 2);
                        if (q != null && side(q.Value) >= 0) { hi = step; next = q; } else lo = step;
                    }
                if (next == null) return QueueScan(Handle, MoveComplete, points, true);
                var p = Point(next.Value);
                bool isIn = inside(p.s) || EndType == ScanUnknownEndTypes.ScanUnknownEndCylinderType && CrossesLine(s, p.s, e, axis, radius);
                if (isIn && !wasIn) met++;
                wasIn = isIn;
                points.Add(p);
                run += step;
                s = p.s;
                normal = p.n;
            }
            return QueueScan(Handle, MoveComplete, points, false);
        }

        /// <summary>The surface point step away from s in the plane of n and t: turning from out of the surface (n) over t into it.</summary>
        static Vec? Walk(Vec s, Vec n, Vec t, double step)
        {
            Func<double, Vec> at = phi => s + (n * Math.Cos(phi) + t * Math.Sin(phi)) * step;
            const double dPhi = Math.PI / 180;
            for (double phi = dPhi; phi <= 1.5 * Math.PI; phi += dPhi)
            {
                if (!Machine.InPart(at(phi))) continue;
                double lo = phi - dPhi, hi = phi;
                for (int k = 0; k < 40; k++)
                {
                    double mid = (lo + hi) / 2;
                    if (Machine.InPart(at(mid))) hi = mid; else lo = mid;
                }
                return at(lo);
            }
            return null;
        }

        /// <summary>Whether the segment a-b passes within radius of the line through e along axis.</summary>
        static bool CrossesLine(Vec a, Vec b, Vec e, Vec axis, double radius)
        {
            Func<Vec, Vec> off = p => p - e - axis * (p - e).Dot(axis);
            Vec oa = off(a), ob = off(b), d = ob - oa;
            double t = d.Length < 1e-12 ? 0 : Math.Max(0, Math.Min(1, -oa.Dot(d) / d.Dot(d)));
            return (oa + d * t).Length <= radius;
        }

        ControllerErrorCodes CanScan(double interval)
        {
            if (ScanProbeType == ScanProbeTypes.NoScanProbeType) return ControllerErrorCodes.ControllerInvalidScanProbeType;
            if (!InContact) return ControllerErrorCodes.ControllerScanNotInContact;
            return interval > 0 ? ControllerErrorCodes.motionOk : ControllerErrorCodes.motionIllegalConfigParameter;
        }

        /// <summary>Queues the path through the points at the scan speed, one data item per point; lost: contact is lost after the last.</summary>
        ControllerErrorCodes QueueScan(short handle, bool report, List<(Vec s, Vec n)> points, bool lost, double speed = 0)
        {
            Vec from = contact.Axis;
            ControllerErrorCodes failure = lost ? ControllerErrorCodes.ControllerScanNotInContact : ControllerErrorCodes.motionOk;
            bool any = false;
            foreach (var p in points)
            {
                Vec axis = AxisAt(p.s, p.n);
                Segment seg = Segment.Line(from, axis);
                seg.Backoff = true;
                var item = new ScanItem(new Point(m.Shown(axis)), new Point(p.n * Deflection), p.n);
                seg.Done = () => Record(seg, item);
                ControllerErrorCodes r = m.Queue(seg, handle, report, speed > 0 ? speed : m.SpeedScan);
                if (r != ControllerErrorCodes.motionOk)
                {
                    if (!any) return r;
                    failure = r;
                    break;
                }
                any = true;
                from = axis;
                contact = new Contact { Axis = axis, Surface = p.s, Normal = p.n };
            }
            if (failure != ControllerErrorCodes.motionOk)
                return QueueFailure(handle, Segment.Line(from, from), failure);
            return ControllerErrorCodes.motionOk;
        }

        /// <summary>Queues a path at whose end the motion of handle fails with code.</summary>
        ControllerErrorCodes QueueFailure(short handle, Segment path, ControllerErrorCodes code)
        {
            path.Backoff = true;
            path.Done = () => m.Fail(handle, code, ControllerErrorTypes.motionAxisWarning);
            return m.Queue(path, handle, false, m.SpeedScan);
        }

        void Record(Segment seg, ScanItem item)
        {
            time += seg.Length / (seg.Speed * m.SpeedOverride / 100.0);
            if (ScanDataCollectionType == ScanDataCollectionTypes.NoScanDataCollectionType) return;
            item.ItemCount = ++count;
            item.TimeStamp = time;
            items.Enqueue(item);
        }

        /// <summary>The scan data items collected since the last call (none: NumItems 0).</summary>
        public ClassScanItemArray QueueItemArray()
        {
            m.Update();
            var array = new ScanItemArray(items.ToArray());
            items.Clear();
            return array;
        }

        public ClassScanItem QueueItem
        {
            get
            {
                m.Update();
                return items.Count > 0 ? items.Dequeue() : new ScanItem(new Point(), new Point(), new Vec()) { EventType = ScanEventTypes.NoScanEventType };
            }
        }

        /// <summary>
        /// Writes a calibration file for the tip, sphere and stylus given and selects it. The simulated
        /// probe deflects as it is pushed, so the deflection gain found is one on each axis.
        /// </summary>
        public ControllerErrorCodes ScanCalibrate(short Handle, string CalibrationFilePath, string CalibrationFileName, double ProbeTipDiam, double CalibrationTipDiam, double ivApproach, double jvApproach, double kvApproach, double ivStem, double jvStem, double kvStem, double StemDiam)
        {
            if (ScanProbeType == ScanProbeTypes.NoScanProbeType) return ControllerErrorCodes.ControllerInvalidScanProbeType;
            if (new Vec(ivApproach, jvApproach, kvApproach).Length < 1e-9 || new Vec(ivStem, jvStem, kvStem).Length < 1e-9)
                return ControllerErrorCodes.ControllerInvalidVectorLength;
            if (ProbeTipDiam <= 0 || CalibrationTipDiam <= ProbeTipDiam || StemDiam <= 0 || StemDiam >= ProbeTipDiam)
                return ControllerErrorCodes.ControllerScanCalibrationFailed;
            string path = FilePath(CalibrationFilePath, CalibrationFileName);
            var inv = CultureInfo.InvariantCulture;
            try
            {
                File.WriteAllLines(path, new[]
                {
                    "; scan calibration (simulated scanning probe)",
                    string.Format(inv, "tip_diameter = {0}", ProbeTipDiam),
                    string.Format(inv, "sphere_diameter = {0}", CalibrationTipDiam),
                    string.Format(inv, "approach = {0} {1} {2}", ivApproach, jvApproach, kvApproach),
                    string.Format(inv, "stem = {0} {1} {2}", ivStem, jvStem, kvStem),
                    string.Format(inv, "stem_diameter = {0}", StemDiam),
                    "deflection_gain = 1 1 1",
                });
            }
            catch (Exception e) when (e is IOException || e is UnauthorizedAccessException || e is ArgumentException)
            {
                return ControllerErrorCodes.ControllerScanCalibrationFileIoFailed;
            }
            ControllerErrorCodes r = SelectCalibration(CalibrationFilePath, CalibrationFileName);
            // The calibration is done: its handle completes (011 waits on it).
            if (r == ControllerErrorCodes.motionOk) m.Post(new MotionItem(MotionEventTypes.MotionCompleteType, Handle));
            return r;
        }

        /// <summary>Selects a calibration file; no path and the name "Null" select none (tip taken as a point).</summary>
        public ControllerErrorCodes SelectCalibration(string CalibrationFilePath, string CalibrationFileName)
        {
            if (CalibrationFilePath == "" && string.Equals(CalibrationFileName, "Null", StringComparison.OrdinalIgnoreCase))
            {
                tipRadius = 0;
                SelectedCalibrationFile = "";
                return ControllerErrorCodes.motionOk;
            }
            string path = FilePath(CalibrationFilePath, CalibrationFileName);
            // Codes of the motion range: 031 puts this result in Err.Number, which Mono's VB runtime
            // refuses for numbers above 65535 (the Controller… codes).
            if (!File.Exists(path)) return ControllerErrorCodes.motionConfigFileNotOpened;
            string tip = File.ReadAllLines(path).Select(l => l.Split('=')).Where(f => f.Length == 2 && f[0].Trim() == "tip_diameter")
                .Select(f => f[1].Trim()).FirstOrDefault();
            if (!double.TryParse(tip, NumberStyles.Float, CultureInfo.InvariantCulture, out double diameter))
                return ControllerErrorCodes.motionIllegalConfigParameter;
            tipRadius = diameter / 2;
            SelectedCalibrationFile = path;
            return ControllerErrorCodes.motionOk;
        }

        internal static string FilePath(string dir, string name) =>
            Path.Combine((dir ?? "").Replace('\\', Path.DirectorySeparatorChar), name ?? "");

        /// <summary>
        /// Scans on from the contact to (x, y, z): at each step the surface is found across the path,
        /// the search direction turning from the contact's normal to (iend, jend, kend); Speed, when
        /// above 0, is the scan speed.
        /// </summary>
        public ControllerErrorCodes ScanOnCurve(short Handle, ScanDataIntervalTypes IntervalType, double Interval, double x, double y, double z, double Speed, double iend, double jend, double kend, bool MoveComplete)
        {
            ControllerErrorCodes r = CanScan(Interval);
            if (r != ControllerErrorCodes.motionOk) return r;
            Vec s0 = contact.Surface, n0 = contact.Normal, n1 = new Vec(iend, jend, kend), d = m.Unshown(new Vec(x, y, z)) - s0;
            if (n1.Length < 1e-9) return ControllerErrorCodes.ControllerInvalidVectorLength;
            // The end vector may be given out of the surface or into it.
            n1 = n1.Dot(n0) < 0 ? n1.Unit * -1 : n1.Unit;
            int steps = Math.Max(1, (int)Math.Ceiling(d.Length / Interval));
            var points = new List<(Vec s, Vec n)>();
            for (int k = 1; k <= steps; k++)
            {
                double t = (double)k / steps;
                Vec q = s0 + d * t, n = n0 * (1 - t) + n1 * t;
                n = n.Length > 1e-9 ? n.Unit : n1;
                Vec? s = Enter(q + n * Window, q - n * Window);
                if (s == null) break;
                points.Add(Point(s.Value));
            }
            return QueueScan(Handle, MoveComplete, points, points.Count < steps, Speed);
        }

        /// <summary>ScanOnCurve while the rotary table turns to r (degrees) over the same move.</summary>
        public ControllerErrorCodes ScanOnCurveRotaryTable(short Handle, ScanDataIntervalTypes IntervalType, double Interval, double x, double y, double z, double r, double Speed, double iend, double jend, double kend, bool MoveComplete)
        {
            AuxAxis table = RotaryTable.AxisOf(m);
            if (table == null) return ControllerErrorCodes.motionNonExistantAxisId;
            ControllerErrorCodes e = ScanOnCurve(Handle, IntervalType, Interval, x, y, z, Speed, iend, jend, kend, MoveComplete);
            return e != ControllerErrorCodes.motionOk ? e : table.MoveTarget(0, ProbeModeTypes.ProbeOffType, false, r);
        }

        /// <summary>MakeContactVector along (iv, jv, kv); with TakePoint the contact is also a probe trigger, its vector (ip, jp, kp).</summary>
        public ControllerErrorCodes MakeContactVectorEx(short Handle, ScanContactTypes ContactType, double x, double y, double z, double iv, double jv, double kv, double ip, double jp, double kp, bool TakePoint, bool MoveComplete)
        {
            ControllerErrorCodes r = MakeContactVector(Handle, ContactType, x, y, z, iv, jv, kv, MoveComplete);
            if (r != ControllerErrorCodes.motionOk || !TakePoint || contact == null) return r;
            Segment touch = m.Segments[m.Segments.Count - 1];
            Vec surface = contact.Surface;
            touch.Done = () => m.Post(new ProbeItem(ProbeEventTypes.ProbeTriggeredType, Handle, new Point(m.Shown(surface)), new Point(new Vec(ip, jp, kp))));
            return r;
        }
    }

    /// <summary>One scan data point: axis position, stylus deflection and surface normal.</summary>
    public class ScanItem : ClassScanItem
    {
        public ScanItem(ClassPoint position, ClassPoint deflection, Vec normal)
        {
            FilteredActualPosition = position;
            FilteredProbeDeflection = deflection;
            Normal = new Vector { i = normal.X, j = normal.Y, k = normal.Z };
        }
        public ScanEventTypes EventType { get; set; } = ScanEventTypes.ScanPointType;
        public int ItemCount { get; set; }
        public double TimeStamp { get; set; }
        public ClassPoint FilteredActualPosition { get; }
        public ClassPoint FilteredProbeDeflection { get; }
        public ClassVector Normal { get; }
    }

    public class ScanItemArray : ClassScanItemArray
    {
        readonly ScanItem[] items;
        public ScanItemArray(ScanItem[] items) { this.items = items; }
        public int NumItems => items.Length;
        public ClassScanItem this[int Index] => items[Index];
    }
}
