' Edits a CADCompareParameters object and the shared band settings in
' CADProgramSettings.AppSettings.SetUp through a dialog. The constructor wraps the two picture
' boxes in PlotObjects and sets the captions. Load copies the eight stored band percentages and
' colours into the BandsAbove and BandsBelow controls, draws the ruler and calls UpdateParameters
' to put the parameters into the controls. After that, control handlers write their values
' straight back into the parameters, and band edits also go into the shared settings, followed by
' ErrorBandsChanged. The _initialising flag makes the radio button and link handlers ignore events
' raised while controls are filled in code.
Imports Velvovex.A3DCommonUI
Imports Velvovex.A3DUtilities

Friend Class fmCompareSettings
#Region "Member variables"
    ''' <summary>
    ''' Starts True so the band/shade radio buttons and the link checkbox ignore events raised by
    ''' the designer code and during Load; UpdateParameters sets it again while it refills the
    ''' controls.
    ''' </summary>
    Private _initialising As Boolean = True
    Private _CADSystem As CADSystem
    ''' <summary>
    ''' Drawing surfaces over pbScale (the tolerance ruler) and pbShades (the colour shade strip);
    ''' both are Nothing until the constructor assigns them after InitializeComponent.
    ''' </summary>
    Private _poScale As PlotObject, _poShades As PlotObject
    ''' <summary>
    ''' Handlers write into this instance directly, so changes take effect without a confirm step;
    ''' tbOK only closes the form.
    ''' </summary>
    Private _compareParameters As CADCompareParameters
#End Region

#Region "Construction and disposal"
    Friend Sub New(CADSystem As CADSystem, compareParameters As CADCompareParameters)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _CADSystem = CADSystem
        _compareParameters = compareParameters
        _poScale = New PlotObject("CADERRScale", pbScale, Velvovex.GlobalTypes.CartesianPlane.XY)
        _poShades = New PlotObject("CADERRShade", pbShades, Velvovex.GlobalTypes.CartesianPlane.XY)
        cbApplyScope.SelectedIndex = 0
        MakeTop()
        SetText(rbUseBands, 1653, False) 'Use bands
        SetText(llAbove, 1657, False) 'above
        SetText(llBelow, 1658, False) 'below
        SetText(rbUseShades, 1659, False) 'Use shades
        SetText(llMinus1Tol, 1660, False) '-1 tol
        SetText(llPlus1Tol, 1661, False) '+1 tol
        SetText(ckLinked, 1662, False) 'Link
        SetAllText(Me, Nothing) 'change languages
    End Sub

    'UPGRADE_WARNING: Event pbScale.Paint may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub pbScale_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pbScale.Paint
        ' Paint can be raised before the constructor has created _poScale, so drawing is skipped
        ' until then.
        If _poScale IsNot Nothing Then
            _poScale.Draw(e.Graphics)
        End If
    End Sub

    'UPGRADE_WARNING: Event pbShades.Paint may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub pbShades_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pbShades.Paint
        ' Same guard as pbScale_Paint, for the shade strip.
        If _poShades IsNot Nothing Then
            _poShades.Draw(e.Graphics)
        End If
    End Sub
#End Region

#Region "Event handlers"
    'UPGRADE_WARNING: Event fmErrScale.Load may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub fmErrScale_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim settings As CAD_Settings = CADProgramSettings.AppSettings.SetUp
        'Colour bands
        For i = 0 To 7
            BandsAbove.BandPercent(i) = settings.BandPercentages(i).Above
            BandsBelow.BandPercent(i) = settings.BandPercentages(i).Below
            BandsAbove.BandColour(i) = settings.BandErrorColours(i).Above
            BandsBelow.BandColour(i) = settings.BandErrorColours(i).Below
        Next
        ' Only drops the local reference; the settings object stays in CADProgramSettings.
        settings = Nothing
        'Populate the scalebar
        Me.BuildScale()
        'Initialise our UI to match the preferences where appropriate. Do this now, so that action handlers that are about to be wired up
        'can inspect the values and react accordingly. We disable handlers with _initialisisng.
        UpdateParameters(_compareParameters)
        _initialising = False
    End Sub
#End Region

#Region "UpdateUI"
    ''' <summary>
    ''' Refills every control from value and makes value the edited object, so it can also be called
    ''' while the form is open. Any exception is shown in a message box and not passed on, and the
    ''' Finally block clears _initialising on every path.
    ''' </summary>
    Public Sub UpdateParameters(value As CADCompareParameters)
        Try
            _initialising = True
            _compareParameters = value
            'Error scale
            Dim sliderPosition As Integer
            ' Maps the error scale logarithmically over three decades onto the slider: position =
            ' Maximum * log10(ErrorScale) / 3. With Maximum 300, a scale of 10 gives 100 and 1000
            ' gives 300. A scale of zero or below gives a non-finite value that CInt rejects with
            ' an OverflowException, which the Catch reports.
            sliderPosition = CInt(trErrorScale.Maximum * ((Math.Log10(_compareParameters.ErrorScale) - 0) / (3 - 0)))
            ' Clamping keeps scales outside the slider's range on an end position, because
            ' assigning an out-of-range Value to a TrackBar throws.
            sliderPosition = Math.Max(sliderPosition, trErrorScale.Minimum)
            sliderPosition = Math.Min(sliderPosition, trErrorScale.Maximum)
            ' Setting Value raises trErrorScale_ValueChanged when the position changes. That
            ' handler does not check _initialising, so it writes back the scale rounded to the
            ' slider step. For example, 15 becomes position 118 and then 10^(3*118/300), about
            ' 15.1.
            trErrorScale.Value = sliderPosition
            'Markup
            rbUseBands.Checked = _compareParameters.UseBands
            ' A stored width of 0 or less shows as 1, and the ValueChanged handler then saves that
            ' value to both the settings and the parameters.
            nuLineThickness.Value = Math.Max(1, _compareParameters.LineWidth)
            ' Redraws the shade strip from the current parameters before EnableShades switches the
            ' band controls on or off.
            ResetShades()
            EnableShades(_compareParameters.UseBands)
            ComboBoxHelper.Load(cbMarkupStyle, _compareParameters.MarkupStyle, True)
            ComboBoxHelper.Load(cbLabelCandidates, _compareParameters.PointLabelSource, True)
            ComboBoxHelper.Load(cbLabelSet, _compareParameters.PointLabelSet, True)
            txTolerance.Text = UIFormatting.FormatLinearValue(_compareParameters.Tolerance)
            ' If the loaded style matches no item, the first entry is chosen; the resulting
            ' SelectedIndexChanged stores that style and sets the panels.
            If cbMarkupStyle.SelectedIndex = -1 Then cbMarkupStyle.SelectedIndex = 0
            _compareParameters.LabelsChanged()
        Catch ex As Exception
            ErrorMessage.Show(Me, ErrorMessage.Options.None, ex, "Error Scale", ex.Message)
        Finally
            _initialising = False
        End Try
    End Sub
