/*
 * Opens an encoder card when the window loads, reads how many axes it reports, and allocates two
 * unmanaged int arrays with one slot per axis, one for position counts and one for probe values. A
 * 10 ms timer then reads every axis into those arrays and refreshes the two read-only text boxes
 * for the axis chosen in the combo box. A text box is rewritten only when its value differs from
 * the last one shown. Closing stops the timer before the card is closed and the arrays are passed
 * to Module1.delete and set to null.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using Velbetor;
using System.Drawing;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;

namespace CSample
{
	public partial class CPlusPlusSampleForm : Form
	{
	   private Button CloseButton;
	   private Timer MainFormTimer;
	   private System.ComponentModel.IContainer components;
	   private System.Windows.Forms.ComboBox AxisComboBox;
	   private System.Windows.Forms.Label AxisLabel;
	   private System.Windows.Forms.TextBox CountTextBox;
	   private System.Windows.Forms.Label CountLabel;
	   private int m_lNumAxes;           /* Number Axes in system */
	   private int m_nSelectedAxis;      /* Output Data for Selected Axis */
		private unsafe int *m_lCount;    /* Array of Number Axes elements */
	   private int m_lLastCount;
		private unsafe int *m_lProbe;   /* Array of Number Axes elements */
      private int m_lLastProbe;
	   private bool m_EncoderOpened;
	   private System.Windows.Forms.Label ProbeLabel;
	   private System.Windows.Forms.CheckBox ProbeEnableCheckBox;
	   private System.Windows.Forms.TextBox ProbeTextBox;

        [HandleProcessCorruptedStateExceptions]
        protected override void Dispose(bool disposing)
			{
		    // When disposing, ReleaseResources runs inside try so that base.Dispose still runs if
		    // the release throws.
		    if( disposing )
		    {
		        try
		        {
		            ReleaseResources();
		        }
		        finally
		        {
					base.Dispose(disposing);
		        }
		    }
		    else
				base.Dispose(disposing);

			 }

	   public unsafe  CPlusPlusSampleForm()
		 {
				// If InitializeComponent throws, constructed stays false and the finally block
				// disposes the base form before the exception leaves the constructor.
				bool constructed = false;
				try
				{
					InitializeComponent();
					m_lNumAxes       = 0;
					m_lCount         = (int *)0;
					m_EncoderOpened  = false;
					constructed = true;
				}
                finally
                {
                    if (!constructed)
                        base.Dispose(true);
                }
            }

	   private unsafe void ReleaseResources()
	   {
		   if( components != null )
				components.Dispose();

		   //Now delete m_lCount if is not null    
			int *ptr_m_lCount = m_lCount;
			// m_lCount is null when the card never opened, or after OnFormClosing has deleted and
			// cleared it, so that case is skipped here.
			if( ptr_m_lCount != null ){
				Module1.delete(ptr_m_lCount);
			}
	   }

		#region Windows Form Designer generated code
	    void InitializeComponent()
	    {
            this.components = new System.ComponentModel.Container();
            this.CloseButton = new System.Windows.Forms.Button();
            this.MainFormTimer = new System.Windows.Forms.Timer(this.components);
            this.AxisComboBox = new System.Windows.Forms.ComboBox();
            this.AxisLabel = new System.Windows.Forms.Label();
            this.CountTextBox = new System.Windows.Forms.TextBox();
            this.CountLabel = new System.Windows.Forms.Label();
            this.ProbeLabel = new System.Windows.Forms.Label();
            this.ProbeTextBox = new System.Windows.Forms.TextBox();
            this.ProbeEnableCheckBox = new System.Windows.Forms.CheckBox();
            this.SuspendLayout();
            // 
            // CloseButton
            // 
            this.CloseButton.Location = new System.Drawing.Point(370, 151);
            this.CloseButton.Name = "CloseButton";
            this.CloseButton.Size = new System.Drawing.Size(73, 24);
            this.CloseButton.TabIndex = 0;
            this.CloseButton.Text = "Close";
            this.CloseButton.UseVisualStyleBackColor = true;
            this.CloseButton.Click += new System.EventHandler(this.OnClose);
            // 
            // MainFormTimer
            // 
            this.MainFormTimer.Interval = 10;
            this.MainFormTimer.Tick += new System.EventHandler(this.OnTick);
            // 
            // AxisComboBox
            // 
            this.AxisComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.AxisComboBox.FormattingEnabled = true;
            this.AxisComboBox.Location = new System.Drawing.Point(40, 49);
            this.AxisComboBox.Name = "AxisComboBox";
            this.AxisComboBox.Size = new System.Drawing.Size(77, 21);
            this.AxisComboBox.TabIndex = 1;
            this.AxisComboBox.SelectedIndexChanged += new System.EventHandler(this.OnAxisChanged);
            // 
            // AxisLabel
            // 
            this.AxisLabel.AutoSize = true;
            this.AxisLabel.Location = new System.Drawing.Point(46, 24);
            this.AxisLabel.Name = "AxisLabel";
            this.AxisLabel.Size = new System.Drawing.Size(26, 13);
            this.AxisLabel.TabIndex = 2;
            this.AxisLabel.Text = "Axis";
            // 
            // CountTextBox
            // 
            this.CountTextBox.Location = new System.Drawing.Point(152, 50);
            this.CountTextBox.Name = "CountTextBox";
            this.CountTextBox.ReadOnly = true;
            this.CountTextBox.Size = new System.Drawing.Size(73, 20);
            this.CountTextBox.TabIndex = 3;
            this.CountTextBox.TabStop = false;
            // 
            // CountLabel
            // 
            this.CountLabel.AutoSize = true;
            this.CountLabel.Location = new System.Drawing.Point(159, 24);
            this.CountLabel.Name = "CountLabel";
            this.CountLabel.Size = new System.Drawing.Size(35, 13);
            this.CountLabel.TabIndex = 4;
            this.CountLabel.Text = "Count";
            // 
            // ProbeLabel
            // 
            this.ProbeLabel.AutoSize = true;
            this.ProbeLabel.Location = new System.Drawing.Point(265, 24);
            this.ProbeLabel.Name = "ProbeLabel";
            this.ProbeLabel.Size = new System.Drawing.Size(35, 13);
            this.ProbeLabel.TabIndex = 5;
            this.ProbeLabel.Text = "Probe";
            // 
            // ProbeTextBox
            // 
            this.ProbeTextBox.Location = new System.Drawing.Point(258, 50);
            this.ProbeTextBox.Name = "ProbeTextBox";
            this.ProbeTextBox.ReadOnly = true;
            this.ProbeTextBox.Size = new System.Drawing.Size(64, 20);
            this.ProbeTextBox.TabIndex = 6;
            this.ProbeTextBox.TabStop = false;
            // 
            // ProbeEnableCheckBox
            // 
            this.ProbeEnableCheckBox.AutoSize = true;
            this.ProbeEnableCheckBox.Location = new System.Drawing.Point(353, 23);
            this.ProbeEnableCheckBox.Name = "ProbeEnableCheckBox";
            this.ProbeEnableCheckBox.Size = new System.Drawing.Size(90, 17);
            this.ProbeEnableCheckBox.TabIndex = 7;
            this.ProbeEnableCheckBox.Text = "Probe Enable";
            this.ProbeEnableCheckBox.UseVisualStyleBackColor = true;
            this.ProbeEnableCheckBox.CheckedChanged += new System.EventHandler(this.ProbeEnableCheckBox_CheckedChanged);
            // 
            // CPlusPlusSampleForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(464, 200);
            this.Controls.Add(this.ProbeEnableCheckBox);
            this.Controls.Add(this.ProbeTextBox);
            this.Controls.Add(this.ProbeLabel);
            this.Controls.Add(this.CountLabel);
            this.Controls.Add(this.CountTextBox);
            this.Controls.Add(this.AxisLabel);
            this.Controls.Add(this.AxisComboBox);
            this.Controls.Add(this.CloseButton);
            this.Name = "CPlusPlusSampleForm";
            this.Text = "C++ Velbetor 001 Sample";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.OnFormClosing);
            this.Load += new System.EventHandler(this.OnFormLoad);
            this.ResumeLayout(false);
            this.PerformLayout();

	    }

		#endregion

		private void OnClose(object sender, EventArgs e)
	   {
				Close();
	   }

		unsafe void OnFormClosing(object sender, FormClosingEventArgs e)
		{
				// The timer stops first so that no OnTick reads the arrays while they are being
				// deleted.
				this.MainFormTimer.Enabled = false;

				if(m_EncoderOpened)
					Enclib.close_encoder();

				int *cnt = this.m_lCount;
				if( cnt != null )
				{
					Module1.delete(cnt);
					 // Clearing the field makes ReleaseResources skip this array when the form is
					 // disposed later.
					 this.m_lCount = (int *)0;
				}

				int *probecnt = this.m_lProbe;
				if( probecnt != null )
				{
					Module1.delete(probecnt);
					this.m_lProbe = (int*)0;
				}	
	    }

		unsafe void OnFormLoad(object sender, EventArgs e)
		{
				// 0 means the card is open; otherwise nothing is read and closing leaves the card
				// alone.
				if( Enclib.open_encoder() != 0 )
				{
					MessageBox.Show("Unable to open the encoder card", this.Text);
					return;
				}
				m_EncoderOpened = true;

				// The axis count sizes both arrays: with 4 axes each array is 16 bytes, every slot
				// is zeroed, and the combo box gets the items "0" to "3".
				m_lNumAxes = Enclib.read_encoder(Enclib.COMMANDS.NUM_AXES, 0);
				m_lCount = (int *)Marshal.AllocHGlobal(m_lNumAxes * sizeof(int));
				m_lProbe = (int *)Marshal.AllocHGlobal(m_lNumAxes * sizeof(int));
				for( int i = 0; i < m_lNumAxes; i++ )
				{
					m_lCount[i] = 0;
					m_lProbe[i] = 0;
					this.AxisComboBox.Items.Add(i.ToString());
				}
				// Setting the index raises OnAxisChanged, so axis 0 is shown before the timer
				// starts.
				if( 0 < m_lNumAxes )
					this.AxisComboBox.SelectedIndex = 0;

				this.MainFormTimer.Enabled = true;
		}

		unsafe void OnTick(object sender, EventArgs e)
	    {
				short s;

				// The do-while loop reads axis 0 without first testing the counter, so this check
				// keeps it from running when there are no axes.
				if( 0 < m_lNumAxes )
				{
					s = 0;
					do
					{
						int j = s;

						// Each axis is read twice per tick: first its position, then its probe
						// value, both stored at the axis index.
						m_lCount[j] = Enclib.read_encoder(Enclib.COMMANDS.CHC_POSITION, s);
						m_lProbe[j] = Enclib.read_encoder(Enclib.COMMANDS.CHC_PROBE, s);

						s = (short)( s + 1); 

					} while (s < m_lNumAxes);
				}

				UpdateAxisData();
	    }

		void OnAxisChanged(object sender, EventArgs e)
	    {
				// Clearing the selection gives an index of -1, which this check ignores, so the
				// previous axis stays selected.
				if( this.AxisComboBox.SelectedIndex >= 0 && this.AxisComboBox.SelectedIndex  < this.m_lNumAxes)
				{
					this.m_nSelectedAxis = AxisComboBox.SelectedIndex;
					UpdateAxisData();
				}
	    }

		unsafe void UpdateAxisData()
	   {
				int* cntPtr, probePtr;
				string sCount, sProbe;

				cntPtr = this.m_lCount;
				if( cntPtr != null )
				{
					int i = this.m_nSelectedAxis;

					// If axis 2 reads 120 on two ticks in a row, the box is written on the first
					// tick only.
					if(this.m_lLastCount != cntPtr[i])
					{
						sCount = (cntPtr[i]).ToString();
						this.CountTextBox.Text = sCount;

						i = this.m_nSelectedAxis;
						this.m_lLastCount = this.m_lCount[i];
					}

					// The pointer is offset to the selected axis, so probePtr[0] is that axis's
					// slot.
					probePtr = this.m_lProbe + this.m_nSelectedAxis;
					if (this.m_lLastProbe != probePtr[0])
                    {
                        sProbe = (probePtr[0]).ToString();
                        this.ProbeTextBox.Text = sProbe;

                        this.m_lLastProbe = this.m_lProbe[this.m_nSelectedAxis];
					}

				}
	   }

		void ProbeEnableCheckBox_CheckedChanged(object sender, EventArgs e)
	   {
				int iEnable = (this.ProbeEnableCheckBox.Checked) ? 1 : 0;
				// The second argument is 0 here, not the selected axis.
				Enclib.write_encoder(Enclib.COMMANDS.IDX_PRB_MODE, 0, iEnable);
		}
	}
}
