// Stands in for the coordinate measuring machine behind the controller: axes read from
// %windir%\axis.cfg and system.cfg (stubs/machine), moved at the commanded speed along queued
// paths (lines, arcs, spheres, datum cycles, jogs), a touch probe that triggers where a path
// meets the part on the table (a block), and the controller's queues of motion, probe, error,
// joystick and probe-head items, each item also sent to the advised event sinks.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using BribeDor;

namespace BribeDorServer
{
    public struct Vec
    {
        public double X, Y, Z;
        public Vec(double x, double y, double z) { X = x; Y = y; Z = z; }
        public double this[int i]
        {
            get => i == 0 ? X : i == 1 ? Y : Z;
            set { if (i == 0) X = value; else if (i == 1) Y = value; else Z = value; }
        }
        public static Vec operator +(Vec a, Vec b) => new Vec(a.X + b.X, a.Y + b.Y, a.Z + b.Z);
        public static Vec operator -(Vec a, Vec b) => new Vec(a.X - b.X, a.Y - b.Y, a.Z - b.Z);
        public static Vec operator *(Vec a, double k) => new Vec(a.X * k, a.Y * k, a.Z * k);
        public double Dot(Vec b) => X * b.X + Y * b.Y + Z * b.Z;
        public Vec Cross(Vec b) => new Vec(Y * b.Z - Z * b.Y, Z * b.X - X * b.Z, X * b.Y - Y * b.X);
        public double Length => Math.Sqrt(Dot(this));
        public Vec Unit => Length > 1e-12 ? this * (1 / Length) : new Vec();
        public override string ToString() => string.Format(CultureInfo.InvariantCulture, "({0:0.###}, {1:0.###}, {2:0.###})", X, Y, Z);
    }

    /// <summary>One queued path. Path(0) is where it starts, Path(1) where it ends.</summary>
    public class Segment
    {
        public short Handle;
        public bool Report;          // a motion item is due when the last segment of its handle ends
        public Func<double, Vec> Path;
        public double Length, Speed;
        public bool Probing;         // a contact is a probe trigger (else, with the probe on, a protection error)
        public bool Search;          // a probe-vector search: reaching the end without contact fails
        public bool Backoff;         // leaves the surface after a trigger: no contact check
        public int DatumAxes;        // axes homed when it ends
        public int JogAxis = -1;
        public Action Done;          // called when the path has been run to its end (scan data points)

        public static Segment Line(Vec a, Vec b) => Make(t => a + (b - a) * t);

        public static Segment Make(Func<double, Vec> path)
        {
            var s = new Segment { Path = path };
            Vec p = path(0);
            for (int i = 1; i <= 64; i++) { Vec q = path(i / 64.0); s.Length += (q - p).Length; p = q; }
            return s;
        }
    }

    public class AxisConfig
    {
        public string Name;
        public short Channel;
        public double Min, Max, Speed;
        public bool Enabled, Homed;
        public double PositionOffset;
    }

    public class Machine
    {
        // The part on the table: a block, corners in machine coordinates (mm), with the bores of Bore.cs.
        public static readonly Vec PartMin = new Vec(200, 150, -300), PartMax = new Vec(300, 250, -200);
        // Where the axes stand before their datum cycle, and the datum (home) position.
        public static readonly Vec PowerOnPosition = new Vec(250, 200, -100), Home = new Vec(0, 0, 0);

        public readonly List<AxisConfig> Axes = new List<AxisConfig>();
        public readonly List<AuxAxis> AuxAxes = new List<AuxAxis>();
        public ControllerMachineTypes MachineType = ControllerMachineTypes.ControllerCNCMachineType;
        public Vec Position = PowerOnPosition;
        public readonly List<Segment> Segments = new List<Segment>();
        double segT;

        public bool Initialised;
        public ControllerPowerStatusTypes PowerStatus = ControllerPowerStatusTypes.ControllerSupplyOffType;
        public readonly Queue<ControllerPowerStatusTypes> PowerQueue = new Queue<ControllerPowerStatusTypes>();
        public bool InError;

        // Motion parameters (mm, mm/s, mm/s²).
        public double Speed = 20, Acceleration = 100, BlendParameter, SpeedJog = 10, SpeedMax, AccelerationMax = 500;
        public int SpeedOverride = 100;
        public bool Feedhold;
        public BlendModeTypes BlendMode;
        // Probe.
        public bool ProbeEnabled, BeepDisable;
        public double SpeedSearch = 5, SpeedBackoff = 5, SpeedScan = 5, AccelerationSearch = 50, AccelerationScan = 50;
        public double DistanceApproach = 5, DistanceSearch = 10, DistanceBackoff = 2, MakeContactTolerance = 0.1;
        /// <summary>The probe object's Offset point, live: programs write its x, y, z in place.</summary>
        public readonly Point ProbeOffsetPoint = new Point();
        public Vec ProbeOffset => Point.Of(ProbeOffsetPoint);
        public ClassProbeItem LastProbeItem;

