' Builds and wires up the docked CAD viewer control. The main constructor places the supplied
' viewer control in its panel and takes the CAD interface, viewer and output from it. It then sets
' up the transparency trackbars, the recent-files list, menus, colours, the programming and
' compare helpers, and finally the mode-dependent control state. In offline mode the programming
' setup builds offline scales, drives and a DME controller and installs that controller as
' A3D.DME.Controller, so later reads of the controller get the offline one. On Load, the
' fit-values panel moves into the main toolstrip and the toolbar check states are synchronised
' from the fields. Recent-file events either raise the CAD-file load event or offer to drop a
' missing file.
#Region " Imports "

Imports Velvovex.A3DCommonUI
Imports Velvovex.A3DControls
Imports Velvovex.A3DUtilities
Imports Velvovex.GlobalTypes
Imports Velvovex.DME
Imports Velvovex.Instrumentation.Tracer
Imports Velvovex3D

#End Region ' Imports

Partial Friend Class ucCAD
    Inherits ucDockableControl


#Region " Declarations "

    ''' <summary>
    ''' These forms and helpers are declared WithEvents so that methods with Handles clauses can
    ''' receive their events.
    ''' </summary>
    Private WithEvents _fmCompareSettings As fmCompareSettings
    Private WithEvents _fmPointsFit As fmBestFit
    ''' <summary>
    ''' Created in InitialiseCADCompareComponents from the CAD system, interface, viewer control,
    ''' compare parameters and the markup label template.
    ''' </summary>
    Private WithEvents _compareMarkup As CADCompareMarkup
    ''' <summary>
    ''' Taken from the application settings in the constructor, before InitializeComponent, and
    ''' later passed to the compare markup.
    ''' </summary>
    Private WithEvents _compareParameters As CADCompareParameters
    ''' <summary>
    ''' Created on Load to host pnFitValues inside tsMain.
    ''' </summary>
    Private WithEvents _fitPanelHost As ToolStripControlHost

    Private WithEvents _fmModelOffset As fmModelOffset
    Private WithEvents _fmCoordinateConverter As fmCoordinateConverter
    Private WithEvents _fmPointsImport As fmPointsImport

#End Region ' Declarations

#Region " Class Events "

#End Region ' Class Events

    ''' <summary>
    ''' Designer constructor: it runs InitializeComponent but assigns none of the CAD system,
    ''' viewer, interface or mode fields that the other constructor sets.
    ''' </summary>
    Public Sub New()

        ' This call is required by the windows form designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' The order of steps matters here. The viewer control must be added and _CADInterface,
    ''' _CADViewer and _CADOutput obtained before Initialise and the programming and compare setup
    ''' run, because those read the fields.
    ''' </summary>
    Public Sub New(CADSystem As CADSystem, CADViewerControl As VelvovexCADViewerControl, UISynchronisationForm As Form)

        ' The base control gets the key "CAD" and the same localised caption for all three text
        ' arguments.
        MyBase.New("CAD", MyLanguageFile.MsgString(MsgID.paCADViewer), MyLanguageFile.MsgString(MsgID.paCADViewer), MyLanguageFile.MsgString(MsgID.paCADViewer))

        _initialised = False
        _CADSystem = CADSystem
        _UISynchronisationForm = UISynchronisationForm
        _DME = A3D.DME
        _mode = CADMode.Undefined
        ' CType from Integer to an enum does not validate, so -1 is stored as is.
        _displayMode = CType(-1, CADTypes.DisplayMode)

        _compareParameters = CADProgramSettings.AppSettings.SetUp.CompareParameters

        'NB: Delay showing CAD Viewer until setting location in particular when docking
        InitializeComponent()

        SetControlText()

        DoubleBuffered = True

        AddHandler MarkupLabel.Selected, AddressOf MarkupLabel_Selected

        AddHandler MarkupLabel.Moving, AddressOf MarkupLabel_Moving

        ' The supplied viewer control is reparented into paCADViewerPanel and fills it. Drops are
        ' allowed on it.
        CADViewerControl.Visible = True

        paCADViewerPanel.Controls.Add(CADViewerControl)
        CADViewerControl.Dock = DockStyle.Fill
        CADViewerControl.AllowDrop = True

        _CADViewerControl = CADViewerControl

        ' The interface comes from the viewer control, and the viewer comes from that interface,
        ' so both depend on the control passed in.
        _CADInterface = _CADViewerControl.GetCADInterface

        _CADViewer = _CADInterface.GetCADViewer

        _CADOutput = _CADSystem.CADOutput

        Visible = True

        Initialise()

        ' Sets the right padding equal to the left padding, keeping top and bottom as they were.
        ssMain.Padding = New Padding(ssMain.Padding.Left, ssMain.Padding.Top, ssMain.Padding.Left, ssMain.Padding.Bottom)

        ' Only the toolbar trackbar is null-checked. The menu trackbar at 97 is used directly.
        ' Both get a range of 0 to 10 with steps of 1 and 2.
        _trTransparency = trTransparencyCtl.Trackbar

        If _trTransparency IsNot Nothing Then
            _trTransparency.LargeChange = 2
            _trTransparency.SmallChange = 1
            _trTransparency.SetRange(0, 10)
        End If

        _trTransparency2 = miTransparency.Trackbar
        _trTransparency2.LargeChange = 2
        _trTransparency2.SmallChange = 1
        _trTransparency2.SetRange(0, 10)

        ' The recent-files list exists only when tbImportFile exists. Otherwise it stays Nothing,
        ' which AddFileToMRUList and RemoveFileFromMRUList both tolerate.
        If tbImportFile IsNot Nothing Then
            Dim MRUTextColour As Color = ProductCustomisation.GetUIColour(UIProperties.UIColour.HostForeColour)
            _MruFileOpenList = New MruFileList(tbImportFile,
                                                  MRUTextColour,
                                                  CADProgramSettings.UserPreferences.MRUFiles,
                                                  8)
        Else
            _MruFileOpenList = Nothing
        End If

        ' Drop-downs are attached before the colour pass, and the context menus are also coloured
        ' explicitly, because they are not children of this control.
        miDisplayOptions.DropDown = cmDisplayOptions
        tbCADTools.DropDown = cmCADTools

        ' Override colors in ProductCustomisation
        ProductCustomisation.SetAllControlColours(Me)
        ProductCustomisation.SetAllControlColours(cmDisplayOptions)
        ProductCustomisation.SetAllControlColours(cmCADTools)

        ' initialise cad programming components
        InitialiseCADProgrammingComponents(UISynchronisationForm)

        InitialiseCADCompareComponents()

        ' build configurable buttons
        SetupConfigurableButtons()

        ' Mouse options are shown only when touch mode is set in the application settings.
        tbMouseOptions.Visible = A3D.AppSettings.SetUp.TouchMode

        SetModeAndEnableControls()

        ' The toolbar button shares the same drop-down as the menu item, so both open
        ' cmDisplayOptions.
        tbDisplayOptions.DropDown = miDisplayOptions.DropDown

        InitialiseCustomViewMenuItems()

        _licenced = True


    End Sub

    Friend ReadOnly Property Mode As CADMode
        Get
            Return _mode
        End Get
    End Property

