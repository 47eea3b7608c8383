using System;

namespace oneWire
{
    // The part of ds18b20s missing from the first commit: opening the adapter with its bus
    // search, and the worker that reads the sensors.
    public partial class ds18b20s
    {
        /// <summary>
        /// Opens the USB 1-Wire adapter and searches its bus; every DS18B20 (family 0x28) found takes
        /// the next slot. True when the adapter is open.
        /// </summary>
        public bool open()
        {
            if (_portnum > -1)
                return true;
            int portnum = Module1.owAcquireEx("DS2490-1");
            if (portnum < 0)
                return false;
            _numDevices = 0;
            byte[] rom = new byte[8];
            for (bool found = Module1.owFirst(portnum, rom); found && _numDevices < MAXDEVICES; found = Module1.owNext(portnum, rom))
            {
                if (rom[0] == 0x28)
                {
                    Array.Copy(rom, 0, _familySN, _numDevices * 8, 8);
                    _numDevices++;
                }
            }
            _portnum = portnum;
            return true;
        }

        /// <summary>
        /// Worker: converts on all sensors at once, reads each one's scratchpad and raises
        /// NewTemperatures (degrees C, NaN where a reading fails its CRC), until stopped or the
        /// bus fails; then raises Closed.
        /// </summary>
        private void doRun()
        {
            while (!_stopWorker)
            {
                if (Module1.DoAllTempConverts(_portnum) == 0)
                    break;
                double[] temps = new double[_numDevices];
                for (int ii = 0; ii < _numDevices; ii++)
                    temps[ii] = readTemperature(ii);
                if (!_stopWorker)
                    raise_NewTemperatures(temps);
            }
            raise_Closed();
        }

        /// <summary>Reads sensor ii's scratchpad: MATCH_ROM, READ_SCRATCHPAD, 9 bytes checked by CRC8.</summary>
        private double readTemperature(int ii)
        {
            Module1.owTouchReset(_portnum);
            Module1.owWriteByte(_portnum, 0x55); // MATCH_ROM
            for (int i = 0; i < 8; i++)
                Module1.owWriteByte(_portnum, _familySN[ii * 8 + i]);
            Module1.owWriteByte(_portnum, 0xBE); // READ_SCRATCHPAD
            byte[] sp = new byte[9];
            for (int i = 0; i < 9; i++)
                sp[i] = (byte)Module1.owTouchByte(_portnum, 0xFF);
            if (Module1.docrc8(sp, 9) != 0)
                return double.NaN;
            return (short)(sp[0] | sp[1] << 8) / 16.0;
        }
    }
}
