// Stands in for the operator's joystick pendant at the machine (the controller's joystick, shown
// as a window while the program has it enabled): a ± button per axis that, while held, moves the
// axis at the joystick's speed; with the probe on, touching the part is a probe trigger and backs
// off (Machine.cs). Each press is a button event of the controller's joystick.
using System.Linq;
using System.Windows.Forms;
using BribeDor;

namespace BribeDorServer
{
    public class Pendant : Form
    {
        readonly Machine m;
        readonly Joystick joystick;
        readonly Axis[] axes;
        readonly Label position = new Label { Name = "PositionLabel", Dock = DockStyle.Bottom, Height = 20 };
        readonly Timer timer = new Timer { Interval = 250 };
        Segment jog;

        public Pendant(Machine machine, Joystick joystick)
        {
            m = machine;
            this.joystick = joystick;
            axes = m.Axes.Select((a, i) => new Axis(m, i)).ToArray();
            Name = "Pendant";
            Text = "Joystick pendant";
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            ClientSize = new System.Drawing.Size(80 * axes.Length + 10, 90);
            StartPosition = FormStartPosition.Manual;
            Location = new System.Drawing.Point(Screen.PrimaryScreen.WorkingArea.Right - Width, 0);
            TopMost = true;
            for (int i = 0; i < axes.Length; i++)
                for (int k = 0; k < 2; k++)
                {
                    int axis = i, button = 2 * i + k + 1;
                    double limit = k == 0 ? m.Axes[i].Max : m.Axes[i].Min;
                    var b = new Button
                    {
                        Name = "Jog" + m.Axes[i].Name + (k == 0 ? "Pos" : "Neg"), Text = m.Axes[i].Name + (k == 0 ? "+" : "-"),
                        Bounds = new System.Drawing.Rectangle(10 + 80 * i, 10 + 30 * k, 70, 25),
                    };
                    b.MouseDown += (s, e) => Press(axis, limit, (short)button);
                    b.MouseUp += (s, e) => Release(axis);
                    Controls.Add(b);
                }
            Controls.Add(position);
            timer.Tick += (s, e) => { m.Update(); position.Text = "Position " + m.Shown(m.Position); };
            timer.Start();
            FormClosed += (s, e) => timer.Dispose();
        }

        /// <summary>A button pressed: its event, and (the machine at rest) the axis moving toward limit.</summary>
        void Press(int axis, double limit, short button)
        {
            m.Post(new JoystickItem { EventType = JoystickEventTypes.JoyButtonPressedType, Value = button });
            m.Update();
            if (!m.Moving && axes[axis].Jog(limit, ProbeModeTypes.ProbePointType, joystick.Speed) == ControllerErrorCodes.motionOk)
                jog = m.Segments.Last();
        }

        /// <summary>Released: the axis stops unless its move already ended (a probe trigger, the limit).</summary>
        void Release(int axis)
        {
            m.Update();
            if (m.Segments.Contains(jog)) axes[axis].MoveStop();
            jog = null;
        }
    }
}
