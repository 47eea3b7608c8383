/*
 * Draws a simulated LED light ring of 16, 32 or 64 LEDs, with scroll bars for power, width and
 * direction and a check box to switch it on. BuildRingControl picks a layout, creates LED objects
 * at fixed positions and resets the scroll bar ranges. Every property setter, every scroll handler
 * and the check box handler stores its value and then calls UpdateLEDsForNewSettings. That method
 * lights a window of LEDs around the direction index and renders the whole ring into _bufferImage.
 * The group box Paint handler only copies that bitmap, and the four public events are raised from
 * the scroll and check box handlers.
 */
#region Using declarations
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Collections.Generic;
#endregion

namespace LightTest
{
    public partial class LightRing_Control : UserControl
    {
        #region Class Variables
        /// <summary>
        /// Each list index stands for a fixed place on the ring, and UpdateLEDsForNewSettings
        /// relies on the order in which each Build method adds the LEDs.
        /// </summary>
        List<LED> _leds = new List<LED>();

        int _currentLEDIntensity = 255;
        int _maxLEDIntensity = 255;
        /// <summary>
        /// _maxDirection is the highest direction index, one less than the number of angular
        /// positions: 15 for the basic ring and 31 for the others.
        /// </summary>
        int _maxDirection = 16;
        /// <summary>
        /// _maxWidth equals the number of positions, so the largest width lights the whole ring.
        /// </summary>
        int _maxWidth = 16;

        /// <summary>
        /// Only read for the 16-LED ring, where the value 3 combined with an even width shifts the
        /// lit window one LED lower.
        /// </summary>
        public int m_unitType;

        int _currentDirection;
        int _currentWidth;
        /// <summary>
        /// An LED is shown only when both flags are true; _isPowerOn follows the Enable check box,
        /// and _isMasterOn changes only through MasterEnable.
        /// </summary>
        bool _isPowerOn;
        bool _isMasterOn;
        
        /// <summary>
        /// Stays null until UpdateLEDsForNewSettings first runs, so until then the paint handler
        /// draws nothing.
        /// </summary>
        Image _bufferImage;
        #endregion

        #region Public Events
        public event EventHandler RingPowerChangedEvent;
        public event EventHandler RingDirectionChangedEvent;
        public event EventHandler RingWidthChangedEvent;
        public event EventHandler RingEnableChangedEvent;
        #endregion

        #region Public Functions
        public LightRing_Control()
        {
            InitializeComponent();

            SetStyle(ControlStyles.UserPaint, true);
            SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            UpdateStyles();
            
            // Starts with the 16-LED layout; calling BuildRingControl again switches layouts.
            BuildRingControl(16);
        }

        /// <summary>
        /// Accepts 16, 32 or 64. Any other number leaves the state and the LEDs as they are, but
        /// the scroll ranges are still reset from the current maxima. Each case resets width,
        /// direction, power and both enables, but it does not touch the text boxes.
        /// </summary>
        public void BuildRingControl(int numLEDs)
        {
            switch(numLEDs)
            {
                // The 32 and 64 layouts share all their limits, because both have 32 angular
                // positions.
                case 32:
                    _maxWidth = 32;
                    _currentWidth = 0;
                    _maxLEDIntensity = 255;
                    _currentLEDIntensity = 127;
                    _maxDirection = 31;
                    _currentDirection = 0;
                    _isPowerOn = false;
                    _isMasterOn = false;
                    Build036Lightring();
                    break;
                case 64:
                    _maxWidth = 32;
                    _currentWidth = 0;
                    _maxLEDIntensity = 255;
                    _currentLEDIntensity = 127;
                    _maxDirection = 31;
                    _currentDirection = 0;
                    _isPowerOn = false;
                    _isMasterOn = false;
                    BuildExtendedLightring();
                    break;
                case 16:
                    _maxWidth = 16;
                    _currentWidth = 0;
                    _maxLEDIntensity = 255;
                    _currentLEDIntensity = 127;
                    _maxDirection = 15;
                    _currentDirection = 0;
                    _isPowerOn = false;
                    _isMasterOn = false;
                    BuildBasicLightring();
                    break;
            }

            // A scroll bar's Value must stay between Minimum and Maximum, so it is parked at 0
            // while the lower bound moves. The old value is put back only if it still fits.
            // Example: going to 16 LEDs with the bar at -20 leaves it at 0.
            int prevValue = _widthVScrollbar.Value;
            _widthVScrollbar.Value = _widthVScrollbar.Maximum;
            _widthVScrollbar.Minimum = _maxWidth * -1;

            if (prevValue >= _widthVScrollbar.Minimum)
                _widthVScrollbar.Value = prevValue;

            // Direction gets the same treatment, parked at 0 while Maximum changes. A value of 20
            // survives a new maximum of 31 but falls to 0 when the maximum becomes 15.
            int directionValue = _directionHScrollbar.Value;
            _directionHScrollbar.Value = _directionHScrollbar.Minimum;
            _directionHScrollbar.Maximum = _maxDirection;

            if (directionValue <= _directionHScrollbar.Maximum)
                _directionHScrollbar.Value = directionValue;
            _powerVScrollBar.Minimum = -255;
        }
        #endregion

