/*
 * A dialog that draws a ring of 16, 32 or 64 LED circles and lets the user set their power, width
 * and direction with scroll bars and an Enable box. The constructor reads the ring type and saved
 * settings through Lghtlib.read_light, builds the LED list in BuildRingControl, then replays the
 * settings through the setters. Setters and handlers end in UpdateLEDsForNewSettings, which picks
 * the lit LEDs, redraws them into an off-screen bitmap and invalidates the group box, whose Paint
 * handler copies that bitmap. Handlers write user changes back through Lghtlib.write_light, and
 * m_InInit holds off updates during construction.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Velbetor;

namespace CPlusPlusSample
{
    public class LightingForm : Form
    {
        #region Custom Controls

        #region LED Class

        /// <summary>
        /// One circle of the ring: a fixed top-left position, an on flag and the brush used while
        /// on, drawn by Draw at sizeOfLEDs pixels square.
        /// </summary>
        private class LED
        {
            #region Internal Fields and Accessors

            /// <summary>
            /// Top-left corner of the circle in group-box pixels.
            /// </summary>
            int _x;
            int _y;

            bool _on;
            /// <summary>
            /// Getter and setter in method form; UpdateLEDsForNewSettings sets the flag and Draw
            /// reads it.
            /// </summary>
            public bool EnableLED() { return _on; }
            public void EnableLED( bool value ) { _on = value; }

            Brush _onColor;

            #endregion

            #region Constructor

            /// <summary>
            /// Used by the ring builders, which compute positions with Math.Cos and Math.Sin; the
            /// casts drop the fraction, so a computed 202.9 becomes 202.
            /// </summary>
            public LED( double x, double y, bool on, Brush onColor )
            {
                _x = (int)x;
                _y = (int)y;
                _on = on;
                _onColor = onColor;
            }

            public LED( int x, int y, bool on, Brush onColor )
            {
                _x = x;
                _y = y;
                _on = on;
                _onColor = onColor;
            }

            private LED()
            {
                _x = 0;
                _y = 0;
                _on = false;
                _onColor = Brushes.White;
            }

            #endregion

            #region Draw Methods

            /// <summary>
            /// Lit LEDs fill with their own brush and a dark grey rim; unlit ones become solid
            /// grey. Nothing clears the old pixels first, so the new circle paints over the
            /// previous one at the same place in the buffer.
            /// </summary>
            public void Draw( Graphics gfx )
            {
                if ( _on == true )
                {
                    gfx.FillEllipse( _onColor, _x, _y, sizeOfLEDs, sizeOfLEDs );
                    gfx.DrawEllipse( Pens.DarkGray, _x, _y, sizeOfLEDs, sizeOfLEDs );
                }
                else
                {
                    gfx.FillEllipse( Brushes.Gray, _x, _y, sizeOfLEDs, sizeOfLEDs );
                    gfx.DrawEllipse( Pens.Gray, _x, _y, sizeOfLEDs, sizeOfLEDs );
                }
            }

            /// <summary>
            /// Only stores the brush; the new color shows on the next Draw call.
            /// </summary>
            public void DrawColor( Brush value )
            {
                _onColor = value;
            }

            public Brush DrawColor()
            {
                return _onColor;
            }

            #endregion
        }

        #endregion

        /// <summary>
        /// Group box whose painting is done entirely in the Paint pass through a back buffer, with
        /// no separate background erase, to reduce flicker from the frequent invalidations made by
        /// UpdateLEDsForNewSettings.
        /// </summary>
        private class GroupBoxWithoutBackgroundRepaint : GroupBox
        {
            #region Constructor

            public GroupBoxWithoutBackgroundRepaint()
            {
                SetStyle( ControlStyles.UserPaint, true );
                SetStyle( ControlStyles.OptimizedDoubleBuffer, true );
                SetStyle( ControlStyles.AllPaintingInWmPaint, true );
                UpdateStyles();
            }

            #endregion
        }

        #endregion
        #region Internal Constants and Fields

        /// <summary>
        /// Holds 16, 32 or 64 entries once built; UpdateLEDsForNewSettings chooses its indexing by
        /// this count.
        /// </summary>
        List<LED> m_Leds;
        int m_nNumUnits;

        /// <summary>
        /// Current settings and their upper limits; BuildRingControl resets the limits for each
        /// ring size and the setters clamp against them.
        /// </summary>
        int m_currentLEDIntensity;
        int m_maxLEDIntensity;
        int m_currentDirection;
        int m_maxDirection;
        /// <summary>
        /// Width counts lit positions around the ring and direction selects where that block sits;
        /// on the 64-LED ring a position is a pair of LEDs.
        /// </summary>
        int m_currentWidth;
        int m_maxWidth;

        /// <summary>
        /// Both must be true for a lit LED to show as on; the Enable box sets the two together.
        /// </summary>
        bool m_isPowerOn;
        bool m_isMasterOn;

        /// <summary>
        /// Off-screen picture of the ring, drawn into by UpdateLEDsForNewSettings and copied to the
        /// screen by OnLightRingGroupBoxPaint.
        /// </summary>
        Image m_bufferImage;
        Button m_LightButton;
        /// <summary>
        /// True only while the constructor builds the ring; UpdateLEDsForNewSettings and the
        /// handlers skip redrawing and writing while it is set.
        /// </summary>
        bool m_InInit;

        /// <summary>
        /// Ring type chosen from the id read in the constructor; together these flags select the
        /// LED count passed to BuildRingControl.
        /// </summary>
        bool m_is022;
        bool m_is036;
        bool m_hasStepperControl;

        #endregion

        /// <summary>
        /// Steps run in a fixed order: controls first, then the buffer and ring type, then the LED
        /// list with updates held off, then the saved settings, which need the list and the scroll
        /// bar limits to exist.
        /// </summary>
        public LightingForm( Button LightButton )
        {
            try
            {
                InitializeComponent();

                m_LightButton = LightButton;

                // Store lights
                m_Leds = new List<LED>();

                // LED intensity is from 0(off) to 255(very bright)
                m_currentLEDIntensity = 255;
                m_maxLEDIntensity = 255;

                m_currentDirection = 0;
                m_maxDirection = 16;

                m_currentWidth = 0;
                m_maxWidth = 16;

                m_isPowerOn = false;
                m_isMasterOn = false;

                // Create Buffer Image
                m_bufferImage = new Bitmap( this.Width, this.Height );
                var gfx = Graphics.FromImage( m_bufferImage );
                // Background: a grey disc 220 across centred at (130, 130) with a control-colored
                // disc 100 across on top, leaving a grey band from radius 50 to 110 where the LEDs
                // are drawn.
                gfx.FillEllipse( Brushes.Gray, 20, 20, 220, 220 );
                gfx.FillEllipse( SystemBrushes.Control, 80, 80, 100, 100 );

                // Determine what kind of ring we are dealing with, 016 (Z1), 022 or 036
                m_is022 = true;
                m_is036 = false;
                m_hasStepperControl = false;

                // Set before the ring is built so that no redraw or write happens while the LED
                // list and scroll bars are incomplete.
                m_InInit = true;

                // Set Draw Style
                SetStyle( ControlStyles.UserPaint, true );
                SetStyle( ControlStyles.OptimizedDoubleBuffer, true );
                SetStyle( ControlStyles.AllPaintingInWmPaint, true );
                UpdateStyles();

                // An id other than 1, 2 or 3 leaves the defaults above, so the form falls back to
                // the 64-LED ring.
                int id = Lghtlib.read_light( (short)(8), (short)(0) );
                if ( id == 1 /*DISPLAY_022*/)
                {
                    m_is022 = true;
                    if ( Lghtlib.read_light( (short)(58), (short)(0) ) > 0 )
                    {
                        m_hasStepperControl = true;
                    }
                }
                else if ( id == 2 /*DISPLAY_Z1*/)
                {
                    m_is022 = false;
                    m_hasStepperControl = true;
                }
                else if ( id == 3 /*DISPLAY_036*/)
                {
                    m_is022 = false;
                    m_is036 = true;
                    m_hasStepperControl = false;
                }

                // Build the Light-control
                if ( m_is022 == true )
                {
                    BuildRingControl( 64 );
                }
                else if ( m_is036 == true )
                {
                    // This size goes through BuildRingControl's switch; a value other than 16, 32
                    // or 64 builds no LEDs and leaves the limits at the 16 set earlier.
                    int size = Lghtlib.read_light( (short)(24), (short)(0) );
                    BuildRingControl( (short)size );
                }
                else
                {
                    BuildRingControl( 16 );
                }

                // Cleared before the settings are replayed, so the setters below do redraw the
                // ring.
                m_InInit = false;

                // Allow the coordinated movement
                this.m_nNumUnits = Lghtlib.read_light( (short)(7), (short)(0) );

                // Turn on the Master (if we should)
                if ( Lghtlib.read_light( (short)(10), (short)(0) ) != 0 ) { this.m_isMasterOn = true; }
                else { this.m_isMasterOn = false; }

                // Turn on the Rings (if we should)
                if ( Lghtlib.read_light( (short)(20), (short)(0) ) != 0 ) { m_isPowerOn = true; }
                else { m_isPowerOn = false; }

                // MasterEnable must come first because RingEnable sets EnableCheckBox.Checked from
                // m_isMasterOn. When both flags are on the box becomes checked, raising
                // CheckedChanged; OnEnableChanged then sets both flags and writes both back. If
                // either is off the box stays unchecked and no event fires.
                MasterEnable( m_isMasterOn );
                RingEnable( m_isPowerOn );

                // Restore the previous direction
                this.RingDirection( Lghtlib.read_light( (short)(25), (short)(0) ) );

                // Each setter clamps only from above and then stores into its scroll bar; a
                // negative value read here falls outside the bar's range, where ScrollBar.Value
                // throws ArgumentOutOfRangeException and the catch below disposes the form.
                this.RingPower( Lghtlib.read_light( (short)(21), (short)(0) ) );

                this.RingWidth( Lghtlib.read_light( (short)(23), (short)(0) ) );
            }
            catch
            {
                // Disposes the partly built form and rethrows the same exception, so the caller
                // does not get a half-initialised form.
                base.Dispose( true );
                throw;
            }
        }

        /// <summary>
        /// Sets the limits for a ring of 16, 32 or 64 LEDs, builds the matching layout, then fits
        /// the scroll bars to the new limits. The 64-LED ring shares the 32 limits because its LEDs
        /// are driven in 32 pairs. Each case also resets the power flags to off; the constructor
        /// restores them afterwards.
        /// </summary>
        public void BuildRingControl( int numLEDs )
        {
            switch ( numLEDs )
            {
                case 16:
                    m_maxWidth = 16;
                    m_currentWidth = 0;

                    m_maxLEDIntensity = 255;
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
                    m_currentLEDIntensity = 127;

                    m_maxDirection = 31;
                    m_currentDirection = 0;

                    m_isPowerOn = false;
                    m_isMasterOn = false;

                    Build036Lightring();
                    break;

                case 64:
                    m_maxWidth = 32;
                    m_currentWidth = 0;

                    m_maxLEDIntensity = 255;
                    m_currentLEDIntensity = 127;

                    m_maxDirection = 31;
                    m_currentDirection = 0;

                    m_isPowerOn = false;
                    m_isMasterOn = false;

                    BuildExtendedLightring();
                    break;
            }

            int oldvalue;

            oldvalue = WidthVScrollBar.Value;
            WidthVScrollBar.Value = WidthVScrollBar.Maximum;             // Prevent WidthVScrollBar validating against the old max width value
            WidthVScrollBar.Minimum = -m_maxWidth;
            // The old value is restored only if it is still in range: with an old value of -31 and
            // a new width limit of 16 the minimum becomes -16, so the bar stays at 0.
            if ( oldvalue >= WidthVScrollBar.Minimum )
                WidthVScrollBar.Value = oldvalue;

            oldvalue = DirectionHScrollBar.Value;
            DirectionHScrollBar.Value = DirectionHScrollBar.Minimum;     // Prevent DirectionHScrollBar validating against the old max direction value
            DirectionHScrollBar.Maximum = m_maxDirection;
            // Same rule for direction: an old 20 against a new maximum of 15 leaves the bar at 0.
            if ( oldvalue <= DirectionHScrollBar.Maximum )
                DirectionHScrollBar.Value = oldvalue;

            // Power's range is the same for every ring size, matching the 255 limit set in each
            // case.
            PowerVScrollBar.Minimum = -255;
        }

        /// <summary>
        /// Builds 16 LEDs on a circle of radius 80 at 22.5 degree steps. The count check keeps an
        /// existing 16-LED list, so calling this again only repaints.
        /// </summary>
        private void BuildBasicLightring()
        {
            // If we haven't already built a light-ring
            if ( m_Leds.Count != 16 )
            {
                m_Leds.Clear();

                // Add the lights to the interface
                for ( int i = 0; i < 16; i++ )
                {
                    // Calculate the now location of the position
                    double postionAngle;
                    // i = 0 sits at 348.75 degrees, just below the right-hand side, and each next
                    // index is 22.5 degrees lower, so indices run clockwise on screen because y is
                    // flipped below.
                    postionAngle = (15.5 - i) * (Math.PI / 8.0);

                    // Positions are top-left corners: 123 and 122 plus half of the 15-pixel size
                    // put the circle centres near (130.5, 129.5), the middle of the grey
                    // background disc.
                    m_Leds.Add( new LED( Math.Cos( postionAngle ) * 80 + 123, 122 -
                                                Math.Sin( postionAngle ) * 80, m_isPowerOn, GetBrushFromIntensity() ) );
                }
            }

            LightRingGroupBox.Invalidate();
        }

        /// <summary>
        /// Builds 64 LEDs as 32 pairs spread counterclockwise from the right at 11.25 degree steps.
        /// The angle step uses m_maxDirection + 1, so this relies on BuildRingControl having set it
        /// to 31 first.
        /// </summary>
        private void BuildExtendedLightring()
        {
            // If we haven't already built a light-ring
            if ( m_Leds.Count != 64 )
            {
                m_Leds.Clear();

                LED[] unordered = new LED[64];

                // lay down the inner ring of LEDS (2->64) CCW
                for ( int i = 2; i < (64 + 2); i += 4 )
                {
                    // Add the lights to the interface
                    double postionAngle;
                    // Each pass fills four slots: i takes 2, 6, ..., 62, so index, index2, index3
                    // and index4 together cover 0 to 63 once.
                    int index = i - 2;
                    int index2 = i - 1;

                    // With m_maxDirection at 31 the step is pi/32, so slot 2k lands at k * 11.25
                    // degrees: slots 0 and 1 at 0 degrees, slots 2 and 3 at 11.25.
                    postionAngle = (index) * (Math.PI / (m_maxDirection + 1));

                    // Pairs on even k use radii 65 and 85, pairs on odd k use 75 and 95, so
                    // neighbouring pairs sit at different radii.
                    unordered[index] = new LED( Math.Cos( postionAngle ) * 65 + 123, 122 -
                                                Math.Sin( postionAngle ) * 65, m_isPowerOn, GetBrushFromIntensity() );

                    unordered[index2] = new LED( Math.Cos( postionAngle ) * 85 + 123, 122 -
                                                Math.Sin( postionAngle ) * 85, m_isPowerOn, GetBrushFromIntensity() );

                    int index3 = i;
                    int index4 = i + 1;

                    postionAngle = (index3) * (Math.PI / (m_maxDirection + 1));

                    unordered[index3] = new LED( Math.Cos( postionAngle ) * 75 + 123, 122 -
                                                Math.Sin( postionAngle ) * 75, m_isPowerOn, GetBrushFromIntensity() );

                    unordered[index4] = new LED( Math.Cos( postionAngle ) * 95 + 123, 122 -
                                                Math.Sin( postionAngle ) * 95, m_isPowerOn, GetBrushFromIntensity() );
                }

                // The LEDs are ordered starting at the top going CW but the graphical elements don't aline with that
                // So we just put them in in the correct order here.
                for ( int i = 0; i < 64; i++ )
                {
                    // The copy keeps array order, so m_Leds[2k] and m_Leds[2k + 1] are the inner
                    // and outer LED of position k that UpdateLEDsForNewSettings lights together.
                    m_Leds.Add( unordered[i] );
                }
                LightRingGroupBox.Invalidate();
            }
        }

        /// <summary>
        /// Builds 32 LEDs at 11.25 degree steps counterclockwise from the right, even indices on
        /// radius 75 and odd ones on radius 90, so neighbours alternate between an inner and an
        /// outer circle.
        /// </summary>
        private void Build036Lightring()
        {
            // If we haven't already built a light-ring
            if ( m_Leds.Count != (32) )
            {
                m_Leds.Clear();

                LED[] unordered = new LED[32];

                // lay down the inner ring of LEDS CCW
                for ( int i = 0; i < 32; i += 2 )
                {
                    // Add the lights to the interface
                    double postionAngle = (i) * (Math.PI / (16.0));

                    unordered[i] = new LED( Math.Cos( postionAngle ) * 75 + 123, 122 -
                                                Math.Sin( postionAngle ) * 75, m_isPowerOn, GetBrushFromIntensity() );

                    int index = i + 1;
                    postionAngle = index * (Math.PI / 16.0);

                    unordered[index] = new LED( Math.Cos( postionAngle ) * 90 + 123, 122 -
                                                Math.Sin( postionAngle ) * 90, m_isPowerOn, GetBrushFromIntensity() );
                }

                // The LEDs are laid out CCW
                for ( int i = 0; i < 32; i++ )
                {
                    m_Leds.Add( unordered[i] );
                }
                LightRingGroupBox.Invalidate();
            }
        }

        /// <summary>
        /// Changes only the flag and redraws; EnableCheckBox is left as it is.
        /// </summary>
        public void MasterEnable( bool value )
        {
            m_isMasterOn = value;
            UpdateLEDsForNewSettings();
        }
        public bool MasterEnable()
        {
            return m_isMasterOn;
        }

        public void RingEnable( bool value )
        {
            m_isPowerOn = value;
            // The box shows checked only when both flags are on; changing Checked raises
            // CheckedChanged, whose handler overwrites both flags with the box state.
            EnableCheckBox.Checked = (value == true && m_isMasterOn == true) ? true : false;
            UpdateLEDsForNewSettings();
        }

        public bool RingEnable()
        {
            return m_isPowerOn;
        }

        /// <summary>
        /// Clamps only the upper end: 300 becomes 255, giving a bar value of -255 and the text 255.
        /// The bar runs from -255 to 0, so the value is stored negated.
        /// </summary>
        public void RingPower( int value )
        {
            int intermediary;
            intermediary = (value > m_maxLEDIntensity) ? m_maxLEDIntensity : value;
            m_currentLEDIntensity = intermediary;
            this.PowerVScrollBar.Value = -intermediary;
            PowerTextBox.Text = intermediary.ToString();
            UpdateLEDsForNewSettings();
        }

        public int RingPower()
        {
            return m_currentLEDIntensity;
        }

        public void RingDirection( int value )
        {
            int intermediary;
            // Clamps to m_maxDirection, for example 40 becomes 31 on a 32-position ring.
            intermediary = (value > m_maxDirection) ? m_maxDirection : value;
            m_currentDirection = intermediary;
            DirectionHScrollBar.Value = intermediary;
            DirectionTextBox.Text = intermediary.ToString();
            UpdateLEDsForNewSettings();
        }

        public int RingDirection()
        {
            return m_currentDirection;
        }

        public void RingWidth( int value )
        {
            int intermediary;
            // Clamps to m_maxWidth; a width of 0 leaves every LED unlit in
            // UpdateLEDsForNewSettings.
            intermediary = (value > m_maxWidth) ? m_maxWidth : value;
            m_currentWidth = intermediary;
            WidthVScrollBar.Value = -intermediary;
            WidthTextBox.Text = intermediary.ToString();
            UpdateLEDsForNewSettings();
        }

        public int RingWidth()
        {
            return m_currentWidth;
        }

        /// <summary>
        /// Maps intensity 0 to 255 onto a grey from 127 to 254: 0 gives 127, 127 gives 63 + 127 =
        /// 190, and 255 gives 254. A new SolidBrush is created on each call.
        /// </summary>
        private Brush GetBrushFromIntensity()
        {
            int value = (m_currentLEDIntensity / 2) + 127;

            return new SolidBrush( System.Drawing.Color.FromArgb( value, value, value ) );
        }

        /// <summary>
        /// Works out the lit block from direction and width, updates each LED's brush and on flag,
        /// redraws all LEDs into the buffer and invalidates only the ring area.
        /// </summary>
        private void UpdateLEDsForNewSettings()
        {
            if ( m_InInit == false )
            {
                int width;
                int currentLED;
                int count;
                Brush litColor = GetBrushFromIntensity();

                currentLED = 0;
                count = 0;
                switch ( m_Leds.Count )
                {
                    case 16:
                        count = 16;
                        // On the 16-LED ring the direction is negated because its indices run
                        // clockwise, so raising direction by one moves the block one step
                        // counterclockwise, as on the other rings. The start is direction minus
                        // half the width, rounded toward zero.
                        currentLED = -m_currentDirection - ((m_currentWidth - 1) / 2);
                        break;

                    case 32:
                        count = 32;
                        // The 32 and 64 rings both have 32 positions; on the 64 ring each position
                        // is a pair.
                        currentLED = m_currentDirection - ((m_currentWidth - 1) / 2);
                        break;

                    case 64:
                        count = 32;
                        currentLED = m_currentDirection - ((m_currentWidth - 1) / 2);
                        break;
                }

                // width now holds the last lit index, inclusive. Adding 32 before the modulo keeps
                // negative starts positive, since C# % keeps the sign of the left operand:
                // direction 0 and width 3 give start -1 -> 31 and end 1, so 31, 0 and 1 light.
                width = m_currentWidth + currentLED - 1;
                if ( 0 < count )
                {
                    currentLED = (currentLED + 32) % count;
                    width = (width + 32) % count;
                }

                int i = 0;
                int k = 0;
                if ( 0 < count )
                {
                    //Setup the current angle for the graphics and the beam
                    do
                    {
                        // If we are inside lit region
                        if ( (((width >= currentLED) && (i >= currentLED) && (i <= width)) ||
                              ((currentLED > width) && ((i >= currentLED) || (i <= width)))) &&
                             (m_currentWidth > 0) )
                        {
                            // Lit positions take the current grey and show as on only when both
                            // power and master are on; on the 64 ring k = 2i addresses the pair.
                            switch ( m_Leds.Count )
                            {
                                case 16:
                                    m_Leds[i].DrawColor( litColor );
                                    m_Leds[i].EnableLED( (m_isPowerOn == true) && (m_isMasterOn == true) ? true : false );
                                    break;

                                case 32:
                                    m_Leds[i].DrawColor( litColor );
                                    m_Leds[i].EnableLED( (m_isPowerOn == true) && (m_isMasterOn == true) ? true : false );
                                    break;

                                case 64:
                                    m_Leds[k].DrawColor( litColor );
                                    m_Leds[k].EnableLED( (m_isPowerOn == true) && (m_isMasterOn == true) ? true : false );
                                    m_Leds[k + 1].DrawColor( litColor );
                                    m_Leds[k + 1].EnableLED( (m_isPowerOn == true) && (m_isMasterOn == true) ? true : false );
                                    break;
                            }
                        }
                        else
                        {
                            // Unlit positions are switched off but keep their last brush, which
                            // Draw ignores while off.
                            switch ( m_Leds.Count )
                            {
                                case 16:
                                    m_Leds[i].EnableLED( false );
                                    break;

                                case 32:
                                    m_Leds[i].EnableLED( false );
                                    break;

                                case 64:
                                    m_Leds[k].EnableLED( false );
                                    m_Leds[k + 1].EnableLED( false );
                                    break;
                            }
                        }

                        i++;
                        k += 2;
                    }
                    while ( i < count );
                }

                // Every LED is redrawn over the buffer, so unchanged ones repaint in place.
                Graphics gfx = Graphics.FromImage( m_bufferImage );
                for ( int j = 0; j < m_Leds.Count; j++ )
                    m_Leds[j].Draw( gfx );

                System.Drawing.RectangleF rect = new RectangleF( 20, 20, 220, 220 );

                // Invalidates just the 220-pixel square around the ring, without erasing, so the
                // Paint handler copies only that part of the buffer.
                LightRingGroupBox.Invalidate( new Region( rect ), false );
            }
        }

        #region Internal Constants

        /// <summary>
        /// Diameter in pixels of each LED circle, used by LED.Draw.
        /// </summary>
        const int sizeOfLEDs = 15;

        private System.ComponentModel.IContainer components = null;

        private GroupBoxWithoutBackgroundRepaint LightRingGroupBox;
        private VScrollBar PowerVScrollBar;
        private VScrollBar WidthVScrollBar;
        private Label PowerLabel;
        private Label WidthLabel;
        private TextBox PowerTextBox;
        private TextBox WidthTextBox;
        private CheckBox EnableCheckBox;
        private TextBox DirectionTextBox;
        private Label DirectionLabel;
        private HScrollBar DirectionHScrollBar;
        private Button CloseButton;

        #endregion

        #region Dispose

        /// <summary>
        /// Disposes the designer container when called with disposing true, then lets the base
        /// class release the form and its child controls.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if ( disposing )
            {
                if ( components != null )
                {
                    components.Dispose();
                }
            }

            base.Dispose( disposing );
        }

        #endregion

        #region Windows Form Designer generated code

        /// <summary>
        /// Both vertical bars run from a negative Minimum up to 0 so the top of the bar is the
        /// largest value; LargeChange of 1 lets the thumb reach Maximum itself. The group box Paint
        /// event goes to OnLightRingGroupBoxPaint and FormClosing to LightingForm_FormClosing.
        /// </summary>
        private void InitializeComponent()
        {
            this.LightRingGroupBox = new GroupBoxWithoutBackgroundRepaint();
            this.PowerVScrollBar = new VScrollBar();
            this.WidthVScrollBar = new VScrollBar();
            this.PowerLabel = new Label();
            this.WidthLabel = new Label();
            this.PowerTextBox = new TextBox();
            this.WidthTextBox = new TextBox();
            this.EnableCheckBox = new CheckBox();
            this.DirectionTextBox = new TextBox();
            this.DirectionLabel = new Label();
            this.DirectionHScrollBar = new HScrollBar();
            this.CloseButton = new Button();
            this.LightRingGroupBox.SuspendLayout();
            this.SuspendLayout();
            // 
            // LightRingGroupBox
            // 
            this.LightRingGroupBox.Controls.Add( this.PowerVScrollBar );
            this.LightRingGroupBox.Controls.Add( this.WidthVScrollBar );
            this.LightRingGroupBox.Controls.Add( this.PowerLabel );
            this.LightRingGroupBox.Controls.Add( this.WidthLabel );
            this.LightRingGroupBox.Controls.Add( this.PowerTextBox );
            this.LightRingGroupBox.Controls.Add( this.WidthTextBox );
            this.LightRingGroupBox.Controls.Add( this.EnableCheckBox );
            this.LightRingGroupBox.Controls.Add( this.DirectionTextBox );
            this.LightRingGroupBox.Controls.Add( this.DirectionLabel );
            this.LightRingGroupBox.Controls.Add( this.DirectionHScrollBar );
            this.LightRingGroupBox.Location = new Point( 5, 7 );
            this.LightRingGroupBox.Name = "LightRingGroupBox";
            this.LightRingGroupBox.Size = new Size( 394, 308 );
            this.LightRingGroupBox.TabIndex = 0;
            this.LightRingGroupBox.TabStop = false;
            this.LightRingGroupBox.Text = "Light Ring";
            this.LightRingGroupBox.Paint += new PaintEventHandler( this.OnLightRingGroupBoxPaint );
            // 
            // PowerVScrollBar
            // 
            this.PowerVScrollBar.LargeChange = 1;
            this.PowerVScrollBar.Location = new Point( 355, 41 );
            this.PowerVScrollBar.Maximum = 0;
            this.PowerVScrollBar.Minimum = -255;
            this.PowerVScrollBar.Name = "PowerVScrollBar";
            this.PowerVScrollBar.Size = new Size( 21, 210 );
            this.PowerVScrollBar.TabIndex = 2;
            this.PowerVScrollBar.Value = -255;
            this.PowerVScrollBar.Scroll += new ScrollEventHandler( this.OnPowerScroll );
            // 
            // WidthVScrollBar
            // 
            this.WidthVScrollBar.LargeChange = 1;
            this.WidthVScrollBar.Location = new Point( 312, 41 );
            this.WidthVScrollBar.Maximum = 0;
            this.WidthVScrollBar.Minimum = -31;
            this.WidthVScrollBar.Name = "WidthVScrollBar";
            this.WidthVScrollBar.Size = new Size( 22, 210 );
            this.WidthVScrollBar.TabIndex = 1;
            this.WidthVScrollBar.Value = -31;
            this.WidthVScrollBar.Scroll += new ScrollEventHandler( this.OnWidthScroll );
            // 
            // PowerLabel
            // 
            this.PowerLabel.AutoSize = true;
            this.PowerLabel.Location = new Point( 345, 16 );
            this.PowerLabel.Name = "PowerLabel";
            this.PowerLabel.Size = new Size( 37, 13 );
            this.PowerLabel.TabIndex = 7;
            this.PowerLabel.Text = "Power";
            // 
            // WidthLabel
            // 
            this.WidthLabel.AutoSize = true;
            this.WidthLabel.Location = new Point( 301, 16 );
            this.WidthLabel.Name = "WidthLabel";
            this.WidthLabel.Size = new Size( 35, 13 );
            this.WidthLabel.TabIndex = 6;
            this.WidthLabel.Text = "Width";
            // 
            // PowerTextBox
            // 
            this.PowerTextBox.Location = new Point( 355, 254 );
            this.PowerTextBox.Name = "PowerTextBox";
            this.PowerTextBox.ReadOnly = true;
            this.PowerTextBox.Size = new Size( 27, 20 );
            this.PowerTextBox.TabIndex = 5;
            this.PowerTextBox.TabStop = false;
            this.PowerTextBox.Text = "0";
            this.PowerTextBox.TextAlign = HorizontalAlignment.Center;
            // 
            // WidthTextBox
            // 
            this.WidthTextBox.Location = new Point( 311, 254 );
            this.WidthTextBox.Name = "WidthTextBox";
            this.WidthTextBox.ReadOnly = true;
            this.WidthTextBox.Size = new Size( 25, 20 );
            this.WidthTextBox.TabIndex = 4;
            this.WidthTextBox.TabStop = false;
            this.WidthTextBox.Text = "0";
            this.WidthTextBox.TextAlign = HorizontalAlignment.Center;
            // 
            // EnableCheckBox
            // 
            this.EnableCheckBox.AutoSize = true;
            this.EnableCheckBox.Location = new Point( 312, 280 );
            this.EnableCheckBox.Name = "EnableCheckBox";
            this.EnableCheckBox.Size = new Size( 59, 17 );
            this.EnableCheckBox.TabIndex = 3;
            this.EnableCheckBox.Text = "Enable";
            this.EnableCheckBox.UseVisualStyleBackColor = true;
            this.EnableCheckBox.CheckedChanged += new EventHandler( this.OnEnableChanged );
            // 
            // DirectionTextBox
            // 
            this.DirectionTextBox.Location = new Point( 272, 278 );
            this.DirectionTextBox.Name = "DirectionTextBox";
            this.DirectionTextBox.ReadOnly = true;
            this.DirectionTextBox.Size = new Size( 28, 20 );
            this.DirectionTextBox.TabIndex = 2;
            this.DirectionTextBox.TabStop = false;
            this.DirectionTextBox.Text = "0";
            this.DirectionTextBox.TextAlign = HorizontalAlignment.Center;
            // 
            // DirectionLabel
            // 
            this.DirectionLabel.AutoSize = true;
            this.DirectionLabel.Location = new Point( 12, 285 );
            this.DirectionLabel.Name = "DirectionLabel";
            this.DirectionLabel.Size = new Size( 49, 13 );
            this.DirectionLabel.TabIndex = 1;
            this.DirectionLabel.Text = "Direction";
            // 
            // DirectionHScrollBar
            // 
            this.DirectionHScrollBar.LargeChange = 1;
            this.DirectionHScrollBar.Location = new Point( 15, 254 );
            this.DirectionHScrollBar.Maximum = 31;
            this.DirectionHScrollBar.Name = "DirectionHScrollBar";
            this.DirectionHScrollBar.Size = new Size( 285, 21 );
            this.DirectionHScrollBar.TabIndex = 0;
            this.DirectionHScrollBar.Scroll += new ScrollEventHandler( this.OnDirectionScroll );
            // 
            // CloseButton
            // 
            this.CloseButton.Location = new Point( 427, 292 );
            this.CloseButton.Name = "CloseButton";
            this.CloseButton.Size = new Size( 75, 23 );
            this.CloseButton.TabIndex = 0;
            this.CloseButton.Text = "Close";
            this.CloseButton.UseVisualStyleBackColor = true;
            this.CloseButton.Click += new EventHandler( this.OnClose );
            // 
            // LightingForm
            // 
            this.AutoScaleDimensions = new SizeF( 6F, 13F );
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size( 514, 327 );
            this.Controls.Add( this.CloseButton );
            this.Controls.Add( this.LightRingGroupBox );
            this.Name = "LightingForm";
            this.Text = "Lighting Form";
            this.LightRingGroupBox.ResumeLayout( false );
            this.LightRingGroupBox.PerformLayout();
            this.MaximizeBox = false;
            this.Name = "LightingForm";
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.FormClosing += new FormClosingEventHandler( this.LightingForm_FormClosing );
            this.ResumeLayout( false );
        }

        #endregion

        #region Event Handlers

        /// <summary>
        /// Copies the invalidated part of the buffer to the same coordinates on the group box, so
        /// buffer pixels map one to one onto the group box client area.
        /// </summary>
        private void OnLightRingGroupBoxPaint( object sender, PaintEventArgs e )
        {
            //Draw on whole window
            if ( m_bufferImage != null )
            {
                Rectangle imageRect = new Rectangle( e.ClipRectangle.X, e.ClipRectangle.Y, e.ClipRectangle.Width, e.ClipRectangle.Height );
                e.Graphics.DrawImage( m_bufferImage, e.ClipRectangle.X, e.ClipRectangle.Y, imageRect, GraphicsUnit.Pixel );
            }
        }

        /// <summary>
        /// Re-enables the button handed to the constructor before closing; LightingForm_FormClosing
        /// does the same for closes from the title bar.
        /// </summary>
        private void OnClose( object sender, EventArgs e )
        {
            m_LightButton.Enabled = true;
            Close();
        }

        /// <summary>
        /// Bar values are negative, so -5 means a width of 5. The value is written under index 23
        /// only after initialisation; the constructor reads that index back into RingWidth.
        /// </summary>
        private void OnWidthScroll( object sender, ScrollEventArgs e )
        {
            m_currentWidth = -WidthVScrollBar.Value;
            WidthTextBox.Text = (-WidthVScrollBar.Value).ToString();

            if ( m_InInit == false )
            {
                Lghtlib.write_light( (short)(23), (short)(0), m_currentWidth );
                UpdateLEDsForNewSettings();
            }
        }

        /// <summary>
        /// Direction is written under index 25, the one the constructor restores it from.
        /// </summary>
        private void OnDirectionScroll( object sender, ScrollEventArgs e )
        {
            m_currentDirection = DirectionHScrollBar.Value;
            DirectionTextBox.Text = DirectionHScrollBar.Value.ToString();

            if ( m_InInit == false )
            {
                Lghtlib.write_light( (short)(25), (short)(0), m_currentDirection );
                UpdateLEDsForNewSettings();
            }
        }

        /// <summary>
        /// Power is stored negated from the bar, like width, and written under index 21, which the
        /// constructor reads back into RingPower.
        /// </summary>
        private void OnPowerScroll( object sender, ScrollEventArgs e )
        {
            m_currentLEDIntensity = -PowerVScrollBar.Value;
            PowerTextBox.Text = (-PowerVScrollBar.Value).ToString();

            if ( m_InInit == false )
            {
                Lghtlib.write_light( (short)(21), (short)(0), m_currentLEDIntensity );
                UpdateLEDsForNewSettings();
            }
        }

        /// <summary>
        /// The one box drives both flags: checking it turns power and master on together, and both
        /// are written under indices 10 and 20, the values the constructor reads for MasterEnable
        /// and RingEnable.
        /// </summary>
        private void OnEnableChanged( object sender, EventArgs e )
        {
            byte checkValue = (byte)((EnableCheckBox.Checked == true) ? 1 : 0);
            m_isPowerOn = m_isMasterOn = ((checkValue != 0) ? true : false);

            if ( m_InInit == false )
            {
                Lghtlib.write_light( (short)(10), (short)(0), (checkValue != 0) ? 1 : 0 );
                Lghtlib.write_light( (short)(20), (short)(0), (m_isPowerOn == false) ? 0 : 1 );
                UpdateLEDsForNewSettings();
            }
        }

        /// <summary>
        /// Runs on each close, including OnClose's own Close call, so the caller's button is
        /// re-enabled however the form is shut.
        /// </summary>
        private void LightingForm_FormClosing( object sender, FormClosingEventArgs e )
        {
            m_LightButton.Enabled = true;
        }

        #endregion
    }
}
