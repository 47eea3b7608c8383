// Stands in for the controller's tool changer (Controller.Tools and Controller.Racks, 015): the
// tools the controller knows (a name and the components, "A + B + C", that make one up), the
// components now on the machine connector, and racks of ports that each hold components. Storing,
// loading and changing tools are moves of the machine to the rack's port and back (they need the
// axes enabled and homed); the components change hands when that move completes. The tools and the
// racks' first contents come from %windir%\toolchanger.cfg (stubs/machine).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using BribeDor;

namespace BribeDorServer
{
    public class ToolChanger : ClassTools, ClassRacks
    {
        readonly Machine m;
        readonly List<Tool> tools = new List<Tool>();
        readonly List<Rack> racks = new List<Rack>();
        // What happens when the move of a handle completes.
        readonly Dictionary<short, Action> pending = new Dictionary<short, Action>();

        public ToolChanger(Machine machine)
        {
            m = machine;
            m.Posted += OnPosted;
            string path = Path.Combine(Environment.GetEnvironmentVariable("windir") ?? ".", "toolchanger.cfg");
            if (!File.Exists(path))
                return;
            foreach (string raw in File.ReadAllLines(path))
            {
                string line = raw.Trim();
                int eq = line.IndexOf('=');
                if (line.StartsWith(";") || eq < 0)
                    continue;
                string key = line.Substring(0, eq).Trim(), value = line.Substring(eq + 1).Trim();
                if (key == "tool")
                {
                    int colon = value.IndexOf(':');
                    tools.Add(new Tool(this, value.Substring(0, colon).Trim(), Join(Split(value.Substring(colon + 1)))));
                }
                else if (key == "rack")
                    racks.Add(new Rack(int.Parse(value)));
                else if (key.StartsWith("port "))
                {
                    int[] rp = key.Substring(5).Split('.').Select(int.Parse).ToArray();
                    racks[rp[0]].Ports[rp[1]].Contents = Join(Split(value));
                }
            }
        }

        public static string[] Split(string list) =>
            (list ?? "").Split(new[] { '+' }, StringSplitOptions.RemoveEmptyEntries).Select(c => c.Trim()).ToArray();
        public static string Join(IEnumerable<string> components) => string.Join(" + ", components);

        public string CurrentComponentList { get; set; } = "";

        /// <summary>The tool whose components are on the connector, or null.</summary>
        public ClassTool CurrentTool() =>
            tools.FirstOrDefault(t => Split(CurrentComponentList).SequenceEqual(Split(t.ComponentList)));

        /// <summary>The tool at the index, or null past the last one.</summary>
        public ClassTool this[int Index] => Index >= 0 && Index < tools.Count ? tools[Index] : null;

        public int RackCount => racks.Count;
        ClassRack ClassRacks.this[int Index] => racks[Index];

        IEnumerable<Port> AllPorts => racks.SelectMany(r => r.Ports);

        /// <summary>Where the machine goes to reach a port: along the back of the table.</summary>
        Vec PortPosition(Port port)
        {
            int i = AllPorts.ToList().IndexOf(port);
            return new Vec(Math.Min(m.Axes[0].Max, 20 + 40 * i), m.Axes.Count > 1 ? m.Axes[1].Max : 0, m.Axes.Count > 2 ? m.Axes[2].Max - 50 : 0);
        }

        /// <summary>Queues the move to each port and back; done runs when it completes.</summary>
        ControllerErrorCodes Move(short handle, IEnumerable<Port> ports, Action done)
        {
            if (!m.AxesHomed)
                return ControllerErrorCodes.ControllerRackandToolMachineNotDatumed;
            Vec start = m.QueueEnd, at = start;
            int queued = m.Segments.Count;
            foreach (Vec p in ports.Select(PortPosition).Concat(new[] { start }))
            {
                ControllerErrorCodes r = m.Queue(Segment.Line(at, p), handle, false, m.Speed);
                if (r != ControllerErrorCodes.motionOk)
                {
                    m.Segments.RemoveRange(queued, m.Segments.Count - queued);
                    return r;
                }
                at = p;
            }
            m.Segments[m.Segments.Count - 1].Report = true;
            pending[handle] = done;
            return ControllerErrorCodes.motionOk;
        }