#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Checking ckLinked first relinks the two band controls through chkLinked_CheckedChanged,
    ''' unless loading is still in progress. SetDefaultBands then overwrites both sets and saves
    ''' them to the settings.
    ''' </summary>
    Private Sub cmdDefaults_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles bnRestoreDefaults.Click
        Me.ckLinked.Checked = True
        Me.SetDefaultBands()
    End Sub

    'UPGRADE_WARNING: Event fmErrScale.FormClosing may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub fmErrScale_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' A minimised or maximised window's Location is not its normal placement, so only the
        ' normal-state position is remembered.
        If Me.WindowState = System.Windows.Forms.FormWindowState.Normal Then
            CADProgramSettings.UserPreferences.ErrorScaleFormLocation = Me.Location
        End If
    End Sub

    Private Sub tbOK_Click(sender As Object, e As EventArgs) Handles tbOK.Click
        Me.Close()
    End Sub
#End Region

#Region "Private subroutines"
    ''' <summary>
    ''' Draws the fixed tolerance ruler into _poScale: a top line, 21 ticks from 0 to 2 tolerances
    ''' and three labels. Example: a 201-pixel-wide box gives w = 200, so ticks fall every 10 pixels
    ''' and the 1 tol tick is at x = 100.
    ''' </summary>
    Private Sub BuildScale()
        ' Populate the scale bar with lines
        Dim i As Integer ' line thickness index
        Dim j As Integer
        Dim lineLength As Integer ' height of line to build
        Dim w As Integer = pbScale.ClientRectangle.Width - 1 ' width of scale in pixels
        Dim k As Integer = pbScale.ClientRectangle.Height - 1 ' height of scale in pixels

        _poScale.DrawWidth = 1
        For j = 0 To w - 1
            _poScale.PSet(j, 0, Color.FromArgb(0, 0, 0))
        Next j
        For i = 0 To 20
            ' Ticks 0, 10 and 20 (0, 1 and 2 tol) are longest, covering rows 1 to 8; ticks 5 and
            ' 15 cover rows 1 to 5; the rest cover rows 1 to 3.
            Select Case (i Mod 10)
                Case 0 ' 0% tolerance
                    lineLength = 7
                Case 5 ' Half tolerance
                    lineLength = 4
                Case Else ' Normal line
                    lineLength = 2
            End Select
            For j = 0 To lineLength
                _poScale.PSet((i * w) / 20, j + 1, Color.FromArgb(0, 0, 0))
            Next j
        Next i
        ' Add ruler text
        _poScale.CurrentX = 0
        ' Text starts at row 9, just below the longest ticks.
        _poScale.CurrentY = 9
        _poScale.Print("0")
        ' The 9 and 8 pixel offsets move the middle and right labels left so they sit under their
        ' ticks instead of running past them.
        _poScale.CurrentX = (w / 2) - 9
        _poScale.CurrentY = 9
        _poScale.Print("1 tol")
        _poScale.CurrentX = w - 8
        _poScale.CurrentY = 9
        _poScale.Print("2")
    End Sub

    ''' <summary>
    ''' Resets both band sets to green for the first 50%, then red above or blue below for the next
    ''' 50%. It then saves all eight bands to the settings and notifies the parameters.
    ''' </summary>
    Private Sub SetDefaultBands()
        ' Program bands to default
        Dim i As Integer
        BandsAbove.BandPercent(0) = 50
        BandsAbove.BandColour(0) = Color.FromArgb(0, 255, 0)
        BandsAbove.BandPercent(1) = 50
        BandsAbove.BandColour(1) = Color.FromArgb(255, 0, 0)
        BandsBelow.BandPercent(0) = 50
        BandsBelow.BandColour(0) = Color.FromArgb(0, 255, 0)
        BandsBelow.BandPercent(1) = 50
        BandsBelow.BandColour(1) = Color.FromArgb(0, 0, 255)
        ' From band 2 onward, above and below keep the colour of band 1 and get 0%.
        For i = 2 To 7
            BandsAbove.BandColour(i) = BandsAbove.BandColour(1)
            BandsAbove.BandPercent(i) = 0
            BandsBelow.BandColour(i) = BandsBelow.BandColour(1)
            BandsBelow.BandPercent(i) = 0
        Next i
        'Populate underlying preference set
        Dim settings As CAD_Settings = CADProgramSettings.AppSettings.SetUp
        For i = 0 To 7
            settings.BandErrorColours(i).Above = CType(BandsAbove.BandColour(i), SerialisableColour)
            settings.BandErrorColours(i).Below = CType(BandsBelow.BandColour(i), SerialisableColour)
            settings.BandPercentages(i).Above = BandsAbove.BandPercent(i)
            settings.BandPercentages(i).Below = BandsBelow.BandPercent(i)
        Next i
        settings = Nothing
        _compareParameters.ErrorBandsChanged()
    End Sub

    ''' <summary>
    ''' Paints the shade strip column by column, mapping column j to an error fraction p = -1.1 +
    ''' 2.2 * j / w, so the strip runs from 1.1 tolerances below to just under 1.1 above. With w =
    ''' 220, j = 0 gives -1.1, j = 110 gives 0 and j = 219 gives about 1.09.
    ''' </summary>
    Private Sub ResetShades()
        Dim w As Integer = _poShades.PixelWidth
        Dim h As Integer = _poShades.PixelHeight
        Dim lineLength As Integer ' height of line to build
        Dim p As Double
        Dim c As Color

        For j As Integer = 0 To w - 1
            p = -1.1 + (j * 2.2) / w
            c = _compareParameters.GetColorShade(p, 1)
            For i As Integer = 0 To h - 1
                _poShades.PSet(j, i, c)
            Next
        Next

        ' Ticks sit at x = i * w / 22, which for i = 1, 11 and 21 falls at p = -1, 0 and +1 (x =
        ' 10, 110 and 210 when w = 220). These get half-height lines, i = 6 and 16 (p = ±0.5) get
        ' quarter-height lines, and the rest get an eighth. All are drawn down from row 0.
        For i As Integer = 1 To 21
            Select Case (i - 1) Mod 10
                Case 0 ' 0% tolerance
                    lineLength = h \ 2
                Case 5 ' Half tolerance
                    lineLength = h \ 4
                Case Else ' Normal line
                    lineLength = h \ 8
            End Select
            For j As Integer = 0 To lineLength
                _poShades.PSet((i * w) / 22, j, Color.Black)
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' Shared by both radio buttons. Returning to bands with Link checked relinks the band
    ''' controls, which copies the above percentages onto below, before UseBands is stored.
    ''' </summary>
    Private Sub rbUseBandsOrShades_click(eventSender As Object, eventArgs As EventArgs) Handles rbUseBands.Click, rbUseShades.Click
        If _initialising Then Exit Sub
        If rbUseBands.Checked AndAlso ckLinked.Checked Then
            LinkBandControls(True)
        End If
        _compareParameters.UseBands = rbUseBands.Checked
        EnableShades(rbUseBands.Checked)
    End Sub

    ''' <summary>
    ''' Notifies the parameters only while bands are in use.
    ''' </summary>
    Private Sub ResetColours(ByRef index As Integer, Optional ByRef DoOther As Boolean = True)
        If rbUseBands.Checked Then _compareParameters.ErrorBandsChanged()
    End Sub

    ''' <summary>
    ''' The band editors and the link checkbox are usable only in band mode, but the parameters are
    ''' told that bands changed in either mode.
    ''' </summary>
    Private Sub EnableShades(state As Boolean)
        BandsAbove.Enabled = state
        BandsBelow.Enabled = state
        ckLinked.Enabled = state
        _compareParameters.ErrorBandsChanged()
    End Sub

    ''' <summary>
    ''' Enter runs the same check as leaving the box; on failure the message is shown, but focus is
    ''' not held here.
    ''' </summary>
    Private Sub txTolerance_KeyDown(sender As Object, e As KeyEventArgs) Handles txTolerance.KeyDown
        If e.KeyCode = Keys.Enter Then
            ValidateTolerance()
        End If
    End Sub

    Private Sub txtTolerance_Validating(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txTolerance.Validating
        ' Cancelling keeps focus in the tolerance box until a valid value is entered.
        If Not ValidateTolerance() Then
            eventArgs.Cancel = True
        End If
    End Sub

#Region "Colour controls"
    ''' <summary>
    ''' Handles both band controls. All eight colour pairs are copied into the settings, not just
    ''' the edited one, so the settings match both controls after each change.
    ''' </summary>
    Private Sub BandsAbove_BandColourChange() Handles BandsAbove.BandColourChange, BandsBelow.BandColourChange
        Dim i As Integer
        For i = 0 To 7
            CADProgramSettings.AppSettings.SetUp.BandErrorColours(i).Above = BandsAbove.BandColour(i)
            CADProgramSettings.AppSettings.SetUp.BandErrorColours(i).Below = BandsBelow.BandColour(i)
        Next
        _compareParameters.ErrorBandsChanged()
    End Sub

    Private Sub BandsAbove_BandSizeChange() Handles BandsAbove.BandSizeChange, BandsBelow.BandSizeChange
        ' Loops over the settings array's own bounds, so each band control must hold at least as
        ' many bands as that array.
        For i As Integer = CADProgramSettings.AppSettings.SetUp.BandPercentages.GetLowerBound(0) To CADProgramSettings.AppSettings.SetUp.BandPercentages.GetUpperBound(0)
            CADProgramSettings.AppSettings.SetUp.BandPercentages(i).Above = BandsAbove.BandPercent(i)
            CADProgramSettings.AppSettings.SetUp.BandPercentages(i).Below = BandsBelow.BandPercent(i)
        Next
        _compareParameters.ErrorBandsChanged()
    End Sub

    Private Sub chkLinked_CheckedChanged(sender As Object, e As EventArgs) Handles ckLinked.CheckedChanged
        ' Ignored while controls are being filled in code.
        If _initialising Then Exit Sub
        LinkBandControls(ckLinked.Checked)
    End Sub

    ''' <summary>
    ''' Linking points each control at the other and copies the above percentages onto below so both
    ''' start equal; Refresh redraws the below control. Unlinking clears both references and leaves
    ''' the percentages as they are.
    ''' </summary>
    Private Sub LinkBandControls(link As Boolean)
        Dim i As Integer
        If link Then
            BandsAbove.LinkedControl = BandsBelow
            BandsBelow.LinkedControl = BandsAbove
            For i = 0 To 7
                BandsBelow.BandPercent(i) = BandsAbove.BandPercent(i)
            Next
            BandsBelow.Refresh()
        Else
            BandsAbove.LinkedControl = Nothing
            BandsBelow.LinkedControl = Nothing
        End If
    End Sub

    Private Sub trErrorScale_ValueChanged(sender As Object, e As EventArgs) Handles trErrorScale.ValueChanged
        Dim size As Double
        ' Inverse of the mapping in UpdateParameters: size = 10^(3 * Value / Maximum). With
        ' Maximum 300, position 150 gives about 31.6 and position 0 gives 1.
        size = Math.Pow(10, (3 - 0) * trErrorScale.Value / (trErrorScale.Maximum - 0))
        llWhiskerScale.Text = String.Format(MyLanguageFile.MsgString(5365, 0), size)
        _compareParameters.ErrorScale = size
    End Sub

    Private Sub Form_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' AndAlso binds tighter than OrElse, so this tests for Alt+F4 or Escape; the key is marked
        ' handled before closing.
        If e.KeyCode = Keys.F4 AndAlso e.Alt OrElse e.KeyCode = Keys.Escape Then
            e.Handled = True
            Me.Close()
        End If
    End Sub


    'UPGRADE_WARNING: Event cbMarkupStyle.SelectedIndexChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cbMarkupStyle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbMarkupStyle.SelectedIndexChanged
        ' Layout is suspended so the visibility changes cause a single layout pass when resumed.
        paMarkupStyleSettings.SuspendLayout()
        _compareParameters.MarkupStyle = ComboBoxHelper.GetSelectedValue(Of CADCompareMarkupStyle)(cbMarkupStyle)
        ' Whiskers and WhiskersOnly show the same panels, as do Labels and LabelsOnly. PointsOnly
        ' hides all four, and any other style leaves the panels as they were.
        Select Case _compareParameters.MarkupStyle
            Case CADCompareMarkupStyle.Whiskers
                paLabels.Visible = False
                paLineThickness.Visible = True
                paLabelFilter.Visible = False
                paWhiskers.Visible = True
            Case CADCompareMarkupStyle.WhiskersOnly
                paLabels.Visible = False
                paLineThickness.Visible = True
                paLabelFilter.Visible = False
                paWhiskers.Visible = True
            Case CADCompareMarkupStyle.Labels
                paLabels.Visible = True
                paLineThickness.Visible = True
                paLabelFilter.Visible = True
                paWhiskers.Visible = False
            Case CADCompareMarkupStyle.LabelsOnly
                paLabels.Visible = True
                paLineThickness.Visible = True
                paLabelFilter.Visible = True
                paWhiskers.Visible = False
            Case CADCompareMarkupStyle.PointsOnly
                paLineThickness.Visible = False
                paLabels.Visible = False
                paLabelFilter.Visible = False
                paWhiskers.Visible = False
        End Select
        paMarkupStyleSettings.ResumeLayout()
    End Sub

    Private Sub nuLineThickness_ValueChanged(sender As Object, e As EventArgs) Handles nuLineThickness.ValueChanged
        ' The width goes to the settings even when _compareParameters is not yet set.
        CADProgramSettings.AppSettings.SetUp.MarkupLineWidth = Convert.ToInt32(nuLineThickness.Value)
        ' This can be raised while the designer code sets the initial value, before the
        ' constructor assigns _compareParameters.
        If _compareParameters IsNot Nothing Then
            _compareParameters.LineWidth = Convert.ToInt32(nuLineThickness.Value)
        End If
    End Sub

    Private Sub cbLabelCandidates_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbLabelCandidates.SelectedIndexChanged
        _compareParameters.PointLabelSource = ComboBoxHelper.GetSelectedValue(Of CADComparePointLabelSource)(cbLabelCandidates)
    End Sub

    Private Sub cbLabelSet_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbLabelSet.SelectedIndexChanged
        _compareParameters.PointLabelSet = ComboBoxHelper.GetSelectedValue(Of CADComparePointLabelSet)(cbLabelSet)
    End Sub

#End Region

#End Region

#Region "Validation"

    ''' <summary>
    ''' Accepts the text only when it is numeric and MetricVal's length conversion gives 0 to 100
    ''' inclusive; only then is Tolerance stored and True returned. Anything else shows the message
    ''' and returns False, leaving Tolerance unchanged.
    ''' </summary>
    Private Function ValidateTolerance() As Boolean
        Dim t As Double
        If Utils.IsNumeric(txTolerance.Text) Then
            t = UIFormatting.MetricVal(True, txTolerance.Text, False, A3DUtilities.UIFormatting.NumberType.Lengths)
            If t >= 0 AndAlso t <= 100 Then
                _compareParameters.Tolerance = t
                Return True
            End If
        End If
        A3DMsgBox(MyLanguageFile.MsgString(3040, 0), MsgBoxStyle.OkOnly, Nothing) '"Please enter a tolerance between 0mm and 100mm"
        Return False
    End Function
#End Region

End Class
