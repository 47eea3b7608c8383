// Stands in for the controller's joystick object (Controller.Joystick): no joystick is attached
// here, so it only keeps its switch, speed and per-axis locks, and its event queue stays empty.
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
            // Four channels: the stick's three axes and the angle conversion (channel 3).
            axes = Enumerable.Range(0, 4).Select(c => new JoystickAxis()).ToArray();
        }

        public bool Enable { get; set; }
        public double Speed { get; set; } = 10;
        public ClassJoystickItem QueueItem => m.JoystickQueue.Count > 0 ? m.JoystickQueue.Dequeue() : new JoystickItem();
        public ClassJoystickAxis get_JoyAxisArray(short Index) => axes[Index];
    }

    public class JoystickAxis : ClassJoystickAxis
    {
        public bool Locked { get; set; }
    }
}
