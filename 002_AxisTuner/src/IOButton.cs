/*
 * A button for one I/O point that shows its state as red with white text when on and as the saved
 * default colours when off. Its label is its index modulo 100, written as two digits. When
 * enabled, a click sends the inverted state to the native Velbetor call chosen by the type (system
 * digital, TTL or PICS output, or drive enable) and then flips the shown state. Disabled buttons
 * ignore clicks and change only through SetState.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace AxisTuner
{
    public class IOButton : Button
    {
        int m_nIndex;
        short m_sType;
        bool m_bState;
        Color m_BackColour;
        Color m_ForeColour;
        bool m_Enabled;

        public IOButton(    int     nIndex,
                            short   sType,
                            [MarshalAs(UnmanagedType.U1)] bool   bEnabled,
                            int     nWidth,
                            int     nHeight,
                            float   font )

        {
            bool                bSuccess= false;

            try
            {
                int             i;

                // Only the last two digits are shown: index 7 gives "07" and index 123 gives "23".
                i   = nIndex % 100;

                m_nIndex    = nIndex;
                Text        = i.ToString("00");
                m_Enabled   = bEnabled;
                Click       += new EventHandler(OnClick);
                Width       = nWidth;
                Height      = nHeight;

                m_bState    = false;


                m_sType         = sType;
                m_BackColour    = BackColor;
                m_ForeColour    = ForeColor;
                Font            = new Font( "Microsoft Sans Serif", font );
                TextAlign       = System.Drawing.ContentAlignment.MiddleCenter;

                bSuccess        = true;
            }
            finally
            {
                if (!bSuccess)
                {
                    Dispose(true);
                }
            }
        }
        public void SetText(string sText)
        {
            Text    = sText;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public bool GetState()
        {
            return m_bState;
        }
        public void SetState([MarshalAs(UnmanagedType.U1)] bool bState)
        {
            if (m_bState != bState)
            {
                if (bState)
                {
                    BackColor   = Color.Red;
                    ForeColor   = Color.White;
                }
                else
                {
                    BackColor   = m_BackColour;
                    ForeColor   = m_ForeColour;
                }
                // The state is recorded after the colours change; a repeated call with the same
                // value changes nothing.
                m_bState = bState;
            }
        }
        private unsafe void OnClick(object sender, EventArgs e)
        {
            if (m_Enabled)
            {
                switch (m_sType)
                {
                    case 0:
                        {
                            // The value sent is the inverse of the current state, 0 when on and 1
                            // when off. The native call comes first, and the shown state is
                            // flipped right after it.
                            short   sState  = (short) ((m_bState) ? (0) : (1));

                            Module1.Velbetor_Set_System_Digital_Output( (ushort)m_nIndex, (ushort) sState);
                            SetState((0 != ((m_bState) ? (0) : (1))));
                        }
                        break;
                    case 1:
                        {
                            byte b = (byte)(((m_bState)) ? ((0)) : ((1)));
                            Module1.Velbetor_Set_Ttl_Digital_Output((ushort)m_nIndex, (ushort)b);
                            SetState((0 != (((m_bState)) ? ((0)) : ((1)))));
                        }
                        break;
                    case 2:
                        {
                            byte b = (byte)(((m_bState)) ? ((0)) : ((1)));
                            Module1.Velbetor_Set_Pics_Digital_Output( (ushort) m_nIndex, (ushort) b);
                            SetState((0 != (((m_bState)) ? ((0)) : ((1)))));
                        }
                        break;
                    case 3:
                        {
                            byte b = (byte)(((m_bState)) ? ((0)) : ((1)));
                            // Drive enable takes a bool instead of a 0/1 value, so the inverted
                            // byte becomes true when it is 1.
                            Module1.Velbetor_Drive_Enable(m_nIndex, (0 != b));
                            SetState((0 != (((m_bState)) ? ((0)) : ((1)))));
                        }
                        break;
                    // Any other type, such as the -1 given to input buttons, makes a click do
                    // nothing even when the button is enabled.
                    default:
                        break;
                }
            }
        }
    }
}
