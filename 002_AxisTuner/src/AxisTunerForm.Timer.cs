/*
 * Polls a motion controller on a form timer and runs test moves on one or several axes. Each tick
 * reads power, errors, I/O and axis values, then waits until no tick has seen the move running for
 * 500 ms. After that it keeps reading the trace FIFO into the graph form for another 500 ms and,
 * in auto mode, starts the next move through MoveAxis. m_nFifoEmptyReads carries that drain across
 * ticks: 1 while it is open, 0 when it has just closed, -1 once drained. Changing the selected
 * axis saves the old axis's auto positions, loads the new one's and rebuilds the format masks,
 * while DisplayError's m_ErrValue keeps a showing error from being overwritten.
 */
using System;
using System.Windows.Forms;

namespace AxisTuner
{
    /* Information related to each axis and used to display information */
    public struct AxisDisplayState
    {
        /// <summary>
        /// Each tick copies m_fCurrentPosition into the position box of every axis in the move set,
        /// and both DisplayError overloads store the last code in error for the selected axis. As a
        /// struct it must be changed through the indexed element, as in m_DisplayStates[i].error =
        /// ...; changing a local copy would leave the stored state as it was.
        /// </summary>
        public double m_fCurrentPosition;        /* Current position in counts */
        public double m_fCurrentVelocity;        /* Current velocity in counts/update */
        public long m_lAxisStatus;               /* Current status */
        public int m_drive_fault;                /* Drive fault status */
        public int m_following_error;            /* Following error */
        public int m_hard_minus_limit;           /* Hard minus limit status */
        public int m_hard_plus_limit;            /* Hard plus limit status */
        public int m_soft_minus_limit;           /* Soft minus limit status */
        public int m_soft_plus_limit;            /* Soft plus limit status */
        public int m_close_loop_Ack;             /* Axis closeloop status */
        public int drive_enabled;                /* Axis drive enabled status */
        public int servo_enable_ack;             /* Axis servo enable status */
        public int error;                        /* Axis error status */
        public int motion_error;                 /* Axis motion error status */
        public int skew_id;                      /* Skew Id */
        public double m_dOldPosition;
        public int m_nOldState;
        public int m_nPrevAmpEnabled;
        public int m_nLastAmpEnabled;
        public double m_dMinOutput;
        public double m_dMaxOutput;
        public double m_dScaleNeedleMax;
        public double m_dScaleNeedleMin;
        public double m_dOffsetNeedleMax;
        public double m_dOffsetNeedleMin;
    }
    ;

    /* Main form class */
    public unsafe partial class AxisTunerForm : Form
    {
        /* Respond to user closing the application */
        private void OnOk(Object sender, EventArgs e)
        {
            // Form.Close raises the FormClosing event before the window is destroyed.
            Close();
        }

        /// <summary>
        /// Shutdown runs in a fixed order. The timer goes off first, so no tick polls the
        /// controller after it is closed at the end. The graph and I/O forms close next. The trace
        /// is switched off only while an axis is still assigned to a move (m_nMotionAxis not -1),
        /// and the reset and close calls run only when m_bOpened is set.
        /// </summary>
        private void OnClosing(Object sender, FormClosingEventArgs e)
        {
            /* Disable the timer */
            FormTimer.Enabled = false;

            /* Close other forms */
            if (m_GraphForm != null)
            {
                m_GraphForm.Close();
            }

            if (m_IoForm != null)
            {
                m_IoForm.Close();
            }

            /* only stop motion if controller is open */
            if (m_nMotionAxis != -1)
            {
                SetFifoEnabled(m_nMotionAxis, false);
            }

            if (m_bOpened)
            {
                /* Reset all axes */
                Module1.Velbetor_Reset_Motion();

                /* Close control */
                Module1.Velbetor_close_control();
            }
        }

