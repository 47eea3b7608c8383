// Stands in for the controller's digital I/O object (Controller.IO, ClassIOClass): the controller's
// own digital I/O system, whose inputs carry the simulated machine's signals (Machine.cs), and
// TTL and the probe interface's PICS lines of outputs; outputs are kept as set. An input found
// changed when the program reads the inputs is reported as an IO item through the controller's
// and its own IOEvent.
using System;
using System.Collections.Generic;
using BribeDor;

namespace BribeDorServer
{
    public class DigitalIO : ClassIO
    {
        /// <summary>The inputs of the controller's I/O system, in order.</summary>
        public static readonly string[] InputNames = { "machine on", "axes enabled", "axes homed", "axes in motion", "feedhold", "in error" };
        readonly Machine m;
        readonly Dictionary<IOSystemTypes, bool[]> outputs = new Dictionary<IOSystemTypes, bool[]>
        {
            [IOSystemTypes.Velbetor004DigitalIOType] = new bool[8],
            [IOSystemTypes.Velbetor004TTLIOType] = new bool[8],
            [IOSystemTypes.Velbetor004PICSIOType] = new bool[4],
        };
        bool[] lastInputs;

        public DigitalIO(Machine machine) { m = machine; Inputs(); }

        public event __ClassIO_IOEventEventHandler IOEvent;

        bool[] Inputs()
        {
            m.Update();
            bool[] now =
            {
                m.Initialised && m.PowerStatus == ControllerPowerStatusTypes.ControllerMachineOnType,
                m.Axes.TrueForAll(a => a.Enabled), m.AxesHomed, m.Moving, m.Feedhold, m.InError,
            };
            for (short i = 0; lastInputs != null && i < now.Length; i++)
                if (now[i] != lastInputs[i])
                {
                    var item = new IOItem { InputNum = i, InputState = now[i] };
                    m.Events.Fire(sink => sink.IOEvent(item));
                    IOEvent?.Invoke(item);
                }
            return lastInputs = now;
        }

        public short get_NumIOSystemDigitalInputs(IOSystemTypes IOSystem) =>
            (short)(IOSystem == IOSystemTypes.Velbetor004DigitalIOType ? InputNames.Length : 0);

        public short get_NumIOSystemDigitalOutputs(IOSystemTypes IOSystem) =>
            (short)(outputs.TryGetValue(IOSystem, out bool[] o) ? o.Length : 0);

        public bool get_IOSystemDigitalInput(IOSystemTypes IOSystem, short ModuleNum, short Index)
        {
            if (ModuleNum != 0 || Index < 0 || Index >= get_NumIOSystemDigitalInputs(IOSystem))
                throw new ArgumentOutOfRangeException(nameof(Index), "no such digital input");
            return Inputs()[Index];
        }

        public bool get_IOSystemDigitalOutput(IOSystemTypes IOSystem, short ModuleNum, short Index) => Output(IOSystem, ModuleNum, Index)[Index];

        public void set_IOSystemDigitalOutput(IOSystemTypes IOSystem, short ModuleNum, short Index, bool pVal) => Output(IOSystem, ModuleNum, Index)[Index] = pVal;

        bool[] Output(IOSystemTypes system, short module, short index)
        {
            if (module != 0 || index < 0 || index >= get_NumIOSystemDigitalOutputs(system))
                throw new ArgumentOutOfRangeException(nameof(index), "no such digital output");
            return outputs[system];
        }
    }
}
