using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace BelveDor
{
    public partial class JalsaliaGraphForm : System.Windows.Forms.Form
    {
        /// <summary>
        /// Fifteen scale factors, filled in the constructor; an index chosen in the value-scale
        /// combo box indexes straight into this table.
        /// </summary>
        protected unsafe double* m_pScaleValues;

        private System.Windows.Forms.PictureBox PictureBox;
        private System.Windows.Forms.PictureBox Colour0PictureBox;
        private System.Windows.Forms.ComboBox Option0IntervalComboBox;
        /// <summary>
        /// Scroll units per visible span. It starts at 100 and OnZoom sets it to 100 / zoom scale;
        /// with zoom 5 it becomes 20.
        /// </summary>
        private int m_lGraphScFactor;
        protected int m_nDisplayBuffer;
        protected int m_nActiveBuffer;
        /// <summary>
        /// Two sample buffers. Samples are written into the active one while the display one is
        /// drawn, and AddData swaps them.
        /// </summary>
        protected unsafe double** m_FifoData;
        protected unsafe int* m_nMultiAxisIndexes;
        /// <summary>
        /// Sample count for each of the two buffers, indexed by buffer number (0 or 1).
        /// </summary>
        protected unsafe int* m_nFifoIndex;
        protected double m_dSampleInterval;
        protected double m_dUpdRate;
        protected double m_dXMax;
        protected double m_dXMin;
        protected double m_dSMax;
        protected double m_dSVal;
        protected int m_lZmFactor;
        protected double m_dYMax;
        protected bool m_bAutoScale;
        protected int m_lyoffset;
        protected int m_lxoffset;
        protected double m_dyBorder;
        protected int m_nHorizontalTextVerticalOffset;
        protected int m_nVerticalTextVerticalOffset;
        private int m_nAxisIndex;
        private int m_nNumAxes;
        private bool m_bShowAll;
        private unsafe int* m_pOutputAxisIndexes;
        private string AllAxesPrompt;
        private System.Windows.Forms.CheckBox AutoScaleCheckBox;
        private System.Windows.Forms.HScrollBar hScrollBar;
        /// <summary>
        /// Per-buffer flag that a completed block is held. The UI handlers redraw only when the
        /// display buffer's flag is set.
        /// </summary>
        private unsafe bool* m_bFifoFull;
        private TextBox CurrentTextBox;
        private System.Windows.Forms.ComboBox Option4IntervalComboBox;
        private System.Windows.Forms.FlowLayoutPanel flowLayoutPanel2;
        private double dOffset;

        private System.ComponentModel.Container components = null;

        private BelveDorForm m_Master;
        private int m_nPictureBoxXOffset;
        private int m_nPictureBoxYOffset;
        private unsafe int* m_nComboBoxTypeValues;
        private string[] m_ComboBoxStrings;
        private unsafe int* m_nMultiAxisComboBoxTypeValues;
        private string[] m_MultiAxisComboBoxStrings;
        private Color Colour0;

        /// <summary>
        /// Allocates the native buffers, fills the combo boxes and sets the plot defaults.
        /// m_nActiveBuffer and m_nDisplayBuffer always hold 0 and 1 in some order.
        /// </summary>
        public unsafe JalsaliaGraphForm(BelveDorForm Master)
        {
            bool bConstructed = false;
            try
            {
                m_Master = Master;
                int nScale;
                int nCombo = 0;
                int nMultiCombo = 0;
                int nAxis = 0;
                // 76 bytes is 19 ints, one per combo string below.
                m_nComboBoxTypeValues = (int*)Module1.@new(76u);
                m_ComboBoxStrings = new string[19];
                // 40 bytes is 10 ints, matching the ten multi-axis strings.
                m_nMultiAxisComboBoxTypeValues = (int*)Module1.@new(40u);
                m_MultiAxisComboBoxStrings = new string[10];
                do
                {
                    m_ComboBoxStrings[nCombo] = "Combo" + nCombo.ToString();
                    nCombo = nCombo + 1;
                }
                while (nCombo < 19);
                do
                {
                    m_MultiAxisComboBoxStrings[nMultiCombo] = "MultiAxisCombo" + nMultiCombo.ToString();
                    nMultiCombo = nMultiCombo + 1;
                }
                while (nMultiCombo < 10);
                m_nActiveBuffer = 0;
                m_nDisplayBuffer = 1;
                // Two ints, one sample count per buffer.
                m_nFifoIndex = (int*)Module1.@new(8u);
                m_nFifoIndex[0] = 0;
                m_nFifoIndex[1] = 0;
                m_FifoData = (double**)Module1.@new((uint)(2 * sizeof(double*)));
                // Each data buffer is 6000000 bytes, which is 750000 doubles.
                m_FifoData[0] = (double*)Module1.@new(6000000u);
                m_FifoData[1] = (double*)Module1.@new(6000000u);
                m_bFifoFull = (bool*)Module1.@new(2u);
                m_bFifoFull[0] = false;
                m_bFifoFull[1] = false;
                // InitializeComponent must run before the combo boxes are filled, because it
                // creates them.
                InitializeComponent();
                // 120 bytes holds exactly the 15 doubles set below.
                m_pScaleValues = (double*)Module1.@new(120u);
                m_pScaleValues[0] = 0.001;
                m_pScaleValues[1] = 0.01;
                m_pScaleValues[2] = 0.02;
                m_pScaleValues[3] = 0.05;
                m_pScaleValues[4] = 0.1;
                m_pScaleValues[5] = 0.2;
                m_pScaleValues[6] = 0.5;
                m_pScaleValues[7] = 1.0;
                m_pScaleValues[8] = 2.0;
                m_pScaleValues[9] = 5.0;
                m_pScaleValues[10] = 10.0;
                m_pScaleValues[11] = 20.0;
                m_pScaleValues[12] = 50.0;
                m_pScaleValues[13] = 100.0;
                m_pScaleValues[14] = 1000.0;
                nScale = 0;
                do
                {
                    string strScale = m_pScaleValues[nScale].ToString();
                    Option0IntervalComboBox.Items.Add((object)strScale);
                    // Scale indices 7 to 13 (1 to 100) double as the zoom choices. Zoom combo
                    // index 0 is therefore 1, matching GetZoomScale.
                    if (nScale >= 7 && nScale <= 13)
                        Option4IntervalComboBox.Items.Add((object)strScale);
                    nScale = nScale + 1;
                }
                while (nScale < 15);
                // Index 7 selects the 1.0 factor, so values are shown unscaled by default.
                Option0IntervalComboBox.SelectedIndex = 7;
                Option4IntervalComboBox.SelectedIndex = 0;
                Colour0 = Color.Red;
                Colour0PictureBox.BackColor = Colour0;
                // 64 bytes is 16 ints, each set to -1 below.
                m_nMultiAxisIndexes = (int*)Module1.@new(64u);
                do
                {
                    m_nMultiAxisIndexes[nAxis] = -1;
                    nAxis = nAxis + 1;
                }
                while (nAxis < 16);
                m_dSampleInterval = 0.0;
                m_dUpdRate = 0.0;
                m_dXMax = 0.0;
                m_dXMin = 0.0;
                m_dSMax = 0.0;
                m_dSVal = 0.0;
                m_lZmFactor = 0;
                m_dYMax = 100.0;
                m_bAutoScale = true;
                m_lyoffset = 0;
                m_nAxisIndex = 0;
                m_nNumAxes = 0;
                m_bShowAll = false;
                m_pOutputAxisIndexes = null;
                m_lGraphScFactor = 100;
                m_nHorizontalTextVerticalOffset = 7;
                m_nVerticalTextVerticalOffset = 5;
                dOffset = 32.0;
                bConstructed = true;
            }
            finally
            {
                // If any step above throws, the base form is disposed here before the exception
                // propagates.
                if (!bConstructed)
                {
                    base.Dispose(true);
                }
            }
        }

        /*------------------------------------------------------------------------------
        NAME:                           ReleaseBuffers
        OPERATION:                      The class destructor
        GENERAL DESCRIPTION:            Clean up and deallocate memory
        ------------------------------------------------------------------------------*/

        private unsafe void ReleaseBuffers()
        {
            if (components != null)
            {
                components.Dispose();
            }

            // A second Dispose finds the memory already freed.
            if (m_FifoData == null)
            {
                return;
            }
            // Each inner data buffer is deleted before the pointer array that holds it, because
            // deleting the array first would lose those pointers.
            Module1.delete(m_FifoData[0]);
            Module1.delete(m_FifoData[1]);
            Module1.delete(m_FifoData);
            Module1.delete(m_nFifoIndex);
            Module1.delete(m_bFifoFull);
            Module1.delete(m_nMultiAxisIndexes);
            Module1.delete(m_pScaleValues);
            m_FifoData = null;
        }
        
        /*------------------------------------------------------------------------------
        NAME:                           GetMasterScaleFactor
        OPERATION:                      Parent Form Scale Factor Access Method
        GENERAL DESCRIPTION:            Gives access to master scale factor
        back to the MDI child
        ------------------------------------------------------------------------------*/

        private unsafe SizeF* GetMasterScaleFactor()
        {
            return m_Master.GetScaleFactor();
        }

        /*------------------------------------------------------------------------------
        NAME:                           InitializeComponent
        OPERATION:                      Required method for Designer support
        GENERAL DESCRIPTION:            Initialization of window
        ------------------------------------------------------------------------------*/

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(JalsaliaGraphForm));
            this.PictureBox = new System.Windows.Forms.PictureBox();
            this.Colour0PictureBox = new System.Windows.Forms.PictureBox();
            this.Option0IntervalComboBox = new System.Windows.Forms.ComboBox();
            this.AutoScaleCheckBox = new System.Windows.Forms.CheckBox();
            this.hScrollBar = new System.Windows.Forms.HScrollBar();
            this.flowLayoutPanel2 = new System.Windows.Forms.FlowLayoutPanel();
            this.CurrentTextBox = new System.Windows.Forms.TextBox();
            this.Option4IntervalComboBox = new System.Windows.Forms.ComboBox();
            ((System.ComponentModel.ISupportInitialize)(this.PictureBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Colour0PictureBox)).BeginInit();
            this.flowLayoutPanel2.SuspendLayout();
            this.SuspendLayout();
            // 
            // PictureBox
            // 
            this.PictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.PictureBox.Location = new System.Drawing.Point(0, 0);
            this.PictureBox.Name = "PictureBox";
            this.PictureBox.Size = new System.Drawing.Size(782, 419);
            this.PictureBox.TabIndex = 0;
            this.PictureBox.TabStop = false;
            // 
            // Colour0PictureBox
            // 
            this.Colour0PictureBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.Colour0PictureBox.Location = new System.Drawing.Point(3, 3);
            this.Colour0PictureBox.Name = "Colour0PictureBox";
            this.Colour0PictureBox.Size = new System.Drawing.Size(10, 10);
            this.Colour0PictureBox.TabIndex = 1;
            this.Colour0PictureBox.TabStop = false;
            // 
            // Option0IntervalComboBox
            // 
            this.Option0IntervalComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.Option0IntervalComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Option0IntervalComboBox.FormattingEnabled = true;
            this.Option0IntervalComboBox.Location = new System.Drawing.Point(94, 3);
            this.Option0IntervalComboBox.Name = "Option0IntervalComboBox";
            this.Option0IntervalComboBox.Size = new System.Drawing.Size(51, 21);
            this.Option0IntervalComboBox.TabIndex = 2;
            this.Option0IntervalComboBox.SelectedIndexChanged += new System.EventHandler(this.OnLineScaleChange);
            // 
            // AutoScaleCheckBox
            // 
            this.AutoScaleCheckBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.AutoScaleCheckBox.AutoSize = true;
            this.AutoScaleCheckBox.Location = new System.Drawing.Point(151, 7);
            this.AutoScaleCheckBox.Name = "AutoScaleCheckBox";
            this.AutoScaleCheckBox.Size = new System.Drawing.Size(78, 17);
            this.AutoScaleCheckBox.TabIndex = 9;
            this.AutoScaleCheckBox.Text = "Auto Scale";
            this.AutoScaleCheckBox.UseVisualStyleBackColor = true;
            this.AutoScaleCheckBox.CheckedChanged += new System.EventHandler(this.OnAutoScale);
            // 
            // hScrollBar
            // 
            this.hScrollBar.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.hScrollBar.Location = new System.Drawing.Point(290, 10);
            this.hScrollBar.Name = "hScrollBar";
            this.hScrollBar.Size = new System.Drawing.Size(462, 17);
            this.hScrollBar.TabIndex = 13;
            this.hScrollBar.Scroll += new System.Windows.Forms.ScrollEventHandler(this.OnScroll);
            // 
            // flowLayoutPanel2
            // 
            this.flowLayoutPanel2.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.flowLayoutPanel2.Controls.Add(this.Colour0PictureBox);
            this.flowLayoutPanel2.Controls.Add(this.CurrentTextBox);
            this.flowLayoutPanel2.Controls.Add(this.Option0IntervalComboBox);
            this.flowLayoutPanel2.Controls.Add(this.AutoScaleCheckBox);
            this.flowLayoutPanel2.Controls.Add(this.Option4IntervalComboBox);
            this.flowLayoutPanel2.Controls.Add(this.hScrollBar);
            this.flowLayoutPanel2.Location = new System.Drawing.Point(1, 421);
            this.flowLayoutPanel2.Name = "flowLayoutPanel2";
            this.flowLayoutPanel2.Size = new System.Drawing.Size(781, 35);
            this.flowLayoutPanel2.TabIndex = 14;
            // 
            // CurrentTextBox
            // 
            this.CurrentTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.CurrentTextBox.Location = new System.Drawing.Point(19, 4);
            this.CurrentTextBox.Name = "CurrentTextBox";
            this.CurrentTextBox.ReadOnly = true;
            this.CurrentTextBox.Size = new System.Drawing.Size(69, 20);
            this.CurrentTextBox.TabIndex = 14;
            this.CurrentTextBox.Text = "Current";
            // 
            // Option4IntervalComboBox
            // 
            this.Option4IntervalComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.Option4IntervalComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Option4IntervalComboBox.FormattingEnabled = true;
            this.Option4IntervalComboBox.Location = new System.Drawing.Point(235, 3);
            this.Option4IntervalComboBox.Name = "Option4IntervalComboBox";
            this.Option4IntervalComboBox.Size = new System.Drawing.Size(52, 21);
            this.Option4IntervalComboBox.TabIndex = 10;
            this.Option4IntervalComboBox.SelectedIndexChanged += new System.EventHandler(this.OnZoom);
            // 
            // JalsaliaGraphForm
            // 
            System.Drawing.SizeF size = new System.Drawing.SizeF(6f, 13f);
            this.AutoScaleDimensions = size;
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            Size size1 = new Size(783, 456);
            this.ClientSize = size1;
            this.Controls.Add(this.flowLayoutPanel2);
            this.Controls.Add(this.PictureBox);
            Icon icon1 = (Icon)resources.GetObject("$this.Icon");
            this.Icon = icon1;
            Size size11 = new Size(799, 494);
            this.MinimumSize = size11;
            this.Name = "JalsaliaGraphForm";
            this.Text = "Graph";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.OnClosing);
            this.Load += new System.EventHandler(this.OnLoad);
            this.Resize += new System.EventHandler(this.OnResize);
            ((System.ComponentModel.ISupportInitialize)(this.PictureBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Colour0PictureBox)).EndInit();
            this.flowLayoutPanel2.ResumeLayout(false);
            this.flowLayoutPanel2.PerformLayout();
            this.ResumeLayout(false);
        }

        /// <summary>
        /// The size difference between the form and the picture box is recorded once at load, so
        /// OnResize keeps the same margin for the controls panel.
        /// </summary>
        private void OnLoad(object sender, EventArgs e)
        {
            m_nPictureBoxXOffset = base.Width - PictureBox.Width;
            m_nPictureBoxYOffset = base.Height - PictureBox.Height;
            AutoScaleCheckBox.Checked = m_bAutoScale;
            // The scroll bar stays disabled until a zoom above 1 is chosen in OnZoom.
            hScrollBar.Enabled = false;
            CreateBitmapAndDraw();
        }
        
        /*------------------------------------------------------------------------------
        NAME:                           OnResize
        OPERATION:                      WM_RESIZE message handler.
        ------------------------------------------------------------------------------*/

        private void OnResize(object sender, EventArgs e)
        {
            PictureBox.Width = base.Width - m_nPictureBoxXOffset;
            PictureBox.Height = base.Height - m_nPictureBoxYOffset;
            CreateBitmapAndDraw();
            // nCount 0 with bSkipBufferUpdate true adds nothing and keeps the current display
            // buffer, so the plot is only redrawn.
            AddData(0, true, true);
        }

        /*------------------------------------------------------------------------------
        NAME:                           GetZoomScale
        OPERATION:                      Zoom information access method
        GENERAL DESCRIPTION:            Gives access to current zoom scale factor
        ------------------------------------------------------------------------------*/

        public int GetZoomScale()
        {
            if (Option4IntervalComboBox.SelectedIndex > 0)
            {
                switch (Option4IntervalComboBox.SelectedIndex - 1)
                {
                    case 0:
                    {
                        return 2;
                    }
                    case 1:
                    {
                        return 5;
                    }
                    case 2:
                    {
                        return 10;
                    }
                    case 3:
                    {
                        return 20;
                    }
                    case 4:
                    {
                        return 50;
                    }
                    case 5:
                    {
                        return 100;
                    }
                }
            }
            return 1;
        }
        
        /*------------------------------------------------------------------------------
        NAME:                           OnClosing
        OPERATION:                      WM_Close message handler.
        GENERAL DESCRIPTION:            Tidy up processes associated with this
        MDI child window.
        ------------------------------------------------------------------------------*/

        private void OnClosing(object sender, FormClosingEventArgs e)
        {
            m_Master.OnGraphClosed();
        }
        
        /*------------------------------------------------------------------------------
        NAME:                           LoadPrompts
        OPERATION:                      Prompt loading method.
        ------------------------------------------------------------------------------*/
        
        private void LoadPrompts()
        {
        }

        /*------------------------------------------------------------------------------
            NAME:                           AddData
            OPERATION:                      Data FIFO addition method.
            GENERAL DESCRIPTION:            The update which receives a number of
                                            samples, which are transferred to the FIFO.
                                            Another method ia available (GraphPlot)
                                            to update the graph when new data is added.
            ARGUMENTS:                      UINT nCount             :   The number of new samples.
                                            BOOL bFifoFull          :   A flag which indicates
                                                                        whether there are
                                                                        more samples to be output.
                                            BOOL bSkipBufferUpdate  :   Whether to skip the graph update.
            ------------------------------------------------------------------------------*/

        public unsafe void AddData(int nCount, [MarshalAs(UnmanagedType.U1)] bool bFifoFull, [MarshalAs(UnmanagedType.U1)] bool bSkipBufferUpdate)
        {
            // New samples are counted against the active buffer before any swap, so the swap below
            // turns the just-filled buffer into the display buffer.
            int* pActiveCount = m_nFifoIndex + m_nActiveBuffer;
            *pActiveCount = *pActiveCount + nCount;
            // Until the caller reports the block complete, samples only accumulate and nothing is
            // drawn.
            if (!bFifoFull)
            {
                return;
            }
            if (!bSkipBufferUpdate)
            {
                // XOR with 1 toggles between buffers 0 and 1. Both indexes flip together, so they
                // never point at the same buffer.
                m_nActiveBuffer = m_nActiveBuffer ^ 1;
                m_nDisplayBuffer = m_nDisplayBuffer ^ 1;
            }
            m_dUpdRate = 1.0;
            int nDisplayCount = m_nFifoIndex[m_nDisplayBuffer];
            if (nDisplayCount != 0)
            {
                // Point count is the sample count plus one, capped at 30000; for example, 45000
                // samples give 30000.
                int num = (int)(nDisplayCount + 1.0);
                if (num > 30000)
                {
                    num = 30000;
                }
                // More than one axis takes the multi-axis path, which builds aggregate data before
                // drawing.
                if (m_nNumAxes > 1)
                {
                    MultiGraphPlot(m_FifoData[m_nDisplayBuffer], 1.0, num);
                }
                else
                {
                    GraphPlot(m_FifoData[m_nDisplayBuffer], 1.0, num);
                }
            }
            // The flag is set even when the count is zero, so later zoom, scroll and scale changes
            // are allowed to redraw this buffer.
            m_bFifoFull[m_nDisplayBuffer] = true;
        }

        /*------------------------------------------------------------------------------
            NAME:               GraphPlot
            OPERATION:          The graph plotting and refresh method
            GENERAL DESCRIPTION:    Performs a graph plot and requests a paint to update
                                    the screen.
                                data:   The data array.
                                interv:     Sample interval.
                                nsamp:      number of data points to be plotted.
            ARGUMENTS:          data                The new data.
                                interv              The sampling rate in seconds.
                                nsamp               The number of new data samples.
            ------------------------------------------------------------------------------*/

        private unsafe void GraphPlot(double* data, double interv, int nsamp)
        {
            GraphRedraw(data, interv, false);
        }

        /*------------------------------------------------------------------------------
            NAME:               MultiGraphPlot
            OPERATION:          Method to plot multiple axes on the screen simultaneously.
            GENERAL DESCRIPTION:    Performs a multi-graph plot and requests a paint to update
                                    the screen.
                                data:               The unaggregated data array.
                                interv:             Sample interval.
                                nsamp:              Number of data points to be plotted.                                
            ARGUMENTS:          data                The new data.
                                interv              The sampling rate in seconds.
                                nsamp               The number of new data samples.
            ------------------------------------------------------------------------------*/

        private unsafe void MultiGraphPlot(double* data, double interv, int nsamp)
        {
            GenerateAggregateData();
            GraphRedraw(data, interv, true);
        }

        /*------------------------------------------------------------------------------
            NAME:               GraphRedraw
            OPERATION:          Graph redrawing method
            GENERAL DESCRIPTION:        Controls the zoom and scroll for the graph, and
                                        invokes the graph drawing function.
            ARGUMENTS:          data                    Pointer to graph data buffer
                                interv                  Data acquisition sample interval.
                                bMulti                  Whether to plot multiple axes.
            ------------------------------------------------------------------------------*/

        private unsafe void GraphRedraw(double* data, double interv, [MarshalAs(UnmanagedType.U1)] bool bMulti)
        {
            double dDesiredScrollVal = 0;
            int* pCount;
            pCount = m_nFifoIndex + m_nDisplayBuffer;
            // An empty display buffer gets only the border and a refresh.
            if (*pCount == 0)
            {
                DrwBorder();
                GraphRefresh();
                return;
            }
            // The old scroll position is kept as a fraction of the old maximum, so it stays
            // proportionally in place after the maximum is recomputed. With no maximum yet, it
            // starts at 0.
            if (m_dSMax > 0)
            {
                dDesiredScrollVal = GetScrollVal() / GetScrollMax();
            }
            m_dSampleInterval = interv;
            // The interval is stored before this check, so a non-positive interval is still
            // recorded but nothing is drawn.
            if (interv <= 0)
            {
                return;
            }

            /* Total size of the output */
            double dTotal = *pCount;

            // Example with 1000 samples at zoom 5 (m_lZmFactor 4, m_lGraphScFactor 20): the span
            // is 200. A scroll value of 50 gives a window of 500 to 700.
            double dTempSpan = dTotal / (m_lZmFactor + 1);
            double dTempXMin = (GetScrollVal() / m_lGraphScFactor) * dTempSpan;
            double dTempXMax = dTempXMin + dTempSpan;

            // A window starting below zero is moved right, keeping its width.
            if (dTempXMin < 0)
            {
                dTempXMax = dTempXMax - dTempXMin;
                dTempXMin = 0;
            }
            // A window running past the end is moved left, keeping its width.
            if (dTempXMax > dTotal)
            {
                dTempXMin = dTempXMin + dTotal - dTempXMax;
                dTempXMax = dTotal;
            }
            // The maximum is kept at or below the last sample index, dTotal - 1.
            if (dTempXMax == dTotal)
            {
                dTempXMax = dTotal - 1;
            }
            SetXAxisMax(dTempXMax);
            SetXAxisMin(dTempXMin);
            // Continuing the example: 20 * (1000 / 200 - 1) = 80.
            SetScrollMax(m_lGraphScFactor * (dTotal / dTempSpan - 1));
            SetScrollVal(GetScrollMax() * dDesiredScrollVal);
            PlotYAgainstTime(data);
        }

        /*------------------------------------------------------------------------------
            NAME:               ResetData
            OPERATION:          Data reset method
            GENERAL DESCRIPTION:        Resets the data storage buffer.
              Called by the master when acquisition
              starts. The "Fifo" is also locked from further additions. 
            ------------------------------------------------------------------------------*/

        public unsafe void ResetData()
        {
            m_nFifoIndex[m_nActiveBuffer] = 0;
            m_bFifoFull[m_nActiveBuffer] = false;
        }
        
        /*------------------------------------------------------------------------------
            NAME:               GetBuffer
            OPERATION:          Data buffer access method
            GENERAL DESCRIPTION:        Gives access to the (new) data.
            ------------------------------------------------------------------------------*/

        public unsafe double* GetBuffer()
        {
            return m_FifoData[m_nActiveBuffer];
        }
        
        /*------------------------------------------------------------------------------
            NAME:               GetCount
            OPERATION:          Request method for the number of samples in the "FIFO"
            GENERAL DESCRIPTION:    Returns the number of samples
            ------------------------------------------------------------------------------*/

        public unsafe int GetCount()
        {
            return m_nFifoIndex[m_nActiveBuffer];
        }
        
        /*------------------------------------------------------------------------------
            NAME:               GetXAxisMax
            OPERATION:          X axis maximum data access method
            GENERAL DESCRIPTION:    Retrieves the time coordinate of the end of the
             displayed section in seconds
            ------------------------------------------------------------------------------*/

        public double GetXAxisMax()
        {
            return m_dXMax;
        }
        
        /*------------------------------------------------------------------------------
            NAME:               SetXAxisMax
            OPERATION:          X Axis Maximum data setting method
            GENERAL DESCRIPTION:    Modifies the time coordinate of the end of the
             displayed section to a new value in seconds.
            ------------------------------------------------------------------------------*/

        public void SetXAxisMax( double NewMax)
        {
            if (NewMax != m_dXMax)
                m_dXMax = NewMax;
        }
        
        /*------------------------------------------------------------------------------
            NAME:               GetYAxisMax
            OPERATION:          Y axis maximum data access method
            GENERAL DESCRIPTION:    Retrieves the maximum size of any value
             displayed on the Y axis
            ------------------------------------------------------------------------------*/

        public double GetYAxisMax()
        {
            return m_dYMax;
        }
        
        /*------------------------------------------------------------------------------
            NAME:               SetYAxisMax
            OPERATION:          Y axis maximum data setting method
            GENERAL DESCRIPTION:    Sets the maximum size of any value displayed
             on the Y axis to a new value.
            ------------------------------------------------------------------------------*/

        public void SetYAxisMax( double NewMax)
        {
            if (NewMax != m_dYMax)
                m_dYMax = NewMax;
        }
        
        /*------------------------------------------------------------------------------
            NAME:               GetXAxisMin
            OPERATION:          X axis minimum data access method
            GENERAL DESCRIPTION:    Retrieves the time coordinate of the start of the
             displayed section in seconds
            ------------------------------------------------------------------------------*/

        public double GetXAxisMin()
        {
            return m_dXMin;
        }
        
        /*------------------------------------------------------------------------------
            NAME:               SetXAxisMin
            OPERATION:          X Axis minimum data setting method
            GENERAL DESCRIPTION:    Modifies the time coordinate of the start of the
             displayed section to a new value in seconds.
            ------------------------------------------------------------------------------*/

        public void SetXAxisMin( double NewMin)                      // New minimum
        {
            if (NewMin != m_dXMin)
                m_dXMin = NewMin;
        }
        
        /*------------------------------------------------------------------------------
            NAME:               GetScrollMax
            OPERATION:          Scroll maximum data access method
            GENERAL DESCRIPTION:    Retrieves the maximum horizontal
             scroll value
            ------------------------------------------------------------------------------*/

        public double GetScrollMax()
        {
            return m_dSMax;
        }
        
        /*------------------------------------------------------------------------------
            NAME:               SetScrollMax
            OPERATION:          Scroll maximum data setting method
            GENERAL DESCRIPTION:    Set the maximum horizontal
             scroll value
            ------------------------------------------------------------------------------*/

        public void SetScrollMax( double NewMax)
        {
            if (NewMax != m_dSMax)
                m_dSMax = NewMax;
        }
        
        /*------------------------------------------------------------------------------
            NAME:               GetScrollVal
            OPERATION:          Scroll value data access method
            GENERAL DESCRIPTION:        Retrieves the current
             horizontal scroll value
            ------------------------------------------------------------------------------*/

        public double GetScrollVal()
        {
            return m_dSVal;
        }
        
        /*------------------------------------------------------------------------------
            NAME:               SetScrollVal
            OPERATION:          Scroll value data setting method
            GENERAL DESCRIPTION:        Set the new horizontal
             scroll value
            ------------------------------------------------------------------------------*/

        public void SetScrollVal(double newval)
        {
            if (newval != m_dSVal)
                m_dSVal = newval;
        }

        /*------------------------------------------------------------------------------
            NAME:               GraphRefresh
            OPERATION:          Picture Window Refresh
            GENERAL DESCRIPTION:        Request redraw for the picture window
              client area.
            ------------------------------------------------------------------------------*/

        private void GraphRefresh()
        {
            PictureBox.Refresh();
        }

        /*------------------------------------------------------------------------------
            NAME:               FindMax
            OPERATION:          Maximum absolute data value determination method
            GENERAL DESCRIPTION:        Returns the maximum absolute value for the data
              in "data".
            ------------------------------------------------------------------------------*/

        private unsafe double FindMax(double* data)
        {
            double result = 0;
            double dPresVal = 1;
            if (Option0IntervalComboBox.SelectedIndex != -1)
            {
                dPresVal = m_pScaleValues[Option0IntervalComboBox.SelectedIndex];
            }

            int pCount = m_nFifoIndex[m_nDisplayBuffer];

            double* pData = data + 30000;
            for (int samp = pCount; 0 < samp; samp--)
            {
                double dAbsVal = Math.Abs(*pData * dPresVal);
                if (dAbsVal > Math.Abs(result))
                {
                    result = dAbsVal;
                }
                pData = pData + 1;
            }
            if (result == 0)
                result = 1;
            return result;
        }
        
        /*------------------------------------------------------------------------------
            NAME:                           GetAxisIndex
            OPERATION:                      Method to select which axis to plot if taking more than one axis
            GENERAL DESCRIPTION:            Identifies and returns the axis selected by the user
            ------------------------------------------------------------------------------*/
        
        private int GetAxisIndex()
        {
            // Returns 20 when all axes are shown, five times the axis index when there are several
            // axes, and 0 otherwise.
            if (m_bShowAll)
            {
                return 20;
            }
            if (m_nNumAxes > 1)
            {
                return (m_nAxisIndex * 5);
            }
            return 0;
        }
        
        /*------------------------------------------------------------------------------
            NAME:                           DrwLin
            OPERATION:                      Graph area line draw method
            GENERAL DESCRIPTION:            Draws a new line in the graph bitmap axes
            ------------------------------------------------------------------------------*/

        private void DrwLin(int XPos, int NXPos, int YPos, int NYPos, Color Colour, Graphics g)                            
        {
            Pen Pen = new Pen(Colour);
            int nAdjustedYPos = 0;
            int nAdjustedXPos = 0;
            int nAdjustedNYPos = 0;
            int nAdjustedNXPos = 0;
            // The picture box must already hold a Bitmap, because its size bounds the clamping
            // below.
            Bitmap image = (Bitmap)PictureBox.Image;

            /*
            *   Convert the position data to a real drawable position on the graphics device.
            */
            nAdjustedXPos = m_lxoffset + XPos;
            nAdjustedNXPos = m_lxoffset + NXPos; 
            nAdjustedYPos = m_lyoffset - YPos;
            nAdjustedNYPos = m_lyoffset - NYPos;

            /*
            *   Doesn't appear that the lines get clipped to the x-axis, let's explicitly
            *   do that here.
            */
            if (nAdjustedXPos < 0)
            {
                nAdjustedXPos = 0;
            }

            if (nAdjustedXPos >= image.Width)
            {
                nAdjustedXPos = image.Width;
            }

            if (nAdjustedNXPos < 0)
            {
                nAdjustedNXPos = 0;
            }

            if (nAdjustedNXPos >= image.Width)
            {
                nAdjustedNXPos = image.Width;
            }

            if (nAdjustedYPos < 0)
            {
                nAdjustedYPos = 0;
            }

            if (nAdjustedYPos >= image.Height)
            {
                nAdjustedYPos = image.Height;
            }

            if (nAdjustedNYPos < 0)
            {
                nAdjustedNYPos = 0;
            }

            if (nAdjustedNYPos >= image.Height)
            {
                nAdjustedNYPos = image.Height;
            }
            g.DrawLine(Pen, nAdjustedXPos, nAdjustedYPos, nAdjustedNXPos, nAdjustedNYPos);
        }
        
        /*------------------------------------------------------------------------------
        NAME:                           SetAxisList
        OPERATION:                      Index input method
        ------------------------------------------------------------------------------*/

        public void SetAxisList(int nNumAxes, int nAxisIndex)
        {
            m_nAxisIndex = nAxisIndex;
            m_nNumAxes = nNumAxes;
        }

        /*------------------------------------------------------------------------------
            NAME:                           GetDefaultAxisIndex
            OPERATION:                      Gets the default axis index for output.
            GENERAL DESCRIPTION:            Outputs the index of the axis defaulting for output.
            ------------------------------------------------------------------------------*/

        public int GetDefaultAxisIndex()
        {
            return m_nAxisIndex;
        }

        /*------------------------------------------------------------------------------
        NAME:                           OnZoom
        OPERATION:                      Zoom selection change handler
        GENERAL DESCRIPTION:            Message is generated on change of the zoom selection.
                                        
                                        We begin by enabling and updating the horizontal
                                        scroll bar settings.

                                        Next we modify the zoom factors and redraw the
                                        display buffer.
                                        ------------------------------------------------------------------------------*/

        private unsafe void OnZoom(object sender, EventArgs e)
        {
            int lNewZmFactor;
            int nDisplay;
            int nNumAxes;
            bool bMulti;
            
            lNewZmFactor = GetZoomScale() - 1;

            if (lNewZmFactor != 0)
            {
                hScrollBar.Enabled = true;
                hScrollBar.Value = 0;
                hScrollBar.Minimum = 0;

                int lTempZmFactor = (lNewZmFactor + 1);
                // Integer division: zoom 5 gives steps of 2 and 20, and zooms above 10 give a
                // small step of 0.
                hScrollBar.SmallChange = 10 / lTempZmFactor;
                hScrollBar.LargeChange = 100 / lTempZmFactor;
                hScrollBar.Maximum = 100;
            }
            else
            {
                hScrollBar.Enabled = false;
                hScrollBar.Value = 0;
                hScrollBar.Maximum = 100;
            }

            // The scroll value is reset even when the zoom is unchanged and the method returns
            // early below.
            SetScrollVal(0);

            if (lNewZmFactor == m_lZmFactor || lNewZmFactor > 100)
                return;

            m_lZmFactor = lNewZmFactor;
            // Example: zoom 20 gives 100 / 20 = 5 scroll units per span.
            m_lGraphScFactor = 100 / (lNewZmFactor + 1);

            nDisplay = m_nDisplayBuffer;
            // A redraw needs a completed block, at least one axis, and a non-zero sample count.
            if (m_bFifoFull[nDisplay])
            {
                nNumAxes = m_nNumAxes;
                if (0 < nNumAxes && 0 < m_nFifoIndex[nDisplay])
                {
                    bMulti = nNumAxes > 1;
                    GraphRedraw(m_FifoData[nDisplay], m_dSampleInterval, bMulti);
                }
            }
        }
        
        /*------------------------------------------------------------------------------
            NAME:                           OnAutoScale
            OPERATION:                      WM_AUTOSCALE message handler
            GENERAL DESCRIPTION:            Causes the graph to redraw        
            ------------------------------------------------------------------------------*/

        private unsafe void OnAutoScale(object sender, EventArgs e)
        {
            int nDisplay;
            int lNumAxes;

            // The flag is read from the check box, so it follows programmatic changes too, such as
            // the one made in OnLoad.
            m_bAutoScale = AutoScaleCheckBox.Checked;
            nDisplay = m_nDisplayBuffer;

            if (m_bFifoFull[nDisplay])
            {
                lNumAxes = m_nNumAxes;
                if (0 < lNumAxes && 0 < m_nFifoIndex[nDisplay])
                    GraphRedraw(m_FifoData[nDisplay], m_dSampleInterval, lNumAxes > 1);
            }
        }
        
        /*------------------------------------------------------------------------------
            NAME:               OnScroll
            OPERATION:          WM_SCROLL message handler
            GENERAL DESCRIPTION:        Handles scroll events from the horizontal scroll bar.
              Event causes the graph to redraw and the key
              values to be reassessed. 
            ------------------------------------------------------------------------------*/

        private unsafe void OnScroll(object sender, ScrollEventArgs e)
        {
            int nDisplay;
            int lNumAxes;
            // The scroll bar value is used as the scroll value; GraphRedraw converts it to a
            // sample window.
            double ScrollPos = hScrollBar.Value;
            SetScrollVal(ScrollPos);
            nDisplay = m_nDisplayBuffer;
            if (m_bFifoFull[nDisplay])
            {
                lNumAxes = m_nNumAxes;
                if (0 < lNumAxes && 0 < m_nFifoIndex[nDisplay])
                    GraphRedraw(m_FifoData[nDisplay], m_dSampleInterval, lNumAxes > 1);
            }
        }
        
        /*------------------------------------------------------------------------------
            NAME:                           OnOption4Changed
            OPERATION:                      Option change function
            GENERAL DESCRIPTION:            Redraws the graph when the option is changed
            ------------------------------------------------------------------------------*/
        
        private unsafe void OnOption4Changed(object sender, EventArgs e)
        {
            int nDisplay;
            int lNumAxes;

            nDisplay = m_nDisplayBuffer;
            if (m_bFifoFull[nDisplay])
            {
                lNumAxes = m_nNumAxes;
                if (0 < lNumAxes && 0 < m_nFifoIndex[nDisplay])
                    GraphRedraw(m_FifoData[nDisplay], m_dSampleInterval, lNumAxes > 1);
            }
        }
        
        /*------------------------------------------------------------------------------
            NAME:                           OnLineScaleChange
            OPERATION:                      Value scale change function (y axis)
            GENERAL DESCRIPTION:            Redraws the graph when the value scale is changed
            ------------------------------------------------------------------------------*/
        
        private unsafe void OnLineScaleChange(object sender, EventArgs e)
        {
            int nDisplay;
            int lNumAxes;

            nDisplay = m_nDisplayBuffer;
            if (m_bFifoFull[nDisplay])
            {
                lNumAxes = m_nNumAxes;
                if (0 < lNumAxes && 0 < m_nFifoIndex[nDisplay])
                    GraphRedraw(m_FifoData[nDisplay], m_dSampleInterval, lNumAxes > 1);
            }
        }

        /*------------------------------------------------------------------------------
        NAME:                           Dispose
        OPERATION:                      Dispose handler
        ------------------------------------------------------------------------------*/

        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions]
        protected override unsafe void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
        {
            if (!disposing)
                base.Dispose(false);
            else
            {
                try
                {
                    ReleaseBuffers();
                }
                finally
                {
                    base.Dispose(true);
                }
            }
        }
    }
}
