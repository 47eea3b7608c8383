Imports Velvovex.A3DCommonUI

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class fmBestFit
    Inherits BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmBestFit))
        tsMain = New ARToolStrip()
        tbOK = New ToolStripButton()
        tbApply = New ToolStripButton()
        tlPointsFitUncertainty = New ToolStripLabel()
        tbLinkfeature = New ToolStripButton()
        tbUnlinkFeature = New ToolStripButton()
        tbClearAll = New ToolStripButton()
        tbAutoLink = New ToolStripButton()
        tbDoPointsFit = New ToolStripButton()
        tbClearPointsFit = New ToolStripButton()
        tbOptions = New ToolStripButton()
        ToolStripSeparator1 = New ToolStripSeparator()
        tbShowPointsFitPoints = New ToolStripButton()
        tbDeselectAllFaces = New ToolStripButton()
        ToolStripSeparator2 = New ToolStripSeparator()
        tlRMSError = New ToolStripLabel()
        tlRMSErrorHdr = New ToolStripLabel()
        ToolStripSeparator3 = New ToolStripSeparator()
        cmPointsFit = New ContextMenuStrip(components)
        miClearFaces = New ToolStripMenuItem()
        ilPointsFitQuality = New ImageList(components)
        Timer1 = New Timer(components)
        ipUserMessage = New InfoPanel(components)
        pnBestFitProgress = New ARPanel()
        txCellEdit = New TextBox()
        dgBestFitFeatures = New DataGridView()
        llBestFitRequirementNote = New ARLabel()
        pnMainLayout = New TableLayoutPanel()
        pbEvaluationHelp = New PictureBox()
        paList = New ARPanel()
        tsMain.SuspendLayout()
        cmPointsFit.SuspendLayout()
        CType(dgBestFitFeatures, ComponentModel.ISupportInitialize).BeginInit()
        pnMainLayout.SuspendLayout()
        CType(pbEvaluationHelp, ComponentModel.ISupportInitialize).BeginInit()
        paList.SuspendLayout()
        SuspendLayout()
        ' 
        ' tsMain
        ' 
        tsMain.ClickThrough = True
        tsMain.Font = New Font("Tahoma", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        tsMain.GripStyle = ToolStripGripStyle.Hidden
        tsMain.ImageScalingSize = New Size(32, 32)
        tsMain.Items.AddRange(New ToolStripItem() {tbOK, tbApply, tlPointsFitUncertainty, tbLinkfeature, tbUnlinkFeature, tbClearAll, tbAutoLink, tbDoPointsFit, tbClearPointsFit, tbOptions, ToolStripSeparator1, tbShowPointsFitPoints, tbDeselectAllFaces, ToolStripSeparator2, tlRMSError, tlRMSErrorHdr, ToolStripSeparator3})
        tsMain.Location = New Point(0, 0)
        tsMain.Name = "tsMain"
        tsMain.Size = New Size(946, 39)
        tsMain.SuppressHighlighting = False
        tsMain.TabIndex = 0
        tsMain.TabStop = True
        tsMain.Text = "tsMain"
        ' 
        ' tbOK
        ' 
        tbOK.Alignment = ToolStripItemAlignment.Right
        tbOK.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbOK.Image = CType(resources.GetObject("tbOK.Image"), Image)
        tbOK.ImageTransparentColor = Color.Magenta
        tbOK.Margin = New Padding(0, 1, 5, 2)
        tbOK.Name = "tbOK"
        tbOK.Size = New Size(36, 36)
        tbOK.Text = "OK"
        ' 
        ' tbApply
        ' 
        tbApply.Alignment = ToolStripItemAlignment.Right
        tbApply.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbApply.Image = CustomisableResources.Apply32x32
        tbApply.ImageTransparentColor = Color.Magenta
        tbApply.Margin = New Padding(0, 1, 8, 2)
        tbApply.Name = "tbApply"
        tbApply.Size = New Size(36, 36)
        tbApply.Text = "Apply changes"
        ' 
        ' tlPointsFitUncertainty
        ' 
        tlPointsFitUncertainty.ActiveLinkColor = Color.MediumBlue
        tlPointsFitUncertainty.Alignment = ToolStripItemAlignment.Right
        tlPointsFitUncertainty.DisplayStyle = ToolStripItemDisplayStyle.Image
        tlPointsFitUncertainty.ForeColor = Color.DarkBlue
        tlPointsFitUncertainty.Margin = New Padding(8, 1, 10, 2)
        tlPointsFitUncertainty.Name = "tlPointsFitUncertainty"
        tlPointsFitUncertainty.Size = New Size(0, 36)
        tlPointsFitUncertainty.Text = "0.00"
        tlPointsFitUncertainty.ToolTipText = "Quality of Fit"
        ' 
        ' tbLinkfeature
        ' 
        tbLinkfeature.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbLinkfeature.Image = CustomisableResources.Link48x48
        tbLinkfeature.ImageTransparentColor = Color.Magenta
        tbLinkfeature.Margin = New Padding(0, 1, 5, 2)
        tbLinkfeature.Name = "tbLinkfeature"
        tbLinkfeature.Size = New Size(36, 36)
        tbLinkfeature.Text = "OK"
        ' 
        ' tbUnlinkFeature
        ' 
        tbUnlinkFeature.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbUnlinkFeature.Image = CustomisableResources.Delete48x48
        tbUnlinkFeature.ImageTransparentColor = Color.Magenta
        tbUnlinkFeature.Margin = New Padding(0, 1, 5, 2)
        tbUnlinkFeature.Name = "tbUnlinkFeature"
        tbUnlinkFeature.Size = New Size(36, 36)
        tbUnlinkFeature.Text = "OK"
        ' 
        ' tbClearAll
        ' 
        tbClearAll.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbClearAll.Image = CustomisableResources.FileNew48x48
        tbClearAll.ImageTransparentColor = Color.Magenta
        tbClearAll.Margin = New Padding(0, 1, 5, 2)
        tbClearAll.Name = "tbClearAll"
        tbClearAll.Size = New Size(36, 36)
        tbClearAll.Text = "OK"
        ' 
        ' tbAutoLink
        ' 
        tbAutoLink.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbAutoLink.Image = CustomisableResources.AutoLink48x48
        tbAutoLink.ImageTransparentColor = Color.Magenta
        tbAutoLink.Margin = New Padding(0, 1, 5, 2)
        tbAutoLink.Name = "tbAutoLink"
        tbAutoLink.Size = New Size(36, 36)
        tbAutoLink.Text = "OK"
        ' 
        ' tbDoPointsFit
        ' 
        tbDoPointsFit.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbDoPointsFit.Image = CustomisableResources.ReferenceMachine48x48
        tbDoPointsFit.ImageTransparentColor = Color.Magenta
        tbDoPointsFit.Margin = New Padding(0, 1, 5, 2)
        tbDoPointsFit.Name = "tbDoPointsFit"
        tbDoPointsFit.Size = New Size(36, 36)
        tbDoPointsFit.Text = "OK"
        ' 
        ' tbClearPointsFit
        ' 
        tbClearPointsFit.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbClearPointsFit.Image = CustomisableResources.ClearPointsFit48x48
        tbClearPointsFit.ImageTransparentColor = Color.Magenta
        tbClearPointsFit.Name = "tbClearPointsFit"
        tbClearPointsFit.Size = New Size(36, 36)
        ' 
        ' tbOptions
        ' 
        tbOptions.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbOptions.Image = CustomisableResources.Setup48x48
        tbOptions.ImageTransparentColor = Color.Magenta
        tbOptions.Name = "tbOptions"
        tbOptions.Size = New Size(36, 36)
        tbOptions.Text = "Set Colours and Options"
        tbOptions.ToolTipText = "Set Options"
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(6, 39)
        ' 
        ' tbShowPointsFitPoints
        ' 
        tbShowPointsFitPoints.CheckOnClick = True
        tbShowPointsFitPoints.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbShowPointsFitPoints.Image = CustomisableResources.CADCompare
        tbShowPointsFitPoints.ImageTransparentColor = Color.Magenta
        tbShowPointsFitPoints.Name = "tbShowPointsFitPoints"
        tbShowPointsFitPoints.Size = New Size(36, 36)
        ' 
        ' tbDeselectAllFaces
        ' 
        tbDeselectAllFaces.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbDeselectAllFaces.Image = CustomisableResources.DeselectAllFaces48x48
        tbDeselectAllFaces.ImageTransparentColor = Color.Magenta
        tbDeselectAllFaces.Margin = New Padding(0, 1, 5, 2)
        tbDeselectAllFaces.Name = "tbDeselectAllFaces"
        tbDeselectAllFaces.Size = New Size(36, 36)
        tbDeselectAllFaces.Text = "OK"
        tbDeselectAllFaces.Visible = False
        ' 
        ' ToolStripSeparator2
        ' 
        ToolStripSeparator2.Alignment = ToolStripItemAlignment.Right
        ToolStripSeparator2.Margin = New Padding(0, 0, 10, 0)
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Size = New Size(6, 39)
        ' 
        ' tlRMSError
        ' 
        tlRMSError.Alignment = ToolStripItemAlignment.Right
        tlRMSError.ForeColor = Color.Red
        tlRMSError.Name = "tlRMSError"
        tlRMSError.Size = New Size(32, 36)
        tlRMSError.Text = "0.00"
        ' 
        ' tlRMSErrorHdr
        ' 
        tlRMSErrorHdr.Alignment = ToolStripItemAlignment.Right
        tlRMSErrorHdr.Name = "tlRMSErrorHdr"
        tlRMSErrorHdr.Size = New Size(68, 36)
        tlRMSErrorHdr.Text = "RMS Error: "
        ' 
        ' ToolStripSeparator3
        ' 
        ToolStripSeparator3.Alignment = ToolStripItemAlignment.Right
        ToolStripSeparator3.Margin = New Padding(0, 0, 5, 0)
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        ToolStripSeparator3.Size = New Size(6, 39)
        ' 
        ' cmPointsFit
        ' 
        cmPointsFit.Font = New Font("Tahoma", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        cmPointsFit.Items.AddRange(New ToolStripItem() {miClearFaces})
        cmPointsFit.Name = "cmPointsFit"
        cmPointsFit.ShowImageMargin = False
        cmPointsFit.Size = New Size(108, 26)
        ' 
        ' miClearFaces
        ' 
        miClearFaces.Name = "miClearFaces"
        miClearFaces.Size = New Size(107, 22)
        miClearFaces.Text = "Clear faces"
        ' 
        ' ilPointsFitQuality
        ' 
        ' The image stream art is missing: blank images stand in for the three smileys.
        ilPointsFitQuality.Images.AddRange({New Bitmap(48, 48), New Bitmap(48, 48), New Bitmap(48, 48)})
        ilPointsFitQuality.TransparentColor = Color.Transparent
        ilPointsFitQuality.Images.SetKeyName(0, "SmileyHappy48x48.png")
        ilPointsFitQuality.Images.SetKeyName(1, "SmileyFrown48x48.png")
        ilPointsFitQuality.Images.SetKeyName(2, "SmileySad48x48.png")
        ' 
        ' Timer1
        ' 
        ' 
        ' ipUserMessage
        ' 
        ipUserMessage.CentreText = False
        ipUserMessage.Font = New Font("Tahoma", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        ipUserMessage.Image = CType(resources.GetObject("ipUserMessage.Image"), Image)
        ipUserMessage.Location = New Point(0, 0)
        ipUserMessage.MaximumSize = New Size(0, 0)
        ipUserMessage.MiniumSize = New Size(0, 0)
        ipUserMessage.StartPosition = InfoPanel.PanelStartPosition.LeftMiddle
        ipUserMessage.Text = Nothing
        ipUserMessage.TextMargin = 30
        ' 
        ' pnBestFitProgress
        ' 
        pnBestFitProgress.ARBackgroundColour = A3DCommonUI.UIProperties.UIColour.White
        pnBestFitProgress.Font = New Font("Tahoma", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        pnBestFitProgress.Location = New Point(104, 84)
        pnBestFitProgress.Name = "pnBestFitProgress"
        pnBestFitProgress.Size = New Size(342, 116)
        pnBestFitProgress.TabIndex = 1
        ' 
        ' txCellEdit
        ' 
        txCellEdit.Location = New Point(383, 31)
        txCellEdit.Name = "txCellEdit"
        txCellEdit.Size = New Size(116, 22)
        txCellEdit.TabIndex = 12
        txCellEdit.Visible = False
        ' 
        ' dgBestFitFeatures
        ' 
        dgBestFitFeatures.AllowUserToAddRows = False
        dgBestFitFeatures.AllowUserToDeleteRows = False
        dgBestFitFeatures.AllowUserToResizeRows = False
        dgBestFitFeatures.BackgroundColor = Color.White
        dgBestFitFeatures.BorderStyle = BorderStyle.None
        dgBestFitFeatures.CellBorderStyle = DataGridViewCellBorderStyle.None
        dgBestFitFeatures.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        dgBestFitFeatures.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgBestFitFeatures.ContextMenuStrip = cmPointsFit
        dgBestFitFeatures.Dock = DockStyle.Fill
        dgBestFitFeatures.Font = New Font("Tahoma", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        dgBestFitFeatures.Location = New Point(6, 6)
        dgBestFitFeatures.Name = "dgBestFitFeatures"
        dgBestFitFeatures.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        dgBestFitFeatures.RowHeadersVisible = False
        dgBestFitFeatures.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        dgBestFitFeatures.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgBestFitFeatures.Size = New Size(928, 416)
        dgBestFitFeatures.TabIndex = 13
        ' 
        ' llBestFitRequirementNote
        ' 
        llBestFitRequirementNote.ARBackgroundColour = A3DCommonUI.UIProperties.UIColour.White
        llBestFitRequirementNote.ARForegroundColour = A3DCommonUI.UIProperties.UIColour.Black
        llBestFitRequirementNote.AutoSize = True
        llBestFitRequirementNote.Dock = DockStyle.Fill
        llBestFitRequirementNote.Location = New Point(33, 2)
        llBestFitRequirementNote.Name = "llBestFitRequirementNote"
        llBestFitRequirementNote.Padding = New Padding(3, 10, 3, 10)
        llBestFitRequirementNote.Size = New Size(910, 48)
        llBestFitRequirementNote.TabIndex = 0
        llBestFitRequirementNote.Text = "Please note: Previously all inspections required a best fit to enable compare functionality. Now a best fit is only required for inspections that were built by teaching features on the machine. "
        ' 
        ' pnMainLayout
        ' 
        pnMainLayout.AutoSize = True
        pnMainLayout.AutoSizeMode = AutoSizeMode.GrowAndShrink
        pnMainLayout.BackColor = Color.Transparent
        pnMainLayout.ColumnCount = 2
        pnMainLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 30F))
        pnMainLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        pnMainLayout.Controls.Add(pbEvaluationHelp, 0, 1)
        pnMainLayout.Controls.Add(llBestFitRequirementNote, 1, 1)
        pnMainLayout.Controls.Add(paList, 0, 3)
        pnMainLayout.Dock = DockStyle.Fill
        pnMainLayout.Location = New Point(0, 39)
        pnMainLayout.Margin = New Padding(0)
        pnMainLayout.Name = "pnMainLayout"
        pnMainLayout.RowCount = 4
        pnMainLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 2F))
        pnMainLayout.RowStyles.Add(New RowStyle())
        pnMainLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 2F))
        pnMainLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        pnMainLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 20F))
        pnMainLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 20F))
        pnMainLayout.Size = New Size(946, 486)
        pnMainLayout.TabIndex = 14
        ' 
        ' pbEvaluationHelp
        ' 
        pbEvaluationHelp.Dock = DockStyle.Fill
        pbEvaluationHelp.Image = CType(resources.GetObject("pbEvaluationHelp.Image"), Image)
        pbEvaluationHelp.Location = New Point(3, 5)
        pbEvaluationHelp.Name = "pbEvaluationHelp"
        pbEvaluationHelp.Size = New Size(24, 42)
        pbEvaluationHelp.SizeMode = PictureBoxSizeMode.CenterImage
        pbEvaluationHelp.TabIndex = 14
        pbEvaluationHelp.TabStop = False
        ' 
        ' paList
        ' 
        paList.ARBackgroundColour = A3DCommonUI.UIProperties.UIColour.Highlight
        pnMainLayout.SetColumnSpan(paList, 2)
        paList.Controls.Add(dgBestFitFeatures)
        paList.Dock = DockStyle.Fill
        paList.Location = New Point(3, 55)
        paList.Name = "paList"
        paList.Padding = New Padding(6)
        paList.Size = New Size(940, 428)
        paList.TabIndex = 0
        ' 
        ' fmBestFit
        ' 
        ARBackgroundColour = A3DCommonUI.UIProperties.UIColour.ARGrey
        AutoScaleDimensions = New SizeF(7F, 14F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(946, 525)
        ControlBox = False
        Controls.Add(pnBestFitProgress)
        Controls.Add(txCellEdit)
        Controls.Add(pnMainLayout)
        Controls.Add(tsMain)
        Font = New Font("Tahoma", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        Location = New Point(0, 0)
        Margin = New Padding(4, 3, 4, 3)
        Name = "fmBestFit"
        StartPosition = FormStartPosition.CenterParent
        Text = "fmPointsFit"
        UsableClientSize = New Size(946, 462)
        tsMain.ResumeLayout(False)
        tsMain.PerformLayout()
        cmPointsFit.ResumeLayout(False)
        CType(dgBestFitFeatures, ComponentModel.ISupportInitialize).EndInit()
        pnMainLayout.ResumeLayout(False)
        pnMainLayout.PerformLayout()
        CType(pbEvaluationHelp, ComponentModel.ISupportInitialize).EndInit()
        paList.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents tsMain As ARToolStrip
    Friend WithEvents tbOK As ToolStripButton
    Friend WithEvents tbLinkfeature As ToolStripButton
    Friend WithEvents tbUnlinkFeature As ToolStripButton
    Friend WithEvents tbClearAll As ToolStripButton
    Friend WithEvents tbDoPointsFit As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents tlPointsFitUncertainty As ToolStripLabel
    Friend WithEvents tlRMSError As ToolStripLabel
    Friend WithEvents tlRMSErrorHdr As ToolStripLabel
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents tbDeselectAllFaces As ToolStripButton
    Friend WithEvents tbAutoLink As ToolStripButton
    Friend WithEvents ilPointsFitQuality As ImageList
    Friend WithEvents Timer1 As Timer
    Friend WithEvents ipUserMessage As InfoPanel
    Friend WithEvents pnBestFitProgress As ARPanel
    Friend WithEvents txCellEdit As TextBox
    Friend WithEvents cmPointsFit As ContextMenuStrip
    Friend WithEvents tbShowPointsFitPoints As ToolStripButton
    Friend WithEvents tbClearPointsFit As ToolStripButton
    Friend WithEvents tbOptions As ToolStripButton
    Friend WithEvents miClearFaces As ToolStripMenuItem
    Friend WithEvents tbApply As ToolStripButton
    Friend WithEvents dgBestFitFeatures As DataGridView
    Friend WithEvents llBestFitRequirementNote As ARLabel
    Friend WithEvents pnMainLayout As TableLayoutPanel
    Friend WithEvents pbEvaluationHelp As PictureBox
    Friend WithEvents paList As ARPanel
End Class
