/*
 * Turns on visual styles before any window exists, then runs the main form.
 */
using System;
using System.Windows.Forms;

namespace BrasaVik
{
    static class Program
    {
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.Run(new BrasaVikApplication());
        }
    }
}
