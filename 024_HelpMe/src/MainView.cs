/*
 * Builds a plain-text diagnostic report in the read-only output box and lets the user copy it or
 * save it to a file. Clicking Generate runs ScanSystem on the UI thread. It appends a banner, PC
 * and regional details, then hardware and software lists from SystemInfo. Next it runs a search of
 * C:\ through FileSearcher, sorts the results into product groups, and appends the contents of two
 * config files. While the search runs, OnSearchPathChanged shows each path, pumps messages and
 * passes isExiting back. The timer is enabled only during a scan, and the closing handler uses
 * that to hold a close until the scan returns.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace HelpMe
{
    public partial class MainView : Form
    {
        public MainView()
        {
            InitializeComponent();
            // The event is static, so it holds a reference to this form for as long as the
            // subscription lasts.
            FileSearcher.SearchPathChanged += new SearchPathUpdated(OnSearchPathChanged);
            // Centres the hidden WORKING label over the output box using the sizes set by
            // InitializeComponent; with a 794 by 476 box and a 223 by 49 label, integer division
            // gives Left 397 - 111 = 286 and Top 238 - 24 = 214.
            _workingLabel.Left = (_outputTextBox.Width / 2) - (_workingLabel.Width / 2);
            _workingLabel.Top = (_outputTextBox.Height / 2) - (_workingLabel.Height / 2);
        }

        private void OnLoad(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Runs synchronously on the UI thread and only stays responsive through the DoEvents calls
        /// and the search callback. The elapsed time shown at the end is measured from start.
        /// </summary>
        void ScanSystem()
        {
            DateTime start = DateTime.Now;//for logging the time it took to execute
            string divider = "\n---------------------------------------------------------\n";
            string moreInfo0 = "\n\tReport generated @ " + DateTime.Now.ToLongDateString() + " - " + DateTime.Now.ToLongTimeString() + divider;
            
            // Plain assignment rather than +=, so a rescan discards the previous report before
            // building the new one.
            _outputTextBox.Text = "" +
@"
+-------------------------------------------------------+
|  ____  ____        __          ____    ____        _  |
| |_   ||   _|      [  |        |_   \  /   _|      | | |
|   | |__| |  .---.  | | _ .--.   |   \/   |  .---. | | |
|   |  __  | / /__\\ | |[ '/'`\ \ | |\  /| | / /__\\| | |
|  _| |  | |_| \__., | | | \__/ |_| |_\/_| |_| \__.,|_| |
| |____||____|'.__.'[___]| ;.__/|_____||_____|'.__.'(_) |
|                       [__|                            |
+-------------------------------------------------------+

	VELBETOR ELECTRONIC CONTROLS LTD 
	Copyright (c) 2012 - All Rights Reserved" + divider;

            
            _outputTextBox.Text += moreInfo0;

            _statusLabel.Text = "Reading System Data...";
            Application.DoEvents(); //this call simply allows the program to continue handling user / system events
                                    //normally we would use asynchronous threads work to do the work rather than using
                                    //Application.DoEvents() but it is fit for our purpose.

            #region System Details
            _outputTextBox.Text += "\tPC Details:\n";
            _outputTextBox.Text += (string.Format("\t-PC Name: {0}\n", Environment.MachineName));
            _outputTextBox.Text += (string.Format("\t-PC Vendor: {0}\n", SystemInfo.SystemVendor()));
            _outputTextBox.Text += (string.Format("\t-Operating System: {0} {1} Edition ({2}).\n", OSVersionInfo.Name, OSVersionInfo.Edition, OSVersionInfo.OSBits));
            _outputTextBox.Text += (string.Format("\t->Version: {0}\n", OSVersionInfo.VersionString));
            _outputTextBox.Text += (string.Format("\t->Service Pack: {0}\n", OSVersionInfo.ServicePack));

            // Reads the culture of the current thread, so the report shows the separators the
            // user's regional settings apply; a German setup, for example, would list ',' as the
            // decimal symbol.
            System.Globalization.NumberFormatInfo currentNumbers = System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat;
            string formattingDetails = string.Format("-->Decimal Symbol:{0}\n\t-->No. of Digits after Decimal:{1}\n\t-->Digit grouping symbol:{2}\n\t-->Negative sign symbol:{3}",
                currentNumbers.NumberDecimalSeparator, currentNumbers.NumberDecimalDigits, currentNumbers.NumberGroupSeparator, currentNumbers.NegativeSign);
            string isoCultureString = "-->" + System.Threading.Thread.CurrentThread.CurrentCulture.EnglishName;
            
            _outputTextBox.Text += string.Format("\t->Language and Regional Settings: \n\t{0}\n\t{1}\n", isoCultureString, formattingDetails);
            // Lets the window repaint between the quick environment reads and the slower hardware
            // queries that follow.
            Application.DoEvents();

            _outputTextBox.Text += string.Format("\t-Processors: {0}\n", SystemInfo.GetProcessorID());
            _outputTextBox.Text += string.Format("\t-RAM: {0}\n", SystemInfo.GetRAM());
            // One adapter object supplies both the description and the drivers line below.
            SystemInfo.HardwareObject displayAdapter = SystemInfo.GetGFXAdapter();
            _outputTextBox.Text += string.Format("\t-Graphics Adapter: {0}\n", displayAdapter.Description);
            _outputTextBox.Text += string.Format("\t->Drivers: {0}", displayAdapter.Drivers);
            #endregion

            _outputTextBox.Text += divider;
            #region Installed Hardware Heading

            // The report treats the first array as Velbetor products and the second as other
            // hardware, so the list must hold at least two arrays.
            List<SystemInfo.HardwareObject[]> hardwareList = SystemInfo.GetInstalledHardware();
            _outputTextBox.Text += string.Format("\t-VELBETOR Installed Products:");
            foreach (SystemInfo.HardwareObject hw in hardwareList[0])
            {
                _outputTextBox.Text += string.Format("\n\t->{0} (driver: {1})",
                        hw.Description, hw.Drivers);
            }
            #endregion

            _outputTextBox.Text += divider;

            #region Other Hardware
            _outputTextBox.Text += string.Format("\t-Other Installed Hardware:");
            foreach (SystemInfo.HardwareObject hw in hardwareList[1])
            {
                _outputTextBox.Text += string.Format("\n\t->{0} (driver: {1})",
                        hw.Description, hw.Drivers);
            }
            #endregion

            _outputTextBox.Text += divider;

            #region Installed Software
            _outputTextBox.Text += string.Format("\t->Installed 3rd Party Software:");
            // Each software name goes on its own line, prefixed with an arrow.
            List<string> installedSoftware = SystemInfo.GetInstalledSoftware();
            foreach (string soft in installedSoftware)
                _outputTextBox.Text += "\n\t-->" + soft;

            #endregion

            _outputTextBox.Text += divider;

            #region File Search System Search

            _outputTextBox.Text += ("\tFile System Search for standard Velbetor install files.");


            // isExiting is passed by reference, so the search works with the form's own flag
            // rather than a copy taken at the call.
            List<FileSearcher.FileInfo> files = FileSearcher.FindFiles("C:\\", ref isExiting);
            // Clears the last search path that OnSearchPathChanged left in the status bar.
            _statusLabel.Text = "";

            #region Search for interesting files
            _outputTextBox.Text += divider + (string)("\t-Velbetor001 Files:\n");
            // Each group walks the whole result list again, so a path matching the names of two
            // groups is listed under both. string.Contains compares case-sensitively, so a path
            // written as ENCLIB32.DLL does not match.
            foreach (FileSearcher.FileInfo file in files)
            {
                if (file.Path.Contains("velbetor001.sys") ||
                    file.Path.Contains("enclib32.dll") ||
                    file.Path.Contains("enclib64.dll"))
                {
                    _outputTextBox.Text += file.ToString() + "\n";
                }
            }
            _outputTextBox.Text += divider + (string)("\t-Velbetor004 Files:\n");
            foreach (FileSearcher.FileInfo file in files)
            {
                if (file.Path.Contains("velbetor004.sys") ||
                    file.Path.Contains("cntrl32.dll") ||
                    file.Path.Contains("cntrl64.dll"))
                {
                    _outputTextBox.Text += file.ToString() + "\n";
                }
            }
            _outputTextBox.Text += divider + (string)("\t-VelbetorCMM Files:\n");
            foreach (FileSearcher.FileInfo file in files)
            {
                // Matches ".ocx" anywhere in the path, including a folder name, not only at the
                // end.
                if (file.Path.Contains(".ocx"))
                {
                    _outputTextBox.Text += file.ToString() + "\n";
                }
            }
            _outputTextBox.Text += divider + (string)("\t-Velbetor022/026 Files:\n");
            foreach (FileSearcher.FileInfo file in files)
            {
                if (file.Path.Contains("velbetor022.sys") ||
                    file.Path.Contains("velbetor026.sys") ||
                    file.Path.Contains("lghtlb32.dll") ||
                    file.Path.Contains("lghtlb64.dll"))
                {
                    _outputTextBox.Text += file.ToString() + "\n";
                }
            }
            _outputTextBox.Text += divider + (string)("\t-Velbetor028 Files:\n");
            foreach (FileSearcher.FileInfo file in files)
            {
                if (file.Path.Contains("velbetor028.sys") ||
                    file.Path.Contains("camlib.dll"))
                {
                    _outputTextBox.Text += file.ToString() + "\n";
                }
            }
            _outputTextBox.Text += divider + (string)("\t-Velbetor031 Files:\n");
            foreach (FileSearcher.FileInfo file in files)
            {
                if (file.Path.Contains("velbetor031.sys"))
                {
                    _outputTextBox.Text += file.ToString() + "\n";
                }
            }

            _outputTextBox.Text += divider + (string)("\t-DotNet interface files:\n");
            foreach (FileSearcher.FileInfo file in files)
            {
                if (file.Path.Contains("enclibNet.dll") ||
                    file.Path.Contains("cntrl32Net.dll") ||
                    file.Path.Contains("cntrl64Net.dll") ||
                    file.Path.Contains("lghtLibNet.dll") ||
                    file.Path.Contains("camlibNet.dll"))
                {
                    _outputTextBox.Text += file.ToString() + "\n";
                }
            }

            _outputTextBox.Text += divider + (string)("\t-Config Files:\n");
            foreach (FileSearcher.FileInfo file in files)
            {
                if (file.Path.Contains("axis.cfg") ||
                    file.Path.Contains("system.cfg"))
                {
                    _outputTextBox.Text += file.ToString() + "\n";
                }
            }

            _outputTextBox.Text += "\n" + divider;
            // Both config files are read from the Windows directory, not from the paths the search
            // found. A file that is absent is skipped.
            _outputTextBox.Text += "\tSystem.cfg file (read from " + Environment.GetEnvironmentVariable("windir") + "\\system.cfg)\n\n";
            if (System.IO.File.Exists(Environment.GetEnvironmentVariable("windir") + "\\system.cfg"))
            using (System.IO.StreamReader configFile = 
                       new System.IO.StreamReader(Environment.GetEnvironmentVariable("windir") + "\\system.cfg"))
            {
                _outputTextBox.Text += configFile.ReadToEnd();
            }
            _outputTextBox.Text += "\n" + divider;
            _outputTextBox.Text += "\tAxis.cfg file (read from " + Environment.GetEnvironmentVariable("windir") + "\\axis.cfg)\n\n";
            if (System.IO.File.Exists(Environment.GetEnvironmentVariable("windir") + "\\axis.cfg"))
            using (System.IO.StreamReader configFile =
                       new System.IO.StreamReader(Environment.GetEnvironmentVariable("windir") + "\\axis.cfg"))
            {
                _outputTextBox.Text += configFile.ReadToEnd();
            } 

            // TotalSeconds is a double printed with no space before the unit, e.g. "Complete.
            // Process took 12.5seconds to complete."
            _statusLabel.Text = string.Format("Complete. Process took {0}seconds to complete.", DateTime.Now.Subtract(start).TotalSeconds);
            #endregion
            #endregion
        }

        /// <summary>
        /// Called from the search for each path it visits. It shows the path, pumps pending
        /// messages so clicks and a close request can arrive, and then copies isExiting into the
        /// ref parameter to hand that request back to the searcher.
        /// </summary>
        void OnSearchPathChanged(string newPath, ref bool exiting)
        {
            _statusLabel.Text = newPath;
            Application.DoEvents();
            exiting = isExiting;
        }

        private void _rescanButton_Click(object sender, EventArgs e)
        {
            // The button is disabled and the timer enabled before the scan starts. The enabled
            // timer is what MainView_FormClosing checks to tell that a scan is running.
            _rescanButton.Enabled = false;
            timer1.Enabled = true;
            _workingLabel.Visible = true;
            try
            {
                // The finally block restores the button, timer and label even if the scan throws.
                ScanSystem();
            }
            finally
            {
                timer1.Enabled = false;
                _workingLabel.Visible = false;
                _rescanButton.Enabled = true;
            }
            // A close asked for during the search was held until the search stopped.
            if (isExiting) Close();
        }

        private void _copyToClipboardButton_Click(object sender, EventArgs e)
        {
            // Copies the report text and asks for it to stay on the clipboard after the program
            // exits. Setting the clipboard is retried up to 3 times, 10 ms apart, if it is busy.
            Clipboard.SetDataObject(_outputTextBox.Text, true, 3, 10);
        }

        private void _saveButton_Click(object sender, EventArgs e)
        {
            // The filter is set on each click, before the dialog opens.
            saveFileDialog1.Filter = "Velbetor HelpMe file|*.HelpMe";
            DialogResult result = saveFileDialog1.ShowDialog();
            if (result == DialogResult.OK)
            {
                string fileName = saveFileDialog1.FileName;
                // Forces a .HelpMe extension. "report.txt" has an extension, so it becomes
                // "report.HelpMe"; "report" has none, so it gets ".HelpMe" added; "report.HelpMe"
                // is left unchanged.
                if (!fileName.EndsWith("HelpMe") && System.IO.Path.HasExtension(fileName))
                {
                    fileName = System.IO.Path.ChangeExtension(fileName, ".HelpMe");
                }
                else if (!fileName.EndsWith(".HelpMe"))
                {
                    fileName += ".HelpMe";
                }
                // The true argument opens the file for appending, so saving twice to the same file
                // adds a second timestamped report after the first.
                using(System.IO.StreamWriter writer = new System.IO.StreamWriter(fileName, true))
                {
                    writer.WriteLine(DateTime.Now.ToLongTimeString() + ":> " + _outputTextBox.Text);
                } 
            }
        }

        private void MainView_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Set even when the close is cancelled; the click handler reads it after the scan to
            // finish the close, and the search receives it through OnSearchPathChanged.
            isExiting = true;
            // A window closed inside the search's DoEvents leaves Application.Run waiting, so the
            // close waits for the scan to end (the timer runs only while it does).
            e.Cancel = timer1.Enabled;
        }

        /// <summary>
        /// Runs every 750 ms while a scan is in progress, making the WORKING label blink by
        /// toggling its visibility.
        /// </summary>
        private void timer1_Tick(object sender, EventArgs e)
        {
            _workingLabel.Visible = !_workingLabel.Visible;
        }
    }
}
