/*
 * Entry point: runs the main tuning form on an STA thread.
 */
using System;
using System.Windows.Forms;

namespace AxisTuner
{
    static class Program
    {
        [STAThread]
        static void Main()
        {
            Application.Run(new AxisTunerForm());
        }
    }
}
