' Provides the CAD extension's user interface by registering setup pages, ribbon buttons, reports
' and the dockable CAD control with the host, and by showing the CAD view either as a floating
' form or docked. Loading a model starts at the control's LoadCADFile event, passes through
' confirmation prompts and file selection, then reaches ImportCADFile, which starts the import and
' shows a progress form. ImportFileCompleted then records the filename and refreshes the
' CAD-to-machine transform. Fields such as _currentFilename, _wptProperties.CADFilename, _fmCAD
' and _fmCADImport carry state between these steps. Points-fit helpers decide whether the measured
' actuals allow the model to be fitted, and CalculateMaxPointError reports per-feature deviations
' from that fit.
Option Compare Text
Option Explicit On

Imports Velvovex.A3DCore
Imports Velvovex.Instrumentation
Imports Velvovex3D
Imports Velvovex.A3DControls
Imports Velvovex.A3DUtilities
Imports Velvovex.GlobalTypes
Imports Velvovex.A3DCommonUI

Partial Public Class CADSystem
    Inherits Velvovex3D.ApplicationExtension
    Implements IDisposable
    Implements Velvovex.A3DCore.ICADManager
    Implements ICadCoordinateSystem

    ''' <summary>
    ''' Each group begins with an empty control whose key and parent path match the parent path used
    ''' by the pages after it. For example, key CADSettings under \AppSettings gives
    ''' \AppSettings\CADSettings, so that node is added before its children.
    ''' </summary>
    Public Overrides Sub AddSetupControls(Classification As String, _setupControls As SetupInfoList(Of ucSetupControlBase))
        DebugTracer.MyDebugTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)

        ' Reused in turn for the three parent paths below.
        Dim sctrlBaseCAD As String


        _setupControls.AddItem(Of ucSetup_EmptyControl)(Classification, "CADSettings", MyLanguageFile.MsgString(3256, 0), "\AppSettings", Nothing)

        sctrlBaseCAD = "\AppSettings\CADSettings"
        _setupControls.AddItem(Of ucSetup_CADDisplayOptions)(Classification, "CADDisplayOptions", MyLanguageFile.MsgString(3257, 0), sctrlBaseCAD, Me)
        _setupControls.AddItem(Of ucSetup_CADColours)(Classification, "CADColours", MyLanguageFile.MsgString(2549, 0), sctrlBaseCAD, Me)
        _setupControls.AddItem(Of ucSetup_CADOptions)(Classification, "CADOptions", MyLanguageFile.MsgString(822, 0), sctrlBaseCAD, Me)

        ' The tech-settings group node reuses the same label text as the application CAD settings
        ' node, but sits under \TechSettings.
        _setupControls.AddItem(Of ucSetup_EmptyControl)(Classification, "CADTechSettings", MyLanguageFile.MsgString(3256, 0), "\TechSettings", Nothing)

        sctrlBaseCAD = "\TechSettings\CADTechSettings"
        _setupControls.AddItem(Of ucSetup_CADTechOptions)(Classification, "CADTechOptions", MyLanguageFile.MsgString(822, 0), sctrlBaseCAD, Me)

        ' The diagnostics page goes straight under the existing \Diagnostics path, with no empty
        ' group node of its own.
        sctrlBaseCAD = "\Diagnostics"
        _setupControls.AddItem(Of ucSetup_CADDiagnostics)(Classification, "CADDiagnosticOptions", MyLanguageFile.MsgString(3258, 0), sctrlBaseCAD, Me)
    End Sub

    Public Overrides Sub AddUIElements(UIAddins As System.Collections.Generic.List(Of UIAddin))
        DebugTracer.MyDebugTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)
        'Add the button to the CAD Tools ribbon if it hasn't been done already
        If _CADControl.tsCADMeasureButtons.Items.Count = 0 Then
            _CADControl.tsCADMeasureButtons.Items.Add(_CADControl.tbEnableCAD)
        End If
        ' The same toolstrip instance is wrapped in a new UIAddin on every call, under the ID
        ' PID_Measure.
        UIAddins.Add(New UIAddin("PID_Measure", _CADControl.tsCADMeasureButtons))
        ' Records that the host has received the UI elements, for use by other members of the
        ' class.
        _uiElementsAdded = True
    End Sub

    ''' <summary>
    ''' Displays the CAD View Form, creating it if necessary
    ''' </summary>
    Private Sub CreateCADForm()
        Dim Sz As Size

        Try
            ' An already visible form is reused as is; only the colour and border below are
            ' reapplied.
            If IsFormVisible(_fmCAD) = False Then
                ' The form starts at 1x1. The real size comes from the saved preference here or,
                ' when none is saved, from the Shown handler.
                Sz = New Size(1, 1)
                _fmCAD = New fmCAD(Me, Sz)

                'Restore the window location
                If CADProgramSettings.UserPreferences.CADFormSize.IsEmpty = False Then
                    _fmCAD.Size = CADProgramSettings.UserPreferences.CADFormSize
                End If
                If CADProgramSettings.UserPreferences.CADFormLocation.IsEmpty = False Then
                    _fmCAD.Location = CADProgramSettings.UserPreferences.CADFormLocation
                Else
                    ' Without a saved location the form starts at the origin, and the Shown
                    ' handler then moves it to 64,64.
                    _fmCAD.Location = New Point(0, 0)
                End If
            End If

            ' Applied on every call, so a changed background setting reaches a form that is
            ' already open.
            _fmCAD.SetBackColour = CADProgramSettings.AppSettings.SetUp.DisplayColours.Background
            ' The border stays None until the Shown handler switches it to Sizable.
            _fmCAD.FormBorderStyle = FormBorderStyle.None

        Catch ex As Exception
            ErrorMessage.Show(Nothing, ErrorMessage.Options.None, MyLanguageFile.MsgString(361, 0), ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Form has been shown. Ensure its screen arrangement is consistent
    ''' </summary>

    Private Sub _fmCAD_Shown(sender As Object, e As EventArgs) Handles _fmCAD.Shown

        Try
            ' With no saved size or location, the form is sized to the screen size divided by 1.5
            ' and moved to 64,64. A size or location restored in CreateCADForm is kept. For
            ' example, a 1920x1080 screen gives 1280x720.
            Dim padM As New Size(CInt(Utils.GetScreenWidth() / 1.5), CInt(Utils.GetScreenHeight() / 1.5))

            If CADProgramSettings.UserPreferences.CADFormSize.IsEmpty Then _fmCAD.Size = padM
            If CADProgramSettings.UserPreferences.CADFormLocation.IsEmpty Then _fmCAD.Location = New Point(64, 64)

            _fmCAD.FormBorderStyle = FormBorderStyle.Sizable

            ' If an import is still running when the form appears, its progress form is brought
            ' back over the new owner.
            ShowCADImportFormIfBusy()
        Catch ex As Exception
            ErrorMessage.Show(Nothing, ErrorMessage.Options.None, MyLanguageFile.MsgString(361, 0), ex.Message)

        End Try

    End Sub

    Private Sub _fmCAD_VisibleChanged(sender As Object, e As EventArgs) Handles _fmCAD.VisibleChanged
        ' Runs on both hide and show, but only acts when the form has become visible.
        If IsFormVisible(_fmCAD) Then ShowCADImportFormIfBusy()
    End Sub

    Private Sub _fmCAD_FormClosing(sender As Object, e As FormClosingEventArgs) Handles _fmCAD.FormClosing
        ' A user close only hides the form and cancels the close, so the same instance is reused.
        ' Other close reasons are let through unchanged.
        If e.CloseReason = CloseReason.UserClosing Then
            _fmCAD.Visible = False
            e.Cancel = True
            CloseCADImportForm()
            ' Tells the dockable control it is no longer active, because the floating view has
            ' gone.
            _CADControl.MadeActive(False)
        End If
    End Sub


    ''' <summary>
    ''' Creates CAD reports
    ''' </summary>
    ''' <param name="reports">report list</param>
    Public Overrides Sub AddReports(reports As System.Collections.Generic.List(Of ReportBase))
        DebugTracer.MyDebugTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_CAD, TraceEventType.Information)

        ' Both reports are offered only when CAD compare is licensed; otherwise the list is left
        ' as passed in.
        If CType(A3D, A3DCoreApp).GlobalState.CADCompareLicenced Then

            Dim rpt As CADTabulatedPointsReport = New CADTabulatedPointsReport(Me)
            reports.Add(rpt)

            Dim rpt2 As CADGraphicDetailsReport = New CADGraphicDetailsReport(Me)
            reports.Add(rpt2)

        End If
    End Sub

    Public Overrides Sub AddDockableControls(ByVal dockableControls As List(Of ucDockableControl))
        dockableControls.Add(_CADControl)
    End Sub

    Private Sub CloseCADFile(theForm As Form)
        Try
            ' Geometry models are reset first, then the window title and viewer are cleared.
            Call VelvovexCAD.GeometryEngine_ResetModels()

            Dim theViewer As CADViewer
            theViewer = _CADInterface.GetCADViewer
            If theForm IsNot Nothing Then theForm.Text = "CAD"
            If theViewer IsNot Nothing Then theViewer.Clear()

            ' Must be tested before the filename is blanked below, so a revision is recorded only
            ' when a model was actually recorded.
            If _wptProperties.CADFilename <> "" Then
                'CT-304 Record removal of the model in the inspection info
                CType(A3D, A3DCoreApp).Insp.InspectionInfo.AddSystemRevision("CAD model removed", "")
            End If

            _wptProperties.CADFilename = ""
            _currentFilename = ""

        Catch ex As Exception
            ErrorMessage.Show(Nothing, ErrorMessage.Options.None, MyLanguageFile.MsgString(361, 0), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when no CAD workpiece exists, so callers can skip any null check.
    ''' </summary>
    Friend Function CADWorkpieceHasActuals() As Boolean
        If _CADWorkpiece IsNot Nothing Then
            Return _CADWorkpiece.HasActuals
        End If
        Return False
    End Function

    ''' <summary>
    ''' A blank filename or a missing viewer skips the import entirely, yet the inspection is still
    ''' marked modified below.
    ''' </summary>
    Private Sub ImportCADFile(filename As String, theForm As Form)
        Try
            Dim theViewer As CADViewer = _CADInterface.GetCADViewer()
            If theViewer IsNot Nothing Then
                If Not String.IsNullOrWhiteSpace(filename) Then
                    ' A running import is aborted and its progress form closed before a new one
                    ' starts, so only one import runs at a time.
                    If _CADImport.Busy Then
                        _CADImport.Abort()
                        CloseCADImportForm()
                    End If
                    ClearAnnotation()
                    Call VelvovexCAD.GeometryEngine_ResetModels()


                    theViewer.Clear()
                    _CADFileToLoad = filename
                    _CADControl.FileLoading(filename)

                    ' Set before ShowCADImportForm, which uses it for the CAD form title and to
                    ' initialise the progress form.
                    _currentFilename = filename
                    ' Shown before Load is called, so the progress form exists while the import
                    ' runs.
                    ShowCADImportForm()

                    _CADImport.Load(filename)


                End If
            End If

            CType(A3D, A3DCoreApp).Insp.Modified = True

        Catch ex As Exception
            ErrorMessage.Show(Nothing, ErrorMessage.Options.None, MyLanguageFile.MsgString(361, 0), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only a form that IsFormVisible reports as visible is closed and its field cleared.
    ''' </summary>
    Friend Sub CloseCADImportForm()
        If IsFormVisible(_fmCADImport) Then
            _fmCADImport.Close()
            _fmCADImport = Nothing
        End If
    End Sub

    Friend Sub ShowCADImportFormIfBusy()
        If _CADImport IsNot Nothing Then
            ' Prevents a second progress form from being created over one already showing.
            If _CADImport.Busy AndAlso IsFormVisible(_fmCADImport) = False Then
                ShowCADImportForm()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The owner is the floating CAD form if visible, otherwise the main UI form when the control
    ''' is docked and visible. With neither, no progress form is shown.
    ''' </summary>
    Private Sub ShowCADImportForm()
        Dim theForm As Form = Nothing

        If IsFormVisible(_fmCAD) Then
            _fmCAD.Text = _currentFilename
            theForm = _fmCAD
        Else
            If _CADControl.IsDocked AndAlso _CADControl.Visible Then
                theForm = A3D.MainUIForm
            End If
        End If

        ' Any earlier progress form is closed before a new one is created.
        CloseCADImportForm()

        If theForm IsNot Nothing Then
            _fmCADImport = New fmCADImport

            Dim posn As Point = Utils.GetScreenLocation(Utils.GetFormsMonitor(theForm))

            ' Centres the form using the owner's size offset from the monitor origin. For example,
            ' owner width 1000 and form width 400 give (1000-400)\2 = 300, so on a monitor at X
            ' 1920 the left edge is 2220.
            _fmCADImport.Left = (theForm.Width - _fmCADImport.Width) \ 2 + posn.X
            _fmCADImport.Top = (theForm.Height - _fmCADImport.Height) \ 2 + posn.Y

            _fmCADImport.Initialise(_currentFilename, _CADImport)
            _fmCADImport.Show(theForm)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when there is no viewer. On failure the viewer is cleared, but the current
    ''' filename is still stored and the transform refreshed.
    ''' </summary>
    Private Sub ImportFileCompleted(ByVal succeeded As Boolean)
        If _CADViewer IsNot Nothing Then
            Try
                If Not succeeded Then
                    _CADViewer.Clear()
                End If
                CloseCADImportForm()

                ' Each completed load resets the camera to the front view.
                View.Camera.ChangeOrientation(CameraOrientation.Front)

                _wptProperties.CADFilename = _currentFilename
                ' Called after the filename is stored on the workpiece properties.
                CADToMachineTransformUpdated(False)
                _CADControl.FileLoaded(_currentFilename)

            Catch ex As Exception
                A3DMsgBox(ex.Message, MsgBoxStyle.OkOnly, Nothing)
                ' After an error the current filename is dropped, but CADFilename keeps whatever
                ' was already assigned.
                _currentFilename = Nothing
            End Try

        End If
    End Sub


    ''' <summary>
    ''' Replaces the transform with a new Transform and clears the Set flag together, so the two
    ''' never disagree.
    ''' </summary>
    Private Sub InvalidateCADToMachineTransform()
        If _wptProperties IsNot Nothing Then
            _wptProperties.TransformCADToMachine = New Transform
            _wptProperties.TransformCADToMachineSet = False
        End If
    End Sub

    ''' <summary>
    ''' Hides the probe graphic and empties the current volume list; the models themselves are left
    ''' alone.
    ''' </summary>
    Friend Sub ClearAnnotation()
        _scene.Probe.Visible = False
        _currentVolumes.Clear()
    End Sub

    Private Function GetFilename(filename As String, dir As String) As String
        Dim cadFilename As String = Nothing
        Try
            ' The first filter entry combines all supported extensions, so it is the one offered
            ' first.
            Dim filterStr As String = "Supported Files (*.STP;*.STEP;*.IGS;*.IGES;*.BRP;*.BREP)|*.STP;*.STEP;*.IGS;*.IGES;*.BRP;*.BREP;"
            filterStr &= "|STEP files (*.STP;*.STEP)|*.STP;*.STEP"
            filterStr &= "|IGES files (*.IGS;*.IGES)|*.IGS;*.IGES"
            filterStr &= "|BREP files (*.brep)|*.brep"
            filterStr &= "|All files (*.*)|*.*"

            cadFilename = Velvovex.A3DUtilities.PathBrowser.GetFileForReading("Select CAD File", dir, filename, filterStr, True, True)
        Catch ex As Exception
            ErrorMessage.Show(Nothing, ErrorMessage.Options.None, MyLanguageFile.MsgString(361, 0), ex.Message)
        End Try


        ' Returns Nothing if the browser throws, after showing the error; callers test for blank
        ' before importing.
        Return cadFilename
    End Function


    Private Sub _CADControl_DockControl(dockState As Boolean, theControl As ucDockableControl) Handles _CADControl.DockControl
        ' The host is notified only when the control allows its dock state to change.
        If theControl.CanDockStateChange Then
            A3D.EventManager.RaiseEvent_DockControl(dockState, _CADControl)
        End If
    End Sub

    Private Sub _CADControl_Docked(sender As ucDockableControl, state As Boolean, cm As System.Windows.Forms.ContextMenuStrip) Handles _CADControl.Docked
        ' When docking, the view's user controls are taken out of the floating form and the form
        ' is hidden. When undocking, they are put back and the form is shown again.
        If state Then
            If _CADControl IsNot Nothing Then
                _CADControl.MadeActive(True)
                If IsFormVisible(_fmCAD) Then
                    _fmCAD.RemoveUserControls()
                    _fmCAD.Hide()
                End If
            End If
        Else
            _fmCAD.AddUserControls()
            ShowCADForm()
        End If
    End Sub

    Private Sub _CADControl_DoXYAlign(parentForm As Form) Handles _CADControl.DoXYAlign

        ' Alignment is refused once the workpiece has measured actuals.
        If CADWorkpieceHasActuals() Then
            Call A3DMsgBox(MyLanguageFile.MsgString(3100, 0), MsgBoxStyle.Information, Nothing)
            Return
        End If

        ' A disposed form is dropped so that a fresh one is built below. A live one is left as is,
        ' and no new form is opened.
        If _fmAlignCADToMachine IsNot Nothing Then
            If _fmAlignCADToMachine.IsDisposed Then
                _fmAlignCADToMachine = Nothing
            End If
        End If

        If _fmAlignCADToMachine Is Nothing Then
            If _CADViewer IsNot Nothing Then

                ' The current probe state is kept in _probeStateSaved before the probe is hidden
                ' for alignment.
                _probeStateSaved = _probeState
                _CADControl.SetProbeState(ProbeStates.Hide)

                ClearAnnotation()

                _fmAlignCADToMachine = New fmAlignCADToMachine(Me)
                'Restore the window location
                If CADProgramSettings.UserPreferences.XYAlignFormLocation.IsEmpty = False Then
                    Dim monitors() As Screen = System.Windows.Forms.Screen.AllScreens

                    ' The saved location is used only if it lies inside some monitor's working
                    ' area. Otherwise the form sits 8 pixels inside the parent's top-right corner,
                    ' e.g. parent Left 100, Width 1200 and form width 300 give X = 100 + 1200 -
                    ' 308 = 992.
                    Dim formPosition = Array.Find(monitors, Function(scr As Screen) scr.WorkingArea.Contains(CADProgramSettings.UserPreferences.XYAlignFormLocation))
                    If formPosition IsNot Nothing Then
                        _fmAlignCADToMachine.Location = CADProgramSettings.UserPreferences.XYAlignFormLocation
                    Else
                        _fmAlignCADToMachine.Location = New Point(parentForm.Left + parentForm.Width - (_fmAlignCADToMachine.Width + 8), parentForm.Top + 8)
                    End If
                Else
                    _fmAlignCADToMachine.Location = New Point(parentForm.Left + parentForm.Width - (_fmAlignCADToMachine.Width + 8), parentForm.Top + 8)
                End If

                _fmAlignCADToMachine.CheckAndAdjustSizeAndLocationForMonitor(parentForm)

                _fmAlignCADToMachine.ShowOrActivate(parentForm, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The state argument is ignored; every EnableCAD event shows the form.
    ''' </summary>
    Private Sub _CADControl_EnableCAD(state As Boolean) Handles _CADControl.EnableCAD
        ShowCADForm()
    End Sub

    ''' <summary>
    ''' The filename is ByRef, so a name chosen in the file dialog is passed back to the event's
    ''' raiser.
    ''' </summary>
    Private Sub _CADControl_LoadCADFile(theForm As Form, ByRef filename As String) Handles _CADControl.LoadCADFile

        ' A Nothing filename is turned into an empty string so the string comparisons below behave
        ' the same way.
        If _wptProperties.CADFilename Is Nothing Then _wptProperties.CADFilename = ""

        ' A warning is shown only when actuals exist and the name differs. The wording depends on
        ' whether the earlier model was already removed. Cancelling returns before any change
        ' notification is raised.
        If CADWorkpieceHasActuals() AndAlso _wptProperties.CADFilename <> filename Then

            If _wptProperties.CADFilename = "" Then
                If A3DMessageBox.Show(
                    "This inspection was created using a CAD model that has subsequently been removed from the inspection. If the new model contains differences from the original model you may need to correct the templates, regenerate moves for features that have changed and remove features that no longer exist.", "Replacing model", MessageBoxButtons.OKCancel,
                    MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2, MessageBoxOptions.DefaultDesktopOnly, False) <> DialogResult.OK Then Return
            Else
                If A3DMessageBox.Show(
                    "You are about to remove the current CAD model and load a new one. If there are differences between the models you may need to correct the templates, regenerate moves for features that have changed and remove features that no longer exist.", "Replacing model", MessageBoxButtons.OKCancel,
                    MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2, MessageBoxOptions.DefaultDesktopOnly, False) <> DialogResult.OK Then Return
            End If
        End If

        ' BeingChanged and Changed are both raised even when the user cancels the file dialog and
        ' nothing is imported.
        _CADControl.ModelChanging(ICADControl.ModelChangeType.BeingChanged)

        Dim dir As String = ""

        ' The previous model's folder becomes the dialog's starting directory; otherwise the
        ' directory is empty.
        If Not String.IsNullOrWhiteSpace(_wptProperties.CADFilename) Then
            dir = System.IO.Path.GetDirectoryName(_wptProperties.CADFilename)
        End If

        If String.IsNullOrWhiteSpace(filename) Then
            'Choose a new file
            filename = GetFilename(_wptProperties.CADFilename, dir)
        End If


        If Not String.IsNullOrWhiteSpace(filename) Then
            ' Reloading the same file records no revision but is still imported again.
            If _wptProperties.CADFilename <> filename Then
                If _wptProperties.CADFilename = "" Then
                    'CT-304 Record the addition of a CAD model in the inspection info
                    CType(A3D, A3DCoreApp).Insp.InspectionInfo.AddSystemRevision("CAD model added", filename)
                Else
                    'CT-304 Record the change of a CAD model in the inspection info
                    CType(A3D, A3DCoreApp).Insp.InspectionInfo.AddSystemRevision("CAD model changed", filename)
                End If
            End If
            ImportCADFile(filename, theForm)
        End If

        _CADControl.ModelChanging(ICADControl.ModelChangeType.Changed)


    End Sub

    Private Sub _CADControl_CheckIfOKToChangeCADFile(ByRef cancel As Boolean) Handles _CADControl.CheckIfOKToChangeCADFile
        Dim err As New A3DError
        _CADControl.OKToChangeCADFile(err)

        ' Any error data returned by the control cancels the change and shows its text.
        If err.Data.Count > 0 Then
            A3DMsgBox(err.GetAdditionalData(""), MsgBoxStyle.Information, Nothing)
            cancel = True
            Return
        End If

        If CADWorkpieceHasActuals() AndAlso ModelLoaded Then

            Dim ret As MsgBoxResult = A3DMsgBox(CType(5210, LS), MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, MyLanguageFile.MsgString(3256, 0))
            ' A zero result is treated the same as Cancel.
            cancel = (ret = 0 OrElse ret = MsgBoxResult.Cancel)
        Else
            cancel = False
        End If
    End Sub

    Private Sub _CADControl_CloseCADFile(theForm As Form) Handles _CADControl.CloseCADFile
        _CADControl.ModelChanging(ICADControl.ModelChangeType.BeingChanged)
        CloseCADFile(theForm)
        _CADControl.ModelChanging(ICADControl.ModelChangeType.Closed)
    End Sub

    ''' <summary>
    ''' True only when a points-fit entry refers to this exact feature instance and is flagged for
    ''' use in the fit.
    ''' </summary>
    Friend Function IsFeatureUsedInPointsFit(wp As A3DCore.Workpiece, theFeature As A3DCore.Feature) As Boolean
        Dim ft As Feature = theFeature
        If _wptProperties.PointsFit.PointsFitFeatures.Count = 0 Then
            Return False
        Else
            Dim result As Boolean = False
            Dim pointsFitFeature As CADPointsFitFeature
            ' Find matches by reference identity and returns the first such entry.
            pointsFitFeature = _wptProperties.PointsFit.PointsFitFeatures.Find(Function(x As CADPointsFitFeature) x.Feature Is ft)
            If pointsFitFeature IsNot Nothing Then
                If pointsFitFeature.UseInFit Then result = True
            End If
            Return result
        End If
    End Function


    ''' <summary>
    ''' Ensure there are actuals measured for all features used in the points fit
    ''' </summary>
    Friend Function AllPointsFitFeaturesValid(wp As Workpiece) As Boolean
        ' No fit is allowed while faces are being linked or when no points-fit features exist.
        If LinkingFaces Then Return False
        If _wptProperties.PointsFit.PointsFitFeatures.Count = 0 Then Return False

        If wp.Type.Features.ReferenceFeatures.ActualsValid(wp) = False Then Return False

        Dim allValid As Boolean = True
        For Each pf As CADPointsFitFeature In _wptProperties.PointsFit.PointsFitFeatures
            ' Entries not used in the fit, or with no face IDs, are skipped. The loop stops at the
            ' first feature whose actual is invalid.
            If pf.UseInFit AndAlso pf.FaceIds.Count > 0 AndAlso pf.Feature.Actual(wp).Valid = False Then allValid = False : Exit For
        Next
        Return allValid
    End Function

    ''' <summary>
    ''' Returns true if there are enough measured features to fit a CAD model
    ''' </summary>
    Friend Function OKToDoPointsFit(wp As Workpiece) As Boolean
        Return AllPointsFitFeaturesValid(wp)
    End Function

    ''' <summary>
    ''' Fits the CAD model to the measured part
    ''' </summary>
    ''' <param name="wp">workpiece</param>
    ''' <returns>False if no fit could be done</returns>
    Friend Function UpdateCADPointsFit(wp As Workpiece) As Boolean
        ' The fit runs only when the check passes, and the check's result is returned whether or
        ' not the fit changed anything.
        Dim updateOK As Boolean = OKToDoPointsFit(wp)
        If updateOK Then
            DoPointsFit(wp, False, False)
        End If
        Return updateOK
    End Function

    Public Function CalculateMaxPointError(ByVal request As PointCompareRequest) As PointCompareResult Implements ICADManager.CalculateMaxPointError
        Dim res As PointCompareResult = New PointCompareResult

        ' With no feature or an invalid inspection, the result is returned exactly as constructed.
        If request.Feature Is Nothing Then
            Return res
        End If

        If CType(A3D, A3DCoreApp).GlobalState.InspectionValid = False Then
            Return res
        End If


        Try

            ' Without a CAD compare licence, stored feature results are reported only when a
            ' points fit has already been done; nothing is recalculated.
            If CType(A3D, A3DCoreApp).GlobalState.CADCompareLicenced = False Then
                Dim cadFeatureData As CADFeatureData = GetFeatureData(request.Feature, request.DataSet)

                If (cadFeatureData IsNot Nothing) AndAlso cadFeatureData.HasResults AndAlso WPTPointsFitDone Then

                    res.MaxErrorPositive = cadFeatureData.MaxErrorPositive
                    res.MaxErrorNegative = cadFeatureData.MaxErrorNegative
                    res.SmallestError = cadFeatureData.SmallestError
                    res.RMSError = cadFeatureData.RMSError
                    ' NaN RMS or no points used is critical and invalid. Partial use is important
                    ' but valid. For example, 40 of 50 points used gives an important status whose
                    ' message receives 40 and the CAD point count.
                    If Double.IsNaN(cadFeatureData.RMSError) OrElse cadFeatureData.PointsUsed = 0 Then
                        res.EvaluationMesage = String.Format(MyLanguageFile.MsgString(5613, 0))
                        res.EvaluationStatus = Dimension.SeverityLevel.Critical
                        res.IsValid = False
                    ElseIf cadFeatureData.PointsUsed < cadFeatureData.PointsTotal Then
                        res.EvaluationMesage = String.Format(MyLanguageFile.MsgString(5614, 0), cadFeatureData.PointsUsed, cadFeatureData.CADPoints.Count)
                        res.EvaluationStatus = Dimension.SeverityLevel.Important
                        res.IsValid = True
                    Else
                        res.IsValid = True
                    End If

                Else
                    res.EvaluationMesage = MyLanguageFile.MsgString(5369, 0)
                    res.EvaluationStatus = Dimension.SeverityLevel.Critical
                    res.IsValid = False
                End If
            Else
                ' With no model loaded, the licensed path returns the result unchanged.
                If ModelLoaded Then
                    Tracer.MyTrace.VerboseMsg(GlobalTypes.Instrumentation.TS_CAD, "Request max point error for {0} : {1} : {2} : {3}", request.Feature.ToString, request.DataSet, request.NominalTransform.ToString, request.ActualTransform.ToString)

                    ' When alignment is used, a fit is attempted on demand before reading results.
                    If UsesAlignment AndAlso (WPTPointsFitDone = False) Then
                        UpdateCADPointsFit(A3D.CurrentWP)
                    End If

                    'Find the cad feature data corresponding to the feature
                    'return the max point error for this data
                    If WPTPointsFitDone Then
                        ' If the reference features' actuals are invalid, the result is returned
                        ' without any error values.
                        If A3D.CurrentWP.Type.Features.ReferenceFeatures.ActualsValid(A3D.CurrentWP) Then
                            Dim cadFeatureData2 As CADFeatureData = GetFeatureData(request.Feature, request.DataSet)
                            If cadFeatureData2 IsNot Nothing Then
                                ' The request's datum transforms are stored before
                                ' UpdateCADPoints, so the recomputed errors reflect them.
                                cadFeatureData2.NominalDatumSystemTransform = request.NominalTransform
                                cadFeatureData2.ActualDatumSystemTransform = request.ActualTransform
                                cadFeatureData2.UpdateCADPoints(Me, A3D.CurrentWP, GetFacesForFeature(request.Feature))
                                res.MaxErrorPositive = cadFeatureData2.MaxErrorPositive
                                res.MaxErrorNegative = cadFeatureData2.MaxErrorNegative
                                res.SmallestError = cadFeatureData2.SmallestError
                                res.RMSError = cadFeatureData2.RMSError
                                Dim s As String
                                If Double.IsNaN(cadFeatureData2.RMSError) OrElse cadFeatureData2.PointsUsed = 0 Then
                                    res.EvaluationMesage = String.Format(MyLanguageFile.MsgString(5613, 0))
                                    res.EvaluationStatus = Dimension.SeverityLevel.Critical
                                    res.IsValid = False
                                ElseIf cadFeatureData2.PointsUsed < cadFeatureData2.PointsTotal Then
                                    s = String.Format(MyLanguageFile.MsgString(5614, 0), cadFeatureData2.PointsUsed, cadFeatureData2.CADPoints.Count)
                                    res.EvaluationMesage = s
                                    res.EvaluationStatus = Dimension.SeverityLevel.Important
                                    res.IsValid = True
                                Else
                                    res.IsValid = True
                                End If
                            End If
                        End If
                    Else
                        res.EvaluationMesage = MyLanguageFile.MsgString(3026, 0)
                        res.EvaluationStatus = Dimension.SeverityLevel.Critical
                        res.IsValid = False

                    End If
                End If
            End If
        Catch
            ' Any exception sets only this message; the other fields keep the values they had.
            res.EvaluationMesage = "Unknown error"
        End Try

        Return res
    End Function


End Class
