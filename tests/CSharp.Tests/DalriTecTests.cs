using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DalriTec;
using Xunit;

namespace Cmm.Tests
{
    public class DalriTecTests
    {
        static string Data(string name) { return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", name); }

        [Fact]
        public void CommandLineLoadsAndComparesBothBackups()
        {
            using (var form = Ui.Show(new ViewCompareForm(Data("master.xml"), Data("comparison.xml"))))
            {
                var list = Ui.Find<ListView>(form, "DataListView");
                Assert.Equal(4, list.Items.Count);
                var gain1 = list.Items.Cast<ListViewItem>().Single(i => i.SubItems[1].Text.EndsWith("Axis1\\Gain"));
                Assert.Equal("110", gain1.SubItems[3].Text);
                Assert.Equal("150", gain1.SubItems[4].Text);
            }
        }

        [Fact]
        public void BadFileShowsParseError()
        {
            string bad = Path.GetTempFileName();
            File.WriteAllText(bad, "<Backup><ArchiveEntries><RegKey>Gain</RegKey><RegLocation>X</RegLocation><KeyType>one</KeyType></ArchiveEntries></Backup>");
            ViewCompareForm form = null;
            var seen = Ui.Dialogs(() => form = Ui.Show(new ViewCompareForm(bad, null)));
            form.Dispose();
            Assert.Contains(seen, s => s.StartsWith("Error Parsing Xml Data"));
        }
    }
}
