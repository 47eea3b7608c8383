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
            var system = Machine.ReadCfg(System.IO.Path.Combine(Environment.GetEnvironmentVariable("windir") ?? ".", "system.cfg"));
            if (system.TryGetValue("rotary_table", out string name))
                axis = m.AuxAxes.FirstOrDefault(a => a.Config.Name == name);
        }

        static RotaryTableErrorCodes Of(ControllerErrorCodes r) =>
            r == ControllerErrorCodes.motionOk ? RotaryTableErrorCodes.NoRotaryTableError : RotaryTableErrorCodes.RotaryTableAxisInError;

        public RotaryTableErrorCodes MoveJogPos(ProbeModeTypes ProbeMode) => Of(axis.MoveJogPos(ProbeMode));
        public RotaryTableErrorCodes MoveJogNeg(ProbeModeTypes ProbeMode) => Of(axis.MoveJogNeg(ProbeMode));
        public RotaryTableErrorCodes MoveStop() => Of(axis.MoveStop());
        public RotaryTableErrorCodes MoveDatum(ProbeModeTypes ProbeMode) => Of(axis.MoveDatum(0, ProbeMode, false));
        // Turning by moves of a kind and a number of turns is not simulated (no program here calls it).
        public RotaryTableErrorCodes MoveTarget(RotaryTableMoveTypes MoveMode, ProbeModeTypes ProbeMode, double target, short NumTurns) => throw new NotImplementedException();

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
        public bool Enable { get => axis.Enable; set => axis.Enable = value; }
        public bool Active => Installed && InUse && m.Initialised;
        public bool Homed => axis.Config.Homed;
        public bool Feedhold { get => m.Feedhold; set => m.Feedhold = value; }
        public bool Installed => axis != null;
        public short Chn => axis.Config.Channel;
        public string Name => axis.Config.Name;
        public double Speed { get => axis.Config.Speed; set => axis.Config.Speed = value; }
        public double Acceleration { get; set; }
        public double PositionProbe => throw new NotImplementedException();
        public double PositionActual => axis.PositionActual;
        public double PositionModel => axis.PositionActual;
        public double PositionOffset { get => axis.PositionOffset; set => axis.PositionOffset = value; }
        public int SpeedOverride { get => m.SpeedOverride; set => m.SpeedOverride = value; }
        public ClassRotaryTableErrorItem ErrorQueueItem => throw new NotImplementedException();
    }
}
