/*
 * Exercises the ViewCompareForm window, which loads a master and a comparison XML backup and lists
 * their registry entries side by side with a colour per row and an overall status colour. Each
 * test builds the form through Ui.Show and drives it only through controls looked up by name. The
 * helpers Rows, Keys and Summary flatten the DataListView and the status picture into plain
 * strings and colours that can be compared. Fixtures come from the Data folder beside the test
 * assembly, or from temporary files the test writes itself. Drop replaces a real drag by calling
 * the protected drop handler through reflection.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DalriTec;
using Xunit;

namespace Cmm.Tests
{
    public class DalriTecTests
    {
        /// <summary>
        /// Resolves fixtures against the application base directory rather than the current
        /// directory, so tests that change the current directory still find them.
        /// </summary>
        static string Data(string name) { return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", name); }

        /// <summary>
        /// Every other helper reads through this lookup, so renaming the list control breaks them
        /// all at once.
        /// </summary>
        static ListView List(Form form) { return Ui.Find<ListView>(form, "DataListView"); }

        /// <summary>Each row as "key tail=master/comparison:image", image 0 red, 1 green, 2 orange.</summary>
        static string[] Rows(Form form)
        {
            // Joins the last backslash segment of column 1 with the three characters at offset 8
            // of the same text, then columns 3 and 4 and the image index; in the expected rows
            // those three characters read as the device number, as in Gain004 for a Velbetor004
            // key.
            return List(form).Items.Cast<ListViewItem>().Select(i =>
                i.SubItems[1].Text.Split('\\').Last() + i.SubItems[1].Text.Substring(8, 3) + "=" + i.SubItems[3].Text + "/" + i.SubItems[4].Text + ":" + i.ImageIndex).ToArray();
        }

        /// <summary>Each row's registry key, from its leading backslash.</summary>
        static string[] Keys(Form form)
        {
            // Dropping the first 11 characters of column 1 leaves the path starting at its
            // backslash, as in \SOFTWARE\Velbetor\Velbetor004\Axis1\Gain.
            return List(form).Items.Cast<ListViewItem>().Select(i => i.SubItems[1].Text.Substring(11)).ToArray();
        }

        static Color Summary(Form form)
        {
            // One pixel near the corner stands for the whole status image; the cast assumes the
            // form sets a Bitmap there.
            return ((Bitmap)Ui.Find<PictureBox>(form, "StatusPictureBox").Image).GetPixel(2, 2);
        }

        static void Drop(Control target, int x, params string[] files)
        {
            // The y coordinate is fixed at 10, so only x decides where the drop lands; both
            // allowed and requested effects are Copy.
            var args = new DragEventArgs(new DataObject(DataFormats.FileDrop, files), 0, x, 10, DragDropEffects.Copy, DragDropEffects.Copy);
            // OnDragDrop is protected on Control, so it is fetched from the base type and invoked
            // directly, skipping the OLE drag machinery.
            typeof(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(target, new object[] { args });
        }

        [Fact]
        public void CommandLineLoadsAndColourCodesTheComparison()
        {
            using (var form = Ui.Show(new ViewCompareForm(Data("master.xml"), Data("comparison.xml"))))
            {
                // Green (1) marks equal values, orange (2) a key present on one side only, and red
                // (0) differing values; rows keep load order.
                Assert.Equal(new[] { "Gain004=120/120:1", "Filter001=3/No Data:2", "Offset001=No Data/7:2", "Gain004=110/150:0" }, Rows(form));
                // A single differing row is enough to turn the summary red even though other rows
                // match.
                Assert.Equal(Color.Red.ToArgb(), Summary(form).ToArgb());
            }
        }

        [Fact]
        public void ThreeCommandLineArgumentsShowAnError()
        {
            // Main is non-public, so it is reached through reflection on the form's assembly.
            MethodInfo main = typeof(ViewCompareForm).Assembly.GetType("DalriTec.Program").GetMethod("Main", BindingFlags.NonPublic | BindingFlags.Static);
            var seen = Ui.Dialogs(() => main.Invoke(null, new object[] { new[] { "a", "b", "c" } }));
            // The first captured dialog text must match exactly, including the leading colon and
            // space.
            Assert.Equal(": Command Line Error", seen[0]);
        }

        [Fact]
        public void BrowseButtonsLoadMasterAndComparison()
        {
            using (var form = Ui.Show(new ViewCompareForm(null, null)))
            {
                // Ui.ChooseFile answers the open-file dialog that the button raises with the given
                // path.
                Ui.Dialogs(() => Ui.Find<Button>(form, "UpdateMasterFileButton").PerformClick(), Ui.ChooseFile(Data("master.xml")));
                Assert.Equal(Data("master.xml"), Ui.Find<TextBox>(form, "MasterFileTextBox").Text);
                Assert.Equal(3, List(form).Items.Count);
                // DiffBy is enabled while only a master is loaded.
                Assert.True(Ui.Find<ComboBox>(form, "DiffByComboBox").Enabled);
                Ui.Dialogs(() => Ui.Find<Button>(form, "UpdateComparisonFileButton").PerformClick(), Ui.ChooseFile(Data("comparison.xml")));
                Assert.Equal(4, List(form).Items.Count);
                // Loading a comparison disables DiffBy; it applies only to a master on its own.
                Assert.False(Ui.Find<ComboBox>(form, "DiffByComboBox").Enabled);
            }
        }

        [Fact]
        public void DroppingFilesLoadsBySideOrBoth()
        {
            using (var form = Ui.Show(new ViewCompareForm(null, null)))
            {
                // An x far to the right of the form lands on the comparison side, leaving the
                // master empty.
                Drop(List(form), form.Left + 5000, Data("comparison.xml"));
                Assert.Equal(Data("comparison.xml"), Ui.Find<TextBox>(form, "ComparisonFileTextBox").Text);
                Assert.Equal("", Ui.Find<TextBox>(form, "MasterFileTextBox").Text);
                // An x close to the form's left edge lands on the master side.
                Drop(List(form), form.Left + 10, Data("master.xml"));
                Assert.Equal(Data("master.xml"), Ui.Find<TextBox>(form, "MasterFileTextBox").Text);
            }
            using (var form = Ui.Show(new ViewCompareForm(null, null)))
            {
                // With two files the array order decides: the first becomes the master and the
                // second the comparison, wherever the drop lands.
                Drop(List(form), 0, Data("comparison.xml"), Data("master.xml"));
                Assert.Equal(Data("comparison.xml"), Ui.Find<TextBox>(form, "MasterFileTextBox").Text);
                Assert.Equal(Data("master.xml"), Ui.Find<TextBox>(form, "ComparisonFileTextBox").Text);
                Assert.Equal(4, List(form).Items.Count);
            }
        }

        [Fact]
        public void ReScanReadsTheFilesAgain()
        {
            // A temporary copy lets the test rewrite the master without touching the fixture.
            string copy = Path.GetTempFileName();
            File.Copy(Data("master.xml"), copy, true);
            using (var form = Ui.Show(new ViewCompareForm(copy, Data("comparison.xml"))))
            {
                // Changing 110 to 150 makes the last row's two values equal, so after a rescan it
                // should turn from red to green.
                File.WriteAllText(copy, File.ReadAllText(copy).Replace("<Value>110</Value>", "<Value>150</Value>"));
                Ui.Find<Button>(form, "RescanButton").PerformClick();
                Assert.Equal("Gain004=150/150:1", Rows(form)[3]);
            }
        }

        [Fact]
        public void IdFilterShowsOneDevice()
        {
            using (var form = Ui.Show(new ViewCompareForm(Data("master.xml"), Data("comparison.xml"))))
            {
                var ids = Ui.Find<ComboBox>(form, "IdComboBox");
                // The list starts with an "All Id's" entry, followed by the device ids in order of
                // first appearance.
                Assert.Equal(new[] { "All Id's", "Velbetor004", "Velbetor001" }, ids.Items.Cast<object>().Select(o => o.ToString()));
                // Index 2 selects Velbetor001, leaving its two one-sided rows.
                ids.SelectedIndex = 2;
                Assert.Equal(new[] { "Filter001=3/No Data:2", "Offset001=No Data/7:2" }, Rows(form));
                ids.SelectedIndex = 0;
                Assert.Equal(4, Rows(form).Length);
            }
        }

        [Fact]
        public void EachSortModeOrdersTheRows()
        {
            using (var form = Ui.Show(new ViewCompareForm(Data("master.xml"), Data("comparison.xml"))))
            {
                var sort = Ui.Find<ComboBox>(form, "SortByComboBox");
                sort.SelectedIndex = 1; // device groups in order of first appearance
                // Inside the Velbetor004 group, Axis1 stays ahead of Axis0 as it was loaded, so
                // this mode groups devices without reordering within a group.
                Assert.Equal(new[] { @"\SOFTWARE\Velbetor\Velbetor004\Axis1\Gain", @"\SOFTWARE\Velbetor\Velbetor004\Axis0\Gain", @"\SOFTWARE\Velbetor\Velbetor001\Filter", @"\SOFTWARE\Velbetor\Velbetor001\Offset" }, Keys(form));
                sort.SelectedIndex = 2; // indexes 0-15, then -1
                Assert.Equal(new[] { "0", "1", "-1", "-1" }, List(form).Items.Cast<ListViewItem>().Select(i => i.SubItems[2].Text));
                sort.SelectedIndex = 3; // differing, then one-sided, then identical
                // Red, then the two orange rows, then green.
                Assert.Equal(new[] { 0, 2, 2, 1 }, List(form).Items.Cast<ListViewItem>().Select(i => i.ImageIndex));
                sort.SelectedIndex = 4; // axis 0, axis 1, then no axis
                // Only the first two keys are checked, because the others have no axis segment at
                // position 4.
                Assert.Equal(new[] { "Axis0", "Axis1" }, Keys(form).Take(2).Select(k => k.Split('\\')[4]));
                sort.SelectedIndex = 0;
                // Index 0 restores the load order seen in the first test.
                Assert.Equal(new[] { "Gain004=120/120:1", "Filter001=3/No Data:2", "Offset001=No Data/7:2", "Gain004=110/150:0" }, Rows(form));
            }
        }

        [Fact]
        public void SortsKeepTheHighestIndexAndAxisWhenEveryEntryHasOne()
        {
            // The {0} placeholder fills the axis, the Index and the value suffix at once, so
            // format argument 3 yields Axis3, index 3 and value 13.
            string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".xml"), entry =
                "<ArchiveEntries><RegKey>Gain</RegKey><RegLocation>SOFTWARE\\Velbetor\\Velbetor004\\Axis{0}</RegLocation><KeyType>1</KeyType><RegDataType>4</RegDataType><VelbetorId>4</VelbetorId><Index>{0}</Index><Value>1{0}</Value></ArchiveEntries>";
            // Axis 3 is written before axis 0, so an ascending result shows that both sorts
            // reorder the rows and keep both entries.
            File.WriteAllText(file, "<Backup><Path>C:\\Backup</Path>" + string.Format(entry, 3) + string.Format(entry, 0) + "</Backup>");
            using (var form = Ui.Show(new ViewCompareForm(file, null)))
            {
                var sort = Ui.Find<ComboBox>(form, "SortByComboBox");
                sort.SelectedIndex = 2;
                Assert.Equal(new[] { "0", "3" }, List(form).Items.Cast<ListViewItem>().Select(i => i.SubItems[2].Text));
                sort.SelectedIndex = 4;
                Assert.Equal(new[] { "Axis0", "Axis3" }, Keys(form).Select(k => k.Split('\\')[4]));
            }
        }

        [Fact]
        public void DiffByComparesAxesOrChannelsOfTheMasterAlone()
        {
            using (var form = Ui.Show(new ViewCompareForm(Data("master.xml"), null)))
            {
                var diff = Ui.Find<ComboBox>(form, "DiffByComboBox");
                // With no comparison loaded, every row is one-sided and the summary is orange.
                Assert.Equal(new[] { 2, 2, 2 }, List(form).Items.Cast<ListViewItem>().Select(i => i.ImageIndex));
                Assert.Equal(Color.Orange.ToArgb(), Summary(form).ToArgb());
                foreach (int mode in new[] { 1, 2 })
                {
                    diff.SelectedIndex = mode;
                    // In both modes the two Gain rows, 120 on Axis1 and 110 on Axis0, are compared
                    // with each other and turn red, while Filter has no counterpart and stays
                    // orange.
                    Assert.Equal(new[] { 0, 2, 0 }, List(form).Items.Cast<ListViewItem>().Select(i => i.ImageIndex));
                    Assert.Equal(Color.Red.ToArgb(), Summary(form).ToArgb());
                }
                diff.SelectedIndex = 0;
                Assert.Equal(new[] { 2, 2, 2 }, List(form).Items.Cast<ListViewItem>().Select(i => i.ImageIndex));
            }
        }

        [Fact]
        public void BadFileShowsParseError()
        {
            string bad = Path.GetTempFileName();
            // A KeyType of "one" is not a number, which triggers the parse error.
            File.WriteAllText(bad, "<Backup><ArchiveEntries><RegKey>Gain</RegKey><RegLocation>X</RegLocation><KeyType>one</KeyType></ArchiveEntries></Backup>");
            ViewCompareForm form = null;
            // The form is assigned inside the dialog capture so that it can still be disposed
            // afterwards.
            var seen = Ui.Dialogs(() => form = Ui.Show(new ViewCompareForm(bad, null)));
            form.Dispose();
            // Only the prefix of any one dialog is checked, because the parse failure may raise
            // other dialogs too.
            Assert.Contains(seen, s => s.StartsWith("Error Parsing Xml Data"));
        }

        [Fact]
        public void CloseButtonClosesTheWindow()
        {
            var form = Ui.Show(new ViewCompareForm(null, null));
            Ui.Find<Button>(form, "CloseButton").PerformClick();
            // The form was shown modelessly, so closing it also disposes it.
            Assert.True(form.IsDisposed);
        }
    }
}
