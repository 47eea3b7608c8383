// Stands in for the controller's ClassScannerClass, so far its scanning-probe calibration: a run
// over the calibration sphere on the table (approach, touch at the pole, down a meridian, round a
// circle of latitude, back, retract) that writes the calibration file when it completes, and the
// choice of calibration file. Scans of parts are not simulated yet (no program here calls them).
using System;
using System.Globalization;
using System.IO;
using System.Linq;
using BribeDor;

namespace BribeDorServer
{
    public class Scanner : ClassScanner
    {
        /// <summary>Where the calibration sphere stands on the table (mm).</summary>
        public static readonly Vec SphereCentre = new Vec(450, 350, -250);
        readonly Machine m;
        short calibrating;
        string pendingFile, pendingText;

        public Scanner(Machine machine)
        {
            m = machine;
            m.Posted += OnPosted;
        }

        public string SelectedCalibrationFile { get; private set; } = "";

        public ControllerErrorCodes SelectCalibration(string CalibrationFilePath, string CalibrationFileName)
        {
            if (CalibrationFilePath == "" && CalibrationFileName == "Null")
            {
                SelectedCalibrationFile = "";
                return ControllerErrorCodes.motionOk;
            }
            string file = Path.Combine(CalibrationFilePath, CalibrationFileName);
            if (!File.Exists(file))
                return ControllerErrorCodes.ControllerScanCalibrationFileIoFailed;
            if (!File.ReadAllLines(file).Any(l => l.StartsWith("sphere_centre")))
                return ControllerErrorCodes.ControllerScanNotCalibrated;
            SelectedCalibrationFile = file;
            return ControllerErrorCodes.motionOk;
        }

        public ControllerErrorCodes ScanCalibrate(short Handle, string CalibrationFilePath, string CalibrationFileName, double ProbeTipDiam, double CalibrationTipDiam, double ivApproach, double jvApproach, double kvApproach, double ivStem, double jvStem, double kvStem, double StemDiam)
        {
            Vec a = new Vec(ivApproach, jvApproach, kvApproach), stem = new Vec(ivStem, jvStem, kvStem);
            if (a.Length < 1e-9 || stem.Length < 1e-9)
                return ControllerErrorCodes.ControllerInvalidVectorLength;
            if (!Directory.Exists(CalibrationFilePath))
                return ControllerErrorCodes.ControllerScanCalibrationFileIoFailed;
            // u points out of the sphere at the touch point (against the approach); v, w square to it.
            Vec u = a.Unit * -1, v = u.Cross(Math.Abs(u.X) < 0.9 ? new Vec(1, 0, 0) : new Vec(0, 1, 0)).Unit, w = u.Cross(v);
            double rho = (CalibrationTipDiam + ProbeTipDiam) / 2, lat = Math.PI / 4;
            Vec c = SphereCentre - m.ProbeOffset, pole = c + u * rho, clear = c + u * (rho + m.DistanceApproach);
            var path = new[]
            {
                Segment.Line(m.QueueEnd, clear),
                Segment.Line(clear, pole),
                Segment.Make(t => c + (u * Math.Cos(lat * t) + v * Math.Sin(lat * t)) * rho),
                Segment.Make(t => c + (u * Math.Cos(lat) + (v * Math.Cos(2 * Math.PI * t) + w * Math.Sin(2 * Math.PI * t)) * Math.Sin(lat)) * rho),
                Segment.Make(t => c + (u * Math.Cos(lat * (1 - t)) + v * Math.Sin(lat * (1 - t))) * rho),
                Segment.Line(pole, clear),
            };
            int queued = m.Segments.Count;
            for (int i = 0; i < path.Length; i++)
            {
                path[i].Backoff = true;
                ControllerErrorCodes r = m.Queue(path[i], Handle, true, i == 0 || i == 5 ? m.Speed : m.SpeedScan);
                if (r != ControllerErrorCodes.motionOk)
                {
                    m.Segments.RemoveRange(queued, m.Segments.Count - queued);
                    return r;
                }
            }
            calibrating = Handle;
            pendingFile = Path.Combine(CalibrationFilePath, CalibrationFileName);
            pendingText = string.Format(CultureInfo.InvariantCulture,
                "; Scanning probe calibration\nprobe_tip_diam = {0}\nsphere_diam = {1}\napproach = {2} {3} {4}\nstem = {5} {6} {7}\nstem_diam = {8}\nsphere_centre = {9} {10} {11}\n",
                ProbeTipDiam, CalibrationTipDiam, ivApproach, jvApproach, kvApproach, ivStem, jvStem, kvStem, StemDiam,
                SphereCentre.X, SphereCentre.Y, SphereCentre.Z);
            return ControllerErrorCodes.motionOk;
        }

        /// <summary>The calibration run ended: on completion its file is written and selected.</summary>
        void OnPosted(object item)
        {
            if (pendingFile == null || !(item is ClassMotionItem motion) || motion.Handle != calibrating)
                return;
            if (motion.EventType == MotionEventTypes.MotionCompleteType)
            {
                File.WriteAllText(pendingFile, pendingText);
                SelectedCalibrationFile = pendingFile;
            }
            pendingFile = null;
        }

        public ScanDataCollectionTypes ScanDataCollectionType { get; set; }
        public ScanProbeTypes ScanProbeType { get; set; }
        public ScanTimeIntervalUnitTypes ScanTimeIntervalUnits { get; set; }
        public bool ScanManual { get; set; }

        public ClassScanItemArray QueueItemArray() => throw new NotImplementedException();
        public ClassScanItem QueueItem => throw new NotImplementedException();
        public ControllerErrorCodes MakeContactVector(short Handle, ScanContactTypes ContactType, double x, double y, double z, double iv, double jv, double kv, bool MoveComplete) => throw new NotImplementedException();
        public ControllerErrorCodes MakeContactVectorEx(short Handle, ScanContactTypes ContactType, double x, double y, double z, double iv, double jv, double kv, double ip, double jp, double kp, bool TakePoint, bool MoveComplete) => throw new NotImplementedException();
        public ControllerErrorCodes BreakContactVector(short Handle, double iv, double jv, double kv, bool MoveComplete) => throw new NotImplementedException();
        public ControllerErrorCodes ScanLinear(short Handle, ScanDataIntervalTypes IntervalType, double Interval, double x, double y, double z, bool MoveComplete) => throw new NotImplementedException();
        public ControllerErrorCodes ScanCircularPlane(short Handle, ScanDataIntervalTypes IntervalType, double Interval, double angle, double pitch, double centrex, double centrey, double centrez, double iv, double jv, double kv, bool MoveComplete) => throw new NotImplementedException();
        public ControllerErrorCodes ScanUnknownPlane(short Handle, ScanDataIntervalTypes IntervalType, double Interval, double x, double y, double z, ScanUnknownEndTypes EndType, short n, double diameter, double xend, double yend, double zend, double iend, double jend, double kend, bool MoveComplete) => throw new NotImplementedException();
        public ControllerErrorCodes ScanOnCurve(short Handle, ScanDataIntervalTypes IntervalType, double Interval, double x, double y, double z, double Speed, double iend, double jend, double kend, bool MoveComplete) => throw new NotImplementedException();
        public ControllerErrorCodes ScanOnCurveRotaryTable(short Handle, ScanDataIntervalTypes IntervalType, double Interval, double x, double y, double z, double r, double Speed, double iend, double jend, double kend, bool MoveComplete) => throw new NotImplementedException();
    }
}