        #region Properties
        public bool MasterEnable
        {
            get { return _isMasterOn; }
            set { _isMasterOn = value; UpdateLEDsForNewSettings(); }
        }

        public bool RingEnable
        {
            get { return _isPowerOn; }
            // Setting Checked to a new value raises CheckedChanged, so this setter also raises
            // RingEnableChangedEvent and redraws a second time through
            // _enableCheckBox_CheckedChanged.
            set { _isPowerOn = value; _enableCheckBox.Checked = _isPowerOn; UpdateLEDsForNewSettings(); }
        }

        public int RingPower
        {
            get { return _currentLEDIntensity; }
            set 
            {
                // Only the upper end is clamped, so the value must not be negative, or the scroll
                // bar assignment below is out of range.
                if (value > _maxLEDIntensity)
                    value = _maxLEDIntensity;

                _currentLEDIntensity = value;
                // The vertical bar runs from -255 at the top to 0 at the bottom, so storing the
                // negated power puts higher power nearer the top; 200 is stored as -200.
                _powerVScrollBar.Value = -1 * value;
                _powerTextBox.Text = value.ToString(); 
                UpdateLEDsForNewSettings();
            }
        }

        public int RingDirection
        {
            get { return _currentDirection; }
            set 
            {
                // Must not be negative, since the horizontal bar's minimum is 0.
                if (value > _maxDirection)
                    value = _maxDirection;

                _currentDirection = value;
                _directionHScrollbar.Value = value; 
                _directionTextBox.Text = value.ToString();
                UpdateLEDsForNewSettings();
            }
        }

		public int RingWidth
        {
            get { return _currentWidth; }
            set 
            {
                if(value > _maxWidth)
                    value = _maxWidth;
                
                _currentWidth = value;
                // The width is negated like power: a width of 5 sets the bar to -5, within its
                // range of -_maxWidth to 0.
                _widthVScrollbar.Value = -1*value; 
                _widthTextBox.Text = value.ToString();
                UpdateLEDsForNewSettings();
            }
        }
        #endregion

        #region Build LED Functions
        /// <summary>
        /// Places 16 LEDs on a circle of radius 80, 22.5 degrees apart. Index 0 sits at 15.5/8 pi,
        /// which is 11.25 degrees below the positive x-axis, and the angle falls with each index,
        /// so on screen the indexes run clockwise. The offsets give each 15-pixel LED's top-left
        /// corner, which puts the LED centres around (130, 130), the centre of the gray disc.
        /// </summary>
        private void BuildBasicLightring()
        {
            // The ring is rebuilt only when the count differs, so repeating the same layout keeps
            // the existing LED objects and their state.
            if (_leds.Count != 16)
            {
                _leds.Clear();
                int radius = 80;
                int yOffset = 122;
                int xOffset = 123;

                for (int i = 0; i < 16; i++)
                {
                    _leds.Add(new LED
                       (xOffset + radius * Math.Cos((15.5 - i) / 8 * Math.PI),
                        yOffset - radius * Math.Sin((15.5 - i) / 8 * Math.PI),
                        _isPowerOn, GetBrushFromIntensity()));
                }
            }

           groupBox1.Invalidate();
        }

