// Stands in for the controller's auxiliary axes beyond X, Y and Z (a rotary table, a second drive
// of a gantry, a measuring scale): listed in system.cfg as "aux_axes = S X2" and set up in
// axis.cfg like the others, plus NAME.type = measurement and NAME.master = the channel of the axis
// a slave can be connected to. Each servo axis moves on its own toward its target at its speed;
// a connected slave follows its master; a measurement axis only reads.
using System;
using System.Collections.Generic;
using System.Linq;
using BribeDor;

namespace BribeDorServer
{
    /// <summary>
    /// Each move request first calls m.Update and then Check, whose order decides which error is
    /// returned: no configuration, measurement axis, connected, disabled, not homed, then the soft
    /// limits with a 1e-9 tolerance. A request that passes only stores the target, the speed
    /// (capped at Config.Speed), the handle and its flags. Advance then takes elapsed seconds and
    /// steps position toward that target, posting MotionCompleteType on arrival when the move asked
    /// for it.
    /// </summary>
    public class AuxAxis : ClassAxis
    {
        readonly Machine m;
        readonly short index;
        public readonly AxisConfig Config;
        public readonly AxisControlTypes Type;
        public readonly AxisConnection Link;
        double position, speed;
        double? target;
        short handle;
        bool report, datum;

        AuxAxis(Machine machine, short index, AxisConfig config, AxisControlTypes type, int master)
        {
            m = machine; this.index = index; Config = config; Type = type;
            Link = new AxisConnection(this, master);
        }

        /// <summary>The auxiliary axes the config files name (none when system.cfg lists no aux_axes).</summary>
        public static IEnumerable<AuxAxis> Load(Machine m, Dictionary<string, string> axis, Dictionary<string, string> system)
        {
            string[] names = system.TryGetValue("aux_axes", out string list) ? list.Split(new[] { ' ', ',' }, StringSplitOptions.RemoveEmptyEntries) : new string[0];
            return names.Select((n, k) => new AuxAxis(m, (short)(m.Axes.Count + k), new AxisConfig
            {
                Name = n,
                Channel = (short)Machine.Num(axis, n + ".channel", m.Axes.Count + k),
                Min = Machine.Num(axis, n + ".min", -1000),
                Max = Machine.Num(axis, n + ".max", 1000),
                Speed = Machine.Num(axis, n + ".speed", 50),
            }, axis.TryGetValue(n + ".type", out string t) && t == "measurement" ? AxisControlTypes.MeasurementAxisType : AxisControlTypes.ServoAxisType,
               (int)Machine.Num(axis, n + ".master", -1))).ToList();
        }

        public bool Moving => target.HasValue;

        /// <summary>The master's position while connected, else the axis's own.</summary>
        public double Position
        {
            get
            {
                int master = m.Axes.FindIndex(a => a.Channel == Link.MasterChn);
                return Link.Connected && master >= 0 ? m.Position[master] : position;
            }
        }

        /// <summary>Moves toward the target for dt seconds; true if the axis moved.</summary>
        public bool Advance(double dt)
        {
            if (Link.Connected)
            {
                bool followed = Math.Abs(position - Position) > 1e-9;
                position = Position;
                return followed;
            }
            if (!target.HasValue || m.Feedhold)
                return false;
            double step = speed * m.SpeedOverride / 100.0 * dt, left = target.Value - position;
            if (Math.Abs(left) > step)
            {
                position += Math.Sign(left) * step;
                return true;
            }
            position = target.Value;
            target = null;
            if (datum) Config.Homed = true;
            if (report) m.Post(new MotionItem(MotionEventTypes.MotionCompleteType, handle));
            return true;
        }

        public void Stop() => target = null;

        ControllerErrorCodes Check(double to, bool needHomed)
        {
            if (!m.Initialised) return ControllerErrorCodes.motionNoConfigurationLoadedError;
            if (Type == AxisControlTypes.MeasurementAxisType) return ControllerErrorCodes.motionMeasurementAxis;
            if (Link.Connected) return ControllerErrorCodes.motionConnectedAxisError;
            if (!Config.Enabled) return ControllerErrorCodes.ControllerAxisNotEnabled;
            if (needHomed && !Config.Homed) return ControllerErrorCodes.motionNoDatumCycle;
            if (to > Config.Max + 1e-9) return ControllerErrorCodes.motionSoftwareOvertravelPosLimit;
            if (to < Config.Min - 1e-9) return ControllerErrorCodes.motionSoftwareOvertravelNegLimit;
            return ControllerErrorCodes.motionOk;
        }

