/*
 * Exercises the ds18b20s reader on one adapter with three sensors. open finds the devices, run
 * raises NewTemperatures for a round of readings, and close raises Closed and leaves isOpen false.
 * OneRound turns that event into a blocking call. owsim_glitch from the native onewire library
 * spoils port 0's next read, so the first sensor reads NaN while the second still gives a number.
 */
using System;
using System.Runtime.InteropServices;
using System.Threading;
using oneWire;
using Xunit;

namespace Cmm.Tests
{
    // 026 oneWire on the 1-Wire stand-in (one adapter, three DS18B20s).
    public class OneWireTests
    {
        [DllImport("onewire")] static extern void owsim_glitch(int portnum);

        /// <summary>
        /// The handler is attached before run so a round raised straight away is not missed; the
        /// wait gives up after 5000 ms and fails the test.
        /// </summary>
        static double[] OneRound(ds18b20s sensors)
        {
            double[] got = null;
            var done = new ManualResetEvent(false);
            sensors.NewTemperatures += t => { got = t; done.Set(); };
            sensors.run();
            Assert.True(done.WaitOne(5000));
            return got;
        }

        [Fact]
        public void OpenFindsSensorsReadsTemperaturesAndCloses()
        {
            var sensors = new ds18b20s();
            bool closed = false;
            sensors.Closed += () => closed = true;
            Assert.True(sensors.open());
            Assert.Equal(3, sensors.numDevices);
            Assert.EndsWith("28", sensors.deviceID(0));
            double[] temps = OneRound(sensors);
            sensors.close();
            Assert.Equal(3, temps.Length);
            Assert.All(temps, t => Assert.InRange(t, 15.0, 30.0));
            Assert.False(sensors.isOpen);
            Assert.True(closed);
        }

        [Fact]
        public void ScratchpadWithWrongCrcGivesNoTemperature()
        {
            var sensors = new ds18b20s();
            Assert.True(sensors.open());
            owsim_glitch(0);
            double[] temps = OneRound(sensors);
            sensors.close();
            Assert.True(double.IsNaN(temps[0]));
            Assert.False(double.IsNaN(temps[1]));
        }
    }
}
