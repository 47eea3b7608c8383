/*
 * Connects the tuning form to a motion controller and keeps its controls in step with the
 * controller's state. OnLoad opens the controller and reads how many axes and I/O points it has.
 * It then allocates the native value buffers, builds one close-loop button, one check box and one
 * Multi Axis row per axis, and only then starts the timer. The check boxes feed NotifyChange,
 * which writes the ticked axes into m_nAxisIndexes; moves, tracing and the multi-axis position
 * boxes all read that list. The status methods read the selected axis, and its skew axis, into
 * m_DisplayStates and the text boxes, while the button handlers pass the selected axis straight to
 * the controller.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace AxisTuner
{
    /* Prompt ids of the machine states */
    public enum ePrompts { ID_CONTROLLER_SUPPLY_OFF, ID_EMERGENCY_STOP, ID_MACHINE_FAULT, ID_MACHINE_OFF, ID_MACHINE_ON }

    /* States of the auto cycle; m_MainState is an int */
    public static class MainState
    {
        /// <summary>
        /// Idle means no reverse move is pending. The timer switches to Moving once an auto move
        /// has ended and its trace has been read, and that starts the move back.
        /// </summary>
        public const int Idle = 0;
        public const int Moving = 1;
    }

    // The form's start, its handlers, the axis and status display, the multi-axis selection and
    // the trace switch.
    public unsafe partial class AxisTunerForm
    {
        /// <summary>
        /// Holds the current-position box of each Multi Axis row, indexed by row in move order
        /// rather than by axis number. NotifyChange maps these boxes onto axes through
        /// m_AxisCurrentPoss.
        /// </summary>
        private TextBox[] m_MultiCurrentBoxes = new TextBox[16];

        /* No prompt file exists here, so every prompt is its default text. */
        public string GetPrompt(int id, string dflt)
        {
            // The id is ignored, so callers always get their own default text back.
            return dflt;
        }

        public string GetPrompt(string id, string dflt)
        {
            return dflt;
        }

        public SizeF* GetScaleFactor()
        {
            // Returns the same native SizeF that OnLoad allocates and fills, so later changes show
            // through the pointer. Before OnLoad has run it can be null.
            return currentScaleFactor;
        }

        private static int* NewValues(int nCount)
        {
            // Asks for at least one int's worth of bytes, so a zero or negative count still gets a
            // non-empty block. For example, a count of 6 takes 24 bytes, and a count of 0 takes 4
            // bytes with nothing zeroed.
            int* p = (int*)Module1.@new((uint)(4 * Math.Max(nCount, 1)));
            for (int i = 0; i < nCount; i++)
                p[i] = 0;
            return p;
        }

        private void OnLoad(object sender, EventArgs e)
        {
            // The block is allocated only once and reused if OnLoad runs again. The scale is the
            // current auto-scale size over 6 by 13, so dimensions of 7 by 15 give about 1.167 by
            // 1.154.
            if (currentScaleFactor == null)
                currentScaleFactor = (SizeF*)Module1.@new((uint)sizeof(SizeF));
            *currentScaleFactor = new SizeF(CurrentAutoScaleDimensions.Width / 6f, CurrentAutoScaleDimensions.Height / 13f);
            // These colours are what the I/O boxes go back to when an input returns to zero.
            m_ControlColour = IOTextBox0.BackColor;
            m_ControlForeColour = IOTextBox0.ForeColor;
            // The base heights that NotifyChange adds extra row heights to.
            m_nFormHeight = Height;
            m_nMultiGroupBoxHeight = MultiGroupBox.Height;
            // Gives the force type a valid index, because the force handlers pass SelectedIndex to
            // the controller as it stands.
            ForceTypeComboBox.SelectedIndex = 0;
            // Positions are machine coordinates in mm, which the designer's 0 to 100 range cannot hold.
            foreach (NumericUpDown box in new[] { AutoPosition1NumericUpDown, AutoPosition2NumericUpDown, MultiPosition1NumericUpDown, MultiPosition2NumericUpDown })
            {
                box.Minimum = -10000;
                box.Maximum = 10000;
                box.DecimalPlaces = 3;
            }

            // If opening fails, m_bOpened is not set and the timer is never enabled. UpdateUI then
            // disables every move control, and no tick polls the controller.
            short nError = Module1.Velbetor_open_control();
            if (nError != 0)
            {
                DisplayErrorAndMessageBox("open control error", nError);
                UpdateUI();
                return;
            }
            m_bOpened = true;

            // The axis count is capped at 16 to match the 16-entry arrays such as
            // m_MultiCurrentBoxes.
            m_nNumAxes = Math.Min(Module1.Velbetor_Get_Num_Axes(), 16);
            m_nNumDigitalInputs = Module1.Velbetor_Get_Num_Digital_Inputs();
            m_nNumDigitalOutputs = Module1.Velbetor_Get_Num_Digital_Outputs();
            m_nNumTtlInputs = Module1.Velbetor_Get_Num_Ttl_Inputs();
            m_nNumTtlOutputs = Module1.Velbetor_Get_Num_Ttl_Outputs();
            m_nNumPicsInputs = Module1.Velbetor_Get_Num_Pics_Inputs();
            m_nNumPicsOutputs = Module1.Velbetor_Get_Num_Pics_Outputs();
            m_NumAxisDigitalInputs = Module1.Velbetor_Get_Num_Axis_Digital_Inputs();
            // The per-axis input caches cover 16 axes whatever the real count is. UpdateAxisIo
            // indexes them as axis times inputs-per-axis plus input.
            m_nAxisInputValues = NewValues(16 * m_NumAxisDigitalInputs);
            m_nAuxAxisInputValues = NewValues(16 * m_NumAxisDigitalInputs);
            // Drive states are kept for 16 axes, and UpdateIo fills the first m_nNumAxes of them.
            m_nDriveEnabled = NewValues(16);
            m_nInputValues = NewValues(m_nNumDigitalInputs);
            m_nOutputValues = NewValues(m_nNumDigitalOutputs);
            m_nTtlInputValues = NewValues(m_nNumTtlInputs);
            m_nTtlOutputValues = NewValues(m_nNumTtlOutputs);
            m_nPicsInputValues = NewValues(m_nNumPicsInputs);
            m_nPicsOutputValues = NewValues(m_nNumPicsOutputs);
            // Dividing by 1e6 shows the rate in milliseconds, so a rate of 250000 reads "0.25 ms".
            IORefreshTextBox.Text = (Module1.Velbetor_Get_System_Update_Rate() / 1e6).ToString("0.###") + " ms";

            // Per axis: a close-loop button and a multi-axis check box in the Close Loop box, and
            // a row of the Multi Axis box (row 0 is the designer's), shown in move order.
            for (int i = 0; i < m_nNumAxes; i++)
            {
                m_AxisNames[i] = Module1.Velbetor_Get_Axis_Name(i);
                // Every axis starts with the auto boxes' two positions, so switching axes has a
                // defined value to restore.
                m_pAutoAxisPositions1[i] = (double)AutoPosition1NumericUpDown.Value;
                m_pAutoAxisPositions2[i] = (double)AutoPosition2NumericUpDown.Value;
                m_AxisLoopButtons[i] = new AxisButton(this, i, 40, 23, 8.25f);
                m_AxisLoopButtons[i].SetText(m_AxisNames[i]);
                // Buttons and check boxes sit 44 px apart, so axis 3 is placed at x = 142.
                m_AxisLoopButtons[i].Location = new Point(10 + 44 * i, 18);
                m_AxisLoopButtons[i].Name = "AxisLoopButton" + i;
                CloseLoopGroupBox.Controls.Add(m_AxisLoopButtons[i]);
                m_AxisCheckBoxes[i] = new AxisCheckBox(this, i, 40, 20, 8.25f);
                m_AxisCheckBoxes[i].SetText(m_AxisNames[i]);
                m_AxisCheckBoxes[i].Location = new Point(10 + 44 * i, 50);
                m_AxisCheckBoxes[i].Name = "AxisCheckBox" + i;
                CloseLoopGroupBox.Controls.Add(m_AxisCheckBoxes[i]);
                // Row 0 reuses the designer's controls. Every other row is a copy placed 26 px
                // lower per row.
                if (i == 0)
                {
                    m_AxisNamess[0] = MultiAxisLabel;
                    m_AxisPos1s[0] = MultiPosition1NumericUpDown;
                    m_AxisPos2s[0] = MultiPosition2NumericUpDown;
                    m_AxisCurrentLabels[0] = MultiCurrentLabel;
                    m_MultiCurrentBoxes[0] = MultiCurrentTextBox;
                    m_AxisPos1Labels[0] = MultiPosition1Label;
                    m_AxisPos2Labels[0] = MultiPosition2Label;
                }
                else
                {
                    m_AxisNamess[i] = (Label)CopyRow(MultiAxisLabel, new Label { AutoSize = true }, i);
                    m_AxisPos1Labels[i] = (Label)CopyRow(MultiPosition1Label, new Label { AutoSize = true, Text = MultiPosition1Label.Text }, i);
                    m_AxisPos2Labels[i] = (Label)CopyRow(MultiPosition2Label, new Label { AutoSize = true, Text = MultiPosition2Label.Text }, i);
                    m_AxisCurrentLabels[i] = (Label)CopyRow(MultiCurrentLabel, new Label { AutoSize = true, Text = MultiCurrentLabel.Text }, i);
                    // The copied position boxes get the range set above, so they accept the same
                    // values as row 0.
                    m_AxisPos1s[i] = (NumericUpDown)CopyRow(MultiPosition1NumericUpDown, NewPositionBox(MultiPosition1NumericUpDown), i);
                    m_AxisPos2s[i] = (NumericUpDown)CopyRow(MultiPosition2NumericUpDown, NewPositionBox(MultiPosition2NumericUpDown), i);
                    m_MultiCurrentBoxes[i] = (TextBox)CopyRow(MultiCurrentTextBox, new TextBox { ReadOnly = true }, i);
                }
                m_AxisPos1s[i].Name = "MultiPosition1_" + i;
                m_AxisPos2s[i].Name = "MultiPosition2_" + i;
                m_MultiCurrentBoxes[i].Name = "MultiCurrent_" + i;
                // Axis i starts out mapped to row i. NotifyChange later remaps it by move order.
                m_AxisCurrentPoss[i] = m_MultiCurrentBoxes[i];
                AxisComboBox.Items.Add(m_AxisNames[i]);
            }
            // With no axes the combo box stays unselected and m_nSelectedAxis is left unchanged.
            if (m_nNumAxes > 0)
                AxisComboBox.SelectedIndex = 0;
            UpdateUI();
            // The timer is started last, so its first tick finds every buffer and row in place.
            FormTimer.Enabled = true;
        }

        private Control CopyRow(Control template, Control copy, int nRow)
        {
            copy.Size = template.Size;
            // The copy takes the template's size and column, moved down 26 px per row. Row 2 of a
            // template at top 40 lands at 92.
            copy.Location = new Point(template.Left, template.Top + 26 * nRow);
            MultiGroupBox.Controls.Add(copy);
            return copy;
        }

        private static NumericUpDown NewPositionBox(NumericUpDown template)
        {
            // Copies the template's range, decimals and step. The new box's value is left at its
            // default.
            return new NumericUpDown { Minimum = template.Minimum, Maximum = template.Maximum, DecimalPlaces = template.DecimalPlaces, Increment = template.Increment };
        }

        /// <summary>
        /// A multi-axis check box changed: the ticked axes become the move axes, in axis order;
        /// with more than one the Multi Axis box shows a row for each.
        /// </summary>
        public void NotifyChange(int nIndex)
        {
            // The move list is rebuilt from scratch on each change. For example, ticking axes 1
            // and 3 gives m_nAxisIndexes {1, 3} and a count of 2.
            m_nMoveAxisCount = 0;
            for (int i = 0; i < m_nNumAxes; i++)
            {
                if (m_AxisCheckBoxes[i] != null && m_AxisCheckBoxes[i].GetState())
                    m_nAxisIndexes[m_nMoveAxisCount++] = i;
            }
            bool bMulti = m_nMoveAxisCount > 1;
            for (int k = 0; k < m_nNumAxes; k++)
            {
                // Only the first m_nMoveAxisCount rows are shown; any further rows are hidden.
                bool bShow = k < m_nMoveAxisCount;
                m_AxisNamess[k].Visible = m_AxisPos1s[k].Visible = m_AxisPos2s[k].Visible = bShow;
                m_AxisPos1Labels[k].Visible = m_AxisPos2Labels[k].Visible = bShow;
                m_AxisCurrentLabels[k].Visible = m_MultiCurrentBoxes[k].Visible = bShow;
                if (bShow)
                {
                    m_AxisNamess[k].Text = m_AxisNames[m_nAxisIndexes[k]];
                    // The row's current-position box now belongs to the axis shown in it, so the
                    // timer writes axis 3's position into row 1.
                    m_AxisCurrentPoss[m_nAxisIndexes[k]] = m_MultiCurrentBoxes[k];
                }
            }
            // One extra 26 px row is added per axis after the first, so three move axes add 52 px.
            MultiGroupBox.Height = m_nMultiGroupBoxHeight + 26 * Math.Max(m_nMoveAxisCount - 1, 0);
            m_nFormMultiHeight = m_nFormHeight + MultiGroupBox.Height;
            // The Multi Axis box is shown and enabled only for two or more axes. With one axis the
            // single-axis auto boxes are used.
            MultiGroupBox.Enabled = bMulti;
            MultiGroupBox.Visible = bMulti;
            m_bMultiUpdated = true;
        }

        /* Enables the controls that fit the state: moves only when idle. */
        private void UpdateUI()
        {
            // m_nMotionAxis of -1 means no move is running. Reset stays available during a move,
            // while every other control listed here waits for idle.
            bool bMoving = m_nMotionAxis != -1;
            AutoSingleButton.Enabled = m_bOpened && !bMoving;
            AutoCycleButton.Enabled = m_bOpened && !bMoving;
            AutoStopButton.Enabled = m_bOpened && bMoving;
            AxisComboBox.Enabled = m_bOpened && !bMoving;
            ManualGroupBox.Enabled = m_bOpened && !bMoving;
            ForceGroupBox.Enabled = m_bOpened && !bMoving;
            ManualDatumButton.Enabled = m_bOpened && !bMoving;
            ManualResetButton.Enabled = m_bOpened;
        }

        /* Shows the selected axis's status and values. */
        private void UpdateAxisStatus()
        {
            int nAxis = m_nSelectedAxis;
            // With no axis selected (-1), nothing is read or shown.
            if (nAxis < 0)
                return;
            // Refreshes the axis status before the status getters read it, in the same order the
            // timer uses.
            Module1.Velbetor_Get_Axis_Status(nAxis);
            m_DisplayStates[nAxis].m_close_loop_Ack = Module1.Velbetor_Get_Axis_Status_Close_Loop_Ack(nAxis);
            m_DisplayStates[nAxis].servo_enable_ack = Module1.Velbetor_Get_Axis_Status_Servo_Enable_Ack(nAxis);
            m_DisplayStates[nAxis].drive_enabled = Module1.Velbetor_Drive_Enabled(nAxis);
            m_DisplayStates[nAxis].skew_id = m_nAxisSkewId;
            AtTargetCheckBox.Checked = Module1.Velbetor_Get_Axis_Status_At_Target(nAxis) == 1;
            SkewTextBox.Text = m_nAxisSkewId.ToString();
            RefMarkTextBox.Text = RefMark(nAxis);
            // Must run before UpdateAuxAndSkew, which copies the position and speed text that this
            // call writes.
            UpdateAxisValues(nAxis);
            UpdateAuxAxisIo();
            UpdateAuxAndSkew(nAxis);
        }

        private static string RefMark(int nAxis)
        {
            // Any non-zero datumed state counts as found.
            return Module1.Velbetor_Get_Axis_Status_Datumed(nAxis) != 0 ? "Found" : "None";
        }

        /// <summary>
        /// The aux channel's encoder reads the axis's own carriage. The skew axis (id 0: none) is
        /// driven along with the axis: Scale is its speed over the axis's, kept while the axis
        /// stands, and Offset how far it stands from the axis.
        /// </summary>
        private void UpdateAuxAndSkew(int nAxis)
        {
            // A skew id counts only when it is 1 up to m_nNumAxes - 1. An id of 0 or an id past
            // the axis count shows blank skew fields.
            bool bAux = m_nSelectedAxisAuxChannel != -1, bSkew = m_nAxisSkewId != 0 && m_nAxisSkewId < m_nNumAxes;
            AuxPositionTextBox.Text = bAux ? PositionTextBox.Text : "";
            AuxSpeedTextBox.Text = bAux ? SpeedTextBox.Text : "";
            int nSkew = m_nAxisSkewId;
            if (bSkew)
            {
                UpdateAxisValues(nSkew);
                double dSpeed = m_DisplayStates[nAxis].m_fCurrentVelocity;
                // When the axis is nearly still (|speed| ≤ 0.001), the last scale is kept. For
                // example, an axis at 20 with its skew at 19.9 gives 0.995.
                if (Math.Abs(dSpeed) > 0.001)
                    m_dScaleStatusValue = m_DisplayStates[nSkew].m_fCurrentVelocity / dSpeed;
                // For example, a skew at 100.2 and an axis at 100.0 give an offset of 0.2.
                m_dOffsetStatusValue = m_DisplayStates[nSkew].m_fCurrentPosition - m_DisplayStates[nAxis].m_fCurrentPosition;
            }
            SkewPositionTextBox.Text = bSkew ? m_DisplayStates[nSkew].m_fCurrentPosition.ToString(m_PosnMask) : "";
            SkewSpeedTextBox.Text = bSkew ? m_DisplayStates[nSkew].m_fCurrentVelocity.ToString(m_VelcMask) : "";
            SkewRefMarkTextBox.Text = bSkew ? RefMark(nSkew) : "";
            // The widths are passed by ref so each bar is redrawn only when its filled width
            // changes.
            ShowBar(ScaleValuePictureBox, ScaleStatusPictureBox, ScaleTextBox, bSkew, m_dScaleStatusValue, m_dScaleNeedleMin, m_dScaleNeedleMax, ref m_nCurrentScaleBarWidth);
            ShowBar(OffsetValuePictureBox, OffsetStatusPictureBox, OffsetTextBox, bSkew, m_dOffsetStatusValue, m_dOffsetNeedleMin, m_dOffsetNeedleMax, ref m_nCurrentOffsetBarWidth);
        }

        /* A value as text and as a bar from the needle's minimum to its maximum; the status is green
           inside that range, red outside. */
        private static void ShowBar(PictureBox bar, PictureBox status, TextBox box, bool bShow, double dValue, double dMin, double dMax, ref int nWidth)
        {
            box.Text = bShow ? dValue.ToString("0.0000") : "";
            // Blank fields get the plain control colour. A value outside min to max turns red,
            // including one exactly past either end.
            status.BackColor = !bShow ? SystemColors.Control : dValue < dMin || dValue > dMax ? Color.Red : Color.Green;
            // The fraction is clamped to 0 to 1. With min 0.9, max 1.1, value 1.05 and a 200 px
            // bar, this gives 150 px, and any value past max fills the bar.
            int nNew = bShow ? (int)(bar.Width * Math.Max(0, Math.Min(1, (dValue - dMin) / (dMax - dMin)))) : 0;
            // Skips drawing when the width is unchanged and a bitmap already exists.
            if (nNew == nWidth && bar.Image != null)
                return;
            nWidth = nNew;
            // The bitmap is created once, at the bar's size at that time.
            if (bar.Image == null)
                bar.Image = new Bitmap(bar.Width, bar.Height);
            using (Graphics g = Graphics.FromImage(bar.Image))
            {
                g.Clear(SystemColors.Window);
                g.FillRectangle(Brushes.SteelBlue, 0, 0, nWidth, bar.Height);
            }
            // The picture box is invalidated so it repaints the image it already holds.
            bar.Invalidate();
        }

        /* Reads an axis's position and speed; for the selected axis also shows them. */
        private void UpdateAxisValues(int nAxis)
        {
            // Values are stored for every axis asked for, so the skew and multi-axis code can read
            // them. Only the selected axis updates the text boxes.
            m_DisplayStates[nAxis].m_fCurrentPosition = Module1.Velbetor_Get_Axis_Position(nAxis);
            m_DisplayStates[nAxis].m_fCurrentVelocity = Module1.Velbetor_Get_Axis_Velocity(nAxis);
            if (nAxis != m_nSelectedAxis)
                return;
            PositionTextBox.Text = m_DisplayStates[nAxis].m_fCurrentPosition.ToString(m_PosnMask);
            SpeedTextBox.Text = m_DisplayStates[nAxis].m_fCurrentVelocity.ToString(m_VelcMask);
            TargetTextBox.Text = Module1.Velbetor_Get_Axis_Target(nAxis).ToString(m_PosnMask);
            LagTextBox.Text = Module1.Velbetor_Get_Axis_Lag(nAxis).ToString("0.0000");
            MaxLagTextBox.Text = Module1.Velbetor_Get_Axis_Max_Lag(nAxis).ToString("0.0000");
        }

        /* The auto cycle moves to the other position next. */
        private void UpdateDefaultIndex()
        {
            // XOR flips the index between 0 and 1.
            m_nDefaultIndex ^= 1;
        }

        /* Starts or stops the trace of the move axes, with the four values the graph shows. */
        private void SetFifoEnabled(int nAxis, bool bEnable)
        {
            if (bEnable)
            {
                // The four trace types live on the stack for this call only, and Configure_Fifo
                // reads them.
                int* pnTypes = stackalloc int[4];
                // The array has at least one entry, so a move count of 0 still gives a valid
                // array.
                string[] names = new string[Math.Max(m_nMoveAxisCount, 1)];
                for (int k = 0; k < m_nMoveAxisCount; k++)
                {
                    // Keeps the traced axes in their own array, so the graph's AddData calls still
                    // match this trace after the selection changes.
                    m_nOutputAxisIndexes[k] = m_nAxisIndexes[k];
                    names[k] = m_AxisNames[m_nAxisIndexes[k]];
                }
                if (m_GraphForm != null)
                {
                    m_GraphForm.SetAxisList(m_nMoveAxisCount, m_nOutputAxisIndexes, names);
                    pnTypes[0] = m_GraphForm.GetParam0();
                    pnTypes[1] = m_GraphForm.GetParam1();
                    pnTypes[2] = m_GraphForm.GetParam2();
                    pnTypes[3] = m_GraphForm.GetParam3();
                }
                else
                {
                    // With no graph window open, a fixed set of trace types is used.
                    pnTypes[0] = 5;
                    pnTypes[1] = 6;
                    pnTypes[2] = 0;
                    pnTypes[3] = 0;
                }
                // The trace is configured before it is enabled.
                Module1.Velbetor_Configure_Fifo(m_nMoveAxisCount, m_nAxisIndexes, pnTypes);
                Module1.Velbetor_Enable_Fifo();
            }
            else
            {
                Module1.Velbetor_Disable_Fifo();
            }
            m_bFifoEnabled = bEnable;
        }

        public void ClearError()
        {
            if (m_nSelectedAxis != -1)
                m_DisplayStates[m_nSelectedAxis].error = 0;
            // A zero m_ErrValue lets the next DisplayError call write its message.
            m_ErrValue = 0;
            StatusTextBox.Text = "";
        }

        private void DisplayErrorAndMessageBox(string Text, short ErrNum)
        {
            DisplayError(Text, ErrNum);
            // The status box is updated first, then a modal box shows the controller's text for
            // the code, with Text as the caption.
            MessageBox.Show(new String(Module1.Velbetor_Get_Error_String(ErrNum)), Text);
        }

        private void StartMove(bool bAuto)
        {
            ClearError();
            m_bAxAuto = bAuto;
            m_bAuto = bAuto;
            m_MainState = MainState.Idle;
            // Set before MoveAxis because MoveAxis pumps messages while it waits, so timer ticks
            // can run during the call.
            m_nMotionAxis = m_nSelectedAxis;
            // MoveAxis(true) reports failures in a message box. A failure frees the axis again, so
            // UpdateUI re-enables the move controls.
            if (!MoveAxis(true))
                m_nMotionAxis = -1;
            UpdateUI();
        }

        private void OnSingle(object sender, EventArgs e)
        {
            // With auto false, the timer clears m_nMotionAxis once the move has ended instead of
            // moving back.
            StartMove(false);
        }

        private void OnCycle(object sender, EventArgs e)
        {
            StartMove(true);
        }

        /* Ends the cycle and stops the axes where they are; the timer then sees the move end. */
        private void onStop(object sender, EventArgs e)
        {
            // Clearing the auto flags makes the timer's end-of-move branch free the axis rather
            // than start a reverse move.
            m_bAxAuto = false;
            m_bAuto = false;
            m_MainState = MainState.Idle;
            Module1.Velbetor_Reset_Motion();
            if (!m_bMotionInProgress)
                m_nMotionAxis = -1;   // stopped between two moves of a cycle: no move end is left to clear it
            UpdateUI();
        }

        private void OnDatum(object sender, EventArgs e)
        {
            // The int result is narrowed to short for the error display.
            int nError = Module1.Velbetor_Datum_Axis(m_nSelectedAxis);
            if (nError != 0)
                DisplayErrorAndMessageBox("datum error", (short)nError);
        }

        private void OnReset(object sender, EventArgs e)
        {
            Module1.Velbetor_Reset_Axis(m_nSelectedAxis);
            // Also clears the shown error and the stored code.
            ClearError();
        }

        private void OnZero(object sender, EventArgs e)
        {
            Module1.Velbetor_Zero_Axis(m_nSelectedAxis);
        }

        private void OnDriverInfo(object sender, EventArgs e)
        {
            MessageBox.Show(Module1.Velbetor_Get_Version(), "Version Info");
        }

        private void OnManualPlusMouseDown(object sender, MouseEventArgs e)
        {
            // The jog runs for as long as the button is held. The mouse-up handlers jog at 0 to
            // stop it.
            Module1.Velbetor_Jog_Axis(m_nSelectedAxis, (double)ManualSpeedNumericUpDown.Value);
        }

        private void OnManulaPlusMouseUp(object sender, MouseEventArgs e)
        {
            Module1.Velbetor_Jog_Axis(m_nSelectedAxis, 0);
        }

        private void OnManualMinusMouseDown(object sender, MouseEventArgs e)
        {
            // Uses the same speed as the plus button, negated.
            Module1.Velbetor_Jog_Axis(m_nSelectedAxis, -(double)ManualSpeedNumericUpDown.Value);
        }

        private void OnMaualMinusMouseUp(object sender, MouseEventArgs e)
        {
            Module1.Velbetor_Jog_Axis(m_nSelectedAxis, 0);
        }

        /* Force drives the axis with a fixed output (mV) or speed while the button is held. */
        private void OnForcePlusMouseDown(object sender, MouseEventArgs e)
        {
            // The combo box index is the force type the controller gets.
            Module1.Velbetor_Force_Axis(m_nSelectedAxis, ForceTypeComboBox.SelectedIndex, (double)ForceBoxNumericUpDown.Value);
        }

        private void OnForcePlusMouseUp(object sender, MouseEventArgs e)
        {
            // Releasing the button sends a force of 0 with the same type.
            Module1.Velbetor_Force_Axis(m_nSelectedAxis, ForceTypeComboBox.SelectedIndex, 0);
        }

        private void OnForceMinusMouseDown(object sender, MouseEventArgs e)
        {
            Module1.Velbetor_Force_Axis(m_nSelectedAxis, ForceTypeComboBox.SelectedIndex, -(double)ForceBoxNumericUpDown.Value);
        }

        private void OnForceMinusMouseUp(object sender, MouseEventArgs e)
        {
            Module1.Velbetor_Force_Axis(m_nSelectedAxis, ForceTypeComboBox.SelectedIndex, 0);
        }

        private void OnDisableLimitsChanged(object sender, EventArgs e)
        {
            // Nothing is stored until an axis has been selected.
            if (m_nSelectedAxis < 0)
                return;
            // Stored per axis so that selecting an axis restores its check box.
            m_pbDisableLimits[m_nSelectedAxis] = DisbaleLimitsCheckBox.Checked;
            Module1.Velbetor_Disable_Limits(m_nSelectedAxis, DisbaleLimitsCheckBox.Checked);
        }

        private void OnProbeEnableChanged(object sender, EventArgs e)
        {
            // MoveAxis reads this flag at the start of each move.
            m_bProbeMove = ProbeEnableCheckBox.Checked;
            ProbeSpeedNumericUpDown.Enabled = m_bProbeMove;
            SelectCalibrationButton.Enabled = m_bProbeMove;
        }

        private void OnSelectCalibration(object sender, EventArgs e)
        {
            using (OpenFileDialog dialog = new OpenFileDialog())
            {
                dialog.Title = GetPrompt(ID_SELECT_SCANNING_FILE, "Select calibration file");
                if (dialog.ShowDialog(this) != DialogResult.OK)
                    return;
                // A negative result is an error. Any other result is accepted, and the label then
                // shows the file name without its folder.
                int nResult = Module1.Velbetor_Load_Probe_Calibration(dialog.FileName);
                if (nResult < 0)
                    DisplayErrorAndMessageBox("calibration error", (short)nResult);
                else
                    CalibrationFileLabel.Text = Path.GetFileName(dialog.FileName);
            }
        }

        private void OnGraphButton(object sender, EventArgs e)
        {
            // Only one graph window is created. Later clicks bring it to the front.
            if (m_GraphForm == null)
            {
                m_GraphForm = new GraphForm(this);
                m_GraphForm.Show();
            }
            else
            {
                m_GraphForm.Activate();
            }
        }

        private void OnDisplayIO(object sender, EventArgs e)
        {
            if (m_IoForm == null)
            {
                m_IoForm = new IOForm(this);
                // The I/O form gets pointers to the same native buffers that UpdateIo refills on
                // every tick before it calls the form's Update.
                m_IoForm.SetIo(m_nNumAxes, m_nDriveEnabled, m_nNumDigitalInputs, m_nInputValues, m_nNumDigitalOutputs, m_nOutputValues,
                    m_nNumTtlInputs, m_nTtlInputValues, m_nNumTtlOutputs, m_nTtlOutputValues,
                    m_nNumPicsInputs, m_nPicsInputValues, m_nNumPicsOutputs, m_nPicsOutputValues, m_AxisNames);
                m_IoForm.Show();
            }
            else
            {
                m_IoForm.Activate();
            }
        }
    }
}
