/*
 * Drives ScannerUtility's MainViewModel against a controller made by VelbetorController. The
 * constructor builds and starts the controller the way Controller.Connect does, datums the
 * machine, lowers the stylus into the bore at (225, 225, -220), and points DataFile at a temp
 * file. TeachBoreCircle probes three points of the bore wall to teach a circle, which later tests
 * measure, record or abort. Machine time passes only in Run, which advances the machine and then
 * calls vm.Update; Dispose closes through the view model and releases the factory's record.
 */
using System;
using System.IO;
using System.Linq;
using BribeDor;
using BribeDorServer;
using ScannerUtility;
using Xunit;

namespace Cmm.Tests
{
    /// <summary>028 ScannerUtility's view model (its window is WPF) on the controller the VelbetorController stand-in hands out.</summary>
    public class ScannerUtilityViewModelTests : IDisposable
    {
        readonly MainViewModel vm;
        readonly ClassController controller;
        readonly Machine sim;

        public ScannerUtilityViewModelTests()
        {
            Environment.SetEnvironmentVariable("BRIBEDOR_SERVER", typeof(Registry).Assembly.Location);
            // As Controller.Connect does (its creation-event handler shows a WPF message box).
            VelbetorController.InitRecord();
            // Start must report motionOk before the view model is built on the controller.
            controller = VelbetorController.VelbetorCreateController(20001, "localhost", 1);
            Assert.Equal(ControllerErrorCodes.motionOk, controller.Start());
            sim = Registry.Controllers.Last().Machine;
            vm = new MainViewModel(new Velbetor.MVVM.Instance(controller));
            vm.DataFile = Path.Combine(Path.GetTempPath(), "ScannerUtilityTests.txt");
            // The machine is made ready by the controller's own panel: axes on and homed, probe on,
            // the stylus down in the bore of the part's top face.
            controller.EnableAxes = true;
            controller.Probe.Enable = true;
            controller.Motion.Datum(1, ProbeModeTypes.ProbeOffType, true);
            Run();
            // Goes over the bore at Z -150 first and then straight down to -220, so the stylus
            // enters the bore from above.
            controller.Motion.Linear(1, ProbeModeTypes.ProbeOffType, 225, 225, -150, true);
            controller.Motion.Linear(1, ProbeModeTypes.ProbeOffType, 225, 225, -220, true);
            Run();
        }

        public void Dispose()
        {
            // CloseCommand terminates the controller
            // (CloseTerminatesTheControllerAndClosesTheWindow checks this), so Dispose calls no
            // Terminate of its own.
            vm.CloseCommand.Execute(null);
            // The factory's record holds the controller: released now, not by Mono at domain unload.
            VelbetorController.InitRecord();
            GC.Collect();
            GC.WaitForPendingFinalizers();
        }

        void Run(double seconds = 120)
        {
            sim.Advance(seconds);
            vm.Update();
        }

        void TeachBoreCircle()
        {
            vm.TeacherIndex = 0;
            // Three points at Z -220 on radius 15 about (225, 225), each with a unit probe vector
            // pointing back to the centre; they teach the radius 15 circle the tests expect.
            foreach (var (x, y, i, j) in new[] { (240, 225, -1, 0), (225, 240, 0, -1), (210, 225, 1, 0) })
            {
                controller.Motion.ProbeVector(1, x, y, -220, i, j, 0, true);
                Run();
            }
        }

        [Fact]
        public void TeachingACircleTakesThreeProbePoints()
        {
            vm.TeacherIndex = 0;
            Assert.Equal("Take point 1 of 3", vm.Status);
            controller.Motion.ProbeVector(1, 240, 225, -220, -1, 0, 0, true);
            Run();
            Assert.Equal("Take point 2 of 3", vm.Status);
            // TeachBoreCircle sets TeacherIndex again, which restarts the count, so the point
            // already taken does not become a fourth.
            TeachBoreCircle();
            Assert.Equal("Ready to measure", vm.Status);
            Assert.Equal("Measured Circle, radius 15.000, centre (225.000, 225.000, -220.000)", vm.Results[0]);
        }

        [Fact]
        public void MeasureScansTheTaughtCircleAndShowsItsFit()
        {
            TeachBoreCircle();
            vm.MeasureCommand.Execute(null);
            Assert.Equal("Measuring", vm.Status);
            Run(300);
            Assert.Equal("Measured", vm.Status);
            // The scanned circle prints its centre's Z with no decimals, unlike the taught circle
            // in Results[0].
            Assert.Equal("Scanned Circle, radius 15.000, centre (225.000, 225.000, -220)", vm.Results[1]);
        }

        [Fact]
        public void MoveSaveRecordsTheCircleAndLoadFitsItBack()
        {
            TeachBoreCircle();
            vm.MoveSaveCommand.Execute(null);
            Run(300);
            Assert.StartsWith("Saved ", vm.Status);
            int saved = vm.Recorded.Count;
            // A full circle recorded at this speed gives more than 40 positions, and the data file
            // holds exactly one line per recorded position.
            Assert.True(saved > 40);
            Assert.Equal(saved, File.ReadAllLines(vm.DataFile).Length);
            vm.LoadMetric = true;
            // With LoadLinearRadius "1", the loaded path radius 15 and the stylus radius 1 add to
            // the reported bore radius 16.
            vm.LoadLinearRadius = "1";
            vm.LoadCommand.Execute(null);
            Assert.Equal(new[] { "Loaded " + saved + " positions", "Sphere centre path radius 15.000, centre (225.000, 225.000)", "Bore radius 16.000" }, vm.Results.Take(3));
        }

        [Fact]
        public void MeasureBeforeTeachingIsRefused()
        {
            vm.MeasureCommand.Execute(null);
            Assert.Equal("Teach the feature first", vm.Status);
        }

        [Fact]
        public void AbortStopsTheScanAndResetStartsAgain()
        {
            TeachBoreCircle();
            vm.MeasureCommand.Execute(null);
            // Only two seconds into the scan, so the machine is still moving when Abort is issued.
            Run(2);
            vm.AbortCommand.Execute(null);
            Assert.False(sim.Moving);
            Assert.StartsWith("Aborted", vm.Status);
            vm.ResetCommand.Execute(null);
            Assert.Equal("Aquire Sphere", vm.Status);
            Assert.All(vm.Results, Assert.Null);
        }

        [Fact]
        public void CloseTerminatesTheControllerAndClosesTheWindow()
        {
            bool closed = false;
            vm.CloseRequested += () => closed = true;
            vm.CloseCommand.Execute(null);
            Assert.True(closed);
            Assert.False(sim.Initialised);
        }
    }
}