        public readonly Queue<ClassMotionItem> MotionQueue = new Queue<ClassMotionItem>();
        public readonly Queue<ClassProbeItem> ProbeQueue = new Queue<ClassProbeItem>();
        public readonly Queue<ClassErrorItem> ErrorQueue = new Queue<ClassErrorItem>();
        public readonly List<ErrorItem> LastErrors = new List<ErrorItem>();
        public readonly Queue<ClassJoystickItem> JoystickQueue = new Queue<ClassJoystickItem>();
        public readonly Queue<ClassProbeHeadControllerItem> ProbeHeadQueue = new Queue<ClassProbeHeadControllerItem>();

        /// <summary>The sinks advised on the controller's __ClassController connection point.</summary>
        public readonly ConnectionPoint Events;
        readonly Stopwatch clock = Stopwatch.StartNew();
        double lastTime;

        public Machine(ConnectionPoint events)
        {
            Events = events;
            LoadConfig();
        }

        /// <summary>Reads the axes' travel and speed (and the machine type) from the config files.</summary>
        public void LoadConfig()
        {
            string dir = Environment.GetEnvironmentVariable("windir") ?? ".";
            var axis = ReadCfg(Path.Combine(dir, "axis.cfg"));
            var system = ReadCfg(Path.Combine(dir, "system.cfg"));
            int n = system.TryGetValue("num_axes", out string na) ? int.Parse(na) : 3;
            string[] names = { "X", "Y", "Z" };
            for (int i = 0; i < n; i++)
            {
                if (i == Axes.Count) Axes.Add(new AxisConfig { Name = names[i] });
                AxisConfig a = Axes[i];
                a.Channel = (short)Num(axis, a.Name + ".channel", i);
                a.Min = Num(axis, a.Name + ".min", -1000);
                a.Max = Num(axis, a.Name + ".max", 1000);
                a.Speed = Num(axis, a.Name + ".speed", 50);
            }
            if (system.TryGetValue("machine_type", out string mt))
                MachineType = (ControllerMachineTypes)int.Parse(mt);
            SpeedMax = Axes.Min(a => a.Speed);
            if (AuxAxes.Count == 0) AuxAxes.AddRange(AuxAxis.Load(this, axis, system));
        }

        internal static Dictionary<string, string> ReadCfg(string path)
        {
            var d = new Dictionary<string, string>();
            if (File.Exists(path))
                foreach (string line in File.ReadAllLines(path))
                {
                    int eq = line.IndexOf('=');
                    if (!line.TrimStart().StartsWith(";") && eq > 0)
                        d[line.Substring(0, eq).Trim()] = line.Substring(eq + 1).Trim();
                }
            return d;
        }

        internal static double Num(Dictionary<string, string> d, string key, double def) =>
            d.TryGetValue(key, out string v) ? double.Parse(v, CultureInfo.InvariantCulture) : def;

        public int AllAxes => (1 << Axes.Count) - 1;
        public bool AxesHomed => Axes.All(a => a.Homed);
        public bool Moving => Segments.Count > 0 || AuxAxes.Any(x => x.Moving);
        /// <summary>Where the queued motion ends: the start of the next queued path.</summary>
        public Vec QueueEnd => Segments.Count > 0 ? Segments[Segments.Count - 1].Path(1) : Position;

        /// <summary>Runs the machine up to now (called on every call from the program).</summary>
        public void Update()
        {
            if (advancing) return;
            double now = clock.Elapsed.TotalSeconds;
            double dt = now - lastTime;
            lastTime = now;
            Advance(dt);
        }

        // Set while the machine advances: the events it fires reach handlers that call back (AtTarget
        // from UpdatePosition …); the machine does not advance again inside them (no recursion).
        bool advancing;

        /// <summary>Moves along the queued paths for dt seconds.</summary>
        public void Advance(double dt)
        {
            if (advancing) return;
            advancing = true;
            try { Step(dt); }
            finally { advancing = false; }
        }

