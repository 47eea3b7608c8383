/*
 * Checks that the Velbetor.MVVM view models send settings to a simulated controller, raise
 * PropertyChanged, map display labels to enum values and pass on controller events. The
 * constructor builds a fresh controller for each test. It points environment variables at the
 * server assembly and at a machine configuration with a rotary table, then takes the simulated
 * Machine from the last registered controller. Tests call sim.Advance to move simulated time
 * before they assert on machine state or on the events they collected. Dispose terminates the
 * controller and restores windir.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using BribeDor;
using BribeDorServer;
using Xunit;

namespace Cmm.Tests
{
    /// <summary>006 Velbetor.MVVM's view models on the controller stand-in.</summary>
    public class VelbetorMvvmTests : IDisposable
    {
        readonly ClassController controller;
        readonly Machine sim;
        /// <summary>
        /// Collects PropertyChanged names in the order they are raised, so the assertions also
        /// check notification order.
        /// </summary>
        readonly List<string> changed = new List<string>();
        /// <summary>
        /// Read before the constructor overrides windir, so Dispose can put back the original
        /// value.
        /// </summary>
        readonly string windir = Environment.GetEnvironmentVariable("windir");

        public VelbetorMvvmTests()
        {
            Environment.SetEnvironmentVariable("BRIBEDOR_SERVER", typeof(Registry).Assembly.Location);
            // The machine with a rotary table (stubs/machine/auxaxes).
            Environment.SetEnvironmentVariable("windir", System.IO.Path.Combine(windir, "auxaxes"));
            controller = new ClassControllerClass();
            controller.Initialise();
            // Must run after Initialise, because Last() is expected to return the controller that
            // was just registered.
            sim = Registry.Controllers.Last().Machine;
        }

        public void Dispose()
        {
            controller.Terminate();
            Environment.SetEnvironmentVariable("windir", windir);
        }

        [Fact]
        public void ProbeAndMotionSettingsReachTheControllerAndNotify()
        {
            var probe = new Velbetor.MVVM.Probe(controller.Probe);
            var motion = new Velbetor.MVVM.Motion(controller.Motion);
            probe.PropertyChanged += (s, e) => changed.Add(e.PropertyName);
            motion.PropertyChanged += (s, e) => changed.Add(e.PropertyName);
            probe.Enable = true;
            probe.SpeedSearch = 3;
            motion.BlendModeTypeString = "Fly Radius";
            // The label is set twice, but the expected list holds BlendMode and
            // BlendModeTypeString only once, so repeating a value must raise no notification.
            motion.BlendModeTypeString = "Fly Radius";
            Assert.True(sim.ProbeEnabled);
            Assert.Equal(3, sim.SpeedSearch);
            Assert.Equal(BlendModeTypes.FlyRadiusType, sim.BlendMode);
            // Setting one label raises two notifications, the enum property first and then its
            // string form.
            Assert.Equal(new[] { "Enable", "SpeedSearch", "BlendMode", "BlendModeTypeString" }, changed);
        }

        [Fact]
        public void LabelsMapBackToTheirValuesAndUnknownLabelsThrow()
        {
            var probe = new Velbetor.MVVM.Probe(controller.Probe);
            Assert.Equal(ProbeModeTypes.ProbePointRetractType, probe.ToProbeModeTypes("Point Retract"));
            // Every label must map to a different value, so the label list and the values are
            // one-to-one.
            Assert.Equal(probe.ProbeModeTypeStrings.Length, probe.ProbeModeTypeStrings.Select(probe.ToProbeModeTypes).Distinct().Count());
            // Label lookup is case-sensitive: the lowercase form of a valid label throws.
            Assert.Throws<InvalidOperationException>(() => probe.ToProbeModeTypes("point retract"));
            Assert.Throws<InvalidOperationException>(() => new Velbetor.MVVM.Motion(controller.Motion).BlendModeTypeString = "Flow");
        }

        [Fact]
        public void JoystickUpdateShowsTheControllersValues()
        {
            var joystick = new Velbetor.MVVM.Joystick(controller.Joystick);
            joystick.PropertyChanged += (s, e) => changed.Add(e.PropertyName);
            // The values change on the controller, not through the view model, so no notification
            // is expected until Update reads them back.
            controller.Joystick.Enable = true;
            controller.Joystick.Speed = 25;
            joystick.Update();
            Assert.Equal(new[] { "Enable", "Speed" }, changed);
            Assert.True(joystick.Enable);
            Assert.Equal(25, joystick.Speed);
        }

        [Fact]
        public void MotionDatumHomesTheMachine()
        {
            controller.EnableAxes = true;
            // Datum returns motionOk straight away, but AxesHomed only becomes true after
            // simulated time advances.
            Assert.Equal(ControllerErrorCodes.motionOk, new Velbetor.MVVM.Motion(controller.Motion).Datum(1, ProbeModeTypes.ProbeOffType));
            sim.Advance(60);
            Assert.True(sim.AxesHomed);
        }
    
        [Fact]
        public void InstanceRelaysTheControllersEvents()
        {
            using var inst = new Velbetor.MVVM.Instance(controller);
            var seen = new List<string>();
            inst.MotionEvent += item => seen.Add("motion " + (int)item.EventType + " " + item.Handle);
            inst.ErrorEvent += item => seen.Add("error " + (int)item.ErrCode);
            inst.ProbeEvent += item => seen.Add("probe " + (int)item.EventType);
            inst.PropertyChanged += (s, e) => seen.Add(e.PropertyName);
            inst.EnableAxes = true;
            inst.Probe.Enable = true;
            inst.Motion.Datum(1, ProbeModeTypes.ProbeOffType);
            sim.Advance(60);
            // Move handle 2 is a probe vector that triggers nothing and ends as a failed move.
            inst.Motion.ProbeVector(2, 100, 100, -100, 0, 0, 1, true);
            sim.Advance(60);
            // Expected order after homing completes: the untriggered probe event, the InError
            // change, the error event, and last the failure of move 2.
            Assert.Equal(new[] { "EnableAxes", "motion " + (int)MotionEventTypes.MotionCompleteType + " 1", "probe " + (int)ProbeEventTypes.ProbeNotTriggeredType,
                "InError", "error " + (int)ControllerErrorCodes.motionProbeNotTriggered, "motion " + (int)MotionEventTypes.MotionFailureType + " 2" }, seen);
        }

        [Fact]
        public void InstanceUpdateHandsOnScanDataThenRefreshesTheTable()
        {
            using var inst = new Velbetor.MVVM.Instance(controller);
            int items = 0;
            inst.ScanEvent += array => items += array.NumItems;
            inst.RotaryTable.PropertyChanged += (s, e) => changed.Add(e.PropertyName);
            inst.EnableAxes = true;
            inst.RotaryTable.Enable = true;
            // Both scanner labels must be set before the scan calls so that the contact and linear
            // scan run in this mode.
            inst.Scanner.ScanProbeTypeString = "Surface Contact";
            inst.Scanner.ScanDataCollectionTypeString = "Integrated";
            inst.Motion.Datum(1, ProbeModeTypes.ProbeOffType);
            inst.RotaryTable.MoveDatum(ProbeModeTypes.ProbeOffType);
            sim.Advance(60);
            Assert.Equal(ControllerErrorCodes.motionOk, inst.Scanner.MakeContactVector(3, ScanContactTypes.StopAtTargetScanContactType, 260, 200, -200, 0, 0, 1, false));
            Assert.Equal(ControllerErrorCodes.motionOk, inst.Scanner.ScanLinear(3, ScanDataIntervalTypes.ScanDataPositionBaseIntervalType, 1, 280, 200, -200, true));
            inst.RotaryTable.MoveTarget(RotaryTableMoveTypes.RotaryTableMoveShortestType, ProbeModeTypes.ProbeOffType, 90, 0);
            sim.Advance(60);
            // Update passes buffered scan data to ScanEvent and then refreshes the rotary table,
            // which raises PositionActual for the 90 degree move.
            inst.Update();
            Assert.Equal(20, items);
            Assert.Equal(90, inst.RotaryTable.PositionActual, 6);
            Assert.Contains("PositionActual", changed);
        }

        [Fact]
        public void RefusedTableMovesComeBackAsErrorEvents()
        {
            using var inst = new Velbetor.MVVM.Instance(controller);
            var errors = new List<RotaryTableErrorCodes>();
            inst.RotaryTable.RotaryTableErrorEvent += item => errors.Add(item.ErrCode);
            // MoveTarget is called before EnableAxes or the table is enabled, and it returns the
            // error code straight away.
            Assert.Equal(RotaryTableErrorCodes.RotaryTableAxisInError, inst.RotaryTable.MoveTarget(RotaryTableMoveTypes.RotaryTableMovePosType, ProbeModeTypes.ProbeOffType, 90, 1));
            inst.Update();
            // A second Update must not raise the same refused move again: Assert.Single expects
            // one event in total.
            inst.Update();
            Assert.Equal(RotaryTableErrorCodes.RotaryTableAxisInError, Assert.Single(errors));
            Assert.Equal("Rotary table axis in error", inst.RotaryTable.ErrorText(errors[0]));
        }
}
}
