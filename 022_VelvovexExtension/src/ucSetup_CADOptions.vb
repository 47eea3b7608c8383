' Lets the user view and edit the CAD setup options held in CADProgramSettings.AppSettings.SetUp:
' face matching, the points-fit threshold and timeouts, and the A and B head index ranges.
' Initialise copies the shared settings into the check box and text boxes. DoValidateData checks
' the typed text and flags the matching labels. DoApplyChanges reruns that validation and writes
' values back only when nothing was flagged.
Imports Velvovex.A3DCommonUI
Imports Velvovex.A3DUtilities

Friend Class ucSetup_CADOptions

    Inherits ucSetupControl

    ''' <summary>
    ''' Set from the user data passed to Initialise and cleared again in ControlDisposed; it holds
    ''' Nothing when the user data is not a CADSystem.
    ''' </summary>
    Private _CADSystem As CADSystem

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Sets the captions first, then loads the current settings; the head index values are shown
    ''' with two decimals, so 7.5 appears as 7.50.
    ''' </summary>
    Public Overrides Sub Initialise(ByVal userData As Object)

        ControlText.SetText(ckFindMatchingFaces, 3240, False)
        ControlText.SetText(llPointsFitTimeout, 3241, False)
        ControlText.SetText(llPointsFitThreshold, 3242, False)
        ControlText.SetText(llPointsFitTotalTimeout, 3340, False)
        ControlText.SetText(llProbeheadProperties, 4659, False)
        ControlText.SetText(llHeadMin, 1759, False)
        ControlText.SetText(llHeadMax, 1760, False)
        ControlText.SetText(llHeadStep, 833, False)
        ControlText.SetText(llA, 999, False)
        ControlText.SetText(llB, 1000, False)

        ' TryCast gives Nothing instead of throwing when userData is of another type.
        _CADSystem = TryCast(userData, CADSystem)

        With CADProgramSettings.AppSettings.SetUp
            ckFindMatchingFaces.Checked = .FindMatchingFaces
            ' The threshold is shown through FormatMetricLinearValue, while the two timeouts
            ' appear as plain integers.
            txPointsFitThreshold.Text = UIFormatting.FormatMetricLinearValue(.PointsFitThreshold)
            txPointsFitTimeout.Text = .PointsFitTimeout.ToString()
            txPointsFitTotalTimeout.Text = .PointsFitTotalTimeout.ToString()
            txAMin.Text = .HeadIndex_AMin.ToString("0.00")
            txAMax.Text = .HeadIndex_AMax.ToString("0.00")
            txAStep.Text = .HeadIndex_AStep.ToString("0.00")
            txBMin.Text = .HeadIndex_BMin.ToString("0.00")
            txBMax.Text = .HeadIndex_BMax.ToString("0.00")
            txBStep.Text = .HeadIndex_BStep.ToString("0.00")
        End With

    End Sub

    Public Overrides Sub ControlDisposed()
        _CADSystem = Nothing
    End Sub

    Protected Overrides Sub DoCancelChanges()

    End Sub

    Protected Overrides Sub DoValidateData(ByRef inError As Boolean)
        ' Clears flags left by any earlier run, so only this pass's errors are highlighted.
        ResetControlsInError()

        Dim dResult As Double
        Dim iResult As UInteger

        If Not Double.TryParse(txPointsFitThreshold.Text, dResult) Then ControlInError(llPointsFitThreshold)
        ' Timeouts must parse as UInteger, so a negative or fractional entry such as -1 or 2.5
        ' flags its label.
        If Not UInteger.TryParse(txPointsFitTimeout.Text, iResult) Then ControlInError(llPointsFitTimeout)
        If Not UInteger.TryParse(txPointsFitTotalTimeout.Text, iResult) Then ControlInError(llPointsFitTotalTimeout)

        ' All three A boxes report to the single label llA, so one bad value, for example a
        ' minimum of 200 outside -180 to 180, marks the whole A row; B works the same way below.
        If Not Double.TryParse(txAMin.Text, dResult) Then ControlInError(llA)
        If dResult < -180 OrElse dResult > 180 Then ControlInError(llA)
        If Not Double.TryParse(txAMax.Text, dResult) Then ControlInError(llA)
        If dResult < -180 OrElse dResult > 180 Then ControlInError(llA)
        If Not Double.TryParse(txAStep.Text, dResult) Then ControlInError(llA)
        ' The step must lie from 0 to 180, so 0 is accepted and -5 is flagged.
        If dResult < 0 OrElse dResult > 180 Then ControlInError(llA)

        If Not Double.TryParse(txBMin.Text, dResult) Then ControlInError(llB)
        If dResult < -180 OrElse dResult > 180 Then ControlInError(llB)
        If Not Double.TryParse(txBMax.Text, dResult) Then ControlInError(llB)
        If dResult < -180 OrElse dResult > 180 Then ControlInError(llB)
        If Not Double.TryParse(txBStep.Text, dResult) Then ControlInError(llB)
        If dResult < 0 OrElse dResult > 180 Then ControlInError(llB)

        ' The result comes from HighlightControlsInError once every check has run, so several
        ' faults can be flagged in one pass.
        inError = HighlightControlsInError()
    End Sub

    Protected Overrides Sub DoApplyChanges(ByRef inError As Boolean, ByRef disableClose As Boolean)
        ' Validation runs first and sets inError, so nothing is written to the settings if any
        ' field fails.
        DoValidateData(inError)

        If Not inError Then
            Dim dResult As Double
            Dim iResult As UInteger

            CADProgramSettings.AppSettings.SetUp.FindMatchingFaces = ckFindMatchingFaces.Checked

            ' Each write has its own TryParse guard, but the stored value comes from MetricVal
            ' applied to the text rather than from dResult.
            If Double.TryParse(txPointsFitThreshold.Text, dResult) Then _
                CADProgramSettings.AppSettings.SetUp.PointsFitThreshold = UIFormatting.MetricVal(False, txPointsFitThreshold.Text, False, UIFormatting.NumberType.Decimal)
            If UInteger.TryParse(txPointsFitTimeout.Text, iResult) Then
                ' The timeouts store the parsed UInteger directly.
                CADProgramSettings.AppSettings.SetUp.PointsFitTimeout = iResult
            End If
            If UInteger.TryParse(txPointsFitTotalTimeout.Text, iResult) Then
                CADProgramSettings.AppSettings.SetUp.PointsFitTotalTimeout = iResult
            End If

            If Double.TryParse(txAMin.Text, dResult) Then _
                CADProgramSettings.AppSettings.SetUp.HeadIndex_AMin = UIFormatting.MetricVal(False, txAMin.Text, False, UIFormatting.NumberType.Decimal)
            If Double.TryParse(txAMax.Text, dResult) Then _
                CADProgramSettings.AppSettings.SetUp.HeadIndex_AMax = UIFormatting.MetricVal(False, txAMax.Text, False, UIFormatting.NumberType.Decimal)
            If Double.TryParse(txAStep.Text, dResult) Then _
                CADProgramSettings.AppSettings.SetUp.HeadIndex_AStep = UIFormatting.MetricVal(False, txAStep.Text, False, UIFormatting.NumberType.Decimal)

            If Double.TryParse(txBMin.Text, dResult) Then _
                CADProgramSettings.AppSettings.SetUp.HeadIndex_BMin = UIFormatting.MetricVal(False, txBMin.Text, False, UIFormatting.NumberType.Decimal)
            If Double.TryParse(txBMax.Text, dResult) Then _
                CADProgramSettings.AppSettings.SetUp.HeadIndex_BMax = UIFormatting.MetricVal(False, txBMax.Text, False, UIFormatting.NumberType.Decimal)
            If Double.TryParse(txBStep.Text, dResult) Then _
                CADProgramSettings.AppSettings.SetUp.HeadIndex_BStep = UIFormatting.MetricVal(False, txBStep.Text, False, UIFormatting.NumberType.Decimal)
        End If
    End Sub
End Class
