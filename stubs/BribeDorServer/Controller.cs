// Stands in for the controller's COM class ClassControllerClass (CLSID 1B6BCBC9-…): the program
// creates it with new ClassControllerClass() through stubs/ole32; it owns the simulated machine
// (Machine.cs) and hands out the axis, motion, probe, joystick, probe-head and user-display
// objects, the scanner (Scanner.cs), the digital I/O (DigitalIO.cs) and the rotary table
// (RotaryTable.cs, on the auxiliary axes of AuxAxis.cs). Subsystems no program here drives yet
// (tool changer, coordinate systems) are null until a part that uses them adds their class.
using System;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Text.RegularExpressions;
using BribeDor;

namespace BribeDorServer
{
    [ComVisible(true), Guid("1B6BCBC9-B81F-4D04-A901-3849CF9914F1"), ClassInterface(ClassInterfaceType.None)]
    public partial class Controller : _ClassController, __ClassController_Event, IConnectionPointContainer
    {
        public readonly Machine Machine;
        public readonly ConnectionPoint Events;
        readonly Axis[] axes;
        readonly Motion motion;
        readonly Probe probe;
        readonly Joystick joystick;
        readonly ProbeHeadController probeHead;
        readonly UserDisplay userDisplay = new UserDisplay();
        StatusPanel panel;

        public Controller()
        {
            Events = new ConnectionPoint(this);
            Machine = new Machine(Events);
            axes = Machine.Axes.Select((a, i) => new Axis(Machine, i)).ToArray();
            motion = new Motion(Machine);
            probe = new Probe(Machine);
            joystick = new Joystick(Machine);
            probeHead = new ProbeHeadController(Machine);
        }

        /// <summary>Readable text of a code: its name in words ("motionProbeNotTriggered" reads "Probe not triggered").</summary>
        public static string Text(ControllerErrorCodes code)
        {
            string name = code.ToString();
            if (!Enum.IsDefined(typeof(ControllerErrorCodes), code))
                return "Unknown error code " + (int)code;
            name = Regex.Replace(name, "^(motion|Controller|devacmm)", "");
            return Regex.Replace(name, "(?<=[a-z])(?=[A-Z])", " ").Substring(0, 1).ToUpper()
                + Regex.Replace(name, "(?<=[a-z])(?=[A-Z])", " ").Substring(1).ToLower();
        }

        public ControllerErrorCodes Initialise()
        {
            Machine.Initialised = true;
            Machine.PowerStatus = ControllerPowerStatusTypes.ControllerMachineOnType;
            Machine.PowerQueue.Enqueue(Machine.PowerStatus);
            return ControllerErrorCodes.motionOk;
        }

        public ControllerErrorCodes Start() => Initialise();

        public ControllerErrorCodes Terminate()
        {
            Machine.Reset();
            Machine.Initialised = false;
            Machine.PowerStatus = ControllerPowerStatusTypes.ControllerSupplyOffType;
            panel?.Close();
            joystick.Enable = false;
            return ControllerErrorCodes.motionOk;
        }

        public string ErrorText(ControllerErrorCodes ErrNum) => Text(ErrNum);

        public ControllerErrorCodes Reset()
        {
            if (!Machine.Initialised)
                return ControllerErrorCodes.motionNoConfigurationLoadedError;
            Machine.Update();
            Machine.Reset();
            Events.Fire(sink => sink.ResetEvent());
            return ControllerErrorCodes.motionOk;
        }

        public ClassCoordinateSystem get_CoordinateSystemArray(short Index) => null;
        public short get_ChannelList(short Index) => ConfigOf(Index).Channel;
        public string get_NameList(short Index) => ConfigOf(Index).Name;
        public ControllerErrorCodes ReloadConfigFiles() { Machine.LoadConfig(); return ControllerErrorCodes.motionOk; }

        public bool PowerStatusQueue(ref ControllerPowerStatusTypes Status)
        {
            Machine.Update();
            if (Machine.PowerQueue.Count == 0)
                return false;
            Status = Machine.PowerQueue.Dequeue();
            return true;
        }

        public bool ShowPanel()
        {
            if (panel == null || panel.IsDisposed)
                panel = new StatusPanel(this);
            panel.Show();
            panel.Activate();
            return true;
        }

        public ClassMotion Motion => motion;
        public ClassProbe Probe => probe;
        public ClassJoystick Joystick => joystick;
        public ClassProbeHeadController ProbeHeadController => probeHead;
        public ClassRotaryTable RotaryTable => rotaryTable ?? (rotaryTable = new RotaryTable(Machine));
        BribeDorServer.Scanner scanner;
        public ClassScanner Scanner => scanner ?? (scanner = new BribeDorServer.Scanner(Machine));
        DigitalIO io;
        public ClassIO IO => io ?? (io = new DigitalIO(Machine));
        public ClassUserDisplay UserDisplay => userDisplay;
        public ClassTools Tools => toolChanger ?? (toolChanger = new ToolChanger(Machine));
        public ClassRacks Racks => (ToolChanger)Tools;
        ToolChanger toolChanger;

