// Stands in for the controller's joystick object (Controller.Joystick): its switch, speed and
// per-axis locks, and the event queue that the operator's pendant (Pendant.cs, shown while the
// joystick is enabled) fills.
using System.Linq;
using BribeDor;

namespace BribeDorServer
{
    public class Joystick : ClassJoystick
    {
        readonly Machine m;
        readonly JoystickAxis[] axes;
        public Joystick(Machine machine)
        {
            m = machine;
            // Four channels, 0 to 3; 029 locks Z (0), Y (1) and the angle conversion (2).
            axes = Enumerable.Range(0, 4).Select(c => new JoystickAxis()).ToArray();
        }

        bool enable;
        Pendant pendant;
        public bool Enable
        {
            get => enable;
            set
            {
                enable = value;
                if (value && (pendant == null || pendant.IsDisposed)) pendant = new Pendant(m, this);
                if (value) pendant.Show(); else pendant?.Hide();
            }
        }
        public double Speed { get; set; } = 10;
        public ClassJoystickItem QueueItem => m.JoystickQueue.Count > 0 ? m.JoystickQueue.Dequeue() : new JoystickItem();
        public ClassJoystickAxis get_JoyAxisArray(short Index) => axes[Index];
    }

    public class JoystickAxis : ClassJoystickAxis
    {
        public bool Locked { get; set; }
    }
}
