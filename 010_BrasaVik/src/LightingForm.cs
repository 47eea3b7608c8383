/*
 * Shows and edits a light ring and two auxiliary outputs through a pair of delegates that read and
 * write numbered settings. The constructor reads the unit type, builds one of three LED layouts
 * through BuildRingControl, and then loads the current values into the controls through the public
 * properties. Each checkbox change or scroll writes the new value through the write delegate and,
 * for the ring, calls UpdateLEDsForNewSettings. That method works out which LEDs fall within the
 * width around the direction, draws them onto an off-screen bitmap and invalidates the ring area,
 * so the group box's Paint handler copies the bitmap to the screen. The m_InInit flag blocks
 * writes and redraws while the layout is being built.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace BrasaVik
{
    public class LightingForm : Form
    {
        /// <summary>
        /// Re-enabled when the form closes, by either the Close button or the window frame.
        /// </summary>
        private Button m_LightButton;
        /// <summary>
        /// Its Count (16, 32 or 64) is what UpdateLEDsForNewSettings switches on to tell the three
        /// layouts apart.
        /// </summary>
        private List<LED> m_Leds = new List<LED>();
        private int m_nNumUnits;
        /// <summary>
        /// Logical LED position, kept between 0 and m_maxDirection by the RingDirection setter and
        /// the scroll bar range.
        /// </summary>
        private int m_currentDirection;
        private int m_currentLEDIntensity = 255;
        /// <summary>
        /// Full-scale intensity: it sets the power scroll bar range and is the divisor in
        /// GetBrushFromIntensity.
        /// </summary>
        private int m_maxLEDIntensity = 255;
        private int m_maxDirection = 16;
        private int m_currentWidth;
        private int m_maxWidth = 16;
        private bool m_isPowerOn;
        private bool m_isMasterOn;
        /// <summary>
        /// Selects the 64-LED layout and enables the Aux groups. It stays true for unit type 1 and
        /// for any type other than 2 or 3.
        /// </summary>
        private bool m_is022 = true;
        private int m_unitType;
        /// <summary>
        /// Sized to the form and drawn in group-box client coordinates, so the Paint handler can
        /// copy any clip rectangle straight across.
        /// </summary>
        private Image m_bufferImage;
        private readonly BrasaVikApplication.Read_light m_read_light;
        private readonly BrasaVikApplication.Write_light m_write_light;
        /// <summary>
        /// True while the layout is being built; handlers and UpdateLEDsForNewSettings then skip
        /// device writes and redraws.
        /// </summary>
        private bool m_InInit;
        private bool m_is036;
        private bool m_hasStepperControl;

        private IContainer components;
        private Button CloseButton;
        private GroupBoxWithoutBackgroundRepaint LightRingGroupBox;
        private Label DirectionLabel;
        private Label PowerLabel;
        private Label WidthLabel;
        private HScrollBar DirectionHScrollBar;
        private VScrollBar PowerVScrollBar;
        private VScrollBar WidthVScrollBar;
        private TextBox DirectionTextBox;
        private TextBox WidthTextBox;
        private TextBox PowerTextBox;
        private CheckBox EnableCheckBox;
        private CheckBox MasterEnableCheckBox;
        private GroupBox Aux1GroupBox;
        private VScrollBar Aux1ScrollBar;
        private CheckBox Aux1EnableCheckBox;
        private Label Aux1PowerLabel;
        private TextBox Aux1PowerTextBox;
        private GroupBox Aux2GroupBox;
        private TextBox Aux2PowerTextBox;
        private Label Aux2PowerLabel;
        private CheckBox Aux2EnableCheckBox;
        private VScrollBar Aux2ScrollBar;

        /// <summary>
        /// The order matters. The layout must exist before the properties are set, because each
        /// setter clamps against the maxima that BuildRingControl chooses and then redraws m_Leds.
        /// </summary>
        public LightingForm(BrasaVikApplication.Read_light read_light, BrasaVikApplication.Write_light write_light, Button LightButton)
        {
            m_LightButton = LightButton;
            m_InInit = true;
            m_read_light = read_light;
            m_write_light = write_light;

            InitializeComponent();

            // Double buffering on the form, matching the group box subclass, keeps bitmap copies
            // from flickering.
            SetStyle(ControlStyles.UserPaint, true);
            SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            UpdateStyles();

            m_bufferImage = new Bitmap(Width, Height);

            // Paints the static background: a gray disk with a control-coloured centre, leaving a
            // ring on which the LEDs are drawn.
            using (Graphics gfx = Graphics.FromImage(m_bufferImage))
            {
                gfx.FillEllipse(Brushes.Gray, 20, 20, 220, 220);
                gfx.FillEllipse(SystemBrushes.Control, 80, 80, 100, 100);
            }

            // Unit type 1 also reads setting 58; types 2 and 3 fix the stepper flag without
            // reading it.
            int nUnitType = m_read_light(8, 0);
            m_unitType = nUnitType;

            if (nUnitType == 1)
            {
                m_is022 = true;
                int nStepperControl = m_read_light(58, 0);
                if (nStepperControl > 0)
                {
                    m_hasStepperControl = true;
                }
            }
            else if (nUnitType == 2)
            {
                m_is022 = false;
                m_hasStepperControl = true;
            }
            else if (nUnitType == 3)
            {
                m_is022 = false;
                m_is036 = true;
                m_hasStepperControl = false;
            }

            // Type 1 and unknown types get 64 LEDs, type 3 gets the count read from setting 24,
            // and type 2 gets 16.
            if (m_is022)
            {
                BuildRingControl(64);

                Aux1GroupBox.Enabled = true;
                Aux2GroupBox.Enabled = true;
            }
            else if (m_is036)
            {
                BuildRingControl(m_read_light(24, 0));  // 16 or 32
            }
            else
            {
                BuildRingControl(16);
            }

            // Cleared before loading values, so the property setters below redraw and the checkbox
            // handlers they trigger write through the delegate.
            m_InInit = false;

            m_nNumUnits = m_read_light(7, 0);
            // BuildRingControl has just reset both flags to false, so they must be read again
            // here.
            m_isMasterOn = (m_read_light(10, 0) == 0 ? 0 : 1) != 0;
            m_isPowerOn = (m_read_light(20, 0) == 0 ? 0 : 1) != 0;
            // Setting the checkbox raises CheckedChanged only when its state changes. When the
            // device reports on, OnMasterEnableChanged therefore writes 1 back to setting 10 and
            // redraws, and the setter then redraws again.
            MasterEnable = m_isMasterOn;
            RingEnable = m_isPowerOn;
            RingDirection = m_read_light(25, 0);
            RingPower = m_read_light(21, 0);
            RingWidth = m_read_light(23, 0);

            if (m_is022)
            {
                Aux1EnableCheckBox.Checked = (m_read_light(30, 0) == 0 ? 0 : 1) != 0;
                Aux2EnableCheckBox.Checked = (m_read_light(40, 0) == 0 ? 0 : 1) != 0;

                // Vertical scroll bars grow downward, so values are stored negated to put full
                // power at the top. A reading of 200 becomes -200, and the text box shows 200.
                Aux1ScrollBar.Value = -1 * m_read_light(31, 0);
                Aux1PowerTextBox.Text = (-1 * Aux1ScrollBar.Value).ToString();
                Aux2ScrollBar.Value = -1 * m_read_light(41, 0);
                Aux2PowerTextBox.Text = (-1 * Aux2ScrollBar.Value).ToString();
            }
        }

        /// <summary>
        /// Sets ring limits and the LED layout for 16, 32 or 64 LEDs, then widens or narrows the
        /// scroll bars to match. Any other count leaves the limits and m_Leds unchanged. Each case
        /// also resets width, direction and both enable flags, so callers reload those afterwards.
        /// </summary>
        public void BuildRingControl(int numLEDs)
        {
            int prevWidth = 0;

            switch (numLEDs)
            {
                case 16:
                    m_maxWidth = 16;
                    m_currentWidth = 0;
                    m_maxLEDIntensity = 255;
                    // If setting 22 is above 255, it becomes the intensity full scale. A reading
                    // of 1000, for example, lets power run from 0 to 1000.
                    prevWidth = m_read_light(22, 0);
                    if (prevWidth > m_maxLEDIntensity)
                    {
                        m_maxLEDIntensity = prevWidth;
                    }
                    m_currentLEDIntensity = 127;
                    m_maxDirection = 15;
                    m_currentDirection = 0;
                    m_isPowerOn = false;
                    m_isMasterOn = false;
                    BuildBasicLightring();
                    break;
                case 32:
                    m_maxWidth = 32;
                    m_currentWidth = 0;
                    m_maxLEDIntensity = 255;
                    prevWidth = m_read_light(22, 0);
                    if (prevWidth > m_maxLEDIntensity)
                    {
                        m_maxLEDIntensity = prevWidth;
                    }
                    m_currentLEDIntensity = 127;
                    m_maxDirection = 31;
                    m_currentDirection = 0;
                    m_isPowerOn = false;
                    m_isMasterOn = false;
                    Build036Lightring();
                    break;
                case 64:
                    // The 64-LED ring is driven as 32 positions of two LEDs each, so the width and
                    // direction limits match the 32-LED ring.
                    m_maxWidth = 32;
                    m_currentWidth = 0;
                    m_maxLEDIntensity = 255;
                    prevWidth = m_read_light(22, 0);
                    if (prevWidth > m_maxLEDIntensity)
                    {
                        m_maxLEDIntensity = prevWidth;
                    }
                    m_currentLEDIntensity = 127;
                    m_maxDirection = 31;
                    m_currentDirection = 0;
                    m_isPowerOn = false;
                    m_isMasterOn = false;
                    BuildExtendedLightring();
                    break;
            }

            // The value is parked at 0 (Maximum) before Minimum changes, so it is never outside
            // the range during the change. The old value is restored only if it still fits;
            // otherwise the bar stays at 0.
            int saveValue = WidthVScrollBar.Value;
            WidthVScrollBar.Value = WidthVScrollBar.Maximum;
            WidthVScrollBar.Minimum = m_maxWidth * -1;
            if (saveValue >= WidthVScrollBar.Minimum)
            {
                WidthVScrollBar.Value = saveValue;
            }

            // Same pattern for direction: park at Minimum, change Maximum, then restore the old
            // value if it is still within range.
            int saveDirection = DirectionHScrollBar.Value;
            DirectionHScrollBar.Value = DirectionHScrollBar.Minimum;
            DirectionHScrollBar.Maximum = m_maxDirection;
            if (saveDirection <= DirectionHScrollBar.Maximum)
            {
                DirectionHScrollBar.Value = saveDirection;
            }

            PowerVScrollBar.Minimum = -1 * m_maxLEDIntensity;
        }

        /// <summary>
        /// Setting this updates the checkbox, which may trigger OnMasterEnableChanged and its
        /// device write, and then redraws the ring.
        /// </summary>
        public bool MasterEnable
        {
            get => m_isMasterOn;
            set
            {
                m_isMasterOn = value;
                MasterEnableCheckBox.Checked = m_isMasterOn;
                UpdateLEDsForNewSettings();
            }
        }

        public bool RingEnable
        {
            get => m_isPowerOn;
            set
            {
                m_isPowerOn = value;
                EnableCheckBox.Checked = m_isPowerOn;
                UpdateLEDsForNewSettings();
            }
        }

        /// <summary>
        /// Only the upper bound is clamped. The value must be zero or more to fit the scroll bar's
        /// range of -m_maxLEDIntensity to 0. The scroll bar is set in code here, so no Scroll event
        /// fires and nothing is written to the device.
        /// </summary>
        public int RingPower
        {
            get => m_currentLEDIntensity;
            set
            {
                int nPowerDefinedScale = value;
                if (nPowerDefinedScale > m_maxLEDIntensity)
                {
                    nPowerDefinedScale = m_maxLEDIntensity;
                }
                m_currentLEDIntensity = nPowerDefinedScale;
                PowerVScrollBar.Value = -1 * nPowerDefinedScale;
                PowerTextBox.Text = nPowerDefinedScale.ToString();
                UpdateLEDsForNewSettings();
            }
        }

        /// <summary>
        /// Clamped to m_maxDirection only, so a value of 40 on a 32-position ring becomes 31.
        /// Negative values are outside the scroll bar range.
        /// </summary>
        public int RingDirection
        {
            get => m_currentDirection;
            set
            {
                int nDirection = value;
                if (nDirection > m_maxDirection)
                {
                    nDirection = m_maxDirection;
                }
                m_currentDirection = nDirection;
                DirectionHScrollBar.Value = nDirection;
                DirectionTextBox.Text = nDirection.ToString();
                UpdateLEDsForNewSettings();
            }
        }

        /// <summary>
        /// Clamped to m_maxWidth. A width of 0 turns every LED off in UpdateLEDsForNewSettings.
        /// </summary>
        public int RingWidth
        {
            get => m_currentWidth;
            set
            {
                int nWidth = value;
                if (nWidth > m_maxWidth)
                {
                    nWidth = m_maxWidth;
                }
                m_currentWidth = nWidth;
                WidthVScrollBar.Value = -1 * nWidth;
                WidthTextBox.Text = nWidth.ToString();
                UpdateLEDsForNewSettings();
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            CloseButton = new Button();
            LightRingGroupBox = new GroupBoxWithoutBackgroundRepaint();
            EnableCheckBox = new CheckBox();
            PowerTextBox = new TextBox();
            WidthTextBox = new TextBox();
            DirectionTextBox = new TextBox();
            DirectionHScrollBar = new HScrollBar();
            PowerVScrollBar = new VScrollBar();
            WidthVScrollBar = new VScrollBar();
            DirectionLabel = new Label();
            PowerLabel = new Label();
            WidthLabel = new Label();
            MasterEnableCheckBox = new CheckBox();
            Aux1GroupBox = new GroupBox();
            Aux1PowerLabel = new Label();
            Aux1PowerTextBox = new TextBox();
            Aux1ScrollBar = new VScrollBar();
            Aux1EnableCheckBox = new CheckBox();
            Aux2GroupBox = new GroupBox();
            Aux2ScrollBar = new VScrollBar();
            Aux2PowerTextBox = new TextBox();
            Aux2PowerLabel = new Label();
            Aux2EnableCheckBox = new CheckBox();
            LightRingGroupBox.SuspendLayout();
            Aux1GroupBox.SuspendLayout();
            Aux2GroupBox.SuspendLayout();
            SuspendLayout();
            CloseButton.Location = new Point(498, 283);
            CloseButton.Name = "CloseButton";
            CloseButton.Size = new Size(75, 23);
            CloseButton.TabIndex = 1;
            CloseButton.Text = "Close";
            CloseButton.UseVisualStyleBackColor = true;
            CloseButton.Click += new EventHandler(OnClose);
            LightRingGroupBox.Controls.Add(EnableCheckBox);
            LightRingGroupBox.Controls.Add(PowerTextBox);
            LightRingGroupBox.Controls.Add(WidthTextBox);
            LightRingGroupBox.Controls.Add(DirectionTextBox);
            LightRingGroupBox.Controls.Add(DirectionHScrollBar);
            LightRingGroupBox.Controls.Add(PowerVScrollBar);
            LightRingGroupBox.Controls.Add(WidthVScrollBar);
            LightRingGroupBox.Controls.Add(DirectionLabel);
            LightRingGroupBox.Controls.Add(PowerLabel);
            LightRingGroupBox.Controls.Add(WidthLabel);
            LightRingGroupBox.Location = new Point(5, 5);
            LightRingGroupBox.Name = "LightRingGroupBox";
            LightRingGroupBox.Size = new Size(382, 305);
            LightRingGroupBox.TabIndex = 0;
            LightRingGroupBox.TabStop = false;
            LightRingGroupBox.Text = "Light Ring";
            LightRingGroupBox.Paint += new PaintEventHandler(OnLightRingGroupBoxPaint);
            EnableCheckBox.AutoSize = true;
            EnableCheckBox.Location = new Point(287, 282);
            EnableCheckBox.Name = "EnableCheckBox";
            EnableCheckBox.Size = new Size(84, 17);
            EnableCheckBox.TabIndex = 4;
            EnableCheckBox.Text = "Ring Enable";
            EnableCheckBox.UseVisualStyleBackColor = true;
            EnableCheckBox.CheckedChanged += new EventHandler(EnableChanged);
            PowerTextBox.Location = new Point(327, 256);
            PowerTextBox.Name = "PowerTextBox";
            PowerTextBox.ReadOnly = true;
            PowerTextBox.Size = new Size(34, 20);
            PowerTextBox.TabIndex = 8;
            PowerTextBox.TabStop = false;
            PowerTextBox.Text = "0";
            PowerTextBox.TextAlign = HorizontalAlignment.Right;
            WidthTextBox.Location = new Point(282, 256);
            WidthTextBox.Name = "WidthTextBox";
            WidthTextBox.ReadOnly = true;
            WidthTextBox.Size = new Size(27, 20);
            WidthTextBox.TabIndex = 7;
            WidthTextBox.TabStop = false;
            WidthTextBox.Text = "0";
            WidthTextBox.TextAlign = HorizontalAlignment.Right;
            DirectionTextBox.Location = new Point(239, 278);
            DirectionTextBox.Name = "DirectionTextBox";
            DirectionTextBox.ReadOnly = true;
            DirectionTextBox.Size = new Size(31, 20);
            DirectionTextBox.TabIndex = 6;
            DirectionTextBox.TabStop = false;
            DirectionTextBox.Text = "0";
            DirectionTextBox.TextAlign = HorizontalAlignment.Center;
            DirectionHScrollBar.LargeChange = 1;
            DirectionHScrollBar.Location = new Point(22, 255);
            DirectionHScrollBar.Maximum = 31;
            DirectionHScrollBar.Name = "DirectionHScrollBar";
            DirectionHScrollBar.Size = new Size(248, 17);
            DirectionHScrollBar.TabIndex = 3;
            DirectionHScrollBar.TabStop = true;
            DirectionHScrollBar.Scroll += new ScrollEventHandler(OnDirectionScroll);
            PowerVScrollBar.LargeChange = 1;
            PowerVScrollBar.Location = new Point(336, 53);
            PowerVScrollBar.Maximum = 0;
            PowerVScrollBar.Minimum = -255;
            PowerVScrollBar.Name = "PowerVScrollBar";
            PowerVScrollBar.Size = new Size(17, 200);
            PowerVScrollBar.TabIndex = 2;
            PowerVScrollBar.TabStop = true;
            PowerVScrollBar.Value = -255;
            PowerVScrollBar.Scroll += new ScrollEventHandler(OnPowerScroll);
            WidthVScrollBar.LargeChange = 1;
            WidthVScrollBar.Location = new Point(287, 53);
            WidthVScrollBar.Maximum = 0;
            WidthVScrollBar.Minimum = -31;
            WidthVScrollBar.Name = "WidthVScrollBar";
            WidthVScrollBar.Size = new Size(20, 200);
            WidthVScrollBar.TabIndex = 1;
            WidthVScrollBar.TabStop = true;
            WidthVScrollBar.Value = -31;
            WidthVScrollBar.Scroll += new ScrollEventHandler(OnWidthScroll);
            DirectionLabel.AutoSize = true;
            DirectionLabel.Location = new Point(19, 281);
            DirectionLabel.Name = "DirectionLabel";
            DirectionLabel.Size = new Size(49, 13);
            DirectionLabel.TabIndex = 0;
            DirectionLabel.Text = "Direction";
            PowerLabel.AutoSize = true;
            PowerLabel.Location = new Point(324, 25);
            PowerLabel.Name = "PowerLabel";
            PowerLabel.Size = new Size(37, 13);
            PowerLabel.TabIndex = 1;
            PowerLabel.Text = "Power";
            WidthLabel.AutoSize = true;
            WidthLabel.Location = new Point(279, 25);
            WidthLabel.Name = "WidthLabel";
            WidthLabel.Size = new Size(35, 13);
            WidthLabel.TabIndex = 0;
            WidthLabel.Text = "Width";
            MasterEnableCheckBox.AutoSize = true;
            MasterEnableCheckBox.Location = new Point(393, 287);
            MasterEnableCheckBox.Name = "MasterEnableCheckBox";
            MasterEnableCheckBox.Size = new Size(94, 17);
            MasterEnableCheckBox.TabIndex = 2;
            MasterEnableCheckBox.Text = "Master Enable";
            MasterEnableCheckBox.UseVisualStyleBackColor = true;
            MasterEnableCheckBox.CheckedChanged += new EventHandler(OnMasterEnableChanged);
            Aux1GroupBox.Controls.Add(Aux1PowerLabel);
            Aux1GroupBox.Controls.Add(Aux1PowerTextBox);
            Aux1GroupBox.Controls.Add(Aux1ScrollBar);
            Aux1GroupBox.Controls.Add(Aux1EnableCheckBox);
            Aux1GroupBox.Enabled = false;
            Aux1GroupBox.Location = new Point(393, 5);
            Aux1GroupBox.Name = "Aux1GroupBox";
            Aux1GroupBox.Size = new Size(84, 276);
            Aux1GroupBox.TabIndex = 3;
            Aux1GroupBox.TabStop = false;
            Aux1GroupBox.Text = "Aux1";
            Aux1PowerLabel.AutoSize = true;
            Aux1PowerLabel.Location = new Point(6, 253);
            Aux1PowerLabel.Name = "Aux1PowerLabel";
            Aux1PowerLabel.Size = new Size(37, 13);
            Aux1PowerLabel.TabIndex = 3;
            Aux1PowerLabel.Text = "Power";
            Aux1PowerTextBox.Location = new Point(49, 250);
            Aux1PowerTextBox.Name = "Aux1PowerTextBox";
            Aux1PowerTextBox.ReadOnly = true;
            Aux1PowerTextBox.Size = new Size(29, 20);
            Aux1PowerTextBox.TabIndex = 2;
            Aux1PowerTextBox.TabStop = false;
            Aux1PowerTextBox.Text = "0";
            Aux1PowerTextBox.TextAlign = HorizontalAlignment.Right;
            Aux1ScrollBar.Location = new Point(48, 39);
            Aux1ScrollBar.Maximum = 0;
            Aux1ScrollBar.Minimum = -255;
            Aux1ScrollBar.Name = "Aux1ScrollBar";
            Aux1ScrollBar.Size = new Size(17, 200);
            Aux1ScrollBar.TabIndex = 1;
            Aux1ScrollBar.Scroll += new ScrollEventHandler(OnAux1PowerScroll);
            Aux1EnableCheckBox.AutoSize = true;
            Aux1EnableCheckBox.Location = new Point(6, 19);
            Aux1EnableCheckBox.Name = "Aux1EnableCheckBox";
            Aux1EnableCheckBox.Size = new Size(59, 17);
            Aux1EnableCheckBox.TabIndex = 0;
            Aux1EnableCheckBox.Text = "Enable";
            Aux1EnableCheckBox.UseVisualStyleBackColor = true;
            Aux1EnableCheckBox.CheckedChanged += new EventHandler(OnAux1EnableChanged);
            Aux2GroupBox.Controls.Add(Aux2ScrollBar);
            Aux2GroupBox.Controls.Add(Aux2PowerTextBox);
            Aux2GroupBox.Controls.Add(Aux2PowerLabel);
            Aux2GroupBox.Controls.Add(Aux2EnableCheckBox);
            Aux2GroupBox.Enabled = false;
            Aux2GroupBox.Location = new Point(483, 5);
            Aux2GroupBox.Name = "Aux2GroupBox";
            Aux2GroupBox.Size = new Size(90, 276);
            Aux2GroupBox.TabIndex = 4;
            Aux2GroupBox.TabStop = false;
            Aux2GroupBox.Text = "Aux2";
            Aux2ScrollBar.Location = new Point(52, 39);
            Aux2ScrollBar.Maximum = 0;
            Aux2ScrollBar.Minimum = -255;
            Aux2ScrollBar.Name = "Aux2ScrollBar";
            Aux2ScrollBar.Size = new Size(17, 200);
            Aux2ScrollBar.TabIndex = 3;
            Aux2ScrollBar.Scroll += new ScrollEventHandler(OnAxu2PowerScroll);
            Aux2PowerTextBox.Location = new Point(50, 250);
            Aux2PowerTextBox.Name = "Aux2PowerTextBox";
            Aux2PowerTextBox.ReadOnly = true;
            Aux2PowerTextBox.Size = new Size(34, 20);
            Aux2PowerTextBox.TabIndex = 2;
            Aux2PowerTextBox.TabStop = false;
            Aux2PowerTextBox.Text = "0";
            Aux2PowerTextBox.TextAlign = HorizontalAlignment.Right;
            Aux2PowerLabel.AutoSize = true;
            Aux2PowerLabel.Location = new Point(7, 253);
            Aux2PowerLabel.Name = "Aux2PowerLabel";
            Aux2PowerLabel.Size = new Size(37, 13);
            Aux2PowerLabel.TabIndex = 1;
            Aux2PowerLabel.Text = "Power";
            Aux2EnableCheckBox.AutoSize = true;
            Aux2EnableCheckBox.Location = new Point(10, 19);
            Aux2EnableCheckBox.Name = "Aux2EnableCheckBox";
            Aux2EnableCheckBox.Size = new Size(59, 17);
            Aux2EnableCheckBox.TabIndex = 0;
            Aux2EnableCheckBox.Text = "Enable";
            Aux2EnableCheckBox.UseVisualStyleBackColor = true;
            Aux2EnableCheckBox.CheckedChanged += new EventHandler(OnAux2EnableChanged);
            AutoScaleDimensions = new SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(585, 322);
            Controls.Add(Aux2GroupBox);
            Controls.Add(Aux1GroupBox);
            Controls.Add(MasterEnableCheckBox);
            Controls.Add(LightRingGroupBox);
            Controls.Add(CloseButton);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            MaximizeBox = false;
            Name = "LightingForm";
            Text = "Lighting Form";
            FormClosing += new FormClosingEventHandler(LightingForm_FormClosing);
            LightRingGroupBox.ResumeLayout(false);
            LightRingGroupBox.PerformLayout();
            Aux1GroupBox.ResumeLayout(false);
            Aux1GroupBox.PerformLayout();
            Aux2GroupBox.ResumeLayout(false);
            Aux2GroupBox.PerformLayout();
            ResumeLayout(false);
            PerformLayout();
        }

        /// <summary>
        /// The FormClosing handler also re-enables the button, so closing through the window frame
        /// has the same effect.
        /// </summary>
        private void OnClose(object sender, EventArgs e)
        {
            m_LightButton.Enabled = true;
            Close();
        }

        /// <summary>
        /// The flag is updated even during init, so the state stays in sync with the box; the write
        /// and redraw wait until init is over.
        /// </summary>
        private void EnableChanged(object sender, EventArgs e)
        {
            m_isPowerOn = EnableCheckBox.Checked;
            if (!m_InInit)
            {
                m_write_light(20, 0, m_isPowerOn ? 1 : 0);
                UpdateLEDsForNewSettings();
            }
        }

        private void OnDirectionScroll(object sender, ScrollEventArgs e)
        {
            m_currentDirection = DirectionHScrollBar.Value;
            DirectionTextBox.Text = DirectionHScrollBar.Value.ToString();
            if (!m_InInit)
            {
                m_write_light(25, 0, m_currentDirection);
                UpdateLEDsForNewSettings();
            }
        }

        private void OnWidthScroll(object sender, ScrollEventArgs e)
        {
            // The value is negated back from the inverted vertical bar. A bar value of -8 gives
            // width 8.
            m_currentWidth = -1 * WidthVScrollBar.Value;
            WidthTextBox.Text = (-1 * WidthVScrollBar.Value).ToString();
            if (!m_InInit)
            {
                m_write_light(23, 0, m_currentWidth);
                UpdateLEDsForNewSettings();
            }
        }

        private void OnPowerScroll(object sender, ScrollEventArgs e)
        {
            m_currentLEDIntensity = -1 * PowerVScrollBar.Value;
            PowerTextBox.Text = (-1 * PowerVScrollBar.Value).ToString();
            if (!m_InInit)
            {
                m_write_light(21, 0, m_currentLEDIntensity);
                UpdateLEDsForNewSettings();
            }
        }

        /// <summary>
        /// DrawImage with a source rectangle equal to the clip rectangle, placed at its own origin,
        /// copies only the damaged region of the bitmap.
        /// </summary>
        private void OnLightRingGroupBoxPaint(object sender, PaintEventArgs e)
        {
            if (m_bufferImage != null)
            {
                e.Graphics.DrawImage(m_bufferImage, e.ClipRectangle.X, e.ClipRectangle.Y, e.ClipRectangle, GraphicsUnit.Pixel);
            }
        }

        /// <summary>
        /// Places 16 LEDs 22.5 degrees apart, going clockwise from index 0, which sits 11.25
        /// degrees below the right-hand horizontal. The centre (123,122) is the LED top-left
        /// corner, so it is offset about half the 15-pixel LED size from the disk centre (130,130).
        /// </summary>
        private void BuildBasicLightring()
        {
            // A ring that already has this count keeps its LED objects, so their current enable
            // and colour state survive a rebuild.
            if (m_Leds.Count != 16)
            {
                m_Leds.Clear();
                int radius = 80;
                int centreY = 122;
                int centreX = 123;

                for (int i = 0; i < 16; i++)
                {
                    m_Leds.Add(new LED(centreX + (radius * Math.Cos(((15.5 - i) / 8.0) * Math.PI)), centreY - (radius * Math.Sin(((15.5 - i) / 8.0) * Math.PI)), m_isPowerOn, GetBrushFromIntensity()));
                }
            }

            LightRingGroupBox.Invalidate();
        }

        /// <summary>
        /// Builds 16 groups of four LEDs, 22.5 degrees apart going anticlockwise. Each group is an
        /// inner/outer pair at angle i/32·π plus a second pair on larger radii half a step further
        /// round. Index 2k and 2k+1 therefore always form one radial pair, which
        /// UpdateLEDsForNewSettings relies on.
        /// </summary>
        private void BuildExtendedLightring()
        {
            if (m_Leds.Count != 64)
            {
                m_Leds.Clear();
                int innerRadius = 65;
                int outerRadius = 85;
                int offsetInnerRadius = 75;
                int offsetOuterRadius = 95;
                int centreY = 122;
                int centreX = 123;
                LED[] ledArray = new LED[64];

                for (int i = 0; i < 64; i += 4)
                {
                    ledArray[i] = new LED(centreX + (innerRadius * Math.Cos((i / 32.0) * Math.PI)), centreY - (innerRadius * Math.Sin((i / 32.0) * Math.PI)), m_isPowerOn, GetBrushFromIntensity());
                    ledArray[i + 1] = new LED(centreX + (outerRadius * Math.Cos((i / 32.0) * Math.PI)), centreY - (outerRadius * Math.Sin((i / 32.0) * Math.PI)), m_isPowerOn, GetBrushFromIntensity());
                    ledArray[i + 2] = new LED(centreX + (offsetInnerRadius * Math.Cos(((i + 2) / 32.0) * Math.PI)), centreY - (offsetInnerRadius * Math.Sin(((i + 2) / 32.0) * Math.PI)), m_isPowerOn, GetBrushFromIntensity());
                    ledArray[i + 3] = new LED(centreX + (offsetOuterRadius * Math.Cos(((i + 2) / 32.0) * Math.PI)), centreY - (offsetOuterRadius * Math.Sin(((i + 2) / 32.0) * Math.PI)), m_isPowerOn, GetBrushFromIntensity());
                }

                m_Leds.AddRange(ledArray);
                LightRingGroupBox.Invalidate();
            }
        }

        /// <summary>
        /// Builds 32 LEDs 11.25 degrees apart going anticlockwise, with even indices on the inner
        /// radius and odd ones on the outer radius.
        /// </summary>
        private void Build036Lightring()
        {
            if (m_Leds.Count != 32)
            {
                m_Leds.Clear();
                int innerRadius = 75;
                int outerRadius = 90;
                int centreY = 122;
                int centreX = 123;
                LED[] ledArray = new LED[32];

                for (int i = 0; i < 32; i += 2)
                {
                    ledArray[i] = new LED(centreX + (innerRadius * Math.Cos((i / 16.0) * Math.PI)), centreY - (innerRadius * Math.Sin((i / 16.0) * Math.PI)), m_isPowerOn, GetBrushFromIntensity());
                    ledArray[i + 1] = new LED(centreX + (outerRadius * Math.Cos(((i + 1) / 16.0) * Math.PI)), centreY - (outerRadius * Math.Sin(((i + 1) / 16.0) * Math.PI)), m_isPowerOn, GetBrushFromIntensity());
                }

                m_Leds.AddRange(ledArray);
                LightRingGroupBox.Invalidate();
            }
        }

        /// <summary>
        /// Lights a run of m_currentWidth logical positions around m_currentDirection and turns the
        /// rest off, then redraws every LED into the bitmap. A lit LED also needs both the ring and
        /// master flags on; otherwise it is drawn off. Colour is changed only for LEDs in the run.
        /// </summary>
        private void UpdateLEDsForNewSettings()
        {
            int nLEDCount = 0;
            int nLeftLEDIndex = 0;
            int nRightLEDIndex = 0;

            if (m_InInit)
            {
                return;
            }

            Brush brush = GetBrushFromIntensity();

            switch (m_Leds.Count)
            {
                case 16:
                    nLEDCount = 16;
                    // The 16-LED ring negates the direction, so larger directions move the other
                    // way round the ring. Integer division truncates toward zero, so a width of 0
                    // gives (0-1)/2 = 0.
                    nLeftLEDIndex = -m_currentDirection - (m_currentWidth - 1) / 2;
                    break;

                case 32:
                    nLEDCount = 32;
                    nLeftLEDIndex = m_currentDirection - (m_currentWidth - 1) / 2;
                    break;

                case 64:
                    nLEDCount = 32; // the display is based on 32 LEDs
                    nLeftLEDIndex = m_currentDirection - (m_currentWidth - 1) / 2;
                    break;
            }

           
            // Example on 32 LEDs with direction 0 and width 5: left = -2 and right = 2, which
            // become 30 and 2. The wrap branch then lights 30, 31, 0, 1 and 2.
            nRightLEDIndex = nLeftLEDIndex + m_currentWidth - 1;
            
            // normalize to be index/count
            nLeftLEDIndex = (nLeftLEDIndex + 32) % nLEDCount;
            // Adding 32 keeps the operand non-negative for every clamped input. On 16 LEDs with
            // direction 3 and width 4: left = -4 and right = -1, which become 12 and 15.
            nRightLEDIndex = (nRightLEDIndex + 32) % nLEDCount;

            for (int i = 0; i < nLEDCount; i++)
            {
                if (m_currentWidth > 0 &&
                    (( nRightLEDIndex >= nLeftLEDIndex && i >= nLeftLEDIndex && i <= nRightLEDIndex) ||    // normal ordering
                    (nLeftLEDIndex > nRightLEDIndex && (i >= nLeftLEDIndex || i <= nRightLEDIndex))))        //  range wraps before end ( i.e. 29-31, 0,1,2,3 )
                {
                    switch (m_Leds.Count)
                    {
                        case 16:
                            // With an even width, each lit or cleared index is moved down by one,
                            // and index 0 wraps to 15.
                            if (m_unitType ==3 && m_currentWidth %2==0)
                            {
                                //use the ring opposite to get up to 16 
                                int j = i - 1;
                                if (j < 0)
                                {
                                    j = nLEDCount - 1;
                                }

                                m_Leds[j].DrawColor = brush;
                                m_Leds[j].EnableLED = m_isPowerOn && m_isMasterOn;
                            }
                            else
                            {
                            
                                m_Leds[i].DrawColor = brush;
                                m_Leds[i].EnableLED = m_isPowerOn && m_isMasterOn;
                            }
                            break;

                        case 32:
                            m_Leds[i].DrawColor = brush;
                            m_Leds[i].EnableLED = m_isPowerOn && m_isMasterOn;
                            break;

                        case 64:
                            // Logical position i maps to the radial pair 2i and 2i+1 built by
                            // BuildExtendedLightring. Position 1, for example, drives LEDs 2 and
                            // 3.
                            int fullLEDidx = i * 2;
                            m_Leds[fullLEDidx].DrawColor = brush;
                            m_Leds[fullLEDidx].EnableLED = m_isPowerOn && m_isMasterOn; 

                            m_Leds[fullLEDidx + 1].DrawColor = brush;
                            m_Leds[fullLEDidx + 1].EnableLED = m_isPowerOn && m_isMasterOn;
                            break;
                    }
                }
                else
                {
                    switch (m_Leds.Count)
                    {
                        case 16:
                            if (m_unitType == 3 && m_currentWidth % 2 == 0)
                            {
                                int j = i - 1;
                                if (j < 0)
                                {
                                    j = nLEDCount - 1;
                                }
                                m_Leds[j].EnableLED = false;
                            }
                            else
                            {
                                m_Leds[i].EnableLED = false;
                            }
                            break;

                        case 32:
                            m_Leds[i].EnableLED = false;
                            break;

                        case 64:
                            int fullLEDidx = i * 2;
                            m_Leds[fullLEDidx].EnableLED = false;
                            m_Leds[fullLEDidx + 1].EnableLED = false; 
                            break;
                    }
                }
            }


            // All LEDs are redrawn over the existing bitmap each time. This covers old colours,
            // because each LED paints its full 15-pixel ellipse.
            using (Graphics gfx = Graphics.FromImage(m_bufferImage))
            {
                foreach (LED led in m_Leds)
                {
                    led.Draw(gfx);
                }
            }

            // Invalidates only the ring disk, without child controls, so the scroll bars and text
            // boxes are not repainted.
            LightRingGroupBox.Invalidate(new Rectangle(20, 20, 220, 220), false);
        }

        /// <summary>
        /// Maps intensity onto a gray from 127 to 254. With a maximum of 255, intensity 127 gives
        /// 127 + (int)(127·127/255) = 190.
        /// </summary>
        private Brush GetBrushFromIntensity()
        {
            int intensity = 127;
            intensity += (int)(127.0 * ((double)m_currentLEDIntensity / (double)m_maxLEDIntensity));
            return new SolidBrush(Color.FromArgb(intensity, intensity, intensity));
        }

        /// <summary>
        /// Same pattern as EnableChanged, for the master flag and setting 10.
        /// </summary>
        private void OnMasterEnableChanged(object sender, EventArgs e)
        {
            m_isMasterOn = MasterEnableCheckBox.Checked;
            if (!m_InInit)
            {
                m_write_light(10, 0, m_isMasterOn ? 1 : 0);
                UpdateLEDsForNewSettings();
            }
        }

        /// <summary>
        /// Aux scroll bars use the same negated range, 0 to 255; they write their setting but do
        /// not touch the ring drawing.
        /// </summary>
        private void OnAux1PowerScroll(object sender, ScrollEventArgs e)
        {
            int num = -1 * Aux1ScrollBar.Value;
            Aux1PowerTextBox.Text = (-1 * Aux1ScrollBar.Value).ToString();
            if (!m_InInit)
            {
                m_write_light(31, 0, num);
            }
        }

        /// <summary>
        /// This handler has no m_InInit check, so the constructor's initial assignment writes
        /// setting 30 back whenever the read value is nonzero.
        /// </summary>
        private void OnAux1EnableChanged(object sender, EventArgs e)
        {
            m_write_light(30, 0, Aux1EnableCheckBox.Checked ? 1 : 0);
        }

        private void OnAux2EnableChanged(object sender, EventArgs e)
        {
            m_write_light(40, 0, Aux2EnableCheckBox.Checked ? 1 : 0);
        }

        private void OnAxu2PowerScroll(object sender, ScrollEventArgs e)
        {
            int num = -1 * Aux2ScrollBar.Value;
            Aux2PowerTextBox.Text = (-1 * Aux2ScrollBar.Value).ToString();
            if (!m_InInit)
            {
                m_write_light(41, 0, num);
            }
        }

        private void LightingForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            m_LightButton.Enabled = true;
        }

        /// <summary>
        /// Turns on user painting with double buffering, so the Paint handler's bitmap copy is
        /// shown without a background erase between frames.
        /// </summary>
        private class GroupBoxWithoutBackgroundRepaint : GroupBox
        {
            public GroupBoxWithoutBackgroundRepaint()
            {
                SetStyle(ControlStyles.UserPaint, true);
                SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
                SetStyle(ControlStyles.AllPaintingInWmPaint, true);
                UpdateStyles();
            }
        }

        /// <summary>
        /// One ring LED: a fixed 15×15 ellipse whose top-left corner is (_x,_y), drawn either in
        /// its brush or in the background gray.
        /// </summary>
        private class LED
        {
            private int _x;
            private int _y;
            private bool _on;
            private Brush _onColor = Brushes.White;

            private LED() { }

            public LED(int x, int y, bool on, Brush onColor)
            {
                _x = x;
                _y = y;
                _on = on;
                _onColor = onColor;
            }

            /// <summary>
            /// Coordinates are truncated toward zero, so 130.9 becomes 130.
            /// </summary>
            public LED(double x, double y, bool on, Brush onColor)
            {
                _x = (int)x;
                _y = (int)y;
                _on = on;
                _onColor = onColor;
            }

            public bool EnableLED
            {
                get => _on;
                set => _on = value;
            }

            public Brush DrawColor
            {
                get => _onColor;
                set => _onColor = value;
            }

            /// <summary>
            /// An off LED uses the same gray as the background disk, so only its outline marks
            /// where it is.
            /// </summary>
            public void Draw(Graphics gfx)
            {
                if (_on)
                {
                    gfx.FillEllipse(_onColor, _x, _y, 15, 15);
                    gfx.DrawEllipse(Pens.DarkGray, _x, _y, 15, 15);
                }
                else
                {
                    gfx.FillEllipse(Brushes.Gray, _x, _y, 15, 15);
                    gfx.DrawEllipse(Pens.Gray, _x, _y, 15, 15);
                }
            }
        }
    }
}
