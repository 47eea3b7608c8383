// Stands in for the controller software's status panel (ClassController.ShowPanel): a window
// listing the simulated machine's state, refreshed while it is open.
using System.Linq;
using System.Windows.Forms;

namespace BribeDorServer
{
    public class StatusPanel : Form
    {
        readonly Controller controller;
        readonly TextBox text = new TextBox { Name = "StatusText", Multiline = true, ReadOnly = true, Dock = DockStyle.Fill };
        readonly Timer timer = new Timer { Interval = 250 };

        public StatusPanel(Controller controller)
        {
            this.controller = controller;
            Name = "StatusPanel";
            Text = "Controller status";
            Width = 360; Height = 240;
            Controls.Add(text);
            timer.Tick += (s, e) => Refresh();
            timer.Start();
            FormClosed += (s, e) => timer.Dispose();
            Refresh();
        }

        /// <summary>
        /// Unlike Control.Refresh in Windows Forms, which invalidates and repaints the control,
        /// this override never calls the base; it only rewrites the text, and the timer runs it
        /// every 250 ms.
        /// </summary>
        public override void Refresh()
        {
            Machine m = controller.Machine;
            m.Update();
            Vec shown = m.Shown(m.Position);
            text.Text = string.Join("\r\n", new[]
            {
                "Power: " + m.PowerStatus,
                "Machine: " + m.MachineType,
                "Axes homed: " + m.AxesHomed + ", in motion: " + m.Moving + ", in error: " + m.InError,
                "Probe: " + (m.ProbeEnabled ? "on" : "off") + ", offset " + m.ProbeOffset,
            }.Concat(m.Axes.Select((a, i) => string.Format("{0}: {1:0.000}  {2}{3}", a.Name, shown[i],
                a.Enabled ? "enabled" : "disabled", a.Homed ? ", homed" : ""))));
        }
    }
}
