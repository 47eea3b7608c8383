using System;
using System.Drawing;
using System.Windows.Forms;

namespace AxisTuner
{
    // The graph's drawing core: the bitmap, the scale, the four traces plotted against time or
    // against the position of the first traced axis, and the "All" aggregate.
    public unsafe partial class GraphForm
    {
        private double m_dPosMin;
        private double m_dPosMax;

        /// <summary>Makes a bitmap the size of the picture box and draws the empty graph.</summary>
        private void CreateBitmapAndDraw()
        {
            if (PictureBox.Width <= 0 || PictureBox.Height <= 0)
                return;
            Image old = PictureBox.Image;
            PictureBox.Image = new Bitmap(PictureBox.Width, PictureBox.Height);
            if (old != null)
                old.Dispose();
            m_lxoffset = ScalexOffsetToData();
            m_dyBorder = 20;
            m_lyoffset = PictureBox.Height / 2;
            Clear();
            DrwBorder();
            GraphRefresh();
        }

        private void Clear()
        {
            using (Graphics g = Graphics.FromImage(PictureBox.Image))
                g.Clear(Color.Black);
        }

        /// <summary>
        /// Value ticks from 0 to YMax, mirrored below the centre line, and ticks along the bottom
        /// (seconds, or the position in position mode), spaced by AdjustValAndPos.
        /// </summary>
        private void DrwScale()
        {
            Bitmap bitmap = (Bitmap)PictureBox.Image;
            int bottom = bitmap.Height - (int)m_dyBorder, right = bitmap.Width - m_lxoffset;
            double x0 = m_dXMin * m_dSampleInterval, x1 = m_dXMax * m_dSampleInterval;
            if (Option4ComboBox.SelectedIndex == 1)
            {
                x0 = m_dPosMin;
                x1 = m_dPosMax;
            }
            double* vals = stackalloc double[12];
            int* coords = stackalloc int[12];
            using (Graphics g = Graphics.FromImage(bitmap))
            using (Pen pen = new Pen(Color.DimGray))
            using (Font font = new Font(FontFamily.GenericSansSerif, 7f))
            {
                int n = Ticks(vals, coords, 0, m_dYMax, m_lyoffset, (int)m_dyBorder);
                for (int sign = 1; sign >= -1; sign -= 2)
                    for (int i = sign > 0 ? 0 : 1; i <= n; i++)
                    {
                        int y = m_lyoffset + sign * (coords[i] - m_lyoffset);
                        g.DrawLine(pen, m_lxoffset - 3, y, right, y);
                        string text = (sign * vals[i]).ToString("G4");
                        g.DrawString(text, font, Brushes.White, m_lxoffset - (float)ScaledOffsetFromData(), y - m_nVerticalTextVerticalOffset);
                    }
                n = Ticks(vals, coords, x0, x1, m_lxoffset, right);
                for (int i = 0; i <= n; i++)
                {
                    g.DrawLine(pen, coords[i], bottom, coords[i], bottom + 3);
                    string text = vals[i].ToString("G4");
                    g.DrawString(text, font, Brushes.White, coords[i] - g.MeasureString(text, font).Width / 2, bottom + m_nHorizontalTextVerticalOffset - 3);
                }
            }
        }

        /* Ten even steps, rounded to tidy values by AdjustValAndPos; returns the last index. */
        private int Ticks(double* vals, int* coords, double dMin, double dMax, int nFrom, int nTo)
        {
            int n = 10;
            for (int i = 0; i <= n; i++)
            {
                vals[i] = dMin + (dMax - dMin) * i / n;
                coords[i] = nFrom + (nTo - nFrom) * i / n;
            }
            AdjustValAndPos(vals, coords, dMin, dMax, &n);
            return n;
        }

        private void PlotYAgainstTime(double* data)
        {
            Plot(data, null);
        }

        private void PlotYAgainstPosition(double* data)
        {
            Plot(data, data);
        }

        /// <summary>
        /// Draws the four traces of the shown group (series GetAxisIndex() + 1 to + 4) for samples
        /// XMin to XMax, each times its value scale, against the sample time or, given
        /// positions, against those.
        /// </summary>
        private void Plot(double* data, double* positions)
        {
            Bitmap bitmap = (Bitmap)PictureBox.Image;
            if (bitmap == null)
                return;
            int first = (int)m_dXMin, last = (int)m_dXMax;
            if (positions != null)
            {
                m_dPosMin = double.MaxValue;
                m_dPosMax = double.MinValue;
                for (int i = first; i <= last; i++)
                {
                    m_dPosMin = Math.Min(m_dPosMin, positions[i]);
                    m_dPosMax = Math.Max(m_dPosMax, positions[i]);
                }
            }
            if (m_bAutoScale)
                SetYAxisMax(FindMax(data));
            Clear();
            DrwBorder();
            double width = bitmap.Width - 2 * m_lxoffset;
            double yPerUnit = (m_lyoffset - m_dyBorder) / m_dYMax;
            ComboBox[] intervals = { Option0IntervalComboBox, Option1IntervalComboBox, Option2IntervalComboBox, Option3IntervalComboBox };
            Color[] colours = { Colour0, Colour1, Colour2, Colour3 };
            int[] types = { GetParam0(), GetParam1(), GetParam2(), GetParam3() };
            using (Graphics g = Graphics.FromImage(bitmap))
            {
                for (int j = 0; j < 4; j++)
                {
                    if (types[j] == 0)
                        continue;
                    double scale = intervals[j].SelectedIndex != -1 ? m_pScaleValues[intervals[j].SelectedIndex] : 1;
                    double* series = data + (GetAxisIndex() + 1 + j) * 30000;
                    for (int i = first; i < last; i++)
                    {
                        int x = positions == null ? (int)((i - first) * width / Math.Max(1, last - first))
                            : (int)((positions[i] - m_dPosMin) * width / Math.Max(1e-9, m_dPosMax - m_dPosMin));
                        int nx = positions == null ? (int)((i + 1 - first) * width / Math.Max(1, last - first))
                            : (int)((positions[i + 1] - m_dPosMin) * width / Math.Max(1e-9, m_dPosMax - m_dPosMin));
                        DrwLin(x, nx, (int)(series[i] * scale * yPerUnit), (int)(series[i + 1] * scale * yPerUnit), colours[j], g);
                    }
                }
            }
            GraphRefresh();
        }

        /// <summary>
        /// Fills the "All" group (series 21 to 24) of the display buffer with the root sum of
        /// squares of each trace over the traced axes (series 5n + 1 to 5n + 4, at most four axes).
        /// </summary>
        private void GenerateAggregateData()
        {
            double* data = m_FifoData[m_nDisplayBuffer];
            int count = Math.Min(m_nFifoIndex[m_nDisplayBuffer], 30000);
            int axes = Math.Min(m_nNumAxes, 4);
            for (int j = 1; j <= 4; j++)
            {
                for (int i = 0; i < count; i++)
                {
                    double sum = 0;
                    for (int axis = 0; axis < axes; axis++)
                    {
                        double v = data[(axis * 5 + j) * 30000 + i];
                        sum += v * v;
                    }
                    data[(20 + j) * 30000 + i] = Math.Sqrt(sum);
                }
            }
        }
    }
}
