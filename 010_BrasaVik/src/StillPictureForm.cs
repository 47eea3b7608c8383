/*
 * Shows one still picture in its own window and, when that window closes, raises CloseEvent with
 * the index given at construction, so the owner can tell which picture's window went away; the
 * image stays reachable through GetImage.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace BrasaVik
{
    /// <summary>Index of the still picture whose window closed.</summary>
    public class StillPictureFormEventArgs : EventArgs
    {
        private readonly int m_nIndex;

        public StillPictureFormEventArgs(int index) { m_nIndex = index; }

        public int nIndex() { return m_nIndex; }
    }

    /// <summary>Window showing one still picture, scaled to fit; tells its owner when it closes.</summary>
    public class StillPictureForm : Form
    {
        public delegate void CloseEventHandler(object sender, StillPictureFormEventArgs e);

        public event CloseEventHandler CloseEvent;

        private readonly Image m_Image;
        private readonly int m_nIndex;

        public StillPictureForm(Image image, string title, int index)
        {
            m_Image = image;
            m_nIndex = index;
            Text = title;
            Controls.Add(new PictureBox { Name = "PictureBox", Dock = DockStyle.Fill, Image = image, SizeMode = PictureBoxSizeMode.Zoom });
            // CloseEvent is read only when the form closes, so handlers added after construction
            // are still called; with none attached nothing is raised.
            FormClosed += (s, e) => { if (CloseEvent != null) CloseEvent(this, new StillPictureFormEventArgs(m_nIndex)); };
        }

        public Image GetImage() { return m_Image; }
    }
}
