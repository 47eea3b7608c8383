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
        readonly List<string> changed = new List<string>();

        public VelbetorMvvmTests()
        {
            Environment.SetEnvironmentVariable("BRIBEDOR_SERVER", typeof(Registry).Assembly.Location);
            controller = new ClassControllerClass();
            controller.Initialise();
            sim = Registry.Controllers.Last().Machine;
        }

        public void Dispose() => controller.Terminate();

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
            motion.BlendModeTypeString = "Fly Radius";
            Assert.True(sim.ProbeEnabled);
            Assert.Equal(3, sim.SpeedSearch);
            Assert.Equal(BlendModeTypes.FlyRadiusType, sim.BlendMode);
            Assert.Equal(new[] { "Enable", "SpeedSearch", "BlendMode", "BlendModeTypeString" }, changed);
        }

        [Fact]
        public void LabelsMapBackToTheirValuesAndUnknownLabelsThrow()
        {
            var probe = new Velbetor.MVVM.Probe(controller.Probe);
            Assert.Equal(ProbeModeTypes.ProbePointRetractType, probe.ToProbeModeTypes("Point Retract"));
            Assert.Equal(probe.ProbeModeTypeStrings.Length, probe.ProbeModeTypeStrings.Select(probe.ToProbeModeTypes).Distinct().Count());
            Assert.Throws<InvalidOperationException>(() => probe.ToProbeModeTypes("point retract"));
            Assert.Throws<InvalidOperationException>(() => new Velbetor.MVVM.Motion(controller.Motion).BlendModeTypeString = "Flow");
        }

        [Fact]
        public void JoystickUpdateShowsTheControllersValues()
        {
            var joystick = new Velbetor.MVVM.Joystick(controller.Joystick);
            joystick.PropertyChanged += (s, e) => changed.Add(e.PropertyName);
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
            Assert.Equal(ControllerErrorCodes.motionOk, new Velbetor.MVVM.Motion(controller.Motion).Datum(1, ProbeModeTypes.ProbeOffType));
            sim.Advance(60);
            Assert.True(sim.AxesHomed);
        }
    }
}