        public bool EnableAxes
        {
            get => Machine.Axes.All(a => a.Enabled);
            set
            {
                Machine.Update();
                foreach (AxisConfig a in Machine.Axes) a.Enabled = value;
                foreach (AuxAxis x in Machine.AuxAxes) x.Enable = value;
                if (!value) Machine.Flush(-1);
            }
        }

        public bool AxesHomed { get { Machine.Update(); return Machine.AxesHomed; } }
        public bool InError => Machine.InError;
        public bool AxesInMotion { get { Machine.Update(); return Machine.Moving; } }
        public short NumAxes => (short)(Machine.Axes.Count + Machine.AuxAxes.Count);
        public ClassPoint PositionModel => PositionActual;
        public ClassPoint PositionActual { get { Machine.Update(); return new Point(Machine.Shown(Machine.Position)); } }
        public ControllerMachineTypes MachineType => Machine.MachineType;
        public ControllerPowerStatusTypes PowerStatus => Machine.PowerStatus;

        public ClassErrorItem ErrorQueueItem
        {
            get
            {
                Machine.Update();
                return Machine.ErrorQueue.Count > 0 ? Machine.ErrorQueue.Dequeue()
                    : new ErrorItem(ControllerErrorCodes.motionOk, ControllerErrorTypes.motionNoError, 0, -1);
            }
        }

        public bool SysTrayIcon { get; set; }
        public ClassAxis get_AxisArray(short Index) => Index < axes.Length ? axes[Index] : (ClassAxis)Machine.AuxAxes[Index - axes.Length];

        // A program's Controller.ErrorEvent += … reaches here through COM (Mono has no event
        // support for COM objects); as the Windows runtime does for a coclass, the event
        // interface's own provider (ComEventInterface) runs: it finds the connection point of
        // this object and advises a sink helper there, which Events.Fire calls.
        __ClassController_Event provider;
        __ClassController_Event Provider => provider ?? (provider = (__ClassController_Event)Activator.CreateInstance(
            typeof(__ClassController_Event).GetCustomAttribute<ComEventInterfaceAttribute>().EventProvider,
            BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, null, new object[] { this }, null));

        // The provider releases its connection point with Marshal.ReleaseComObject when its last
        // sink goes; here the connection point is this managed object, which has no COM
        // reference to release (ArgumentException), and the sink is already unadvised by then.
        static void Detach(Action remove)
        {
            try { remove(); }
            catch (ArgumentException) { }
        }

        public event __ClassController_ErrorEventEventHandler ErrorEvent { add => Provider.ErrorEvent += value; remove => Detach(() => Provider.ErrorEvent -= value); }
        public event __ClassController_ProbeEventEventHandler ProbeEvent { add => Provider.ProbeEvent += value; remove => Detach(() => Provider.ProbeEvent -= value); }
        public event __ClassController_MotionEventEventHandler MotionEvent { add => Provider.MotionEvent += value; remove => Detach(() => Provider.MotionEvent -= value); }
        public event __ClassController_JoystickEventEventHandler JoystickEvent { add => Provider.JoystickEvent += value; remove => Detach(() => Provider.JoystickEvent -= value); }
        public event __ClassController_IOEventEventHandler IOEvent { add => Provider.IOEvent += value; remove => Detach(() => Provider.IOEvent -= value); }
        public event __ClassController_UpdatePositionEventHandler UpdatePosition { add => Provider.UpdatePosition += value; remove => Detach(() => Provider.UpdatePosition -= value); }
        public event __ClassController_ResetEventEventHandler ResetEvent { add => Provider.ResetEvent += value; remove => Detach(() => Provider.ResetEvent -= value); }
        public event __ClassController_ProbeHeadControllerEventEventHandler ProbeHeadControllerEvent { add => Provider.ProbeHeadControllerEvent += value; remove => Detach(() => Provider.ProbeHeadControllerEvent -= value); }
        public event __ClassController_CameraEventEventHandler CameraEvent { add => Provider.CameraEvent += value; remove => Detach(() => Provider.CameraEvent -= value); }

        /// <summary>
        /// An interface other than __ClassController gives a null connection point here and no
        /// error, unlike the COM contract of IConnectionPointContainer, under which an unsupported
        /// interface fails with CONNECT_E_NOCONNECTION.
        /// </summary>
        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP) =>
            ppCP = riid == typeof(__ClassController).GUID ? Events : null;

        /// <summary>
        /// This stub throws NotImplementedException, whereas a COM connection point container hands
        /// back an enumerator over its connection points.
        /// </summary>
        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) => throw new NotImplementedException();
    }
}
