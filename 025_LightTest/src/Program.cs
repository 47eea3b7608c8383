/*
 * Starts the Windows Forms app by building the Main form and running its message loop, and shows
 * any exception from setup or the loop in a message box.
 */
using System;
using System.Windows.Forms;

namespace LightTest
{
    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main()
        {
            try
            {
                Application.EnableVisualStyles();
                Application.SetCompatibleTextRenderingDefault(false);
                var main = new Main();
                // Running a form that disposed itself in its constructor would throw.
                if (!main.IsDisposed)
                    Application.Run(main);
            }
            catch (Exception e)
            {
                MessageBox.Show(e.ToString());
            }
        }
    }
}
