<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
 Partial Friend Class fmCompareSettings
    Inherits Velvovex.A3DCommonUI.BaseForm

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
            If _poShades IsNot Nothing Then
                _poShades.Dispose()
                _poShades = Nothing
            End If
            If _poScale IsNot Nothing Then
                _poScale.Dispose()
                _poScale = Nothing
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents txTolerance As System.Windows.Forms.TextBox
	Public ColorDlgColor As System.Windows.Forms.ColorDialog
    Public WithEvents pbScale As System.Windows.Forms.PictureBox
    Public WithEvents pbShades As System.Windows.Forms.PictureBox
	Public WithEvents bnRestoreDefaults As System.Windows.Forms.Button
	Public WithEvents rbUseShades As System.Windows.Forms.RadioButton
	Public WithEvents rbUseBands As System.Windows.Forms.RadioButton
	Public WithEvents ckLinked As System.Windows.Forms.CheckBox
    Public WithEvents llZero As System.Windows.Forms.Label
    Public WithEvents llPlus1Tol As System.Windows.Forms.Label
    Public WithEvents llMinus1Tol As System.Windows.Forms.Label
    Public WithEvents llBelow As System.Windows.Forms.Label
    Public WithEvents llAbove As System.Windows.Forms.Label
    Public WithEvents pnColourMapFrame As Velvovex.A3DCommonUI.ARPanel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmCompareSettings))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txTolerance = New System.Windows.Forms.TextBox()
        Me.ColorDlgColor = New System.Windows.Forms.ColorDialog()
        Me.pnColourMapFrame = New Velvovex.A3DCommonUI.ARPanel()
        Me.llColourMapHeading = New Velvovex.A3DCommonUI.ARLabel()
        Me.BandsBelow = New Velvovex.A3DControls.BandCtl()
        Me.BandsAbove = New Velvovex.A3DControls.BandCtl()
        Me.pbScale = New System.Windows.Forms.PictureBox()
        Me.pbShades = New System.Windows.Forms.PictureBox()
        Me.bnRestoreDefaults = New System.Windows.Forms.Button()
        Me.rbUseShades = New System.Windows.Forms.RadioButton()
        Me.rbUseBands = New System.Windows.Forms.RadioButton()
        Me.ckLinked = New System.Windows.Forms.CheckBox()
        Me.llZero = New System.Windows.Forms.Label()
        Me.llPlus1Tol = New System.Windows.Forms.Label()
        Me.llMinus1Tol = New System.Windows.Forms.Label()
        Me.llBelow = New System.Windows.Forms.Label()
        Me.llAbove = New System.Windows.Forms.Label()
        Me.tsMain = New Velvovex.A3DCommonUI.ARToolStrip()
        Me.tbOK = New System.Windows.Forms.ToolStripButton()
        Me.tbApply = New System.Windows.Forms.ToolStripButton()
        Me.paFormPadding = New Velvovex.A3DCommonUI.ARPanel()
        Me.paOuterPanel = New Velvovex.A3DCommonUI.ARPanel()
        Me.paSettingSections = New System.Windows.Forms.TableLayoutPanel()
        Me.paMarkupPanel = New Velvovex.A3DCommonUI.ARPanel()
        Me.paMarkupStyleSettings = New System.Windows.Forms.FlowLayoutPanel()
        Me.paLabelFilter = New Velvovex.A3DCommonUI.ARPanel()
        Me.llMaximumLabels = New System.Windows.Forms.Label()
        Me.cbLabelCandidates = New System.Windows.Forms.ComboBox()
        Me.paLabels = New Velvovex.A3DCommonUI.ARPanel()
        Me.cbLabelSet = New System.Windows.Forms.ComboBox()
        Me.llLabelSet = New System.Windows.Forms.Label()
        Me.paWhiskers = New Velvovex.A3DCommonUI.ARPanel()
        Me.trErrorScale = New Velvovex.A3DControls.ATrackBar()
        Me.llWhiskerScale = New System.Windows.Forms.Label()
        Me.paLineThickness = New Velvovex.A3DCommonUI.ARPanel()
        Me.nuLineThickness = New System.Windows.Forms.NumericUpDown()
        Me.llLineThickness = New System.Windows.Forms.Label()
        Me.llMarkupHeading = New Velvovex.A3DCommonUI.ARLabel()
        Me.llStyle = New System.Windows.Forms.Label()
        Me.cbMarkupStyle = New System.Windows.Forms.ComboBox()
        Me.paTolerancePanel = New Velvovex.A3DCommonUI.ARPanel()
        Me.llToleranceHeading = New Velvovex.A3DCommonUI.ARLabel()
        Me.llLimitLabel = New System.Windows.Forms.Label()
        Me.paColourMapPanel = New Velvovex.A3DCommonUI.ARPanel()
        Me.paScope = New Velvovex.A3DCommonUI.ARPanel()
        Me.llScope = New Velvovex.A3DCommonUI.ARLabel()
        Me.cbApplyScope = New System.Windows.Forms.ComboBox()
        Me.ipInfoPanel = New Velvovex.A3DCommonUI.InfoPanel(Me.components)
        Me.pnColourMapFrame.SuspendLayout()
        CType(Me.pbScale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbShades, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsMain.SuspendLayout()
        Me.paFormPadding.SuspendLayout()
        Me.paOuterPanel.SuspendLayout()
        Me.paSettingSections.SuspendLayout()
        Me.paMarkupPanel.SuspendLayout()
        Me.paMarkupStyleSettings.SuspendLayout()
        Me.paLabelFilter.SuspendLayout()
        Me.paLabels.SuspendLayout()
        Me.paWhiskers.SuspendLayout()
        CType(Me.trErrorScale, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.paLineThickness.SuspendLayout()
        CType(Me.nuLineThickness, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.paTolerancePanel.SuspendLayout()
        Me.paColourMapPanel.SuspendLayout()
        Me.paScope.SuspendLayout()
        Me.SuspendLayout()
        '
        'txTolerance
        '
        Me.txTolerance.AcceptsReturn = True
        Me.txTolerance.BackColor = System.Drawing.SystemColors.Window
        Me.txTolerance.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txTolerance.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txTolerance.Location = New System.Drawing.Point(218, 12)
        Me.txTolerance.MaxLength = 6
        Me.txTolerance.Name = "txTolerance"
        Me.txTolerance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txTolerance.Size = New System.Drawing.Size(57, 22)
        Me.txTolerance.TabIndex = 1
        Me.txTolerance.Text = "0.010"
        Me.txTolerance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnColourMapFrame
        '
        Me.pnColourMapFrame.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Transparent
        Me.pnColourMapFrame.Controls.Add(Me.llColourMapHeading)
        Me.pnColourMapFrame.Controls.Add(Me.BandsBelow)
        Me.pnColourMapFrame.Controls.Add(Me.BandsAbove)
        Me.pnColourMapFrame.Controls.Add(Me.pbScale)
        Me.pnColourMapFrame.Controls.Add(Me.pbShades)
        Me.pnColourMapFrame.Controls.Add(Me.bnRestoreDefaults)
        Me.pnColourMapFrame.Controls.Add(Me.rbUseShades)
        Me.pnColourMapFrame.Controls.Add(Me.rbUseBands)
        Me.pnColourMapFrame.Controls.Add(Me.ckLinked)
        Me.pnColourMapFrame.Controls.Add(Me.llZero)
        Me.pnColourMapFrame.Controls.Add(Me.llPlus1Tol)
        Me.pnColourMapFrame.Controls.Add(Me.llMinus1Tol)
        Me.pnColourMapFrame.Controls.Add(Me.llBelow)
        Me.pnColourMapFrame.Controls.Add(Me.llAbove)
        Me.pnColourMapFrame.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnColourMapFrame.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnColourMapFrame.Location = New System.Drawing.Point(0, 0)
        Me.pnColourMapFrame.Name = "pnColourMapFrame"
        Me.pnColourMapFrame.Size = New System.Drawing.Size(342, 246)
        Me.pnColourMapFrame.TabIndex = 3
        Me.pnColourMapFrame.Text = "Colour Coding"
        '
        'llColourMapHeading
        '
        Me.llColourMapHeading.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Transparent
        Me.llColourMapHeading.ARForegroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Heading
        Me.llColourMapHeading.AutoSize = True
        Me.llColourMapHeading.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llColourMapHeading.Location = New System.Drawing.Point(13, 13)
        Me.llColourMapHeading.Name = "llColourMapHeading"
        Me.llColourMapHeading.Size = New System.Drawing.Size(116, 14)
        Me.llColourMapHeading.TabIndex = 46
        Me.llColourMapHeading.Text = "MSG_Colour_Map"
        '
        'BandsBelow
        '
        Me.BandsBelow.Location = New System.Drawing.Point(105, 125)
        Me.BandsBelow.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.BandsBelow.Name = "BandsBelow"
        Me.BandsBelow.Size = New System.Drawing.Size(224, 12)
        Me.BandsBelow.TabIndex = 3
        '
        'BandsAbove
        '
        Me.BandsAbove.Location = New System.Drawing.Point(105, 76)
        Me.BandsAbove.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.BandsAbove.Name = "BandsAbove"
        Me.BandsAbove.Size = New System.Drawing.Size(224, 12)
        Me.BandsAbove.TabIndex = 1
        '
        'pbScale
        '
        Me.pbScale.BackColor = System.Drawing.SystemColors.Control
        Me.pbScale.Cursor = System.Windows.Forms.Cursors.Default
        Me.pbScale.Enabled = False
        Me.pbScale.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pbScale.Location = New System.Drawing.Point(105, 97)
        Me.pbScale.Name = "pbScale"
        Me.pbScale.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pbScale.Size = New System.Drawing.Size(224, 22)
        Me.pbScale.TabIndex = 36
        Me.pbScale.TabStop = False
        '
        'pbShades
        '
        Me.pbShades.BackColor = System.Drawing.SystemColors.Control
        Me.pbShades.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pbShades.Cursor = System.Windows.Forms.Cursors.Default
        Me.pbShades.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pbShades.Location = New System.Drawing.Point(72, 203)
        Me.pbShades.Name = "pbShades"
        Me.pbShades.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pbShades.Size = New System.Drawing.Size(224, 22)
        Me.pbShades.TabIndex = 31
        Me.pbShades.TabStop = False
        '
        'bnRestoreDefaults
        '
        Me.bnRestoreDefaults.Cursor = System.Windows.Forms.Cursors.Default
        Me.bnRestoreDefaults.Location = New System.Drawing.Point(170, 39)
        Me.bnRestoreDefaults.Name = "bnRestoreDefaults"
        Me.bnRestoreDefaults.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.bnRestoreDefaults.Size = New System.Drawing.Size(159, 28)
        Me.bnRestoreDefaults.TabIndex = 0
        Me.bnRestoreDefaults.Text = "MSG_Restore_Defaults"
        Me.bnRestoreDefaults.UseVisualStyleBackColor = True
        '
        'rbUseShades
        '
        Me.rbUseShades.BackColor = System.Drawing.Color.Transparent
        Me.rbUseShades.Checked = True
        Me.rbUseShades.Cursor = System.Windows.Forms.Cursors.Default
        Me.rbUseShades.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbUseShades.Location = New System.Drawing.Point(27, 161)
        Me.rbUseShades.Name = "rbUseShades"
        Me.rbUseShades.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rbUseShades.Size = New System.Drawing.Size(100, 18)
        Me.rbUseShades.TabIndex = 25
        Me.rbUseShades.TabStop = True
        Me.rbUseShades.Text = "Use shades"
        Me.rbUseShades.UseVisualStyleBackColor = False
        '
        'rbUseBands
        '
        Me.rbUseBands.BackColor = System.Drawing.Color.Transparent
        Me.rbUseBands.Cursor = System.Windows.Forms.Cursors.Default
        Me.rbUseBands.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rbUseBands.Location = New System.Drawing.Point(27, 43)
        Me.rbUseBands.Name = "rbUseBands"
        Me.rbUseBands.Size = New System.Drawing.Size(113, 20)
        Me.rbUseBands.TabIndex = 24
        Me.rbUseBands.TabStop = True
        Me.rbUseBands.Text = "Use Bands"
        Me.rbUseBands.UseVisualStyleBackColor = False
        '
        'ckLinked
        '
        Me.ckLinked.BackColor = System.Drawing.Color.Transparent
        Me.ckLinked.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckLinked.Checked = True
        Me.ckLinked.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckLinked.Cursor = System.Windows.Forms.Cursors.Default
        Me.ckLinked.Enabled = False
        Me.ckLinked.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ckLinked.Location = New System.Drawing.Point(43, 100)
        Me.ckLinked.Name = "ckLinked"
        Me.ckLinked.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ckLinked.Size = New System.Drawing.Size(55, 18)
        Me.ckLinked.TabIndex = 2
        Me.ckLinked.Text = "Link"
        Me.ckLinked.UseVisualStyleBackColor = False
        '
        'llZero
        '
        Me.llZero.BackColor = System.Drawing.Color.Transparent
        Me.llZero.Cursor = System.Windows.Forms.Cursors.Default
        Me.llZero.ForeColor = System.Drawing.SystemColors.ControlText
        Me.llZero.Location = New System.Drawing.Point(167, 182)
        Me.llZero.Name = "llZero"
        Me.llZero.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.llZero.Size = New System.Drawing.Size(41, 18)
        Me.llZero.TabIndex = 34
        Me.llZero.Text = "0"
        Me.llZero.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'llPlus1Tol
        '
        Me.llPlus1Tol.BackColor = System.Drawing.Color.Transparent
        Me.llPlus1Tol.Cursor = System.Windows.Forms.Cursors.Default
        Me.llPlus1Tol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.llPlus1Tol.Location = New System.Drawing.Point(247, 182)
        Me.llPlus1Tol.Name = "llPlus1Tol"
        Me.llPlus1Tol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.llPlus1Tol.Size = New System.Drawing.Size(49, 18)
        Me.llPlus1Tol.TabIndex = 33
        Me.llPlus1Tol.Text = "+1 tol"
        Me.llPlus1Tol.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'llMinus1Tol
        '
        Me.llMinus1Tol.BackColor = System.Drawing.Color.Transparent
        Me.llMinus1Tol.Cursor = System.Windows.Forms.Cursors.Default
        Me.llMinus1Tol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.llMinus1Tol.Location = New System.Drawing.Point(69, 182)
        Me.llMinus1Tol.Name = "llMinus1Tol"
        Me.llMinus1Tol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.llMinus1Tol.Size = New System.Drawing.Size(41, 18)
        Me.llMinus1Tol.TabIndex = 32
        Me.llMinus1Tol.Text = "-1 tol"
        '
        'llBelow
        '
        Me.llBelow.BackColor = System.Drawing.Color.Transparent
        Me.llBelow.Cursor = System.Windows.Forms.Cursors.Default
        Me.llBelow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.llBelow.Location = New System.Drawing.Point(46, 125)
        Me.llBelow.Name = "llBelow"
        Me.llBelow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.llBelow.Size = New System.Drawing.Size(45, 15)
        Me.llBelow.TabIndex = 27
        Me.llBelow.Text = "Below"
        '
        'llAbove
        '
        Me.llAbove.BackColor = System.Drawing.Color.Transparent
        Me.llAbove.Cursor = System.Windows.Forms.Cursors.Default
        Me.llAbove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.llAbove.Location = New System.Drawing.Point(42, 76)
        Me.llAbove.Name = "llAbove"
        Me.llAbove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.llAbove.Size = New System.Drawing.Size(47, 14)
        Me.llAbove.TabIndex = 26
        Me.llAbove.Text = "Above"
        '
        'tsMain
        '
        Me.tsMain.ClickThrough = True
        Me.tsMain.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbOK, Me.tbApply})
        Me.tsMain.Location = New System.Drawing.Point(3, 3)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Size = New System.Drawing.Size(354, 39)
        Me.tsMain.SuppressHighlighting = False
        Me.tsMain.TabIndex = 0
        Me.tsMain.TabStop = True
        Me.tsMain.Text = "tsMain"
        '
        'tbOK
        '
        Me.tbOK.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tbOK.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbOK.Image = CType(resources.GetObject("tbOK.Image"), System.Drawing.Image)
        Me.tbOK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbOK.Margin = New System.Windows.Forms.Padding(0, 1, 5, 2)
        Me.tbOK.Name = "tbOK"
        Me.tbOK.Size = New System.Drawing.Size(36, 36)
        '
        'tbApply
        '
        Me.tbApply.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tbApply.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbApply.Image = CustomisableResources.Apply32x32
        Me.tbApply.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbApply.Margin = New System.Windows.Forms.Padding(0, 1, 5, 2)
        Me.tbApply.Name = "tbApply"
        Me.tbApply.Size = New System.Drawing.Size(36, 36)
        Me.tbApply.Visible = False
        '
        'paFormPadding
        '
        Me.paFormPadding.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Frame
        Me.paFormPadding.AutoSize = True
        Me.paFormPadding.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.paFormPadding.Controls.Add(Me.paOuterPanel)
        Me.paFormPadding.Controls.Add(Me.tsMain)
        Me.paFormPadding.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paFormPadding.Location = New System.Drawing.Point(0, 0)
        Me.paFormPadding.Name = "paFormPadding"
        Me.paFormPadding.Padding = New System.Windows.Forms.Padding(3)
        Me.paFormPadding.Size = New System.Drawing.Size(360, 651)
        Me.paFormPadding.TabIndex = 30
        '
        'paOuterPanel
        '
        Me.paOuterPanel.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Panel
        Me.paOuterPanel.AutoSize = True
        Me.paOuterPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.paOuterPanel.Controls.Add(Me.paSettingSections)
        Me.paOuterPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paOuterPanel.Location = New System.Drawing.Point(3, 42)
        Me.paOuterPanel.Name = "paOuterPanel"
        Me.paOuterPanel.Padding = New System.Windows.Forms.Padding(3)
        Me.paOuterPanel.Size = New System.Drawing.Size(354, 606)
        Me.paOuterPanel.TabIndex = 30
        '
        'paSettingSections
        '
        Me.paSettingSections.AutoSize = True
        Me.paSettingSections.ColumnCount = 1
        Me.paSettingSections.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.paSettingSections.Controls.Add(Me.paMarkupPanel, 0, 1)
        Me.paSettingSections.Controls.Add(Me.paTolerancePanel, 0, 0)
        Me.paSettingSections.Controls.Add(Me.paColourMapPanel, 0, 2)
        Me.paSettingSections.Controls.Add(Me.paScope, 0, 3)
        Me.paSettingSections.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paSettingSections.Location = New System.Drawing.Point(3, 3)
        Me.paSettingSections.Name = "paSettingSections"
        Me.paSettingSections.RowCount = 4
        Me.paSettingSections.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.paSettingSections.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.paSettingSections.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.paSettingSections.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.paSettingSections.Size = New System.Drawing.Size(348, 600)
        Me.paSettingSections.TabIndex = 33
        '
        'paMarkupPanel
        '
        Me.paMarkupPanel.AutoSize = True
        Me.paMarkupPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.paMarkupPanel.Controls.Add(Me.paMarkupStyleSettings)
        Me.paMarkupPanel.Controls.Add(Me.llMarkupHeading)
        Me.paMarkupPanel.Controls.Add(Me.llStyle)
        Me.paMarkupPanel.Controls.Add(Me.cbMarkupStyle)
        Me.paMarkupPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paMarkupPanel.Location = New System.Drawing.Point(3, 58)
        Me.paMarkupPanel.Name = "paMarkupPanel"
        Me.paMarkupPanel.Size = New System.Drawing.Size(342, 244)
        Me.paMarkupPanel.TabIndex = 30
        '
        'paMarkupStyleSettings
        '
        Me.paMarkupStyleSettings.AutoSize = True
        Me.paMarkupStyleSettings.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.paMarkupStyleSettings.Controls.Add(Me.paLabelFilter)
        Me.paMarkupStyleSettings.Controls.Add(Me.paLabels)
        Me.paMarkupStyleSettings.Controls.Add(Me.paWhiskers)
        Me.paMarkupStyleSettings.Controls.Add(Me.paLineThickness)
        Me.paMarkupStyleSettings.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.paMarkupStyleSettings.Location = New System.Drawing.Point(11, 62)
        Me.paMarkupStyleSettings.Margin = New System.Windows.Forms.Padding(3, 3, 3, 7)
        Me.paMarkupStyleSettings.Name = "paMarkupStyleSettings"
        Me.paMarkupStyleSettings.Size = New System.Drawing.Size(321, 175)
        Me.paMarkupStyleSettings.TabIndex = 48
        '
        'paLabelFilter
        '
        Me.paLabelFilter.AutoSize = True
        Me.paLabelFilter.Controls.Add(Me.llMaximumLabels)
        Me.paLabelFilter.Controls.Add(Me.cbLabelCandidates)
        Me.paLabelFilter.Location = New System.Drawing.Point(3, 3)
        Me.paLabelFilter.Name = "paLabelFilter"
        Me.paLabelFilter.Size = New System.Drawing.Size(315, 28)
        Me.paLabelFilter.TabIndex = 1
        '
        'llMaximumLabels
        '
        Me.llMaximumLabels.BackColor = System.Drawing.Color.Transparent
        Me.llMaximumLabels.Cursor = System.Windows.Forms.Cursors.Default
        Me.llMaximumLabels.ForeColor = System.Drawing.SystemColors.ControlText
        Me.llMaximumLabels.Location = New System.Drawing.Point(0, 6)
        Me.llMaximumLabels.Name = "llMaximumLabels"
        Me.llMaximumLabels.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.llMaximumLabels.Size = New System.Drawing.Size(106, 19)
        Me.llMaximumLabels.TabIndex = 33
        Me.llMaximumLabels.Text = "MSG_Candidates"
        '
        'cbLabelCandidates
        '
        Me.cbLabelCandidates.FormattingEnabled = True
        Me.cbLabelCandidates.Location = New System.Drawing.Point(112, 3)
        Me.cbLabelCandidates.Name = "cbLabelCandidates"
        Me.cbLabelCandidates.Size = New System.Drawing.Size(200, 22)
        Me.cbLabelCandidates.TabIndex = 42
        '
        'paLabels
        '
        Me.paLabels.AutoSize = True
        Me.paLabels.Controls.Add(Me.cbLabelSet)
        Me.paLabels.Controls.Add(Me.llLabelSet)
        Me.paLabels.Dock = System.Windows.Forms.DockStyle.Left
        Me.paLabels.Location = New System.Drawing.Point(3, 37)
        Me.paLabels.Name = "paLabels"
        Me.paLabels.Size = New System.Drawing.Size(315, 28)
        Me.paLabels.TabIndex = 0
        '
        'cbLabelSet
        '
        Me.cbLabelSet.FormattingEnabled = True
        Me.cbLabelSet.Location = New System.Drawing.Point(112, 3)
        Me.cbLabelSet.Name = "cbLabelSet"
        Me.cbLabelSet.Size = New System.Drawing.Size(200, 22)
        Me.cbLabelSet.TabIndex = 43
        '
        'llLabelSet
        '
        Me.llLabelSet.BackColor = System.Drawing.Color.Transparent
        Me.llLabelSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.llLabelSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.llLabelSet.Location = New System.Drawing.Point(0, 6)
        Me.llLabelSet.Name = "llLabelSet"
        Me.llLabelSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.llLabelSet.Size = New System.Drawing.Size(100, 19)
        Me.llLabelSet.TabIndex = 34
        Me.llLabelSet.Text = "MSG_Label_Set"
        '
        'paWhiskers
        '
        Me.paWhiskers.AutoSize = True
        Me.paWhiskers.Controls.Add(Me.trErrorScale)
        Me.paWhiskers.Controls.Add(Me.llWhiskerScale)
        Me.paWhiskers.Location = New System.Drawing.Point(3, 71)
        Me.paWhiskers.Name = "paWhiskers"
        Me.paWhiskers.Size = New System.Drawing.Size(280, 69)
        Me.paWhiskers.TabIndex = 3
        '
        'trErrorScale
        '
        Me.trErrorScale.Label = Nothing
        Me.trErrorScale.Location = New System.Drawing.Point(20, 18)
        Me.trErrorScale.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.trErrorScale.Maximum = 100
        Me.trErrorScale.Name = "trErrorScale"
        Me.trErrorScale.Size = New System.Drawing.Size(258, 48)
        Me.trErrorScale.SliderWidthHigh = 5.0!
        Me.trErrorScale.SliderWidthLow = 5.0!
        Me.trErrorScale.TabIndex = 36
        Me.trErrorScale.TickThickness = 1.0!
        Me.trErrorScale.TickType = Velvovex.A3DControls.ATrackBar.eTickType.None
        Me.trErrorScale.Value = 0
        Me.trErrorScale.ValueAdjusted = 0.0!
        Me.trErrorScale.ValueDivisor = Velvovex.A3DControls.ATrackBar.eValueDivisor.One
        Me.trErrorScale.ValueStrFormat = Nothing
        '
        'llWhiskerScale
        '
        Me.llWhiskerScale.BackColor = System.Drawing.Color.Transparent
        Me.llWhiskerScale.Cursor = System.Windows.Forms.Cursors.Default
        Me.llWhiskerScale.ForeColor = System.Drawing.SystemColors.ControlText
        Me.llWhiskerScale.Location = New System.Drawing.Point(0, 0)
        Me.llWhiskerScale.Name = "llWhiskerScale"
        Me.llWhiskerScale.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.llWhiskerScale.Size = New System.Drawing.Size(153, 15)
        Me.llWhiskerScale.TabIndex = 35
        Me.llWhiskerScale.Text = "Whisker Scale"
        '
        'paLineThickness
        '
        Me.paLineThickness.AutoSize = True
        Me.paLineThickness.Controls.Add(Me.nuLineThickness)
        Me.paLineThickness.Controls.Add(Me.llLineThickness)
        Me.paLineThickness.Location = New System.Drawing.Point(3, 146)
        Me.paLineThickness.Name = "paLineThickness"
        Me.paLineThickness.Size = New System.Drawing.Size(268, 26)
        Me.paLineThickness.TabIndex = 2
        '
        'nuLineThickness
        '
        Me.nuLineThickness.Location = New System.Drawing.Point(185, 1)
        Me.nuLineThickness.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nuLineThickness.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuLineThickness.Name = "nuLineThickness"
        Me.nuLineThickness.Size = New System.Drawing.Size(80, 22)
        Me.nuLineThickness.TabIndex = 47
        Me.nuLineThickness.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'llLineThickness
        '
        Me.llLineThickness.BackColor = System.Drawing.Color.Transparent
        Me.llLineThickness.Cursor = System.Windows.Forms.Cursors.Default
        Me.llLineThickness.ForeColor = System.Drawing.SystemColors.ControlText
        Me.llLineThickness.Location = New System.Drawing.Point(0, 3)
        Me.llLineThickness.Name = "llLineThickness"
        Me.llLineThickness.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.llLineThickness.Size = New System.Drawing.Size(126, 20)
        Me.llLineThickness.TabIndex = 46
        Me.llLineThickness.Text = "MSG_Line_Thickness"
        '
        'llMarkupHeading
        '
        Me.llMarkupHeading.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Transparent
        Me.llMarkupHeading.ARForegroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Heading
        Me.llMarkupHeading.AutoSize = True
        Me.llMarkupHeading.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llMarkupHeading.Location = New System.Drawing.Point(14, 10)
        Me.llMarkupHeading.Name = "llMarkupHeading"
        Me.llMarkupHeading.Size = New System.Drawing.Size(88, 14)
        Me.llMarkupHeading.TabIndex = 43
        Me.llMarkupHeading.Text = "MSG_Markup"
        '
        'llStyle
        '
        Me.llStyle.BackColor = System.Drawing.Color.Transparent
        Me.llStyle.Cursor = System.Windows.Forms.Cursors.Default
        Me.llStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.llStyle.Location = New System.Drawing.Point(16, 38)
        Me.llStyle.Name = "llStyle"
        Me.llStyle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.llStyle.Size = New System.Drawing.Size(96, 19)
        Me.llStyle.TabIndex = 42
        Me.llStyle.Text = "MSG_Style"
        '
        'cbMarkupStyle
        '
        Me.cbMarkupStyle.FormattingEnabled = True
        Me.cbMarkupStyle.Items.AddRange(New Object() {"Points", "Whiskers", "Labels", "Points and Whiskers", "Points and Labels"})
        Me.cbMarkupStyle.Location = New System.Drawing.Point(126, 35)
        Me.cbMarkupStyle.Name = "cbMarkupStyle"
        Me.cbMarkupStyle.Size = New System.Drawing.Size(200, 22)
        Me.cbMarkupStyle.TabIndex = 41
        '
        'paTolerancePanel
        '
        Me.paTolerancePanel.Controls.Add(Me.llToleranceHeading)
        Me.paTolerancePanel.Controls.Add(Me.llLimitLabel)
        Me.paTolerancePanel.Controls.Add(Me.txTolerance)
        Me.paTolerancePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paTolerancePanel.Location = New System.Drawing.Point(3, 3)
        Me.paTolerancePanel.Name = "paTolerancePanel"
        Me.paTolerancePanel.Size = New System.Drawing.Size(342, 49)
        Me.paTolerancePanel.TabIndex = 33
        '
        'llToleranceHeading
        '
        Me.llToleranceHeading.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Transparent
        Me.llToleranceHeading.ARForegroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Heading
        Me.llToleranceHeading.AutoSize = True
        Me.llToleranceHeading.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llToleranceHeading.Location = New System.Drawing.Point(14, 15)
        Me.llToleranceHeading.Name = "llToleranceHeading"
        Me.llToleranceHeading.Size = New System.Drawing.Size(100, 14)
        Me.llToleranceHeading.TabIndex = 38
        Me.llToleranceHeading.Text = "MSG_Tolerance"
        '
        'llLimitLabel
        '
        Me.llLimitLabel.BackColor = System.Drawing.Color.Transparent
        Me.llLimitLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.llLimitLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.llLimitLabel.Location = New System.Drawing.Point(129, 15)
        Me.llLimitLabel.Name = "llLimitLabel"
        Me.llLimitLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.llLimitLabel.Size = New System.Drawing.Size(83, 20)
        Me.llLimitLabel.TabIndex = 37
        Me.llLimitLabel.Text = "MSG_Limit"
        '
        'paColourMapPanel
        '
        Me.paColourMapPanel.Controls.Add(Me.pnColourMapFrame)
        Me.paColourMapPanel.Location = New System.Drawing.Point(3, 308)
        Me.paColourMapPanel.Name = "paColourMapPanel"
        Me.paColourMapPanel.Size = New System.Drawing.Size(342, 246)
        Me.paColourMapPanel.TabIndex = 34
        '
        'paScope
        '
        Me.paScope.Controls.Add(Me.llScope)
        Me.paScope.Controls.Add(Me.cbApplyScope)
        Me.paScope.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paScope.Location = New System.Drawing.Point(3, 560)
        Me.paScope.Name = "paScope"
        Me.paScope.Size = New System.Drawing.Size(342, 41)
        Me.paScope.TabIndex = 35
        Me.paScope.Visible = False
        '
        'llScope
        '
        Me.llScope.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Transparent
        Me.llScope.ARForegroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Heading
        Me.llScope.AutoSize = True
        Me.llScope.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llScope.Location = New System.Drawing.Point(14, 13)
        Me.llScope.Name = "llScope"
        Me.llScope.Size = New System.Drawing.Size(44, 14)
        Me.llScope.TabIndex = 47
        Me.llScope.Text = "Scope"
        '
        'cbApplyScope
        '
        Me.cbApplyScope.FormattingEnabled = True
        Me.cbApplyScope.Items.AddRange(New Object() {"Apply to this feature", "Apply to ALL features"})
        Me.cbApplyScope.Location = New System.Drawing.Point(132, 10)
        Me.cbApplyScope.Name = "cbApplyScope"
        Me.cbApplyScope.Size = New System.Drawing.Size(197, 22)
        Me.cbApplyScope.TabIndex = 0
        '
        'ipInfoPanel
        '
        Me.ipInfoPanel.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ipInfoPanel.Location = New System.Drawing.Point(0, 0)
        Me.ipInfoPanel.MaximumSize = New System.Drawing.Size(0, 0)
        Me.ipInfoPanel.MiniumSize = New System.Drawing.Size(0, 0)
        Me.ipInfoPanel.StartPosition = Velvovex.A3DCommonUI.InfoPanel.PanelStartPosition.CentreParent
        Me.ipInfoPanel.Text = "InfoPanel1"
        '
        'fmCompareSettings
        '
        Me.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Background
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(360, 651)
        Me.ControlBox = False
        Me.Controls.Add(Me.paFormPadding)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fmCompareSettings"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Compare Settings"
        Me.UsableClientSize = New System.Drawing.Size(360, 651)
        Me.pnColourMapFrame.ResumeLayout(False)
        Me.pnColourMapFrame.PerformLayout()
        CType(Me.pbScale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbShades, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.paFormPadding.ResumeLayout(False)
        Me.paFormPadding.PerformLayout()
        Me.paOuterPanel.ResumeLayout(False)
        Me.paOuterPanel.PerformLayout()
        Me.paSettingSections.ResumeLayout(False)
        Me.paSettingSections.PerformLayout()
        Me.paMarkupPanel.ResumeLayout(False)
        Me.paMarkupPanel.PerformLayout()
        Me.paMarkupStyleSettings.ResumeLayout(False)
        Me.paMarkupStyleSettings.PerformLayout()
        Me.paLabelFilter.ResumeLayout(False)
        Me.paLabels.ResumeLayout(False)
        Me.paWhiskers.ResumeLayout(False)
        CType(Me.trErrorScale, System.ComponentModel.ISupportInitialize).EndInit()
        Me.paLineThickness.ResumeLayout(False)
        CType(Me.nuLineThickness, System.ComponentModel.ISupportInitialize).EndInit()
        Me.paTolerancePanel.ResumeLayout(False)
        Me.paTolerancePanel.PerformLayout()
        Me.paColourMapPanel.ResumeLayout(False)
        Me.paScope.ResumeLayout(False)
        Me.paScope.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BandsBelow As Velvovex.A3DControls.BandCtl
    Friend WithEvents BandsAbove As Velvovex.A3DControls.BandCtl
    Friend WithEvents tsMain As Velvovex.A3DCommonUI.ARToolStrip
    Friend WithEvents tbOK As ToolStripButton
    Friend WithEvents paFormPadding As Velvovex.A3DCommonUI.ARPanel
    Friend WithEvents paOuterPanel As Velvovex.A3DCommonUI.ARPanel
    Friend WithEvents paMarkupPanel As Velvovex.A3DCommonUI.ARPanel
    Friend WithEvents paSettingSections As System.Windows.Forms.TableLayoutPanel
    Public WithEvents llMaximumLabels As System.Windows.Forms.Label
    Friend WithEvents paTolerancePanel As Velvovex.A3DCommonUI.ARPanel
    Friend WithEvents paColourMapPanel As Velvovex.A3DCommonUI.ARPanel
    Public WithEvents llWhiskerScale As Label
    Public WithEvents llLimitLabel As Label
    Public WithEvents llStyle As Label
    Friend WithEvents cbMarkupStyle As ComboBox
    Friend WithEvents llMarkupHeading As Velvovex.A3DCommonUI.ARLabel
    Friend WithEvents llToleranceHeading As Velvovex.A3DCommonUI.ARLabel
    Friend WithEvents llColourMapHeading As Velvovex.A3DCommonUI.ARLabel
    Friend WithEvents paMarkupStyleSettings As FlowLayoutPanel
    Friend WithEvents paLabels As Velvovex.A3DCommonUI.ARPanel
    Friend WithEvents paLabelFilter As Velvovex.A3DCommonUI.ARPanel
    Friend WithEvents paLineThickness As Velvovex.A3DCommonUI.ARPanel
    Friend WithEvents nuLineThickness As NumericUpDown
    Public WithEvents llLineThickness As Label
    Friend WithEvents paWhiskers As Velvovex.A3DCommonUI.ARPanel
    Friend WithEvents trErrorScale As Velvovex.A3DControls.ATrackBar
    Friend WithEvents ipInfoPanel As Velvovex.A3DCommonUI.InfoPanel
    Friend WithEvents cbLabelCandidates As ComboBox
    Friend WithEvents cbLabelSet As ComboBox
    Public WithEvents llLabelSet As Label
    Friend WithEvents tbApply As ToolStripButton
    Friend WithEvents paScope As Velvovex.A3DCommonUI.ARPanel
    Friend WithEvents llScope As Velvovex.A3DCommonUI.ARLabel
    Friend WithEvents cbApplyScope As ComboBox
End Class
