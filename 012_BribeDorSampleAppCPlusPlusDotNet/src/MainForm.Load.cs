/*
 * Sets up the motion-controller window and then keeps it in step with the controller by polling.
 * OnLoad initialises the controller and sizes the per-axis caches and flag buffers. It fills the
 * choice lists, copies motion and probe parameters into the controls, and enables the timer last.
 * OnTick then compares the controller's state with those caches and rewrites only the controls
 * whose values changed. It also takes one item from each event queue, freeing handle bits in
 * m_InUseHandles when a motion ends, while OnSpherical sets those bits for the moves it queues.
 * ShowPowerStatus turns the cached power state into text and colour.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using BribeDor;

namespace BribeDorSampleAppCPlusPlusDotNet
{
    public partial class MainForm
    {
        // The probe head's index grid (degrees).
        const double AMinimum = 0, AMaximum = 105, BMinimum = -180, BMaximum = 180, ABStep = 7.5;

        /// <summary>
        /// Creates and initialises the controller, allocates the two flag buffers that OnClosing
        /// frees, fills the combos and parameters from the controller, then starts the timer that
        /// polls it.
        /// </summary>
        private unsafe void OnLoad(object sender, EventArgs e)
        {
            // A failed Initialise is only logged; loading goes on and every read below still goes
            // to the controller.
            Controller = new ClassControllerClass();
            ControllerErrorCodes retCode = Controller.Initialise();
            if ( retCode != ControllerErrorCodes.GPEC_NOERROR )
            {
              AddStatusText("Error Initialising : " + Controller.ErrorText(retCode));
            }
            m_nNumAxes = Controller.NumAxes;
            // The joystick axis count is taken as equal to the axis count, so both flag buffers
            // and both row loops below have the same length.
            m_nNumJoyAxes = m_nNumAxes;
            m_MachineType = Controller.MachineType;
            // OnClosing frees both with FreeCoTaskMem, so they come from the COM task allocator.
            m_bAxisEnabled = (bool*) Marshal.AllocCoTaskMem(m_nNumAxes * sizeof(bool));
            // In unsafe code sizeof(bool) is 1, so each buffer holds one byte per axis.
            m_bJoyAxisLocked = (bool*) Marshal.AllocCoTaskMem(m_nNumJoyAxes * sizeof(bool));
            // AllocCoTaskMem does not clear what it returns, so both buffers are set to false
            // here; an axis that is already enabled or locked then differs from the cache on the
            // first tick and gets its check box set.
            for (int i = 0; i < m_nNumAxes; i++) m_bAxisEnabled[i] = false;
            for (int i = 0; i < m_nNumJoyAxes; i++) m_bJoyAxisLocked[i] = false;
            // m_ActualPosition and m_ProbeOffset hold the last values shown, and OnTick compares
            // the controller's points against them axis by axis.
            m_ActualPosition = new ClassPointClass();
            m_ProbeOffset = new ClassPointClass();
            for (short sCount = 0; sCount < m_nNumAxes; sCount++)
            {
                // Not a number, so the first tick shows every position.
                m_ActualPosition.set_Value(sCount, double.NaN);
                // The combo's items follow axis order, so an item's index is the axis index.
                AxisComboBox.Items.Add(Controller.get_NameList(sCount));
            }
            // The rows of the axes and joystick axes there are; the check boxes only show state.
            for (int i = 0; i < m_nNumAxes && i < 4; i++)
            {
                foreach (string row in new[] { "Label", "PosTextBox", "ProbeTextBox", "EnabledCheckBox" })
                {
                    // The name is built from index and row, for example axis 2 and "PosTextBox"
                    // give "Axis2PosTextBox"; the search also looks inside child containers, and
                    // the first match is used.
                    Control c = Controls.Find("Axis" + i + row, true)[0];
                    c.Visible = true;
                    // "EnabledCheckBox" ends with "CheckBox" and so is made visible but disabled,
                    // while the label and both text boxes are enabled.
                    c.Enabled = !row.EndsWith("CheckBox");
                }
                Controls.Find("Axis" + i + "Label", true)[0].Text = Controller.get_NameList((short)i);
            }
            for (int i = 0; i < m_nNumJoyAxes && i < 6; i++)
            {
                Control label = Controls.Find("JoystickAxis" + i + "Label", true)[0];
                // The chained assignment sets both Enabled and Visible on the label; the locked
                // check box is only made visible.
                label.Visible = label.Enabled = true;
                Controls.Find("JoystickAxis" + i + "LockedCheckBox", true)[0].Visible = true;
            }
            // Any machine type other than CNC or Joystick is shown as "Manual".
            TypeTextBox.Text = m_MachineType == ControllerMachineTypes.ControllerCNCMachineType ? "CNC"
                : m_MachineType == ControllerMachineTypes.ControllerJoystickMachineType ? "Joystick" : "Manual";
            // The panel is set only here; OnTick follows Installed for its check box but does not
            // touch the panel.
            PhcPanel.Enabled = Controller.ProbeHeadController.Installed;
            // Handles are bits of m_InUseHandles; the single-axis moves use bits 0 to 3.
            m_DatumHandle = 0x10;
            m_xyzHandle = 0x20;

            // Item order as in OnProbeModeChanged, OnBlendTypeChanged, OnCircelAxisChanged and
            // OnCircelModeChanged.
            string[] probeModes = { "Machine Coords", "Work Piece Coords", "Machine Coords Stop", "Machine Coords Plane Split",
                "Machine Coords Crash", "Machine Coords Tool Offset", "Machine Coords Tool Length" };
            ProbeModeComboBox.Items.AddRange(probeModes);
            // Both probe-mode combos get the same list, so a given index means the same mode in
            // either.
            AxisProbeModeComboBox.Items.AddRange(probeModes);
            BlendTypeComboBox.Items.AddRange(new object[] { "Tangential", "Aligned", "Flow", "Radial" });
            CircleAxisComboBox.Items.AddRange(new object[] { "XY", "ZX", "YZ" });
            CircleModeComboBox.Items.AddRange(new object[] { "CW", "CCW", "Shortest Arc", "Longest Arc" });
            m_AMin = AMinimum; m_AMax = AMaximum; m_AInc = ABStep;
            m_BMin = BMinimum; m_BMax = BMaximum; m_BInc = ABStep;
            // 7.5 is exact in binary, so the running sum hits each step exactly and includes the
            // end: A gets 15 items from "0.0" to "105.0", B gets 49 items from "-180.0" to
            // "180.0".
            for (double a = m_AMin; a <= m_AMax; a += m_AInc) AComboBox.Items.Add(a.ToString("0.0"));
            for (double b = m_BMin; b <= m_BMax; b += m_BInc) BComboBox.Items.Add(b.ToString("0.0"));
            // Moving SelectedIndex from -1 to 0 raises each combo's SelectedIndexChanged, so any
            // handler attached to it runs now with the first item.
            ProbeModeComboBox.SelectedIndex = 0;
            AxisProbeModeComboBox.SelectedIndex = 0;
            BlendTypeComboBox.SelectedIndex = 0;
            CircleAxisComboBox.SelectedIndex = 0;
            CircleModeComboBox.SelectedIndex = 0;
            AxisComboBox.SelectedIndex = 0;
            // The angle is turned into an item index on the 7.5-degree grid: AAngle 45 gives 45 /
            // 7.5 = 6, item "45.0"; BAngle -90 gives (−90 + 180) / 7.5 = 12, item "-90.0". An
            // angle between steps is truncated, so 50 gives 6.67 and selects "45.0".
            AComboBox.SelectedIndex = (int) ((Controller.ProbeHeadController.AAngle - m_AMin) / m_AInc);
            BComboBox.SelectedIndex = (int) ((Controller.ProbeHeadController.BAngle - m_BMin) / m_BInc);

            // Each value must lie within its up-down's Minimum and Maximum, or NumericUpDown
            // throws ArgumentOutOfRangeException.
            SpeedNumericUpDown.Value = (decimal) Controller.Motion.Speed;
            AccelerationNumericUpDown.Value = (decimal) Controller.Motion.Acceleration;
            BlendParameterNumericUpDown.Value = (decimal) Controller.Motion.BlendParameter;
            SpeedSearchNumericUpDown.Value = (decimal) Controller.Probe.SpeedSearch;
            SpeedBackoffNumericUpDown.Value = (decimal) Controller.Probe.SpeedBackoff;
            AccelerationSearchNumericUpDown.Value = (decimal) Controller.Probe.AccelerationSearch;
            DistanceApproachNumericUpDown.Value = (decimal) Controller.Probe.DistanceApproach;
            DistanceSearchNumericUpDown.Value = (decimal) Controller.Probe.DistanceSearch;
            DistanceBackoffNumericUpDown.Value = (decimal) Controller.Probe.DistanceBackoff;
            // The target and radius fields start from the up-downs' current values, because
            // OnSpherical reads these fields and not the controls.
            m_Target_x = (double) TargetXNumericUpDown.Value;
            m_Target_y = (double) TargetYNumericUpDown.Value;
            m_Target_z = (double) TargetZNumericUpDown.Value;
            m_dRadius = (double) RadiusNumericUpDown.Value;

            UpdateMotionUI();
            // The timer is enabled last because OnTick reads the caches and buffers set up above.
            FormTimer.Enabled = true;
        }

        /// <summary>
        /// The 10 ms poll: each controller state is compared with its cached copy and shown only
        /// when it changed; then one item is taken from each queue and logged.
        /// </summary>
        private unsafe void OnTick(object sender, EventArgs e)
        {
            short sCount;
            ClassPoint ActualPosition, probeOffset;
            ControllerPowerStatusTypes PowerStatus;
            ClassProbeItem ProbeItem;
            ClassJoystickItem JoystickItem;
            ClassErrorItem ErrorItem;
            ClassMotionItem MotionItem;
            ClassProbeHeadControllerItem PhcItem;
            // The cache is updated before the check box, whose handler writes the value back.
            if ( m_bAxesEnabled != Controller.EnableAxes )
            {
                m_bAxesEnabled = Controller.EnableAxes;
                EnableAxesCheckBox.Checked = m_bAxesEnabled;
            }
            // m_JoystickEnabled also decides below whether the user display follows the actual
            // position.
            if ( m_JoystickEnabled != Controller.Joystick.Enable )
            {
                m_JoystickEnabled = Controller.Joystick.Enable;
                JoystickEnableCheckBox.Checked = m_JoystickEnabled;
            }
            if ( m_bProbeEnabled != Controller.Probe.Enable )
            {
                m_bProbeEnabled = Controller.Probe.Enable;
                ProbeEnableCheckBox.Checked = m_bProbeEnabled;
            }
            if ( m_bDatumed != Controller.AxesHomed )
            {
                m_bDatumed = Controller.AxesHomed;
                AxesHomedCheckBox.Checked = m_bDatumed;
            }
            if ( m_bProbeHeadControllerInstalled != Controller.ProbeHeadController.Installed )
            {
                m_bProbeHeadControllerInstalled = Controller.ProbeHeadController.Installed;
                ProbeHeadControllerInstalledCheckBox.Checked = m_bProbeHeadControllerInstalled;
            }
            if ( m_bProbeHeadControllerActive != Controller.ProbeHeadController.Active )
            {
                m_bProbeHeadControllerActive = Controller.ProbeHeadController.Active;
                PhcActiveCheckBox.Checked = m_bProbeHeadControllerActive;
            }
            // The position is read once per tick, so every axis is compared against the same
            // snapshot.
            ActualPosition = Controller.PositionActual;
            for (sCount = 0; sCount < m_nNumAxes; sCount++)
            {
                // An axis above 3 still updates the cache and, with the joystick enabled, the user
                // display, but it has no text box in the switch.
                if ( m_ActualPosition.get_Value(sCount) != ActualPosition.get_Value(sCount) )
                {
                    m_ActualPosition.set_Value(sCount, ActualPosition.get_Value(sCount));
                    switch (sCount)
                    {
                    case 0:
                        Axis0PosTextBox.Text = m_ActualPosition.get_Value(0).ToString("0.000");
                        break;
                    case 1:
                        Axis1PosTextBox.Text = m_ActualPosition.get_Value(1).ToString("0.000");
                        break;
                    case 2:
                        Axis2PosTextBox.Text = m_ActualPosition.get_Value(2).ToString("0.000");
                        break;
                    case 3:
                        Axis3PosTextBox.Text = m_ActualPosition.get_Value(3).ToString("0.000");
                        break;
                    }
                    // While the joystick is enabled the user display follows the actual position.
                    if ( m_JoystickEnabled )
                    {
                        Controller.UserDisplay.Position.set_Value(sCount, ActualPosition.get_Value(sCount));
                    }
                }
            }
            probeOffset = Controller.Probe.Offset;
            for (sCount = 0; sCount < m_nNumAxes; sCount++)
            {
                if ( m_ProbeOffset.get_Value(sCount) != probeOffset.get_Value(sCount) )
                {
                    // The cache first: the up-down's handler sends the whole of m_ProbeOffset back.
                    m_ProbeOffset.set_Value(sCount, probeOffset.get_Value(sCount));
                    switch (sCount)
                    {
                    case 0:
                        Axis0ProbeOffsetNumericUpDown.Value = (decimal) m_ProbeOffset.get_Value(0);
                        break;
                    case 1:
                        Axis1ProbeOffsetNumericUpDown.Value = (decimal) m_ProbeOffset.get_Value(1);
                        break;
                    case 2:
                        Axis2ProbeOffsetNumericUpDown.Value = (decimal) m_ProbeOffset.get_Value(2);
                        break;
                    case 3:
                        Axis3ProbeOffsetNumericUpDown.Value = (decimal) m_ProbeOffset.get_Value(3);
                        break;
                    }
                }
            }
            for (sCount = 0; sCount < m_nNumJoyAxes; sCount++)
            {
                // The locked state is read twice, once to compare and once to store.
                if ( m_bJoyAxisLocked[sCount] != Controller.Joystick.get_JoyAxisArray(sCount).Locked )
                {
                    m_bJoyAxisLocked[sCount] = Controller.Joystick.get_JoyAxisArray(sCount).Locked;
                    switch (sCount)
                    {
                    case 0:
                        JoystickAxis0LockedCheckBox.Checked = m_bJoyAxisLocked[0];
                        break;
                    case 1:
                        JoystickAxis1LockedCheckBox.Checked = m_bJoyAxisLocked[1];
                        break;
                    case 2:
                        JoystickAxis2LockedCheckBox.Checked = m_bJoyAxisLocked[2];
                        break;
                    case 3:
                        JoystickAxis3LockedCheckBox.Checked = m_bJoyAxisLocked[3];
                        break;
                    case 4:
                        JoystickAxis4LockedCheckBox.Checked = m_bJoyAxisLocked[4];
                        break;
                    case 5:
                        JoystickAxis5LockedCheckBox.Checked = m_bJoyAxisLocked[5];
                        break;
                    }
                }
            }
            for (sCount = 0; sCount < m_nNumAxes; sCount++)
            {
                if ( m_bAxisEnabled[sCount] != Controller.get_AxisArray(sCount).Enable )
                {
                    m_bAxisEnabled[sCount] = Controller.get_AxisArray(sCount).Enable;
                    switch (sCount)
                    {
                    case 0:
                        Axis0EnabledCheckBox.Checked = m_bAxisEnabled[0];
                        break;
                    case 1:
                        Axis1EnabledCheckBox.Checked = m_bAxisEnabled[1];
                        break;
                    case 2:
                        Axis2EnabledCheckBox.Checked = m_bAxisEnabled[2];
                        break;
                    case 3:
                        Axis3EnabledCheckBox.Checked = m_bAxisEnabled[3];
                        break;
                    }
                }
            }
            // The queue call is seeded with the cached status; an unchanged value shows nothing new.
            PowerStatus = m_PowerStatus;
            // The call may overwrite PowerStatus with a queued status; if it leaves it alone, the
            // value stays equal to the cache and nothing is shown.
            Controller.PowerStatusQueue(ref PowerStatus);
            if ( PowerStatus != m_PowerStatus )
            {
                m_PowerStatus = PowerStatus;
                ShowPowerStatus();
            }
            // The live PowerStatus property is checked as well, so one tick can show a queued
            // state and then the current one. For example, a cached Machine On with a queued
            // Emergency Stop shows red, and a live Machine On then turns it green again.
            if ( m_PowerStatus != Controller.PowerStatus )
            {
                m_PowerStatus = Controller.PowerStatus;
                ShowPowerStatus();
            }
            // At most one item is taken from each queue per tick.
            ProbeItem = Controller.Probe.QueueItem;
            // NoProbeEventType means the queue had nothing to give.
            if ( ProbeItem.EventType != ProbeEventTypes.NoProbeEventType )
            {
                if ( ProbeItem.EventType == ProbeEventTypes.ProbeTriggeredType )
                {
                    // The trigger point and vector are kept for OnProbeVector.
                    m_ProbePosition = ProbeItem.Point;
                    m_LastProbeX = ProbeItem.Point.x;
                    m_LastProbeY = ProbeItem.Point.y;
                    m_LastProbeZ = ProbeItem.Point.z;
                    m_LastProbeI = ProbeItem.Vector.x;
                    m_LastProbeJ = ProbeItem.Vector.y;
                    m_LastProbeK = ProbeItem.Vector.z;
                    m_bProbeVectorEnabled = true;
                    // The button is enabled only while no handle bits are in use;
                    // m_bProbeVectorEnabled keeps the fact that a vector is ready in either case.
                    if ( m_InUseHandles == 0 )
                    {
                        ProbeVectorButton.Enabled = true;
                    }
                    // Only axes 0 to 3 have probe text boxes; the loop stops at m_nNumAxes.
                    for (sCount = 0; sCount < m_nNumAxes; sCount++)
                    {
                        switch (sCount)
                        {
                        case 0:
                            Axis0ProbeTextBox.Text = m_ProbePosition.get_Value(0).ToString("0.000");
                            break;
                        case 1:
                            Axis1ProbeTextBox.Text = m_ProbePosition.get_Value(1).ToString("0.000");
                            break;
                        case 2:
                            Axis2ProbeTextBox.Text = m_ProbePosition.get_Value(2).ToString("0.000");
                            break;
                        case 3:
                            Axis3ProbeTextBox.Text = m_ProbePosition.get_Value(3).ToString("0.000");
                            break;
                        }
                    }
                }
                // Every probe item that is not empty is logged, whether or not it was a trigger.
                AddStatusText("Probe Item Received Type " + ProbeItem.EventType.ToString()
                    + " Handle " + ProbeItem.Handle.ToString()
                    + " xyz " + ProbeItem.Point.x.ToString() + "," + ProbeItem.Point.y.ToString() + "," + ProbeItem.Point.z.ToString()
                    + " Vector xyz " + ProbeItem.Vector.x.ToString() + "," + ProbeItem.Vector.y.ToString() + "," + ProbeItem.Vector.z.ToString());
            }
            JoystickItem = Controller.Joystick.QueueItem;
            if ( JoystickItem.EventType != JoystickEventTypes.NoJoystickEventType )
            {
                AddStatusText("Joystick Item Received Type " + JoystickItem.EventType + " Value " + JoystickItem.Value.ToString());
            }
            ErrorItem = Controller.ErrorQueueItem;
            // motionNoError marks an empty error queue.
            if ( ErrorItem.ErrType != ControllerErrorTypes.motionNoError )
            {
                AddStatusText("Error Item Received Type " + ErrorItem.ErrType.ToString()
                    + " Code " + ErrorItem.ErrCode
                    + " Axis " + ErrorItem.AxisIndex.ToString()
                    + " Handle " + ErrorItem.Handle.ToString()
                    + " : " + ErrorItem.ErrStr);
                // Every error item resets the controller once it is logged.
                Controller.Reset();
            }
            MotionItem = Controller.Motion.QueueItem;
            // Motion event types other than complete or failure are neither logged nor release
            // their handle.
            if ( MotionItem.EventType != MotionEventTypes.NoMotionEventType )
            {
                if ( MotionItem.EventType == MotionEventTypes.MotionCompleteType )
                {
                    // The item's handle goes to ClearInuseHandles, the counterpart of the
                    // AddInuseHandles calls in OnSpherical.
                    ClearInuseHandles(MotionItem.Handle);
                    AddStatusText("Motion Complete Event Handle " + MotionItem.Handle.ToString());
                }
                if ( MotionItem.EventType == MotionEventTypes.MotionFailureType )
                {
                    // A failure releases the handle and resets the controller.
                    ClearInuseHandles(MotionItem.Handle);
                    AddStatusText("Motion Failure Event Handle " + MotionItem.Handle.ToString());
                    Controller.Reset();
                }
            }
            // This uses the Installed flag cached earlier in this same tick.
            if ( m_bProbeHeadControllerInstalled )
            {
                PhcItem = Controller.ProbeHeadController.QueueItem;
                if ( PhcItem.EventType != ProbeHeadControllerEventTypes.NoProbeHeadControllerEventType )
                {
                    AddStatusText("Probe Head Controller Item Received Type " + PhcItem.EventType.ToString() + " MoveType "
                        + PhcItem.MoveType.ToString() + "  Error " + PhcItem.ErrorItem.ErrCode.ToString() + " : " + PhcItem.ErrorItem.ErrStr);
                }
            }
        }

        /// <summary>
        /// The four fault states show red with their names; every other value, including any not
        /// listed, shows "Machine On" in green.
        /// </summary>
        private void ShowPowerStatus()
        {
            switch (m_PowerStatus)
            {
            case ControllerPowerStatusTypes.ControllerEmergencyStopType:
                PowerTextBox.Text = "Emergency Stop";
                PowerTextBox.BackColor = Color.Red;
                break;
            case ControllerPowerStatusTypes.ControllerMachineFaultType:
                PowerTextBox.Text = "Machine Fault";
                PowerTextBox.BackColor = Color.Red;
                break;
            case ControllerPowerStatusTypes.ControllerMachineOffType:
                PowerTextBox.Text = "Machine Off";
                PowerTextBox.BackColor = Color.Red;
                break;
            case ControllerPowerStatusTypes.ControllerSupplyOffType:
                PowerTextBox.Text = "Supply Off";
                PowerTextBox.BackColor = Color.Red;
                break;
            default:
                PowerTextBox.Text = "Machine On";
                PowerTextBox.BackColor = Color.SpringGreen;
                break;
            }
        }

        /// <summary>
        /// A straight move to one corner of the cube of half-side radius round the target, then
        /// seven spherical moves through the other corners, and the profile closed.
        /// </summary>
        private void OnSpherical(object sender, EventArgs e)
        {
            ClassPoint Centre = new ClassPointClass();
            ClassPoint[] CirclePts = new ClassPoint[8];
            ControllerErrorCodes retCode;
            // The order in which the corners are visited; corner 0 is reached by the linear move.
            int[] nPathOrder = { 0, 2, 5, 7, 3, 6, 1, 4 };
            for (int i = 0; i < 8; i++)
            {
                CirclePts[i] = new ClassPointClass();
            }
            Centre.x = m_Target_x;
            Centre.y = m_Target_y;
            Centre.z = m_Target_z;
            // Corners 0-3 lie in the plane z + radius, corners 4-7 in the plane z - radius.
            for (int i = 0; i < 8; i++)
            {
                // For centre (0,0,0) and radius 10: i=0 gives (10,10,10), i=1 (10,−10,10), i=2
                // (−10,−10,10), i=3 (−10,10,10), and i=4 to 7 repeat these x and y values at z =
                // −10.
                CirclePts[i].x = Centre.x + ((i % 4 == 0 || i % 4 == 1) ? m_dRadius : -m_dRadius);
                CirclePts[i].y = Centre.y + ((i % 4 == 0 || i % 4 == 3) ? m_dRadius : -m_dRadius);
                CirclePts[i].z = Centre.z + (i < 4 ? m_dRadius : -m_dRadius);
            }
            // The first corner is reached with a straight move in the current probe mode.
            retCode = Controller.Motion.Linear(m_xyzHandle, m_ProbeMode, CirclePts[0].x, CirclePts[0].y, CirclePts[0].z, true);
            if ( retCode != ControllerErrorCodes.GPEC_NOERROR )
            {
              AddStatusText("Error on Spherical Move Initial Move : " + retCode.ToString());
            }
            else
            {
              // The handle is marked in use only when the controller accepts the move.
              AddInuseHandles(m_xyzHandle);
            }
            // Starting at 1 skips nPathOrder[0], the corner already reached, and visits corners 2,
            // 5, 7, 3, 6, 1 and 4. Every corner lies r√3 from the centre (17.32 for r = 10), so
            // all of them are on the sphere the spherical moves use.
            for (int i = 1; i < 8; i++)
            {
                ClassPoint p = CirclePts[nPathOrder[i]];
                retCode = Controller.Motion.Spherical(m_xyzHandle, m_ProbeMode, m_CircleMode, p.x, p.y, p.z,
                    Centre.x, Centre.y, Centre.z, true);
                // A move that is refused is logged, and the loop goes on to the next corner.
                if ( retCode != ControllerErrorCodes.GPEC_NOERROR )
                {
                  AddStatusText("Error on Spherical Move : " + retCode.ToString());
                }
                else
                {
                  AddInuseHandles(m_xyzHandle);
                }
            }
            // The profile is closed whatever the earlier moves returned.
            retCode = Controller.Motion.CloseProfile();
            if ( retCode != ControllerErrorCodes.GPEC_NOERROR )
            {
              AddStatusText("Error on Spherical Move CloseProfile : " + retCode.ToString());
            }
        }
    }
}
