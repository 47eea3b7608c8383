' A setup page for CAD diagnostics that loads debug settings into its text and check boxes and
' writes them back when changes are applied. Initialise must run first, because applying changes
' and the workpiece button both use the CAD system, the interface and the debug options it stores
' in fields. Applying changes validates the translation offsets and copies the offsets, point
' errors and randomise flag into the debug options, which it then passes to the CAD system. It
' then updates the compare error range and the single-point circle flag. A button switches the
' current workpiece between the first inspection workpiece and the CAD workpiece, and its colour
' and text show which one is current.
Imports Velvovex.A3DCommonUI
Imports Velvovex.A3DUtilities
Imports Velvovex3D.GlobalVariables

Friend Class ucSetup_CADDiagnostics : Inherits ucSetupControl

    Private _CADSystem As CADSystem
    Private _CADInterface As CADInterface
    ''' <summary>
    ''' Set in Initialise from CADProgramSettings.AppSettings.SetUp.DebugOptions; the apply step
    ''' writes the edited values into it before passing it to UpdateOptions.
    ''' </summary>
    Private _debugOptions As CADDebugOptions

    Private Sub ucSetup_CADDiagnostics_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim uiCol As Color = ProductCustomisation.GetUIColour(UIProperties.UIColour.BackgroundColour86)
        tabDMEInterface.BackColor = uiCol
        tabOther.BackColor = uiCol
    End Sub

    Public Overrides Sub Initialise(ByVal userData As Object)

        'Hide and Show Panel to force focus lost from text controls
        pnCADPointErrors.Visible = False
        pnCADPointErrors.Visible = True

        ' The compare error range is shown with three decimals, and the apply step compares the
        ' text against this same format to detect whether the user edited it.
        txMaxError.Text = CADProgramSettings.DebugOptions.ComparePointErrorMax.ToString("0.000")
        txMinError.Text = CADProgramSettings.DebugOptions.ComparePointErrorMin.ToString("0.000")

        ' TryCast gives Nothing when userData is not a CADSystem, and the next line would then
        ' throw, so callers must pass a CADSystem.
        _CADSystem = TryCast(userData, CADSystem)
        _CADInterface = _CADSystem.CADInterface

        _debugOptions = CADProgramSettings.AppSettings.SetUp.DebugOptions

        With _debugOptions.DMEInterface

            txXOffset.Text = .TranslationOffset.X.ToString("0.000")
            txYOffset.Text = .TranslationOffset.Y.ToString("0.000")
            txZOffset.Text = .TranslationOffset.Z.ToString("0.000")

            txAOffset.Text = .RotationOffset.X.ToString("0.000")
            txBOffset.Text = .RotationOffset.Y.ToString("0.000")
            txCOffset.Text = .RotationOffset.Z.ToString("0.000")

            ' Point errors use FormatMetricLinearValue, not "0.000", and the apply step reads them
            ' back with Double.TryParse, so a setting changes only when its text parses.
            txXError.Text = UIFormatting.FormatMetricLinearValue(.PointError.X)
            txYError.Text = UIFormatting.FormatMetricLinearValue(.PointError.Y)
            txZError.Text = UIFormatting.FormatMetricLinearValue(.PointError.Z)
            ckRandomisePointErrors.Checked = .RandomisePointErrors

            ckShowPickedPoints.Checked = _debugOptions.DMEInterface.ShowPickedPoints

        End With

        ckDisableSinglePointCircle.Checked = CADProgramSettings.DebugOptions.DisableSinglePointCircle

        SetBigRedButtonText()
    End Sub

    Public Overrides Sub ControlDisposed()
        ' Only the CAD system reference is cleared; the interface and options fields keep their
        ' values.
        _CADSystem = Nothing
    End Sub

    Protected Overrides Sub DoCancelChanges()
        'Do nothing
    End Sub

    ''' <summary>
    ''' Only the three translation offsets are checked; each failing field flags its label, and
    ''' inError is the result of HighlightControlsInError.
    ''' </summary>
    Protected Overrides Sub DoValidateData(ByRef inError As Boolean)
        ResetControlsInError()
        Dim tempVal As Double = 0

        If Double.TryParse(txXOffset.Text, tempVal) = False Then
            ControlInError(llXOffset)
        End If

        If Double.TryParse(txYOffset.Text, tempVal) = False Then
            ControlInError(llYOffset)
        End If

        If Double.TryParse(txZOffset.Text, tempVal) = False Then
            ControlInError(llZOffset)
        End If

        inError = HighlightControlsInError()
    End Sub

    Protected Overrides Sub DoApplyChanges(ByRef inError As Boolean, ByRef disableClose As Boolean)
        Dim val As Double

        ' Validation is repeated here, and nothing below is written while inError is True.
        DoValidateData(inError)

        ' Rotation and point error boxes are not validated, so each assignment is guarded by
        ' TryParse, and a box that does not parse leaves its setting unchanged without reporting
        ' an error.
        If inError = False Then

            'Transforms
            If Double.TryParse(txXOffset.Text, val) = True Then _debugOptions.DMEInterface.TranslationOffset.X = Double.Parse(txXOffset.Text)
            If Double.TryParse(txYOffset.Text, val) = True Then _debugOptions.DMEInterface.TranslationOffset.Y = Double.Parse(txYOffset.Text)
            If Double.TryParse(txZOffset.Text, val) = True Then _debugOptions.DMEInterface.TranslationOffset.Z = Double.Parse(txZOffset.Text)

            If Double.TryParse(txAOffset.Text, val) = True Then _debugOptions.DMEInterface.RotationOffset.X = Double.Parse(txAOffset.Text)
            If Double.TryParse(txBOffset.Text, val) = True Then _debugOptions.DMEInterface.RotationOffset.Y = Double.Parse(txBOffset.Text)
            If Double.TryParse(txCOffset.Text, val) = True Then _debugOptions.DMEInterface.RotationOffset.Z = Double.Parse(txCOffset.Text)

            'Point Errors
            If Double.TryParse(txXError.Text, val) = True Then _debugOptions.DMEInterface.PointError.X = Double.Parse(txXError.Text)
            If Double.TryParse(txYError.Text, val) = True Then _debugOptions.DMEInterface.PointError.Y = Double.Parse(txYError.Text)
            If Double.TryParse(txZError.Text, val) = True Then _debugOptions.DMEInterface.PointError.Z = Double.Parse(txZError.Text)
            _debugOptions.DMEInterface.RandomisePointErrors = ckRandomisePointErrors.Checked

            ' Uses the interface captured in Initialise, not a fresh read from the CAD system.
            _CADSystem.UpdateOptions(_debugOptions, _CADInterface)

            Dim maxError As Double
            Dim minError As Double

            ' Both bounds must parse or neither is stored; a real difference from the stored range
            ' clears all existing CAD results before the new values are saved.
            If Double.TryParse(txMaxError.Text, maxError) = True AndAlso
                Double.TryParse(txMinError.Text, minError) = True Then
                ' Text still matching the stored value keeps full precision, e.g. stored 0.01234
                ' shows as "0.012", which would parse to 0.012, count as a change and clear
                ' results.
                If txMaxError.Text = CADProgramSettings.DebugOptions.ComparePointErrorMax.ToString("0.000") Then maxError = CADProgramSettings.DebugOptions.ComparePointErrorMax
                If txMinError.Text = CADProgramSettings.DebugOptions.ComparePointErrorMin.ToString("0.000") Then minError = CADProgramSettings.DebugOptions.ComparePointErrorMin
                'If Requested Error Change...
                If (CADProgramSettings.DebugOptions.ComparePointErrorMax <> maxError) OrElse (CADProgramSettings.DebugOptions.ComparePointErrorMin <> minError) Then

                    'Remove any previous nominal errors
                    _CADSystem.ClearAllResults()

                End If

                CADProgramSettings.DebugOptions.ComparePointErrorMax = maxError
                CADProgramSettings.DebugOptions.ComparePointErrorMin = minError
            End If

            'Disable Pick Circle
            CADProgramSettings.DebugOptions.DisableSinglePointCircle = ckDisableSinglePointCircle.Checked

        End If

    End Sub

    ''' <summary>
    ''' Called after Initialise and after every toggle so the label matches whether the CAD
    ''' workpiece is current.
    ''' </summary>
    Private Sub SetBigRedButtonText()

        If A3D.CurrentWP.Owner = Velvovex.A3DCore.Workpiece.WPOwner.CADExt Then
            bnBigRedButton.BackColor = Color.Green
            bnBigRedButton.ForeColor = Color.White
            bnBigRedButton.Text = "Restore default workpiece"
        Else
            bnBigRedButton.BackColor = Color.Red
            bnBigRedButton.ForeColor = Color.White
            bnBigRedButton.Text = "Switch to CAD workpiece"
        End If

    End Sub

    Private Sub bnBigRedButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnBigRedButton.Click

        'Change Program to CAD Workpiece
        If A3D.CurrentWP.Owner = Velvovex.A3DCore.Workpiece.WPOwner.CADExt Then

            ' Returning to the first inspection workpiece also resets the CAD workpiece's SPC run
            ' to NullRunID.
            A3D.Insp.SetCurrentWorkpiece(A3D.Insp.Workpieces(0))
            _CADSystem.CADWorkpiece.SPCRunID = Velvovex.A3DCore.SPC.NullRunID
        Else
            ' The CAD workpiece takes the first workpiece's SPC run ID before it becomes current.
            _CADSystem.CADWorkpiece.SPCRunID = A3D.Insp.Workpieces(0).SPCRunID
            A3D.Insp.SetCurrentWorkpiece(_CADSystem.CADWorkpiece)
        End If

        SetBigRedButtonText()

    End Sub

End Class
