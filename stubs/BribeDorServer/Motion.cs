// Stands in for the controller's ClassMotionClass: queues the machine's paths (Machine.cs) —
// datum cycle, lines, arcs in a plane, arcs on a sphere, probe vectors — from the queue end.
using System;
using BribeDor;

namespace BribeDorServer
{
    public class Motion : ClassMotion
    {
        readonly Machine m;
        public Motion(Machine machine)
        {
            m = machine;
            m.Posted += item => { if (item is ClassMotionItem motion) MotionEvent?.Invoke(motion); };
        }

        public event __ClassMotion_MotionEventEventHandler MotionEvent;

        public ControllerErrorCodes Datum(short Handle, ProbeModeTypes ProbeMode, bool MoveComplete)
        {
            Segment s = Segment.Line(m.QueueEnd, Machine.Home);
            s.DatumAxes = m.AllAxes;
            return m.Queue(s, Handle, MoveComplete, m.Speed, false);
        }

        public ControllerErrorCodes Linear(short Handle, ProbeModeTypes ProbeMode, double x, double y, double z, bool MoveComplete)
        {
            Segment s = Segment.Line(m.QueueEnd, m.Unshown(new Vec(x, y, z)));
            s.Probing = ProbeMode != ProbeModeTypes.ProbeOffType;
            return m.Queue(s, Handle, MoveComplete, m.Speed);
        }

        public ControllerErrorCodes Circular(short Handle, ProbeModeTypes ProbeMode, CircleAxesTypes CircleAxes, CircleModeTypes CircleMode, double x, double y, double z, double centrex, double centrey, double centrez, bool MoveComplete)
        {
            int a = CircleAxes == CircleAxesTypes.CircleYZType ? 1 : 0, b = CircleAxes == CircleAxesTypes.CircleXYType ? 1 : 2;
            Vec s0 = m.QueueEnd, e = m.Unshown(new Vec(x, y, z)), c = m.Unshown(new Vec(centrex, centrey, centrez));
            if (CircleMode == CircleModeTypes.cmtCWThrough || CircleMode == CircleModeTypes.cmtCCWThrough)
            {
                // The given point lies on the arc: the centre is where the chords' bisectors meet.
                double ax = s0[a], ay = s0[b], bx = c[a], by = c[b], cx = e[a], cy = e[b];
                double d = 2 * (ax * (by - cy) + bx * (cy - ay) + cx * (ay - by));
                if (Math.Abs(d) < 1e-9)
                    return ControllerErrorCodes.motionCircleGeometryError;
                double ux = ((ax * ax + ay * ay) * (by - cy) + (bx * bx + by * by) * (cy - ay) + (cx * cx + cy * cy) * (ay - by)) / d;
                double uy = ((ax * ax + ay * ay) * (cx - bx) + (bx * bx + by * by) * (ax - cx) + (cx * cx + cy * cy) * (bx - ax)) / d;
                double t0 = Math.Atan2(ay - uy, ax - ux), tv = Math.Atan2(by - uy, bx - ux), t1 = Math.Atan2(cy - uy, cx - ux);
                bool ccwHasVia = Mod(tv - t0) <= Mod(t1 - t0);
                Vec centre = s0;
                centre[a] = ux; centre[b] = uy;
                return QueueArc(Handle, ProbeMode, MoveComplete, a, b, s0, e, centre, ccwHasVia ? CircleModeTypes.CircleCcwType : CircleModeTypes.CircleCwType);
            }
            return QueueArc(Handle, ProbeMode, MoveComplete, a, b, s0, e, c, CircleMode);
        }

        static double Mod(double angle) => ((angle % (2 * Math.PI)) + 2 * Math.PI) % (2 * Math.PI);

        /// <summary>An arc in plane (a, b) about centre; the radius changes evenly if start and end differ.</summary>
        ControllerErrorCodes QueueArc(short handle, ProbeModeTypes mode, bool report, int a, int b, Vec s0, Vec e, Vec c, CircleModeTypes circleMode)
        {
            double r0 = Math.Sqrt(Math.Pow(s0[a] - c[a], 2) + Math.Pow(s0[b] - c[b], 2));
            double r1 = Math.Sqrt(Math.Pow(e[a] - c[a], 2) + Math.Pow(e[b] - c[b], 2));
            double t1 = Math.Atan2(e[b] - c[b], e[a] - c[a]);
            double t0 = r0 > 1e-9 ? Math.Atan2(s0[b] - c[b], s0[a] - c[a]) : t1;
            if (r1 <= 1e-9) t1 = t0;
            double ccw = Mod(t1 - t0);
            bool full = ccw < 1e-9 && r0 > 1e-9 && r1 > 1e-9;
            double sweep;
            switch (circleMode)
            {
                case CircleModeTypes.CircleCcwType: sweep = full ? 2 * Math.PI : ccw; break;
                case CircleModeTypes.CircleCwType: sweep = full ? -2 * Math.PI : ccw < 1e-9 ? 0 : ccw - 2 * Math.PI; break;
                case CircleModeTypes.CircleLongestPathType: sweep = ccw <= Math.PI ? ccw - 2 * Math.PI : ccw; break;
                default: sweep = ccw <= Math.PI ? ccw : ccw - 2 * Math.PI; break;
            }
            int n = 3 - a - b;
            Segment s = Segment.Make(t =>
            {
                double r = r0 + (r1 - r0) * t, th = t0 + sweep * t;
                Vec p = new Vec();
                p[a] = c[a] + r * Math.Cos(th);
                p[b] = c[b] + r * Math.Sin(th);
                p[n] = s0[n] + (e[n] - s0[n]) * t;
                return t >= 1 ? e : p;
            });
            s.Probing = mode != ProbeModeTypes.ProbeOffType;
            return m.Queue(s, handle, report, m.Speed);
        }

