// Stands in for the controller's configuration editor (VelbetorConfigEditor, started by name by
// 011's Config button; the script of the same name here is on the start script's PATH): a window
// showing the simulated machine's config files (%windir%\*.cfg), one page each.
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace VelbetorConfigEditor
{
    static class ConfigEditor
    {
        [STAThread]
        static void Main()
        {
            string dir = Environment.GetEnvironmentVariable("windir") ?? ".";
            var tabs = new TabControl { Name = "ConfigTabs", Dock = DockStyle.Fill };
            foreach (string file in Directory.GetFiles(dir, "*.cfg").OrderBy(f => f))
            {
                var page = new TabPage(Path.GetFileName(file));
                page.Controls.Add(new TextBox
                {
                    Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, Dock = DockStyle.Fill,
                    Font = new System.Drawing.Font(System.Drawing.FontFamily.GenericMonospace, 9),
                    Text = File.ReadAllText(file).Replace("\r\n", "\n").Replace("\n", "\r\n"),
                });
                tabs.TabPages.Add(page);
            }
            var form = new Form { Name = "ConfigEditor", Text = "Machine configuration - " + dir, Width = 640, Height = 420 };
            form.Controls.Add(tabs);
            Application.Run(form);
        }
    }
}
