/*
 * Drives RotaryTableUtility's MainViewModel against a controller whose machine has auxiliary axes.
 * The constructor points windir at an auxaxes subfolder before initialising the controller, takes
 * the Machine of the last registered controller, and enables the axes and the rotary table;
 * Dispose restores windir. Machine time passes only in Run, which advances the machine and then
 * calls vm.Update, so each command is followed by Run before its effect is checked.
 */
using System;
using System.Linq;
using BribeDor;
using BribeDorServer;
using RotaryTableUtility;
using Xunit;

namespace Cmm.Tests
{
    /// <summary>027 RotaryTableUtility's view model (its window is WPF) on the controller stand-in with a rotary table.</summary>
    public class RotaryTableUtilityTests : IDisposable
    {
        readonly string windir = Environment.GetEnvironmentVariable("windir");
        readonly MainViewModel vm;
        readonly ClassController controller;
        readonly Machine sim;

        public RotaryTableUtilityTests()
        {
            Environment.SetEnvironmentVariable("BRIBEDOR_SERVER", typeof(Registry).Assembly.Location);
            // windir is process-wide; the assembly turns off test parallelisation, so no other
            // test runs while it points at auxaxes, and Dispose puts the old value back.
            Environment.SetEnvironmentVariable("windir", System.IO.Path.Combine(windir, "auxaxes"));
            controller = new ClassControllerClass();
            controller.Initialise();
            // The controller initialised just above is the last one in Registry, which gives the
            // test its Machine to advance.
            sim = Registry.Controllers.Last().Machine;
            vm = new MainViewModel(new Velbetor.MVVM.Instance(controller));
            controller.EnableAxes = true;
            vm.RotaryTable.Enable = true;
        }

        public void Dispose()
        {
            vm.Dispose();
            Environment.SetEnvironmentVariable("windir", windir);
        }

        /// <summary>
        /// Update must follow Advance: without it the view model keeps showing the state from
        /// before the machine moved.
        /// </summary>
        void Run(double seconds = 60)
        {
            sim.Advance(seconds);
            vm.Update();
        }

        [Fact]
        public void DatumThenMoveToTargetTheModelsWay()
        {
            vm.DatumCommand.Execute(null);
            Run();
            Assert.True(vm.RotaryTable.Homed);
            vm.Model.MoveTargetRotaryTableMoveType = "Move Neg";
            vm.Model.MoveTargetTarget = 90;
            vm.Model.MoveTargetNumTurns = 1;
            vm.MoveTargetCommand.Execute(null);
            Assert.Equal("No error", vm.Status);
            Run();
            // From home 0, a negative move to 90 first reaches -270 (90 less one turn), and the
            // one extra turn adds -360, giving -630.
            Assert.Equal(-630, vm.RotaryTable.PositionActual, 6);
        }

        [Fact]
        public void JogTurnsTheTableUntilStopped()
        {
            vm.JogPosCommand.Execute(null);
            Run(1);
            vm.StopCommand.Execute(null);
            double stopped = vm.RotaryTable.PositionActual;
            Run(1);
            // One second of positive jog leaves the table near 10, so the jog turns about 10
            // degrees per second of machine time.
            Assert.InRange(stopped, 9.9, 10.1);
            // Exact equality: after Stop, another second of machine time must not move the table
            // at all.
            Assert.Equal(stopped, vm.RotaryTable.PositionActual);
        }

        [Fact]
        public void RefusedMoveShowsTheErrorAndErrorTextExplainsACode()
        {
            // Issued straight after construction, with no datum, the move is refused and Status
            // carries the controller's error text.
            vm.MoveTargetCommand.Execute(null);
            Assert.Equal("Rotary table axis in error", vm.Status);
            vm.Model.ErrorTextRotaryTableErrorCode = "No Error";
            vm.ErrorTextCommand.Execute(null);
            Assert.Equal("No error", vm.ErrorText);
        }

        [Fact]
        public void RotaryMoveEndsAtTargetB()
        {
            vm.DatumCommand.Execute(null);
            Run();
            vm.Model.RotaryMoveTargetA = 45;
            vm.Model.RotaryMoveTargetB = 120;
            vm.RotaryMoveCommand.Execute(null);
            Assert.Equal(controller.ErrorText(ControllerErrorCodes.motionOk), vm.Status);
            Run();
            // A rotary move with A = 45 and B = 120 leaves the table at B, 120.
            Assert.Equal(120, vm.RotaryTable.PositionActual, 6);
        }

        [Fact]
        public void RotaryScanScansFromAToBWhileTheTableTurns()
        {
            // Datums the machine's own axes as well as the table, before the scanner types are
            // set.
            controller.Motion.Datum(1, ProbeModeTypes.ProbeOffType, true);
            vm.DatumCommand.Execute(null);
            Run();
            controller.Scanner.ScanProbeType = ScanProbeTypes.ScanProbeSurfaceContactType;
            controller.Scanner.ScanDataCollectionType = ScanDataCollectionTypes.ScanDataIntegratedDataCollectionType;
            var m = vm.Model;
            (m.ScanPointAX, m.ScanPointAY, m.ScanPointAZ, m.ScanPointAK) = (260, 200, -200, 1);
            (m.ScanPointBX, m.ScanPointBY, m.ScanPointBZ, m.ScanPointBK) = (290, 200, -200, 1);
            (m.ScanRotary, m.ScanPointCount, m.ScanStart, m.ScanIncrementR) = (true, 10, 0, 9);
            vm.RotaryScanCommand.Execute(null);
            Assert.Equal(controller.ErrorText(ControllerErrorCodes.motionOk), vm.Status);
            Run();
            // Ten points from start 0 with a 9 degree step: ScanItems counts the ten, and the
            // table ends at 10 × 9 = 90 with the machine at rest.
            Assert.Equal(10, vm.ScanItems);
            Assert.Equal(90, vm.RotaryTable.PositionActual, 6);
            Assert.False(sim.Moving);
        }
    }
}
