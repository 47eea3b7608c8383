using System;
using System.Drawing;
using System.Windows.Forms;
using BribeDor;

namespace VelbetorCmmControlPanel
{
	/// <summary>
	/// The controller's digital outputs, opened by the panel's Outputs button: one check box per
	/// output of the digital, TTL and PICS IO systems, set through the controller's IO as it is
	/// ticked; Read shows the outputs' states as the controller holds them.
	/// </summary>
	public class OutputForm : Form
	{
		private readonly VelbetorCmmControlForm m_Panel;
		private readonly IOSystemTypes[] m_Systems = { IOSystemTypes.Velbetor004DigitalIOType, IOSystemTypes.Velbetor004TTLIOType, IOSystemTypes.Velbetor004PICSIOType };
		private readonly GroupBox[] m_Boxes = new GroupBox[3];
		private bool m_bReading = false;

		public OutputForm(VelbetorCmmControlForm panel)
		{
			m_Panel = panel;
			Name = "OutputForm";
			Text = panel.GetPrompt(VelbetorCmmControlForm.ID_OUTPUTS, "Outputs");
			Icon = panel.Icon;
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			string[] titles = {
				panel.GetPrompt(VelbetorCmmControlForm.ID_DIGITAL_OUTPUTS_TEXT, "Digital Outputs"),
				panel.GetPrompt(VelbetorCmmControlForm.ID_TTL_OUTPUTS_TEXT, "TTL Outputs"),
				panel.GetPrompt(VelbetorCmmControlForm.ID_PICS_OUTPUTS_TEXT, "PICS Outputs") };
			// The PICS lines of the probe interface, in the order of their output numbers.
			string[] pics = {
				panel.GetPrompt(VelbetorCmmControlForm.ID_STOP_TEXT, "Stop"),
				panel.GetPrompt(VelbetorCmmControlForm.ID_PPOFF_TEXT, "PPOff"),
				panel.GetPrompt(VelbetorCmmControlForm.ID_PDAMP_TEXT, "PDamp"),
				panel.GetPrompt(VelbetorCmmControlForm.ID_LED_OFF_TEXT, "LED Off") };
			string[] names = { "Digital", "Ttl", "Pics" };
			// Rows of 8 numbered outputs (4 named PICS lines), the groups one under the other.
			int top = 8;
			for(int s = 0; s < m_Systems.Length; s++)
			{
				int perRow = s == 2 ? 4 : 8, width = s == 2 ? 88 : 44;
				m_Boxes[s] = new GroupBox { Name = names[s] + "GroupBox", Text = titles[s], Location = new Point(8, top) };
				short count = ((ClassIO)panel.axController.IO).get_NumIOSystemDigitalOutputs(m_Systems[s]);
				for(short i = 0; i < count; i++)
				{
					CheckBox box = new CheckBox { Name = names[s] + i, Text = s == 2 && i < pics.Length ? pics[i] : i.ToString(), Tag = i,
						Location = new Point(10 + i % perRow * width, 20 + i / perRow * 22), Size = new Size(width - 2, 20) };
					int system = s;
					box.CheckedChanged += delegate { OnOutputChanged(system, box); };
					m_Boxes[s].Controls.Add(box);
				}
				m_Boxes[s].Size = new Size(372, 28 + (count + perRow - 1) / perRow * 22);
				Controls.Add(m_Boxes[s]);
				top += m_Boxes[s].Height + 6;
			}
			Button read = new Button { Name = "ReadButton", Text = panel.GetPrompt(VelbetorCmmControlForm.ID_READ_TEXT, "Read"), Location = new Point(218, top + 4) };
			read.Click += delegate { ReadOutputs(); };
			Button ok = new Button { Name = "OkButton", Text = panel.GetPrompt(VelbetorCmmControlForm.ID_OK, "OK"), DialogResult = DialogResult.OK, Location = new Point(305, top + 4) };
			ok.Click += delegate { Close(); };
			Controls.Add(read);
			Controls.Add(ok);
			ClientSize = new Size(388, top + 36);
			AcceptButton = ok;
			ReadOutputs();
		}

		private void OnOutputChanged(int system, CheckBox box)
		{
			if(!m_bReading)
				((ClassIO)m_Panel.axController.IO).set_IOSystemDigitalOutput(m_Systems[system], 0, (short)box.Tag, box.Checked);
		}

		/// <summary>Shows each output as the controller holds it.</summary>
		private void ReadOutputs()
		{
			m_bReading = true;
			for(int s = 0; s < m_Systems.Length; s++)
				foreach(CheckBox box in m_Boxes[s].Controls)
					box.Checked = ((ClassIO)m_Panel.axController.IO).get_IOSystemDigitalOutput(m_Systems[s], 0, (short)box.Tag);
			m_bReading = false;
		}
	}
}