        public ControllerErrorCodes Spherical(short Handle, ProbeModeTypes ProbeMode, CircleModeTypes CircleMode, double x, double y, double z, double centrex, double centrey, double centrez, bool MoveComplete)
        {
            Vec c = m.Unshown(new Vec(centrex, centrey, centrez)), s0 = m.QueueEnd, e = m.Unshown(new Vec(x, y, z));
            double r0 = (s0 - c).Length, r1 = (e - c).Length;
            Vec d1 = (e - c).Unit, d0 = r0 > 1e-9 ? (s0 - c).Unit : d1;
            // Turn d0 into d1 about the axis square to both (a great circle), the short or long way.
            Vec k = d0.Cross(d1);
            if (k.Length < 1e-9) k = d0.Cross(Math.Abs(d0.X) < 0.9 ? new Vec(1, 0, 0) : new Vec(0, 1, 0));
            k = k.Unit;
            double angle = Math.Acos(Math.Max(-1, Math.Min(1, d0.Dot(d1))));
            if (CircleMode == CircleModeTypes.CircleLongestPathType) angle -= 2 * Math.PI;
            Segment s = Segment.Make(t =>
            {
                double th = angle * t;
                Vec d = d0 * Math.Cos(th) + k.Cross(d0) * Math.Sin(th) + k * (k.Dot(d0) * (1 - Math.Cos(th)));
                return t >= 1 ? e : c + d * (r0 + (r1 - r0) * t);
            });
            s.Probing = ProbeMode != ProbeModeTypes.ProbeOffType;
            return m.Queue(s, Handle, MoveComplete, m.Speed);
        }

        /// <summary>Probes point (x, y, z) along its surface normal (iv, jv, kv): approach, search, back off.</summary>
        public ControllerErrorCodes ProbeVector(short Handle, double x, double y, double z, double iv, double jv, double kv, bool MoveComplete)
        {
            Vec n = new Vec(iv, jv, kv);
            if (n.Length < 1e-9)
                return ControllerErrorCodes.ControllerInvalidVectorLength;
            n = n.Unit;
            Vec p = m.Unshown(new Vec(x, y, z)) - m.ProbeOffset;
            Segment approach = Segment.Line(m.QueueEnd, p + n * m.DistanceApproach);
            ControllerErrorCodes r = m.Queue(approach, Handle, MoveComplete, m.Speed);
            if (r != ControllerErrorCodes.motionOk)
                return r;
            Segment search = Segment.Line(p + n * m.DistanceApproach, p - n * m.DistanceSearch);
            search.Probing = search.Search = true;
            r = m.Queue(search, Handle, MoveComplete, m.SpeedSearch);
            if (r != ControllerErrorCodes.motionOk)
                m.Segments.Remove(approach);
            return r;
        }

        public ControllerErrorCodes CloseProfile()
        {
            m.Update();
            return m.Moving ? ControllerErrorCodes.motionOk : ControllerErrorCodes.motionQueueEmpty;
        }

        public string ErrorText(ControllerErrorCodes ErrNum) => Controller.Text(ErrNum);

        /// <summary>Probes the calibration sphere the probe stands over and writes the calibration file (TouchCalibration.cs).</summary>
        public ControllerErrorCodes TouchCalibrate(short Handle, string CalibrationFilePath, string CalibrationFileName, double ProbeTipDiam, double CalibrationSphereDiam, double ivApproach, double jvApproach, double kvApproach, double ivStem, double jvStem, double kvStem, double StemDiam) =>
            TouchCalibration.Run(m, Handle, Scanner.FilePath(CalibrationFilePath, CalibrationFileName), ProbeTipDiam, CalibrationSphereDiam,
                new Vec(ivApproach, jvApproach, kvApproach), new Vec(ivStem, jvStem, kvStem), StemDiam);
        /// <summary>Turns the rotary table to target (degrees) the move type's way, as a motion of handle.</summary>
        public ControllerErrorCodes RotaryTableMove(short Handle, RotaryTableMoveTypes MoveType, ProbeModeTypes ProbeMode, double target, int NumTurns, bool MoveComplete)
        {
            AuxAxis table = RotaryTable.AxisOf(m);
            return table == null ? ControllerErrorCodes.motionNonExistantAxisId
                : table.MoveTarget(Handle, ProbeMode, MoveComplete, RotaryTable.Destination(table.PositionActual, MoveType, target, NumTurns));
        }

        public double Speed { get => m.Speed; set => m.Speed = value; }
        public double Acceleration { get => m.Acceleration; set => m.Acceleration = value; }
        public double BlendParameter { get => m.BlendParameter; set => m.BlendParameter = value; }
        public BlendModeTypes BlendMode { get => m.BlendMode; set => m.BlendMode = value; }
        public bool Active { get { m.Update(); return m.Moving; } }
        public ClassMotionItem QueueItem
        {
            get { m.Update(); return m.MotionQueue.Count > 0 ? m.MotionQueue.Dequeue() : new MotionItem(MotionEventTypes.NoMotionEventType, 0); }
        }
        public bool Feedhold { get => m.Feedhold; set { m.Update(); m.Feedhold = value; } }
        public bool Ready => m.Initialised && !m.InError;
        public double SpeedJog { get => m.SpeedJog; set => m.SpeedJog = value; }
        public double SpeedMax => m.SpeedMax;
        public double AccelerationMax => m.AccelerationMax;
        public int SpeedOverride { get => m.SpeedOverride; set { m.Update(); m.SpeedOverride = value; } }
    }
}
