/*
 * Runs once as the control panel loads: it brings up the controller, subscribes to its events,
 * reads machine, axis, probe-head and probe settings into per-slot arrays and controls, and turns
 * on the form timer last. AxisText gives each axis its caption, a prompt for the four standard
 * letters and the lower-cased name otherwise.
 */
using System;
using BribeDor;

namespace VelbetorCmmControlPanel
{
	public partial class VelbetorCmmControlForm
	{
		// The probe head's index grid (degrees).
		private const double A_MIN = 0, A_MAX = 105, B_MIN = -180, B_MAX = 180, AB_INC = 7.5;

		/// <summary>
		/// Creates and initialises the controller, attaches its events, fills the labels and combos
		/// from it (machine type, axes, channels, the probe head's grid), maps the axis slots (X, Y,
		/// Z in rows 1 to 3, every further axis a choice of the fourth row), then starts the timer.
		/// </summary>
		private void VelbetorCmmControlForm_Load(object sender, EventArgs e)
		{
			LoadTextStrings();
			ProbeStatusRedImage = Properties.Resources.ProbeStatusRed;
			axController = new ClassControllerClass();
			ControllerErrorCodes error = axController.Initialise();
			// A failed Initialise does not end the load: its text is shown and every later step
			// still queries the controller.
			if(error != ControllerErrorCodes.Cntrl_ERR_NONE)
				ErrorTextBox.Text = axController.ErrorText(error);
			axController.UpdatePosition += new __ClassController_UpdatePositionEventHandler(OnUpdatePosition);
			axController.ErrorEvent += new __ClassController_ErrorEventEventHandler(OnErrorEvent);
			axController.IOEvent += new __ClassController_IOEventEventHandler(OnIOEvent);
			axController.JoystickEvent += new __ClassController_JoystickEventEventHandler(OnJoystickEvent);
			axController.MotionEvent += new __ClassController_MotionEventEventHandler(OnMotionEvent);
			axController.ProbeEvent += new __ClassController_ProbeEventEventHandler(OnProbeEvent);
			axController.ProbeHeadControllerEvent += new __ClassController_ProbeHeadControllerEventEventHandler(OnProbeHeadControllerEvent);
			axController.ResetEvent += new __ClassController_ResetEventEventHandler(OnResetEvent);

			m_MachineType = axController.MachineType;
			MachineTypeLabel.Text = GetMachineTypeText(m_MachineType);
			m_NumAxis = axController.NumAxes;
			// Each per-slot array has MAX_AXES entries whatever the axis count; slots past the
			// last axis keep their defaults, apart from m_AxisObjects.
			m_AxisPos = new double[MAX_AXES];
			m_ProbePos = new double[MAX_AXES];
			m_AxisType = new AxisControlTypes[MAX_AXES];
			m_AxisIndexes = new short[MAX_AXES];
			m_AxisObjects = new short[MAX_AXES];
			m_AxisConnectionEnabled = new bool[MAX_AXES];
			System.Windows.Forms.Label[] names = { AxisLabel1, AxisLabel2, AxisLabel3 };
			System.Windows.Forms.Label[] types = { Axis1TypeLabel, Axis2TypeLabel, Axis3TypeLabel };
			System.Windows.Forms.Label[] channels = { Channel1Label, Channel2Label, Channel3Label };
			System.Windows.Forms.Label[] positions = { AxisPos1, AxisPos2, AxisPos3, AxisPos4 };
			for(short slot = 0; slot < MAX_AXES; slot++)
			{
				// Slots past the last axis map to no axis.
				m_AxisObjects[slot] = (short)(slot < m_NumAxis ? slot : -1);
				if(slot >= m_NumAxis)
					continue;
				ClassAxis axis = axController.get_AxisArray(slot);
				m_AxisType[slot] = axis.ControlType;
				m_AxisIndexes[slot] = axController.get_ChannelList(slot);
				m_AxisPos[slot] = axis.PositionActual;
				// Only slots 0 to 2 have rows of their own; with five axes the combo ends up
				// holding the captions of slots 3 and 4, in slot order.
				if(slot < 3)
				{
					names[slot].Text = AxisText(axController.get_NameList(slot));
					types[slot].Text = GetAxisTypeText(m_AxisType[slot]);
					// Channel, then name, so channel 2 named X reads "2 - X".
					channels[slot].Text = m_AxisIndexes[slot].ToString() + " - " + axController.get_NameList(slot);
					positions[slot].Text = m_AxisPos[slot].ToString("N3");
				}
				else
				{
					AxisComboBox.Items.Add(AxisText(axController.get_NameList(slot)));
				}
			}

			PHCGroupBox.Enabled = axController.ProbeHeadController.Installed;
			MinALabel.Text = A_MIN.ToString("N1");
			MaxALabel.Text = A_MAX.ToString("N1");
			IncALabel.Text = AB_INC.ToString("N1");
			MinBLabel.Text = B_MIN.ToString("N1");
			MaxBLabel.Text = B_MAX.ToString("N1");
			IncBLabel.Text = AB_INC.ToString("N1");
			// 7.5 and its multiples are exact in binary, so the steps land on the ends: 15 A
			// entries from 0.0 to 105.0 and 49 B entries from -180.0 to 180.0.
			for(double a = A_MIN; a <= A_MAX; a += AB_INC)
				APosComboBox.Items.Add(a.ToString("N1"));
			for(double b = B_MIN; b <= B_MAX; b += AB_INC)
				BPosComboBox.Items.Add(b.ToString("N1"));
			APosLabel.Text = axController.ProbeHeadController.AAngle.ToString("N1");
			BPosLabel.Text = axController.ProbeHeadController.BAngle.ToString("N1");
			// Label and combo share the N1 format, so an angle on the grid selects its entry by
			// text; one off the grid, such as 10.0, matches none.
			APosComboBox.SelectedItem = APosLabel.Text;
			BPosComboBox.SelectedItem = BPosLabel.Text;
			m_bLastAutoMode = axController.ProbeHeadController.AutoMode;
			AutoCheckBox.Checked = m_bLastAutoMode;
			UpdatePHCUI(AutoCheckBox.Checked);

			ClassPoint offset = axController.Probe.Offset;
			// An offset outside a control's Minimum to Maximum makes the Value setter throw
			// ArgumentOutOfRangeException, ending the load here.
			XProbeOffsetNumericUpDown.Value = (decimal)offset.x;
			YProbeOffsetNumericUpDown.Value = (decimal)offset.y;
			ZProbeOffsetNumericUpDown.Value = (decimal)offset.z;
			ProbeCheckBox.Checked = axController.Probe.Enable;

			if(m_NumAxis > 3)
			{
				// The first combo entry is slot 3, the first axis beyond the three fixed rows.
				AxisComboBox.SelectedIndex = 0;
			}
			else
			{
				// No fourth axis: its row stays off.
				foreach(System.Windows.Forms.Control c in new System.Windows.Forms.Control[] { AxisComboBox, Axis4JogPosButton, Axis4NegJogButton, Axis4MoveButton, Axis4DatumButton, Axis4Target, AuxAxisEnableCheckBox, AuxAxisConnectCheckBox })
					c.Enabled = false;
				Axis4TypeLabel.Text = "";
				Channel4Label.Text = "";
			}
			UpdateUIBusyStatus();
			FormTimer.Enabled = true;
		}

		/// <summary>The row or combo text of an axis: the prompt of x, y, z or s, else its name.</summary>
		private string AxisText(string name)
		{
			// Lower-casing makes the match ignore case, so "X" and "x" share a prompt, while any
			// other name, such as "W", becomes "wAxis".
			switch(name.ToLower())
			{
				case "x": return GetPrompt(ID_XAXIS_TEXT, "xAxis");
				case "y": return GetPrompt(ID_YAXIS_TEXT, "yAxis");
				case "z": return GetPrompt(ID_ZAXIS_TEXT, "zAxis");
				case "s": return GetPrompt(ID_SAXIS_TEXT, "sAxis");
				default: return name.ToLower() + "Axis";
			}
		}
	}
}
