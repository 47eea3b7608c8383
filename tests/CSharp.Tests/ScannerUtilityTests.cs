/*
 * Tests ScannerUtility code that needs no window: the Controller connect helper, the Circle fits,
 * the teachers that turn probe points into scanners, and the text each scanner's InterpretResult
 * gives. P builds server points from coordinates, and ScanData lets hand-made scan items be fed to
 * InterpretResult without running a scan. The constructor sets BRIBEDOR_SERVER for every test,
 * since Circle.XYFromPoints needs it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using BribeDor;
using BribeDorServer;
using ScannerUtility;
using Xunit;

namespace Cmm.Tests
{
    /// <summary>028 ScannerUtility's logic (no WPF types): circle fits, teachers, scanners' results.</summary>
    public class ScannerUtilityTests
    {
        public ScannerUtilityTests()
        {
            // Circle.XYFromPoints creates a ClassPoint through the COM runtime stand-in.
            Environment.SetEnvironmentVariable("BRIBEDOR_SERVER", typeof(Registry).Assembly.Location);
        }

        /// <summary>
        /// Shorthand for a server Point at (x, y, z), used both for probe positions and for probe
        /// vectors.
        /// </summary>
        static BribeDorServer.Point P(double x, double y, double z) => new BribeDorServer.Point(new Vec(x, y, z));

        /// <summary>A scan data item as the scanner queues it: axis position, stylus deflection, normal.</summary>
        class ScanData : ClassScanItem
        {
            /// <summary>
            /// Only the two filtered points carry data; the event type, count, time stamp and
            /// normal are fixed values.
            /// </summary>
            public ScanData(Vec position, Vec deflection) { FilteredActualPosition = new BribeDorServer.Point(position); FilteredProbeDeflection = new BribeDorServer.Point(deflection); }
            public ScanEventTypes EventType => 0;
            public int ItemCount => 1;
            public double TimeStamp => 0;
            public ClassPoint FilteredActualPosition { get; }
            public ClassPoint FilteredProbeDeflection { get; }
            public ClassVector Normal => null;
        }

        [Fact]
        public void ConnectFindsTheControllerOnlyAtThisMachine()
        {
            // Controller.Init is left out: its creation-event handler shows a WPF message box.
            Assert.True(ScannerUtility.Controller.Connect("localhost", 1));
            ClassController controller = ScannerUtility.Controller.ActiveController;
            Assert.True(Registry.Controllers.Last().Machine.Initialised);
            Assert.False(ScannerUtility.Controller.Connect("controller.invalid", 1));
            Assert.Null(ScannerUtility.Controller.ActiveController);
            controller.Terminate();
            // The factory's record holds the controller: released now, not by Mono at domain unload.
            VelbetorController.InitRecord();
            GC.Collect();
            GC.WaitForPendingFinalizers();
        }

        [Fact]
        public void LeastSquaresFitFindsTheCircle()
        {
            // Twelve points every 30 degrees on the circle of radius 5 about (10, -3); the fit
            // must return that centre and radius to 9 decimals.
            var points = Enumerable.Range(0, 12).Select(i => (10 + 5 * Math.Cos(i * Math.PI / 6), -3 + 5 * Math.Sin(i * Math.PI / 6))).ToList();
            Circle c = Circle.Fit(points);
            Assert.Equal(10, c.Center.X, 9);
            Assert.Equal(-3, c.Center.Y, 9);
            Assert.Equal(5, c.Radius, 9);
        }

        [Fact]
        public void ThreePointCirclesInXYAndYZ()
        {
            // The three points lie on radius 5 about (10, 20); the centre's Z comes out exactly 2
            // without rounding, and in the YZ case X is exactly 7, the X shared by all three
            // points.
            Circle xy = Circle.XYFromPoints(P(15, 20, 1), P(10, 25, 2), P(5, 20, 3));
            Assert.Equal((10, 20, 2, 5), (Math.Round(xy.Center.X, 9), Math.Round(xy.Center.Y, 9), xy.Center.Z, Math.Round(xy.Radius, 9)));
            Circle yz = Circle.YZFromPoints(P(7, 20, 15), P(7, 25, 10), P(7, 20, 5));
            Assert.Equal((7, 20, 10, 5), (yz.Center.X, Math.Round(yz.Center.Y, 9), Math.Round(yz.Center.Z, 9), Math.Round(yz.Radius, 9)));
        }

        [Fact]
        public void CircleTeacherAsksForARetakeWhenTheFirstChordIsLevel()
        {
            var teacher = new ScannerUtility.Teachers.CircleXY();
            // The first two points differ only in X, so the first chord is level; GenerateScanner
            // then returns no scanner and a single retake message.
            foreach (var p in new[] { P(0, 0, 0), P(10, 0, 0), P(5, 5, 0) })
                teacher.AddProbePoint(new ProbeItem(ProbeEventTypes.ProbeTriggeredType, 1, p, P(0, 0, 1)));
            (var scanner, IEnumerable<string> lines) = teacher.GenerateScanner();
            Assert.Null(scanner);
            Assert.Equal("Invalid Circle centre calculation, please retake...", lines.Single());
        }

        [Fact]
        public void LineTeacherTurnsTheProbeVectorSquareToTheLine()
        {
            var teacher = new ScannerUtility.Teachers.Line();
            // The first probe vector leans (-0.3, 0, 1); with the line running along X, the
            // scanner's normal comes out (0, 0, -1), with no X part.
            teacher.AddProbePoint(new ProbeItem(ProbeEventTypes.ProbeTriggeredType, 1, P(0, 0, 0), P(-0.3, 0, 1)));
            teacher.AddProbePoint(new ProbeItem(ProbeEventTypes.ProbeTriggeredType, 1, P(10, 0, 0), P(0, 0, 1)));
            Assert.True(teacher.IsFinished);
            (var scanner, IEnumerable<string> lines) = teacher.GenerateScanner();
            var line = (ScannerUtility.Scanners.Line)scanner;
            Assert.Equal((0, 0, -1), (Math.Round(line._normal.X, 9), Math.Round(line._normal.Y, 9), Math.Round(line._normal.Z, 9)));
            // The two points lie 10 apart along X, so the measured length is 10.
            Assert.StartsWith("Measured Line, length 10,", lines.First());
        }

        [Fact]
        public void CircleScannersFitTheirScanData()
        {
            var circle = new Circle(new ScannerUtility.Vector3(100, 50, -20), 9);
            // Eight positions on radius 9.5 about (100, 50, -20), each with a 0.5 deflection
            // toward the centre: position plus deflection lies on radius 9, and the (1, 0, 0)
            // offset moves the XY centre to X 101.
            var xyItems = Enumerable.Range(0, 8).Select(i => (ClassScanItem)new ScanData(
                new Vec(100 + 9.5 * Math.Cos(i * Math.PI / 4), 50 + 9.5 * Math.Sin(i * Math.PI / 4), -20), new Vec(-0.5 * Math.Cos(i * Math.PI / 4), -0.5 * Math.Sin(i * Math.PI / 4), 0))).ToList();
            // The probe offset moves every point: the XY fit adds it, the YZ fit does not.
            Assert.Equal("Scanned Circle, radius 9.000, centre (101.000, 50.000, -20)",
                new ScannerUtility.Scanners.CircleXY(circle).InterpretResult(xyItems, P(1, 0, 0)));
            // The YZ items carry no deflection: positions on radius 4 give radius 4, and the
            // centre stays at X 100 despite the same (1, 0, 0) offset.
            var yzItems = Enumerable.Range(0, 8).Select(i => (ClassScanItem)new ScanData(
                new Vec(100, 50 + 4 * Math.Sin(i * Math.PI / 4), -20 + 4 * Math.Cos(i * Math.PI / 4)), new Vec())).ToList();
            Assert.Equal("Scanned Circle, radius 4.000, centre (100.000, 50.000, -20.000)",
                new ScannerUtility.Scanners.CircleYZ(circle).InterpretResult(yzItems, P(1, 0, 0)));
        }
    }
}