        void OnPosted(object item)
        {
            if (item is ClassMotionItem motion && pending.TryGetValue(motion.Handle, out Action done))
            {
                pending.Remove(motion.Handle);
                if (motion.EventType == MotionEventTypes.MotionCompleteType)
                    done();
            }
        }

        Port FreePort() => AllPorts.FirstOrDefault(p => p.Contents == "");

        /// <summary>Puts the connector's components into the first empty port.</summary>
        public ControllerErrorCodes StoreCurrentInPorts(short Handle)
        {
            Port free = FreePort();
            if (Split(CurrentComponentList).Length == 0)
                return ControllerErrorCodes.ControllerRackandToolNoTool;
            if (free == null)
                return ControllerErrorCodes.ControllerRackandToolFail;
            string components = CurrentComponentList;
            return Move(Handle, new[] { free }, () => { free.Contents = components; CurrentComponentList = ""; });
        }

        /// <summary>Adds a port's components to the connector's.</summary>
        public ControllerErrorCodes LoadPortOnToCurrent(int Rack, int Port, short Handle)
        {
            if (Rack < 0 || Rack >= racks.Count)
                return ControllerErrorCodes.ControllerRackandToolInvalidRack;
            if (Port < 0 || Port >= racks[Rack].Ports.Length)
                return ControllerErrorCodes.ControllerRackandToolInvalidPort;
            if (racks[Rack].Ports[Port].Contents == "")
                return ControllerErrorCodes.ControllerRackandToolEmpty;
            Port port = racks[Rack].Ports[Port];
            return Move(Handle, new[] { port }, () =>
            {
                CurrentComponentList = Join(Split(CurrentComponentList).Concat(Split(port.Contents)));
                port.Contents = "";
            });
        }

        /// <summary>
        /// Stores what is on the connector, then collects the tool's components from ports that
        /// hold them in order; refused when the racks do not hold the whole tool.
        /// </summary>
        public ControllerErrorCodes ChangeTool(string Name, short Handle)
        {
            Tool tool = tools.FirstOrDefault(t => t.FriendlyName == Name);
            if (tool == null)
                return ControllerErrorCodes.ControllerRackandToolWrongTool;
            if (CurrentTool() == tool)
                return ControllerErrorCodes.ControllerRackandToolAlreadyAttached;
            string[] target = Split(tool.ComponentList);
            Port store = Split(CurrentComponentList).Length > 0 ? FreePort() : null;
            if (Split(CurrentComponentList).Length > 0 && store == null)
                return ControllerErrorCodes.ControllerRackandToolFail;
            var collect = new List<Port>();
            for (int have = 0; have < target.Length;)
            {
                Port next = AllPorts.FirstOrDefault(p => !collect.Contains(p) && Split(p.Contents).Length > 0
                    && Split(p.Contents).SequenceEqual(target.Skip(have).Take(Split(p.Contents).Length)));
                if (next == null)
                    return ControllerErrorCodes.ControllerRackandToolFail;
                collect.Add(next);
                have += Split(next.Contents).Length;
            }
            string current = CurrentComponentList;
            return Move(Handle, (store != null ? new[] { store } : new Port[0]).Concat(collect), () =>
            {
                if (store != null) store.Contents = current;
                foreach (Port p in collect) p.Contents = "";
                CurrentComponentList = tool.ComponentList;
            });
        }

        /// <summary>Stores a tool that is on the connector.</summary>
        internal ControllerErrorCodes Store(Tool tool, short handle) =>
            CurrentTool() == tool ? StoreCurrentInPorts(handle) : ControllerErrorCodes.ControllerRackandToolWrongTool;

        public class Tool : ClassTool
        {
            readonly ToolChanger changer;
            public Tool(ToolChanger changer, string name, string components) { this.changer = changer; FriendlyName = name; ComponentList = components; }
            public string FriendlyName { get; }
            public string ComponentList { get; }
            public ControllerErrorCodes Store(short Handle) => changer.Store(this, Handle);
        }

        public class Rack : ClassRack
        {
            public readonly Port[] Ports;
            public Rack(int n) { Ports = Enumerable.Range(0, n).Select(i => new Port()).ToArray(); }
            public int NumPorts => Ports.Length;
            public ClassPort this[int Index] => Ports[Index];
        }

        public class Port : ClassPort
        {
            /// <summary>The components the port holds ("" when empty); the operator may clear it.</summary>
            public string Contents { get; set; } = "";
        }
    }
}
