/*
 * Starts the program on a single-threaded apartment thread with visual styles and runs
 * BribeDorForm until it closes.
 */
using System;
using System.Windows.Forms;

namespace BribeDorSampleAppCSharp
{
    static class Program
    {
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.Run(new BribeDorForm());
        }
    }
}
