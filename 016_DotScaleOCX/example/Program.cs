using System;
using System.Threading;
using System.Runtime.InteropServices.ComTypes;
using DotScaleOCX;

namespace DotScaleExample
{
    // Example of the DotScale OCX through its interop coclasses (Mono's AxHost never creates the
    // control, so 001's AxDotScaleControl cannot host it here): reads positions from the dot map,
    // handles a probe event, and keeps settings, answering one request as the host.
    public static class Program
    {
        /// <summary>Advises sink on source's connection point for the events of type iid; returns the undo.</summary>
        public static Action Advise(object source, object sink, Type iid)
        {
            Guid id = iid.GUID;
            ((IConnectionPointContainer)source).FindConnectionPoint(ref id, out IConnectionPoint cp);
            cp.Advise(sink, out int cookie);
            return () => cp.Unadvise(cookie);
        }

        static void Main()
        {
            var dots = new DotScaleControlClass();
            Console.WriteLine("Initialize: {0}  InitializeDS: {1}  LoadDotMap: {2} dots", dots.Initialize(), dots.InitializeDS(), dots.LoadDotMap());
            bool last = false;
            double x = 0, y = 0, a = 0;
            int cx = 0, cy = 0;
            Console.WriteLine("ReadPosition: {0}  x {1:0.0000} y {2:0.0000} a {3:0.000}", dots.ReadPosition(ref last, ref x, ref y, ref a), x, y, a);
            dots.FuzzyON = true;
            Console.WriteLine("FuzzyON {0}: ReadPositionANDCell: {1}  x {2:0.0000} y {3:0.0000} cell {4},{5}", dots.FuzzyON, dots.ReadPositionANDCell(ref x, ref y, ref a, ref cx, ref cy), x, y, cx, cy);
            Console.WriteLine("ReadSwissGrid: {0}  {1:0.0000}, {2:0.0000} pitches", dots.ReadSwissGrid(ref x, ref y), x, y);

            // Coclass events (dots.ProbeOccured += ...) abort Mono's COM interop, and Mono's
            // AxHost.ConnectionPointCookie is not implemented, so the host advises the control's event
            // interface with 001's multicaster itself, as AxDotScaleControl.CreateSink would.
            var probed = new ManualResetEvent(false);
            var control = new AxDotScaleOCX.AxDotScaleControl();
            control.ProbeOccured += (s, e) =>
            {
                Console.WriteLine("ProbeOccured at x {0:0.0000} y {1:0.0000}; the host moves it 1 mm in x", e.xPosition, e.yPosition);
                e.xPosition += 1;
                probed.Set();
            };
            var probes = Advise(dots, new AxDotScaleOCX.AxDotScaleControlEventMulticaster(control), typeof(__DotScaleControl));
            probed.WaitOne(5000);
            Thread.Sleep(100);
            last = true;
            Console.WriteLine("ReadPosition (last probed): {0}  x {1:0.0000} y {2:0.0000}", dots.ReadPosition(ref last, ref x, ref y, ref a), x, y);
            Console.WriteLine("RawModeON: {0}", dots.RawModeON());
            last = false;
            Console.WriteLine("ReadPosition (raw): {0}  x {1:0.0000} y {2:0.0000}", dots.ReadPosition(ref last, ref x, ref y, ref a), x, y);
            probes();
            Console.WriteLine("ClearDotMap: {0} dots  Terminate: {1}", dots.ClearDotMap(), dots.Terminate());

            var settings = new ProgramSettingsClass();
            var host = new AxDotScaleOCX.AxProgramSettings();
            host.GetUserSettingEvent += (s, e) => { if (e.subKey == "Operator") { e.value = "host's operator"; e.handled = true; } };
            var cookie = Advise(settings, new AxDotScaleOCX.AxProgramSettingsEventMulticaster(host), typeof(__ProgramSettings));
            Console.WriteLine("SaveSetting Units=mm: {0}", settings.SaveSetting("DotScale", "Units", "mm"));
            Console.WriteLine("GetSetting Units: {0}", settings.GetSetting("DotScale", "Units", "inch"));
            Console.WriteLine("GetSetting Missing: {0}", settings.GetSetting("DotScale", "Missing", "default"));
            Console.WriteLine("SaveIndexedSetting Probe[2]: {0}", settings.SaveIndexedSetting("DotScale", "Probe", "s", "Tips", 2, "2.5"));
            Console.WriteLine("GetIndexedSetting Probe[2]: {0}", settings.GetIndexedSetting("DotScale", "Probe", "s", "Tips", 2, "0"));
            Console.WriteLine("GetUserSetting Operator (answered by the host): {0}", settings.GetUserSetting("DotScale", "Operator", "nobody"));
            cookie();
        }
    }
}
