/*
 * Sets up the controller window for the event-driven form. It initialises the controller and wraps
 * each of the eight handlers in a delegate kept in a field. It then adds them to the controller's
 * events and sizes the managed per-axis flag arrays. After that it shows one row per axis and
 * joystick axis, fills the choice lists and copies motion and probe parameters into the controls.
 * MainTimer is enabled last.
 */
using System;
using BribeDor;

namespace BribeDorSampleAppCSharp
{
    public partial class BribeDorForm
    {
        // The probe head's index grid (degrees).
        const double AMinimum = 0, AMaximum = 105, BMinimum = -180, BMaximum = 180, ABStep = 7.5;

        /// <summary>
        /// Creates and initialises the controller, attaches the eight controller events that
        /// OnClosing detaches, fills the combos and parameters from the controller, then starts
        /// the timer that polls it.
        /// </summary>
        private void OnLoad(object sender, EventArgs e)
        {
            Controller = new ClassControllerClass();
            ControllerErrorCodes Result = Controller.Initialise();
            // cerNone means success; any other result is only logged, and loading goes on.
            if (Result != ControllerErrorCodes.cerNone)
            {
                AddStatusText("Error Initialising : " + Controller.ErrorText(Result));
            }
            // Each delegate is kept in a field so that removing it later uses the very instance
            // that was added.
            m_UpdatePositionEvent = new __ClassController_UpdatePositionEventHandler(OnUpdatePosition);
            m_ErrorEvent = new __ClassController_ErrorEventEventHandler(OnErrorEvent);
            m_IOEvent = new __ClassController_IOEventEventHandler(OnIOEvent);
            m_JoystickEvent = new __ClassController_JoystickEventEventHandler(OnJoystickEvent);
            m_MotionEvent = new __ClassController_MotionEventEventHandler(OnMotionEvent);
            m_ProbeEvent = new __ClassController_ProbeEventEventHandler(OnProbeEvent);
            m_ProbeHeadControllerEvent = new __ClassController_ProbeHeadControllerEventEventHandler(OnProbeHeadControllerEvent);
            m_ResetEvent = new __ClassController_ResetEventEventHandler(OnResetEvent);
            Controller.UpdatePosition += m_UpdatePositionEvent;
            Controller.ErrorEvent += m_ErrorEvent;
            Controller.IOEvent += m_IOEvent;
            Controller.JoystickEvent += m_JoystickEvent;
            Controller.MotionEvent += m_MotionEvent;
            Controller.ProbeEvent += m_ProbeEvent;
            Controller.ProbeHeadControllerEvent += m_ProbeHeadControllerEvent;
            Controller.ResetEvent += m_ResetEvent;

            m_nNumAxes = Controller.NumAxes;
            m_nNumJoyAxes = m_nNumAxes;
            m_MachineType = Controller.MachineType;
            // Managed bool arrays start all false, so no clearing loop is needed.
            m_bAxisEnabled = new bool[m_nNumAxes];
            m_bJoyAxisLocked = new bool[m_nNumJoyAxes];
            m_ActualPosition = new ClassPointClass();
            m_ProbeOffset = new ClassPointClass();
            for (short sCount = 0; sCount < m_nNumAxes; sCount++)
            {
                // Not a number, so the first tick shows every position.
                m_ActualPosition.set_Value(sCount, double.NaN);
                AxisComboBox.Items.Add(Controller.get_NameList(sCount));
            }
            // The rows of the axes and joystick axes there are.
            for (int i = 0; i < m_nNumAxes; i++)
            {
                foreach (string row in new[] { "Label", "PosTextBox", "ProbeTextBox", "EnabledCheckBox" })
                {
                    System.Windows.Forms.Control c = Controls.Find("Axis" + i + row, true)[0];
                    // Here the check boxes are enabled as well as shown.
                    c.Visible = c.Enabled = true;
                }
                Controls.Find("Axis" + i + "Label", true)[0].Text = Controller.get_NameList((short)i);
            }
            for (int i = 0; i < m_nNumJoyAxes; i++)
            {
                foreach (string row in new[] { "Label", "LockedCheckBox" })
                {
                    System.Windows.Forms.Control c = Controls.Find("JoystickAxis" + i + row, true)[0];
                    c.Visible = c.Enabled = true;
                }
            }
            TypeTextBox.Text = m_MachineType == ControllerMachineTypes.ControllerCNCMachineType ? "CNC"
                : m_MachineType == ControllerMachineTypes.ControllerJoystickMachineType ? "Joystick" : "Manual";
            PhcPanel.Enabled = Controller.ProbeHeadController.Installed;
            // Handles are bits of m_InUseHandles; the single-axis moves use bits 0 to 3.
            m_DatumHandle = 0x10;
            m_xyzHandle = 0x20;

            // The position of each name in this list is the index the probe-mode combos report.
            string[] probeModes = { "Ignore C Propagate", "Halt Propagate", "Ignore Halt", "Ignore Halt Propagate",
                "Halt Propagate Precontact", "Halt Precontact", "Ignore Halt Precontact" };
            ProbeModeComboBox.Items.AddRange(probeModes);
            AxisProbeModeComboBox.Items.AddRange(probeModes);
            // The blend, circle-axis and circle-mode lists are read by index, so their order gives
            // each index its meaning.
            BlendTypeComboBox.Items.AddRange(new object[] { "Linear", "Delay", "Tangent", "Nurb" });
            CircleAxisComboBox.Items.AddRange(new object[] { "X Y", "X Z", "Y Z" });
            CircleModeComboBox.Items.AddRange(new object[] { "CCW Centre", "CCW Through", "CW Centre", "CW Through" });
            m_AMin = AMinimum; m_AMax = AMaximum; m_AInc = ABStep;
            m_BMin = BMinimum; m_BMax = BMaximum; m_BInc = ABStep;
            // With the 7.5-degree step, A gets 15 items from "0.0" to "105.0" and B gets 49 from
            // "-180.0" to "180.0".
            for (double a = m_AMin; a <= m_AMax; a += m_AInc) AComboBox.Items.Add(a.ToString("0.0"));
            for (double b = m_BMin; b <= m_BMax; b += m_BInc) BComboBox.Items.Add(b.ToString("0.0"));
            ProbeModeComboBox.SelectedIndex = 0;
            AxisProbeModeComboBox.SelectedIndex = 0;
            BlendTypeComboBox.SelectedIndex = 0;
            CircleAxisComboBox.SelectedIndex = 0;
            CircleModeComboBox.SelectedIndex = 0;
            AxisComboBox.SelectedIndex = 0;
            // As an example, AAngle 30 gives 30 / 7.5 = 4, item "30.0"; BAngle 0 gives 180 / 7.5 =
            // 24, item "0.0". The cast truncates an angle between steps.
            AComboBox.SelectedIndex = (int)((Controller.ProbeHeadController.AAngle - m_AMin) / m_AInc);
            BComboBox.SelectedIndex = (int)((Controller.ProbeHeadController.BAngle - m_BMin) / m_BInc);

            SpeedNumericUpDown.Value = (decimal)Controller.Motion.Speed;
            AccelerationNumericUpDown.Value = (decimal)Controller.Motion.Acceleration;
            BlendParameterNumericUpDown.Value = (decimal)Controller.Motion.BlendParameter;
            SpeedSearchNumericUpDown.Value = (decimal)Controller.Probe.SpeedSearch;
            SpeedBackoffNumericUpDown.Value = (decimal)Controller.Probe.SpeedBackoff;
            AccelerationSearchNumericUpDown.Value = (decimal)Controller.Probe.AccelerationSearch;
            DistanceApproachNumericUpDown.Value = (decimal)Controller.Probe.DistanceApproach;
            DistanceSearchNumericUpDown.Value = (decimal)Controller.Probe.DistanceSearch;
            DistanceBackoffNumericUpDown.Value = (decimal)Controller.Probe.DistanceBackoff;
            m_Target_x = (double)TargetXNumericUpDown.Value;
            m_Target_y = (double)TargetYNumericUpDown.Value;
            m_Target_z = (double)TargetZNumericUpDown.Value;
            m_dRadius = (double)RadiusNumericUpDown.Value;

            UpdateMotionUI();
            // The timer starts only once the fields it reads are set.
            MainTimer.Enabled = true;
        }
    }
}
