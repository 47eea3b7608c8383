using System;
using System.Drawing;

namespace BelveDor
{
    // The graph's drawing core: the bitmap, its border and scale, the plot of the current
    // against time and the aggregate of several axes.
    public partial class JalsaliaGraphForm
    {
        /// <summary>Makes a bitmap the size of the picture box and draws the empty graph.</summary>
        private void CreateBitmapAndDraw()
        {
            if (PictureBox.Width <= 0 || PictureBox.Height <= 0)
                return;
            Image old = PictureBox.Image;
            PictureBox.Image = new Bitmap(PictureBox.Width, PictureBox.Height);
            if (old != null)
                old.Dispose();
            // Left margin for the value labels, a band at top and bottom, the zero line midway.
            m_lxoffset = 2 * (int)dOffset;
            m_dyBorder = 20;
            m_lyoffset = PictureBox.Height / 2;
            using (Graphics g = Graphics.FromImage(PictureBox.Image))
                g.Clear(Color.Black);
            DrwBorder();
            GraphRefresh();
        }

        /// <summary>Draws the value and sample axes and calls DrwScale for their markings.</summary>
        private void DrwBorder()
        {
            Bitmap bitmap = (Bitmap)PictureBox.Image;
            using (Graphics g = Graphics.FromImage(bitmap))
            using (Pen pen = new Pen(Color.White))
            {
                int y = (int)m_dyBorder;
                g.DrawLine(pen, m_lxoffset, y, m_lxoffset, bitmap.Height - y);
                g.DrawLine(pen, m_lxoffset, bitmap.Height - y, bitmap.Width - m_lxoffset, bitmap.Height - y);
            }
            DrwScale();
        }

        /// <summary>Five value ticks from -YMax to +YMax and five sample ticks from XMin to XMax.</summary>
        private void DrwScale()
        {
            Bitmap bitmap = (Bitmap)PictureBox.Image;
            using (Graphics g = Graphics.FromImage(bitmap))
            using (Pen pen = new Pen(Color.DimGray))
            using (Font font = new Font(FontFamily.GenericSansSerif, 7f))
            {
                int bottom = bitmap.Height - (int)m_dyBorder, right = bitmap.Width - m_lxoffset;
                for (int i = -2; i <= 2; i++)
                {
                    int y = m_lyoffset - (int)(i * (m_lyoffset - m_dyBorder) / 2);
                    g.DrawLine(pen, m_lxoffset - 3, y, right, y);
                    string text = (m_dYMax * i / 2).ToString("G4");
                    g.DrawString(text, font, Brushes.White, m_lxoffset - 4 - g.MeasureString(text, font).Width, y - m_nVerticalTextVerticalOffset);
                }
                for (int i = 0; i <= 4; i++)
                {
                    int x = m_lxoffset + (right - m_lxoffset) * i / 4;
                    g.DrawLine(pen, x, bottom, x, bottom + 3);
                    string text = ((int)(m_dXMin + (m_dXMax - m_dXMin) * i / 4)).ToString();
                    g.DrawString(text, font, Brushes.White, x - g.MeasureString(text, font).Width / 2, bottom + m_nHorizontalTextVerticalOffset - 3);
                }
            }
        }

        /// <summary>
        /// Plots the current of the shown axis (series GetAxisIndex() + 1) for samples XMin to XMax,
        /// times the chosen value scale; with auto scale the value axis spans the largest value.
        /// </summary>
        private unsafe void PlotYAgainstTime(double* data)
        {
            Bitmap bitmap = (Bitmap)PictureBox.Image;
            if (bitmap == null)
                return;
            double scale = Option0IntervalComboBox.SelectedIndex != -1 ? m_pScaleValues[Option0IntervalComboBox.SelectedIndex] : 1;
            if (m_bAutoScale)
                SetYAxisMax(FindMax(data));
            using (Graphics g = Graphics.FromImage(bitmap))
                g.Clear(Color.Black);
            DrwBorder();
            double* series = data + (GetAxisIndex() + 1) * 30000;
            int first = (int)m_dXMin, last = (int)m_dXMax;
            double xPerSample = (double)(bitmap.Width - 2 * m_lxoffset) / Math.Max(1, last - first);
            double yPerUnit = (m_lyoffset - m_dyBorder) / m_dYMax;
            using (Graphics g = Graphics.FromImage(bitmap))
            {
                for (int i = first; i < last; i++)
                {
                    DrwLin((int)((i - first) * xPerSample), (int)((i + 1 - first) * xPerSample),
                        (int)(series[i] * scale * yPerUnit), (int)(series[i + 1] * scale * yPerUnit), Colour0, g);
                }
            }
            GraphRefresh();
        }

        /// <summary>
        /// Fills the "all axes" trace (series 21) of the display buffer with the root sum of squares
        /// of the current traces of the axes shown (series 5n + 1, at most four axes).
        /// </summary>
        private unsafe void GenerateAggregateData()
        {
            double* data = m_FifoData[m_nDisplayBuffer];
            int count = Math.Min(m_nFifoIndex[m_nDisplayBuffer], 30000);
            int axes = Math.Min(m_nNumAxes, 4);
            for (int i = 0; i < count; i++)
            {
                double sum = 0;
                for (int axis = 0; axis < axes; axis++)
                {
                    double v = data[(axis * 5 + 1) * 30000 + i];
                    sum += v * v;
                }
                data[21 * 30000 + i] = Math.Sqrt(sum);
            }
        }
    }
}
