/*
 * A window that shows the controller's I/O as grids of buttons: digital, TTL and PICS inputs and
 * outputs, plus one drive-enable button per axis. The owning form passes counts and pointers to
 * int arrays through SetIo. SetIo builds the buttons, sets captions through the master's GetPrompt
 * and does a first refresh. Update then reads every array and recolours only the buttons whose
 * value has changed, so it must follow SetIo and run only while the pointed-to memory stays valid.
 * Closing the window informs the master through OnIoClosed.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace AxisTuner
{
	public class IOForm : System.Windows.Forms.Form
	{
        private GroupBox DigitalInputsGroupBox;
        private GroupBox DigitalOutputsGroupBox;
        private GroupBox TtlInputsGroupBox;
        private GroupBox PicsInputsGroupBox;
        private GroupBox PicsOutputsGroupBox;
        private GroupBox DriveEnableGroupBox;
        private GroupBox TtlOutputsGroupBox;

        AxisTunerForm m_Master;
		                int		m_nNumAxes;
        /// <summary>
        /// This points to memory held elsewhere, with m_nNumAxes entries; each entry is read as
        /// zero for off and nonzero for on.
        /// </summary>
        unsafe      int*    m_nDriveEnabled;

		                int     m_nNumDigitalInputs;
        /// <summary>
        /// Each value pointer pairs with the count above it, and Update reads exactly that many
        /// ints, so a count must not exceed the array its pointer refers to.
        /// </summary>
        unsafe      int*    m_pnInputValues;
		                int     m_nNumDigitalOutputs;
        unsafe      int*    m_pnOutputValues;
		                int     m_nNumTtlInputs;
        unsafe      int*    m_pnTtlInputValues;
		                int     m_nNumTtlOutputs;
        unsafe      int*    m_pnTtlOutputValues;
		                int     m_nNumPicsInputs;
        unsafe      int*    m_pnPicsInputValues;
		                int     m_nNumPicsOutputs;
        unsafe      int*    m_pnPicsOutputValues;
                    /// <summary>
                    /// These arrays stay null until SetIo. Before then all counts are zero, so
                    /// Update loops over nothing, but LoadPrompts would fail on the null arrays.
                    /// </summary>
                    IOButton[]  m_DigitalInputButtons;
                    IOButton[]  m_DigitalOutputButtons;
                    IOButton[]  m_TtlInputButtons;
                    IOButton[]  m_TtlOutputButtons;
                    IOButton[]  m_PicsInputButtons;
                    IOButton[]  m_PicsOutputButtons;
                    IOButton[]  m_DriveEnableButtons;

        private System.ComponentModel.Container components;


        public	unsafe IOForm(AxisTunerForm	Master
				    )
		{
            bool            bSuccess = false;

			try
            {
                InitializeComponent();

                // Loads the icon from this module through the native call. The native handle is
                // destroyed right after Icon.FromHandle, so the form uses a copy of the icon
                // that FromHandle built.
                IntPtr h = Marshal.GetHINSTANCE(System.Reflection.Assembly.GetExecutingAssembly().GetModules()[0]);
                void* p = (void*)h;
                IntPtr handle   = (IntPtr)Module1.Velbetor_Load_Icon(p);
                System.Drawing.Icon icon = (System.Drawing.Icon)System.Drawing.Icon.FromHandle(handle).Clone();

                Module1.Velbetor_Destroy_Icon((void*)handle);
                // This replaces the icon that InitializeComponent set from the resource file.
                Icon            = icon;

			    m_Master			= Master;
				// Counts start at zero and pointers at null, so Update does nothing until SetIo
				// supplies the real arrays.
				m_nNumAxes			= 0;
                m_nDriveEnabled     = (int*)0;
				m_nNumDigitalInputs	= 0;
                m_pnInputValues     = (int*)0;
				m_nNumDigitalOutputs= 0;
                m_pnOutputValues    = (int*)0;
				m_nNumTtlInputs		= 0;
                m_pnTtlInputValues  = (int*)0;
				m_nNumTtlOutputs	= 0;
                m_pnTtlOutputValues = (int*)0;
				m_nNumPicsInputs	= 0;
                m_pnPicsInputValues = (int*)0;
				m_nNumPicsOutputs	= 0;
                m_pnPicsOutputValues = (int*)0;
                m_DigitalInputButtons= null;
                m_DigitalOutputButtons = null;
                m_TtlInputButtons   = null;
                m_TtlOutputButtons  = null;
                m_PicsInputButtons  = null;
                m_PicsOutputButtons = null;
                m_DriveEnableButtons= null;

				bSuccess			= true;
			}
			finally
			{
				if (!bSuccess)
                {
                    // This runs only when a step above throws, and it frees the controls that
                    // InitializeComponent already made.
                    Dispose(true);
                }
			}
		}

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(IOForm));
            this.DigitalInputsGroupBox = new System.Windows.Forms.GroupBox();
            this.DigitalOutputsGroupBox = new System.Windows.Forms.GroupBox();
            this.TtlInputsGroupBox = new System.Windows.Forms.GroupBox();
            this.PicsInputsGroupBox = new System.Windows.Forms.GroupBox();
            this.PicsOutputsGroupBox = new System.Windows.Forms.GroupBox();
            this.DriveEnableGroupBox = new System.Windows.Forms.GroupBox();
            this.TtlOutputsGroupBox = new System.Windows.Forms.GroupBox();
            this.SuspendLayout();
            // 
            // DigitalInputsGroupBox
            // 
            this.DigitalInputsGroupBox.Location = new System.Drawing.Point(17, 15);
            this.DigitalInputsGroupBox.Name = "DigitalInputsGroupBox";
            this.DigitalInputsGroupBox.Size = new System.Drawing.Size(428, 96);
            this.DigitalInputsGroupBox.TabIndex = 0;
            this.DigitalInputsGroupBox.TabStop = false;
            this.DigitalInputsGroupBox.Text = "Digital Inputs";
            // 
            // DigitalOutputsGroupBox
            // 
            this.DigitalOutputsGroupBox.Location = new System.Drawing.Point(450, 15);
            this.DigitalOutputsGroupBox.Name = "DigitalOutputsGroupBox";
            this.DigitalOutputsGroupBox.Size = new System.Drawing.Size(428, 96);
            this.DigitalOutputsGroupBox.TabIndex = 1;
            this.DigitalOutputsGroupBox.TabStop = false;
            this.DigitalOutputsGroupBox.Text = "Digital Outputs";
            // 
            // TtlInputsGroupBox
            // 
            this.TtlInputsGroupBox.Location = new System.Drawing.Point(17, 118);
            this.TtlInputsGroupBox.Name = "TtlInputsGroupBox";
            this.TtlInputsGroupBox.Size = new System.Drawing.Size(861, 96);
            this.TtlInputsGroupBox.TabIndex = 2;
            this.TtlInputsGroupBox.TabStop = false;
            this.TtlInputsGroupBox.Text = "TTL Inputs";
            // 
            // PicsInputsGroupBox
            // 
            this.PicsInputsGroupBox.Location = new System.Drawing.Point(17, 323);
            this.PicsInputsGroupBox.Name = "PicsInputsGroupBox";
            this.PicsInputsGroupBox.Size = new System.Drawing.Size(447, 50);
            this.PicsInputsGroupBox.TabIndex = 3;
            this.PicsInputsGroupBox.TabStop = false;
            this.PicsInputsGroupBox.Text = "PICS Inputs";
            // 
            // PicsOutputsGroupBox
            // 
            this.PicsOutputsGroupBox.Location = new System.Drawing.Point(470, 324);
            this.PicsOutputsGroupBox.Name = "PicsOutputsGroupBox";
            this.PicsOutputsGroupBox.Size = new System.Drawing.Size(408, 50);
            this.PicsOutputsGroupBox.TabIndex = 4;
            this.PicsOutputsGroupBox.TabStop = false;
            this.PicsOutputsGroupBox.Text = "PICS Outputs";
            // 
            // DriveEnableGroupBox
            // 
            this.DriveEnableGroupBox.Location = new System.Drawing.Point(17, 378);
            this.DriveEnableGroupBox.Name = "DriveEnableGroupBox";
            this.DriveEnableGroupBox.Size = new System.Drawing.Size(861, 50);
            this.DriveEnableGroupBox.TabIndex = 5;
            this.DriveEnableGroupBox.TabStop = false;
            this.DriveEnableGroupBox.Text = "Drive Enable";
            // 
            // TtlOutputsGroupBox
            // 
            this.TtlOutputsGroupBox.Location = new System.Drawing.Point(17, 222);
            this.TtlOutputsGroupBox.Name = "TtlOutputsGroupBox";
            this.TtlOutputsGroupBox.Size = new System.Drawing.Size(861, 96);
            this.TtlOutputsGroupBox.TabIndex = 6;
            this.TtlOutputsGroupBox.TabStop = false;
            this.TtlOutputsGroupBox.Text = "TTL Outputs";
            // 
            // IOForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSize = true;
            this.ClientSize = new System.Drawing.Size(895, 443);
            this.Controls.Add(this.TtlOutputsGroupBox);
            this.Controls.Add(this.DriveEnableGroupBox);
            this.Controls.Add(this.PicsOutputsGroupBox);
            this.Controls.Add(this.PicsInputsGroupBox);
            this.Controls.Add(this.TtlInputsGroupBox);
            this.Controls.Add(this.DigitalOutputsGroupBox);
            this.Controls.Add(this.DigitalInputsGroupBox);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "IOForm";
            this.Text = "IO";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.OnClosing);
            this.ResumeLayout(false);

        }

        /// <summary>
        /// Takes the counts and value arrays the master keeps up to date, makes a button for each
        /// input (shown only) and output (switches it), and one per axis for the drive enable.
        /// </summary>
        public unsafe void SetIo(int nNumAxes, int* pnDriveEnabled, int nIn, int* pnIn, int nOut, int* pnOut,
            int nTtlIn, int* pnTtlIn, int nTtlOut, int* pnTtlOut, int nPicsIn, int* pnPicsIn, int nPicsOut, int* pnPicsOut, string[] AxisNames)
        {
            // Only the pointers are kept, not copies, so later writes to those arrays show up on
            // the next Update.
            m_nNumAxes = nNumAxes; m_nDriveEnabled = pnDriveEnabled;
            m_nNumDigitalInputs = nIn; m_pnInputValues = pnIn;
            m_nNumDigitalOutputs = nOut; m_pnOutputValues = pnOut;
            m_nNumTtlInputs = nTtlIn; m_pnTtlInputValues = pnTtlIn;
            m_nNumTtlOutputs = nTtlOut; m_pnTtlOutputValues = pnTtlOut;
            m_nNumPicsInputs = nPicsIn; m_pnPicsInputValues = pnPicsIn;
            m_nNumPicsOutputs = nPicsOut; m_pnPicsOutputValues = pnPicsOut;
            // Input groups get type -1 and are disabled, so clicking them does nothing. Outputs
            // get types 0, 1 and 2, and drive enable gets 3; these select the native call in
            // IOButton.
            m_DigitalInputButtons = AddButtons(DigitalInputsGroupBox, nIn, -1, false, "DigitalInput");
            m_DigitalOutputButtons = AddButtons(DigitalOutputsGroupBox, nOut, 0, true, "DigitalOutput");
            m_TtlInputButtons = AddButtons(TtlInputsGroupBox, nTtlIn, -1, false, "TtlInput");
            m_TtlOutputButtons = AddButtons(TtlOutputsGroupBox, nTtlOut, 1, true, "TtlOutput");
            m_PicsInputButtons = AddButtons(PicsInputsGroupBox, nPicsIn, -1, false, "PicsInput");
            m_PicsOutputButtons = AddButtons(PicsOutputsGroupBox, nPicsOut, 2, true, "PicsOutput");
            m_DriveEnableButtons = AddButtons(DriveEnableGroupBox, nNumAxes, 3, true, "DriveEnable");
            // AxisNames must hold at least nNumAxes names; these labels replace the two-digit
            // numbers that IOButton sets.
            for (int i = 0; i < nNumAxes; i++)
                m_DriveEnableButtons[i].SetText(AxisNames[i]);
            // LoadPrompts writes captions to PICS output buttons 0 to 4 and PICS input buttons 0
            // to 6, so it needs at least five PICS outputs and seven PICS inputs.
            LoadPrompts();
            // The first Update colours the new buttons from the current array values right away.
            Update();
        }

        private IOButton[] AddButtons(GroupBox box, int nCount, short sType, bool bEnabled, string name)
        {
            IOButton[] buttons = new IOButton[nCount];
            // Slots are 50 pixels wide when the box is wider than 500 or holds at most 8 buttons,
            // and 25 pixels otherwise. For example, 16 outputs in the 428-wide Digital Outputs box
            // get 25-pixel slots, so the last one ends at 8 + 25*15 + 23 = 406 and one row fits.
            int nWidth = box.Width > 500 || nCount <= 8 ? 50 : 25;
            for (int i = 0; i < nCount; i++)
            {
                // Each button is 2 pixels narrower than its slot to leave a gap, and its index
                // starts from 0 within its own group.
                buttons[i] = new IOButton(i, sType, bEnabled, nWidth - 2, 22, 7f);
                // Each row holds sixteen buttons, and rows are 25 pixels apart. For example,
                // button 17 with 50-pixel slots lands in column 1 of row 1, at x = 8 + 50 = 58 and
                // y = 16 + 25 = 41.
                buttons[i].Location = new Point(8 + nWidth * (i % 16), 16 + 25 * (i / 16));
                buttons[i].Name = name + i;
                box.Controls.Add(buttons[i]);
            }
            return buttons;
        }

        /// <summary>
        /// The close is not cancelled; the master is only informed.
        /// </summary>
        private void OnClosing(object sender, FormClosingEventArgs e)
        {
            m_Master.OnIoClosed();
        }
        void LoadPrompts()
        {
            // Each caption asks the master for a prompt by id and passes the English text as the
            // default argument.
            DigitalOutputsGroupBox.Text = m_Master.GetPrompt(AxisTunerForm.ID_DIGITAL_OUTPUTS, "Digital Outputs");
            DigitalInputsGroupBox.Text  = m_Master.GetPrompt(AxisTunerForm.ID_DIGITAL_INPUTS,  "Digital Inputs");
            TtlOutputsGroupBox.Text     = m_Master.GetPrompt(AxisTunerForm.ID_TTL_OUTPUTS, "TTL Outputs");
            TtlInputsGroupBox.Text      = m_Master.GetPrompt(AxisTunerForm.ID_TTL_INPUTS, "TTL Inputs");
            PicsOutputsGroupBox.Text    = m_Master.GetPrompt(AxisTunerForm.ID_PICS_OUTPUTS, "PICS Outputs");
            PicsInputsGroupBox.Text     = m_Master.GetPrompt(AxisTunerForm.ID_PICS_INPUTS, "PICS Inputs");

            // PICS buttons get names instead of numbers, and the first three positions use the
            // same ids for inputs and outputs.
            m_PicsOutputButtons[0].Text = m_Master.GetPrompt(AxisTunerForm.ID_STOP, "STOP");
            m_PicsOutputButtons[1].Text = m_Master.GetPrompt(AxisTunerForm.ID_PPOFF, "PPOFF");
            m_PicsOutputButtons[2].Text = m_Master.GetPrompt(AxisTunerForm.ID_PDAMP, "PDAMP");
            m_PicsOutputButtons[3].Text = m_Master.GetPrompt(AxisTunerForm.ID_READ, "READ");
            m_PicsOutputButtons[4].Text = m_Master.GetPrompt(AxisTunerForm.ID_LED_OFF, "LEDOFF");

            m_PicsInputButtons[0].Text  = m_Master.GetPrompt(AxisTunerForm.ID_STOP, "STOP");
            m_PicsInputButtons[1].Text  = m_Master.GetPrompt(AxisTunerForm.ID_PPOFF, "PPOFF");
            m_PicsInputButtons[2].Text  = m_Master.GetPrompt(AxisTunerForm.ID_PDAMP, "PDAMP");
            m_PicsInputButtons[3].Text  = m_Master.GetPrompt(AxisTunerForm.ID_ERROR, "ERROR");
            m_PicsInputButtons[4].Text  = m_Master.GetPrompt(AxisTunerForm.ID_SYNC, "SYNC");
            m_PicsInputButtons[5].Text  = m_Master.GetPrompt(AxisTunerForm.ID_HALT, "HALT");
            m_PicsInputButtons[6].Text  = m_Master.GetPrompt(AxisTunerForm.ID_PICS_PROBE, "PROBE");

            Text = m_Master.GetPrompt(AxisTunerForm.ID_IO, "IO");
        }


        unsafe SizeF* GetMasterScaleFactor()
        {
            return m_Master.GetScaleFactor();
        }
        /// <summary>
        /// Syncs every button with its array value, where 0 means off and any other value means on.
        /// SetState is called only when that differs from the button's state, so unchanged buttons
        /// keep their look.
        /// </summary>
        public unsafe void Update()
        {
            int         j;
            int         k;
            int         l;
            int         m;
            int         nAx;
  
            for( j = 0; j < m_nNumDigitalInputs; j++ )
            {
                // For example, a value of 4 counts as on, so if button j is off it turns red.
                int     val = m_pnInputValues[j];
                byte    b   = (byte)((val == 0) ? 0 : 1);
                bool    bOn = (0 != (((m_DigitalInputButtons[j].GetState())) ? ((1)) : ((0))));
                byte    bb;
                    
                if( (int)b != ((bOn) ? ((1)) : ((0))) )
                {
                    bb  = (byte)((val == 0) ? 0 : 1);
                    m_DigitalInputButtons[j].SetState( (0 != bb));
                }
            }
            for( k= 0; k < m_nNumDigitalOutputs; k++ )
            {
                int     val = m_pnOutputValues[k];
                byte    b   = (byte)((val == 0) ? 0 : 1);
                bool    bOn = (0 != (((m_DigitalOutputButtons[k].GetState())) ? ((1)) : ((0))));
                byte    bb;
                    
                if( (int)b != ((bOn) ? ((1)) : ((0))) )
                {
                    bb  = (byte)((val == 0) ? 0 : 1);
                    m_DigitalOutputButtons[k].SetState( (0 != bb));
                }
            }
            for( l  = 0; l < m_nNumTtlInputs; l++ )
            {
                int     val = m_pnTtlInputValues[l];
                byte    b   = (byte)((val == 0) ? 0 : 1);
                bool    bOn = (0 != (((m_TtlInputButtons[l].GetState())) ? ((1)) : ((0))));
                byte    bb;
                    
                if( (int)b != ((bOn) ? ((1)) : ((0))) )
                {
                    bb  = (byte)((val == 0) ? 0 : 1);
                    m_TtlInputButtons[l].SetState( (0 != bb));
                }
            }
            for( m  = 0; m < m_nNumTtlOutputs; m++ )
            {
                int     val = m_pnTtlOutputValues[m];
                byte    b   = (byte)((val == 0) ? 0 : 1);
                bool    bOn = (0 != (((m_TtlOutputButtons[m].GetState())) ? ((1)) : ((0))));
                byte    bb;
                    
                if( (int)b != ((bOn) ? ((1)) : ((0))) )
                {
                    bb  = (byte)((val == 0) ? 0 : 1);
                    m_TtlOutputButtons[m].SetState( (0 != bb));
                }
            }
            for( nAx = 0; nAx < m_nNumPicsInputs; nAx++ )
            {
                int     val = m_pnPicsInputValues[nAx];
                byte    b   = (byte)((val == 0) ? 0 : 1);
                bool    bOn = (0 != (((m_PicsInputButtons[nAx].GetState())) ? ((1)) : ((0))));
                byte    bb;
                    
                if( (int)b != ((bOn) ? ((1)) : ((0))) )
                {
                    bb  = (byte)((val == 0) ? 0 : 1);
                    m_PicsInputButtons[nAx].SetState( (0 != bb));
                }
            }
            for( nAx= 0; nAx < m_nNumPicsOutputs; nAx++ )
            {
                int     val = m_pnPicsOutputValues[nAx];
                byte    b   = (byte)((val == 0) ? 0 : 1);
                bool    bOn = (0 != (((m_PicsOutputButtons[nAx].GetState())) ? ((1)) : ((0))));
                byte    bb;
                    
                if( (int)b != ((bOn) ? ((1)) : ((0))) )
                {
                    bb  = (byte)((val == 0) ? 0 : 1);
                    m_PicsOutputButtons[nAx].SetState( (0 != bb));
                }
            }
            // Drive enable reads one int per axis, so a nonzero entry lights that axis's button.
            for( nAx = 0; nAx < m_nNumAxes; nAx++ )
            {
                int     val = m_nDriveEnabled[nAx];
                byte    b   = (byte)((val == 0) ? 0 : 1);
                bool    bEn = (0 != (((m_DriveEnableButtons[nAx].GetState())) ? ((1)) : ((0))));
                byte    bb;
                    
                if( (int)b != ((bEn) ? ((1)) : ((0))) )
                {
                    bb  = (byte)((val == 0) ? 0 : 1);
                    m_DriveEnableButtons[nAx].SetState( (0 != bb));
                }
            }
        }

        [HandleProcessCorruptedStateExceptions]
        protected override void Dispose ([MarshalAs(UnmanagedType.U1)] bool disposing)
        {
            if (disposing)
            {
                // The finally makes sure the base form is disposed even if disposing components
                // throws.
                try
                {
                    if (components != null)
                    {
                        components.Dispose();
                    }
                }
                finally
                {
                    base.Dispose(true);
                }
            }
            else
            {
                // When not disposing, only the base class's non-disposing path runs.
                base.Dispose(false);
            }
        }
    }
}