        /* This is an intensive function called on a timer - it with 
           monitor status, values and update the display */
        private void OnFormTimerTick(object sender, EventArgs e)
        {
            // Each tick runs in this order: power label, counters, I/O, move-completion check,
            // system and axis errors, axis and loop states, position boxes, trace FIFO draining,
            // and last the next auto move. Later stages read flags that earlier ones set on the
            // same tick, so moving a block can delay a step by one tick.
            int nAxisIndex;
            int nNumRead;
            double fPosn;
            int k;
            // bStopTimer is set by the move timeout or by the end of the FIFO drain, and only
            // decides whether the trace is switched off for m_nMotionAxis; FormTimer itself keeps
            // running.
            bool bStopTimer = false;

            /* Check power */
            if (m_usPowerState != Module1.Velbetor_Get_Power_Status())
            {
                // The label is rewritten only when the polled power status differs from the cached
                // m_usPowerState, and the status is read a second time to store it. A value
                // outside 0 to 4 is cached but leaves the label as it was.
                m_usPowerState = Module1.Velbetor_Get_Power_Status();

                switch (m_usPowerState)
                {
                    case 0:
                        // Codes 0 to 3 are shown on red and 4 on green, each with the text
                        // GetPrompt returns for its prompt id.
                        MachineStatusLabel.Text = GetPrompt((int)ePrompts.ID_CONTROLLER_SUPPLY_OFF, "Supply off");
                        MachineStatusLabel.BackColor = System.Drawing.Color.Red;
                        break;
                    case 1:
                        MachineStatusLabel.Text = GetPrompt((int)ePrompts.ID_EMERGENCY_STOP, "Emergency stop");
                        MachineStatusLabel.BackColor = System.Drawing.Color.Red;
                        break;
                    case 2:
                        MachineStatusLabel.Text = GetPrompt((int)ePrompts.ID_MACHINE_FAULT, "Machine fault");
                        MachineStatusLabel.BackColor = System.Drawing.Color.Red;
                        break;
                    case 3:
                        MachineStatusLabel.Text = GetPrompt((int)ePrompts.ID_MACHINE_OFF, "Machine off");
                        MachineStatusLabel.BackColor = System.Drawing.Color.Red;
                        break;
                    case 4:
                        MachineStatusLabel.Text = GetPrompt((int)ePrompts.ID_MACHINE_ON, "Machine on");
                        MachineStatusLabel.BackColor = System.Drawing.Color.Green;
                        break;
                }
            }


            // The collision count and maximum time are rewritten on every tick, with no change
            // check.
            CollisionsTextBox.Text = Module1.Velbetor_Get_Collisions().ToString();
            MaxTimesTextBox.Text = Module1.Velbetor_Get_Max_Time().ToString();

            /* Update axis io */
            UpdateAxisIo();
            /* Get and display the smart digital io */
            UpdateIo();

            /* If we are moving see if the move has completed */
            if (m_bMotionInProgress)
            {
                /* see if axis active */
                if (m_nMotionAxis != -1)
                {
                    // Exactly one moving axis takes the else branch, which works from
                    // m_nMotionAxis; any other count goes through m_nAxisIndexes. A count of 0
                    // runs no loop passes, so m_MotionEndTime is not refreshed and the 500 ms
                    // timeout runs from its last setting.
                    if (m_nMoveAxisCount != 1)
                    {
                        // bMoveComplete starts true and is cleared by a motion error or by any
                        // axis still moving; only when it survives is DisplayError called with 0
                        // to clear the status. A motion error here does not refresh
                        // m_MotionEndTime, so it does not keep the move open.
                        bool bMoveComplete = true;

                        /* Check for motion error  */
                        Module1.Velbetor_Get_Motion_Status();

                        // Get_Motion_Status comes before the motion error and completion getters,
                        // and Get_Axis_Status before each axis's getters; every status read in
                        // this file keeps that order.
                        if (Module1.Velbetor_Get_Motion_Error() != 0)
                        {
                            DisplayError("Motion Error ", Module1.Velbetor_Get_Motion_Error());
                            /* Finished moving so disable */
                            bMoveComplete = false;
                        }

                        /* Check for axis error during move */
                        for (k = 0; k < m_nMoveAxisCount; k++)
                        {
                            /* Check if axis status completed */
                            int axisId = m_nAxisIndexes[k];
                            Module1.Velbetor_Get_Axis_Status(axisId);

                            // An axis counts as still moving when motion is not complete, or when
                            // it is not at target and has no error type. For example, complete 1,
                            // at target 0 and error type 3 make the whole test false. The axis is
                            // then treated as stopped, and its error is reported by the all-axes
                            // check further down instead.
                            if (Module1.Velbetor_Get_Motion_Complete() != 1 || (Module1.Velbetor_Get_Axis_Status_At_Target(axisId) != 1 && Module1.Velbetor_Get_Axis_Status_Error_Type(axisId) == 0))
                            {
                                // Refreshing m_MotionEndTime on every tick that sees motion keeps
                                // the 500 ms timeout below from expiring until motion has been
                                // absent for that long.
                                m_MotionEndTime = DateTime.Now;

                                if (Module1.Velbetor_Get_Axis_Status_Error_Type(axisId) != 0)
                                {
                                    String sText = "";

                                    sText = sText + (Module1.Velbetor_Get_Axis_Name(axisId));
                                    // StatusTextBox gets the axis name, then "Axis ", then the
                                    // library's error string. If the error value is wider than
                                    // short, the cast keeps its low 16 bits.
                                    DisplayError("Motion Error ", sText + "Axis ", (short)Module1.Velbetor_Get_Axis_Status_Error(axisId));
                                }

                                /* Finished moving so disable */
                                bMoveComplete = false;
                            }
                        }
                        if (bMoveComplete == true)
                        {
                            // Code 0 passes DisplayError's third test. When m_ErrValue is nonzero,
                            // the status box gets the library's string for code 0 and m_ErrValue
                            // drops to 0; when it is already 0, nothing changes.
                            DisplayError("", 0);
                        }
                    }
                    else
                    {
                        int axisId = m_nMotionAxis;
                        /* Check if axis status completed */
                        Module1.Velbetor_Get_Axis_Status(axisId);
                        /* Check for motion error  */
                        Module1.Velbetor_Get_Motion_Status();

                        // Unlike the multi-axis branch, a nonzero motion error makes this test
                        // false. The else branch then reports it, and m_MotionEndTime stops being
                        // refreshed, so the 500 ms timeout winds the move up. With no error and
                        // the axis stopped, the else branch passes 0 and clears the status as in
                        // the multi-axis case.
                        if ((Module1.Velbetor_Get_Motion_Complete() != 1 || (Module1.Velbetor_Get_Axis_Status_At_Target(m_nMotionAxis) != 1 && Module1.Velbetor_Get_Axis_Status_Error_Type(m_nMotionAxis) == 0)) && Module1.Velbetor_Get_Motion_Error() == 0)
                        {
                            m_MotionEndTime = DateTime.Now;

                            if (Module1.Velbetor_Get_Axis_Status_Error_Type(m_nMotionAxis) != 0)
                            {
                                String sText = "";

                                sText = sText + Module1.Velbetor_Get_Axis_Name(m_nMotionAxis);
                                DisplayError("Motion Error ", sText + "Axis ", (short)Module1.Velbetor_Get_Axis_Status_Error(m_nMotionAxis));
                            }
                            if (Module1.Velbetor_Get_Motion_Error() != 0)
                            {
                                DisplayError("Motion Error ", Module1.Velbetor_Get_Motion_Error());
                            }
                        }
                        else
                        {
                            /* Finished moving so disable */
                            DisplayError("", Module1.Velbetor_Get_Motion_Error());
                        }
                    }

                    /* Use a timeout to disable timer */
                    if ((DateTime.Now - m_MotionEndTime).TotalMilliseconds > 500)
                    {
                        // Reached once 500 ms pass without a tick seeing motion. For example, a
                        // last moving tick at 1.20 s and this tick at 1.75 s give 550 ms, so the
                        // move is wound up and m_bMotionInProgress is cleared.
                        bStopTimer = true;

                        /* enable delay reading fifo at end of move */
                        m_nFifoEmptyReads = 1;

                        /* save time of reads */
                        m_MouseButtonMotionEndTime = DateTime.Now;

                        /* stop delay count of 0.5 sec */
                        m_bMotionInProgress = false;

                        /* Is Auto On or stopped */
                        if (m_bAxAuto == true)
                        {
                            // In auto mode, Moving lets the check at the end of the tick start the
                            // reverse move once the FIFO is drained. Otherwise m_nMotionAxis is
                            // released as -1, which also keeps OnClosing from switching the trace
                            // off.
                            m_MainState = MainState.Moving;
                        }
                        else
                        {
                            m_nMotionAxis = -1;
                        }

                        UpdateUI();
                    }
                }
            }
            else
            {
                /* Check for motion error  */
                Module1.Velbetor_Get_Motion_Status();

                // With no move in progress the motion error is still polled every tick, so a fault
                // raised while idle still reaches the status box.
                if (Module1.Velbetor_Get_Motion_Error() != 0)
                {
                    DisplayError("Motion Error ", Module1.Velbetor_Get_Motion_Error());
                }
            }

            if (Module1.Velbetor_Get_System_Error() != 0)
            {
                DisplayError("System Status Error ", Module1.Velbetor_Get_System_Error());
            }

            /* Check for axis errors */
            for (nAxisIndex = 0; nAxisIndex < m_nNumAxes; nAxisIndex++)
            {
                // Every configured axis is checked, not only those in the move. Because of
                // DisplayError's m_ErrValue test, an error already showing is not replaced by
                // another until it is cleared with code 0 or the box is emptied.
                Module1.Velbetor_Get_Axis_Status(nAxisIndex);

                if (Module1.Velbetor_Get_Axis_Status_Error_Type(nAxisIndex) != 0)
                {
                    String sText = "";

                    sText = sText + (Module1.Velbetor_Get_Axis_Name(nAxisIndex));
                    DisplayError("Axis Error ", sText + "Axis ", (short)Module1.Velbetor_Get_Axis_Status_Error(nAxisIndex));
                }
            }

            /* Update axis states */
            UpdateAxisStatus();

            /* Update Loop States */
            UpdateLoopStates();

            // Only axes in the move set have their values read and their position box refreshed.
            // The box is written only when the formatted text differs, so a still axis causes no
            // repaint; with m_PosnMask "###0.000", 12.3456 shows as "12.346".
            for (k = 0; k < m_nMoveAxisCount; k++)
            {
                nAxisIndex = m_nAxisIndexes[k];

                /* Update axis values */
                UpdateAxisValues(nAxisIndex);

                unsafe
                {
                    fPosn = m_DisplayStates[nAxisIndex].m_fCurrentPosition;
                    /* Display axis positions in text boxes */
                    if (m_AxisCurrentPoss[nAxisIndex].Text != fPosn.ToString(m_PosnMask))
                    {
                        fPosn = m_DisplayStates[nAxisIndex].m_fCurrentPosition;
                        m_AxisCurrentPoss[nAxisIndex].Text = fPosn.ToString(m_PosnMask);
                    }
                }
            }

            if (m_bMoveDelayStart)
            {
                // The flag is cleared on first sight, so each setting opens the 500 ms drain
                // window just once, the same way the move timeout does.
                m_bMoveDelayStart = false;

                /* save time of reads */
                m_MouseButtonMotionEndTime = DateTime.Now;

                /* enable delay reading fifo at end of move */
                m_nFifoEmptyReads = 1;
            }

            /* Are the other axis moving */
            if (m_bFifoEnabled || m_nFifoEmptyReads > 0 || m_bMoveDelay)
            {
                /* Handle data fifo for graph */
                if (m_GraphForm != null)
                {
                    // FIFO reads go on while the trace is on, while the drain window is open
                    // (m_nFifoEmptyReads 1) or while m_bMoveDelay is set. The graph form supplies
                    // its buffer and current count, and only a positive number of samples read is
                    // passed to AddData.
                    nNumRead = Module1.Velbetor_Read_Fifo_Data(m_GraphForm.GetBuffer(), 30000, m_GraphForm.GetCount(), m_nMoveAxisCount);
                    if (nNumRead > 0)
                    {
                        // These samples are added with false as the second argument; the final
                        // call once the drain finishes passes 0 samples and true.
                        m_GraphForm.AddData(nNumRead, false, m_nOutputAxisIndexes, false);
                    }
                }

                /* Don't disable if fifo empty just after move has completed as can be some data to transfer */
                if (m_nFifoEmptyReads == 1)
                {
                    // After 500 ms from m_MouseButtonMotionEndTime the window closes: 1 becomes 0,
                    // and the block just below finishes the drain on this same tick.
                    if ((DateTime.Now - m_MouseButtonMotionEndTime).TotalMilliseconds > 500)
                    {
                        m_nFifoEmptyReads = 0;
                    }
                }

                /* No data now so disable fifo */
                if (m_nFifoEmptyReads == 0)
                {
                    if (m_GraphForm != null)
                    {
                        m_GraphForm.AddData(0, true, m_nOutputAxisIndexes, false);
                    }

                    // -1 ends FIFO reads, since the outer test needs a positive count unless the
                    // trace or m_bMoveDelay is on. It also lets the auto-move check at the end of
                    // this tick run.
                    m_nFifoEmptyReads = -1;
                    m_bMoveDelay = false;
                    bStopTimer = true;
                }

                // On the timeout tick the trace is switched off at once while reads continue for
                // the next 500 ms, so data already buffered is still collected. In manual mode
                // m_nMotionAxis is already -1 by then.
                if (bStopTimer == true)
                {
                    /* Immediate stop trace */
                    SetFifoEnabled(m_nMotionAxis, false);
                }
            }

            // m_nFifoEmptyReads stays -1 after a drain, so this test passes every tick. Only the
            // Moving state, set by the timeout in auto mode, lets it act. Both outcomes leave that
            // state: success sets Idle here, and MoveAxis sets Idle on failure, so a failed move
            // is not retried each tick.
            if (m_nFifoEmptyReads == -1)
            {
                /* Check if move Auto */
                if (m_MainState == MainState.Moving)
                {
                    /* UI has been polled at end of move so increment index and move in opposite direction */
                    UpdateDefaultIndex();

                    // MoveAxis(false) reports failures only in the status box, without a message
                    // box. On failure the axis is released and m_bAuto is cleared before the UI
                    // refresh.
                    if (MoveAxis(false))
                    {
                        m_bMotionInProgress = true;
                        m_MainState = MainState.Idle;
                    }
                    else
                    {
                        m_nMotionAxis = -1;
                        m_bAuto = false;
                        UpdateUI();
                    }
                }
            }
        }

