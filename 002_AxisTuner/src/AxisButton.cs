/*
 * A toggle button for one axis: each click flips its state and swaps its back and fore colours to
 * show on versus off. It then passes the new state and the button's index to Module1.LoopState,
 * and asks the owning form to clear its error. If any setup step throws, the constructor disposes
 * the control.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace AxisTuner
{
	public class AxisButton : Button
	{
		AxisTunerForm	m_Master;
		int				m_nIndex;
		bool			m_bState;
		Color			m_BackColour;
		Color			m_ForeColour;


		public AxisButton(	AxisTunerForm	Master,
							int				nIndex,
                            int             nWidth,
                            int             nHeight,
                            float           font )
		{
			bool                bSuccess= false;

			try
			{
				m_Master    = Master;
				m_nIndex    = nIndex;
				Click       += new EventHandler(OnClick);
                Width       = nWidth;
                Height      = nHeight;

                m_bState    = false;


                // The default colours are saved here so SetState can swap them for the on look and
                // restore them for off.
                m_BackColour    = BackColor;
                m_ForeColour    = ForeColor;
                Font            = new Font("Microsoft Sans Serif", font);
                TextAlign       = System.Drawing.ContentAlignment.MiddleCenter;

				bSuccess		= true;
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
					BackColor   = m_ForeColour;
					ForeColor   = m_BackColour;
				}
				else
				{
					BackColor   = m_BackColour;
					ForeColor   = m_ForeColour;
				}
				// This call runs only when the state really changes, so setting the same state
				// twice sends nothing.
				Module1.LoopState((((bState)) ? ((1)) : ((0))), m_nIndex);
				m_bState    = bState;
			}
		}
        private void OnClick(object sender, EventArgs e)
		{
			SetState((0 != ((GetState()) ? ((0)) : ((1)))));

			ClearError();
		}
		private void ClearError()
		{
			m_Master.ClearError();
		}
	}
}
