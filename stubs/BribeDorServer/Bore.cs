// Stands in for the round features of the simulated part (Machine.cs): two blind bores in the
// block, one drilled down into the top face and one drilled into the right face along x, so
// circles can be probed and scanned in the XY and YZ planes.
using System;
using System.Linq;

namespace BribeDorServer
{
    public class Bore
    {
        /// <summary>Bottom centre, unit direction out of the part through the opening, radius (mm).</summary>
        public readonly Vec Bottom, Dir;
        public readonly double Radius;
        public Bore(Vec bottom, Vec dir, double radius) { Bottom = bottom; Dir = dir; Radius = radius; }

        public static readonly Bore[] All =
        {
            new Bore(new Vec(225, 225, -240), new Vec(0, 0, 1), 15),   // down from the top face, 40 deep
            new Bore(new Vec(260, 175, -260), new Vec(1, 0, 0), 15),   // into the right face, 40 deep
        };

        double Axial(Vec p) => (p - Bottom).Dot(Dir);
        Vec Radial(Vec p) => p - Bottom - Dir * Axial(p);

        public bool Contains(Vec p) => Axial(p) > 0 && Radial(p).Length < Radius;

        public static bool InAny(Vec p) => All.Any(b => b.Contains(p));

        /// <summary>The normal out of the material at p on a bore's wall or bottom (toward the axis, or up the bore), else null.</summary>
        public static Vec? NormalAt(Vec p)
        {
            foreach (Bore b in All)
            {
                double t = b.Axial(p), r = b.Radial(p).Length;
                if (t < -1e-3 || r > b.Radius + 1e-3) continue;
                if (Math.Abs(t) < Math.Abs(b.Radius - r)) return b.Dir;
                if (r > 1e-9) return b.Radial(p) * (-1 / r);
            }
            return null;
        }
    }
}
