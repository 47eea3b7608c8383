/*
 * Drives the DotScale COM coclasses directly: DotScaleControlClass reads positions from a dot map,
 * and ProgramSettingsClass stores indexed and plain settings. Each position test runs Initialize,
 * InitializeDS and LoadDotMap, then reads, then calls Terminate. Host events are wired by
 * Program.Advise, which routes server events through a multicaster to an AxHost-derived object and
 * returns a delegate that detaches it. Handlers write their answers back into the event arguments,
 * and the server acts on them.
 */
using System;
using System.Threading;
using AxDotScaleOCX;
using DotScaleOCX;
using DotScaleExample;
using Xunit;

namespace Cmm.Tests
{
    // 016 DotScaleOCX through its coclasses on the COM runtime stand-in and the DotScale server
    // stand-in; events through 001's multicasters (Mono cannot host the AxHost control).
    public class DotScaleTests
    {
        [Fact]
        public void ReadsPositionsFromTheDotMap()
        {
            var dots = new DotScaleControlClass();
            bool last = false;
            double x = 0, y = 0, a = 0;
            int cx = -1, cy = -1;
            // Reading before Initialize fails instead of throwing.
            Assert.False(dots.ReadPosition(ref last, ref x, ref y, ref a)); // not initialised
            Assert.True(dots.Initialize() && dots.InitializeDS());
            // The load returns a count that the ClearDotMap test expects to get back.
            Assert.Equal(36, dots.LoadDotMap());
            Assert.True(dots.ReadPositionANDCell(ref x, ref y, ref a, ref cx, ref cy));
            // The reported point must lie between 7.9 and 8.1 units from (12.5, 12.5).
            Assert.InRange(Math.Sqrt((x - 12.5) * (x - 12.5) + (y - 12.5) * (y - 12.5)), 7.9, 8.1);
            // Cells are 5 units wide, so an x of 17.3 lies in cell 3.
            Assert.Equal((int)Math.Floor(x / 5), cx);
            Assert.True(dots.ReadSwissGrid(ref x, ref y));
            // Swiss grid x counts whole cells, so its floor matches the cell from the previous
            // read.
            Assert.Equal(cx, (int)Math.Floor(x));
            dots.Terminate();
        }

        [Fact]
        public void WithoutMapOnlyRawModeReads()
        {
            var dots = new DotScaleControlClass();
            bool last = false;
            double x = 0, y = 0, a = 0;
            dots.Initialize(); dots.InitializeDS(); dots.LoadDotMap();
            // Clearing returns the same count that LoadDotMap reported.
            Assert.Equal(36, dots.ClearDotMap());
            Assert.False(dots.ReadPosition(ref last, ref x, ref y, ref a));
            Assert.True(dots.RawModeON());
            // Once the map is cleared, raw mode is the only way a read succeeds.
            Assert.True(dots.ReadPosition(ref last, ref x, ref y, ref a));
            dots.Terminate();
        }

        [Fact]
        public void ProbeHandlerRewritesTheProbedPoint()
        {
            var dots = new DotScaleControlClass();
            dots.Initialize(); dots.InitializeDS(); dots.LoadDotMap();
            var host = new AxDotScaleControl();
            var probed = new ManualResetEvent(false);
            // The handler overwrites x and a in the event arguments, and the later read shows the
            // server keeps those values.
            host.ProbeOccured += (s, e) => { e.xPosition = 100; e.aPosition = 45; probed.Set(); };
            var undo = Program.Advise(dots, new AxDotScaleControlEventMulticaster(host), typeof(__DotScaleControl));
            // The probe event arrives without any call from the test; five seconds is the limit.
            Assert.True(probed.WaitOne(5000));
            undo();
            // The short pause lets an event already in flight finish before the read.
            Thread.Sleep(50);
            bool last = true;
            double x = 0, y = 0, a = 0;
            Assert.True(dots.ReadPosition(ref last, ref x, ref y, ref a));
            Assert.Equal(100, x);
            Assert.Equal(45, a);
            dots.Terminate();
        }

        [Fact]
        public void SettingsAreKeptUnlessTheHostAnswers()
        {
            var settings = new ProgramSettingsClass();
            Assert.Equal(1, settings.SaveIndexedSetting("T", "Probe", "s", "Tips", 2, "2.5"));
            Assert.Equal("2.5", settings.GetIndexedSetting("T", "Probe", "s", "Tips", 2, "0"));
            // A different index of the same setting falls back to the default passed in.
            Assert.Equal("0", settings.GetIndexedSetting("T", "Probe", "s", "Tips", 3, "0"));
            var host = new AxProgramSettings();
            host.GetUserSettingEvent += (s, e) => { e.value = "host:" + e.subKey; e.handled = true; };
            // Every save answers 7, but only the value "kept by host" is marked handled; other
            // saves fall through to normal storage, which returns 1.
            host.SaveSettingEvent += (s, e) => { e.retval = 7; e.handled = e.value == "kept by host"; };
            var undo = Program.Advise(settings, new AxProgramSettingsEventMulticaster(host), typeof(__ProgramSettings));
            Assert.Equal("host:Operator", settings.GetUserSetting("T", "Operator", "nobody"));
            Assert.Equal(7, settings.SaveSetting("T", "Units", "kept by host"));
            Assert.Equal(1, settings.SaveSetting("T", "Mode", "stored"));
            undo();
            // Units was handled by the host and never stored, so the default comes back once the
            // host is detached.
            Assert.Equal("inch", settings.GetSetting("T", "Units", "inch"));
            Assert.Equal("stored", settings.GetSetting("T", "Mode", "x"));
        }
    }
}