        private void UpdateAxisParams(int nAxisIndex)
        {
            // Builds the position and velocity format masks from the axis scale fAccScale =
            // |counts / pitch|, then caches the axis's main and aux I/O channels. The decimal
            // count is log10 of the scale, plus 0.5, truncated. Counts 10000 and pitch 1 give 4,
            // 4.5, then 4, so m_PosnMask becomes "###0.0000". Counts 1 and pitch 100 give -2 + 0.5
            // = -1.5, truncated to -1, which yields "###0.0".
            double fAccScale;
            int k, i;

            // factor is the system update rate divided by 1e9, and the velocity mask uses
            // fAccScale times factor. A scale of 10000 with factor 0.01 gives log 2 and m_VelcMask
            // "###0.00".
            double factor = Module1.Velbetor_Get_System_Update_Rate() / 1e9;

            if (Module1.Velbetor_Get_Axis_Pitch(nAxisIndex) != 0)
            {
                fAccScale = Math.Abs(Module1.Velbetor_Get_Axis_Count(nAxisIndex) / Module1.Velbetor_Get_Axis_Pitch(nAxisIndex));
            }
            else
            {
                // Pitch 0 would divide by zero, so a fixed scale of 1000 is used, which gives
                // three position decimals ("###0.000").
                fAccScale = 1000;
            }

            /* Calculate output mask for axis position */
            k = (int)(Math.Log(fAccScale) / Math.Log(10) + 0.5f);
            // Mapping 0 to -1 leaves the mask the same, since 0 and any negative value both take
            // the one-decimal branch.
            if (k == 0)
            {
                k = -1;
            }

            /* Calculate input mask for axis speed */
            i = (int)(Math.Log(fAccScale * factor) / Math.Log(10) + 0.5f);
            if (i == 0)
            {
                i = -1;
            }

            /* Specify 1 decimal place if greater than 1 and 0dp if less than 1 */
            if (k > 0)
            {
                m_PosnMask = "###0.";
                for (; k > 0; k--)
                {
                    m_PosnMask = m_PosnMask + "0";
                }
            }
            else
            {
                m_PosnMask = "###0.0";
            }

            m_VelcMask = "###0.";

            /* Specify 1 decimal place if speed greater 1 and 0dp if less than 1 */
            if (i > 0)
            {
                for (; i > 0; i--)
                {
                    m_VelcMask = m_VelcMask + "0";
                }
            }
            else
            {
                m_VelcMask = "###0.0";
            }

            // These channels are read by UpdateAxisIo and UpdateAuxAxisIo on later calls. An aux
            // channel of -1 makes ShowHideAuxIo disable the aux boxes and UpdateAuxAxisIo skip
            // them.
            m_nSelectedAxisChannel = Module1.Velbetor_Get_Axis_Channel(nAxisIndex);
            m_nSelectedAxisAuxChannel = Module1.Velbetor_Get_Axis_Aux_Channel(nAxisIndex);
            ShowHideAuxIo();
        }

