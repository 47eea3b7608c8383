/*
 * Tests the MainView report window. Rescan gathers machine details and configuration files into
 * the output box, the copy and save buttons export that text, a timer blinks a working label, and
 * closing the window must end a running file search. Private members are reached through
 * reflection, either through Field or by invoking protected handlers. Some tests change
 * process-wide state, namely the windir variable, the current directory and the static
 * FileSearcher.SearchPathChanged event, and put it back in finally blocks because other tests
 * share the process.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Timer = System.Windows.Forms.Timer;
using HelpMe;
using Xunit;

namespace Cmm.Tests
{
    public class HelpMeTests
    {
        /// <summary>
        /// GetField returns null for an unknown name, so a renamed field shows up here as a
        /// NullReferenceException.
        /// </summary>
        static object Field(object o, string name) { return o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o); }

        [Fact]
        public void GenerateReportsMachineAndConfigFiles()
        {
            using (var form = Ui.Show(new MainView()))
            {
                // The report is read right after the click, so the scan has to finish before
                // PerformClick returns.
                Ui.Find<Button>(form, "_rescanButton").PerformClick();
                string report = Ui.Find<RichTextBox>(form, "_outputTextBox").Text;
                Assert.Contains("-PC Name: " + Environment.MachineName, report);
                Assert.Contains("-Processors: " + Environment.ProcessorCount + " x ", report);
                // The trimmed contents of axis.cfg under windir appear in the report.
                Assert.Contains(File.ReadAllText(Path.Combine(Environment.GetEnvironmentVariable("windir"), "axis.cfg")).Trim(), report);
                Assert.Contains("machine_type = 1", report);
                Assert.False(Ui.Find<Label>(form, "_workingLabel").Visible);
            }
        }

        [Fact]
        public void GenerateCompletesOnAMachineWithoutConfigFiles()
        {
            // A fresh empty folder used as windir guarantees that no configuration file is found.
            string windir = Environment.GetEnvironmentVariable("windir"), empty = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());
            Directory.CreateDirectory(empty);
            Environment.SetEnvironmentVariable("windir", empty);
            try
            {
                using (var form = Ui.Show(new MainView()))
                {
                    Ui.Find<Button>(form, "_rescanButton").PerformClick();
                    // A ToolStripStatusLabel is a ToolStripItem rather than a Control, so the
                    // form's private field is read instead of searching controls.
                    Assert.StartsWith("Complete.", ((ToolStripStatusLabel)Field(form, "_statusLabel")).Text);
                    Assert.False(Ui.Find<Label>(form, "_workingLabel").Visible);
                    // The button becomes usable again once the scan completes, even though it
                    // found nothing.
                    Assert.True(Ui.Find<Button>(form, "_rescanButton").Enabled);
                }
            }
            finally { Environment.SetEnvironmentVariable("windir", windir); }
        }

        [Fact]
        public void CopyToClipboardHoldsTheReport()
        {
            using (var form = Ui.Show(new MainView()))
            {
                Ui.Find<RichTextBox>(form, "_outputTextBox").Text = "report text";
                Ui.Find<Button>(form, "_copyToClipboardButton").PerformClick();
                Assert.Equal("report text", Clipboard.GetText());
            }
        }

        [Fact]
        public void SaveAppendsReportsToAHelpMeFile()
        {
            // The extension chosen in the dialog is replaced, as the read below shows.
            string name = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".txt");
            using (var form = Ui.Show(new MainView()))
            {
                Ui.Find<RichTextBox>(form, "_outputTextBox").Text = "first";
                Ui.Dialogs(() => Ui.Find<Button>(form, "_saveButton").PerformClick(), Ui.ChooseFile(name));
                Ui.Find<RichTextBox>(form, "_outputTextBox").Text = "second";
                Ui.Dialogs(() => Ui.Find<Button>(form, "_saveButton").PerformClick(), Ui.ChooseFile(name));
            }
            // The report goes to a file with the same name and a .HelpMe extension.
            string saved = File.ReadAllText(Path.ChangeExtension(name, ".HelpMe"));
            // Newlines are flattened so the regex can span both entries, which must appear in save
            // order, each after ":> ".
            Assert.Matches(":> first\\s+.*:> second", saved.Replace("\n", " "));
        }

        [Fact]
        public void WorkingLabelBlinksOnEachTick()
        {
            using (var form = Ui.Show(new MainView()))
            {
                var label = Ui.Find<Label>(form, "_workingLabel");
                bool before = label.Visible;
                // The protected Timer.OnTick is invoked on the form's timer1 field to run one tick
                // without waiting.
                typeof(Timer).GetMethod("OnTick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(Field(form, "timer1"), new object[] { EventArgs.Empty });
                Assert.NotEqual(before, label.Visible);
            }
        }

        [Fact]
        public void ClosingTheWindowDuringTheSearchEndsTheProgram()
        {
            // Under Mono the search's "C:\" is a folder of that name in the current folder.
            string top = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString()), cwd = Environment.CurrentDirectory;
            // Creates C:\Velbetor\bin under the temporary folder, so the search would have a
            // deeper path to reach.
            Directory.CreateDirectory(Path.Combine(top, "C:\\", "Velbetor", "bin"));
            var searched = new List<string>();
            MainView form = null;
            // The form closes on the first reported path, and every later path is recorded, so any
            // path after the close shows up in the assertion below.
            SearchPathUpdated closeOnFirstPath = (string path, ref bool exiting) => { if (searched.Count == 0) form.Close(); searched.Add(path); };
            // The form runs its own message loop on a separate thread, and Shown starts the scan
            // once the window is up.
            var program = new Thread(() =>
            {
                form = new MainView();
                form.Shown += (s, e) => Ui.Find<Button>(form, "_rescanButton").PerformClick();
                Application.Run(form);
            });
            // A static event, so it is removed in finally to keep it from firing in other tests.
            FileSearcher.SearchPathChanged += closeOnFirstPath;
            // The relative "C:\" in the search now resolves inside the temporary folder.
            Environment.CurrentDirectory = top;
            try
            {
                program.Start();
                // The thread ends only when Application.Run returns and the search stops after the
                // close.
                Assert.True(program.Join(30000), "the program still runs after its window closed");
            }
            finally
            {
                FileSearcher.SearchPathChanged -= closeOnFirstPath;
                Environment.CurrentDirectory = cwd;
            }
            // The search stopped at the top folder; it never reached C:\Velbetor.
            Assert.Equal(new[] { "C:\\" }, searched);
            // The form is assigned on the program thread, and it is read here only after Join
            // confirmed that thread finished.
            Assert.True(form.IsDisposed);
        }
    }
}