        /// <summary>
        /// Places 64 LEDs as 32 radial pairs, pi/16 apart and counting counterclockwise from the
        /// positive x-axis. LEDs 2k and 2k+1 share the angle k*pi/16, with the inner LED first.
        /// Even positions use radii 65 and 85 and odd positions use 75 and 95, so neighbouring
        /// pairs are staggered. UpdateLEDsForNewSettings depends on this pairing when it addresses
        /// i*2 and i*2+1.
        /// </summary>
        private void BuildExtendedLightring()
        {
            if (_leds.Count != 64)
            {
                _leds.Clear();

                int innerRingInnerRadius = 65;
                int innerRingOuterRadius = 85;
                int outerRingInnerRadius = 75;
                int outerRingOuterRadius = 95; 

                int yOffset = 122;
                int xOffset = 123;

                LED[] newLedArray = new LED[64];
                for (int i = 0; i < 64; i+=4)
                {
                    newLedArray[i] = new LED
                    (
                        xOffset + innerRingInnerRadius * Math.Cos(i / 32d * Math.PI),
                        yOffset - innerRingInnerRadius * Math.Sin(i / 32d * Math.PI),
                        _isPowerOn, GetBrushFromIntensity()
                    );

                    newLedArray[i+1] = new LED
                        (
                            xOffset + innerRingOuterRadius * Math.Cos((i / 32d) * Math.PI),
                            yOffset - innerRingOuterRadius * Math.Sin((i / 32d) * Math.PI),
                            _isPowerOn, GetBrushFromIntensity()
                        );

                     newLedArray[i+2] = new LED
                        (
                            xOffset + outerRingInnerRadius * Math.Cos(((i+2) / 32d) * Math.PI),
                            yOffset - outerRingInnerRadius * Math.Sin(((i+2) / 32d) * Math.PI),
                            _isPowerOn, GetBrushFromIntensity()
                        );

                     newLedArray[i+3] = new LED
                        (
                            xOffset + outerRingOuterRadius * Math.Cos(((i+2) / 32d) * Math.PI),
                            yOffset - outerRingOuterRadius * Math.Sin(((i+2) / 32d) * Math.PI),
                            _isPowerOn, GetBrushFromIntensity()
                        );
                }

                _leds.AddRange(newLedArray);

                groupBox1.Invalidate();
            }
        }

        /// <summary>
        /// Places 32 LEDs, one per position pi/16 apart, counterclockwise from the positive x-axis.
        /// Even indexes sit on radius 75 and odd indexes on radius 90.
        /// </summary>
        private void Build036Lightring()
        {
            if (_leds.Count != 32)
            {
                _leds.Clear();

                int innerRingRadius = 75;
                int outerRingRadius = 90;
                int yOffset = 122;
                int xOffset = 123;

                LED[] newLedArray = new LED[32];
                for (int i = 0; i < 32; i += 2)
                {
                    newLedArray[i] = new LED
                    (
                        xOffset + innerRingRadius * Math.Cos(i / 16d * Math.PI),
                        yOffset - innerRingRadius * Math.Sin(i / 16d * Math.PI),
                        _isPowerOn, GetBrushFromIntensity()
                    );

                    newLedArray[i + 1] = new LED
                        (
                            xOffset + outerRingRadius * Math.Cos(((i + 1) / 16d) * Math.PI),
                            yOffset - outerRingRadius * Math.Sin(((i + 1) / 16d) * Math.PI),
                            _isPowerOn, GetBrushFromIntensity()
                        );
                }
                
                _leds.AddRange(newLedArray);
                groupBox1.Invalidate();
            }
        }
        #endregion

