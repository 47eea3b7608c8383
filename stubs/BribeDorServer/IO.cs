// Stands in for the controller's ClassIOClass: the digital outputs of its IO systems (user
// defined, the controller's digital IO, TTL and the probe interface's PICS lines), kept as set,
// and their inputs (nothing is wired to them here, so they read off and raise no IOEvent).
using System.Collections.Generic;
using BribeDor;

namespace BribeDorServer
{
    public class IO : ClassIO
    {
        public readonly Dictionary<IOSystemTypes, bool[]> Outputs = new Dictionary<IOSystemTypes, bool[]>
        {
            { IOSystemTypes.UserDefinedDigitalIOType, new bool[8] },
            { IOSystemTypes.Velbetor004DigitalIOType, new bool[16] },
            { IOSystemTypes.Velbetor004TTLIOType, new bool[8] },
            { IOSystemTypes.Velbetor004PICSIOType, new bool[4] },
        };

        public event __ClassIO_IOEventEventHandler IOEvent;

        public short get_NumIOSystemDigitalOutputs(IOSystemTypes IOSystem) => (short)(Outputs.TryGetValue(IOSystem, out bool[] o) ? o.Length : 0);
        public short get_NumIOSystemDigitalInputs(IOSystemTypes IOSystem) => get_NumIOSystemDigitalOutputs(IOSystem);
        public bool get_IOSystemDigitalInput(IOSystemTypes IOSystem, short ModuleNum, short Index) => false;

        public bool get_IOSystemDigitalOutput(IOSystemTypes IOSystem, short ModuleNum, short Index) =>
            ModuleNum == 0 && Outputs.TryGetValue(IOSystem, out bool[] o) && Index >= 0 && Index < o.Length && o[Index];

        public void set_IOSystemDigitalOutput(IOSystemTypes IOSystem, short ModuleNum, short Index, bool pVal)
        {
            if (ModuleNum == 0 && Outputs.TryGetValue(IOSystem, out bool[] o) && Index >= 0 && Index < o.Length)
                o[Index] = pVal;
        }
    }
}
