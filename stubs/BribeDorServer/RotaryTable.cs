// Stands in for the controller's ClassRotaryTableClass: the rotary table is the auxiliary axis
// that system.cfg names as "rotary_table = S" (AuxAxis.cs); with none named it is not installed.
using System;
using System.Linq;
using BribeDor;

namespace BribeDorServer
{
    public class RotaryTable : ClassRotaryTable
    {
        readonly Machine m;
        readonly AuxAxis axis;

        public RotaryTable(Machine machine)
        {
            m = machine;
            axis = AxisOf(machine);
            // The table's angle at each probe trigger.
            m.Posted += item => { if (axis != null && item is ClassProbeItem p && p.EventType == ProbeEventTypes.ProbeTriggeredType) PositionProbe = axis.PositionActual; };
        }

        /// <summary>The auxiliary axis that system.cfg names as the rotary table, or null.</summary>
        public static AuxAxis AxisOf(Machine m)
        {
            var system = Machine.ReadCfg(System.IO.Path.Combine(Environment.GetEnvironmentVariable("windir") ?? ".", "system.cfg"));
            return system.TryGetValue("rotary_table", out string name) ? m.AuxAxes.FirstOrDefault(a => a.Config.Name == name) : null;
        }

        /// <summary>
        /// Where a move to the angle target (degrees) ends from where the table stands: the positive
        /// or negative way plus whole turns, or the shortest way.
        /// </summary>
        public static double Destination(double from, RotaryTableMoveTypes type, double target, int turns)
        {
            double up = ((target - from) % 360 + 360) % 360;
            switch (type)
            {
                case RotaryTableMoveTypes.RotaryTableMovePosType: return from + up + 360 * turns;
                case RotaryTableMoveTypes.RotaryTableMoveNegType: return from - (up == 0 ? 0 : 360 - up) - 360 * turns;
                default: return from + (up <= 180 ? up : up - 360);
            }
        }

        readonly System.Collections.Generic.Queue<ErrorItem> errors = new System.Collections.Generic.Queue<ErrorItem>();

        public class ErrorItem : ClassRotaryTableErrorItem
        {
            public RotaryTableErrorCodes ErrCode { get; set; }
        }

        /// <summary>A refused move of the table's axis is an error of the table (also queued).</summary>
        RotaryTableErrorCodes Of(ControllerErrorCodes r)
        {
            if (r == ControllerErrorCodes.motionOk) return RotaryTableErrorCodes.NoRotaryTableError;
            errors.Enqueue(new ErrorItem { ErrCode = RotaryTableErrorCodes.RotaryTableAxisInError });
            return RotaryTableErrorCodes.RotaryTableAxisInError;
        }

        public RotaryTableErrorCodes MoveJogPos(ProbeModeTypes ProbeMode) => Of(axis.MoveJogPos(ProbeMode));
        public RotaryTableErrorCodes MoveJogNeg(ProbeModeTypes ProbeMode) => Of(axis.MoveJogNeg(ProbeMode));
        public RotaryTableErrorCodes MoveStop() => Of(axis.MoveStop());
        public RotaryTableErrorCodes MoveDatum(ProbeModeTypes ProbeMode) => Of(axis.MoveDatum(0, ProbeMode, false));
        public RotaryTableErrorCodes MoveTarget(RotaryTableMoveTypes MoveMode, ProbeModeTypes ProbeMode, double target, short NumTurns) =>
            axis == null ? RotaryTableErrorCodes.RotaryTableAxisInError
            : Of(axis.MoveTarget(0, ProbeMode, false, Destination(axis.PositionActual, MoveMode, target, NumTurns)));

        public string ErrorText(RotaryTableErrorCodes ErrNum) =>
            ErrNum == RotaryTableErrorCodes.NoRotaryTableError ? "No error" : "Rotary table axis in error";

        /// <summary>Stops the table; the machine's errors are cleared by the controller's own Reset.</summary>
        public RotaryTableErrorCodes Reset()
        {
            if (axis == null) return RotaryTableErrorCodes.RotaryTableAxisInError;
            axis.Stop();
            return RotaryTableErrorCodes.NoRotaryTableError;
        }

        public bool InUse { get; set; } = true;
        // Without a table the properties read as a table that is not there.
        public bool Enable { get => axis?.Enable ?? false; set { if (axis != null) axis.Enable = value; } }
        public bool Active => Installed && InUse && m.Initialised;
        public bool Homed => axis?.Config.Homed ?? false;
        public bool Feedhold { get => m.Feedhold; set => m.Feedhold = value; }
        public bool Installed => axis != null;
        public short Chn => axis?.Config.Channel ?? -1;
        public string Name => axis?.Config.Name ?? "";
        public double Speed { get => axis?.Config.Speed ?? 0; set { if (axis != null) axis.Config.Speed = value; } }
        public double Acceleration { get; set; }
        public double PositionProbe { get; private set; }
        public double PositionActual => axis?.PositionActual ?? 0;
        public double PositionModel => PositionActual;
        public double PositionOffset { get => axis?.PositionOffset ?? 0; set { if (axis != null) axis.PositionOffset = value; } }
        public int SpeedOverride { get => m.SpeedOverride; set => m.SpeedOverride = value; }
        /// <summary>The next queued error; NoRotaryTableError when none is left.</summary>
        public ClassRotaryTableErrorItem ErrorQueueItem => errors.Count > 0 ? errors.Dequeue() : new ErrorItem();
    }
}
