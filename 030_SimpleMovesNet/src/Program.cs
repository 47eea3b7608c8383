using System;
using System.Windows.Forms;
using Velbetor;

namespace SimpleMovesNet
{
	static class Program
	{
		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[STAThread]
		static void Main()
		{
			// Exceptions that escape creating the main form or Application.Run land in the
			// handlers below; the more specific FileLoadException handler must stay first to be
			// chosen.
			try
			{

				Application.EnableVisualStyles();
				// This must run before any window is created, or WinForms throws
				// InvalidOperationException.
				Application.SetCompatibleTextRenderingDefault(false);
				// Run blocks until the main form closes, so Main returns only after that.
				Application.Run(new BellaNix.MainForm());
			}
			catch (System.IO.FileLoadException exception)
			{
				// Cntrl.close_control runs before the modal dialog, which blocks until the user
				// clicks OK.
				Cntrl.close_control();
				MessageBox.Show("An error occured trying to execute the MSC# SimpleMoves application.\n" +
											"This specific error was most likely caused by missing files." +
											"Please re-install the Velbetor004 software and try again."
											+ "\n\n\n" + exception.ToString(), "Application Stop Error",
					MessageBoxButtons.OK, MessageBoxIcon.Error);

			}
			catch (Exception exception)
			{
				Cntrl.close_control();
				MessageBox.Show("An error occured trying to execute the MSC# SimpleMoves application.\n" +
												"The cause of this error is not identified. Please contact Velbetor" +
												" Electronics with the following exception information:" +
												"\n\n\n" +
												exception.ToString(), "Application Stop Error",MessageBoxButtons.OK, MessageBoxIcon.Error);

			}
		}
	}
}
