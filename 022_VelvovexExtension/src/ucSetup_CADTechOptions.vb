' Provides a setup page that shows CAD point-fit debug display options and CAD output options as
' radio buttons and check boxes, and writes the user's choices back to the application settings.
' Initialise must run first: it sets the control captions, keeps the CAD system passed in as user
' data and loads every control from the settings. DoApplyChanges later validates, copies each
' control's state back into the same settings and hands the debug options to the kept CAD system.
' The CAD system reference is dropped when the handle is destroyed or the control is disposed.
Imports Velvovex.A3DUtilities

<System.ComponentModel.ToolboxItem(False)>
Friend Class ucSetup_CADTechOptions
    Inherits A3DCommonUI.ucSetupControl


#Region "Private Variables"

    ''' <summary>
    ''' Set only in Initialise, from the user data; used in DoApplyChanges to push the updated
    ''' options.
    ''' </summary>
    Private _CADSystem As CADSystem
    ''' <summary>
    ''' Read from the application setup settings in Initialise; DoApplyChanges writes the point-fit
    ''' values back through this field before passing it on.
    ''' </summary>
    Private _debugOptions As CADDebugOptions

#End Region

#Region "Setup/Tear Down"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Public Overrides Sub Initialise(ByVal userData As Object)

        ControlText.SetText(llPointDisplayHdr, 3243, False)
        ControlText.SetText(rbClosestPoint, 3244, False)
        ControlText.SetText(rbActualPoint, 3245, False)
        ControlText.SetText(rbActualAndClosestPoints, 3246, False)
        ControlText.SetText(ckShowApproachVectors, 3247, False)
        ControlText.SetText(llAlignmentOptions, 3248, False)
        ControlText.SetText(ckShowPointsAfter, 3249, False)
        ControlText.SetText(ckDrawLineBetweenPointsBeforeAndAfter, 3250, False)
        ControlText.SetText(ckShowBoundingBoxes, 3251, False)
        ControlText.SetText(ckShowPointsBefore, 3252, False)
        ControlText.SetText(ckShowAutoLinkPoints, 3253, False)
        ControlText.SetText(llCADOutputOptions, 4503, False)
        ControlText.SetText(ckDrawCurvesAsClosedWire, 4504, False)
        ControlText.SetText(ckDrawSurfacesAsClosedWire, 4505, False)
        ControlText.SetText(llOptions, 822, False)
        ControlText.SetText(ckEnableCADConverterForm, 4656, False)
        ControlText.SetText(ckShowProbeCentres, 4658, False)

        _CADSystem = TryCast(userData, CADSystem)
        _debugOptions = CADProgramSettings.AppSettings.SetUp.DebugOptions

        'Set The Point Display Radio Buttons
        rbClosestPoint.Checked = (_debugOptions.PointsFit.PointDisplay = CADTypes.PointDisplayOptions.SHOW_CLOSEST_POINT)
        ' Each radio button is checked only if the stored display value equals its own option, so
        ' a stored value matching none of the three leaves all of them unchecked.
        rbActualPoint.Checked = (_debugOptions.PointsFit.PointDisplay = CADTypes.PointDisplayOptions.SHOW_ACTUAL_POINT)
        rbActualAndClosestPoints.Checked = (_debugOptions.PointsFit.PointDisplay = CADTypes.PointDisplayOptions.SHOW_BOTH)

        ckShowApproachVectors.Checked = _debugOptions.PointsFit.ShowApproachVectors

        ckShowProbeCentres.Checked = _debugOptions.PointsFit.ShowProbeCentres

        ckShowAutoLinkPoints.Checked = _debugOptions.PointsFit.ShowAutoLinkPoints

        'Set The Alignment Check Boxes
        ckShowPointsBefore.Checked = _debugOptions.PointsFit.ShowPointsBefore
        ckShowPointsAfter.Checked = _debugOptions.PointsFit.ShowPointsAfter
        ckDrawLineBetweenPointsBeforeAndAfter.Checked = _debugOptions.PointsFit.DrawLineBetweenPointsBeforeAndAfter
        ckShowBoundingBoxes.Checked = _debugOptions.PointsFit.ShowBoundingBoxes

        'Set the CAD Debug Options
        ckEnableCADConverterForm.Checked = CADProgramSettings.AppSettings.SetUp.EnableCADConverterForm
        ckAllowNoVisualAlignment.Checked = CADProgramSettings.AppSettings.SetUp.AllowNoVisualAlignment
        ckDrawCurvesAsClosedWire.Checked = CADProgramSettings.AppSettings.SetUp.DrawCurvesAsClosedWire
        ckDrawSurfacesAsClosedWire.Checked = CADProgramSettings.AppSettings.SetUp.DrawSurfacesAsClosedWire

    End Sub


    ''' <summary>
    ''' Releases the CAD system reference when the window handle goes away, alongside the same step
    ''' in ControlDisposed.
    ''' </summary>
    Private Sub ucSetup_CADTechOptions_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        _CADSystem = Nothing
    End Sub

    Public Overrides Sub ControlDisposed()
        _CADSystem = Nothing
    End Sub

