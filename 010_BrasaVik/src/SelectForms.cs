using System.Windows.Forms;
using Velbetor;

namespace BrasaVik
{
    /// <summary>Dialog listing names to pick one from; OK closes it with the selection.</summary>
    public class ListSelectForm : Form
    {
        protected readonly ListBox m_List = new ListBox { Name = "SelectList", Dock = DockStyle.Fill };

        protected ListSelectForm(string title, string[] names, int count)
        {
            Text = title;
            for (int i = 0; i < count; i++) m_List.Items.Add(names[i]);
            m_List.SelectedIndex = 0;
            var ok = new Button { Name = "OkButton", Text = "OK", Dock = DockStyle.Bottom, DialogResult = DialogResult.OK };
            var cancel = new Button { Name = "CancelButton", Text = "Cancel", Dock = DockStyle.Bottom, DialogResult = DialogResult.Cancel };
            Controls.AddRange(new Control[] { m_List, ok, cancel });
            AcceptButton = ok;
            CancelButton = cancel;
        }
    }

    /// <summary>Picks the camera to use when more than one is connected.</summary>
    public class CameraSelectForm : ListSelectForm
    {
        public CameraSelectForm(Camlib.CAM_IDENTIFICATION[] idents, uint count)
            : base("Select Camera", System.Array.ConvertAll(idents, c => c.descr), (int)count) { }

        public int GetSelection() { return m_List.SelectedIndex; }
    }

    /// <summary>Picks which still picture to save.</summary>
    public class ImageSelectForm : ListSelectForm
    {
        public ImageSelectForm(string[] names, int count) : base("Select Image", names, count) { }

        public int GetIndex() { return m_List.SelectedIndex; }
    }
}