        #region Private Functions
        /// <summary>
        /// Lights _currentWidth consecutive positions around _currentDirection, turns every other
        /// LED off, and then repaints the bitmap. It needs _leds to hold 16, 32 or 64 LEDs. numLEDs
        /// counts angular positions, which is 32 for the 64-LED ring because each position holds a
        /// pair.
        /// </summary>
        private void UpdateLEDsForNewSettings()
        {
            Brush brush = GetBrushFromIntensity();
            int numLEDs = 0;
            int startLED = 0;

            switch (_leds.Count)
            {
                case 32:
                    numLEDs = 32;
                    // (width - 1) / 2 positions go before the direction, so an odd width is
                    // centred and an even width has one extra position after it. Direction 1 with
                    // width 5 gives start -1 and end 3.
                    startLED = _currentDirection - ((_currentWidth - 1) / 2);
                    break;
                case 64:
                    numLEDs = 32;
                    startLED = _currentDirection - ((_currentWidth - 1) / 2);
                    break;
                case 16:
                    numLEDs = 16;
                    // The basic ring counts clockwise and the others counterclockwise, so negating
                    // here makes a rising direction move the window the same way on screen.
                    startLED = -1 * _currentDirection - ((_currentWidth - 1) / 2);
                    break;
            }

            int endLED = startLED + _currentWidth - 1;

            // Adding 32, a multiple of both 16 and 32, brings a negative start back into range
            // without moving it; start -1 and end 3 become 31 and 3. With width 0 the end lands
            // one before the start, and the width check below then turns every LED off.
            startLED = (startLED + 32) % numLEDs;
            endLED = (endLED + 32) % numLEDs;

            for (int i = 0; i < numLEDs; i++)
            {
                // Either a plain run, or a wrapped range made of two tails. With start 31 and end
                // 3, i = 31, 0, 1, 2 and 3 match. Full width also wraps over everything: direction
                // 0 with width 32 gives start 17 and end 16.
                if (((endLED >= startLED) && (i >= startLED) && (i <= endLED)) || ((startLED > endLED) && ((i >= startLED) || (i <= endLED))))
                {
                    if (_currentWidth > 0)
                    {
                        switch (_leds.Count)
                        {
                            case 32:
                                _leds[i].DrawColor = brush;
                                _leds[i].EnableLED = _isPowerOn && _isMasterOn;
                                break;
                            case 64:
                                int ledIndex = i * 2;
                                _leds[ledIndex].DrawColor = brush;
                                _leds[ledIndex].EnableLED = _isPowerOn && _isMasterOn;
                                _leds[ledIndex + 1].DrawColor = brush;
                                _leds[ledIndex + 1].EnableLED = _isPowerOn && _isMasterOn;
                                break;
                            case 16:
                                // For unit type 3 with an even width the window moves one index
                                // lower, and index 0 wraps to 15. With direction 0 and width 4,
                                // the LEDs lit are 14, 15, 0 and 1 instead of 15, 0, 1 and 2.
                                if (m_unitType == 3 && _currentWidth % 2 == 0)
                                {
                                    int ledIndex2 = i - 1;
                                    if (ledIndex2 < 0)
                                    {
                                        ledIndex2 = numLEDs - 1;
                                    }
                                    _leds[ledIndex2].DrawColor = brush;
                                    _leds[ledIndex2].EnableLED = _isPowerOn && _isMasterOn;
                                }
                                else
                                {
                                    _leds[i].DrawColor = brush;
                                    _leds[i].EnableLED = _isPowerOn && _isMasterOn;
                                }
                                break;
                        }
                        // Skips the switch below, which turns off every LED that the window does
                        // not keep lit.
                        continue;
                    }                    
                }

                switch (_leds.Count)
                {
                    case 32:
                        _leds[i].EnableLED = false;
                        break;
                    case 64:
                        int ledIndex = i * 2;
                        _leds[ledIndex].EnableLED = false;
                        _leds[ledIndex + 1].EnableLED = false;
                        break;
                    case 16:
                        // Uses the same shift as the lit branch, so each LED is visited exactly
                        // once per pass.
                        if (m_unitType == 3 && _currentWidth % 2 == 0)
                        {
                            int ledIndex2 = i - 1;
                            if (ledIndex2 < 0)
                            {
                                ledIndex2 = numLEDs - 1;
                            }
                            _leds[ledIndex2].EnableLED = false;
                        }
                        else
                        {
                            _leds[i].EnableLED = false;
                        }
                        break;
                }
            }

            // Redraws the whole ring into a fresh bitmap. The paint handler only copies it, and
            // only the ring area is invalidated.
            // Under Mono the form has a zero client height for a moment while its window maps; a
            // bitmap needs at least one pixel each way.
            _bufferImage = new Bitmap(Math.Max(Width, 1), Math.Max(Height, 1));
            using (Graphics gfx = Graphics.FromImage(_bufferImage))
            {
                // Draws a 220-pixel gray disc with a 100-pixel disc in the control colour over its
                // middle; both are centred on (130, 130), where the LED layouts sit.
                gfx.FillEllipse(Brushes.Gray, 20, 20, 220, 220);
                gfx.FillEllipse(SystemBrushes.Control, 80, 80, 100, 100);

                // LEDs that are off draw nothing, so only lit ones appear on the disc.
                foreach (LED led in _leds)
                {
                    led.Draw(gfx);
                }
            }

            groupBox1.Invalidate(new Rectangle(20, 20, 220, 220));
        }

