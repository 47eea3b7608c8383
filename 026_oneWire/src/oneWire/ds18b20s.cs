/*
 * Tracks an open 1-Wire port and up to MAXDEVICES sensor IDs, runs doRun on a background thread,
 * and publishes results through two events. A _portnum of -1 marks a closed port. run starts a
 * worker only when a port is open and none exists, stop signals and joins it, and close stops the
 * worker before releasing the port. IDs are packed eight bytes per device in _familySN, and
 * deviceID renders one as hex.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace oneWire
{
    public partial class ds18b20s
    {
        /// <summary>
        /// Read once in the constructor to size _familySN, so later changes don't resize an
        /// existing instance.
        /// </summary>
        static int MAXDEVICES = 20;

        // instance vars
        private int _portnum;
        private int _numDevices;
        /// <summary>
        /// Device ii occupies bytes ii*8 through ii*8+7, so 20 devices take 160 bytes.
        /// </summary>
        private byte[] _familySN; // family (8 bit), serial number (48 bit), CRC (8 bit)
        private System.Threading.Thread _workerThread;
        /// <summary>
        /// Cleared before the worker starts and set by stop to ask it to finish.
        /// </summary>
        private bool _stopWorker;

        // Events
        public delegate void NewTemperaturesEventHandler(double[] temps);
        public delegate void ClosedEventHandler();
        private NewTemperaturesEventHandler NewTemperaturesEvent;
        private ClosedEventHandler ClosedEvent;

        public ds18b20s()
        {
            // -1 means no port is open; run, close and isOpen all test for it.
            _portnum = -1;
            _familySN = new byte[MAXDEVICES * 8];
            _workerThread = null;
        }

        public void run()
        {
            // A second call while a worker exists, or a call on a closed port, does nothing.
            if (_portnum > -1 && _workerThread == null)
            {
                System.Threading.Thread workerThread = new System.Threading.Thread(doRun);
                _workerThread = workerThread;
                // Cleared before Start so the new thread never sees a true left by an earlier
                // stop.
                _stopWorker = false;
                workerThread.Start();
            }
        }

        public void stop()
        {
            System.Threading.Thread workerThread = _workerThread;
            if (workerThread != null)
            {
                _stopWorker = true;
                // Join returns after at most 2000 ms whether or not the thread ended, and the
                // field is cleared either way, so run can start a new worker afterward.
                workerThread.Join(2000); // wait a maximum of two seconds
                _workerThread = null;
            }
        }

        public event NewTemperaturesEventHandler NewTemperatures
        {
            // Synchronized accessors lock on the instance, so concurrent subscribe and unsubscribe
            // calls don't lose handlers.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add => this.NewTemperaturesEvent = (NewTemperaturesEventHandler)Delegate.Combine(this.NewTemperaturesEvent, value);
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove => this.NewTemperaturesEvent = (NewTemperaturesEventHandler)Delegate.Remove(this.NewTemperaturesEvent, value);
        }

        [System.Runtime.CompilerServices.SpecialName]
        protected void raise_NewTemperatures(double[] value0)
        {
            // Copying to a local first means a handler removed on another thread between the check
            // and the call can't cause a null invocation.
            NewTemperaturesEventHandler newTemperaturesEvent = this.NewTemperaturesEvent;
            newTemperaturesEvent?.Invoke(value0);
        }

        public event ClosedEventHandler Closed
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add => this.ClosedEvent = (ClosedEventHandler)Delegate.Combine(this.ClosedEvent, value);
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove => this.ClosedEvent = (ClosedEventHandler)Delegate.Remove(this.ClosedEvent, value);
        }

        [System.Runtime.CompilerServices.SpecialName]
        protected void raise_Closed()
        {
            ClosedEventHandler closedEvent = this.ClosedEvent;
            closedEvent?.Invoke();
        }

        public void close()
        {
            if (_portnum > -1)
            {
                stop();
                // stop runs first so the worker is signalled and joined before the port is
                // released.
                Module1.owRelease(_portnum);
                _portnum = -1;
            }
            // Keeps this object reachable until close has finished.
            System.GC.KeepAlive(this);
        }

        public int numDevices
        {
            get { return _numDevices; }
        }

        public bool isOpen
        {
            get { return _portnum > -1; }
        }

        public string deviceID(int ii)
        {
            // Bytes print last-first, so stored bytes 28 FF 4C 60 91 16 03 9A give
            // "9A031691604CFF28"; an ii of 20 or more throws IndexOutOfRangeException.
            return String.Format("{7,2:X2}{6,2:X2}{5,2:X2}{4,2:X2}{3,2:X2}{2,2:X2}{1,2:X2}{0,2:X2}", _familySN[ii * 8], _familySN[ii * 8 + 1], _familySN[ii * 8 + 2], _familySN[ii * 8 + 3], _familySN[ii * 8 + 4], _familySN[ii * 8 + 5], _familySN[ii * 8 + 6], _familySN[ii * 8 + 7]);
        }
    }
}
