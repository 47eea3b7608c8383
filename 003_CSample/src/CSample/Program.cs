/*
 * Entry point: runs the sample form on an STA thread.
 */
using System;
using System.Windows.Forms;

namespace CSample
{
	static class Program
	{
		[STAThread]
		static void Main()
		{
			Application.Run(new CPlusPlusSampleForm());
		}
	}
}
