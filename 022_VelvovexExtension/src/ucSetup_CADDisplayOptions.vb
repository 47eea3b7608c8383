' Lets the user edit the CAD display settings on a working copy and then push them to the program
' settings and the CAD system. Initialise sets the captions, takes the CAD system from the user
' data, and copies the stored display options. It clamps two of the values and fills the controls.
' Check boxes write to the copy as soon as they are clicked, and text boxes are parsed and clamped
' when they lose focus. DoValidateData only checks that the axis-cross fields parse.
' DoApplyChanges reads every text box again, copies the working copy into the stored settings and
' hands it to the CAD system, so Initialise must run before any other member.
Option Explicit On
Option Strict On

Imports Velvovex.A3DCommonUI
Imports Velvovex.A3DUtilities.UIFormatting
Imports VelvovexCADInterface

''' <summary>
''' This controls the data for the Setup-> CAD-> Display options 
''' </summary>
Friend Class ucSetup_CADDisplayOptions

    ''' <summary>
    ''' Bounds used to clamp parsed values. Mesh deviation and grid spacing have only a lower bound,
    ''' while point size and probe transparency have both; for example a point size of 12 becomes
    ''' 10.
    ''' </summary>
    Private Const MinMeshDeviation As Double = 0.001
    Private Const MinPointSize As Double = 1.0
    Private Const MaxPointSize As Double = 10.0
    Private Const MinGridSpacing As Double = 1.0
    Private Const MinProbeTransparency As Double = 0.0
    Private Const MaxProbeTransparency As Double = 0.9

    ''' <summary>
    ''' Set from the user data in Initialise, passed the final options in DoApplyChanges, and
    ''' cleared in ControlDisposed.
    ''' </summary>
    Private _CADSystem As CADSystem
    ''' <summary>
    ''' A copy made from the stored settings, so edits leave the stored settings alone until
    ''' DoApplyChanges copies them back.
    ''' </summary>
    Private _displayOptions As CADDisplayOptions

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Overrides Sub Initialise(ByVal userData As Object)

        A3DUtilities.ControlText.SetText(llMeshDeviation, 3215, False) 'USER_TEXT_INSERT
        A3DUtilities.ControlText.SetText(llPointSize, 4564, False) 'USER_TEXT_INSERT
        A3DUtilities.ControlText.SetText(llProbeTransparency, 4565, False) 'USER_TEXT_INSERT

        A3DUtilities.ControlText.SetText(ckShowProbeApproach, 3216, False) 'USER_TEXT_INSERT
        A3DUtilities.ControlText.SetText(ckShowMachineGrid, 2539, False)
        A3DUtilities.ControlText.SetText(ckShowMachineVolume, 3220, False) 'USER_TEXT_INSERT
        A3DUtilities.ControlText.SetText(ckShowMovesForAllFeatures, 3221, False) 'USER_TEXT_INSERT

        A3DUtilities.ControlText.SetText(llGridSpacingMajor, 4249, False)
        A3DUtilities.ControlText.SetText(llGridSpacingMinor, 4250, False)

        A3DUtilities.ControlText.SetText(ckShowAxisCross, 3218, False) 'USER_TEXT_INSERT
        A3DUtilities.ControlText.SetText(llAxisCrossSize, 4766, False) 'USER_TEXT_INSERT
        A3DUtilities.ControlText.SetText(llAxisCrossPosition, 4765, False) 'USER_TEXT_INSERT
        A3DUtilities.ControlText.SetText(llMinAxisCrossSizePixels, 4767, False) 'USER_TEXT_INSERT
        A3DUtilities.ControlText.SetText(llAxisCrossMarginPixels, 4768, False) 'USER_TEXT_INSERT
        A3DUtilities.ControlText.SetText(ckShowRotationCube, 4764, False) 'USER_TEXT_INSERT
        A3DUtilities.ControlText.SetText(llRotationCubeSize, 4769, False) 'USER_TEXT_INSERT


        ' TryCast gives Nothing when the user data is not a CADSystem.
        _CADSystem = TryCast(userData, CADSystem)

        _displayOptions = New CADDisplayOptions(CADProgramSettings.AppSettings.SetUp.DisplayOptions)

        ckShowProbeApproach.Checked = _displayOptions.ShowProbeApproach
        ckShowMachineVolume.Checked = _displayOptions.ShowMachineVolume
        ckShowMovesForAllFeatures.Checked = _displayOptions.ShowMovesForAllFeatures

        ' Stored values outside the range are clamped before they are shown. Probe transparency
        ' and grid spacing are shown as stored, without clamping.
        If _displayOptions.MeshDeviation < MinMeshDeviation Then _displayOptions.MeshDeviation = MinMeshDeviation
        If _displayOptions.PointSize < MinPointSize Then _displayOptions.PointSize = MinPointSize
        If _displayOptions.PointSize > MaxPointSize Then _displayOptions.PointSize = MaxPointSize

        ' "00.000" pads to two whole digits and three decimals, so 0.05 shows as "00.050" and 2.5
        ' as "02.500". The "0.00" format shows 0.3 as "0.30".
        txMeshDeviation.Text = _displayOptions.MeshDeviation.ToString("00.000")
        txPointSize.Text = _displayOptions.PointSize.ToString("00.000")
        txProbeTransparency.Text = _displayOptions.ProbeTransparency.ToString("0.00")

        ckShowMachineGrid.Checked = _displayOptions.ShowMachineGrid

        ' "000" rounds to a whole number and pads it, so 5 shows as "005" and 12.6 as "013".
        txGridSpacingMajor.Text = _displayOptions.GridSpacingMajor.ToString("000")
        txGridSpacingMinor.Text = _displayOptions.GridSpacingMinor.ToString("000")

        InitAxisCrossOptions()

    End Sub

    ''' <summary>
    ''' Fills the combo with the AxisCrossPosition values and selects the stored origin. Sizes use
    ''' "##0.#", so 12.34 shows as "12.3".
    ''' </summary>
    Private Sub InitAxisCrossOptions()

        ComboBoxHelper.Load(Of CADTypes.AxisCrossPosition)(cbAxisCrossPosition, Nothing, True)
        ComboBoxHelper.SetSelectedItem(Of CADTypes.AxisCrossPosition)(cbAxisCrossPosition, _displayOptions.Origin, 0)

        ckShowAxisCross.Checked = _displayOptions.ShowAxisCross
        ckShowRotationCube.Checked = _displayOptions.ShowRotationCube
        txAxisCrossSize.Text = _displayOptions.AxisCrossSize.ToString("##0.#")
        txMinAxisCrossSizePixels.Text = _displayOptions.MinSizePixels.ToString
        txAxisCrossMargin.Text = _displayOptions.MarginPixels.ToString
        txRotationCubeSize.Text = _displayOptions.RotationCubeSize.ToString("##0.#")

    End Sub

    ''' <summary>
    ''' Copies the axis-cross controls into the working copy. Text that fails to parse leaves the
    ''' old value in place and the box as typed. Axis cross size is clamped to 0–100 (150 becomes
    ''' 100) and cube size to 0–60, while the pixel values take any integer.
    ''' </summary>
    Private Sub UpdateAxisCrossOptions()

        With _displayOptions

            .ShowAxisCross = ckShowAxisCross.Checked
            .ShowRotationCube = ckShowRotationCube.Checked

            Dim newSize As Single

            If Single.TryParse(txAxisCrossSize.Text, newSize) Then
                If newSize < 0.0F Then newSize = 0.0F
                If newSize > 100.0F Then newSize = 100.0F
                .AxisCrossSize = newSize
            End If

            ' Reused for both pixel fields.
            Dim newSizePixels As Integer

            If Integer.TryParse(txMinAxisCrossSizePixels.Text, newSizePixels) Then
                .MinSizePixels = newSizePixels
            End If

            If Integer.TryParse(txAxisCrossMargin.Text, newSizePixels) Then
                .MarginPixels = newSizePixels
            End If

            If Single.TryParse(txRotationCubeSize.Text, newSize) Then
                If newSize < 0.0F Then newSize = 0.0F
                If newSize > 60.0F Then newSize = 60.0F
                .RotationCubeSize = newSize
            End If

            ' The origin is always taken from the combo, whatever the text boxes hold.
            .Origin = ComboBoxHelper.GetSelectedValue(Of CADTypes.AxisCrossPosition)(cbAxisCrossPosition)

        End With

    End Sub

    ''' <summary>
    ''' Only checks that each axis-cross box parses, with no range check, and adds the caption label
    ''' of each failure to _controlsInError. "12a" fails, and so does "4.5" in a pixel box, because
    ''' Integer.TryParse takes no decimals.
    ''' </summary>
    Private Sub ValidateAxisCrossOptions()

        With _displayOptions

            Dim newSize As Single

            If Not Single.TryParse(txAxisCrossSize.Text, newSize) Then
                _controlsInError.Add(llAxisCrossSize)
            End If

            Dim newSizePixels As Integer

            If Not Integer.TryParse(txMinAxisCrossSizePixels.Text, newSizePixels) Then
                _controlsInError.Add(llMinAxisCrossSizePixels)
            End If

            If Not Integer.TryParse(txAxisCrossMargin.Text, newSizePixels) Then
                _controlsInError.Add(llAxisCrossMarginPixels)
            End If

            If Not Single.TryParse(txRotationCubeSize.Text, newSize) Then
                _controlsInError.Add(llRotationCubeSize)
            End If

        End With

    End Sub

    ''' <summary>
    ''' Drops the reference to the CAD system.
    ''' </summary>
    Public Overrides Sub ControlDisposed()

        _CADSystem = Nothing

    End Sub

    ''' <summary>
    ''' The stored settings only change in DoApplyChanges, so there is no state here to roll back.
    ''' </summary>
    Protected Overrides Sub DoCancelChanges()

        ' No action - Data changes applied live

    End Sub


    ''' <summary>
    ''' inError comes from HighlightControlsInError after the axis-cross check. Other boxes are
    ''' never flagged because their Set methods correct bad text themselves.
    ''' </summary>
    Protected Overrides Sub DoValidateData(ByRef inError As Boolean)

        ValidateAxisCrossOptions()
        inError = HighlightControlsInError()

    End Sub
    ''' <summary>
    ''' Runs each Set method again so that text in a box that still has focus is captured. Only then
    ''' does it copy into the stored settings and update the CAD system; inError and disableClose
    ''' are not assigned here.
    ''' </summary>
    Protected Overrides Sub DoApplyChanges(ByRef inError As Boolean, ByRef disableClose As Boolean)

        SetMeshDeviation()
        SetPointSize()
        SetProbeTranparency()

        SetGridSpacingMajor()
        SetGridSpacingMinor()

        UpdateAxisCrossOptions()

        CADProgramSettings.AppSettings.SetUp.DisplayOptions.CopyFrom(_displayOptions)

        _CADSystem.UpdateDisplayOptions(_displayOptions)

    End Sub

    ''' <summary>
    ''' Each check-box Click handler writes the Checked state straight into the working copy, so
    ''' these flags need no work on apply.
    ''' </summary>
    Private Sub ckShowMachineGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckShowMachineGrid.Click

        _displayOptions.ShowMachineGrid = ckShowMachineGrid.Checked

    End Sub


    Private Sub ckShowMachineVolume_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckShowMachineVolume.Click

        _displayOptions.ShowMachineVolume = ckShowMachineVolume.Checked

    End Sub

    Private Sub ckShowAllProbePaths_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckShowMovesForAllFeatures.Click

        _displayOptions.ShowMovesForAllFeatures = ckShowMovesForAllFeatures.Checked

    End Sub

    Private Sub ckShowProbeApproach_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckShowProbeApproach.Click

        _displayOptions.ShowProbeApproach = ckShowProbeApproach.Checked

    End Sub

    ''' <summary>
    ''' Parses on LostFocus, so a bad entry is corrected as soon as the user leaves the box.
    ''' </summary>
    Private Sub txGridSpacingMajor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txGridSpacingMajor.LostFocus

        SetGridSpacingMajor()

    End Sub

    ''' <summary>
    ''' Values below 1 become 1 and the box is rewritten, so 0.5 shows as "1". Text that fails to
    ''' parse is replaced by the current working value in "000" format.
    ''' </summary>
    Private Sub SetGridSpacingMajor()

        Dim newValueMajor As Double

        If Double.TryParse(txGridSpacingMajor.Text, newValueMajor) Then
            If newValueMajor < MinGridSpacing Then
                newValueMajor = MinGridSpacing
                txGridSpacingMajor.Text = CStr(newValueMajor)
            End If
            _displayOptions.GridSpacingMajor = newValueMajor
        Else
            txGridSpacingMajor.Text = _displayOptions.GridSpacingMajor.ToString("000")
        End If
    End Sub
    Private Sub txGridSpacingMinor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txGridSpacingMinor.LostFocus

        SetGridSpacingMinor()

    End Sub

    ''' <summary>
    ''' Unlike the major spacing, exactly 0 is kept as entered. A value of 0.4 becomes 1, and so
    ''' does -2.
    ''' </summary>
    Private Sub SetGridSpacingMinor()

        Dim newValueMinor As Double

        If Double.TryParse(txGridSpacingMinor.Text, newValueMinor) Then
            If newValueMinor <> 0 AndAlso newValueMinor < MinGridSpacing Then
                newValueMinor = MinGridSpacing
                txGridSpacingMinor.Text = CStr(newValueMinor)
            End If
            _displayOptions.GridSpacingMinor = newValueMinor
        Else
            txGridSpacingMinor.Text = _displayOptions.GridSpacingMinor.ToString("000")
        End If
    End Sub

    ''' <summary>
    ''' Double.TryParse only decides whether the text is usable; the stored number comes from
    ''' MetricVal on the same text. A result of 0.0004 is raised to 0.001 and shown as "00.001", and
    ''' text that fails to parse is reverted.
    ''' </summary>
    Private Sub SetMeshDeviation()

        Dim newValue As Double

        If Double.TryParse(txMeshDeviation.Text, newValue) Then

            newValue = MetricVal(False, txMeshDeviation.Text, False, NumberType.Linear)

            If newValue < MinMeshDeviation Then
                newValue = MinMeshDeviation
                txMeshDeviation.Text = newValue.ToString("00.000")
            End If

            _displayOptions.MeshDeviation = newValue

        Else
            txMeshDeviation.Text = _displayOptions.MeshDeviation.ToString("00.000")
        End If

    End Sub

    Private Sub txMeshDeviation_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txMeshDeviation.LostFocus

        SetMeshDeviation()

    End Sub

    ''' <summary>
    ''' Same pattern as mesh deviation, but with both bounds: 0.5 becomes 1 ("01.000") and 15
    ''' becomes 10 ("10.000").
    ''' </summary>
    Private Sub SetPointSize()

        Dim newValue As Double

        If Double.TryParse(txPointSize.Text, newValue) Then

            newValue = MetricVal(False, txPointSize.Text, False, NumberType.Linear)

            If newValue < MinPointSize Then
                newValue = MinPointSize
                txPointSize.Text = newValue.ToString("00.000")
            ElseIf newValue > MaxPointSize Then
                newValue = MaxPointSize
                txPointSize.Text = newValue.ToString("00.000")
            End If

            _displayOptions.PointSize = newValue

        Else
            txPointSize.Text = _displayOptions.PointSize.ToString("00.000")
        End If

    End Sub

    Private Sub txPointSize_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txPointSize.LostFocus

        SetPointSize()

    End Sub

    Private Sub txProbeTransparency_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txProbeTransparency.LostFocus

        SetProbeTranparency()

    End Sub

    ''' <summary>
    ''' Clamps to 0–0.9 after MetricVal, so 1.5 becomes 0.9 shown as "0.90" and -0.2 becomes 0 shown
    ''' as "0.00". Text that fails to parse reverts to the working value.
    ''' </summary>
    Private Sub SetProbeTranparency()

        Dim newValue As Double

        If Double.TryParse(txProbeTransparency.Text, newValue) Then

            newValue = MetricVal(False, txProbeTransparency.Text, False, NumberType.Linear)

            If newValue < MinProbeTransparency Then
                newValue = MinProbeTransparency
                txProbeTransparency.Text = newValue.ToString("0.00")
            ElseIf newValue > MaxProbeTransparency Then
                newValue = MaxProbeTransparency
                txProbeTransparency.Text = newValue.ToString("0.00")
            End If

            _displayOptions.ProbeTransparency = newValue

        Else
            txProbeTransparency.Text = _displayOptions.ProbeTransparency.ToString("0.00")
        End If

    End Sub

End Class
