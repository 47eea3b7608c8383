// Test helper: drives forms the way a user does (find a control by name, answer a modal dialog).
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace Cmm.Tests
{
    public static class Ui
    {
        public static T Find<T>(Control root, string name) where T : Control
        {
            return (T)root.Controls.Find(name, true).Single();
        }

        /// <summary>The text a dialog shows: a message box's message, else its caption and controls.</summary>
        public static string TextOf(Form f)
        {
            FieldInfo msg = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
            if (msg != null) return f.Text + ": " + msg.GetValue(f);
            return f.Text + ": " + string.Join(" ", f.Controls.Cast<Control>().Select(c => c.Text));
        }

        /// <summary>
        /// Runs the action; each modal window it opens is recorded and handed to answer (or closed).
        /// Returns the texts of the windows seen.
        /// </summary>
        public static List<string> Dialogs(Action action, Action<Form> answer = null)
        {
            var seen = new List<string>();
            var known = new HashSet<Form>(Application.OpenForms.Cast<Form>());
            var timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                {
                    if (known.Contains(f) || !f.Visible) continue;
                    known.Add(f);
                    seen.Add(TextOf(f));
                    if (answer != null) answer(f); else f.Close();
                }
            };
            timer.Start();
            try { action(); }
            finally { timer.Stop(); timer.Dispose(); }
            return seen;
        }

        /// <summary>An answer for Dialogs: types the path into Mono's open/save file dialog and confirms.</summary>
        public static Action<Form> ChooseFile(string path)
        {
            return f =>
            {
                const BindingFlags any = BindingFlags.NonPublic | BindingFlags.Instance;
                object dialog = f.GetType().GetField("owner", any).GetValue(f);
                ((ComboBox)typeof(FileDialog).GetField("fileNameComboBox", any).GetValue(dialog)).Text = path;
                ((Button)typeof(FileDialog).GetField("openSaveButton", any).GetValue(dialog)).PerformClick();
            };
        }

        /// <summary>Shows the form (its Load runs) and pumps pending messages.</summary>
        public static T Show<T>(T form) where T : Form
        {
            form.Show();
            Application.DoEvents();
            return form;
        }
    }
}