        private void UpdateAxisParams()
        {
            // Copies the auto-move settings from the numeric controls into m_pAutoAxisPositions1/2
            // and m_AutoAxisSpeeds. With more than one moving axis, row i of m_AxisPos1s and
            // m_AxisPos2s goes to slot i, in move order. Otherwise the single-axis controls go to
            // the slot of the selected axis, so the two cases index the arrays differently. The
            // speed is one shared value taken from AutoSpeedNumericUpDown.
            int i;

            if (m_nMoveAxisCount > 1)
            {
                for (i = 0; i < m_nMoveAxisCount; i++)
                {
                    // Exceptions are swallowed. Inside the loop a failure skips only the rest of
                    // that row; in the single-axis case, values after the failing one are left
                    // unchanged.
                    try
                    {
                        decimal fTemp;

                        fTemp = m_AxisPos1s[i].Value;
                        unsafe
                        {
                            m_pAutoAxisPositions1[i] = (double)fTemp;
                        }

                        fTemp = m_AxisPos2s[i].Value;
                        unsafe
                        {
                            m_pAutoAxisPositions2[i] = (double)fTemp;
                        }

                        fTemp = AutoSpeedNumericUpDown.Value;
                        m_AutoAxisSpeeds = (double)fTemp;
                    }
                    catch (Exception)
                    {
                    }
                }

                return;
            }

            try
            {
                decimal fTemp;

                fTemp = AutoPosition1NumericUpDown.Value;
                unsafe
                {
                    m_pAutoAxisPositions1[m_nSelectedAxis] = (double)fTemp;
                }

                fTemp = AutoPosition2NumericUpDown.Value;
                unsafe
                {
                    m_pAutoAxisPositions2[m_nSelectedAxis] = (double)fTemp;
                }

                fTemp = AutoSpeedNumericUpDown.Value;
                m_AutoAxisSpeeds = (double)fTemp;
            }
            catch (Exception)
            {
            }
        }

