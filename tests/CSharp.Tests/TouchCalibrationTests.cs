/*
 * Runs Motion.TouchCalibrate on a freshly initialised controller. The machine is datumed and the
 * stylus moved to (100, 200, -220); a call naming a folder that does not exist is refused with
 * motionConfigFileNotOpened, while the real call on handle 3 produces five probe triggers, a
 * motion-complete event and a calibration file. The test reads that file back for the tip diameter
 * and the sphere centre.
 */
using System;
using System.IO;
using System.Linq;
using BribeDor;
using BribeDorServer;
using Xunit;

namespace Cmm.Tests
{
    /// <summary>The BribeDor interop's Motion.TouchCalibrate on the controller stand-in's calibration sphere.</summary>
    public class TouchCalibrationTests
    {
        [Fact]
        public void TouchCalibrateProbesTheSphereAndWritesTheTipFound()
        {
            Environment.SetEnvironmentVariable("BRIBEDOR_SERVER", typeof(Registry).Assembly.Location);
            ClassController controller = new ClassControllerClass();
            controller.Initialise();
            Machine sim = Registry.Controllers.Last().Machine;
            controller.EnableAxes = true;
            controller.Motion.Datum(1, ProbeModeTypes.ProbeOffType, true);
            sim.Advance(60);
            controller.Motion.Linear(2, ProbeModeTypes.ProbeOffType, 100, 200, -220, true);
            sim.Advance(100);
            string dir = Path.GetTempPath(), file = Path.Combine(dir, "TouchCalibrationTests.cal");
            // Deleted first, so the lines read later can only come from this run's call.
            File.Delete(file);
            Assert.Equal(ControllerErrorCodes.motionConfigFileNotOpened,
                controller.Motion.TouchCalibrate(3, Path.Combine(dir, "none"), "touch.cal", 2, 25, 0, 0, -1, 0, 0, 1, 1));
            // Given as 25.2, the sphere (25) leaves the 2 mm tip 1.8 across.
            Assert.Equal(ControllerErrorCodes.motionOk, controller.Motion.TouchCalibrate(3, dir, "TouchCalibrationTests.cal", 2, 25.2, 0, 0, -1, 0, 0, 1, 1));
            sim.Advance(200);
            Assert.Equal(5, sim.ProbeQueue.Count(p => p.EventType == ProbeEventTypes.ProbeTriggeredType && p.Handle == 3));
            Assert.Contains(sim.MotionQueue, m => m.EventType == MotionEventTypes.MotionCompleteType && m.Handle == 3);
            string[] lines = File.ReadAllLines(file);
            Assert.Contains("tip_diameter = 1.8", lines);
            // The sphere centre is reported at the starting X and Y, 30 below the starting Z (-220
            // to -250).
            Assert.Contains("sphere_centre = 100 200 -250", lines);
            controller.Terminate();
        }
    }
}
