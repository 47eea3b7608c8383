' Provides a setup page where the user picks each CAD display colour from a colour dialog.
' Initialise sets the control texts, takes a CADSystem from the user data, builds a working
' CADColours from the stored application settings and paints one button per colour. Each colour
' button's click edits one colour of that working set through UpdateColour and repaints its own
' button. The reset button replaces the whole set with the defaults of a fresh CAD_Settings.
' Nothing reaches the stored settings or the CAD display until DoApplyChanges copies the working
' set into the settings and then passes it to the CAD system.
Imports System.ComponentModel

<ToolboxItem(False)>
Friend Class ucSetup_CADColours
    Inherits A3DCommonUI.ucSetupControl


    ''' <summary>
    ''' CAD system that receives the colours on apply; it is Nothing when the user data given to
    ''' Initialise is not a CADSystem, because TryCast returns Nothing instead of throwing.
    ''' </summary>
    Private _CADSystem As CADSystem

    ''' <summary>
    ''' Working set of colours edited by this page; the buttons mirror it and DoApplyChanges writes
    ''' it back to the stored settings.
    ''' </summary>
    Private _displayColours As CADColours

    Public Overrides Sub Initialise(userData As Object)

        ' Labels and the reset button take their text from numbered text entries.
        A3DUtilities.ControlText.SetText(llModel, 3223, False)
        A3DUtilities.ControlText.SetText(llBackground, 3224, False)
        A3DUtilities.ControlText.SetText(llCADOutput, 3102, False)
        A3DUtilities.ControlText.SetText(llMarkupText, 3225, False)
        A3DUtilities.ControlText.SetText(llMarkupLabelBackground, 3226, False)
        A3DUtilities.ControlText.SetText(llPreSelection, 3227, False)
        A3DUtilities.ControlText.SetText(llSelection, 3228, False)
        A3DUtilities.ControlText.SetText(llProbe, 1695, False)
        A3DUtilities.ControlText.SetText(llProbeTriggered, 3229, False)
        A3DUtilities.ControlText.SetText(llStylus, 3230, False)
        A3DUtilities.ControlText.SetText(llApproachLine, 3231, False)
        A3DUtilities.ControlText.SetText(llSafeVolume, 3232, False)
        A3DUtilities.ControlText.SetText(llMachineVolume, 3233, False)
        A3DUtilities.ControlText.SetText(llProbeBoundingBoxes, 3234, False)
        A3DUtilities.ControlText.SetText(llGraniteSafeVolume, 3235, False)
        A3DUtilities.ControlText.SetText(llMachineLegSafeVolume, 3236, False)
        A3DUtilities.ControlText.SetText(llRefBallSafeVolume, 3237, False)
        A3DUtilities.ControlText.SetText(llChangeRackSafeVolume, 3238, False)
        A3DUtilities.ControlText.SetText(llRTPPoleSafeVolume, 3239, False)
        A3DUtilities.ControlText.SetText(llGridLineMajor, 4249, False)
        A3DUtilities.ControlText.SetText(llGridLineMinor, 4250, False)
        A3DUtilities.ControlText.SetText(bnReset, 1908, False)

        _CADSystem = TryCast(userData, CADSystem)

        ' A new CADColours is built from the stored colours, so clicks change this object while
        ' the stored settings stay as they were until DoApplyChanges.
        _displayColours = New CADColours(CADProgramSettings.AppSettings.SetUp.DisplayColours)

        ' resize the background panel
        bnReset.Top = fpColours.Top * 2 + fpColours.Height + 10
        ' The reset button sits below the colour panel with a gap of the panel's own top offset
        ' plus 10, and the background panel ends 10 below the button. For example, with
        ' fpColours.Top 8 and Height 400 the button top is 8*2+400+10 = 426, and a 23-high button
        ' gives a panel height of 426+23+10 = 459.
        pnBackgroundPanel.Height = bnReset.Top + bnReset.Height + 10

        ' Buttons are painted only after _displayColours exists, since SetButtonColours reads
        ' every colour from it.
        SetButtonColours()

    End Sub


    ''' <summary>
    ''' Copies each colour of the working set onto the back colour of its button. It is called at
    ''' start-up and again after a reset, because a reset changes all colours at once while a single
    ''' click repaints only its own button.
    ''' </summary>
    Private Sub SetButtonColours()

        bnModel.BackColor = _displayColours.Model
        bnModelWires.BackColor = _displayColours.ModelWires
        bnBackground.BackColor = _displayColours.Background
        bnCADOutput.BackColor = _displayColours.CADOutput
        bnMarkupText.BackColor = _displayColours.MarkupText
        bnMarkupTextBackground.BackColor = _displayColours.MarkupTextBackground
        bnProbe.BackColor = _displayColours.Probe
        bnProbeTriggered.BackColor = _displayColours.ProbeTriggered
        bnStylus.BackColor = _displayColours.Stylus
        bnSelection.BackColor = _displayColours.Selection
        bnPreSelection.BackColor = _displayColours.PreSelection
        bnApproachLine.BackColor = _displayColours.ApproachLine
        bnSafeVolume.BackColor = _displayColours.SafeVolume
        bnMachineVolume.BackColor = _displayColours.MachineVolume

        bnProbeBoundingBox.BackColor = _displayColours.ProbeBoundingBox
        bnGraniteSafeVolume.BackColor = _displayColours.GraniteSafeVolume
        bnMachineLegSafeVolume.BackColor = _displayColours.MachineLegSafeVolume
        bnRefBallSafeVolume.BackColor = _displayColours.RefBallSafeVolume
        bnChangeRackSafeVolume.BackColor = _displayColours.ChangeRackSafeVolume
        bnRTPPoleSafeVolume.BackColor = _displayColours.RTPPoleSafeVolume

        bnGridLineMajor.BackColor = _displayColours.GridLineMajor
        bnGridLineMinor.BackColor = _displayColours.GridLineMinor

    End Sub

    Public Overrides Sub ControlDisposed()

        ' Drops the reference to the CAD system so this control no longer holds it once disposed.
        _CADSystem = Nothing

    End Sub


    ''' <summary>
    ''' There is nothing to undo: edits live only in _displayColours, and only DoApplyChanges
    ''' changes the stored settings and the CAD display.
    ''' </summary>
    Protected Overrides Sub DoCancelChanges()
    End Sub


    ''' <summary>
    ''' Any colour is accepted, so inError is left unchanged.
    ''' </summary>
    Protected Overrides Sub DoValidateData(ByRef inError As Boolean)
    End Sub

    Protected Overrides Sub DoApplyChanges(ByRef inError As Boolean, ByRef disableClose As Boolean)

        ' Settings are updated first, then the CAD system is given the same working set to redraw
        ' with; this needs Initialise to have received a CADSystem.
        CADProgramSettings.AppSettings.SetUp.DisplayColours.CopyFrom(_displayColours)

        _CADSystem.UpdateDisplayColours(_displayColours)

    End Sub

    ''' <summary>
    ''' Shows a colour dialog seeded with the current colour and returns True only when the user
    ''' confirms a different colour, writing it back through the ByRef argument. Cancel, or OK on
    ''' the same colour, returns False so callers skip repainting. When a property is passed ByRef,
    ''' VB copies the value back after the call, so this works whether CADColours exposes fields or
    ''' properties.
    ''' </summary>
    Private Function UpdateColour(ByRef currentColour As Color) As Boolean

        Dim changed = False

        ' Using disposes the dialog after each pick; passing Me makes this control the dialog's
        ' owner.
        Using dlgColourSelect As New ColorDialog()
            dlgColourSelect.Color = currentColour

            If dlgColourSelect.ShowDialog(Me) = DialogResult.OK Then

                ' Only a real change sets the flag, so pressing OK without picking a new colour
                ' still returns False.
                If currentColour <> dlgColourSelect.Color Then
                    currentColour = dlgColourSelect.Color
                    changed = True

                End If

            End If
        End Using

        Return changed

    End Function


    ''' <summary>
    ''' Resets the working set to the values a fresh CAD_Settings holds, then repaints all buttons.
    ''' Like single edits, the reset is kept only once DoApplyChanges runs.
    ''' </summary>
    Private Sub bnReset_Click(sender As Object, e As EventArgs) Handles bnReset.Click

        Dim factoryDefaults = New CAD_Settings()

        _displayColours.CopyFrom(factoryDefaults.DisplayColours)

        SetButtonColours()

    End Sub

    ''' <summary>
    ''' Each colour button follows this pattern: edit one member of the working set, and repaint its
    ''' button only when UpdateColour reports a change.
    ''' </summary>
    Private Sub bnModel_Click(sender As Object, e As EventArgs) Handles bnModel.Click

        If UpdateColour(_displayColours.Model) Then
            bnModel.BackColor = _displayColours.Model

        End If

    End Sub

    Private Sub bnModelWires_Click(sender As Object, e As EventArgs) Handles bnModelWires.Click

        If UpdateColour(_displayColours.ModelWires) Then
            bnModelWires.BackColor = _displayColours.ModelWires

        End If
    End Sub

    Private Sub bnBackground_Click(sender As Object, e As EventArgs) Handles bnBackground.Click

        If UpdateColour(_displayColours.Background) Then
            bnBackground.BackColor = _displayColours.Background

        End If

    End Sub

    Private Sub bnMarkupText_Click(sender As Object, e As EventArgs) Handles bnMarkupText.Click

        If UpdateColour(_displayColours.MarkupText) Then
            bnMarkupText.BackColor = _displayColours.MarkupText

        End If

    End Sub

    Private Sub bnMarkupTextBackground_Click(sender As Object, e As EventArgs) Handles bnMarkupTextBackground.Click

        If UpdateColour(_displayColours.MarkupTextBackground) Then
            bnMarkupTextBackground.BackColor = _displayColours.MarkupTextBackground

        End If

    End Sub


    Private Sub bnPreSelection_Click(sender As Object, e As EventArgs) Handles bnPreSelection.Click

        If UpdateColour(_displayColours.PreSelection) Then
            bnPreSelection.BackColor = _displayColours.PreSelection

        End If

    End Sub
    Private Sub bnSelection_Click(sender As Object, e As EventArgs) Handles bnSelection.Click

        If UpdateColour(_displayColours.Selection) Then
            bnSelection.BackColor = _displayColours.Selection

        End If

    End Sub
    Private Sub bnProbeTriggered_Click(sender As Object, e As EventArgs) Handles bnProbeTriggered.Click

        If UpdateColour(_displayColours.ProbeTriggered) Then
            bnProbeTriggered.BackColor = _displayColours.ProbeTriggered

        End If

    End Sub

    Private Sub bnStylus_Click(sender As Object, e As EventArgs) Handles bnStylus.Click

        If UpdateColour(_displayColours.Stylus) Then
            bnStylus.BackColor = _displayColours.Stylus

        End If

    End Sub

    Private Sub bnApproachLine_Click(sender As Object, e As EventArgs) Handles bnApproachLine.Click

        If UpdateColour(_displayColours.ApproachLine) Then
            bnApproachLine.BackColor = _displayColours.ApproachLine

        End If

    End Sub

    Private Sub bnProbe_Click(sender As Object, e As EventArgs) Handles bnProbe.Click

        If UpdateColour(_displayColours.Probe) Then
            bnProbe.BackColor = _displayColours.Probe

        End If

    End Sub


    ''' <summary>
    ''' The handler name differs from its button; the Handles clause ties it to bnProbeBoundingBox,
    ''' so renaming either must keep that clause in step.
    ''' </summary>
    Private Sub bnProbeBoundingBoxes_Click(sender As Object, e As EventArgs) Handles bnProbeBoundingBox.Click

        If UpdateColour(_displayColours.ProbeBoundingBox) Then
            bnProbeBoundingBox.BackColor = _displayColours.ProbeBoundingBox

        End If

    End Sub


    Private Sub bnSafeVolume_Click(sender As Object, e As EventArgs) Handles bnSafeVolume.Click

        If UpdateColour(_displayColours.SafeVolume) Then
            bnSafeVolume.BackColor = _displayColours.SafeVolume

        End If

    End Sub


    Private Sub bnMachineVolume_Click(sender As Object, e As EventArgs) Handles bnMachineVolume.Click

        If UpdateColour(_displayColours.MachineVolume) Then
            bnMachineVolume.BackColor = _displayColours.MachineVolume

        End If

    End Sub


    Private Sub bnGraniteSafeVolume_Click(sender As Object, e As EventArgs) Handles bnGraniteSafeVolume.Click

        If UpdateColour(_displayColours.GraniteSafeVolume) Then
            bnGraniteSafeVolume.BackColor = _displayColours.GraniteSafeVolume

        End If

    End Sub


    Private Sub bnMachineLegSafeVolume_Click(sender As Object, e As EventArgs) Handles bnMachineLegSafeVolume.Click

        If UpdateColour(_displayColours.MachineLegSafeVolume) Then
            bnMachineLegSafeVolume.BackColor = _displayColours.MachineLegSafeVolume

        End If

    End Sub


    Private Sub bnRefBallSafeVolume_Click(sender As Object, e As EventArgs) Handles bnRefBallSafeVolume.Click

        If UpdateColour(_displayColours.RefBallSafeVolume) Then
            bnRefBallSafeVolume.BackColor = _displayColours.RefBallSafeVolume

        End If

    End Sub


    Private Sub bnChangeRackSafeVolume_Click(sender As Object, e As EventArgs) Handles bnChangeRackSafeVolume.Click

        If UpdateColour(_displayColours.ChangeRackSafeVolume) Then
            bnChangeRackSafeVolume.BackColor = _displayColours.ChangeRackSafeVolume

        End If

    End Sub


    Private Sub bnRTPPoleSafeVolume_Click(sender As Object, e As EventArgs) Handles bnRTPPoleSafeVolume.Click

        If UpdateColour(_displayColours.RTPPoleSafeVolume) Then
            bnRTPPoleSafeVolume.BackColor = _displayColours.RTPPoleSafeVolume

        End If

    End Sub


    Private Sub bnCADOutput_Click(sender As Object, e As EventArgs) Handles bnCADOutput.Click

        If UpdateColour(_displayColours.CADOutput) Then
            bnCADOutput.BackColor = _displayColours.CADOutput

        End If

    End Sub

    ''' <summary>
    ''' Grid line colours use the same working set as the rest and reach the CAD display only
    ''' through DoApplyChanges.
    ''' </summary>
    Private Sub bnGridLineMajor_Click(sender As Object, e As EventArgs) Handles bnGridLineMajor.Click

        If UpdateColour(_displayColours.GridLineMajor) Then
            bnGridLineMajor.BackColor = _displayColours.GridLineMajor

        End If

    End Sub

    ''' <summary>
    ''' Last of the per-colour handlers; a new colour needs a button here, a line in
    ''' SetButtonColours and a member of CADColours so apply and reset cover it.
    ''' </summary>
    Private Sub bnGridLineMinor_Click(sender As Object, e As EventArgs) Handles bnGridLineMinor.Click

        If UpdateColour(_displayColours.GridLineMinor) Then
            bnGridLineMinor.BackColor = _displayColours.GridLineMinor

        End If

    End Sub

End Class