        private void OnAxisSlectedChanged(object sender, EventArgs e)
        {
            // On entry m_nSelectedAxis still holds the previous axis. The first part stores its
            // settings, and the rest loads those of the axis now chosen in AxisComboBox, ending
            // with new masks, channels and status.
            int i;

            /* Save axis's previous params */
            if ((m_nSelectedAxis >= 0) && (m_nSelectedAxis < 16))
            {
                // Only for slots 0 to 15. This saves the whole move set when several axes move, or
                // the single-axis controls otherwise.
                UpdateAxisParams();
            }

            // The single-axis controls are stored into the old axis's slot again for any index
            // other than -1, so in multi-axis mode that slot ends up holding the single-axis
            // controls' values.
            if (m_nSelectedAxis != -1)
            {
                try
                {
                    decimal fTemp;

                    fTemp = AutoPosition1NumericUpDown.Value;
                    unsafe
                    {
                        m_pAutoAxisPositions1[m_nSelectedAxis] = (double)fTemp;
                    }

                    fTemp = AutoPosition2NumericUpDown.Value;
                    unsafe
                    {
                        m_pAutoAxisPositions2[m_nSelectedAxis] = (double)fTemp;
                    }
                }
                catch (Exception)
                {
                    /* Ignore exception */
                }
            }

            /* get params for selected axis */
            m_nSelectedAxis = AxisComboBox.SelectedIndex;

            /* Force the shared io text boxes to be repainted for the new axis */
            if (m_nSelectedAxis != -1)
            {
                // int.MinValue marks each cached input of the new axis as unknown, so the next
                // UpdateAxisIo sees a difference for every input and repaints its box. The caches
                // hold m_NumAxisDigitalInputs entries per axis; with 6 inputs, axis 2 uses entries
                // 12 to 17.
                unsafe
                {
                    for (i = 0; i < m_NumAxisDigitalInputs; i++)
                    {
                        m_nAxisInputValues[m_nSelectedAxis * m_NumAxisDigitalInputs + i] = int.MinValue;
                        m_nAuxAxisInputValues[m_nSelectedAxis * m_NumAxisDigitalInputs + i] = int.MinValue;
                    }
                }
            }

            // NumericUpDown.Value throws ArgumentOutOfRangeException for a value outside Minimum
            // to Maximum. The double-to-decimal cast throws OverflowException for NaN or
            // out-of-range values. The catch then leaves the remaining controls showing the
            // previous axis's values.
            try
            {
                decimal fTemp;

                unsafe
                {
                    fTemp = (decimal)m_pAutoAxisPositions1[m_nSelectedAxis];
                }
                AutoPosition1NumericUpDown.Value = fTemp;

                unsafe
                {
                    fTemp = (decimal)m_pAutoAxisPositions2[m_nSelectedAxis];
                }
                AutoPosition2NumericUpDown.Value = fTemp;

                fTemp = (decimal)m_AutoAxisSpeeds;
                AutoSpeedNumericUpDown.Value = fTemp;
            }
            catch (Exception)
            {
            }

            // Axis status is read before the skew id getter below, matching the order used for
            // every other status getter.
            Module1.Velbetor_Get_Axis_Status(m_nSelectedAxis);
            unsafe
            {
                // The check box mirrors the stored disable-limits flag for the new axis; setting
                // Checked raises CheckedChanged only when the value changes.
                DisbaleLimitsCheckBox.Checked = m_pbDisableLimits[m_nSelectedAxis] != false ? true : false;
            }

            /* support skew axes status */
            m_nAxisSkewId = Module1.Velbetor_Get_Axis_Status_SkewId(m_nSelectedAxis);

            // With the multi-axis group disabled, exactly the selected axis is ticked among slots
            // 0 to 15 and every other box is cleared; with it enabled, the new axis is added and
            // earlier ticks are kept. Both SetState and Checked change, and only when GetState
            // differs, so boxes already right are left alone. Null slots are skipped.
            if (MultiGroupBox.Enabled == false)
            {
                /* tick selected axis only */
                for (i = 0; i < 16; i++)
                {
                    if (i == m_nSelectedAxis)
                    {
                        if (m_AxisCheckBoxes[i] != null)
                        {
                            if (m_AxisCheckBoxes[i].GetState() != true)
                            {
                                /* set internal flag and CheckBox state */
                                m_AxisCheckBoxes[i].SetState(true);
                                m_AxisCheckBoxes[i].Checked = true;
                            }
                        }
                    }
                    else if (m_AxisCheckBoxes[i] != null)
                    {
                        /* clear internal flag and CheckBox state */
                        if (m_AxisCheckBoxes[i].GetState() != false)
                        {
                            m_AxisCheckBoxes[i].SetState(false);
                            m_AxisCheckBoxes[i].Checked = false;
                        }
                    }
                }
            }
            else
            {
                /* Add current selection */
                if (m_AxisCheckBoxes[m_nSelectedAxis] != null)
                {
                    if (m_AxisCheckBoxes[m_nSelectedAxis].GetState() != true)
                    {
                        /* set internal flag and CheckBox state */
                        m_AxisCheckBoxes[m_nSelectedAxis].SetState(true);
                        m_AxisCheckBoxes[m_nSelectedAxis].Checked = true;
                    }
                }
            }

            // Masks and channels are rebuilt for the new axis before UpdateAxisStatus, so they are
            // in place for the next tick's I/O and position display.
            UpdateAxisParams(m_nSelectedAxis);
            UpdateAxisStatus();
        }

        private void UpdateLoopStates()
        {
            // Only switches loop buttons off. For each of slots 0 to 15 whose button is on, the
            // axis status is re-read, and the button is cleared when the close-loop or
            // servo-enable acknowledgement is 0; a button that is off is never turned on here.
            int nAxisIndex;

            /* Updates the states of the loop buttons by reading the axis status */

            for (nAxisIndex = 0; nAxisIndex < 16; nAxisIndex++)
            {
                if (m_AxisLoopButtons[nAxisIndex] != null)
                {
                    if (m_AxisLoopButtons[nAxisIndex].GetState())
                    {
                        Module1.Velbetor_Get_Axis_Status(nAxisIndex);

                        if ((Module1.Velbetor_Get_Axis_Status_Close_Loop_Ack(nAxisIndex) == 0) || (Module1.Velbetor_Get_Axis_Status_Servo_Enable_Ack(nAxisIndex) == 0))
                        {
                            m_AxisLoopButtons[nAxisIndex].SetState(false);
                        }
                    }
                }
            }
        }

