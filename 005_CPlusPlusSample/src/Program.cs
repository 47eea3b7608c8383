using System;
using System.Windows.Forms;
using Velbetor;

namespace CPlusPlusSample
{
    /// <summary>
    /// Start of the sample: no file opens LightingForm, so a small window with a Light button opens
    /// it (the button stays disabled until LightingForm re-enables it on closing).
    /// </summary>
    static class Program
    {
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Lghtlib.open_light();
            var host = new Form { Text = "C++ Sample" };
            var light = new Button { Name = "LightButton", Text = "Light", Left = 10, Top = 10 };
            light.Click += (s, e) => { light.Enabled = false; new LightingForm(light).Show(host); };
            host.Controls.Add(light);
            Application.Run(host);
            Lghtlib.close_light();
        }
    }
}
