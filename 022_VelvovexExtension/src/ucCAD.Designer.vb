Partial Class ucCAD
    Inherits Velvovex.A3DCommonUI.ucDockableControl

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucCAD))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.ssMain = New System.Windows.Forms.StatusStrip()
        Me.tlInfo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsCADMeasureButtons = New Velvovex.A3DCommonUI.ARToolStripRibbon()
        Me.tbEnableCAD = New System.Windows.Forms.ToolStripButton()
        Me.tsCADMeasureControls = New Velvovex.A3DCommonUI.ARToolStripRibbon()
        Me.tbProbeSelector = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tbCircle = New System.Windows.Forms.ToolStripButton()
        Me.tbLine = New System.Windows.Forms.ToolStripButton()
        Me.tbPoint = New System.Windows.Forms.ToolStripButton()
        Me.tbPlane = New System.Windows.Forms.ToolStripButton()
        Me.tbSphere = New System.Windows.Forms.ToolStripButton()
        Me.tbCylinder = New System.Windows.Forms.ToolStripButton()
        Me.tbCone = New System.Windows.Forms.ToolStripButton()
        Me.tbCurve = New System.Windows.Forms.ToolStripButton()
        Me.tbSurface = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbSetRef = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbAcceptFeature = New System.Windows.Forms.ToolStripButton()
        Me.tbRetakePoint = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbDeleteFeature = New System.Windows.Forms.ToolStripButton()
        Me.paCADViewerPanel = New System.Windows.Forms.Panel()
        Me.ucFeatureInfo = New ucFeatureInfo()
        Me.pnFitValues = New Velvovex.A3DCommonUI.ARPanel()
        Me.llProfile = New System.Windows.Forms.Label()
        Me.llRMSError = New System.Windows.Forms.Label()
        Me.llProfileHdr = New System.Windows.Forms.Label()
        Me.llRMSErrorHdr = New System.Windows.Forms.Label()
        Me.llMarkupLabelTemplate = New System.Windows.Forms.Label()
        Me.cmDisplayOptions = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miTransparency = New TrackBarMenuItem()
        Me.miShowProbeBoundingBoxes = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFitAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.miZoomBox = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.miCustomViews = New System.Windows.Forms.ToolStripMenuItem()
        Me.miView1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miView2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miView3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miView4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miView5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miView6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miDisplayMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.miShaded = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFlatLines = New System.Windows.Forms.ToolStripMenuItem()
        Me.miWireframe = New System.Windows.Forms.ToolStripMenuItem()
        Me.miPoints = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.miSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.trTransparencyCtl = New Velvovex.A3DControls.ToolStripExtensions.ToolStripTrackbar()
        Me.cmCADTools = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miDROView = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepDROViewSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.miDisplayOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepDisplayOptions = New System.Windows.Forms.ToolStripSeparator()
        Me.tbMeasureControls = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbSetProbeAlignment = New System.Windows.Forms.ToolStripMenuItem()
        Me.miSetSecondaryAlignment = New System.Windows.Forms.ToolStripMenuItem()
        Me.miAutosetAlignFromPoint = New System.Windows.Forms.ToolStripMenuItem()
        Me.miClearProbeAlignment = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbEnableMoveVia = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbMeasurePlane = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbCompareSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbClipPlane = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbCoordinateConverter = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbShowFeatureInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbSetModelOffset = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbShowFaceDetails = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbSetWPCFromBestFit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbResizeToMatchReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbResizeToLandscapeReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbResizeToPortraitReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbShowPointMarkers = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbMoveProbeWithMouse = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbShapeHide = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbImportPoints = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbShowExpectedContactPoints = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmMarkupLabel = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miShowOrHideInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.miHideStaticLabels = New System.Windows.Forms.ToolStripMenuItem()
        Me.miHidelabel = New System.Windows.Forms.ToolStripMenuItem()
        Me.miDeletePoint = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepMain = New System.Windows.Forms.ToolStripSeparator()
        Me.sepShortcutEnd = New System.Windows.Forms.ToolStripSeparator()
        Me.tsMain = New Velvovex.A3DCommonUI.ARToolStripRibbon()
        Me.tbImportFile = New System.Windows.Forms.ToolStripSplitButton()
        Me.tbCloseFile = New System.Windows.Forms.ToolStripButton()
        Me.tbSaveAsIGES = New System.Windows.Forms.ToolStripButton()
        Me.tbSaveAsSTEP = New System.Windows.Forms.ToolStripButton()
        Me.tbCADOutput = New System.Windows.Forms.ToolStripDropDownButton()
        Me.miOverlayCADOutput = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbRefreshCADOutput = New System.Windows.Forms.ToolStripButton()
        Me.tbSettings = New System.Windows.Forms.ToolStripButton()
        Me.tbMouseOptions = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tbRotateMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbPanMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbZoomMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbEnableProbe = New System.Windows.Forms.ToolStripButton()
        Me.tbXYAlign = New System.Windows.Forms.ToolStripButton()
        Me.tbBestFit = New System.Windows.Forms.ToolStripButton()
        Me.tbProbeManager = New System.Windows.Forms.ToolStripButton()
        Me.tbDisplayOptions = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tbCADTools = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tbDock = New System.Windows.Forms.ToolStripButton()
        Me.sepShortcutStart = New MySeparator()
        Me.tbShortcut1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tbShortCut2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tbShortCut3 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tbShortCut4 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tbShortCut5 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tbShortCut6 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tbShortCut7 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tbShortCut8 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tbLabelsLocked = New System.Windows.Forms.ToolStripButton()
        Me.ipUserMessage = New Velvovex.A3DCommonUI.InfoPanel(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnBack = New Velvovex.A3DCommonUI.ARPanel()
        Me.ssMain.SuspendLayout()
        Me.tsCADMeasureButtons.SuspendLayout()
        Me.tsCADMeasureControls.SuspendLayout()
        Me.paCADViewerPanel.SuspendLayout()
        Me.pnFitValues.SuspendLayout()
        Me.cmDisplayOptions.SuspendLayout()
        Me.cmCADTools.SuspendLayout()
        Me.cmMarkupLabel.SuspendLayout()
        Me.tsMain.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ssMain
        '
        Me.ssMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ssMain.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ssMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlInfo})
        Me.ssMain.Location = New System.Drawing.Point(0, 481)
        Me.ssMain.Name = "ssMain"
        Me.ssMain.ShowItemToolTips = True
        Me.ssMain.Size = New System.Drawing.Size(1196, 22)
        Me.ssMain.SizingGrip = False
        Me.ssMain.TabIndex = 8
        Me.ssMain.Text = "CAD Compare Status"
        '
        'tlInfo
        '
        Me.tlInfo.AutoToolTip = True
        Me.tlInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tlInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tlInfo.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlInfo.ForeColor = System.Drawing.Color.DarkBlue
        Me.tlInfo.Name = "tlInfo"
        Me.tlInfo.Size = New System.Drawing.Size(1181, 17)
        Me.tlInfo.Spring = True
        Me.tlInfo.Text = "0,0,0"
        Me.tlInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsCADMeasureButtons
        '
        Me.tsCADMeasureButtons.ClickThrough = True
        Me.tsCADMeasureButtons.Dock = System.Windows.Forms.DockStyle.None
        Me.tsCADMeasureButtons.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsCADMeasureButtons.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsCADMeasureButtons.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tsCADMeasureButtons.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbEnableCAD})
        Me.tsCADMeasureButtons.Location = New System.Drawing.Point(200, 200)
        Me.tsCADMeasureButtons.Name = "tsCADMeasureButtons"
        Me.tsCADMeasureButtons.Size = New System.Drawing.Size(39, 39)
        Me.tsCADMeasureButtons.SuppressHighlighting = True
        Me.tsCADMeasureButtons.TabIndex = 0
        '
        'tbEnableCAD
        '
        Me.tbEnableCAD.CheckOnClick = True
        Me.tbEnableCAD.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbEnableCAD.Image = CustomisableResources.CAD1
        Me.tbEnableCAD.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbEnableCAD.Name = "tbEnableCAD"
        Me.tbEnableCAD.Size = New System.Drawing.Size(36, 36)
        Me.tbEnableCAD.Text = "MSG_Enable_CAD"
        '
        'tsCADMeasureControls
        '
        Me.tsCADMeasureControls.AutoSize = False
        Me.tsCADMeasureControls.ClickThrough = True
        Me.tsCADMeasureControls.Dock = System.Windows.Forms.DockStyle.Left
        Me.tsCADMeasureControls.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsCADMeasureControls.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsCADMeasureControls.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tsCADMeasureControls.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbProbeSelector, Me.tbCircle, Me.tbLine, Me.tbPoint, Me.tbPlane, Me.tbSphere, Me.tbCylinder, Me.tbCone, Me.tbCurve, Me.tbSurface, Me.ToolStripSeparator3, Me.tbSetRef, Me.ToolStripSeparator7, Me.tbAcceptFeature, Me.tbRetakePoint, Me.ToolStripSeparator4, Me.tbDeleteFeature})
        Me.tsCADMeasureControls.Location = New System.Drawing.Point(0, 46)
        Me.tsCADMeasureControls.Margin = New System.Windows.Forms.Padding(2, 0, 1, 0)
        Me.tsCADMeasureControls.Name = "tsCADMeasureControls"
        Me.tsCADMeasureControls.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.tsCADMeasureControls.Size = New System.Drawing.Size(46, 435)
        Me.tsCADMeasureControls.Stretch = True
        Me.tsCADMeasureControls.SuppressHighlighting = True
        Me.tsCADMeasureControls.TabIndex = 11
        Me.tsCADMeasureControls.TabStop = True
        Me.tsCADMeasureControls.Visible = False
        '
        'tbProbeSelector
        '
        Me.tbProbeSelector.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbProbeSelector.Image = CustomisableResources.EnableProbeOff48x48
        Me.tbProbeSelector.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbProbeSelector.Name = "tbProbeSelector"
        Me.tbProbeSelector.Size = New System.Drawing.Size(43, 36)
        Me.tbProbeSelector.Text = "ToolStripDropDownButton1"
        Me.tbProbeSelector.ToolTipText = "Probe Selector"
        '
        'tbCircle
        '
        Me.tbCircle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbCircle.Image = CustomisableResources.MeasureCircle48x48
        Me.tbCircle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbCircle.Name = "tbCircle"
        Me.tbCircle.Size = New System.Drawing.Size(43, 36)
        Me.tbCircle.Tag = "MeasureCircle"
        Me.tbCircle.Text = "Measure a Circle"
        '
        'tbLine
        '
        Me.tbLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbLine.Image = CustomisableResources.MeasureLine48x48
        Me.tbLine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbLine.Name = "tbLine"
        Me.tbLine.Size = New System.Drawing.Size(43, 36)
        Me.tbLine.Tag = "MeasureLine"
        Me.tbLine.Text = "Measure a Line"
        '
        'tbPoint
        '
        Me.tbPoint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbPoint.Image = CustomisableResources.MeasurePoint48x48
        Me.tbPoint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbPoint.Name = "tbPoint"
        Me.tbPoint.Size = New System.Drawing.Size(43, 36)
        Me.tbPoint.Tag = "MeasurePoint"
        Me.tbPoint.Text = "Measure a single Point"
        '
        'tbPlane
        '
        Me.tbPlane.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbPlane.Image = CustomisableResources.MeasurePlane48x48
        Me.tbPlane.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbPlane.Name = "tbPlane"
        Me.tbPlane.Size = New System.Drawing.Size(43, 36)
        Me.tbPlane.Tag = "MeasurePlane"
        Me.tbPlane.Text = "Measure a Plane"
        '
        'tbSphere
        '
        Me.tbSphere.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbSphere.Image = CustomisableResources.MeasureSphere48x48
        Me.tbSphere.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSphere.Name = "tbSphere"
        Me.tbSphere.Size = New System.Drawing.Size(43, 36)
        Me.tbSphere.Tag = "MeasureSphere"
        Me.tbSphere.Text = "Measure a Sphere"
        '
        'tbCylinder
        '
        Me.tbCylinder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbCylinder.Image = CustomisableResources.MeasureCylinder48x48
        Me.tbCylinder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbCylinder.Name = "tbCylinder"
        Me.tbCylinder.Size = New System.Drawing.Size(43, 36)
        Me.tbCylinder.Tag = "MeasureCylinder"
        Me.tbCylinder.Text = "Measure a Cylinder"
        '
        'tbCone
        '
        Me.tbCone.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbCone.Image = CustomisableResources.MeasureCone48x48
        Me.tbCone.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbCone.Name = "tbCone"
        Me.tbCone.Size = New System.Drawing.Size(43, 36)
        Me.tbCone.Tag = "MeasureCone"
        Me.tbCone.Text = "Measure a Cone"
        '
        'tbCurve
        '
        Me.tbCurve.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbCurve.Image = CustomisableResources.MeasureCurve48x48
        Me.tbCurve.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbCurve.Name = "tbCurve"
        Me.tbCurve.Size = New System.Drawing.Size(43, 36)
        Me.tbCurve.Tag = "MeasureCurve"
        Me.tbCurve.Text = "Measure a Curve"
        '
        'tbSurface
        '
        Me.tbSurface.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbSurface.Image = CustomisableResources.MeasureSurface48x48
        Me.tbSurface.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSurface.Name = "tbSurface"
        Me.tbSurface.Size = New System.Drawing.Size(43, 36)
        Me.tbSurface.Tag = "MeasureSurface"
        Me.tbSurface.Text = "Measure a Surface"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Margin = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(38, 6)
        '
        'tbSetRef
        '
        Me.tbSetRef.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbSetRef.Image = CustomisableResources.SetRef32x32
        Me.tbSetRef.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSetRef.Name = "tbSetRef"
        Me.tbSetRef.Size = New System.Drawing.Size(36, 36)
        Me.tbSetRef.Tag = "ToggleFeatureReference"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(44, 6)
        '
        'tbAcceptFeature
        '
        Me.tbAcceptFeature.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbAcceptFeature.Image = CustomisableResources.OK48x48
        Me.tbAcceptFeature.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbAcceptFeature.Name = "tbAcceptFeature"
        Me.tbAcceptFeature.Size = New System.Drawing.Size(36, 36)
        Me.tbAcceptFeature.Tag = "AcceptFeature"
        '
        'tbRetakePoint
        '
        Me.tbRetakePoint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbRetakePoint.Image = CustomisableResources.Undo48x48
        Me.tbRetakePoint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbRetakePoint.Name = "tbRetakePoint"
        Me.tbRetakePoint.Size = New System.Drawing.Size(36, 36)
        Me.tbRetakePoint.Tag = "RetakePoint"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Margin = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 435)
        '
        'tbDeleteFeature
        '
        Me.tbDeleteFeature.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbDeleteFeature.Image = CustomisableResources.Delete48x48
        Me.tbDeleteFeature.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbDeleteFeature.Name = "tbDeleteFeature"
        Me.tbDeleteFeature.Size = New System.Drawing.Size(36, 36)
        Me.tbDeleteFeature.Tag = "DeleteFeature"
        '
        'paCADViewerPanel
        '
        Me.paCADViewerPanel.AllowDrop = True
        Me.paCADViewerPanel.Controls.Add(Me.ucFeatureInfo)
        Me.paCADViewerPanel.Controls.Add(Me.pnFitValues)
        Me.paCADViewerPanel.Controls.Add(Me.llMarkupLabelTemplate)
        Me.paCADViewerPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paCADViewerPanel.Location = New System.Drawing.Point(5, 0)
        Me.paCADViewerPanel.Name = "paCADViewerPanel"
        Me.paCADViewerPanel.Size = New System.Drawing.Size(1186, 435)
        Me.paCADViewerPanel.TabIndex = 17
        '
        'ucFeatureInfo
        '
        Me.ucFeatureInfo.AutoSize = True
        Me.ucFeatureInfo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucFeatureInfo.BackColor = System.Drawing.Color.Gray
        Me.ucFeatureInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ucFeatureInfo.Location = New System.Drawing.Point(4, 4)
        Me.ucFeatureInfo.Margin = New System.Windows.Forms.Padding(5)
        Me.ucFeatureInfo.Name = "ucFeatureInfo"
        Me.ucFeatureInfo.Size = New System.Drawing.Size(233, 62)
        Me.ucFeatureInfo.TabIndex = 14
        Me.ucFeatureInfo.Visible = False
        '
        'pnFitValues
        '
        Me.pnFitValues.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Default
        Me.pnFitValues.Controls.Add(Me.llProfile)
        Me.pnFitValues.Controls.Add(Me.llRMSError)
        Me.pnFitValues.Controls.Add(Me.llProfileHdr)
        Me.pnFitValues.Controls.Add(Me.llRMSErrorHdr)
        Me.pnFitValues.Location = New System.Drawing.Point(14, 267)
        Me.pnFitValues.Margin = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.pnFitValues.Name = "pnFitValues"
        Me.pnFitValues.Size = New System.Drawing.Size(112, 40)
        Me.pnFitValues.TabIndex = 13
        Me.pnFitValues.Visible = False
        '
        'llProfile
        '
        Me.llProfile.ForeColor = System.Drawing.Color.DarkGreen
        Me.llProfile.Location = New System.Drawing.Point(62, 20)
        Me.llProfile.Name = "llProfile"
        Me.llProfile.Size = New System.Drawing.Size(47, 15)
        Me.llProfile.TabIndex = 3
        Me.llProfile.Text = "0.000"
        Me.llProfile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'llRMSError
        '
        Me.llRMSError.ForeColor = System.Drawing.Color.Red
        Me.llRMSError.Location = New System.Drawing.Point(62, 4)
        Me.llRMSError.Name = "llRMSError"
        Me.llRMSError.Size = New System.Drawing.Size(47, 15)
        Me.llRMSError.TabIndex = 2
        Me.llRMSError.Text = "0.000"
        Me.llRMSError.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'llProfileHdr
        '
        Me.llProfileHdr.Location = New System.Drawing.Point(1, 21)
        Me.llProfileHdr.Name = "llProfileHdr"
        Me.llProfileHdr.Size = New System.Drawing.Size(55, 13)
        Me.llProfileHdr.TabIndex = 1
        Me.llProfileHdr.Text = "Profile"
        Me.llProfileHdr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'llRMSErrorHdr
        '
        Me.llRMSErrorHdr.Location = New System.Drawing.Point(1, 5)
        Me.llRMSErrorHdr.Name = "llRMSErrorHdr"
        Me.llRMSErrorHdr.Size = New System.Drawing.Size(55, 13)
        Me.llRMSErrorHdr.TabIndex = 0
        Me.llRMSErrorHdr.Text = "RMS Error"
        Me.llRMSErrorHdr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'llMarkupLabelTemplate
        '
        Me.llMarkupLabelTemplate.BackColor = System.Drawing.Color.Transparent
        Me.llMarkupLabelTemplate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.llMarkupLabelTemplate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.llMarkupLabelTemplate.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llMarkupLabelTemplate.Location = New System.Drawing.Point(14, 243)
        Me.llMarkupLabelTemplate.Name = "llMarkupLabelTemplate"
        Me.llMarkupLabelTemplate.Size = New System.Drawing.Size(89, 16)
        Me.llMarkupLabelTemplate.TabIndex = 11
        Me.llMarkupLabelTemplate.Text = "XY123 d=0.001"
        Me.llMarkupLabelTemplate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.llMarkupLabelTemplate.Visible = False
        '
        'cmDisplayOptions
        '
        Me.cmDisplayOptions.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmDisplayOptions.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.cmDisplayOptions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miTransparency, Me.miShowProbeBoundingBoxes, Me.miFitAll, Me.miZoomBox, Me.ToolStripSeparator8, Me.miCustomViews, Me.miDisplayMode, Me.ToolStripSeparator1, Me.miSettings})
        Me.cmDisplayOptions.Name = "cmMain"
        Me.cmDisplayOptions.Size = New System.Drawing.Size(249, 289)
        Me.cmDisplayOptions.Text = "MSG_Display_Options"
        '
        'miTransparency
        '
        Me.miTransparency.BackColor = System.Drawing.Color.White
        Me.miTransparency.Margin = New System.Windows.Forms.Padding(0)
        Me.miTransparency.Name = "miTransparency"
        Me.miTransparency.Size = New System.Drawing.Size(128, 45)
        Me.miTransparency.Text = "Transparency"
        '
        'miShowProbeBoundingBoxes
        '
        Me.miShowProbeBoundingBoxes.Image = CustomisableResources.ProbeBoxes48x48
        Me.miShowProbeBoundingBoxes.Name = "miShowProbeBoundingBoxes"
        Me.miShowProbeBoundingBoxes.Size = New System.Drawing.Size(248, 38)
        Me.miShowProbeBoundingBoxes.Text = "Show Probe Bounding Boxes"
        Me.miShowProbeBoundingBoxes.Visible = False
        '
        'miFitAll
        '
        Me.miFitAll.Image = CustomisableResources.FitAll
        Me.miFitAll.Name = "miFitAll"
        Me.miFitAll.Size = New System.Drawing.Size(248, 38)
        Me.miFitAll.Text = "Fit All"
        '
        'miZoomBox
        '
        Me.miZoomBox.Image = CustomisableResources.ZoomBox
        Me.miZoomBox.Name = "miZoomBox"
        Me.miZoomBox.Size = New System.Drawing.Size(248, 38)
        Me.miZoomBox.Text = "Box Zoom"
        Me.miZoomBox.ToolTipText = "Draw a box and zoom to fit"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(245, 6)
        '
        'miCustomViews
        '
        Me.miCustomViews.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miView1, Me.miView2, Me.miView3, Me.miView4, Me.miView5, Me.miView6})
        Me.miCustomViews.Image = CustomisableResources.CustomView48x48
        Me.miCustomViews.Name = "miCustomViews"
        Me.miCustomViews.Size = New System.Drawing.Size(248, 38)
        Me.miCustomViews.Text = "Custom Views"
        '
        'miView1
        '
        Me.miView1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.miView1.Name = "miView1"
        Me.miView1.Size = New System.Drawing.Size(112, 22)
        Me.miView1.Text = "View 1"
        '
        'miView2
        '
        Me.miView2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.miView2.Name = "miView2"
        Me.miView2.Size = New System.Drawing.Size(112, 22)
        Me.miView2.Text = "View 2"
        '
        'miView3
        '
        Me.miView3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.miView3.Name = "miView3"
        Me.miView3.Size = New System.Drawing.Size(112, 22)
        Me.miView3.Text = "View 3"
        '
        'miView4
        '
        Me.miView4.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.miView4.Name = "miView4"
        Me.miView4.Size = New System.Drawing.Size(112, 22)
        Me.miView4.Text = "View 4"
        '
        'miView5
        '
        Me.miView5.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.miView5.Name = "miView5"
        Me.miView5.Size = New System.Drawing.Size(112, 22)
        Me.miView5.Text = "View 5"
        '
        'miView6
        '
        Me.miView6.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.miView6.Name = "miView6"
        Me.miView6.Size = New System.Drawing.Size(112, 22)
        Me.miView6.Text = "View 6"
        '
        'miDisplayMode
        '
        Me.miDisplayMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miShaded, Me.miFlatLines, Me.miWireframe, Me.miPoints})
        Me.miDisplayMode.Image = CustomisableResources.Shaded
        Me.miDisplayMode.Name = "miDisplayMode"
        Me.miDisplayMode.Size = New System.Drawing.Size(248, 38)
        Me.miDisplayMode.Text = "Display Mode"
        '
        'miShaded
        '
        Me.miShaded.Image = CustomisableResources.Shaded
        Me.miShaded.Name = "miShaded"
        Me.miShaded.Size = New System.Drawing.Size(146, 38)
        Me.miShaded.Text = "Shaded"
        '
        'miFlatLines
        '
        Me.miFlatLines.Image = CustomisableResources.Flatlines
        Me.miFlatLines.Name = "miFlatLines"
        Me.miFlatLines.Size = New System.Drawing.Size(146, 38)
        Me.miFlatLines.Text = "Flat"
        '
        'miWireframe
        '
        Me.miWireframe.Image = CustomisableResources.Wireframe
        Me.miWireframe.Name = "miWireframe"
        Me.miWireframe.Size = New System.Drawing.Size(146, 38)
        Me.miWireframe.Text = "Wireframe"
        '
        'miPoints
        '
        Me.miPoints.Image = CType(resources.GetObject("miPoints.Image"), System.Drawing.Image)
        Me.miPoints.Name = "miPoints"
        Me.miPoints.Size = New System.Drawing.Size(146, 38)
        Me.miPoints.Text = "Points"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(245, 6)
        '
        'miSettings
        '
        Me.miSettings.Image = CustomisableResources.Setup48x48
        Me.miSettings.Name = "miSettings"
        Me.miSettings.Size = New System.Drawing.Size(248, 38)
        Me.miSettings.Text = "Settings"
        '
        'trTransparencyCtl
        '
        Me.trTransparencyCtl.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.trTransparencyCtl.AutoSize = False
        Me.trTransparencyCtl.Margin = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.trTransparencyCtl.Name = "trTransparencyCtl"
        Me.trTransparencyCtl.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.trTransparencyCtl.Size = New System.Drawing.Size(80, 45)
        '
        'cmCADTools
        '
        Me.cmCADTools.AllowDrop = True
        Me.cmCADTools.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmCADTools.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.cmCADTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miDROView, Me.sepDROViewSeparator, Me.miDisplayOptions, Me.sepDisplayOptions, Me.tbMeasureControls, Me.tbSetProbeAlignment, Me.tbEnableMoveVia, Me.tbMeasurePlane, Me.tbCompareSettings, Me.tbClipPlane, Me.tbCoordinateConverter, Me.tbShowFeatureInfo, Me.tbSetModelOffset, Me.tbShowFaceDetails, Me.tbSetWPCFromBestFit, Me.tbResizeToMatchReport, Me.tbShowPointMarkers, Me.tbMoveProbeWithMouse, Me.tbShapeHide, Me.tbImportPoints, Me.tbShowExpectedContactPoints})
        Me.cmCADTools.Name = "cmCADTools"
        Me.cmCADTools.Size = New System.Drawing.Size(302, 738)
        '
        'miDROView
        '
        Me.miDROView.Name = "miDROView"
        Me.miDROView.Size = New System.Drawing.Size(301, 38)
        Me.miDROView.Text = "DRO View"
        Me.miDROView.Visible = False
        '
        'sepDROViewSeparator
        '
        Me.sepDROViewSeparator.Name = "sepDROViewSeparator"
        Me.sepDROViewSeparator.Size = New System.Drawing.Size(298, 6)
        Me.sepDROViewSeparator.Visible = False
        '
        'miDisplayOptions
        '
        Me.miDisplayOptions.Image = CustomisableResources.DisplaySettings48x48
        Me.miDisplayOptions.Name = "miDisplayOptions"
        Me.miDisplayOptions.Size = New System.Drawing.Size(301, 38)
        Me.miDisplayOptions.Text = "Display Options"
        '
        'sepDisplayOptions
        '
        Me.sepDisplayOptions.Name = "sepDisplayOptions"
        Me.sepDisplayOptions.Size = New System.Drawing.Size(298, 6)
        '
        'tbMeasureControls
        '
        Me.tbMeasureControls.Image = CustomisableResources.MeasureControls32x32
        Me.tbMeasureControls.Name = "tbMeasureControls"
        Me.tbMeasureControls.Size = New System.Drawing.Size(301, 38)
        Me.tbMeasureControls.Text = "Show measure Controls"
        '
        'tbSetProbeAlignment
        '
        Me.tbSetProbeAlignment.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miSetSecondaryAlignment, Me.miAutosetAlignFromPoint, Me.miClearProbeAlignment})
        Me.tbSetProbeAlignment.Image = CustomisableResources.ProbeAlignment32x32
        Me.tbSetProbeAlignment.Name = "tbSetProbeAlignment"
        Me.tbSetProbeAlignment.Size = New System.Drawing.Size(301, 38)
        Me.tbSetProbeAlignment.Text = "Set Probe Alignment"
        '
        'miSetSecondaryAlignment
        '
        Me.miSetSecondaryAlignment.Name = "miSetSecondaryAlignment"
        Me.miSetSecondaryAlignment.Size = New System.Drawing.Size(240, 22)
        Me.miSetSecondaryAlignment.Text = "Set Secondary Alignment"
        '
        'miAutosetAlignFromPoint
        '
        Me.miAutosetAlignFromPoint.Name = "miAutosetAlignFromPoint"
        Me.miAutosetAlignFromPoint.Size = New System.Drawing.Size(240, 22)
        Me.miAutosetAlignFromPoint.Text = "Auto-set alignment from point"
        '
        'miClearProbeAlignment
        '
        Me.miClearProbeAlignment.Name = "miClearProbeAlignment"
        Me.miClearProbeAlignment.Size = New System.Drawing.Size(240, 22)
        Me.miClearProbeAlignment.Text = "Clear Alignment"
        '
        'tbEnableMoveVia
        '
        Me.tbEnableMoveVia.Image = CustomisableResources.MoveVia48x48
        Me.tbEnableMoveVia.Name = "tbEnableMoveVia"
        Me.tbEnableMoveVia.Size = New System.Drawing.Size(301, 38)
        Me.tbEnableMoveVia.Text = "Add Move Vias"
        '
        'tbMeasurePlane
        '
        Me.tbMeasurePlane.Image = CustomisableResources.SetMeasurePlane48x48
        Me.tbMeasurePlane.Name = "tbMeasurePlane"
        Me.tbMeasurePlane.Size = New System.Drawing.Size(301, 38)
        Me.tbMeasurePlane.Text = "Set Penetration Plane"
        '
        'tbCompareSettings
        '
        Me.tbCompareSettings.Image = CustomisableResources.ErrorScale
        Me.tbCompareSettings.Name = "tbCompareSettings"
        Me.tbCompareSettings.Size = New System.Drawing.Size(301, 38)
        Me.tbCompareSettings.Text = "Compare Settings"
        '
        'tbClipPlane
        '
        Me.tbClipPlane.Image = CustomisableResources.ClipPlane48x48
        Me.tbClipPlane.Name = "tbClipPlane"
        Me.tbClipPlane.Size = New System.Drawing.Size(301, 38)
        Me.tbClipPlane.Text = "MSG_Clipping_Plane"
        '
        'tbCoordinateConverter
        '
        Me.tbCoordinateConverter.Image = CustomisableResources.Calculator48x48
        Me.tbCoordinateConverter.Name = "tbCoordinateConverter"
        Me.tbCoordinateConverter.Size = New System.Drawing.Size(301, 38)
        Me.tbCoordinateConverter.Text = "Coordinate Converter"
        '
        'tbShowFeatureInfo
        '
        Me.tbShowFeatureInfo.Image = CustomisableResources.AutoCreateFeature48x48
        Me.tbShowFeatureInfo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tbShowFeatureInfo.Name = "tbShowFeatureInfo"
        Me.tbShowFeatureInfo.Size = New System.Drawing.Size(301, 38)
        Me.tbShowFeatureInfo.Text = "MSG_Show_Feature_Info"
        '
        'tbSetModelOffset
        '
        Me.tbSetModelOffset.Image = CustomisableResources.ModelOffset48x48
        Me.tbSetModelOffset.Name = "tbSetModelOffset"
        Me.tbSetModelOffset.Size = New System.Drawing.Size(301, 38)
        Me.tbSetModelOffset.Text = "Set Model Offset"
        '
        'tbShowFaceDetails
        '
        Me.tbShowFaceDetails.Image = CustomisableResources.Pointer32x32
        Me.tbShowFaceDetails.Name = "tbShowFaceDetails"
        Me.tbShowFaceDetails.Size = New System.Drawing.Size(301, 38)
        Me.tbShowFaceDetails.Text = "Show Face Details"
        '
        'tbSetWPCFromBestFit
        '
        Me.tbSetWPCFromBestFit.Image = CustomisableResources.WPC48x48
        Me.tbSetWPCFromBestFit.Name = "tbSetWPCFromBestFit"
        Me.tbSetWPCFromBestFit.Size = New System.Drawing.Size(301, 38)
        Me.tbSetWPCFromBestFit.Text = "Set WPC From Best Fit"
        Me.tbSetWPCFromBestFit.Visible = False
        '
        'tbResizeToMatchReport
        '
        Me.tbResizeToMatchReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbResizeToLandscapeReport, Me.tbResizeToPortraitReport})
        Me.tbResizeToMatchReport.Image = CustomisableResources.ResizeWindowLandscape48x48
        Me.tbResizeToMatchReport.Name = "tbResizeToMatchReport"
        Me.tbResizeToMatchReport.Size = New System.Drawing.Size(301, 38)
        Me.tbResizeToMatchReport.Text = "MSG_Set_size_to_match_report"
        '
        'tbResizeToLandscapeReport
        '
        Me.tbResizeToLandscapeReport.Image = CustomisableResources.ResizeWindowLandscape48x48
        Me.tbResizeToLandscapeReport.Name = "tbResizeToLandscapeReport"
        Me.tbResizeToLandscapeReport.Size = New System.Drawing.Size(272, 38)
        Me.tbResizeToLandscapeReport.Text = "Resize to match landscape report"
        '
        'tbResizeToPortraitReport
        '
        Me.tbResizeToPortraitReport.Image = CustomisableResources.ResizeWindowPortrait48x48
        Me.tbResizeToPortraitReport.Name = "tbResizeToPortraitReport"
        Me.tbResizeToPortraitReport.Size = New System.Drawing.Size(272, 38)
        Me.tbResizeToPortraitReport.Text = "Resize to match portrait report"
        '
        'tbShowPointMarkers
        '
        Me.tbShowPointMarkers.Image = CustomisableResources.CADWithPoints48x48
        Me.tbShowPointMarkers.Name = "tbShowPointMarkers"
        Me.tbShowPointMarkers.Size = New System.Drawing.Size(301, 38)
        Me.tbShowPointMarkers.Text = "Show point markers"
        '
        'tbMoveProbeWithMouse
        '
        Me.tbMoveProbeWithMouse.Image = CustomisableResources.MoveProbeWithMouse48x48
        Me.tbMoveProbeWithMouse.Name = "tbMoveProbeWithMouse"
        Me.tbMoveProbeWithMouse.Size = New System.Drawing.Size(301, 38)
        Me.tbMoveProbeWithMouse.Text = "Move probe with mouse"
        '
        'tbShapeHide
        '
        Me.tbShapeHide.Image = CustomisableResources.ShapeHide
        Me.tbShapeHide.Name = "tbShapeHide"
        Me.tbShapeHide.Size = New System.Drawing.Size(301, 38)
        Me.tbShapeHide.Text = "Hide Shapes"
        '
        'tbImportPoints
        '
        Me.tbImportPoints.Image = CustomisableResources.ImportData48x48
        Me.tbImportPoints.Name = "tbImportPoints"
        Me.tbImportPoints.Size = New System.Drawing.Size(301, 38)
        Me.tbImportPoints.Text = "MSG_Import_Points"
        '
        'tbShowExpectedContactPoints
        '
        Me.tbShowExpectedContactPoints.Image = CustomisableResources.CADContactPoints48x48
        Me.tbShowExpectedContactPoints.Name = "tbShowExpectedContactPoints"
        Me.tbShowExpectedContactPoints.Size = New System.Drawing.Size(301, 38)
        Me.tbShowExpectedContactPoints.Text = "MSG_Show_Expected_Contact_Points"
        '
        'cmMarkupLabel
        '
        Me.cmMarkupLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmMarkupLabel.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miShowOrHideInfo, Me.miHideStaticLabels, Me.miHidelabel, Me.miDeletePoint})
        Me.cmMarkupLabel.Name = "cmMain"
        Me.cmMarkupLabel.Size = New System.Drawing.Size(179, 92)
        '
        'miShowOrHideInfo
        '
        Me.miShowOrHideInfo.Name = "miShowOrHideInfo"
        Me.miShowOrHideInfo.Size = New System.Drawing.Size(178, 22)
        Me.miShowOrHideInfo.Text = "Show Or Hide Info"
        '
        'miHideStaticLabels
        '
        Me.miHideStaticLabels.Name = "miHideStaticLabels"
        Me.miHideStaticLabels.Size = New System.Drawing.Size(178, 22)
        Me.miHideStaticLabels.Text = "Hide all static labels"
        Me.miHideStaticLabels.ToolTipText = "Do not show this point, use ""Redraw Labels"" to re enable"
        '
        'miHidelabel
        '
        Me.miHidelabel.Name = "miHidelabel"
        Me.miHidelabel.Size = New System.Drawing.Size(178, 22)
        Me.miHidelabel.Text = "Hide this label"
        '
        'miDeletePoint
        '
        Me.miDeletePoint.Image = CustomisableResources.Delete48x48
        Me.miDeletePoint.Name = "miDeletePoint"
        Me.miDeletePoint.Size = New System.Drawing.Size(178, 22)
        Me.miDeletePoint.Text = "Delete"
        '
        'sepMain
        '
        Me.sepMain.Name = "sepMain"
        Me.sepMain.Size = New System.Drawing.Size(6, 46)
        '
        'sepShortcutEnd
        '
        Me.sepShortcutEnd.Name = "sepShortcutEnd"
        Me.sepShortcutEnd.Size = New System.Drawing.Size(6, 46)
        '
        'tsMain
        '
        Me.tsMain.AllowDrop = True
        Me.tsMain.AutoSize = False
        Me.tsMain.ClickThrough = True
        Me.tsMain.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbImportFile, Me.tbCloseFile, Me.tbSaveAsIGES, Me.tbSaveAsSTEP, Me.tbCADOutput, Me.tbRefreshCADOutput, Me.tbSettings, Me.tbMouseOptions, Me.sepMain, Me.tbEnableProbe, Me.tbXYAlign, Me.tbBestFit, Me.tbProbeManager, Me.tbDisplayOptions, Me.tbCADTools, Me.tbDock, Me.sepShortcutStart, Me.tbShortcut1, Me.tbShortCut2, Me.tbShortCut3, Me.tbShortCut4, Me.tbShortCut5, Me.tbShortCut6, Me.tbShortCut7, Me.tbShortCut8, Me.sepShortcutEnd, Me.tbLabelsLocked, Me.trTransparencyCtl})
        Me.tsMain.Location = New System.Drawing.Point(0, 0)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Size = New System.Drawing.Size(1196, 46)
        Me.tsMain.Stretch = True
        Me.tsMain.SuppressHighlighting = True
        Me.tsMain.TabIndex = 2
        Me.tsMain.TabStop = True
        '
        'tbImportFile
        '
        Me.tbImportFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbImportFile.DropDownButtonWidth = 16
        Me.tbImportFile.Image = CustomisableResources.FileOpen48x48
        Me.tbImportFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbImportFile.Name = "tbImportFile"
        Me.tbImportFile.Size = New System.Drawing.Size(53, 43)
        Me.tbImportFile.Text = "Load CAD file into viewer"
        '
        'tbCloseFile
        '
        Me.tbCloseFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbCloseFile.Image = CustomisableResources.FileClose48x48
        Me.tbCloseFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbCloseFile.Name = "tbCloseFile"
        Me.tbCloseFile.Size = New System.Drawing.Size(36, 43)
        Me.tbCloseFile.Text = "Close File"
        '
        'tbSaveAsIGES
        '
        Me.tbSaveAsIGES.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbSaveAsIGES.Image = CustomisableResources.SaveAsIGES48x48
        Me.tbSaveAsIGES.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSaveAsIGES.Margin = New System.Windows.Forms.Padding(5, 1, 3, 2)
        Me.tbSaveAsIGES.Name = "tbSaveAsIGES"
        Me.tbSaveAsIGES.Size = New System.Drawing.Size(36, 43)
        Me.tbSaveAsIGES.Visible = False
        '
        'tbSaveAsSTEP
        '
        Me.tbSaveAsSTEP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbSaveAsSTEP.Image = CustomisableResources.SaveAsSTEP48x48
        Me.tbSaveAsSTEP.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSaveAsSTEP.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.tbSaveAsSTEP.Name = "tbSaveAsSTEP"
        Me.tbSaveAsSTEP.Size = New System.Drawing.Size(36, 43)
        Me.tbSaveAsSTEP.Visible = False
        '
        'tbCADOutput
        '
        Me.tbCADOutput.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbCADOutput.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miOverlayCADOutput})
        Me.tbCADOutput.Image = CustomisableResources.CADOutput48x48
        Me.tbCADOutput.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbCADOutput.Name = "tbCADOutput"
        Me.tbCADOutput.Size = New System.Drawing.Size(45, 43)
        Me.tbCADOutput.Text = "CAD Output"
        '
        'miOverlayCADOutput
        '
        Me.miOverlayCADOutput.Image = CustomisableResources.CadOverlay48x48
        Me.miOverlayCADOutput.Name = "miOverlayCADOutput"
        Me.miOverlayCADOutput.Size = New System.Drawing.Size(268, 38)
        Me.miOverlayCADOutput.Text = "Overlay CAD Output onto model"
        Me.miOverlayCADOutput.Visible = False
        '
        'tbRefreshCADOutput
        '
        Me.tbRefreshCADOutput.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbRefreshCADOutput.Image = CustomisableResources.Refresh48x48
        Me.tbRefreshCADOutput.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbRefreshCADOutput.Name = "tbRefreshCADOutput"
        Me.tbRefreshCADOutput.Size = New System.Drawing.Size(36, 43)
        Me.tbRefreshCADOutput.Text = "Refresh"
        Me.tbRefreshCADOutput.Visible = False
        '
        'tbSettings
        '
        Me.tbSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbSettings.Image = CustomisableResources.Setup48x48
        Me.tbSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSettings.Name = "tbSettings"
        Me.tbSettings.Size = New System.Drawing.Size(36, 43)
        Me.tbSettings.Text = "Set Options"
        '
        'tbMouseOptions
        '
        Me.tbMouseOptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbMouseOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbRotateMode, Me.tbPanMode, Me.tbZoomMode})
        Me.tbMouseOptions.Image = CustomisableResources.Whisker
        Me.tbMouseOptions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbMouseOptions.Name = "tbMouseOptions"
        Me.tbMouseOptions.Size = New System.Drawing.Size(45, 43)
        Me.tbMouseOptions.Text = "Mouse Options"
        '
        'tbRotateMode
        '
        Me.tbRotateMode.Image = CustomisableResources.Rotate_48x48_active
        Me.tbRotateMode.Name = "tbRotateMode"
        Me.tbRotateMode.Size = New System.Drawing.Size(161, 38)
        Me.tbRotateMode.Text = "Rotate Mode"
        '
        'tbPanMode
        '
        Me.tbPanMode.Image = CustomisableResources.Pan48x48
        Me.tbPanMode.Name = "tbPanMode"
        Me.tbPanMode.Size = New System.Drawing.Size(161, 38)
        Me.tbPanMode.Text = "Pan Mode"
        '
        'tbZoomMode
        '
        Me.tbZoomMode.Image = CustomisableResources.zoom48x48
        Me.tbZoomMode.Name = "tbZoomMode"
        Me.tbZoomMode.Size = New System.Drawing.Size(161, 38)
        Me.tbZoomMode.Text = "Zoom Mode"
        '
        'tbEnableProbe
        '
        Me.tbEnableProbe.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbEnableProbe.Image = CustomisableResources.EnableProbeOff48x48
        Me.tbEnableProbe.Margin = New System.Windows.Forms.Padding(4, 1, 4, 2)
        Me.tbEnableProbe.Name = "tbEnableProbe"
        Me.tbEnableProbe.Size = New System.Drawing.Size(36, 43)
        '
        'tbXYAlign
        '
        Me.tbXYAlign.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbXYAlign.Image = CustomisableResources.ReferenceMachine48x48
        Me.tbXYAlign.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbXYAlign.Name = "tbXYAlign"
        Me.tbXYAlign.Size = New System.Drawing.Size(36, 43)
        Me.tbXYAlign.Text = "Fit all content to screen"
        '
        'tbBestFit
        '
        Me.tbBestFit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbBestFit.Image = CustomisableResources.BestFitNotDone32x32
        Me.tbBestFit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbBestFit.Name = "tbBestFit"
        Me.tbBestFit.Size = New System.Drawing.Size(36, 43)
        '
        'tbProbeManager
        '
        Me.tbProbeManager.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbProbeManager.Image = CustomisableResources.ProbeSetup48x48
        Me.tbProbeManager.Name = "tbProbeManager"
        Me.tbProbeManager.Size = New System.Drawing.Size(36, 43)
        '
        'tbDisplayOptions
        '
        Me.tbDisplayOptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbDisplayOptions.Image = CustomisableResources.DisplaySettings48x48
        Me.tbDisplayOptions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbDisplayOptions.Name = "tbDisplayOptions"
        Me.tbDisplayOptions.Size = New System.Drawing.Size(45, 43)
        Me.tbDisplayOptions.Text = "Display Options"
        '
        'tbCADTools
        '
        Me.tbCADTools.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbCADTools.Image = CustomisableResources.Tools48x48
        Me.tbCADTools.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbCADTools.Margin = New System.Windows.Forms.Padding(0, 1, 4, 2)
        Me.tbCADTools.Name = "tbCADTools"
        Me.tbCADTools.Size = New System.Drawing.Size(45, 43)
        Me.tbCADTools.Text = "MSG_CAD_Tools"
        '
        'tbDock
        '
        Me.tbDock.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tbDock.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbDock.Image = CustomisableResources.Dock48x48
        Me.tbDock.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbDock.Margin = New System.Windows.Forms.Padding(0, 1, 6, 2)
        Me.tbDock.Name = "tbDock"
        Me.tbDock.Size = New System.Drawing.Size(36, 43)
        Me.tbDock.Text = "Dock"
        '
        'sepShortcutStart
        '
        Me.sepShortcutStart.Name = "sepShortcutStart"
        Me.sepShortcutStart.Size = New System.Drawing.Size(6, 46)
        '
        'tbShortcut1
        '
        Me.tbShortcut1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbShortcut1.Image = CustomisableResources.blank_48x48
        Me.tbShortcut1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbShortcut1.Name = "tbShortcut1"
        Me.tbShortcut1.ShowDropDownArrow = False
        Me.tbShortcut1.Size = New System.Drawing.Size(36, 43)
        '
        'tbShortCut2
        '
        Me.tbShortCut2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbShortCut2.Image = CustomisableResources.blank_48x48
        Me.tbShortCut2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbShortCut2.Name = "tbShortCut2"
        Me.tbShortCut2.ShowDropDownArrow = False
        Me.tbShortCut2.Size = New System.Drawing.Size(36, 43)
        '
        'tbShortCut3
        '
        Me.tbShortCut3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbShortCut3.Image = CustomisableResources.blank_48x48
        Me.tbShortCut3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbShortCut3.Name = "tbShortCut3"
        Me.tbShortCut3.ShowDropDownArrow = False
        Me.tbShortCut3.Size = New System.Drawing.Size(36, 43)
        '
        'tbShortCut4
        '
        Me.tbShortCut4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbShortCut4.Image = CustomisableResources.blank_48x48
        Me.tbShortCut4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbShortCut4.Name = "tbShortCut4"
        Me.tbShortCut4.ShowDropDownArrow = False
        Me.tbShortCut4.Size = New System.Drawing.Size(36, 43)
        '
        'tbShortCut5
        '
        Me.tbShortCut5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbShortCut5.Image = CustomisableResources.blank_48x48
        Me.tbShortCut5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbShortCut5.Name = "tbShortCut5"
        Me.tbShortCut5.ShowDropDownArrow = False
        Me.tbShortCut5.Size = New System.Drawing.Size(36, 43)
        '
        'tbShortCut6
        '
        Me.tbShortCut6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbShortCut6.Image = CustomisableResources.blank_48x48
        Me.tbShortCut6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbShortCut6.Name = "tbShortCut6"
        Me.tbShortCut6.ShowDropDownArrow = False
        Me.tbShortCut6.Size = New System.Drawing.Size(36, 43)
        '
        'tbShortCut7
        '
        Me.tbShortCut7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbShortCut7.Image = CustomisableResources.blank_48x48
        Me.tbShortCut7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbShortCut7.Name = "tbShortCut7"
        Me.tbShortCut7.ShowDropDownArrow = False
        Me.tbShortCut7.Size = New System.Drawing.Size(36, 43)
        '
        'tbShortCut8
        '
        Me.tbShortCut8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbShortCut8.Image = CustomisableResources.blank_48x48
        Me.tbShortCut8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbShortCut8.Name = "tbShortCut8"
        Me.tbShortCut8.ShowDropDownArrow = False
        Me.tbShortCut8.Size = New System.Drawing.Size(36, 43)
        '
        'tbLabelsLocked
        '
        Me.tbLabelsLocked.ForeColor = System.Drawing.Color.Red
        Me.tbLabelsLocked.Image = CustomisableResources.CADCompare
        Me.tbLabelsLocked.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbLabelsLocked.Margin = New System.Windows.Forms.Padding(4, 1, 5, 2)
        Me.tbLabelsLocked.Name = "tbLabelsLocked"
        Me.tbLabelsLocked.Size = New System.Drawing.Size(121, 43)
        Me.tbLabelsLocked.Text = "Redraw Labels"
        Me.tbLabelsLocked.ToolTipText = "click to redraw labels"
        Me.tbLabelsLocked.Visible = False
        '
        'ipUserMessage
        '
        Me.ipUserMessage.CentreText = False
        Me.ipUserMessage.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ipUserMessage.Image = CType(resources.GetObject("ipUserMessage.Image"), System.Drawing.Image)
        Me.ipUserMessage.Location = New System.Drawing.Point(0, 0)
        Me.ipUserMessage.MaximumSize = New System.Drawing.Size(0, 0)
        Me.ipUserMessage.MiniumSize = New System.Drawing.Size(0, 0)
        Me.ipUserMessage.StartPosition = Velvovex.A3DCommonUI.InfoPanel.PanelStartPosition.GUICenter
        Me.ipUserMessage.Text = Nothing
        Me.ipUserMessage.TextMargin = 30
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.paCADViewerPanel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 46)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Panel1.Size = New System.Drawing.Size(1196, 435)
        Me.Panel1.TabIndex = 15
        '
        'pnBack
        '
        Me.pnBack.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Default
        Me.pnBack.Controls.Add(Me.Panel1)
        Me.pnBack.Controls.Add(Me.tsCADMeasureControls)
        Me.pnBack.Controls.Add(Me.ssMain)
        Me.pnBack.Controls.Add(Me.tsMain)
        Me.pnBack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnBack.Location = New System.Drawing.Point(0, 0)
        Me.pnBack.Name = "pnBack"
        Me.pnBack.Size = New System.Drawing.Size(1186, 435)
        Me.pnBack.TabIndex = 15
        '
        'ucCAD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Controls.Add(Me.pnBack)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ucCAD"
        Me.Size = New System.Drawing.Size(1196, 503)
        Me.ssMain.ResumeLayout(False)
        Me.ssMain.PerformLayout()
        Me.tsCADMeasureButtons.ResumeLayout(False)
        Me.tsCADMeasureButtons.PerformLayout()
        Me.tsCADMeasureControls.ResumeLayout(False)
        Me.tsCADMeasureControls.PerformLayout()
        Me.paCADViewerPanel.ResumeLayout(False)
        Me.paCADViewerPanel.PerformLayout()
        Me.pnFitValues.ResumeLayout(False)
        Me.cmDisplayOptions.ResumeLayout(False)
        Me.cmDisplayOptions.PerformLayout()
        Me.cmCADTools.ResumeLayout(False)
        Me.cmMarkupLabel.ResumeLayout(False)
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