        private void UpdateAxisIo()
        {
            // Reads each digital input of the selected axis's channel every tick and repaints
            // IOTextBox0 to IOTextBox5 only when the state differs from the per-axis cache, so
            // steady inputs cost no repaint. A nonzero state shows white on red, and zero restores
            // m_ControlColour and m_ControlForeColour. Inputs past index 5 are cached but have no
            // box.
            int i;
            int nState;

            /* Axis Io */
            /* Get status of Axis Io */
            for (i = 0; i < m_NumAxisDigitalInputs; i++)
            {
                nState = Module1.Velbetor_Get_Digital_Input_By_Module(m_nSelectedAxisChannel, i);
                unsafe
                {
                    if (nState != m_nAxisInputValues[m_nSelectedAxis * m_NumAxisDigitalInputs + i])
                    {
                        m_nAxisInputValues[m_nSelectedAxis * m_NumAxisDigitalInputs + i] = nState;

                        if (i == 0)       /* Always positive limit so display limit colour for any type of limit */
                        {
                            if (nState != 0)
                            {
                                IOTextBox0.BackColor = System.Drawing.Color.Red;
                                IOTextBox0.ForeColor = System.Drawing.Color.White;
                            }
                            else
                            {
                                IOTextBox0.BackColor = m_ControlColour;
                                IOTextBox0.ForeColor = m_ControlForeColour;
                            }
                        }
                        else if (i == 1)      /* Always negative limit so display limit colour for any type of limit */
                        {
                            if (nState != 0)
                            {
                                IOTextBox1.BackColor = System.Drawing.Color.Red;
                                IOTextBox1.ForeColor = System.Drawing.Color.White;
                            }
                            else
                            {
                                IOTextBox1.BackColor = m_ControlColour;
                                IOTextBox1.ForeColor = m_ControlForeColour;
                            }
                        }
                        else if (i == 2)
                        {
                            if (nState != 0)
                            {
                                IOTextBox2.BackColor = System.Drawing.Color.Red;
                                IOTextBox2.ForeColor = System.Drawing.Color.White;
                            }
                            else
                            {
                                IOTextBox2.BackColor = m_ControlColour;
                                IOTextBox2.ForeColor = m_ControlForeColour;
                            }
                        }
                        else if (i == 3)
                        {
                            if (nState != 0)
                            {
                                IOTextBox3.BackColor = System.Drawing.Color.Red;
                                IOTextBox3.ForeColor = System.Drawing.Color.White;
                            }
                            else
                            {
                                IOTextBox3.BackColor = m_ControlColour;
                                IOTextBox3.ForeColor = m_ControlForeColour;
                            }
                        }
                        else if (i == 4)
                        {
                            if (nState != 0)
                            {
                                IOTextBox4.BackColor = System.Drawing.Color.Red;
                                IOTextBox4.ForeColor = System.Drawing.Color.White;
                            }
                            else
                            {
                                IOTextBox4.BackColor = m_ControlColour;
                                IOTextBox4.ForeColor = m_ControlForeColour;
                            }
                        }
                        else if (i == 5)
                        {
                            if (nState != 0)
                            {
                                IOTextBox5.BackColor = System.Drawing.Color.Red;
                                IOTextBox5.ForeColor = System.Drawing.Color.White;
                            }
                            else
                            {
                                IOTextBox5.BackColor = m_ControlColour;
                                IOTextBox5.ForeColor = m_ControlForeColour;
                            }
                        }
                    }
                }
            }
        }

        /* Get IO states */
        private void UpdateIo()
        {
            /* Get smart digital io */
            int nAxisIndex;

            /* Drive Enabled */
            for (nAxisIndex = 0; nAxisIndex < m_nNumAxes; nAxisIndex++)
            {
                // Refreshes the drive-enabled, system, TTL and PICS input and output arrays on
                // every tick, with no comparison against old values. Each loop is bounded by its
                // own count field. Update is then called on the I/O form when it is open.
                unsafe
                {
                    m_nDriveEnabled[nAxisIndex] = Module1.Velbetor_Drive_Enabled(nAxisIndex);
                }
            }

            /* Digital Inputs */
            for (nAxisIndex = 0; nAxisIndex < m_nNumDigitalInputs; nAxisIndex++)
            {
                unsafe
                {
                    m_nInputValues[nAxisIndex] = Module1.Velbetor_Get_System_Digital_Input((ushort)nAxisIndex);
                }
            }

            /* Digital Outputs */
            for (nAxisIndex = 0; nAxisIndex < m_nNumDigitalOutputs; nAxisIndex++)
            {
                unsafe
                {
                    m_nOutputValues[nAxisIndex] = Module1.Velbetor_Get_System_Digital_Output((ushort)nAxisIndex);
                }
            }

            /* Ttl Inputs */
            for (nAxisIndex = 0; nAxisIndex < m_nNumTtlInputs; nAxisIndex++)
            {
                unsafe
                {
                    m_nTtlInputValues[nAxisIndex] = Module1.Velbetor_Get_Ttl_Digital_Input((ushort)nAxisIndex);
                }
            }

            /* Ttl Outputs */
            for (nAxisIndex = 0; nAxisIndex < m_nNumTtlOutputs; nAxisIndex++)
            {
                unsafe
                {
                    m_nTtlOutputValues[nAxisIndex] = Module1.Velbetor_Get_Ttl_Digital_Output((ushort)nAxisIndex);
                }
            }

            /* PICS Inputs */
            for (nAxisIndex = 0; nAxisIndex < m_nNumPicsInputs; nAxisIndex++)
            {
                unsafe
                {
                    m_nPicsInputValues[nAxisIndex] = Module1.Velbetor_Get_Pics_Digital_Input((ushort)nAxisIndex);
                }
            }

            /* PICS Outputs */
            for (nAxisIndex = 0; nAxisIndex < m_nNumPicsOutputs; nAxisIndex++)
            {
                unsafe
                {
                    m_nPicsOutputValues[nAxisIndex] = Module1.Velbetor_Get_Pics_Digital_Output((ushort)nAxisIndex);
                }
            }

            /* Update dialog show/hide as new values will require updating */
            if (m_IoForm != null)
            {
                m_IoForm.Update();
            }

            return;
        }