        void Step(double dt)
        {
            Vec before = Position;
            bool auxMoved = AuxAxes.Count(x => x.Advance(dt)) > 0;
            while (dt > 1e-12 && Segments.Count > 0 && !Feedhold)
            {
                Segment s = Segments[0];
                double speed = s.Speed * SpeedOverride / 100.0;
                double rest = (1 - segT) * s.Length;
                double t1 = s.Length < 1e-9 || speed * dt >= rest ? 1 : segT + speed * dt / s.Length;
                dt = t1 >= 1 ? dt - (s.Length < 1e-9 ? 0 : rest / speed) : 0;
                double? hit = ProbeEnabled && !s.Backoff ? Contact(s, segT, t1) : null;
                if (hit.HasValue)
                {
                    Position = s.Path(hit.Value);
                    Touch(s);
                    continue;
                }
                Position = s.Path(t1);
                segT = t1;
                if (t1 >= 1)
                    Finish(s);
            }
            if ((Position - before).Length > 1e-9 || auxMoved)
                Events.Fire(sink => sink.UpdatePosition(PositionPoint()));
        }

        /// <summary>The position of every axis, the auxiliary ones after X, Y, Z.</summary>
        public Point PositionPoint()
        {
            var p = new Point(Shown(Position));
            for (int k = 0; k < AuxAxes.Count; k++) p.set_Value((short)(Axes.Count + k), AuxAxes[k].Position);
            return p;
        }

        /// <summary>A machine position as the controller reports it: each axis shifted by its PositionOffset.</summary>
        public Vec Shown(Vec p)
        {
            for (int i = 0; i < Axes.Count; i++) p[i] += Axes[i].PositionOffset;
            return p;
        }

        /// <summary>A position a program gives (shifted as the controller reports them) back on the machine.</summary>
        public Vec Unshown(Vec p)
        {
            for (int i = 0; i < Axes.Count; i++) p[i] -= Axes[i].PositionOffset;
            return p;
        }

        public static bool InPart(Vec p) =>
            p.X > PartMin.X && p.X < PartMax.X && p.Y > PartMin.Y && p.Y < PartMax.Y && p.Z > PartMin.Z && p.Z < PartMax.Z && !Bore.InAny(p);

        /// <summary>The first t in (t0, t1] where the probe tip enters the part, or null.</summary>
        double? Contact(Segment s, double t0, double t1)
        {
            if (InPart(s.Path(t0) + ProbeOffset))
                return null;
            int steps = Math.Max(1, (int)Math.Ceiling((t1 - t0) * s.Length / 0.5));
            for (int i = 1; i <= steps; i++)
            {
                double a = t0 + (t1 - t0) * (i - 1) / steps, b = t0 + (t1 - t0) * i / steps;
                if (!InPart(s.Path(b) + ProbeOffset))
                    continue;
                for (int k = 0; k < 40; k++)
                {
                    double m = (a + b) / 2;
                    if (InPart(s.Path(m) + ProbeOffset)) b = m; else a = m;
                }
                return a;
            }
            return null;
        }

        /// <summary>The outward normal of the part face nearest to p.</summary>
        public static Vec FaceNormal(Vec p)
        {
            if (Bore.NormalAt(p) is Vec bore) return bore;
            double[] d = { p.X - PartMin.X, PartMax.X - p.X, p.Y - PartMin.Y, PartMax.Y - p.Y, p.Z - PartMin.Z, PartMax.Z - p.Z };
            int f = Array.IndexOf(d, d.Min());
            var n = new Vec();
            n[f / 2] = f % 2 == 0 ? -1 : 1;
            return n;
        }

        /// <summary>The probe touched the part: a trigger on a probing path, else a protection stop.</summary>
        void Touch(Segment s)
        {
            Vec tip = Position + ProbeOffset, normal = FaceNormal(tip);
            Flush(s.Handle);
            segT = 0;
            if (s.Probing)
            {
                Post(new ProbeItem(ProbeEventTypes.ProbeTriggeredType, s.Handle, new Point(Shown(tip)), new Point(normal)));
                var back = Segment.Line(Position, Position + normal * DistanceBackoff);
                back.Speed = SpeedBackoff; back.Backoff = true; back.Handle = s.Handle; back.Report = s.Report;
                Segments.Add(back);
            }
            else
            {
                Post(new ProbeItem(ProbeEventTypes.ProbeProtectionType, s.Handle, new Point(Shown(tip)), new Point(normal)));
                Fail(s.Handle, ControllerErrorCodes.motionProbeProtection, ControllerErrorTypes.motionAxisEmergency);
            }
        }

        void Finish(Segment s)
        {
            Segments.RemoveAt(0);
            segT = 0;
            s.Done?.Invoke();
            for (int i = 0; i < Axes.Count; i++)
                if ((s.DatumAxes & 1 << i) != 0)
                    Axes[i].Homed = true;
            if (s.Search)
            {
                Flush(s.Handle);
                Post(new ProbeItem(ProbeEventTypes.ProbeNotTriggeredType, s.Handle, new Point(Shown(Position + ProbeOffset)), new Point(new Vec())));
                Fail(s.Handle, ControllerErrorCodes.motionProbeNotTriggered, ControllerErrorTypes.motionAxisWarning);
            }
            else if (s.Report && !Segments.Any(q => q.Handle == s.Handle))
                Post(new MotionItem(MotionEventTypes.MotionCompleteType, s.Handle));
        }

