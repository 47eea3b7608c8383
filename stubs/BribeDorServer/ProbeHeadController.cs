// Stands in for the controller's ClassProbeHeadControllerClass: a motorised indexing probe head
// (A 0° to 105°, B -180° to 180°, both in 7.5° steps) that turns to the angles asked for and
// reports each move in its queue and through the controller's events.
using System;
using BribeDor;

namespace BribeDorServer
{
    public class ProbeHeadController : ClassProbeHeadController
    {
        public const double AMin = 0, AMax = 105, BMin = -180, BMax = 180, Step = 7.5;
        readonly Machine m;
        public ProbeHeadController(Machine machine) { m = machine; }

        public event __ClassProbeHeadController_ProbeHeadControllerEventEventHandler ProbeHeadControllerEvent;

        public static string Text(ProbeHeadControllerErrorCodes code) =>
            code == ProbeHeadControllerErrorCodes.NoProbeHeadControllerError ? "No error"
            : System.Text.RegularExpressions.Regex.Replace(code.ToString(), "(?<=[a-z])(?=[A-Z])", " ");

        static bool OnGrid(double v, double min, double max) =>
            v >= min - 1e-9 && v <= max + 1e-9 && Math.Abs(Math.IEEERemainder(v - min, Step)) < 1e-6;

        public ProbeHeadControllerErrorCodes RotateAB(double a, double b)
        {
            if (!Active)
                return InUse ? ProbeHeadControllerErrorCodes.ProbeHeadControllerNotInOperation : ProbeHeadControllerErrorCodes.ProbeHeadControllerNotInUse;
            if (!OnGrid(a, AMin, AMax) || !OnGrid(b, BMin, BMax))
                return ProbeHeadControllerErrorCodes.InvalidAngleError;
            AAngle = a;
            BAngle = b;
            Post(new ProbeHeadControllerItem(ProbeHeadControllerEventTypes.ProbeHeadControllerMoveCompleteType,
                ProbeHeadControllerMoveTypes.ProbeHeadControllerRotateABMoveType, ProbeHeadControllerErrorCodes.NoProbeHeadControllerError));
            return ProbeHeadControllerErrorCodes.NoProbeHeadControllerError;
        }

        void Post(ProbeHeadControllerItem item)
        {
            m.Post(item);
            ProbeHeadControllerEvent?.Invoke(item);
        }

        public ProbeHeadControllerErrorCodes SetAutoMode(bool AutoMode)
        {
            this.AutoMode = AutoMode;
            return ProbeHeadControllerErrorCodes.NoProbeHeadControllerError;
        }

        public string ErrorText(ProbeHeadControllerErrorCodes ErrNum) => Text(ErrNum);

        public ProbeHeadControllerErrorCodes Reset()
        {
            m.ProbeHeadQueue.Clear();
            return ProbeHeadControllerErrorCodes.NoProbeHeadControllerError;
        }

        public ProbeHeadControllerErrorCodes EnableExtendedNotifications() => ProbeHeadControllerErrorCodes.NoProbeHeadControllerError;

        public double AAngle { get; private set; }
        public double BAngle { get; private set; }
        public bool Active => m.Initialised && InUse;
        public bool AutoMode { get; private set; }
        public bool InOperation => Active;
        public bool InUse { get; set; } = true;
        public bool Installed => true;
        public ClassProbeHeadControllerItem QueueItem => m.ProbeHeadQueue.Count > 0 ? m.ProbeHeadQueue.Dequeue()
            : new ProbeHeadControllerItem(ProbeHeadControllerEventTypes.NoProbeHeadControllerEventType,
                ProbeHeadControllerMoveTypes.NoProbeHeadControllerMoveType, ProbeHeadControllerErrorCodes.NoProbeHeadControllerError);
    }
}