        private void ShowHideAuxIo()
        {
            // An aux channel of -1 disables the aux label and all six aux boxes; any other value
            // enables them.
            if (m_nSelectedAxisAuxChannel == -1)
            {
                AuxIOLabel.Enabled = false;

                AuxIOTextBox0.Enabled = false;
                AuxIOTextBox1.Enabled = false;
                AuxIOTextBox2.Enabled = false;
                AuxIOTextBox3.Enabled = false;
                AuxIOTextBox4.Enabled = false;
                AuxIOTextBox5.Enabled = false;
            }
            else
            {
                AuxIOLabel.Enabled = true;

                AuxIOTextBox0.Enabled = true;
                AuxIOTextBox1.Enabled = true;
                AuxIOTextBox2.Enabled = true;
                AuxIOTextBox3.Enabled = true;
                AuxIOTextBox4.Enabled = true;
                AuxIOTextBox5.Enabled = true;
            }
        }

        private void UpdateAuxAxisIo()
        {
            /* Aux Io */
            if (m_nSelectedAxisAuxChannel != -1)
            {
                // Mirrors UpdateAxisIo for the aux channel, with its own cache
                // m_nAuxAxisInputValues laid out the same way, and does nothing when the aux
                // channel is -1. The int.MinValue reset on axis change forces these boxes to
                // repaint as well.
                int i;
                int nState;

                /* Get status of Axis Io */
                for (i = 0; i < m_NumAxisDigitalInputs; i++)
                {
                    nState = Module1.Velbetor_Get_Digital_Input_By_Module(m_nSelectedAxisAuxChannel, i);
                    unsafe
                    {
                        if (nState != m_nAuxAxisInputValues[m_nSelectedAxis * m_NumAxisDigitalInputs + i])
                        {
                            m_nAuxAxisInputValues[m_nSelectedAxis * m_NumAxisDigitalInputs + i] = nState;

                            if (i == 0)       /* Always positive limit so display limit colour for any type of limit */
                            {
                                if (nState != 0)
                                {
                                    AuxIOTextBox0.BackColor = System.Drawing.Color.Red;
                                    AuxIOTextBox0.ForeColor = System.Drawing.Color.White;
                                }
                                else
                                {
                                    AuxIOTextBox0.BackColor = m_ControlColour;
                                    AuxIOTextBox0.ForeColor = m_ControlForeColour;
                                }
                            }
                            else if (i == 1)      /* Always negative limit so display limit colour for any type of limit */
                            {
                                if (nState != 0)
                                {
                                    AuxIOTextBox1.BackColor = System.Drawing.Color.Red;
                                    AuxIOTextBox1.ForeColor = System.Drawing.Color.White;
                                }
                                else
                                {
                                    AuxIOTextBox1.BackColor = m_ControlColour;
                                    AuxIOTextBox1.ForeColor = m_ControlForeColour;
                                }
                            }
                            else if (i == 2)
                            {
                                if (nState != 0)
                                {
                                    AuxIOTextBox2.BackColor = System.Drawing.Color.Red;
                                    AuxIOTextBox2.ForeColor = System.Drawing.Color.White;
                                }
                                else
                                {
                                    AuxIOTextBox2.BackColor = m_ControlColour;
                                    AuxIOTextBox2.ForeColor = m_ControlForeColour;
                                }
                            }
                            else if (i == 3)
                            {
                                if (nState != 0)
                                {
                                    AuxIOTextBox3.BackColor = System.Drawing.Color.Red;
                                    AuxIOTextBox3.ForeColor = System.Drawing.Color.White;
                                }
                                else
                                {
                                    AuxIOTextBox3.BackColor = m_ControlColour;
                                    AuxIOTextBox3.ForeColor = m_ControlForeColour;
                                }
                            }
                            else if (i == 4)
                            {
                                if (nState != 0)
                                {
                                    AuxIOTextBox4.BackColor = System.Drawing.Color.Red;
                                    AuxIOTextBox4.ForeColor = System.Drawing.Color.White;
                                }
                                else
                                {
                                    AuxIOTextBox4.BackColor = m_ControlColour;
                                    AuxIOTextBox4.ForeColor = m_ControlForeColour;
                                }
                            }
                            else if (i == 5)
                            {
                                if (nState != 0)
                                {
                                    AuxIOTextBox5.BackColor = System.Drawing.Color.Red;
                                    AuxIOTextBox5.ForeColor = System.Drawing.Color.White;
                                }
                                else
                                {
                                    AuxIOTextBox5.BackColor = m_ControlColour;
                                    AuxIOTextBox5.ForeColor = m_ControlForeColour;
                                }
                            }
                        }
                    }
                }
            }
        }

