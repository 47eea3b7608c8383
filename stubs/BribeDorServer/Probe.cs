// Stands in for the controller's touch probe object (Controller.Probe): its switch, search and
// back-off parameters, tip offset and queue of trigger items (the triggers come from Machine.cs).
using System;
using BribeDor;

namespace BribeDorServer
{
    public class Probe : ClassProbe
    {
        readonly Machine m;
        public Probe(Machine machine) { m = machine; }
        Point offset => m.ProbeOffsetPoint;

        public bool Enable { get => m.ProbeEnabled; set { m.Update(); m.ProbeEnabled = value; } }
        public double SpeedSearch { get => m.SpeedSearch; set => m.SpeedSearch = value; }
        public double SpeedBackoff { get => m.SpeedBackoff; set => m.SpeedBackoff = value; }
        public double SpeedScan { get => m.SpeedScan; set => m.SpeedScan = value; }
        public double AccelerationSearch { get => m.AccelerationSearch; set => m.AccelerationSearch = value; }
        public double AccelerationScan { get => m.AccelerationScan; set => m.AccelerationScan = value; }
        public double DistanceApproach { get => m.DistanceApproach; set => m.DistanceApproach = value; }
        public double DistanceSearch { get => m.DistanceSearch; set => m.DistanceSearch = value; }
        public double DistanceBackoff { get => m.DistanceBackoff; set => m.DistanceBackoff = value; }

        /// <summary>The tip's offset from the machine position (written in place or by copying the values of the point given).</summary>
        public ClassPoint Offset
        {
            get => offset;
            set
            {
                for (short i = 0; i < 4; i++) offset.set_Value(i, value.get_Value(i));
            }
        }

        /// <summary>The tip touches the part (within 1 µm).</summary>
        public bool Deflected
        {
            get
            {
                m.Update();
                Vec tip = m.Position + m.ProbeOffset, q = tip;
                for (int i = 0; i < 3; i++) q[i] = Math.Max(Machine.PartMin[i], Math.Min(Machine.PartMax[i], tip[i]));
                return m.ProbeEnabled && (tip - q).Length < 1e-3;
            }
        }

        public ClassProbeItem QueueItem
        {
            get
            {
                m.Update();
                return m.ProbeQueue.Count > 0 ? m.ProbeQueue.Dequeue()
                    : new ProbeItem(ProbeEventTypes.NoProbeEventType, 0, new Point(), new Point());
            }
        }

        public ClassProbeItem ProbeItem => m.LastProbeItem ?? new ProbeItem(ProbeEventTypes.NoProbeEventType, 0, new Point(), new Point());
        public bool BeepDisable { get => m.BeepDisable; set => m.BeepDisable = value; }
        public double MakeContactTolerance { get => m.MakeContactTolerance; set => m.MakeContactTolerance = value; }
    }
}