#End Region


#Region "Overridden Functions"

    ''' <summary>
    ''' Nothing needs undoing here because settings change only in DoApplyChanges.
    ''' </summary>
    Protected Overrides Sub DoCancelChanges()
    End Sub

    ''' <summary>
    ''' The reset runs before the check, so the resulting inError flag comes only from
    ''' HighlightControlsInError's return value.
    ''' </summary>
    Protected Overrides Sub DoValidateData(ByRef inError As Boolean)

        ResetControlsInError()

        inError = HighlightControlsInError()

    End Sub

    ''' <summary>
    ''' disableClose is never set here, so it keeps whatever value the caller passed in.
    ''' </summary>
    Protected Overrides Sub DoApplyChanges(ByRef inError As Boolean, ByRef disableClose As Boolean)

        'Validate the data
        DoValidateData(inError)

        ' Nothing is written when validation fails; otherwise all options are stored and then
        ' passed, with the system's CADInterface, to UpdateOptions.
        If (Not inError) Then
            
            'Set all of the new settings
            Select Case True

                ' Select Case True takes the first checked button in this order; if none is
                ' checked, PointDisplay keeps its previous value.
                Case rbClosestPoint.Checked
                    _debugOptions.PointsFit.PointDisplay = CADTypes.PointDisplayOptions.SHOW_CLOSEST_POINT

                Case rbActualPoint.Checked
                    _debugOptions.PointsFit.PointDisplay = CADTypes.PointDisplayOptions.SHOW_ACTUAL_POINT

                Case rbActualAndClosestPoints.Checked
                    _debugOptions.PointsFit.PointDisplay = CADTypes.PointDisplayOptions.SHOW_BOTH

            End Select

            _debugOptions.PointsFit.ShowApproachVectors = ckShowApproachVectors.Checked

            _debugOptions.PointsFit.ShowProbeCentres = ckShowProbeCentres.Checked

            _debugOptions.PointsFit.ShowAutoLinkPoints = ckShowAutoLinkPoints.Checked

            'Set The Alignment Check Boxes
            _debugOptions.PointsFit.ShowPointsBefore = ckShowPointsBefore.Checked
            _debugOptions.PointsFit.ShowPointsAfter = ckShowPointsAfter.Checked
            _debugOptions.PointsFit.DrawLineBetweenPointsBeforeAndAfter = ckDrawLineBetweenPointsBeforeAndAfter.Checked
            _debugOptions.PointsFit.ShowBoundingBoxes = ckShowBoundingBoxes.Checked

            'Set the CAD Debug Options
            CADProgramSettings.AppSettings.SetUp.EnableCADConverterForm = ckEnableCADConverterForm.Checked
            CADProgramSettings.AppSettings.SetUp.DrawCurvesAsClosedWire = ckDrawCurvesAsClosedWire.Checked
            CADProgramSettings.AppSettings.SetUp.DrawSurfacesAsClosedWire = ckDrawSurfacesAsClosedWire.Checked
            ' These four options are stored only in the setup settings and are not part of the
            ' debug options object passed to UpdateOptions.
            CADProgramSettings.AppSettings.SetUp.AllowNoVisualAlignment = ckAllowNoVisualAlignment.Checked
                
            'Update the options on the com interface
            _CADSystem.UpdateOptions(_debugOptions, _CADSystem.CADInterface)

        End If

    End Sub
#End Region

End Class