        /* Move the selected axis */
        private bool MoveAxis(bool bShowDialog)
        {
            // Marks the move in progress, saves the control values through UpdateAxisParams,
            // prepares the move and waits until the controller reports ready. It then enables the
            // trace on the selected axis and starts the move. A probe move first sets direction
            // -1, then prepares and starts again with the probe flag and speed. Each failure
            // clears m_bAxAuto and m_bMotionInProgress, sets Idle, reports the code (also in a
            // message box when bShowDialog) and returns false; failed start calls also switch the
            // trace off.
            int nErrorCode;
            bool bProbe;
            // 5 is the probe speed passed when the move is not a probe or when the probe speed
            // control cannot be read.
            double fProbeSpeed = 5;
            bool bOneWay;
            bool bIncremental;
            double fSpeed;

            // Set before anything else, so a timer tick run from the DoEvents wait below already
            // treats the move as in progress.
            m_bMotionInProgress = true;

            bProbe = m_bProbeMove;

            /* Get check box states */
            bOneWay = AutoOneWayCheckBox.Checked;
            bIncremental = AutoIncrementalCheckBox.Checked;

            /* Update selected axis parameters */
            UpdateAxisParams();
            fSpeed = m_AutoAxisSpeeds;

            if (bProbe)
            {
                try
                {
                    fProbeSpeed = (double)ProbeSpeedNumericUpDown.Value;
                }
                catch (Exception)
                {
                    fProbeSpeed = 5;
                }

                /* Set the global level direction */
                Module1.Velbetor_Set_Direction(-1);
            }

            // The first prepare passes false for the probe flag even for a probe move; the probe
            // speed is passed anyway.
            nErrorCode = Module1.Velbetor_Prepare_Axis_Move(m_nMoveAxisCount, m_nAxisIndexes, m_pAutoAxisPositions1, m_pAutoAxisPositions2, bOneWay, bIncremental, fSpeed, false, fProbeSpeed);

            if (nErrorCode != 0)
            {
                m_bAxAuto = false;
                m_bMotionInProgress = false;
                m_MainState = MainState.Idle;

                if (bShowDialog)
                {
                    DisplayErrorAndMessageBox("prepare move error", (short)nErrorCode);
                }
                else
                {
                    DisplayError("prepare move error", (short)nErrorCode);
                }

                return false;
            }

            // DoEvents keeps messages pumping while waiting, so timer ticks and other handlers can
            // run inside this loop, which has no timeout and lasts until Get_Motion_Ready is
            // nonzero. The trace is then enabled for m_nSelectedAxis, while the tick later
            // switches it off for m_nMotionAxis.
            if (Module1.Velbetor_Get_Motion_Ready() == 0)
            {
                do
                {
                    System.Windows.Forms.Application.DoEvents();
                }
                while (Module1.Velbetor_Get_Motion_Ready() == 0);
            }

            /* Enable axis trace */
            SetFifoEnabled(m_nSelectedAxis, true);

            /* Start moving the axis */
            nErrorCode = Module1.Velbetor_Move_Axis();
            if (nErrorCode != 0)
            {
                m_bAxAuto = false;
                m_bMotionInProgress = false;
                m_MainState = MainState.Idle;
                if (bShowDialog)
                {
                    DisplayErrorAndMessageBox("execute move error", (short)nErrorCode);
                }
                else
                {
                    DisplayError("execute move error", (short)nErrorCode);
                }
                SetFifoEnabled(m_nSelectedAxis, false);
                return false;
            }

            /* Probe Move */
            if (bProbe == true)
            {
                // The probe stage repeats prepare and start with the probe flag set, after the
                // first move has already started.
                nErrorCode = Module1.Velbetor_Prepare_Axis_Move(m_nMoveAxisCount, m_nAxisIndexes, m_pAutoAxisPositions1, m_pAutoAxisPositions2, bOneWay, bIncremental, fSpeed, bProbe, fProbeSpeed);
                if (nErrorCode != 0)
                {
                    m_bAxAuto = false;
                    m_bMotionInProgress = false;
                    m_MainState = MainState.Idle;

                    if (bShowDialog)
                    {
                        DisplayErrorAndMessageBox("prepare move error", (short)nErrorCode);
                    }
                    else
                    {
                        DisplayError("prepare move error", (short)nErrorCode);
                    }

                    return false;
                }

                nErrorCode = Module1.Velbetor_Move_Axis();
                if (nErrorCode != 0)
                {
                    m_bAxAuto = false;
                    m_bMotionInProgress = false;
                    m_MainState = MainState.Idle;

                    if (bShowDialog)
                    {
                        DisplayErrorAndMessageBox("execute move error", (short)nErrorCode);
                    }
                    else
                    {
                        DisplayError("execute move error", (short)nErrorCode);
                    }

                    SetFifoEnabled(m_nSelectedAxis, false);
                    return false;
                }
            }

            /* Clear graph at start of move */
            if (m_GraphForm != null)
            {
                // The graph is reset only after every step has succeeded, so a failed move leaves
                // the previous trace on screen.
                m_GraphForm.ResetData();
            }

            return true;
        }

        private void DisplayError(string Text, string AxisText, short ErrNum)
        {
            unsafe
            {
                // Stores the code in the selected axis's display state. It then writes AxisText
                // followed by the library's error string to StatusTextBox only when the box is
                // empty or m_ErrValue is 0, the code differs from m_ErrValue and it is not -44.
                // With 12 showing, a new 15 is ignored until the box is cleared or m_ErrValue
                // returns to 0.
                if (m_nSelectedAxis != -1)
                {
                    m_DisplayStates[m_nSelectedAxis].error = (int)ErrNum;
                }
            }

            if (String.IsNullOrEmpty(StatusTextBox.Text) || (m_ErrValue == 0))
            {
                if ((m_ErrValue != ErrNum) && (ErrNum != -44))  /* Test if pending ignore */
                {
                    StatusTextBox.Text = AxisText + new String(Module1.Velbetor_Get_Error_String(ErrNum));
                    m_ErrValue = ErrNum;
                }
            }
        }

        private void DisplayError(string Text, short ErrNum)
        {
            unsafe
            {
                // Works like the overload above without the axis prefix, but code 0 also passes
                // the first test. DisplayError("", 0) therefore replaces a showing error with the
                // string for 0 and resets m_ErrValue to 0, letting the next error through; a call
                // with the code already in m_ErrValue changes nothing.
                if (m_nSelectedAxis != -1)
                {
                    m_DisplayStates[m_nSelectedAxis].error = (int)ErrNum;
                }
            }

            if (String.IsNullOrEmpty(StatusTextBox.Text) || (m_ErrValue == 0) || (ErrNum == 0))
            {
                if ((m_ErrValue != ErrNum) && (ErrNum != -44))  /* Test if pending ignore */
                {
                    StatusTextBox.Text = new String(Module1.Velbetor_Get_Error_String(ErrNum));
                    m_ErrValue = ErrNum;
                }
            }
        }
    }
}
