using System;
using System.Linq;
using System.Threading;

// Example of the 026 oneWire library: opens the 1-Wire adapter, prints the thermometers' ids
// and a few rounds of temperatures, then closes.
static class Program
{
    static void Main()
    {
        var sensors = new oneWire.ds18b20s();
        if (!sensors.open())
        {
            Console.WriteLine("No 1-Wire adapter");
            return;
        }
        Console.WriteLine("{0} sensor(s)", sensors.numDevices);
        for (int ii = 0; ii < sensors.numDevices; ii++)
            Console.WriteLine("  {0}: {1}", ii, sensors.deviceID(ii));
        int rounds = 0;
        var done = new ManualResetEvent(false);
        sensors.NewTemperatures += temps =>
        {
            Console.WriteLine("round {0}: {1}", ++rounds, string.Join("  ", temps.Select(t => t.ToString("0.0000") + " C")));
            if (rounds == 3) done.Set();
        };
        sensors.Closed += () => Console.WriteLine("worker ended");
        sensors.run();
        done.WaitOne(10000);
        sensors.close();
        Console.WriteLine("open: {0}", sensors.isOpen);
    }
}
