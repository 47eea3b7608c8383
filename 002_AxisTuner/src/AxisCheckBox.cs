/*
 * A check box tied to one index of the owning form. When the user or code changes Checked, it
 * copies the new value into its own state and reports the index to the form through NotifyChange.
 * SetState only records a value and does not change Checked or the look, so calling it on its own
 * raises no notification.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace AxisTuner
{
    public class AxisCheckBox : CheckBox
    {
        AxisTunerForm   m_Master;
        int             m_nIndex;
        bool            m_bState;

        public AxisCheckBox(AxisTunerForm Master,
                            int nIndex,
                            int nWidth,
                            int nHeight,
                            float font)
        {
            // This is set only after every step succeeds; if any step throws, the finally block
            // disposes the half-built control before the exception leaves.
            bool                bSuccess= false;

            try
            {
                m_Master        = Master;
                m_nIndex        = nIndex;
                CheckedChanged  += new EventHandler(OnChanged);
                Width           = nWidth;
                Height          = nHeight;

                m_bState        = false;

                Font            = new Font("Microsoft Sans Serif", font);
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
            Text = sText;
        }
        public string GetText()
        {
            return Text;
        }
        public int GetIndex()
        {
            return m_nIndex;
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
                m_bState = bState;
            }
        }
        private void OnChanged(object sender, EventArgs e)
        {
            // The state is stored before the form is notified, so a GetState call made during
            // NotifyChange already sees the new value.
            SetState(((AxisCheckBox)sender).Checked);
            NotifyChange(m_nIndex);
        }
        private void NotifyChange(int nIndex)
        {
            m_Master.NotifyChange(nIndex);
        }
    }
}
