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
		private readonly FlowLayoutPanel[] m_Boxes = new FlowLayoutPanel[3];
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
			AutoSize = true;
			AutoSizeMode = AutoSizeMode.GrowAndShrink;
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
			FlowLayoutPanel main = new FlowLayoutPanel { FlowDirection = FlowDirection.TopDown, AutoSize = true, Location = new Point(8, 8) };
			for(int s = 0; s < m_Systems.Length; s++)
			{
				GroupBox group = new GroupBox { Name = names[s] + "GroupBox", Text = titles[s], AutoSize = true, MinimumSize = new Size(360, 0) };
				m_Boxes[s] = new FlowLayoutPanel { Dock = DockStyle.Fill, AutoSize = true, MaximumSize = new Size(360, 0) };
				short count = ((ClassIO)panel.axController.IO).get_NumIOSystemDigitalOutputs(m_Systems[s]);
				for(short i = 0; i < count; i++)
				{
					CheckBox box = new CheckBox { Name = names[s] + i, Text = s == 2 && i < pics.Length ? pics[i] : i.ToString(), AutoSize = true, Tag = i };
					int system = s;
					box.CheckedChanged += delegate { OnOutputChanged(system, box); };
					m_Boxes[s].Controls.Add(box);
				}
				group.Controls.Add(m_Boxes[s]);
				main.Controls.Add(group);
			}
			FlowLayoutPanel buttons = new FlowLayoutPanel { AutoSize = true };
			Button read = new Button { Name = "ReadButton", Text = panel.GetPrompt(VelbetorCmmControlForm.ID_READ_TEXT, "Read") };
			read.Click += delegate { ReadOutputs(); };
			Button ok = new Button { Name = "OkButton", Text = panel.GetPrompt(VelbetorCmmControlForm.ID_OK, "OK"), DialogResult = DialogResult.OK };
			ok.Click += delegate { Close(); };
			buttons.Controls.Add(read);
			buttons.Controls.Add(ok);
			main.Controls.Add(buttons);
			Controls.Add(main);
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
