' Defines an offline probe from a stylus diameter, a stylus length, A and B head angles, a probe
' type, a star-stylus option and free-text extra components, and builds either one CADProbe or a
' set of five. Editing any of these inputs rebuilds the suggested probe name through SetName. OK
' and Add both run ValidateData, which turns the labels of bad fields red, and then CreateProbes,
' which fills the public Probes list. OK closes the form and leaves Probes for the caller to read.
' Add passes Probes to AddProbes listeners and then clears it, so the form can stay open. Option
' Compare Text makes VB string equality here case-insensitive, so the "NaN" check also matches
' "nan".
Option Compare Text

Imports Velvovex.DME
Imports Velvovex.A3DCommonUI
Imports Velvovex.A3DUtilities
Imports Velvovex.GlobalTypes
Imports System.Windows.Forms

Friend Class fmOfflineProbe
  Inherits BaseForm

  ''' <summary>
  ''' The valid characters for stylus length for the flush probe will be "0123456789+-.".
  ''' </summary>
  Private Const validNumericChars As String = "0123456789+-."

  ''' <summary>
  ''' Raised by Add with the probes just built, and with whether they form a star set.
  ''' </summary>
  Public Event AddProbes(probes As List(Of CADProbe), sameStar As Boolean)
  ''' <summary>
  ''' Stays Nothing until Load runs. After OK it holds the probes for the caller to read, and it is
  ''' emptied by Cancel.
  ''' </summary>
  Public Probes As List(Of CADProbe)
  Public SameStar As Boolean
  ''' <summary>
  ''' Holds the labels flagged in the current ValidateData pass. It is rebuilt on each pass, and the
  ''' count of its entries decides the result.
  ''' </summary>
  Private _controlsInError As List(Of Control)
  Private _probeManager As CADProbeManager
  ''' <summary>
  ''' Holds the trimmed extra-component text. It is kept in sync by txOtherComponents_TextChanged
  ''' and passed into every generated name.
  ''' </summary>
  Private _otherComponents As String = ""

  Public Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
  End Sub

  ''' <summary>
  ''' Setting the text boxes and combo selections below fires PropertyChanged and SetName before
  ''' Load has run. SetName only reads controls and _otherComponents, so those calls are harmless
  ''' this early.
  ''' </summary>
  Public Sub New(probeManager As CADProbeManager, probe As CMMProbe)
    InitializeComponent()
    _probeManager = probeManager

    MakeTop()

    ControlText.SetAllText(Me, Nothing)

    Dim listA As New List(Of String)
    ' Fills the A choices from the configured minimum up to the maximum with the configured step,
    ' each as one decimal. For example, a minimum of 0, a maximum of 90 and a step of 7.5 give
    ' "0.0", "7.5" … "90.0".
    For i As Double = CADProgramSettings.AppSettings.SetUp.HeadIndex_AMin To CADProgramSettings.AppSettings.SetUp.HeadIndex_AMax Step CADProgramSettings.AppSettings.SetUp.HeadIndex_AStep
      listA.Add(i.ToString("0.0"))
    Next i
    Me.cbAPos.Items.AddRange(listA.ToArray)

    Dim listB As New List(Of String)
    For i As Double = CADProgramSettings.AppSettings.SetUp.HeadIndex_BMin To CADProgramSettings.AppSettings.SetUp.HeadIndex_BMax Step CADProgramSettings.AppSettings.SetUp.HeadIndex_BStep
      listB.Add(i.ToString("0.0"))
    Next i
    Me.cbBPos.Items.AddRange(listB.ToArray)

    If probe IsNot Nothing Then
      Me.txStylusDiameter.Text = probe.StylusDiameter.ToString("0.0")
      Me.txStylusLength.Text = GetLengthFromProbeName(probe.Name).ToString("00.0#")

      ' An existing probe's angles are selected by matching the same "0.0" text used for the
      ' items, so only angles that fall on the configured step grid can match.
      ComboBoxHelper.SetSelectedItem(Me.cbAPos, probe.NominalAB.AAxisDeg.ToString("0.0"), 0, Nothing)
      ComboBoxHelper.SetSelectedItem(Me.cbBPos, probe.NominalAB.BAxisDeg.ToString("0.0"), 0, Nothing)

      ' Sets _otherComponents before the text box is filled, so the name rebuilt by the
      ' TextChanged handler already includes it.
      SetOtherComponentsFromProbeName(probe.Name)
      Me.txOtherComponents.Text = _otherComponents

    Else
      Me.txStylusDiameter.Text = UIFormatting.FormatLinearValue(1.0)
      Me.txStylusLength.Text = UIFormatting.FormatLinearValue(20.0)
      ComboBoxHelper.SetSelectedItem(Me.cbAPos, "0.0", 0, Nothing)
      ComboBoxHelper.SetSelectedItem(Me.cbBPos, "0.0", 0, Nothing)
      Me.txOtherComponents.Text = ""
    End If
    ControlText.Tooltip(Me.txOtherComponents, 4260, Me.ToolTip1)

  End Sub

  Private Sub fmOfflineProbe_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    ' Location and size are stored only in the Normal window state, so maximized or minimized
    ' bounds are never saved as preferences.
    If Me.WindowState = FormWindowState.Normal Then
      CADProgramSettings.UserPreferences.OfflineProbeFormLocation = Me.Location
      CADProgramSettings.UserPreferences.OfflineProbeFormSize = Me.Size
    End If
  End Sub

  Private Sub fmOfflineProbe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    ' Probes and _controlsInError are created here rather than in the constructor. Until then,
    ' ControlInError would skip its add because the list is Nothing.
    Me.Probes = New List(Of CADProbe)
    ComboBoxHelper.Load(Of OfflineProbeTypes)(Me.cbProbeType, OfflineProbeTypes.Offline_Flush_40mm, True)

    Me._controlsInError = New List(Of Control)
    Me.CausesValidation = True

    SetName()
    ' Validating at load time marks fields that already fail, for example when the generated name
    ' matches an existing probe.
    ValidateData()

  End Sub

  Private Sub tbCancel_Click(sender As Object, e As EventArgs) Handles tbCancel.Click
    Me.Probes = New List(Of CADProbe)
    Me.DialogResult = DialogResult.Cancel
    Me.Close()
  End Sub

  Private Sub tbOK_Click(sender As Object, e As EventArgs) Handles tbOK.Click
    If ValidateData() Then
      CreateProbes()
      ' CreateProbes leaves Probes empty after a duplicate probe or an exception, so the dialog
      ' stays open for correction.
      If Probes.Count > 0 Then
        Me.DialogResult = DialogResult.OK
        Me.Close()
      End If
    End If
  End Sub

  Private Sub tbAdd_Click(sender As Object, e As EventArgs) Handles tbAdd.Click
    If ValidateData() Then
      CreateProbes()
      If Probes.Count > 0 Then
        RaiseEvent AddProbes(Probes, SameStar)
        ' after raise event , remove all from this list otherwise it will add it again.
        Probes.Clear()
      End If
    End If
  End Sub

  Private Function ValidateData() As Boolean
    Dim d As Double

    ResetControlsInError()

    ' The name is rejected when it is blank or when the probe manager already knows it.
    If String.IsNullOrWhiteSpace(Me.txProbeName.Text) OrElse
       String.IsNullOrWhiteSpace(Me.txProbeName.Text.Trim) OrElse
       _probeManager.ProbeNameExists(Me.txProbeName.Text) Then
      ControlInError(llProbeName)
    End If

    If Not Double.TryParse(txStylusDiameter.Text, d) Then ControlInError(llStylusDiameter)
    If Not Double.TryParse(txStylusLength.Text, d) Then ControlInError(llStylusLength)
    ' Double.TryParse accepts "NaN", and GetLengthFromProbeName returns NaN when a name has no "L:
    ' ", so that text must be rejected separately.
    If Me.txStylusLength.Text = "NaN" Then ControlInError(llStylusLength)

    Dim pos As Double

    ' Each combo needs a selection whose item text parses. CreateProbes relies on this, since it
    ' calls Double.Parse on the same item without a guard.
    If Me.cbAPos.SelectedIndex < 0 OrElse Not Double.TryParse(Me.cbAPos.Items(Me.cbAPos.SelectedIndex).ToString, pos) Then ControlInError(llAPos)
    If Me.cbBPos.SelectedIndex < 0 OrElse Not Double.TryParse(Me.cbBPos.Items(Me.cbBPos.SelectedIndex).ToString, pos) Then ControlInError(llBPos)

    If Me._controlsInError.Count > 0 Then
      HighlightControlsInError()
      Return False
    Else
      Return True
    End If

  End Function

  ''' <summary>
  ''' Builds probes from the validated fields. Any exception is shown in a message box and leaves
  ''' Probes empty or partly filled.
  ''' </summary>
  Private Sub CreateProbes()
    Me.Probes.Clear()

    Try
      Dim mmOfflineType As CMMProbe.ProbeTypes = CMMProbe.ProbeTypes.Offline_Flush_40mm
      Dim cadOfflineType As OfflineProbeTypes = ComboBoxHelper.GetSelectedValue(Of OfflineProbeTypes)(cbProbeType)
      ' Maps the form's offline type to the probe manager's type. Offline_Flush_Star maps to
      ' ACR_Ground, and any value not listed keeps the Offline_Flush_40mm default.
      Select Case cadOfflineType
        Case OfflineProbeTypes.Offline_Flush_40mm
          mmOfflineType = CMMProbe.ProbeTypes.Offline_Flush_40mm
        Case OfflineProbeTypes.Offline_Flush_Star
          mmOfflineType = CMMProbe.ProbeTypes.ACR_Ground
        Case OfflineProbeTypes.Offline_Six_station_CRP
          mmOfflineType = CMMProbe.ProbeTypes.Six_station_CRP
        Case OfflineProbeTypes.Offline_Unknown
          mmOfflineType = CMMProbe.ProbeTypes.Ambiguous
        Case Else
      End Select

      Dim probeName As String = Me.txProbeName.Text

      ' Note that the touch direction vector used by the Probe Manager is 180 degrees opposite to that used in the virtual A and B axes.
      Dim stylusDia As Double = UIFormatting.MetricVal(True, Me.txStylusDiameter.Text, False, UIFormatting.NumberType.Linear)
      Dim stylusLength As Double = UIFormatting.MetricVal(True, Me.txStylusLength.Text, False, UIFormatting.NumberType.Linear)
      Dim a As Double = Double.Parse(s:=Me.cbAPos.Items(Me.cbAPos.SelectedIndex).ToString)
      Dim b As Double = Double.Parse(s:=Me.cbBPos.Items(Me.cbBPos.SelectedIndex).ToString)

      ' The stylus vector starts pointing down -Z. It is turned about X by the A angle and then
      ' about Z by the B angle. Rotations do not commute, so swapping these two calls would change
      ' the direction.
      Dim dir As New Vector(0, 0, -1)
      dir.Rotate(Vector.VectorAxis.XAxis, a * 0.017453292519943295)
      dir.Rotate(Vector.VectorAxis.ZAxis, b * 0.017453292519943295)

      ' The diameter is passed halved; for example, a diameter of 1.0 is passed as 0.5.
      Dim theProbe As New CADProbe(
        probeName,
        mmOfflineType,
        CMMProbe.AlignmentOptionEnum.Default_alignment_option,
        stylusDia / 2.0,
        stylusLength,
        dir,
        a, b)

      ' The stylus name is generated with NaN in place of both angles. SetName passes the real A
      ' and B values instead.
      theProbe.StyusName = CADProbe.GenerateProbeName(
        CType(-1, ProbeManager.StylusDirectionEnum),
        stylusDia,
        stylusLength,
        Double.NaN,
        Double.NaN,
        _otherComponents)
      ' A probe that already exists is reported and nothing is added, so the OK and Add handlers
      ' see an empty list.
      If _probeManager.ProbeExists(theProbe) Then
        A3DMsgBox(MyLanguageFile.MsgString(3096, 0), MsgBoxStyle.Information, Nothing)
        Exit Sub
      End If
      ' Without the star option a single probe is added. With it, theProbe itself is not added.
      ' Instead, five copies are derived from it with stylus vectors +X, -X, +Y, -Y and -Z.
      If Not ckStarStylus.Checked Then
        SameStar = False
        Me.Probes.Add(theProbe)
      Else
        SameStar = True
        ' The suffix is appended before the copies are made, so every derived probe is built from
        ' the suffixed name.
        theProbe.StyusName = $"{theProbe.StyusName} {MyLanguageFile.MsgString(4607, 0)}"
        Dim newProbe As New CADProbe(ProbeManager.StylusDirectionEnum.RightTouch, theProbe, _otherComponents)
        newProbe.ChangeStylusVector(New Vector(1, 0, 0))
        Me.Probes.Add(newProbe)
        newProbe = New CADProbe(ProbeManager.StylusDirectionEnum.LeftTouch, theProbe, _otherComponents)
        newProbe.ChangeStylusVector(New Vector(-1, 0, 0))
        Me.Probes.Add(newProbe)
        newProbe = New CADProbe(ProbeManager.StylusDirectionEnum.ForwardTouch, theProbe, _otherComponents)
        newProbe.ChangeStylusVector(New Vector(0, 1, 0))
        Me.Probes.Add(newProbe)
        newProbe = New CADProbe(ProbeManager.StylusDirectionEnum.BackTouch, theProbe, _otherComponents)
        newProbe.ChangeStylusVector(New Vector(0, -1, 0))
        Me.Probes.Add(newProbe)
        newProbe = New CADProbe(ProbeManager.StylusDirectionEnum.UpTouch, theProbe, _otherComponents)
        newProbe.ChangeStylusVector(New Vector(0, 0, -1))
        Me.Probes.Add(newProbe)
      End If

    Catch ex As Exception
      Call ErrorMessage.Show(Me, ErrorMessage.Options.Use_OK_Button, ex, "Offline Probe Manager", ex.Message)
    End Try
  End Sub

  Private Sub ControlInError(theControl As Control)
    If Me._controlsInError IsNot Nothing Then
      Me._controlsInError.Add(theControl)
    End If
  End Sub

  Private Sub ResetControlsInError()
    ' Starts the error list fresh on each validation pass, so fields corrected since the last pass
    ' are no longer flagged.
    Me._controlsInError = New List(Of Control)
    ResetForegroundColour(Me.Controls)
  End Sub

  ''' <summary>
  ''' Recurses only into GroupBox and Panel children, so controls inside any other container keep
  ''' whatever colour they had.
  ''' </summary>
  Private Sub ResetForegroundColour(controls As Control.ControlCollection)
    For Each ctrl As Control In controls
      ctrl.ForeColor = Me.ForeColor
      If TypeOf ctrl Is GroupBox OrElse TypeOf ctrl Is Panel Then
        ResetForegroundColour(ctrl.Controls)
      End If
    Next
  End Sub

  Private Function HighlightControlsInError() As Boolean
    For Each c As Control In Me._controlsInError
      c.ForeColor = Color.Red
      HighlightControlsInError = True
    Next
  End Function

  ''' <summary>
  ''' Parse failures leave the value at 0, and an unselected angle stays 0. A name is therefore
  ''' still produced while a field is invalid, and ValidateData flags that field separately.
  ''' </summary>
  Private Sub SetName()
    Try

      Dim d As Double
      Dim l As Double
      Dim a As Double
      Dim b As Double

      Double.TryParse(Me.txStylusDiameter.Text, d)
      Double.TryParse(Me.txStylusLength.Text, l)

      If Me.cbAPos.SelectedIndex >= 0 Then Double.TryParse(Me.cbAPos.Items(Me.cbAPos.SelectedIndex).ToString, a)
      If Me.cbBPos.SelectedIndex >= 0 Then Double.TryParse(Me.cbBPos.Items(Me.cbBPos.SelectedIndex).ToString, b)

      Me.txProbeName.Text = CADProbe.GenerateProbeName(
        CType(-1, ProbeManager.StylusDirectionEnum),
        d,
        l,
        a,
        b,
        _otherComponents)

    Catch ex As Exception
    End Try
  End Sub

  Private Sub fmFindOptions_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
    If e.KeyCode = Keys.Escape Then Me.Close()
  End Sub

  Private Sub PropertyChanged(sender As Object, e As EventArgs) Handles txStylusLength.TextChanged,
                                                                      txStylusDiameter.TextChanged,
                                                                      cbAPos.SelectedIndexChanged,
                                                                      cbBPos.SelectedIndexChanged

    SetName()
  End Sub

  ''' <summary>
  ''' Any committed type change re-enables the star option, whatever type is chosen.
  ''' </summary>
  Private Sub cbProbeType_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cbProbeType.SelectionChangeCommitted
    Dim cadOfflineType As OfflineProbeTypes = ComboBoxHelper.GetSelectedValue(Of OfflineProbeTypes)(cbProbeType)
    ckStarStylus.Enabled = True
  End Sub

  Private Sub txOtherComponents_TextChanged(sender As Object, e As EventArgs) Handles txOtherComponents.TextChanged
    ' Trimming here means leading or trailing spaces never reach the generated names.
    _otherComponents = txOtherComponents.Text.Trim()
    SetName()
  End Sub

  ''' <summary>
  ''' Takes everything after the number that follows "B: ", or "L: " when there is no "B: ", as the
  ''' extra components. For example, "L: 20.0 Ext" gives "Ext": the scan stops at the space after
  ''' "20.0". When neither marker is found, the result stays empty.
  ''' </summary>
  Private Sub SetOtherComponentsFromProbeName(probeName As String)
    _otherComponents = ""
    If Not String.IsNullOrEmpty(probeName) Then
      Try
        ' Find either the L or the B...
        Dim lDigitIndex As Integer = probeName.IndexOf("B: ")
        If lDigitIndex < 0 Then lDigitIndex = probeName.IndexOf("L: ")
        If lDigitIndex < 0 Then
          'Fail
        Else
          ' Find the first character that isn't a valid digit...
          Dim endDigitindex As Integer = lDigitIndex + 3
          While endDigitindex < probeName.Length
            Dim c As Char = probeName(endDigitindex)
            ' The number ends at the first whitespace or any character outside validNumericChars.
            If Char.IsWhiteSpace(c) OrElse
              Not validNumericChars.Contains(c) Then
              Exit While
            End If
            endDigitindex += 1
          End While
          ' Now get the substring after the length digits...
          _otherComponents = probeName.Substring(endDigitindex).Trim()
        End If
      Catch ex As Exception
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Get a length value from an offline probe name
  ''' </summary>
  ''' <param name="probeName"></param>
  ''' <returns></returns>
  Private Function GetLengthFromProbeName(probeName As String) As Double
    ' An empty name gives the 20.0 default. A name without "L: " gives NaN, which ValidateData
    ' rejects once it is shown in the length box.
    If String.IsNullOrEmpty(probeName) Then Return 20.0
    Dim length As Double = 20.0
    Try
      Dim lDigitIndex As Integer = probeName.IndexOf("L: ")
      If lDigitIndex < 0 Then Return Double.NaN
      ' Find the first character that isn't a valid digit...
      Dim endDigitindex As Integer = lDigitIndex + 3
      Dim lenDigits As String = ""
      While endDigitindex < probeName.Length
        Dim c As Char = probeName(endDigitindex)
        If Char.IsWhiteSpace(c) OrElse
         Not validNumericChars.Contains(c) Then
          Exit While
        End If
        lenDigits &= c
        endDigitindex += 1
      End While
      ' When no digits follow "L: ", or MetricVal throws, the 20.0 default is returned.
      If lenDigits.Length > 0 Then
        length = UIFormatting.MetricVal(True, lenDigits, False, UIFormatting.NumberType.Linear)
      End If
    Catch ex As Exception
    End Try
    Return length
  End Function

End Class
