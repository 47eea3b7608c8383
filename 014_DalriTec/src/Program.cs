/*
 * Starts the Windows Forms app, taking up to two command-line arguments as left and right inputs
 * for a ViewCompareForm.
 */
using System;
using System.Windows.Forms;

namespace DalriTec {
    static class Program {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            string left = null;
            string right = null;
            // One argument sets only left; two set both. An unused side stays null.
            if ( args.Length > 0 && args.Length < 3) {
                switch( args.Length) {
                    case 1:
                        left = args[0];
                        break;
                    case 2:
                        left = args[0];
                        right = args[1];
                        break;
                    default:
                        break;
                }
            }else{
                // Three or more arguments show an error, yet the form still opens with both sides
                // null.
                if (args.Length > 0) {
                    MessageBox.Show("Command Line Error");
                }
            }
            Application.EnableVisualStyles();
            // Must run before any form is created.
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new ViewCompareForm( left, right));
        }
    }
}
