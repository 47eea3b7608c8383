// Stand-in for the DotScale OCX's DotScaleControl (a reader head over a scale of dots, the
// device of 016/001): a simulated head moves slowly over the dot scale; readings are corrected
// from the dot map (%windir%\DotMap.txt: the correction measured at each dot) unless raw mode is
// on, and a probe trigger every second raises ProbeOccured, whose handlers may rewrite the point
// the control keeps as the last probed one.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading;
using DotScaleOCX;

namespace DotScaleServer
{
    [ComVisible(true), ClassInterface(ClassInterfaceType.None), Guid("7CDBB83C-B6A5-4AA4-BEBF-CD340FE1FF6F")]
    public class DotScaleControl : ConnectionPointContainer, _DotScaleControl
    {
        double pitch = 1;
        readonly Dictionary<(int, int), (double dx, double dy)> map = new Dictionary<(int, int), (double, double)>();
        bool initialized, dsInitialized, raw;
        readonly DateTime start = DateTime.UtcNow;
        Timer probeTimer;
        double lastX, lastY, lastA;
        bool probed;

        public DotScaleControl() : base(typeof(__DotScaleControl).GUID) { }

        public bool FuzzyON { get; set; }

        public bool Initialize() { initialized = true; return true; }

        public bool InitializeDS()
        {
            if (!initialized) return false;
            dsInitialized = true;
            if (probeTimer == null) probeTimer = new Timer(_ => Probe(), null, 1000, 1000);
            return true;
        }

        /// <summary>Loads the dot map; returns the number of dots read (0 when there is no map file).</summary>
        public object LoadDotMap()
        {
            string file = Path.Combine(Environment.GetEnvironmentVariable("windir") ?? ".", "DotMap.txt");
            if (!File.Exists(file)) return 0;
            map.Clear();
            foreach (string line in File.ReadAllLines(file))
            {
                string[] f = line.Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries);
                if (f.Length == 2 && f[0] == "pitch") pitch = double.Parse(f[1], CultureInfo.InvariantCulture);
                else if (f.Length == 4 && !line.StartsWith("#"))
                    map[(int.Parse(f[0]), int.Parse(f[1]))] = (double.Parse(f[2], CultureInfo.InvariantCulture), double.Parse(f[3], CultureInfo.InvariantCulture));
            }
            return map.Count;
        }

        /// <summary>Forgets the dot map; returns the number of dots dropped.</summary>
        public object ClearDotMap() { int n = map.Count; map.Clear(); return n; }

        public bool RawModeON() { raw = true; return true; }

        public bool Terminate()
        {
            probeTimer?.Dispose();
            probeTimer = null;
            initialized = dsInitialized = false;
            return true;
        }

        public bool ReadPosition(ref bool ReadLastProbedPoint, ref double XPosition, ref double YPosition, ref double APosition)
        {
            if (ReadLastProbedPoint)
            {
                if (!probed) return false;
                XPosition = lastX; YPosition = lastY; APosition = lastA;
                return true;
            }
            return Read(out XPosition, out YPosition, out APosition);
        }

        public bool ReadPositionANDCell(ref double XPosition, ref double YPosition, ref double APosition, ref int XCell, ref int YCell)
        {
            if (!Read(out XPosition, out YPosition, out APosition)) return false;
            XCell = (int)Math.Floor(XPosition / pitch);
            YCell = (int)Math.Floor(YPosition / pitch);
            return true;
        }

        /// <summary>The position in units of the dot grid (dot pitches from dot 0,0).</summary>
        public bool ReadSwissGrid(ref double XPosition, ref double YPosition)
        {
            if (!Read(out double x, out double y, out _)) return false;
            XPosition = x / pitch;
            YPosition = y / pitch;
            return true;
        }

        /// <summary>
        /// The head's reading: raw, or corrected from the map, interpolated between the four dots
        /// around it with FuzzyON, else taken from the nearest dot. False before both initialisations,
        /// or without a map (unless raw), or off the map.
        /// </summary>
        bool Read(out double x, out double y, out double a)
        {
            double t = (DateTime.UtcNow - start).TotalSeconds * 2 * Math.PI / 600; // one turn in ten minutes
            x = 12.5 + 8 * Math.Cos(t);
            y = 12.5 + 8 * Math.Sin(t);
            a = t * 180 / Math.PI % 360;
            if (!dsInitialized) return false;
            if (raw) return true;
            double u = x / pitch, v = y / pitch;
            int i = (int)Math.Floor(u), j = (int)Math.Floor(v);
            if (!FuzzyON)
                return Correct(ref x, ref y, (int)Math.Round(u), (int)Math.Round(v), 1);
            double fu = u - i, fv = v - j;
            bool ok = Correct(ref x, ref y, i, j, (1 - fu) * (1 - fv)) & Correct(ref x, ref y, i + 1, j, fu * (1 - fv))
                    & Correct(ref x, ref y, i, j + 1, (1 - fu) * fv) & Correct(ref x, ref y, i + 1, j + 1, fu * fv);
            return ok;
        }

        bool Correct(ref double x, ref double y, int i, int j, double weight)
        {
            if (!map.TryGetValue((i, j), out var c)) return false;
            x += weight * c.dx;
            y += weight * c.dy;
            return true;
        }

        /// <summary>A probe trigger: the handlers see the point and may change it; that is kept.</summary>
        void Probe()
        {
            if (!Read(out double x, out double y, out double a)) return;
            foreach (__DotScaleControl sink in Events.Sinks<__DotScaleControl>())
                sink.ProbeOccured(ref x, ref y, ref a);
            lastX = x; lastY = y; lastA = a;
            probed = true;
        }
    }
}
