// Stands in for the controller's ClassAxisClass: one axis of the simulated machine (Machine.cs),
// as get_AxisArray(i) hands it out.
using System;
using System.Linq;
using BribeDor;

namespace BribeDorServer
{
    public class Axis : ClassAxis
    {
        readonly Machine m;
        readonly int i;
        public Axis(Machine machine, int index) { m = machine; i = index; }

        AxisConfig Config => m.Axes[i];

        Segment To(double value)
        {
            Vec a = m.QueueEnd, b = a;
            b[i] = value;
            return Segment.Line(a, b);
        }

        public ControllerErrorCodes MoveJogPos(ProbeModeTypes ProbeMode) => Jog(Config.Max, ProbeMode, m.SpeedJog);
        public ControllerErrorCodes MoveJogNeg(ProbeModeTypes ProbeMode) => Jog(Config.Min, ProbeMode, m.SpeedJog);

        /// <summary>Moves the axis toward limit at speed (the pendant's at the joystick's speed).</summary>
        internal ControllerErrorCodes Jog(double limit, ProbeModeTypes mode, double speed)
        {
            Segment s = To(limit);
            s.JogAxis = i;
            s.Probing = mode != ProbeModeTypes.ProbeOffType;
            return m.Queue(s, 0, false, speed, false);
        }

        /// <summary>Stops the motion that moves this axis (and what is queued after it).</summary>
        public ControllerErrorCodes MoveStop()
        {
            m.Update();
            m.Flush(-1, i);
            return ControllerErrorCodes.motionOk;
        }

        public ControllerErrorCodes ManualDatum(short Handle, ProbeModeTypes ProbeMode, bool MoveComplete)
        {
            m.Update();
            if (!Config.Enabled) return ControllerErrorCodes.ControllerAxisNotEnabled;
            Config.Homed = true;
            if (MoveComplete) m.Post(new MotionItem(MotionEventTypes.MotionCompleteType, Handle));
            return ControllerErrorCodes.motionOk;
        }

        public ControllerErrorCodes MoveDatum(short Handle, ProbeModeTypes ProbeMode, bool MoveComplete)
        {
            Segment s = To(Machine.Home[i]);
            s.DatumAxes = 1 << i;
            return m.Queue(s, Handle, MoveComplete, m.Speed, false);
        }

        public ControllerErrorCodes MoveTarget(short Handle, ProbeModeTypes ProbeMode, bool MoveComplete, double target)
        {
            Segment s = To(target - Config.PositionOffset);
            s.Probing = ProbeMode != ProbeModeTypes.ProbeOffType;
            return m.Queue(s, Handle, MoveComplete, m.Speed);
        }

        // This machine has no camera axis to focus.
        public ControllerErrorCodes AutoFocusEnable(int capture) => ControllerErrorCodes.motionInvalidType;
        public ControllerErrorCodes AutoFocusDisable() => ControllerErrorCodes.motionInvalidType;
        public ControllerErrorCodes AutoFocusSearch(short Handle, ProbeModeTypes ProbeMode, bool MoveComplete, bool SerchNegative) => ControllerErrorCodes.motionInvalidType;
        public ControllerErrorCodes AutoFocusMeasure(short Handle, ProbeModeTypes ProbeMode, bool MoveComplete, bool SearchNegative) => ControllerErrorCodes.motionInvalidType;

        public bool Enable
        {
            get => Config.Enabled;
            set { m.Update(); Config.Enabled = value; if (!value) m.Flush(-1); }
        }

        public bool AtTarget { get { m.Update(); return Math.Abs(m.QueueEnd[i] - m.Position[i]) < 1e-6; } }
        public double PositionActual { get { m.Update(); return m.Shown(m.Position)[i]; } }
        public double PositionOffset { get => Config.PositionOffset; set => Config.PositionOffset = value; }
        public AxisControlTypes ControlType => AxisControlTypes.ServoAxisType;
        public ClassAxisConnection Connection => null;
        public ClassErrorItem ErrorStatus => m.LastErrors.LastOrDefault(e => e.AxisIndex == i)
            ?? new ErrorItem(ControllerErrorCodes.motionOk, ControllerErrorTypes.motionNoError, 0, (short)i);
    }
}
