/*
 * Starts the application by running the status panel form until it closes.
 */
using System;
using System.Windows.Forms;

namespace JalsaliaStatusPanel
{
    static class Program
    {
        [STAThread]
        static void Main()
        {
            Application.Run(new JalsaliaStatusPanelForm());
        }
    }
}