#Region " Custom view support "

    ''' <summary>
    ''' Registers the six fixed custom-view menu items. All of them share the CustomView_Click
    ''' handler.
    ''' </summary>
    Private Sub InitialiseCustomViewMenuItems()
        _customViewMenuItems = New List(Of ToolStripMenuItem) From {
            miView1, miView2, miView3, miView4, miView5, miView6
        }
        For i As Integer = 0 To _customViewMenuItems.Count - 1
            With _customViewMenuItems(i)
                AddHandler .Click, AddressOf CustomView_Click
                ' The label is the localised view text plus a one-based index; for example, index
                ' 0 gives the text followed by " 1".
                ControlText.SetText(_customViewMenuItems(i), MyLanguageFile.MsgString(MsgID.miView) & " " & CStr(i + 1))
            End With
        Next

    End Sub

#End Region ' Custom view support


#Region " Initialisation "

    ''' <summary>
    ''' Assigns localised text and tooltips to toolbar and menu items, using message IDs from the
    ''' language file.
    ''' </summary>
    Private Sub SetControlText()
        ' set original control text

        ' tool bar
        ControlText.SetText(tbCloseFile, MsgID.miClose, MsgID.miClose)
        ControlText.SetText(tbImportFile, MsgID.miImport, MsgID.miImport)
        ControlText.SetText(tbShowFaceDetails, MsgID.miShowFaceDetails, MsgID.miShowFaceDetails)
        ControlText.SetText(tbXYAlign, MsgID.tbXYAlign, MsgID.miXYAlign)
        ControlText.SetText(miSettings, MsgID.miSettings, MsgID.miSettings)
        ' menu bar
        ControlText.SetText(miDisplayMode, MsgID.miDisplay, MsgID.miDisplay)
        ControlText.SetText(miShaded, MsgID.miShaded)
        ControlText.SetText(miFlatLines, MsgID.miFlatLines)
        ControlText.SetText(miWireframe, MsgID.miWireFrame)
        ControlText.SetText(miPoints, MsgID.miPoints)
        ControlText.SetText(miDisplayMode, MsgID.miDisplayMode, MsgID.miDisplayMode)
        ControlText.SetText(miZoomBox, MsgID.miZoomBox, MsgID.miZoomBox)
        ControlText.SetText(miFitAll, MsgID.miFitAll, MsgID.miFitAll)
        ControlText.SetText(miShowProbeBoundingBoxes, MsgID.miShowProbeBoundingBoxes, MsgID.miShowProbeBoundingBoxes)
        ControlText.SetText(miCustomViews, MsgID.miCustomViews, MsgID.miCustomViews)

        ControlText.SetText(tbBestFit, MsgID.miBestFit, MsgID.miBestFit)
        ControlText.SetText(tbEnableProbe, MsgID.miEnableProbing, MsgID.miEnableProbing)
        ControlText.SetText(tbCompareSettings, MsgID.miCompareSettings, MsgID.miCompareSettings)
        ControlText.SetText(tbShapeHide, MsgID.miCADCalibrate, MsgID.miCADCalibrate)
        ControlText.SetText(tbSetModelOffset, MsgID.miModelOffset, MsgID.miModelOffset)
        ControlText.SetText(llRMSErrorHdr, MsgID.lbCompareRMSError, False)
        ControlText.SetText(llProfileHdr, MsgID.lbProfile, False)
        ControlText.SetText(tbSetProbeAlignment, MsgID.tbProbeAlignment, MsgID.tbProbeAlignment)
        ControlText.SetText(tbShowFaceDetails, MsgID.miShowFaceDetails, MsgID.miShowFaceDetails)
        ControlText.SetText(tbShowPointMarkers, MsgID.miShowPointMarkers)
        ControlText.SetText(tbMoveProbeWithMouse, MsgID.miMoveProbeWithMouse)
        ' The tooltip joins the "allowed" text and the item name, then a blank line, then the
        ' touch-screen-only note.
        ControlText.Tooltip(tbShowPointMarkers, MyLanguageFile.MsgString(MsgID.miAllowed) & " " & MyLanguageFile.MsgString(MsgID.miShowPointMarkers) & Environment.NewLine & Environment.NewLine & MyLanguageFile.MsgString(MsgID.miTouchScreenOnly))
        ControlText.Tooltip(tbMoveProbeWithMouse, MyLanguageFile.MsgString(MsgID.miAllowed) & " " & MyLanguageFile.MsgString(MsgID.miMoveProbeWithMouse) & Environment.NewLine & Environment.NewLine & MyLanguageFile.MsgString(MsgID.miTouchScreenOnly))
        ControlText.SetText(tbMeasureControls, MsgID.tbMeasureControls2, MsgID.tbMeasureControls2)
        ControlText.SetText(tbEnableMoveVia, MsgID.tbEnableMoveVia, MsgID.tbEnableMoveVia)
        ControlText.SetText(tbMeasurePlane, MsgID.miSetup3DMeasurement, MsgID.miSetup3DMeasurement)
        ControlText.SetText(tbSetWPCFromBestFit, MsgID.tbSetWPCFromBestFit, MsgID.tbSetWPCFromBestFit)
        ControlText.SetText(tbProbeManager, MsgID.miMgrProbe, MsgID.tbProbeManger)
        ControlText.SetText(tbCoordinateConverter, MsgID.miCoordinateConverter, MsgID.miCoordinateConverter)

        ControlText.SetText(tbSetRef, MsgID.miSetupJigAuto, MsgID.miSetupJigAuto)
        ControlText.SetText(tbRetakePoint, MsgID.miRetakePoint, MsgID.miRetakePoint)
        ControlText.SetText(tbDeleteFeature, MsgID.miDeleteFeature, MsgID.miDeleteFeature)
        ControlText.SetText(tbEnableCAD, MsgID.miEnableCAD)

        ControlText.Tooltip(tbCircle, MsgID.miMarkupCircle)
        ControlText.Tooltip(tbLine, MsgID.miMarkupLine)
        ControlText.Tooltip(tbPoint, MsgID.miMarkupPoint)
        ControlText.Tooltip(tbPlane, MsgID.miMarkupPlane)
        ControlText.Tooltip(tbSphere, MsgID.miMarkupSphere)
        ControlText.Tooltip(tbCylinder, MsgID.miMarkupCylinder)
        ControlText.Tooltip(tbCone, MsgID.miMarkupCone)
        ControlText.Tooltip(tbCurve, MsgID.miMarkupCurve)
        ControlText.Tooltip(tbSurface, MsgID.miMarkupSurface)

        ControlText.SetText(tbRefreshCADOutput, MsgID.miCADRefresh, MsgID.miCADRefresh)
        ControlText.SetText(tbSaveAsSTEP, MsgID.miSave3DStep, MsgID.miSave3DStep)
        ControlText.SetText(tbSaveAsIGES, MsgID.miSave3DIGES, MsgID.miSave3DIGES)
        ControlText.SetText(tbCADTools, MsgID.miCADTools, MsgID.miCADTools)
        ControlText.SetText(tbDisplayOptions, MsgID.miDisplayOptions, MsgID.miDisplayOptions)
        ControlText.SetText(tbSettings, MsgID.miCmd_Props, MsgID.miCmd_Props)
        ControlText.SetText(tbClipPlane, MsgID.miClipPlane, MsgID.miClipPlane)
        ControlText.SetText(tbShowFeatureInfo, MsgID.miShowFeatureInfo, MsgID.miShowFeatureInfo)
        ControlText.SetText(tbResizeToMatchReport, MsgID.tbResizeToMatchReport, MsgID.tbResizeToMatchReport)
        ControlText.SetText(tbResizeToLandscapeReport, MsgID.tbResizeToLandscapeReport, MsgID.tbResizeToLandscapeReport)
        ControlText.SetText(tbResizeToPortraitReport, MsgID.tbResizeToPortraitReport, MsgID.tbResizeToPortraitReport)
        ControlText.SetText(tbImportPoints, MsgID.miCADImportPoints, MsgID.miCADImportPoints)
        ControlText.SetText(tbShowExpectedContactPoints, MsgID.miShowExpectedContactPoints, MsgID.miShowExpectedContactPoints)
    End Sub

    ''' <summary>
    ''' Must run after _CADInterface and _CADViewerControl are set, since the markup is built from
    ''' them. Colours are applied right after creation.
    ''' </summary>
    Private Sub InitialiseCADCompareComponents()

        _compareMarkup = New CADCompareMarkup(_CADSystem, _CADInterface, _CADViewerControl, _compareParameters, llMarkupLabelTemplate)
        _compareMarkup.UpdateColours()

    End Sub

    ''' <summary>
    ''' Resets the programming state and creates the probe and marker helpers. In offline mode it
    ''' also assembles and installs an offline DME controller, then syncs the probe list and
    ''' alignment option with the active probe.
    ''' </summary>
    Private Sub InitialiseCADProgrammingComponents(UISynchronisationForm As Form)

        _displayedFeatureData = Nothing
        ' The probe event handle starts at 1 on each initialisation.
        _probeEventHandle = 1
        ' initialise visual collections
        _featurePointMarkers = New VisualCollection(_CADSystem.Scene.Markup)
        _probePathMarkers = New VisualCollection(_CADSystem.Scene.Markup)

        tsCADMeasureControls.Visible = False
        _showProbePath = False

        _moveProbeWithMouse = True
        _showPointMarkers = True

        _HeadAlignment = New ProbeHeadAB(True)

        ' Keeps the original controller before the offline block may replace A3D.DME.Controller.
        _onlineDMEController = A3D.DME.Controller

        ' One error object is shared by all the Open calls below, and its contents are not checked
        ' here.
        Dim err As New A3DError

        ' The offline probe manager is created in both online and offline modes. It wraps the
        ' current controller's probe manager and is loaded before use.
        _offlineProbeManager = New CADProbeManager(_CADSystem, A3D.DME.Controller.ProbeManager)
        ' restore default settings
        _offlineProbeManager.Open(A3D.DME, err)
        ' load probes 
        _offlineProbeManager.Load()

        ' Offline only: the scales, drives and probe manager are attached to the new controller
        ' before it is opened. ParentDME is read at 282, while A3D.DME.Controller is still the
        ' original. The controller is then installed, its settings are loaded, and a base-settings
        ' change is raised.
        If A3D.GlobalState.Offline Then
            _offlineScales = New CADScales

            _offlineScales.Open(A3D.DME, err)

            _offlineDrives = New CADDrives

            _offlineDrives.Open(Me, A3D.DME, err)

            _offlineDMEController = New CADDMEController
            CADOfflineDME_Settings.LoadSettings(False)
            _offlineDMEController.Initialise(A3D.DME.Controller.ParentDME)
            _offlineDMEController.InitialiseDevices()
            _offlineDMEController.Drives = _offlineDrives
            _offlineDMEController.Scales = _offlineScales
            _offlineDMEController.ProbeManager = _offlineProbeManager

            _offlineDMEController.Open(A3D.DME, UISynchronisationForm, err)

            A3D.DME.Controller = _offlineDMEController
            _offlineDMEController.LoadSettings(False)

            A3D.EventManager.RaiseEvent_BaseSettingsChanged()

        End If ' A3D.GlobalState.Offline

        ' Fills the probe selector using the offline manager's active probe name. The selector
        ' itself is visible only offline.
        PopulateProbeList(_offlineProbeManager.ActiveProbeName)

        tbProbeSelector.Visible = A3D.GlobalState.Offline

        AddHandler tbSetProbeAlignment.DropDown.Closing, AddressOf tbSetProbeAlignment_DropDown_Closing

        ' Read after any offline swap, so offline this is the offline controller's probe manager.
        Dim currentProbe = A3D.DME.Controller.ProbeManager.ActiveProbe

        ' With no active probe, the CAD system's probe properties and the alignment option are
        ' left unchanged.
        If currentProbe IsNot Nothing Then

            _CADSystem.UpdateProbeProperties(currentProbe)

            SetProbeAlignmentOption(currentProbe.AlignmentOption)

        End If

    End Sub

    ''' <summary>
    ''' Cancelling a close caused by an item click keeps the alignment drop-down open, so options
    ''' can be changed without reopening it.
    ''' </summary>
    Private Sub tbSetProbeAlignment_DropDown_Closing(sender As Object, e As ToolStripDropDownClosingEventArgs)
        If e.CloseReason = ToolStripDropDownCloseReason.ItemClicked Then
            e.Cancel = True
        End If
    End Sub
#End Region ' Initialisation


#Region " Control Event Handlers "

    ''' <summary>
    ''' MyBase.OnLoad raises Load first, so ucCADViewer_Load runs before the update timer's tag is
    ''' reset to None.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)


        MyBase.OnLoad(e)

        tmUpdate.Tag = UpdateTypes.None

    End Sub

    ''' <summary>
    ''' Moves pnFitValues into the main toolstrip, right-aligned, just after the transparency
    ''' control. It then stops the update timer and applies the markup style, colours, mode-based
    ''' enabling and toolbar check states.
    ''' </summary>
    Private Sub ucCADViewer_Load(sender As Object, e As EventArgs) Handles Me.Load

        _fitPanelHost = New ToolStripControlHost(pnFitValues, "FitValuesHost")
        _fitPanelHost.AutoSize = False
        _fitPanelHost.Margin = New Padding(0, 0, 5, 0)
        _fitPanelHost.Size = New Size(pnFitValues.Width, pnFitValues.Height)
        _fitPanelHost.Alignment = ToolStripItemAlignment.Right

        Dim iTrIndex As Integer = tsMain.Items.IndexOf(trTransparencyCtl)

        ' If the transparency control is not found, IndexOf returns -1 and the host is inserted at
        ' index 0.
        tsMain.Items.Insert(iTrIndex + 1, _fitPanelHost)


        ' Removes the panel from this control's own collection so that it is shown only through
        ' the toolstrip host.
        Controls.Remove(pnFitValues)


        tmUpdate.Stop()

        UpdatePointsFitButtonImage()

        Dim setting As Boolean = CADProgramSettings.UserPreferences.DisplayWhiskers

        ' The whiskers preference chooses whisker markup when True and point markup when False.
        SetMarkupStyle(If(setting, CADCompareMarkupStyle.Whiskers, CADCompareMarkupStyle.Points))

        ControlText.Tooltip(tbCADOutput, MsgID.miCADOutput)

        SetBackColour()

        ' Enables controls for the mode set in the constructor; the constructor already called
        ' SetModeAndEnableControls.
        EnableControlsForMode(_mode)

        ' Update the toolbar from the internal variables
        tbMoveProbeWithMouse.Checked = _moveProbeWithMouse
        tbShowPointMarkers.Checked = _showPointMarkers

        UpdateColours()

        tbCoordinateConverter.Visible = CADProgramSettings.AppSettings.SetUp.EnableCADConverterForm

        tlInfo.Text = ""

    End Sub

    ''' <summary>
    ''' Blank or whitespace names are ignored, as is the case where no recent-files list was
    ''' created.
    ''' </summary>
    Friend Sub AddFileToMRUList(filename As String)

        If _MruFileOpenList IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(filename) Then
            _MruFileOpenList.Add(filename)
        End If

    End Sub

    Friend Sub RemoveFileFromMRUList(filename As String)

        _MruFileOpenList?.Remove(filename)

    End Sub

    ''' <summary>
    ''' An existing file raises the CAD-file load event with the parent form. A missing file prompts
    ''' to remove it from the list. Any exception is shown as a message with the open-file text.
    ''' </summary>
    Private Sub _MruList_OpenFile(ByVal filename As String) Handles _MruFileOpenList.OpenFile

        ' CAD viewer is not opened when the Browse or the lookup wizard is used
        ' CAD viewer is opened if opened from MRU list of files to open
        Try
            If System.IO.File.Exists(filename) Then
                RaiseEvent_LoadCADFile(ParentForm, filename)
            Else

                If A3DMsgBox(MyLanguageFile.MsgString(MsgID.WarningNoSuchFileExists) & filename & MyLanguageFile.MsgString(MsgID.PromptDeleteFile) & Environment.NewLine & Environment.NewLine &
                             MyLanguageFile.MsgString(MsgID.PromptSameFileName), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then _
                   RemoveFileFromMRUList(filename)

            End If
        Catch ex As Exception
            A3DMsgBox(MyLanguageFile.MsgString(MsgID.tbOpenFile) & " - " & ex.Message)
        End Try

    End Sub

    Private Sub _MruList_OpenBrowser() Handles _MruFileOpenList.OpenBrowser

        ' Passing Nothing as the file name asks the receiver to browse for a file instead.
        RaiseEvent_LoadCADFile(ParentForm, Nothing)

    End Sub

    ''' <summary>
    ''' Uses the configured background colour. In CAD programming mode, when the CAD-to-machine
    ''' transform is not set and no-visual-alignment is not allowed, it uses opaque light red (ARGB
    ''' 255, 255, 128, 128) instead. The colour is traced, and it is applied only when both the
    ''' viewer control and the viewer exist.
    ''' </summary>
    Protected Sub SetBackColour()
        'Title bar colour background colour
        Dim bkColor As SerialisableColour = CADProgramSettings.AppSettings.SetUp.DisplayColours.Background

        If _mode = CADMode.CADProgramming AndAlso Not _CADSystem.WorkpieceTypeProperties.TransformCADToMachineSet AndAlso Not CADProgramSettings.AppSettings.SetUp.AllowNoVisualAlignment Then
            bkColor = Color.FromArgb(255, 255, 128, 128)
        End If
        MyTrace.LogCallInfo(TS_CAD, TraceEventType.Information, "colour=", bkColor)
        If _CADViewerControl IsNot Nothing AndAlso _CADViewer IsNot Nothing Then

            _CADViewer.SetBackgroundColour(bkColor)

        End If

    End Sub

#End Region ' Control Event Handlers

End Class
