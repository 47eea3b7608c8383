/*
 * Wraps one controller for data binding. It builds a wrapper for each subsystem, re-raises the
 * controller's error, motion and probe events as its own, and exposes reset, error text and axis
 * enable. A host calls Update repeatedly to poll it, and Dispose detaches the handlers and then
 * terminates the controller.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using BribeDor;
using System;

namespace Velbetor.MVVM
{
    public class Instance : ObservableObject, IDisposable
    {
        /// <summary>
        /// The handlers attached here are removed again in Dispose.
        /// </summary>
        public Instance(BribeDor.ClassController inst)
        {
            Inst = inst;
            // The controller's events are re-raised as this class's own.
            Inst.ErrorEvent += OnErrorEvent;
            Inst.MotionEvent += OnMotionEvent;
            Inst.ProbeEvent += OnProbeEvent;
            Motion = new Motion(Inst.Motion);
            Probe = new Probe(Inst.Probe);
            Scanner = new Scanner(Inst.Scanner);
            Joystick = new Joystick(Inst.Joystick);
            RotaryTable = new RotaryTable(Inst.RotaryTable);
        }
        /// <summary>
        /// Handlers are removed before Terminate, so nothing the controller raises while shutting
        /// down reaches this object's subscribers.
        /// </summary>
        public void Dispose()
        {
            Inst.ErrorEvent -= OnErrorEvent;
            Inst.MotionEvent -= OnMotionEvent;
            Inst.ProbeEvent -= OnProbeEvent;
            Inst.Terminate();
        }

        /// <summary>
        /// The scan array is taken before Scanner.Update runs, and ScanEvent fires only when it
        /// holds at least one item. Motion and Probe are not polled here because their getters read
        /// the controller directly.
        /// </summary>
        public void Update()
        {
            ClassScanItemArray head = Scanner.QueueItemArray;

            if (head.NumItems > 0)
                ScanEvent?.Invoke(head);

            Scanner.Update();
            Joystick.Update();
            RotaryTable.Update();
        }
        public BribeDor.ClassController Inst { get; }
        public Motion Motion { get; }
        public Probe Probe { get; }
        public Scanner Scanner { get; }
        public Joystick Joystick { get; }
        public RotaryTable RotaryTable { get; }
        private void OnErrorEvent(BribeDor.ClassErrorItem item)
        {
            // InError has no setter and reads the controller live, so a controller error is the
            // only point where binding is told that it may have changed.
            OnPropertyChanged("InError");
            ErrorEvent?.Invoke(item);
        }
        private void OnMotionEvent(BribeDor.ClassMotionItem item)
        {
            MotionEvent?.Invoke(item);
        }
        private void OnProbeEvent(BribeDor.ClassProbeItem item)
        {
            ProbeEvent?.Invoke(item);
        }
        public BribeDor.ControllerErrorCodes Reset()
        {
            return Inst.Reset();
        }
        public string ErrorText(BribeDor.ControllerErrorCodes error)
        {
            return Inst.ErrorText(error);
        }

        public bool InError => Inst.InError;
        /// <summary>
        /// The check is against the controller's own value, so setting the same value again neither
        /// writes nor notifies.
        /// </summary>
        public bool EnableAxes
        {
            get => Inst.EnableAxes;
            set 
            {
                if (Inst.EnableAxes != value)
                {
                    Inst.EnableAxes = value;
                    OnPropertyChanged("EnableAxes");
                }
            }
        }
        public delegate void ErrorEventHandler(BribeDor.ClassErrorItem item);
        public delegate void MotionEventHandler(BribeDor.ClassMotionItem item);
        public delegate void ProbeEventHandler(BribeDor.ClassProbeItem item);
        public delegate void ScanEventHandler(BribeDor.ClassScanItemArray item);

        public event ErrorEventHandler? ErrorEvent;
        public event MotionEventHandler? MotionEvent;
        public event ProbeEventHandler? ProbeEvent;
        public event ScanEventHandler? ScanEvent;
    }
}