        ControllerErrorCodes Start(double to, double v, short h, bool complete, bool isDatum, bool needHomed)
        {
            m.Update();
            ControllerErrorCodes r = Check(to, needHomed);
            if (r != ControllerErrorCodes.motionOk) return r;
            target = to; speed = Math.Min(v, Config.Speed); handle = h; report = complete; datum = isDatum;
            return r;
        }

        public ControllerErrorCodes MoveJogPos(ProbeModeTypes ProbeMode) => Start(Config.Max, m.SpeedJog, 0, false, false, false);
        public ControllerErrorCodes MoveJogNeg(ProbeModeTypes ProbeMode) => Start(Config.Min, m.SpeedJog, 0, false, false, false);
        public ControllerErrorCodes MoveTarget(short Handle, ProbeModeTypes ProbeMode, bool MoveComplete, double target) => Start(target, m.Speed, Handle, MoveComplete, false, true);

        public ControllerErrorCodes MoveStop()
        {
            m.Update();
            Stop();
            return ControllerErrorCodes.motionOk;
        }

        /// <summary>A servo axis drives to its home (0); a measurement axis takes its reference mark where it stands (reads 0).</summary>
        public ControllerErrorCodes MoveDatum(short Handle, ProbeModeTypes ProbeMode, bool MoveComplete)
        {
            if (Type == AxisControlTypes.MeasurementAxisType && m.Initialised)
            {
                position = 0;
                return ManualDatum(Handle, ProbeMode, MoveComplete);
            }
            return Start(0, m.Speed, Handle, MoveComplete, true, false);
        }

        public ControllerErrorCodes ManualDatum(short Handle, ProbeModeTypes ProbeMode, bool MoveComplete)
        {
            Config.Homed = true;
            if (MoveComplete) m.Post(new MotionItem(MotionEventTypes.MotionCompleteType, Handle));
            return ControllerErrorCodes.motionOk;
        }

        public ControllerErrorCodes AutoFocusEnable(int capture) => ControllerErrorCodes.motionInvalidType;
        public ControllerErrorCodes AutoFocusDisable() => ControllerErrorCodes.motionInvalidType;
        public ControllerErrorCodes AutoFocusSearch(short Handle, ProbeModeTypes ProbeMode, bool MoveComplete, bool SerchNegative) => ControllerErrorCodes.motionInvalidType;
        public ControllerErrorCodes AutoFocusMeasure(short Handle, ProbeModeTypes ProbeMode, bool MoveComplete, bool SearchNegative) => ControllerErrorCodes.motionInvalidType;

        /// <summary>Switching the drive off stops the axis and drops its connection.</summary>
        public bool Enable
        {
            get => Config.Enabled;
            set
            {
                m.Update();
                Config.Enabled = value;
                if (!value) { Stop(); Link.Connected = false; }
            }
        }

        public bool AtTarget { get { m.Update(); return !Moving; } }
        public double PositionActual { get { m.Update(); return Position; } }
        public double PositionOffset { get => Config.PositionOffset; set => Config.PositionOffset = value; }
        public AxisControlTypes ControlType => Type;
        public ClassAxisConnection Connection => Link;
        public ClassErrorItem ErrorStatus => m.LastErrors.LastOrDefault(e => e.AxisIndex == index)
            ?? new ErrorItem(ControllerErrorCodes.motionOk, ControllerErrorTypes.motionNoError, 0, index);
    }

    /// <summary>ClassAxisConnection: couples a slave drive to its master channel (-1: none).</summary>
    public class AxisConnection : ClassAxisConnection
    {
        readonly AuxAxis axis;
        public AxisConnection(AuxAxis axis, int master) { this.axis = axis; MasterChn = master; }
        public int MasterChn { get; }
        public bool Connected;

        public ControllerErrorCodes Enable()
        {
            if (MasterChn == -1) return ControllerErrorCodes.motionConnectedAxisError;
            if (!axis.Config.Enabled) return ControllerErrorCodes.ControllerAxisNotEnabled;
            axis.Stop();
            Connected = true;
            return ControllerErrorCodes.motionOk;
        }

        public ControllerErrorCodes Disable()
        {
            Connected = false;
            return ControllerErrorCodes.motionOk;
        }
    }
}