        /// <summary>
        /// Drops every queued path (given an axis, those from the first that moves it on); handles
        /// other than keep get a motion failure.
        /// </summary>
        public void Flush(short keep, int axis = -1)
        {
            int first = axis < 0 ? 0 : Segments.FindIndex(q => (AxesOf(q) & 1 << axis) != 0);
            if (first < 0) return;
            var handles = Segments.Skip(first).Where(q => q.Report && q.Handle != keep).Select(q => q.Handle).Distinct().ToList();
            Segments.RemoveRange(first, Segments.Count - first);
            if (first == 0) segT = 0;
            foreach (short h in handles)
                Post(new MotionItem(MotionEventTypes.MotionFailureType, h));
        }

        /// <summary>An error stops the motion of a handle: error item, then motion failure.</summary>
        public void Fail(short handle, ControllerErrorCodes code, ControllerErrorTypes type, short axis = -1)
        {
            Segments.Clear();
            segT = 0;
            InError = true;
            Post(new ErrorItem(code, type, handle, axis));
            Post(new MotionItem(MotionEventTypes.MotionFailureType, handle));
        }

        /// <summary>Every item posted (the motion object raises its own event from it).</summary>
        public event Action<object> Posted;

        /// <summary>Queues an item for polling and sends it to the advised sinks.</summary>
        public void Post(object item)
        {
            Posted?.Invoke(item);
            switch (item)
            {
                case MotionItem m: MotionQueue.Enqueue(m); Events.Fire(sink => sink.MotionEvent(m)); break;
                case ProbeItem p: ProbeQueue.Enqueue(p); LastProbeItem = p; Events.Fire(sink => sink.ProbeEvent(p)); break;
                case ErrorItem e: ErrorQueue.Enqueue(e); LastErrors.Add(e); Events.Fire(sink => sink.ErrorEvent(e)); break;
                case JoystickItem j: JoystickQueue.Enqueue(j); Events.Fire(sink => sink.JoystickEvent(j)); break;
                case ProbeHeadControllerItem h: ProbeHeadQueue.Enqueue(h); Events.Fire(sink => sink.ProbeHeadControllerEvent(h)); break;
            }
        }

        /// <summary>Whether the axes of mask may move to target: enabled, homed, inside the travel.</summary>
        public ControllerErrorCodes Check(int mask, Vec target, bool needHomed = true)
        {
            if (!Initialised)
                return ControllerErrorCodes.motionNoConfigurationLoadedError;
            for (int i = 0; i < Axes.Count; i++)
            {
                if ((mask & 1 << i) == 0) continue;
                AxisConfig a = Axes[i];
                if (!a.Enabled) return ControllerErrorCodes.ControllerAxisNotEnabled;
                if (needHomed && !a.Homed) return ControllerErrorCodes.motionNoDatumCycle;
                if (target[i] > a.Max + 1e-9) return ControllerErrorCodes.motionSoftwareOvertravelPosLimit;
                if (target[i] < a.Min - 1e-9) return ControllerErrorCodes.motionSoftwareOvertravelNegLimit;
            }
            return ControllerErrorCodes.motionOk;
        }

        /// <summary>Checks and queues a path from the queue end; the axes it moves are checked at its end.</summary>
        public ControllerErrorCodes Queue(Segment s, short handle, bool report, double speed, bool needHomed = true)
        {
            Update();
            int mask = AxesOf(s);
            for (int k = 0; k <= 16; k++)
            {
                ControllerErrorCodes r = Check(mask, s.Path(k / 16.0), needHomed);
                if (r != ControllerErrorCodes.motionOk) return r;
            }
            if (speed <= 0) return ControllerErrorCodes.motionIllegalMaxVelyConfig;
            s.Handle = handle; s.Report = report; s.Speed = Math.Min(speed, SpeedMax);
            Segments.Add(s);
            return ControllerErrorCodes.motionOk;
        }

        /// <summary>The axes a path moves somewhere along it, and those it homes.</summary>
        public int AxesOf(Segment s)
        {
            int mask = s.DatumAxes;
            Vec a = s.Path(0);
            for (int k = 1; k <= 16; k++)
            {
                Vec b = s.Path(k / 16.0);
                for (int i = 0; i < Axes.Count; i++)
                    if (Math.Abs(b[i] - a[i]) > 1e-9) mask |= 1 << i;
            }
            return mask;
        }

        public void Reset()
        {
            Segments.Clear();
            AuxAxes.ForEach(x => x.Stop());
            segT = 0;
            InError = false;
            Feedhold = false;
            LastErrors.Clear();
        }
    }
}
