/*
 * Plots sampled axis data held in two unmanaged buffers, each 25 series of 30000 doubles, in a
 * resizable form. A producer writes into the active buffer through GetBuffer, GetCount and
 * ResetData and reports progress through AddData. When AddData is told the buffer is full, it
 * swaps the active and display buffers, reads the system update rate and redraws from the display
 * buffer. GraphRedraw turns the zoom factor and the stored scroll value into a visible sample
 * window, then plots against time or position as Option4ComboBox selects. The four trace combos
 * and their scale combos pick what is drawn, and GetParam0 to GetParam3 turn those picks into type
 * codes whose table depends on the single- or multi-axis mode set by SetAxisList. The event
 * handlers redraw only once the display buffer is flagged full and holds samples.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;


namespace AxisTuner {
    public unsafe partial class GraphForm : Form {
        /// <summary>
        /// The unmanaged blocks are allocated before InitializeComponent and LoadPrompts because
        /// setting combo selections fires OnLineScaleChange, OnZoom and OnOption4Changed, which
        /// read m_bFifoFull and m_nFifoIndex; allocating them later would leave those handlers
        /// dereferencing null pointers.
        /// </summary>
        public GraphForm(AxisTunerForm Master) {
            m_Master = Master;

            // Allocate data that must be allocated on unmanaged memory
            m_pScaleValues = (double*)Marshal.AllocHGlobal(15 * sizeof(double)).ToPointer();

            // Twenty-one type codes, one per entry of the single-axis prompt list; LoadPrompts
            // fills them in the same index order as m_ComboBoxStrings.
            m_nComboBoxTypeValues = (int*)Marshal.AllocHGlobal(21 * sizeof(int)).ToPointer();
            m_ComboBoxStrings = new string[21];

            // Ten type codes for the shorter multi-axis prompt list, kept index-aligned with
            // m_MultiAxisComboBoxStrings.
            m_nMultiAxisComboBoxTypeValues = (int*)Marshal.AllocHGlobal(10 * sizeof(int)).ToPointer();
            m_MultiAxisComboBoxStrings = new string[10];

            for (int i = 0; i < 21; i++) m_ComboBoxStrings[i] = null;
            for (int i = 0; i < 10; i++) m_MultiAxisComboBoxStrings[i] = null;

            // The indexes start different, and the XOR swap in AddData flips both together, so one
            // buffer is always active (being filled) and the other is displayed.
            m_nActiveBuffer = 0;
            m_nDisplayBuffer = 1;

            // Per-buffer sample counts, read through m_nActiveBuffer by the producer side and
            // through m_nDisplayBuffer by the drawing side.
            m_nFifoIndex = (int*)Marshal.AllocHGlobal(sizeof(int) * 2).ToPointer();
            m_nFifoIndex[0] = 0;
            m_nFifoIndex[1] = 0;

            // One pointer per buffer; within a buffer, series k starts at offset k*30000, which is
            // how FindMax walks it.
            m_FifoData = (double**)Marshal.AllocHGlobal(sizeof(double*) * 2).ToPointer();

            // Allocate buffers for 25 series of 30000 points
            m_FifoData[0] = (double*)Marshal.AllocHGlobal(sizeof(double) * 25 * 30000).ToPointer();
            m_FifoData[1] = (double*)Marshal.AllocHGlobal(sizeof(double) * 25 * 30000).ToPointer();

            // Two one-byte flags; the display-side flag must be true before any event handler will
            // redraw.
            m_bFifoFull = (bool*)Marshal.AllocHGlobal(2).ToPointer();
            m_bFifoFull[0] = false;
            m_bFifoFull[1] = false;

            InitializeComponent();

            // Assign an icon.
            IntPtr hInst = System.Runtime.InteropServices.Marshal.GetHINSTANCE(System.Reflection.Assembly.GetExecutingAssembly().GetModules()[0]);
            // The native call returns an icon handle for this module instance.
            IntPtr hIconImage = (IntPtr)_libn5api_wrapperPINVOKE.Velbetor_Load_Icon(hInst.ToPointer());
            
            // Clone gives the form an icon it owns, so the native handle can be destroyed on the
            // next line without invalidating the form's icon.
            this.Icon = (System.Drawing.Icon)System.Drawing.Icon.FromHandle(hIconImage).Clone();

            _libn5api_wrapperPINVOKE.Velbetor_Destroy_Icon((void*)hIconImage);

            // Must run before the loop below, which reads the strings it stores; it also fills
            // Option4ComboBox and selects Time.
            LoadPrompts();

            // The form starts in single-axis mode with all 21 entries; SetAxisList replaces these
            // items when the axis count changes.
            for (int i = 0; i < 21; i++) {
                this.Option0ComboBox.Items.Add(m_ComboBoxStrings[i]);
                this.Option1ComboBox.Items.Add(m_ComboBoxStrings[i]);
                this.Option2ComboBox.Items.Add(m_ComboBoxStrings[i]);
                this.Option3ComboBox.Items.Add(m_ComboBoxStrings[i]);
            }

            // In the single-axis table, index 5 maps to type code 5 and index 6 to type code 6.
            this.Option0ComboBox.SelectedIndex = 5;
            this.Option1ComboBox.SelectedIndex = 6;
            // Index 0 is the None entry, for which every GetParam method returns 0.
            this.Option2ComboBox.SelectedIndex = 0;
            this.Option3ComboBox.SelectedIndex = 0;

            // Scale multipliers indexed directly by an interval combo's SelectedIndex, so their
            // order must match the strings added to those combos below.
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

            for (int i = 0; i < 15; i++) {
                string sTemp = m_pScaleValues[i].ToString();
                this.Option0IntervalComboBox.Items.Add(sTemp);
                this.Option1IntervalComboBox.Items.Add(sTemp);
                this.Option2IntervalComboBox.Items.Add(sTemp);
                this.Option3IntervalComboBox.Items.Add(sTemp);
                // The zoom combo gets only entries 7 to 13 (1, 2, 5, 10, 20, 50 and 100), and
                // GetZoomScale maps its index back to those values.
                if (i > 6 && i < 14) this.Option4IntervalComboBox.Items.Add(sTemp);
            }

            // Index 7 is the 1.0 multiplier, so traces start unscaled.
            this.Option0IntervalComboBox.SelectedIndex = 7;
            this.Option1IntervalComboBox.SelectedIndex = 7;
            this.Option2IntervalComboBox.SelectedIndex = 7;
            this.Option3IntervalComboBox.SelectedIndex = 7;
            // Zoom 1; OnZoom fires on this and leaves the scroll bar disabled.
            this.Option4IntervalComboBox.SelectedIndex = 0;

            Colour0 = Color.Red;
            Colour1 = Color.Green;
            Colour2 = Color.Yellow;
            Colour3 = Color.Magenta;
            this.Colour0PictureBox.BackColor = Colour0;
            this.Colour1PictureBox.BackColor = Colour1;
            this.Colour2PictureBox.BackColor = Colour2;
            this.Colour3PictureBox.BackColor = Colour3;

            // Sixteen slots preset to -1; SetAxisList overwrites the first nNumAxes of them with
            // i*5.
            m_nMultiAxisIndexes = (int*)Marshal.AllocHGlobal(16 * sizeof(int)).ToPointer();

            for (int i = 0; i < 16; i++) m_nMultiAxisIndexes[i] = -1;

            m_dSampleInterval = 0;
            m_dUpdRate = 0;
            m_dXMax = 0;
            m_dXMin = 0;
            m_dSMax = 0;
            m_dSVal = 0;
            // A zoom factor of 0 and a graph scale factor of 100 are the values OnZoom computes
            // for zoom 1 (100 / (0 + 1)).
            m_lZmFactor = 0;
            m_dYMax = 100;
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
        }

        /// <summary>
        /// Returns the master's scale-factor pointer; the two offset methods dereference it to
        /// scale their pixel margins.
        /// </summary>
        private SizeF* GetMasterScaleFactor()
        {
            return m_Master.GetScaleFactor();
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(GraphForm));
            this.PictureBox = new System.Windows.Forms.PictureBox();
            this.Colour0PictureBox = new System.Windows.Forms.PictureBox();
            this.Colour1PictureBox = new System.Windows.Forms.PictureBox();
            this.Colour2PictureBox = new System.Windows.Forms.PictureBox();
            this.Colour3PictureBox = new System.Windows.Forms.PictureBox();
            this.Option0ComboBox = new System.Windows.Forms.ComboBox();
            this.Option1ComboBox = new System.Windows.Forms.ComboBox();
            this.Option2ComboBox = new System.Windows.Forms.ComboBox();
            this.Option3ComboBox = new System.Windows.Forms.ComboBox();
            this.Option0IntervalComboBox = new System.Windows.Forms.ComboBox();
            this.Option1IntervalComboBox = new System.Windows.Forms.ComboBox();
            this.Option2IntervalComboBox = new System.Windows.Forms.ComboBox();
            this.Option3IntervalComboBox = new System.Windows.Forms.ComboBox();
            this.Option4IntervalComboBox = new System.Windows.Forms.ComboBox();
            this.Option4ComboBox = new System.Windows.Forms.ComboBox();
            this.AxisComboBox = new System.Windows.Forms.ComboBox();
            this.AutoScaleCheckBox = new System.Windows.Forms.CheckBox();
            this.hScrollBar = new System.Windows.Forms.HScrollBar();
            this.flowLayoutPanel2 = new System.Windows.Forms.FlowLayoutPanel();
            ((System.ComponentModel.ISupportInitialize)(this.PictureBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Colour0PictureBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Colour1PictureBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Colour2PictureBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Colour3PictureBox)).BeginInit();
            this.flowLayoutPanel2.SuspendLayout();
            this.SuspendLayout();
            // 
            // PictureBox
            // 
            this.PictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.PictureBox.Location = new System.Drawing.Point(0, 0);
            this.PictureBox.Name = "PictureBox";
            this.PictureBox.Size = new System.Drawing.Size(782, 379);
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
            // Colour1PictureBox
            // 
            this.Colour1PictureBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.Colour1PictureBox.Location = new System.Drawing.Point(197, 3);
            this.Colour1PictureBox.Name = "Colour1PictureBox";
            this.Colour1PictureBox.Size = new System.Drawing.Size(10, 10);
            this.Colour1PictureBox.TabIndex = 2;
            this.Colour1PictureBox.TabStop = false;
            // 
            // Colour2PictureBox
            // 
            this.Colour2PictureBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.Colour2PictureBox.Location = new System.Drawing.Point(392, 3);
            this.Colour2PictureBox.Name = "Colour2PictureBox";
            this.Colour2PictureBox.Size = new System.Drawing.Size(10, 10);
            this.Colour2PictureBox.TabIndex = 3;
            this.Colour2PictureBox.TabStop = false;
            // 
            // Colour3PictureBox
            // 
            this.Colour3PictureBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.Colour3PictureBox.Location = new System.Drawing.Point(587, 3);
            this.Colour3PictureBox.Name = "Colour3PictureBox";
            this.Colour3PictureBox.Size = new System.Drawing.Size(10, 10);
            this.Colour3PictureBox.TabIndex = 4;
            this.Colour3PictureBox.TabStop = false;
            // 
            // Option0ComboBox
            // 
            this.Option0ComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.Option0ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Option0ComboBox.FormattingEnabled = true;
            this.Option0ComboBox.Location = new System.Drawing.Point(19, 3);
            this.Option0ComboBox.Name = "Option0ComboBox";
            this.Option0ComboBox.Size = new System.Drawing.Size(115, 21);
            this.Option0ComboBox.TabIndex = 1;
            // 
            // Option1ComboBox
            // 
            this.Option1ComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.Option1ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Option1ComboBox.FormattingEnabled = true;
            this.Option1ComboBox.Location = new System.Drawing.Point(213, 3);
            this.Option1ComboBox.Name = "Option1ComboBox";
            this.Option1ComboBox.Size = new System.Drawing.Size(115, 21);
            this.Option1ComboBox.TabIndex = 3;
            // 
            // Option2ComboBox
            // 
            this.Option2ComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.Option2ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Option2ComboBox.FormattingEnabled = true;
            this.Option2ComboBox.Location = new System.Drawing.Point(408, 3);
            this.Option2ComboBox.Name = "Option2ComboBox";
            this.Option2ComboBox.Size = new System.Drawing.Size(115, 21);
            this.Option2ComboBox.TabIndex = 5;
            // 
            // Option3ComboBox
            // 
            this.Option3ComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.Option3ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Option3ComboBox.FormattingEnabled = true;
            this.Option3ComboBox.Location = new System.Drawing.Point(603, 3);
            this.Option3ComboBox.Name = "Option3ComboBox";
            this.Option3ComboBox.Size = new System.Drawing.Size(115, 21);
            this.Option3ComboBox.TabIndex = 7;
            // 
            // Option0IntervalComboBox
            // 
            this.Option0IntervalComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.Option0IntervalComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Option0IntervalComboBox.FormattingEnabled = true;
            this.Option0IntervalComboBox.Location = new System.Drawing.Point(140, 3);
            this.Option0IntervalComboBox.Name = "Option0IntervalComboBox";
            this.Option0IntervalComboBox.Size = new System.Drawing.Size(51, 21);
            this.Option0IntervalComboBox.TabIndex = 2;
            this.Option0IntervalComboBox.SelectedIndexChanged += new System.EventHandler(this.OnLineScaleChange);
            // 
            // Option1IntervalComboBox
            // 
            this.Option1IntervalComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.Option1IntervalComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Option1IntervalComboBox.FormattingEnabled = true;
            this.Option1IntervalComboBox.Location = new System.Drawing.Point(334, 3);
            this.Option1IntervalComboBox.Name = "Option1IntervalComboBox";
            this.Option1IntervalComboBox.Size = new System.Drawing.Size(52, 21);
            this.Option1IntervalComboBox.TabIndex = 4;
            this.Option1IntervalComboBox.SelectedIndexChanged += new System.EventHandler(this.OnLineScaleChange);
            // 
            // Option2IntervalComboBox
            // 
            this.Option2IntervalComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.Option2IntervalComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Option2IntervalComboBox.FormattingEnabled = true;
            this.Option2IntervalComboBox.Location = new System.Drawing.Point(529, 3);
            this.Option2IntervalComboBox.Name = "Option2IntervalComboBox";
            this.Option2IntervalComboBox.Size = new System.Drawing.Size(52, 21);
            this.Option2IntervalComboBox.TabIndex = 6;
            this.Option2IntervalComboBox.SelectedIndexChanged += new System.EventHandler(this.OnLineScaleChange);
            // 
            // Option3IntervalComboBox
            // 
            this.Option3IntervalComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.Option3IntervalComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Option3IntervalComboBox.FormattingEnabled = true;
            this.Option3IntervalComboBox.Location = new System.Drawing.Point(724, 3);
            this.Option3IntervalComboBox.Name = "Option3IntervalComboBox";
            this.Option3IntervalComboBox.Size = new System.Drawing.Size(52, 21);
            this.Option3IntervalComboBox.TabIndex = 8;
            this.Option3IntervalComboBox.SelectedIndexChanged += new System.EventHandler(this.OnLineScaleChange);
            // 
            // Option4IntervalComboBox
            // 
            this.Option4IntervalComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.Option4IntervalComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Option4IntervalComboBox.FormattingEnabled = true;
            this.Option4IntervalComboBox.Location = new System.Drawing.Point(87, 30);
            this.Option4IntervalComboBox.Name = "Option4IntervalComboBox";
            this.Option4IntervalComboBox.Size = new System.Drawing.Size(52, 21);
            this.Option4IntervalComboBox.TabIndex = 10;
            this.Option4IntervalComboBox.SelectedIndexChanged += new System.EventHandler(this.OnZoom);
            // 
            // Option4ComboBox
            // 
            this.Option4ComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.Option4ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Option4ComboBox.FormattingEnabled = true;
            this.Option4ComboBox.Location = new System.Drawing.Point(145, 30);
            this.Option4ComboBox.Name = "Option4ComboBox";
            this.Option4ComboBox.Size = new System.Drawing.Size(60, 21);
            this.Option4ComboBox.TabIndex = 11;
            this.Option4ComboBox.SelectedIndexChanged += new System.EventHandler(this.OnOption4Changed);
            // 
            // AxisComboBox
            // 
            this.AxisComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.AxisComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.AxisComboBox.Enabled = false;
            this.AxisComboBox.FormattingEnabled = true;
            this.AxisComboBox.Location = new System.Drawing.Point(211, 30);
            this.AxisComboBox.Name = "AxisComboBox";
            this.AxisComboBox.Size = new System.Drawing.Size(38, 21);
            this.AxisComboBox.TabIndex = 12;
            this.AxisComboBox.Visible = false;
            this.AxisComboBox.SelectedIndexChanged += new System.EventHandler(this.OnAxisDataChanged);
            // 
            // AutoScaleCheckBox
            // 
            this.AutoScaleCheckBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.AutoScaleCheckBox.AutoSize = true;
            this.AutoScaleCheckBox.Location = new System.Drawing.Point(3, 34);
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
            this.hScrollBar.Location = new System.Drawing.Point(252, 37);
            this.hScrollBar.Name = "hScrollBar";
            this.hScrollBar.Size = new System.Drawing.Size(462, 17);
            this.hScrollBar.TabIndex = 13;
            this.hScrollBar.Scroll += new System.Windows.Forms.ScrollEventHandler(this.OnScroll);
            // 
            // flowLayoutPanel2
            // 
            this.flowLayoutPanel2.Anchor= ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom| System.Windows.Forms.AnchorStyles.Left)));
            this.flowLayoutPanel2.Controls.Add(this.Colour0PictureBox);
            this.flowLayoutPanel2.Controls.Add(this.Option0ComboBox);
            this.flowLayoutPanel2.Controls.Add(this.Option0IntervalComboBox);
            this.flowLayoutPanel2.Controls.Add(this.Colour1PictureBox);
            this.flowLayoutPanel2.Controls.Add(this.Option1ComboBox);
            this.flowLayoutPanel2.Controls.Add(this.Option1IntervalComboBox);
            this.flowLayoutPanel2.Controls.Add(this.Colour2PictureBox);
            this.flowLayoutPanel2.Controls.Add(this.Option2ComboBox);
            this.flowLayoutPanel2.Controls.Add(this.Option2IntervalComboBox);
            this.flowLayoutPanel2.Controls.Add(this.Colour3PictureBox);
            this.flowLayoutPanel2.Controls.Add(this.Option3ComboBox);
            this.flowLayoutPanel2.Controls.Add(this.Option3IntervalComboBox);
            this.flowLayoutPanel2.Controls.Add(this.AutoScaleCheckBox);
            this.flowLayoutPanel2.Controls.Add(this.Option4IntervalComboBox);
            this.flowLayoutPanel2.Controls.Add(this.Option4ComboBox);
            this.flowLayoutPanel2.Controls.Add(this.AxisComboBox);
            this.flowLayoutPanel2.Controls.Add(this.hScrollBar);
            this.flowLayoutPanel2.Location = new System.Drawing.Point(1, 380);
            this.flowLayoutPanel2.Name = "flowLayoutPanel2";
            this.flowLayoutPanel2.Size = new System.Drawing.Size(781, 75);
            this.flowLayoutPanel2.TabIndex = 14;
            // 
            // GraphForm
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.ClientSize = new System.Drawing.Size(783, 456);
            this.Controls.Add(this.flowLayoutPanel2);
            this.Controls.Add(this.PictureBox);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(799, 494);
            this.Name = "GraphForm";
            this.Text = "Graph";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.OnClosing);
            this.Load += new System.EventHandler(this.OnLoad);
            this.Resize += new System.EventHandler(this.OnResize);
            ((System.ComponentModel.ISupportInitialize)(this.PictureBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Colour0PictureBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Colour1PictureBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Colour2PictureBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Colour3PictureBox)).EndInit();
            this.flowLayoutPanel2.ResumeLayout(false);
            this.flowLayoutPanel2.PerformLayout();
            this.ResumeLayout(false);
        }

        #endregion

        /// <summary>
        /// Records how much larger the form is than the picture box, so OnResize can keep that
        /// margin; for example, a 799-pixel form with a 782-pixel box gives an X offset of 17.
        /// </summary>
        private void OnLoad(object sender, EventArgs e)
        {
            m_nPictureBoxXOffset = this.Width - PictureBox.Width;
            m_nPictureBoxYOffset = this.Height - PictureBox.Height;

            this.AutoScaleCheckBox.Checked = m_bAutoScale;
            this.hScrollBar.Enabled = false;

            // This must run before any drawing, because DrwBorder and DrwLin take their bitmap
            // from PictureBox.Image.
            this.CreateBitmapAndDraw();
        }

        /// <summary>
        /// Grows the picture box with the form, rebuilds the bitmap and replots the data already on
        /// display.
        /// </summary>
        private void OnResize(object sender, EventArgs e)
        {
            this.PictureBox.Width = this.Width - m_nPictureBoxXOffset;
            this.PictureBox.Height = this.Height - m_nPictureBoxYOffset;
            this.CreateBitmapAndDraw();
            // A count of 0 leaves the active count unchanged, the full flag takes the redraw path,
            // and the skip flag stops a buffer swap, so only the display buffer is replotted.
            this.AddData(0, true, m_pOutputAxisIndexes, true);
        }

        /// <summary>
        /// Returns the type code for trace 0, or 0 for None or no selection; for example, index 7
        /// gives 13 in single-axis mode and 7 in multi-axis mode, because the two tables differ.
        /// </summary>
        public unsafe int GetParam0()
        {
            if (this.Option0ComboBox.SelectedIndex > 0)
            {
                if (m_nNumAxes > 1) return m_nMultiAxisComboBoxTypeValues[this.Option0ComboBox.SelectedIndex];
                else return m_nComboBoxTypeValues[this.Option0ComboBox.SelectedIndex];
            }
            else return 0;
        }

        /// <summary>
        /// Same lookup as GetParam0, for trace 1.
        /// </summary>
        public unsafe int GetParam1()
        {
            if (this.Option1ComboBox.SelectedIndex > 0)
            {
                if (m_nNumAxes > 1) return m_nMultiAxisComboBoxTypeValues[this.Option1ComboBox.SelectedIndex];
                else return m_nComboBoxTypeValues[this.Option1ComboBox.SelectedIndex];
            }
            else return 0;
        }

        /// <summary>
        /// Same lookup as GetParam0, for trace 2.
        /// </summary>
        public unsafe int GetParam2()
        {
            if (this.Option2ComboBox.SelectedIndex > 0)
            {
                if (m_nNumAxes > 1) return m_nMultiAxisComboBoxTypeValues[this.Option2ComboBox.SelectedIndex];
                else return m_nComboBoxTypeValues[this.Option2ComboBox.SelectedIndex];
            }
            else return 0;
        }

        /// <summary>
        /// Same lookup as GetParam0, for trace 3.
        /// </summary>
        public unsafe int GetParam3()
        {
            if (this.Option3ComboBox.SelectedIndex > 0)
            {
                if (m_nNumAxes > 1) return m_nMultiAxisComboBoxTypeValues[this.Option3ComboBox.SelectedIndex];
                else return m_nComboBoxTypeValues[this.Option3ComboBox.SelectedIndex];
            }
            else return 0;
        }

        /// <summary>
        /// Maps the zoom combo index to a magnification, so index 3 gives 10; index 0 and no
        /// selection both give 1.
        /// </summary>
        public int GetZoomScale()
        {
            if (this.Option4IntervalComboBox.SelectedIndex > 0)
            {
                // Subtracting one aligns the cases with combo indexes 1 to 6, the entries 2 to
                // 100.
                switch (this.Option4IntervalComboBox.SelectedIndex - 1)
                {
                    case 0: return 2;
                    case 1: return 5;
                    case 2: return 10;
                    case 3: return 20;
                    case 4: return 50;
                    case 5: return 100;
                }
            }
            return 1;
        }

        /// <summary>
        /// Tells the master this window is going away; the close is not cancelled.
        /// </summary>
        private void OnClosing(object sender, FormClosingEventArgs e)
        {
            m_Master.OnGraphClosed();
        }

        /// <summary>
        /// Fills the localised prompt strings with their type codes. The codes are not the list
        /// positions beyond index 6: for example, Ideal axis velocity is code 13 and Axis excess
        /// lag is code 110.
        /// </summary>
        private unsafe void LoadPrompts()
        {
            this.Text = m_Master.GetPrompt(AxisTunerForm.ID_GRAPH, "Graph");
            this.AutoScaleCheckBox.Text = m_Master.GetPrompt(AxisTunerForm.ID_AUTO_SCALE, "Auto Scale");
            this.m_ComboBoxStrings[0] = m_Master.GetPrompt(AxisTunerForm.ID_NONE, "None");
            this.m_nComboBoxTypeValues[0] = 0;
            this.m_ComboBoxStrings[1] = m_Master.GetPrompt(AxisTunerForm.ID_ACTUAL_AXIS_POSITION, "Actual axis position");
            this.m_nComboBoxTypeValues[1] = 1;
            this.m_ComboBoxStrings[2] = m_Master.GetPrompt(AxisTunerForm.ID_MODEL_AXIS_POSITION, "Model axis position");
            this.m_nComboBoxTypeValues[2] = 2;
            this.m_ComboBoxStrings[3] = m_Master.GetPrompt(AxisTunerForm.ID_IDEAL_AXIS_POSITION, "Ideal axis position");
            this.m_nComboBoxTypeValues[3] = 3;
            this.m_ComboBoxStrings[4] = m_Master.GetPrompt(AxisTunerForm.ID_AXIS_LAG, "Axis lag");
            this.m_nComboBoxTypeValues[4] = 4;
            this.m_ComboBoxStrings[5] = m_Master.GetPrompt(AxisTunerForm.ID_ACTUAL_AXIS_VELOCITY, "Actual axis velocity");
            this.m_nComboBoxTypeValues[5] = 5;
            this.m_ComboBoxStrings[6] = m_Master.GetPrompt(AxisTunerForm.ID_MODEL_AXIS_VELOCITY, "Model axis velocity");
            this.m_nComboBoxTypeValues[6] = 6;
            this.m_ComboBoxStrings[7] = m_Master.GetPrompt(AxisTunerForm.ID_IDEAL_AXIS_VELOCITY, "Ideal axis velocity");
            this.m_nComboBoxTypeValues[7] = 13;
            this.m_ComboBoxStrings[8] = m_Master.GetPrompt(AxisTunerForm.ID_AXIS_EXCESS_LAG, "Axis excess lag");
            this.m_nComboBoxTypeValues[8] = 110;
            this.m_ComboBoxStrings[9] = m_Master.GetPrompt(AxisTunerForm.ID_ACTUAL_AXIS_ANALOG, "Actual axis analog");
            this.m_nComboBoxTypeValues[9] = 7;
            this.m_ComboBoxStrings[10] = m_Master.GetPrompt(AxisTunerForm.ID_AUX_AXIS_POSITION, "Aux axis position");
            this.m_nComboBoxTypeValues[10] = 11;
            this.m_ComboBoxStrings[11] = m_Master.GetPrompt(AxisTunerForm.ID_AUX_AXIS_VELOCITY, "Aux axis velocity");
            this.m_nComboBoxTypeValues[11] = 12;
            this.m_ComboBoxStrings[12] = m_Master.GetPrompt(AxisTunerForm.ID_INT_LATENCY_TIME, "Int latency time");
            this.m_nComboBoxTypeValues[12] = 101;
            this.m_ComboBoxStrings[13] = m_Master.GetPrompt(AxisTunerForm.ID_INT_SERVICE_TIME, "Int service time");
            this.m_nComboBoxTypeValues[13] = 102;
            this.m_ComboBoxStrings[14] = m_Master.GetPrompt(AxisTunerForm.ID_INT_SERVO_TIME, "Int servo time");
            this.m_nComboBoxTypeValues[14] = 103;
            this.m_ComboBoxStrings[15] = m_Master.GetPrompt(AxisTunerForm.ID_X_DEFLECTION, "x deflection");
            this.m_nComboBoxTypeValues[15] = 104;
            this.m_ComboBoxStrings[16] = m_Master.GetPrompt(AxisTunerForm.ID_Y_DEFLECTION, "y deflection");
            this.m_nComboBoxTypeValues[16] = 105;
            this.m_ComboBoxStrings[17] = m_Master.GetPrompt(AxisTunerForm.ID_Z_DEFLECTION, "z deflection");
            this.m_nComboBoxTypeValues[17] = 106;
            this.m_ComboBoxStrings[18] = m_Master.GetPrompt(AxisTunerForm.ID_X_FILTERED_DEFLECTION, "x filtered deflection");
            this.m_nComboBoxTypeValues[18] = 107;
            this.m_ComboBoxStrings[19] = m_Master.GetPrompt(AxisTunerForm.ID_Y_FILTERED_DEFLECTION, "y filtered deflection");
            this.m_nComboBoxTypeValues[19] = 108;
            this.m_ComboBoxStrings[20] = m_Master.GetPrompt(AxisTunerForm.ID_Z_FILTERED_DEFLECTION, "z filtered deflection");
            this.m_nComboBoxTypeValues[20] = 109;
            // Index 0 is Time and index 1 is Position, which matches the case numbers in AddData
            // and GraphRedraw.
            this.Option4ComboBox.Items.Add(m_Master.GetPrompt(AxisTunerForm.ID_TIME, "Time"));
            this.Option4ComboBox.Items.Add(m_Master.GetPrompt(AxisTunerForm.ID_POSITION, "Position"));
            // This fires OnOption4Changed, but m_bFifoFull is still false, so nothing is drawn
            // yet.
            this.Option4ComboBox.SelectedIndex = 0;
            this.AllAxesPrompt = m_Master.GetPrompt(AxisTunerForm.ID_ALL, "All");
            // The multi-axis list has only ten entries and leaves out ideal velocity, excess lag,
            // the interrupt times and the deflections; this is why SetAxisList clamps selections
            // above 9.
            this.m_MultiAxisComboBoxStrings[0] = m_Master.GetPrompt(AxisTunerForm.ID_NONE, "None");
            this.m_nMultiAxisComboBoxTypeValues[0] = 0;
            this.m_MultiAxisComboBoxStrings[1] = m_Master.GetPrompt(AxisTunerForm.ID_ACTUAL_AXIS_POSITION, "Actual axis position");
            this.m_nMultiAxisComboBoxTypeValues[1] = 1;
            this.m_MultiAxisComboBoxStrings[2] = m_Master.GetPrompt(AxisTunerForm.ID_MODEL_AXIS_POSITION, "Model axis position");
            this.m_nMultiAxisComboBoxTypeValues[2] = 2;
            this.m_MultiAxisComboBoxStrings[3] = m_Master.GetPrompt(AxisTunerForm.ID_IDEAL_AXIS_POSITION, "Ideal axis position");
            this.m_nMultiAxisComboBoxTypeValues[3] = 3;
            this.m_MultiAxisComboBoxStrings[4] = m_Master.GetPrompt(AxisTunerForm.ID_AXIS_LAG, "Axis lag");
            this.m_nMultiAxisComboBoxTypeValues[4] = 4;
            this.m_MultiAxisComboBoxStrings[5] = m_Master.GetPrompt(AxisTunerForm.ID_ACTUAL_AXIS_VELOCITY, "Actual axis velocity");
            this.m_nMultiAxisComboBoxTypeValues[5] = 5;
            this.m_MultiAxisComboBoxStrings[6] = m_Master.GetPrompt(AxisTunerForm.ID_MODEL_AXIS_VELOCITY, "Model axis velocity");
            this.m_nMultiAxisComboBoxTypeValues[6] = 6;
            this.m_MultiAxisComboBoxStrings[7] = m_Master.GetPrompt(AxisTunerForm.ID_ACTUAL_AXIS_ANALOG, "Actual axis analog");
            this.m_nMultiAxisComboBoxTypeValues[7] = 7;
            this.m_MultiAxisComboBoxStrings[8] = m_Master.GetPrompt(AxisTunerForm.ID_AUX_AXIS_POSITION, "Aux axis position");
            this.m_nMultiAxisComboBoxTypeValues[8] = 11;
            this.m_MultiAxisComboBoxStrings[9] = m_Master.GetPrompt(AxisTunerForm.ID_AUX_AXIS_VELOCITY, "Aux axis velocity");
            this.m_nMultiAxisComboBoxTypeValues[9] = 12;
        }

        /// <summary>
        /// Adds nCount to the active buffer's count. When bFifoFull is set, it optionally swaps
        /// buffers, reads the update rate and redraws the display buffer in the mode chosen by
        /// Option4ComboBox.
        /// </summary>
        public unsafe void AddData(int nCount, bool bFifoFull, int* pOutputAxisIndexes, bool bSkipBufferUpdate)
        {
            // The count is added before any swap, so samples reported in the same call move to the
            // display side with the swap.
            m_nFifoIndex[m_nActiveBuffer] += nCount;
            m_pOutputAxisIndexes = pOutputAxisIndexes;

            if (bFifoFull)
            {
                // OnResize passes true here to replot the current display buffer without
                // exchanging buffers.
                if (!bSkipBufferUpdate)
                {
                    // Swap the buffers after new data has arrived
                    m_nActiveBuffer ^= 1;
                    m_nDisplayBuffer ^= 1;
                }

                double dUpdRate = _libn5api_wrapperPINVOKE.Velbetor_Get_System_Update_Rate();
                // The rate is divided by 1e9; a value of 0 or less skips drawing, but the display
                // flag below is still set.
                dUpdRate /= 1000000000;
                m_dUpdRate = dUpdRate;
                // Get the axis update rate and check it is valid. If not we have no data.
                if (dUpdRate > 0.0)
                {
                    if (m_nFifoIndex[m_nDisplayBuffer] != 0)
                    {
                        // Only do a redraw if we have some data.
                        switch (this.Option4ComboBox.SelectedIndex)
                        {
                            case 0: // Time
                                {
                                    // For a count of 10 and a rate of 0.5, this gives (10*0.5 +
                                    // 1.0) / 0.5 = 12.
                                    int PointsToPlot = (int)((m_nFifoIndex[m_nDisplayBuffer] * dUpdRate + 1.0) / dUpdRate);
                                    // 30000 is the length of one series in a buffer.
                                    if (PointsToPlot > 30000) PointsToPlot = 30000;
                                    if (m_nNumAxes > 1) MultiGraphPlot(m_FifoData[m_nDisplayBuffer], dUpdRate, PointsToPlot);
                                    else GraphPlot(m_FifoData[m_nDisplayBuffer], dUpdRate, PointsToPlot);
                                }
                                break;
                            case 1: // Position
                                {
                                    // Position mode uses the raw sample count.
                                    int PointsToPlot = m_nFifoIndex[m_nDisplayBuffer];
                                    if (PointsToPlot > 30000) PointsToPlot = 30000;
                                    if (m_nNumAxes > 1) MultiGraphPlot(m_FifoData[m_nDisplayBuffer], dUpdRate, PointsToPlot);
                                    else GraphPlot(m_FifoData[m_nDisplayBuffer], dUpdRate, PointsToPlot);
                                }
                                break;
                        }
                    }
                }
                // Marking the display buffer full is what later lets the axis, zoom, scroll and
                // scale handlers redraw.
                m_bFifoFull[m_nDisplayBuffer] = true;
            }
        }

        /// <summary>
        /// Single-axis path: redraws with the multi-axis flag off.
        /// </summary>
        private unsafe void GraphPlot(double* data, double interv, int nsamp)
        {
            GraphRedraw(data, interv, false);
        }

        /// <summary>
        /// Multi-axis path: GenerateAggregateData runs before the redraw, which is made with the
        /// multi-axis flag on.
        /// </summary>
        private unsafe void MultiGraphPlot(double* data, double interv, int nsamp)
        {
            GenerateAggregateData();
            GraphRedraw(data, interv, true);
        }

        /// <summary>
        /// Works out the visible sample window from m_lZmFactor and the stored scroll value, stores
        /// the X limits and the scroll maximum, and then plots the display buffer against time or
        /// position.
        /// </summary>
        private unsafe void GraphRedraw(double* data, double interv, bool bMulti)
        {
            double XMax, XMin, SMax;
            // prevscroll stays 0 until a scroll maximum exists, which avoids dividing by zero on
            // the first draw.
            double prevscroll = 0;

            // Save the old scroll position relative to the scroll maximum
            if (m_dSMax > 0.0) prevscroll = (double)this.GetScrollVal() / this.GetScrollMax();

            // With no samples, only the border and a refresh are done.
            if (m_nFifoIndex[m_nDisplayBuffer] == 0)
            {
                // No data, so redraw the border and clear the graph
                DrwBorder();
                GraphRefresh();
            }
            else
            {
                switch (this.Option4ComboBox.SelectedIndex)
                {
                    case 0: // Time
                        {
                            m_dSampleInterval = interv;
                            // In Time mode, nothing is plotted unless the sample interval is
                            // positive.
                            if (interv > 0)
                            {
                                int PointsToPlot = m_nFifoIndex[m_nDisplayBuffer];
                                // For example, with 1000 points and zoom 2 (factor 1, graph scale
                                // 50), SMax is 500; a scroll value of 25 gives XMin 25/50*500 =
                                // 250 and XMax 750.
                                SMax = (double)PointsToPlot / (m_lZmFactor + 1);
                                XMin = (double)GetScrollVal() / (double)m_lGraphScFactor * SMax;
                                XMax = XMin + SMax;
                                // The two checks slide the window back inside 0 to PointsToPlot
                                // while keeping its width.
                                if (XMin < 0)
                                {
                                    XMax -= XMin;
                                    XMin = 0;
                                }
                                if (XMax > PointsToPlot)
                                {
                                    XMin += PointsToPlot - XMax;
                                    XMax = PointsToPlot;
                                }
                                // An XMax equal to the count would be one past the last sample, so
                                // it becomes the last index.
                                if (XMax == PointsToPlot) XMax -= 1;
                                SetXAxisMax(XMax);
                                SetXAxisMin(XMin);
                                // For the example above, the scroll maximum is (1000/500 - 1) * 50
                                // = 50.
                                SetScrollMax(( ((double)PointsToPlot) / ((double) SMax) - 1) * m_lGraphScFactor);
                                // The scroll value is restored at the same fraction of the new
                                // maximum, so a redraw after new data keeps the view's relative
                                // position.
                                this.SetScrollVal(GetScrollMax() * prevscroll);
                                PlotYAgainstTime(data);
                            }
                        }
                        break;
                    case 1: // Position
                        {
                            int PointsToPlot = m_nFifoIndex[m_nDisplayBuffer];
                            SMax = (double)PointsToPlot / (m_lZmFactor + 1);
                            XMin = (double)GetScrollVal() / m_lGraphScFactor * SMax;
                            // In Position mode the window ends one sample earlier than in Time
                            // mode.
                            XMax = XMin + SMax - 1;
                            if (XMin < 0)
                            {
                                XMax -= XMin;
                                XMin = 0;
                            }
                            if (XMax > PointsToPlot)
                            {
                                XMin += PointsToPlot - XMax;
                                XMax = PointsToPlot;
                            }
                            if (XMax == PointsToPlot) XMax -= 1;
                            SetXAxisMax(XMax);
                            SetXAxisMin(XMin);
                            SetScrollMax((((double)PointsToPlot) / ((double)SMax) - 1) * m_lGraphScFactor);
                            this.SetScrollVal(GetScrollMax() * prevscroll);
                            PlotYAgainstPosition(data);
                        }
                        break;
                }
            }
        }

        /// <summary>
        /// Clears only the active side. After a swap, the new active buffer still holds the count
        /// from its previous turn on display until this is called.
        /// </summary>
        public unsafe void ResetData()
        {
            m_nFifoIndex[m_nActiveBuffer] = 0;
            m_bFifoFull[m_nActiveBuffer] = false;
        }

        /// <summary>
        /// The producer writes samples here, using the series layout of 30000 doubles per series.
        /// </summary>
        public unsafe double* GetBuffer()
        {
            return m_FifoData[m_nActiveBuffer];
        }

        public unsafe int GetCount()
        {
            // Returns the count accumulated so far in the active buffer.
            return m_nFifoIndex[m_nActiveBuffer];
        }

        public double GetXAxisMax()
        {
            return m_dXMax;
        }

        /// <summary>
        /// The setters only store values; no redraw happens here.
        /// </summary>
        public void SetXAxisMax(double NewMax)
        {
            if (NewMax != m_dXMax)
            {
                m_dXMax = NewMax;
            }
        }

        public double GetYAxisMax()
        {
            return m_dYMax;
        }

        public void SetYAxisMax(double NewMax)
        {
            if (NewMax != m_dYMax)
            {
                m_dYMax = NewMax;
            }
        }

        public double GetXAxisMin()
        {
            return m_dXMin;
        }

        public void SetXAxisMin(double NewMin)
        {
            if (NewMin != m_dXMin)
            {
                m_dXMin = NewMin;
            }
        }

        public double GetScrollMax()
        {
            return m_dSMax;
        }

        /// <summary>
        /// Set by GraphRedraw from the window width, in the same units as the scroll value.
        /// </summary>
        public void SetScrollMax(double NewMax)
        {
            if (NewMax != m_dSMax)
            {
                m_dSMax = NewMax;
            }
        }

        public double GetScrollVal()
        {
            return m_dSVal;
        }

        /// <summary>
        /// Only the stored value changes; hScrollBar.Value is not moved.
        /// </summary>
        public void SetScrollVal(double newval)
        {
            if (newval != m_dSVal)
            {
                m_dSVal = newval;
            }
        }

        //
        // DrwBorder draws the graph border and calls DrwScale to draw the axis markings.
        //
        private void DrwBorder()
        {
            // Needs the bitmap created by CreateBitmapAndDraw, or the cast yields null and
            // FromImage fails.
            Bitmap BitMap = (Bitmap)this.PictureBox.Image;

            // draw axis
            System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(BitMap);

            Pen pen = new Pen(Color.White);
            int ytemp = (int)m_dyBorder;
            int xtemp = m_lxoffset;
            // The vertical axis is drawn at the left margin and inset by m_dyBorder at the top and
            // bottom.
            g.DrawLine(pen, xtemp, ytemp, xtemp, BitMap.Height - ytemp);
            // The horizontal axis is drawn m_dyBorder above the bottom edge and is inset by the
            // left margin at both ends.
            g.DrawLine(pen, m_lxoffset, BitMap.Height - (int)m_dyBorder,
                BitMap.Width - m_lxoffset, BitMap.Height - (int)m_dyBorder);

            DrwScale();
        }

        //
        // GraphRefresh repaints the graph picture box.
        //
        private void GraphRefresh()
        {
            // Repaints the picture box so the bitmap changes become visible.
            this.PictureBox.Refresh();
        }

        //
        // FindMax looks through the buffer of data and finds the maximum value.
        //
        private unsafe double FindMax(double* data)
        {
            // Returns the largest absolute value across the four traces of the selected axis
            // group, after each trace's scale multiplier; for example, a sample of -3 with a
            // multiplier of 0.5 counts as 1.5.
            double tempval, MaxVal = 0;

            int nAxisIndex = GetAxisIndex();
            // For axis group 10, the traces start at series 11, that is 11*30000 doubles in.
            double* series = data + (nAxisIndex + 1) * 30000;

            for (int j = 0; j < 4; j++, series += 30000)
            {
                tempval = 1.0;
                switch (j)
                {
                    case 0:
                        // With no selection, the trace keeps a multiplier of 1.0.
                        if (this.Option0IntervalComboBox.SelectedIndex != -1)
                            tempval = m_pScaleValues[this.Option0IntervalComboBox.SelectedIndex];
                        break;
                    case 1:
                        if (this.Option1IntervalComboBox.SelectedIndex != -1)
                            tempval = m_pScaleValues[this.Option1IntervalComboBox.SelectedIndex];
                        break;
                    case 2:
                        if (this.Option2IntervalComboBox.SelectedIndex != -1)
                            tempval = m_pScaleValues[this.Option2IntervalComboBox.SelectedIndex];
                        break;
                    case 3:
                        if (this.Option3IntervalComboBox.SelectedIndex != -1)
                            tempval = m_pScaleValues[this.Option3IntervalComboBox.SelectedIndex];
                        break;
                }
                double* dtemp = series;

                // Reads the display buffer's count of samples from each series.
                for (int i = 0; i < m_nFifoIndex[m_nDisplayBuffer]; i++, dtemp++)
                {
                    // Track the largest value
                    double atmp = Math.Abs(tempval * (*dtemp));
                    if (atmp > Math.Abs(MaxVal)) MaxVal = atmp;
                }
            }
            // An all-zero or empty buffer returns 1.0, so callers never get a zero range.
            return MaxVal > 0 ? MaxVal : 1.0;
        }

        //
        // GetAxisIndex returns the currently selected axis index for single axis or the
        // aggregate group for all axes.
        // For single axis the return value will be 0 and for all axes it will be 20.
        // 
        private int GetAxisIndex()
        {
            // In multi-axis mode each axis owns five series; for example, axis 2 gives group 10.
            if (m_bShowAll) return 20;
            else if (m_nNumAxes > 1) return m_nAxisIndex * 5;
            else return 0;
        }

        //
        // DrwLin is a support routine which checks that points are within the graph
        // boundary then draws the line.
        //
        private void DrwLin(int XPos, int NXPos, int YPos, int NYPos, System.Drawing.Color Colour, System.Drawing.Graphics g)
        {
            // Shifts the endpoints by the graph offsets, clamps them into the bitmap and draws one
            // segment in the given colour.
            Bitmap BitMap;

            Pen TempBrush = new Pen(Colour);

            int ytemp, ntemp, lLeft, lRight, lUp, lDown;

            BitMap = (Bitmap)this.PictureBox.Image;

            int m_lXOffset = m_lxoffset;
            // For example, an X offset of 40 and an XPos of 10 give pixel 50.
            lLeft = m_lXOffset + XPos;
            lRight = m_lXOffset + NXPos;
            int m_lYOffset = m_lyoffset;
            // Y is subtracted from the baseline so larger values draw higher; for example, a
            // baseline of 300 and a YPos of 20 give row 280.
            lUp = m_lYOffset - YPos;
            lDown = m_lYOffset - NYPos;

            // Points outside the bitmap are pinned to its edge (0 to Width, 0 to Height) rather
            // than dropped, so a segment that leaves the graph runs along the edge.
            if (lLeft < 0)
            {
                lLeft = 0;
            }
            if (lLeft >= BitMap.Width)
            {
                lLeft = BitMap.Width;
            }
            if (lRight < 0)
            {
                lRight = 0;
            }
            if (lRight >= BitMap.Width)
            {
                lRight = BitMap.Width;
            }
            if (lUp < 0)
            {
                lUp = 0;
            }
            if (lUp >= BitMap.Height)
            {
                lUp = BitMap.Height;
            }
            if (lDown < 0)
            {
                lDown = 0;
            }
            if (lDown >= BitMap.Height)
            {
                lDown = BitMap.Height;
            }

            g.DrawLine(TempBrush, lLeft, lUp, lRight, lDown);
        }


        /// <summary>
        /// Switches the trace combos between the 21-entry single-axis list and the 10-entry
        /// multi-axis list when the axis count changes, keeping the selections, and refills the
        /// axis picker in multi-axis mode.
        /// </summary>
        public unsafe void SetAxisList(int nNumAxes, int* nAxisList, string[] AxisNames)
        {
            bool bFull = true;

            int i, j, lIndex;
            int tempidx0, tempidx1, tempidx2, tempidx3;
            bool bAxes, bNewAxes;

            bool gotfull = false;

            bNewAxes = false;
            bAxes = false;

            if (nNumAxes == 1) bAxes = true;
            // This tests the count before the update, so it is true when the form is leaving
            // single-axis mode.
            if (m_nNumAxes == 1) bNewAxes = true;

            tempidx0 = Option0ComboBox.SelectedIndex;
            tempidx1 = Option1ComboBox.SelectedIndex;
            tempidx2 = Option2ComboBox.SelectedIndex;
            tempidx3 = Option3ComboBox.SelectedIndex;

            // Nothing is rebuilt when the count is unchanged.
            if (m_nNumAxes != nNumAxes) gotfull = true;
            m_nNumAxes = nNumAxes;

            if (gotfull == bFull)
            {
                // When going from one axis to several, selections above 9 would not exist in the
                // shorter list, so for example index 15 becomes None.
                if ((!bAxes) && (bNewAxes == bFull))
                {
                    if (tempidx0 > 9) tempidx0 = 0;
                    if (tempidx1 > 9) tempidx1 = 0;
                    if (tempidx2 > 9) tempidx2 = 0;
                    if (tempidx3 > 9) tempidx3 = 0;
                }

                if (nNumAxes > 1)
                {
                    this.AxisComboBox.Items.Clear();

                    // Axis i gets series group i*5, so three axes give 0, 5 and 10.
                    for (i = 0, lIndex = 0; i < nNumAxes; i++, lIndex += 5)
                    {
                        this.AxisComboBox.Items.Add(AxisNames[i]);
                        m_nMultiAxisIndexes[i] = lIndex;
                    }
                    // The All entry sits at index nNumAxes, which OnAxisDataChanged treats as
                    // show-all.
                    this.AxisComboBox.Items.Add(AllAxesPrompt);
                    this.AxisComboBox.Enabled = true;
                    this.AxisComboBox.Visible = true;
                    // This fires OnAxisDataChanged, which resets the axis index and show-all
                    // state.
                    this.AxisComboBox.SelectedIndex = 0;

                    this.Option0ComboBox.Items.Clear();
                    this.Option1ComboBox.Items.Clear();
                    this.Option2ComboBox.Items.Clear();
                    this.Option3ComboBox.Items.Clear();
                    for (i = 0; i < 10; i++)
                    {
                        this.Option0ComboBox.Items.Add(m_MultiAxisComboBoxStrings[i]);
                        this.Option1ComboBox.Items.Add(m_MultiAxisComboBoxStrings[i]);
                        this.Option2ComboBox.Items.Add(m_MultiAxisComboBoxStrings[i]);
                        this.Option3ComboBox.Items.Add(m_MultiAxisComboBoxStrings[i]);
                    }
                    // Clearing the items resets each selection, so the saved indexes are put back
                    // here.
                    this.Option0ComboBox.SelectedIndex = tempidx0;
                    this.Option1ComboBox.SelectedIndex = tempidx1;
                    this.Option2ComboBox.SelectedIndex = tempidx2;
                    this.Option3ComboBox.SelectedIndex = tempidx3;
                }
                else
                {
                    this.AxisComboBox.Items.Clear();
                    this.AxisComboBox.Enabled = false;
                    this.AxisComboBox.Visible = false;
                    // Outside multi-axis mode only group 0 is used.
                    m_nAxisIndex = 0;

                    this.Option0ComboBox.Items.Clear();
                    this.Option1ComboBox.Items.Clear();
                    this.Option2ComboBox.Items.Clear();
                    this.Option3ComboBox.Items.Clear();
                    // Going back to the 21-entry list needs no clamp, because it is a superset in
                    // index range.
                    for (j = 0; j < 21; j++)
                    {
                        this.Option0ComboBox.Items.Add(m_ComboBoxStrings[j]);
                        this.Option1ComboBox.Items.Add(m_ComboBoxStrings[j]);
                        this.Option2ComboBox.Items.Add(m_ComboBoxStrings[j]);
                        this.Option3ComboBox.Items.Add(m_ComboBoxStrings[j]);
                    }
                    this.Option0ComboBox.SelectedIndex = tempidx0;
                    this.Option1ComboBox.SelectedIndex = tempidx1;
                    this.Option2ComboBox.SelectedIndex = tempidx2;
                    this.Option3ComboBox.SelectedIndex = tempidx3;
                }
            }
        }


        /// <summary>
        /// Reads the axis picker: an index of nNumAxes selects show-all, and any index outside 0 to
        /// nNumAxes-1 sets the axis index to 0; for example, with three axes index 3 shows all with
        /// m_nAxisIndex 0. It then redraws if the display buffer has data.
        /// </summary>
        private unsafe void OnAxisDataChanged(object sender, EventArgs e)
        {
            int tempidx = this.AxisComboBox.SelectedIndex;
            
            m_nAxisIndex = tempidx;
            m_bShowAll = false;
            int templ = m_nNumAxes;
            if (tempidx == templ) m_bShowAll = true;
            if (tempidx < 0 || tempidx > (templ - 1)) m_nAxisIndex = 0;

            // Redraws only once the display buffer is flagged full, axes are known, and it holds
            // samples.
            if (m_bFifoFull[m_nDisplayBuffer] && templ > 0 && m_nFifoIndex[m_nDisplayBuffer] > 0)
            {
                GraphRedraw(m_FifoData[m_nDisplayBuffer], m_dSampleInterval, templ > 1);
            }
        }

        public int GetDefaultAxisIndex()
        {
            return m_nAxisIndex;
        }

        /// <summary>
        /// Turns the zoom selection into m_lZmFactor and m_lGraphScFactor, sets up the scroll bar,
        /// and redraws from the left edge.
        /// </summary>
        private unsafe void OnZoom(object sender, EventArgs e)
        {
            int newzoom = GetZoomScale() - 1;
            if (newzoom != 0)
            {
                this.hScrollBar.Enabled = true;
                this.hScrollBar.Value = 0;
                this.hScrollBar.Minimum = 0;
                int ns = newzoom + 1;
                // Integer division: zoom 5 gives SmallChange 2 and LargeChange 20.
                this.hScrollBar.SmallChange = 10 / ns;
                this.hScrollBar.LargeChange = 100 / ns;
                this.hScrollBar.Maximum = 100 - 0;
            }
            else
            {
                this.hScrollBar.Enabled = false;
                this.hScrollBar.Value = 0;
                this.hScrollBar.Maximum = 100 - 0;
              }

            // The scroll value is reset so the next window starts at sample 0.
            this.SetScrollVal(0);

            // For zoom 5, the factor becomes 4 and the graph scale becomes 100/5 = 20, which makes
            // the scroll maximum (5 - 1)*20 = 80, matching the largest bar position of 100 - 20 +
            // 1 = 81 closely.
            if ((newzoom != m_lZmFactor) && (newzoom <= 100))
            {
                m_lZmFactor = newzoom;
                m_lGraphScFactor = 100 / (newzoom + 1);
                int i = m_nDisplayBuffer;
                if (m_bFifoFull[i])
                {
                    int totalchannels = m_nNumAxes;
                    if (totalchannels > 0 && m_nFifoIndex[i] > 0)
                    {
                        GraphRedraw(m_FifoData[i], m_dSampleInterval, totalchannels > 1);
                    }
               }
            }
        }

        /// <summary>
        /// Copies the checkbox state and redraws under the same conditions as the other handlers.
        /// </summary>
        private unsafe void OnAutoScale(object sender, EventArgs e)
        {
            m_bAutoScale = this.AutoScaleCheckBox.Checked;

            int i = m_nDisplayBuffer;
            if (m_bFifoFull[i])
            {
                int totalchannels = m_nNumAxes;
                if (totalchannels > 0 && m_nFifoIndex[i] > 0)
                {
                    GraphRedraw(m_FifoData[i], m_dSampleInterval, totalchannels > 1);
               }
            }
        }

        /// <summary>
        /// Stores the scroll bar position, in the range 0 to 100, and redraws.
        /// </summary>
        private unsafe void OnScroll(object sender, ScrollEventArgs e)
        {
            double value = this.hScrollBar.Value;
            this.SetScrollVal(value);

            int ndisplay = m_nDisplayBuffer;
            if ((m_bFifoFull[ndisplay] && m_nNumAxes > 0) && m_nFifoIndex[ndisplay] > 0)
            {
                // The scale is redrawn before GraphRedraw recomputes the window for the new scroll
                // value.
                DrwScale();
                GraphRedraw(m_FifoData[m_nDisplayBuffer], m_dSampleInterval, m_nNumAxes > 1);
            }
        }


        /// <summary>
        /// Redraws when switching between Time and Position.
        /// </summary>
        private unsafe void OnOption4Changed(object sender, EventArgs e)
        {
            int i = m_nDisplayBuffer;
            if (this.m_bFifoFull[i])
            {
                int numaxis = m_nNumAxes;
                if (numaxis > 0 && m_nFifoIndex[i] > 0)
                {
                    GraphRedraw(m_FifoData[i], m_dSampleInterval, numaxis > 1);
                }
            }
        }

        /// <summary>
        /// Redraws when a trace's scale multiplier changes.
        /// </summary>
        private unsafe void OnLineScaleChange(object sender, EventArgs e)
        {
            int i = m_nDisplayBuffer;
            if (m_bFifoFull[i])
            {
                int totalchannels = m_nNumAxes;
                if (totalchannels > 0 && m_nFifoIndex[i] > 0)
                {
                    GraphRedraw(m_FifoData[i], m_dSampleInterval, totalchannels > 1);
                }
            }
        }

        /// <summary>
        /// Rewrites pdVals and pnCoord with round tick values between dMinValue and dMaxValue and
        /// their pixel positions, and writes the last filled index back to *pnMaxPoints. It returns
        /// unchanged if the range is zero or the ticks would outnumber the slots. Example: min 0,
        /// max 100, 10 slots and coordinates 0 to 500 give ticks 0, 10, ..., 100 at 0, 50, ...,
        /// 500, with *pnMaxPoints set to 10.
        /// </summary>
        private unsafe void AdjustValAndPos(double* pdVals, int* pnCoord, double dMinValue, double dMaxValue,
            int* pnMaxPoints)
        {
            double drng;
            if (dMinValue == dMaxValue) return;
            if (dMaxValue >= dMinValue)
            {
                drng = dMaxValue - dMinValue;
            }
            else
            {
                drng = dMinValue - dMaxValue;
            }

            double multiplicand = 1.0;
            double multiplier;
            int lDivision, lNDiv;
            double ddiv, dstart, dinc;
            int mxpnts = *pnMaxPoints;
            // Pixels per unit are taken from the incoming first and last entries before they are
            // overwritten; in the example, 500/100 = 5.
            double coordmult = (double)(*(pnCoord + mxpnts) - *pnCoord) / (*(pdVals + mxpnts) - *pdVals);
            int coordstart = *pnCoord;
            double tmprng = drng;

            // The range is normalised into 1 to 10 while a power of ten is tracked; for example,
            // 100 becomes 10 with a multiplicand of 10.
            if (drng > 10.0)
            {
                do
                {
                    drng = drng / 10.0;
                    multiplicand = multiplicand * 10.0;
                }
                while (drng > 10.0);
            }
            if (tmprng < 1.0)
            {
                do
                {
                    drng = drng * 10.0;
                    multiplicand = multiplicand / 10.0;
                }
                while (drng < 1.0);
            }

            // The normalised range plus one, capped at 10, is the number of major divisions.
            lDivision = (int)drng + 1;
            if (lDivision > 10)
            {
                lDivision = 10;
            }
            // Slots per division, rounded up when the remainder is more than half a division.
            lNDiv = mxpnts / lDivision;
            if (mxpnts % lDivision > (lDivision / 2))
            {
                lNDiv++;
            }

            // More slots per division allow finer steps; for example, 40 slots over 10 divisions
            // gives 4, which selects a step of 0.5.
            switch (lNDiv)
            {
                case 1:
                    multiplier = 1.0;
                    break;
                case 2:
                case 3:
                case 4:
                    multiplier = 0.5;
                    break;
                case 5:
                case 6:
                case 7:
                case 8:
                case 9:
                    multiplier = 0.2;
                    break;
                default:
                    multiplier = 0.1;
                    break;
            }

            // For that example, there are 10 / 0.5 = 20 ticks of 5 units each.
            lDivision = (int)((double)lDivision / multiplier);
            if (lDivision > mxpnts)
                return;

            lNDiv = 0;
            for (int count = 0; count <= lDivision; count++)
            {
                if (dMaxValue >= dMinValue)
                {
                    ddiv = multiplier * multiplicand;
                    // The start is truncated toward zero to a multiple of the step, so a minimum
                    // of 15 with a step of 10 starts at 10; that first tick then falls below the
                    // minimum and is skipped below.
                    dstart = (int)(dMinValue / (ddiv)) * ddiv + (count * multiplier * multiplicand);
                    if (dstart > dMaxValue) break;
                }
                else
                {
                    ddiv = multiplier * multiplicand;
                    dstart = (int)(dMinValue / (ddiv)) * ddiv - (count * multiplier * multiplicand);
                    if (dstart < dMaxValue) break;
                }
                if (dstart < dMinValue && dMaxValue >= dMinValue) continue;
      
                *(pdVals + lNDiv) = dstart;
                *(pnCoord + lNDiv) = (int)((dstart - dMinValue) * coordmult + coordstart);
                lNDiv++;
            }

            *pnMaxPoints = lNDiv - 1;
        }

        /// <summary>
        /// Returns an integer left margin that depends on the magnitude of m_dYMax, scaled by the
        /// master's width factor; for example, a factor of 1.25 and m_dYMax 500 give 50.
        /// </summary>
        private unsafe int ScalexOffsetToData()
        {
            SizeF SF = * GetMasterScaleFactor();

            if (m_dYMax < 0.001)
            {
                return (int)(SF.Width * 60);
            } else if (m_dYMax < 1000)
            {
                return (int)(SF.Width * 40);
            } else if (m_dYMax < 100000)
            {
                return (int)(SF.Width * 50);
            }
            else
            {
                return (int)(SF.Width * 60);
            }
        }

        /// <summary>
        /// Returns a double margin chosen by the same m_dYMax bands but with smaller base widths,
        /// for example 32 instead of 40 below 1000.
        /// </summary>
        private unsafe double ScaledOffsetFromData()
        {
            SizeF SF = *GetMasterScaleFactor();

            if (m_dYMax < 0.001)
            {
                return (int)(SF.Width * 60);
            }
            else if (m_dYMax < 1000)
            {
                return SF.Width * 32;
            }
            else if (m_dYMax < 100000)
            {
                return SF.Width * 42;
            }
            else
            {
                return SF.Width * 52;
            }
        }

        /// <summary>
        /// Frees the unmanaged buffers once. The null check on m_FifoData stops a second call, and
        /// base.Dispose runs in both paths.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                try
                {
                    // Dispose of any components that need disposing.
                    if (components != null) components.Dispose();
                    // A second Dispose finds the memory already freed.
                    if (m_FifoData == null) return;

                    // Cleanup any unmanaged memory used
                    Marshal.FreeHGlobal((IntPtr)m_FifoData[0]);
                    // The two sample buffers are freed before the pointer array that holds their
                    // addresses.
                    Marshal.FreeHGlobal((IntPtr)m_FifoData[1]);
                    Marshal.FreeHGlobal((IntPtr)m_FifoData);
                    Marshal.FreeHGlobal((IntPtr)m_nFifoIndex);
                    Marshal.FreeHGlobal((IntPtr)m_bFifoFull);
                    Marshal.FreeHGlobal((IntPtr)m_nMultiAxisIndexes);
                    Marshal.FreeHGlobal((IntPtr)m_pScaleValues);
                    m_FifoData = null;
                }
                finally
                {
                    // The finally block ensures the base class is disposed even if a free throws.
                    base.Dispose(disposing);
                }
            }
            else
            {
                base.Dispose(disposing);
            }
        }

        #region Private members
        /// <summary>
        /// Fifteen scale multipliers from 0.001 to 1000, indexed by the interval combos.
        /// </summary>
        protected double* m_pScaleValues;
        private System.Windows.Forms.PictureBox PictureBox;
        private System.Windows.Forms.PictureBox Colour0PictureBox;
        private System.Windows.Forms.PictureBox Colour1PictureBox;
        private System.Windows.Forms.PictureBox Colour2PictureBox;
        private System.Windows.Forms.PictureBox Colour3PictureBox;
        private System.Windows.Forms.ComboBox Option0ComboBox;
        private System.Windows.Forms.ComboBox Option1ComboBox;
        private System.Windows.Forms.ComboBox Option2ComboBox;
        private System.Windows.Forms.ComboBox Option3ComboBox;
        private System.Windows.Forms.ComboBox Option0IntervalComboBox;
        private System.Windows.Forms.ComboBox Option1IntervalComboBox;
        private System.Windows.Forms.ComboBox Option2IntervalComboBox;
        private System.Windows.Forms.ComboBox Option3IntervalComboBox;
        private System.Windows.Forms.ComboBox Option4IntervalComboBox;
        private System.Windows.Forms.ComboBox Option4ComboBox;

        // new for scale/zoom factors and visible data points
        private int m_lGraphScFactor;       // scale factor
        protected int m_nDisplayBuffer;     // Index of buffer to be displayed.
        protected int m_nActiveBuffer;      // Index of active buffer (one not displayed on screen).

        protected double** m_FifoData;      // actually 2 FIFOs to allow data to be collected
                                            // as well as displaying it.
        protected int* m_nMultiAxisIndexes;  // Used for retaining Multi Axis Data Combo Box values.
        
        protected int* m_nFifoIndex;        // Number of entries in each FIFO
        protected double m_dSampleInterval; // Sample interval for last update
        protected double m_dUpdRate;        // Sample interval for last external data update
        /// <summary>
        /// The visible sample range, set by GraphRedraw.
        /// </summary>
        protected double m_dXMax;
        protected double m_dXMin;
        protected double m_dSMax;           // Scroll bar maximum
        protected double m_dSVal;           // Scroll bar value
        /// <summary>
        /// Zoom scale minus one, for example 0 at 1x and 4 at 5x; the visible window is count /
        /// (this + 1) samples.
        /// </summary>
        protected int m_lZmFactor;
        /// <summary>
        /// The vertical magnitude, starting at 100, that selects the left margin in the two offset
        /// methods.
        /// </summary>
        protected double m_dYMax;
        protected bool m_bAutoScale;
        /// <summary>
        /// The bitmap row DrwLin subtracts Y values from.
        /// </summary>
        protected int m_lyoffset;
        /// <summary>
        /// The left margin in pixels, added to X values by DrwLin and used by DrwBorder.
        /// </summary>
        protected int m_lxoffset;
        /// <summary>
        /// The inset of the axis lines from the top and bottom of the bitmap.
        /// </summary>
        protected double m_dyBorder;
        protected int m_nHorizontalTextVerticalOffset;
        protected int m_nVerticalTextVerticalOffset;
        private System.Windows.Forms.ComboBox AxisComboBox;
        /// <summary>
        /// The selected axis in multi-axis mode, or 0 when show-all or single-axis is active.
        /// </summary>
        private int m_nAxisIndex;
        private int m_nNumAxes;
        /// <summary>
        /// True when the All entry is picked; GetAxisIndex then returns group 20.
        /// </summary>
        private bool m_bShowAll;
        /// <summary>
        /// The last pointer passed to AddData, kept so OnResize can pass it back.
        /// </summary>
        private int* m_pOutputAxisIndexes;
        private string AllAxesPrompt;

        private System.Windows.Forms.CheckBox AutoScaleCheckBox;
        private System.Windows.Forms.HScrollBar hScrollBar;
        private bool* m_bFifoFull;                      // Flag whether there is new data to be shown
        private System.Windows.Forms.FlowLayoutPanel flowLayoutPanel2;
        private double dOffset;
        #endregion

        private System.ComponentModel.Container components = null;
        private AxisTunerForm m_Master;

        /// <summary>
        /// The margins between the form and the picture box, recorded in OnLoad.
        /// </summary>
        private int m_nPictureBoxXOffset;
        private int m_nPictureBoxYOffset;
        /// <summary>
        /// Maps a single-axis combo index to the type code returned by GetParam0 to GetParam3.
        /// </summary>
        private int* m_nComboBoxTypeValues;
        private string[] m_ComboBoxStrings;
        /// <summary>
        /// The multi-axis counterpart of m_nComboBoxTypeValues, used when more than one axis is
        /// set.
        /// </summary>
        private int* m_nMultiAxisComboBoxTypeValues;
        private string[] m_MultiAxisComboBoxStrings;
        /// <summary>
        /// The colours shown in the Colour picture boxes beside the trace combos.
        /// </summary>
        private Color Colour0;
        private Color Colour1;
        private Color Colour2;
        private Color Colour3;
    }
}
