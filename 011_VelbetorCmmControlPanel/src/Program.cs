/*
 * Turns on visual styles, then runs the control panel form until it closes.
 */
using System;
using System.Windows.Forms;

namespace VelbetorCmmControlPanel
{
	static class Program
	{
		[STAThread]
		static void Main()
		{
			Application.EnableVisualStyles();
			Application.Run(new VelbetorCmmControlForm());
		}
	}
}