        private Brush GetBrushFromIntensity()
        {
            // Maps 0 to 255 onto grays from 127 to 254; for example, 127 gives 63 + 127 = 190.
            // Each call makes a new brush, and each lit LED keeps the brush it was given.
            int intensity = (_currentLEDIntensity / 2) + 127;
            return new SolidBrush(Color.FromArgb(intensity, intensity, intensity));
        }
        #endregion

        #region Paint Overrides
        private void groupBox1_Paint(object sender, PaintEventArgs e)
        {
            if (_bufferImage != null)
            {
                // The group box fills the control, so a bitmap sized from the control lines up
                // with it at 0,0.
                e.Graphics.DrawImage(_bufferImage, 0, 0);
            }
        }
        #endregion

        #region Scrollbar Events
        private void _powerVScrollBar_Scroll(object sender, ScrollEventArgs e)
        {
            // Negating the bar's value again gives 0 to 255; the bar's own range keeps it in
            // bounds, so RingPower's clamp isn't needed here.
            _currentLEDIntensity = -1 * _powerVScrollBar.Value;
            _powerTextBox.Text = (-1 * _powerVScrollBar.Value).ToString();
            if (RingPowerChangedEvent != null)
            {
                // Listeners are notified before the redraw, with the scroll bar as sender.
                RingPowerChangedEvent(sender, e);
            }
            UpdateLEDsForNewSettings();
        }

        private void _widthVScrollbar_Scroll(object sender, ScrollEventArgs e)
        {
            // Uses the same negation as power, so the width runs from 0 to _maxWidth.
            _currentWidth = -1 * _widthVScrollbar.Value;
            _widthTextBox.Text = (-1 * _widthVScrollbar.Value).ToString();
            if (RingWidthChangedEvent != null)
            {
                RingWidthChangedEvent(sender, e);
            }
            UpdateLEDsForNewSettings();
        }

        private void _directionHScrollbar_Scroll(object sender, ScrollEventArgs e)
        {
             // Not negated, because the horizontal bar runs from 0 to _maxDirection.
             _currentDirection =  _directionHScrollbar.Value;
            _directionTextBox.Text = (_directionHScrollbar.Value).ToString();
            if (RingDirectionChangedEvent != null)
            {
                RingDirectionChangedEvent(sender, e);
            }
            UpdateLEDsForNewSettings();
        }
        #endregion

        private void _enableCheckBox_CheckedChanged(object sender, EventArgs e)
        {
            // Runs both for user clicks and when the RingEnable setter changes Checked.
            _isPowerOn = _enableCheckBox.Checked;
            if (RingEnableChangedEvent != null)
            {
                RingEnableChangedEvent(sender, e);
            }
            UpdateLEDsForNewSettings();
        }

        /// <summary>
        /// Gives the group box the same painting styles as the outer control; its Paint event is
        /// where the ring bitmap is copied.
        /// </summary>
        private class GroupBoxWithoutBackgroundRepaint : GroupBox
        {
            public GroupBoxWithoutBackgroundRepaint()
            : base()
            {
                SetStyle(ControlStyles.UserPaint, true);
                SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
                SetStyle(ControlStyles.AllPaintingInWmPaint, true);
                UpdateStyles();
            }
        }

        /// <summary>
        /// An LED is drawn as a 15-pixel circle with its top-left corner at (_x, _y), and only
        /// while enabled; it keeps its last brush while off.
        /// </summary>
        private class LED
        {
            private int _x;
            private int _y;
            private bool _on;
            private Brush _onColor = Brushes.White;

            /// <summary>
            /// Private, so every LED must be created with a position.
            /// </summary>
            private LED()
            {
            }

            public LED(int x, int y, bool on, Brush onColor)
            {
                this._x = x;
                this._y = y;
                _on = on;
                _onColor = onColor;
            }

            public LED(double x, double y, bool on, Brush onColor)
            {
                // The casts truncate the coordinates toward zero rather than rounding them.
                this._x = (int)x;
                this._y = (int)y;
                _on = on;
                _onColor = onColor;
            }

            public bool EnableLED
            {
                get { return _on; }
                set { _on = value; }
            }

            public void Draw(Graphics gfx)
            {
                if (_on)
                {                   
                    gfx.FillEllipse(_onColor, _x, _y, 15, 15);
                    gfx.DrawEllipse(Pens.DarkGray, _x, _y, 15, 15);
                }
            }

            public Brush DrawColor
            {
                get { return _onColor; }
                set { _onColor = value; }
            }
        }
    }
}
