<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Class ucSetup_CADDisplayOptions
    Inherits A3DCommonUI.ucSetupControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnBackgroundPanel = New A3DCommonUI.ARPanel
        Me.gbAxisCross = New System.Windows.Forms.GroupBox
        Me.cbAxisCrossPosition = New System.Windows.Forms.ComboBox
        Me.llAxisCrossPosition = New System.Windows.Forms.Label
        Me.txRotationCubeSize = New System.Windows.Forms.TextBox
        Me.llRotationCubeSize = New System.Windows.Forms.Label
        Me.txAxisCrossMargin = New System.Windows.Forms.TextBox
        Me.llAxisCrossMarginPixels = New System.Windows.Forms.Label
        Me.txMinAxisCrossSizePixels = New System.Windows.Forms.TextBox
        Me.llMinAxisCrossSizePixels = New System.Windows.Forms.Label
        Me.txAxisCrossSize = New System.Windows.Forms.TextBox
        Me.llAxisCrossSize = New System.Windows.Forms.Label
        Me.ckShowRotationCube = New System.Windows.Forms.CheckBox
        Me.ckShowAxisCross = New System.Windows.Forms.CheckBox
        Me.fpFlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.pnMeshDeviation = New A3DCommonUI.ARPanel
        Me.llProbeTransparency = New System.Windows.Forms.Label
        Me.txProbeTransparency = New System.Windows.Forms.TextBox
        Me.llPointSize = New System.Windows.Forms.Label
        Me.txPointSize = New System.Windows.Forms.TextBox
        Me.llMeshDeviation = New System.Windows.Forms.Label
        Me.txMeshDeviation = New System.Windows.Forms.TextBox
        Me.ckShowProbeApproach = New System.Windows.Forms.CheckBox
        Me.ckShowMachineVolume = New System.Windows.Forms.CheckBox
        Me.ckShowMovesForAllFeatures = New System.Windows.Forms.CheckBox
        Me.ckShowMachineGrid = New System.Windows.Forms.CheckBox
        Me.pnGridOptions = New A3DCommonUI.ARPanel
        Me.llGridSpacingMinor = New System.Windows.Forms.Label
        Me.txGridSpacingMinor = New System.Windows.Forms.TextBox
        Me.llGridSpacingMajor = New System.Windows.Forms.Label
        Me.txGridSpacingMajor = New System.Windows.Forms.TextBox
        Me.pnBackgroundPanel.SuspendLayout()
        Me.gbAxisCross.SuspendLayout()
        Me.fpFlowLayoutPanel1.SuspendLayout()
        Me.pnMeshDeviation.SuspendLayout()
        Me.pnGridOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnBackgroundPanel
        '
        Me.pnBackgroundPanel.Controls.Add(Me.gbAxisCross)
        Me.pnBackgroundPanel.Controls.Add(Me.fpFlowLayoutPanel1)
        Me.pnBackgroundPanel.Location = New System.Drawing.Point(0, 0)
        Me.pnBackgroundPanel.Name = "pnBackgroundPanel"
        Me.pnBackgroundPanel.Size = New System.Drawing.Size(601, 404)
        Me.pnBackgroundPanel.TabIndex = 0
        '
        'gbAxisCross
        '
        Me.gbAxisCross.Controls.Add(Me.cbAxisCrossPosition)
        Me.gbAxisCross.Controls.Add(Me.llAxisCrossPosition)
        Me.gbAxisCross.Controls.Add(Me.txRotationCubeSize)
        Me.gbAxisCross.Controls.Add(Me.llRotationCubeSize)
        Me.gbAxisCross.Controls.Add(Me.txAxisCrossMargin)
        Me.gbAxisCross.Controls.Add(Me.llAxisCrossMarginPixels)
        Me.gbAxisCross.Controls.Add(Me.txMinAxisCrossSizePixels)
        Me.gbAxisCross.Controls.Add(Me.llMinAxisCrossSizePixels)
        Me.gbAxisCross.Controls.Add(Me.txAxisCrossSize)
        Me.gbAxisCross.Controls.Add(Me.llAxisCrossSize)
        Me.gbAxisCross.Controls.Add(Me.ckShowRotationCube)
        Me.gbAxisCross.Controls.Add(Me.ckShowAxisCross)
        Me.gbAxisCross.ForeColor = System.Drawing.Color.MediumBlue
        Me.gbAxisCross.Location = New System.Drawing.Point(291, 12)
        Me.gbAxisCross.Name = "gbAxisCross"
        Me.gbAxisCross.Size = New System.Drawing.Size(294, 215)
        Me.gbAxisCross.TabIndex = 1
        Me.gbAxisCross.TabStop = False
        Me.gbAxisCross.Text = "Axis Cross Options"
        '
        'cbAxisCrossPosition
        '
        Me.cbAxisCrossPosition.FormattingEnabled = True
        Me.cbAxisCrossPosition.Location = New System.Drawing.Point(150, 81)
        Me.cbAxisCrossPosition.Name = "cbAxisCrossPosition"
        Me.cbAxisCrossPosition.Size = New System.Drawing.Size(138, 22)
        Me.cbAxisCrossPosition.TabIndex = 3
        '
        'llAxisCrossPosition
        '
        Me.llAxisCrossPosition.AutoSize = True
        Me.llAxisCrossPosition.ForeColor = System.Drawing.SystemColors.ControlText
        Me.llAxisCrossPosition.Location = New System.Drawing.Point(2, 85)
        Me.llAxisCrossPosition.Name = "llAxisCrossPosition"
        Me.llAxisCrossPosition.Size = New System.Drawing.Size(143, 14)
        Me.llAxisCrossPosition.TabIndex = 2
        Me.llAxisCrossPosition.Text = "MSG_Axis_Cross_Position"
        '
        'txRotationCubeSize
        '
        Me.txRotationCubeSize.Location = New System.Drawing.Point(233, 181)
        Me.txRotationCubeSize.MaxLength = 8
        Me.txRotationCubeSize.Name = "txRotationCubeSize"
        Me.txRotationCubeSize.Size = New System.Drawing.Size(55, 22)
        Me.txRotationCubeSize.TabIndex = 11
        '
        'llRotationCubeSize
        '
        Me.llRotationCubeSize.AutoSize = True
        Me.llRotationCubeSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.llRotationCubeSize.Location = New System.Drawing.Point(2, 185)
        Me.llRotationCubeSize.Name = "llRotationCubeSize"
        Me.llRotationCubeSize.Size = New System.Drawing.Size(147, 14)
        Me.llRotationCubeSize.TabIndex = 10
        Me.llRotationCubeSize.Text = "MSG_Rotation_Cube_Size"
        '
        'txAxisCrossMargin
        '
        Me.txAxisCrossMargin.Location = New System.Drawing.Point(233, 156)
        Me.txAxisCrossMargin.MaxLength = 8
        Me.txAxisCrossMargin.Name = "txAxisCrossMargin"
        Me.txAxisCrossMargin.Size = New System.Drawing.Size(55, 22)
        Me.txAxisCrossMargin.TabIndex = 9
        '
        'llAxisCrossMarginPixels
        '
        Me.llAxisCrossMarginPixels.AutoSize = True
        Me.llAxisCrossMarginPixels.ForeColor = System.Drawing.SystemColors.ControlText
        Me.llAxisCrossMarginPixels.Location = New System.Drawing.Point(2, 160)
        Me.llAxisCrossMarginPixels.Name = "llAxisCrossMarginPixels"
        Me.llAxisCrossMarginPixels.Size = New System.Drawing.Size(136, 14)
        Me.llAxisCrossMarginPixels.TabIndex = 8
        Me.llAxisCrossMarginPixels.Text = "MSG_Axis_Cross_Margin"
        '
        'txMinAxisCrossSizePixels
        '
        Me.txMinAxisCrossSizePixels.Location = New System.Drawing.Point(233, 131)
        Me.txMinAxisCrossSizePixels.MaxLength = 8
        Me.txMinAxisCrossSizePixels.Name = "txMinAxisCrossSizePixels"
        Me.txMinAxisCrossSizePixels.Size = New System.Drawing.Size(55, 22)
        Me.txMinAxisCrossSizePixels.TabIndex = 7
        '
        'llMinAxisCrossSizePixels
        '
        Me.llMinAxisCrossSizePixels.AutoSize = True
        Me.llMinAxisCrossSizePixels.ForeColor = System.Drawing.SystemColors.ControlText
        Me.llMinAxisCrossSizePixels.Location = New System.Drawing.Point(2, 135)
        Me.llMinAxisCrossSizePixels.Name = "llMinAxisCrossSizePixels"
        Me.llMinAxisCrossSizePixels.Size = New System.Drawing.Size(173, 14)
        Me.llMinAxisCrossSizePixels.TabIndex = 6
        Me.llMinAxisCrossSizePixels.Text = "Msg_Minimum_Axis_Cross_Size"
        '
        'txAxisCrossSize
        '
        Me.txAxisCrossSize.Location = New System.Drawing.Point(233, 106)
        Me.txAxisCrossSize.MaxLength = 8
        Me.txAxisCrossSize.Name = "txAxisCrossSize"
        Me.txAxisCrossSize.Size = New System.Drawing.Size(55, 22)
        Me.txAxisCrossSize.TabIndex = 5
        '
        'llAxisCrossSize
        '
        Me.llAxisCrossSize.AutoSize = True
        Me.llAxisCrossSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.llAxisCrossSize.Location = New System.Drawing.Point(2, 110)
        Me.llAxisCrossSize.Name = "llAxisCrossSize"
        Me.llAxisCrossSize.Size = New System.Drawing.Size(122, 14)
        Me.llAxisCrossSize.TabIndex = 4
        Me.llAxisCrossSize.Text = "MSG_Axis_Cross_Size"
        '
        'ckShowRotationCube
        '
        Me.ckShowRotationCube.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckShowRotationCube.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ckShowRotationCube.Location = New System.Drawing.Point(2, 56)
        Me.ckShowRotationCube.Name = "ckShowRotationCube"
        Me.ckShowRotationCube.Size = New System.Drawing.Size(286, 18)
        Me.ckShowRotationCube.TabIndex = 1
        Me.ckShowRotationCube.Text = "MSG_Show_Rotation_Cube"
        Me.ckShowRotationCube.UseVisualStyleBackColor = True
        '
        'ckShowAxisCross
        '
        Me.ckShowAxisCross.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckShowAxisCross.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ckShowAxisCross.Location = New System.Drawing.Point(2, 27)
        Me.ckShowAxisCross.Name = "ckShowAxisCross"
        Me.ckShowAxisCross.Size = New System.Drawing.Size(286, 18)
        Me.ckShowAxisCross.TabIndex = 0
        Me.ckShowAxisCross.Text = "Show Axis Cross"
        Me.ckShowAxisCross.UseVisualStyleBackColor = True
        '
        'fpFlowLayoutPanel1
        '
        Me.fpFlowLayoutPanel1.AutoSize = True
        Me.fpFlowLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.fpFlowLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.fpFlowLayoutPanel1.Controls.Add(Me.pnMeshDeviation)
        Me.fpFlowLayoutPanel1.Controls.Add(Me.ckShowProbeApproach)
        Me.fpFlowLayoutPanel1.Controls.Add(Me.ckShowMachineVolume)
        Me.fpFlowLayoutPanel1.Controls.Add(Me.ckShowMovesForAllFeatures)
        Me.fpFlowLayoutPanel1.Controls.Add(Me.ckShowMachineGrid)
        Me.fpFlowLayoutPanel1.Controls.Add(Me.pnGridOptions)
        Me.fpFlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.fpFlowLayoutPanel1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fpFlowLayoutPanel1.Location = New System.Drawing.Point(9, 9)
        Me.fpFlowLayoutPanel1.Name = "fpFlowLayoutPanel1"
        Me.fpFlowLayoutPanel1.Size = New System.Drawing.Size(266, 299)
        Me.fpFlowLayoutPanel1.TabIndex = 0
        '
        'pnMeshDeviation
        '
        Me.pnMeshDeviation.ARBackgroundColour = A3DCommonUI.UIProperties.UIColour.Transparent
        Me.pnMeshDeviation.Controls.Add(Me.llProbeTransparency)
        Me.pnMeshDeviation.Controls.Add(Me.txProbeTransparency)
        Me.pnMeshDeviation.Controls.Add(Me.llPointSize)
        Me.pnMeshDeviation.Controls.Add(Me.txPointSize)
        Me.pnMeshDeviation.Controls.Add(Me.llMeshDeviation)
        Me.pnMeshDeviation.Controls.Add(Me.txMeshDeviation)
        Me.pnMeshDeviation.Location = New System.Drawing.Point(3, 3)
        Me.pnMeshDeviation.Name = "pnMeshDeviation"
        Me.pnMeshDeviation.Size = New System.Drawing.Size(260, 107)
        Me.pnMeshDeviation.TabIndex = 0
        '
        'llProbeTransparency
        '
        Me.llProbeTransparency.AutoSize = True
        Me.llProbeTransparency.BackColor = System.Drawing.Color.Transparent
        Me.llProbeTransparency.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llProbeTransparency.Location = New System.Drawing.Point(3, 72)
        Me.llProbeTransparency.Name = "llProbeTransparency"
        Me.llProbeTransparency.Size = New System.Drawing.Size(116, 14)
        Me.llProbeTransparency.TabIndex = 4
        Me.llProbeTransparency.Text = "Probe Transparency"
        '
        'txProbeTransparency
        '
        Me.txProbeTransparency.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txProbeTransparency.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txProbeTransparency.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.txProbeTransparency.Location = New System.Drawing.Point(206, 69)
        Me.txProbeTransparency.MaxLength = 6
        Me.txProbeTransparency.MinimumSize = New System.Drawing.Size(35, 27)
        Me.txProbeTransparency.Name = "txProbeTransparency"
        Me.txProbeTransparency.Size = New System.Drawing.Size(51, 22)
        Me.txProbeTransparency.TabIndex = 5
        '
        'llPointSize
        '
        Me.llPointSize.AutoSize = True
        Me.llPointSize.BackColor = System.Drawing.Color.Transparent
        Me.llPointSize.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llPointSize.Location = New System.Drawing.Point(3, 39)
        Me.llPointSize.Name = "llPointSize"
        Me.llPointSize.Size = New System.Drawing.Size(60, 14)
        Me.llPointSize.TabIndex = 2
        Me.llPointSize.Text = "Point Size"
        '
        'txPointSize
        '
        Me.txPointSize.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txPointSize.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txPointSize.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.txPointSize.Location = New System.Drawing.Point(206, 36)
        Me.txPointSize.MaxLength = 6
        Me.txPointSize.MinimumSize = New System.Drawing.Size(35, 27)
        Me.txPointSize.Name = "txPointSize"
        Me.txPointSize.Size = New System.Drawing.Size(51, 22)
        Me.txPointSize.TabIndex = 3
        '
        'llMeshDeviation
        '
        Me.llMeshDeviation.AutoSize = True
        Me.llMeshDeviation.BackColor = System.Drawing.Color.Transparent
        Me.llMeshDeviation.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llMeshDeviation.Location = New System.Drawing.Point(3, 6)
        Me.llMeshDeviation.Name = "llMeshDeviation"
        Me.llMeshDeviation.Size = New System.Drawing.Size(89, 14)
        Me.llMeshDeviation.TabIndex = 0
        Me.llMeshDeviation.Text = "Mesh Deviation"
        '
        'txMeshDeviation
        '
        Me.txMeshDeviation.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txMeshDeviation.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txMeshDeviation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.txMeshDeviation.Location = New System.Drawing.Point(206, 3)
        Me.txMeshDeviation.MaxLength = 6
        Me.txMeshDeviation.MinimumSize = New System.Drawing.Size(35, 27)
        Me.txMeshDeviation.Name = "txMeshDeviation"
        Me.txMeshDeviation.Size = New System.Drawing.Size(51, 22)
        Me.txMeshDeviation.TabIndex = 1
        '
        'ckShowProbeApproach
        '
        Me.ckShowProbeApproach.BackColor = System.Drawing.Color.Transparent
        Me.ckShowProbeApproach.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckShowProbeApproach.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ckShowProbeApproach.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.ckShowProbeApproach.ImageKey = "Null"
        Me.ckShowProbeApproach.Location = New System.Drawing.Point(3, 116)
        Me.ckShowProbeApproach.Name = "ckShowProbeApproach"
        Me.ckShowProbeApproach.Size = New System.Drawing.Size(258, 22)
        Me.ckShowProbeApproach.TabIndex = 1
        Me.ckShowProbeApproach.Text = "Show Probe Approach"
        Me.ckShowProbeApproach.UseVisualStyleBackColor = False
        '
        'ckShowMachineVolume
        '
        Me.ckShowMachineVolume.BackColor = System.Drawing.Color.Transparent
        Me.ckShowMachineVolume.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckShowMachineVolume.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ckShowMachineVolume.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.ckShowMachineVolume.ImageKey = "Null"
        Me.ckShowMachineVolume.Location = New System.Drawing.Point(3, 144)
        Me.ckShowMachineVolume.Name = "ckShowMachineVolume"
        Me.ckShowMachineVolume.Size = New System.Drawing.Size(258, 22)
        Me.ckShowMachineVolume.TabIndex = 4
        Me.ckShowMachineVolume.Text = "Show Machine Volume"
        Me.ckShowMachineVolume.UseVisualStyleBackColor = False
        '
        'ckShowMovesForAllFeatures
        '
        Me.ckShowMovesForAllFeatures.BackColor = System.Drawing.Color.Transparent
        Me.ckShowMovesForAllFeatures.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckShowMovesForAllFeatures.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ckShowMovesForAllFeatures.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.ckShowMovesForAllFeatures.ImageKey = "Null"
        Me.ckShowMovesForAllFeatures.Location = New System.Drawing.Point(3, 172)
        Me.ckShowMovesForAllFeatures.Name = "ckShowMovesForAllFeatures"
        Me.ckShowMovesForAllFeatures.Size = New System.Drawing.Size(258, 22)
        Me.ckShowMovesForAllFeatures.TabIndex = 5
        Me.ckShowMovesForAllFeatures.Text = "Show Moves For All Features"
        Me.ckShowMovesForAllFeatures.UseVisualStyleBackColor = False
        '
        'ckShowMachineGrid
        '
        Me.ckShowMachineGrid.BackColor = System.Drawing.Color.Transparent
        Me.ckShowMachineGrid.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckShowMachineGrid.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ckShowMachineGrid.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.ckShowMachineGrid.ImageKey = "Null"
        Me.ckShowMachineGrid.Location = New System.Drawing.Point(3, 200)
        Me.ckShowMachineGrid.Name = "ckShowMachineGrid"
        Me.ckShowMachineGrid.Size = New System.Drawing.Size(258, 22)
        Me.ckShowMachineGrid.TabIndex = 7
        Me.ckShowMachineGrid.Text = "Show Machine Grid"
        Me.ckShowMachineGrid.UseVisualStyleBackColor = False
        '
        'pnGridOptions
        '
        Me.pnGridOptions.ARBackgroundColour = A3DCommonUI.UIProperties.UIColour.Transparent
        Me.pnGridOptions.Controls.Add(Me.llGridSpacingMinor)
        Me.pnGridOptions.Controls.Add(Me.txGridSpacingMinor)
        Me.pnGridOptions.Controls.Add(Me.llGridSpacingMajor)
        Me.pnGridOptions.Controls.Add(Me.txGridSpacingMajor)
        Me.pnGridOptions.Location = New System.Drawing.Point(3, 228)
        Me.pnGridOptions.Name = "pnGridOptions"
        Me.pnGridOptions.Size = New System.Drawing.Size(260, 68)
        Me.pnGridOptions.TabIndex = 8
        '
        'llGridSpacingMinor
        '
        Me.llGridSpacingMinor.AutoSize = True
        Me.llGridSpacingMinor.BackColor = System.Drawing.Color.Transparent
        Me.llGridSpacingMinor.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llGridSpacingMinor.Location = New System.Drawing.Point(3, 39)
        Me.llGridSpacingMinor.Name = "llGridSpacingMinor"
        Me.llGridSpacingMinor.Size = New System.Drawing.Size(108, 14)
        Me.llGridSpacingMinor.TabIndex = 2
        Me.llGridSpacingMinor.Text = "Minor Line Spacing"
        '
        'txGridSpacingMinor
        '
        Me.txGridSpacingMinor.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txGridSpacingMinor.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txGridSpacingMinor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.txGridSpacingMinor.Location = New System.Drawing.Point(206, 36)
        Me.txGridSpacingMinor.MaxLength = 6
        Me.txGridSpacingMinor.MinimumSize = New System.Drawing.Size(35, 27)
        Me.txGridSpacingMinor.Name = "txGridSpacingMinor"
        Me.txGridSpacingMinor.Size = New System.Drawing.Size(51, 22)
        Me.txGridSpacingMinor.TabIndex = 3
        '
        'llGridSpacingMajor
        '
        Me.llGridSpacingMajor.AutoSize = True
        Me.llGridSpacingMajor.BackColor = System.Drawing.Color.Transparent
        Me.llGridSpacingMajor.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llGridSpacingMajor.Location = New System.Drawing.Point(3, 6)
        Me.llGridSpacingMajor.Name = "llGridSpacingMajor"
        Me.llGridSpacingMajor.Size = New System.Drawing.Size(108, 14)
        Me.llGridSpacingMajor.TabIndex = 0
        Me.llGridSpacingMajor.Text = "Major Line Spacing"
        '
        'txGridSpacingMajor
        '
        Me.txGridSpacingMajor.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txGridSpacingMajor.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txGridSpacingMajor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.txGridSpacingMajor.Location = New System.Drawing.Point(206, 3)
        Me.txGridSpacingMajor.MaxLength = 6
        Me.txGridSpacingMajor.MinimumSize = New System.Drawing.Size(35, 27)
        Me.txGridSpacingMajor.Name = "txGridSpacingMajor"
        Me.txGridSpacingMajor.Size = New System.Drawing.Size(51, 22)
        Me.txGridSpacingMajor.TabIndex = 1
        '
        'ucSetup_CADDisplayOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pnBackgroundPanel)
        Me.Name = "ucSetup_CADDisplayOptions"
        Me.Size = New System.Drawing.Size(611, 416)
        Me.pnBackgroundPanel.ResumeLayout(False)
        Me.pnBackgroundPanel.PerformLayout()
        Me.gbAxisCross.ResumeLayout(False)
        Me.gbAxisCross.PerformLayout()
        Me.fpFlowLayoutPanel1.ResumeLayout(False)
        Me.pnMeshDeviation.ResumeLayout(False)
        Me.pnMeshDeviation.PerformLayout()
        Me.pnGridOptions.ResumeLayout(False)
        Me.pnGridOptions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnBackgroundPanel As A3DCommonUI.ARPanel
    Friend WithEvents ckShowMovesForAllFeatures As System.Windows.Forms.CheckBox
    Friend WithEvents txMeshDeviation As System.Windows.Forms.TextBox
    Friend WithEvents llMeshDeviation As System.Windows.Forms.Label
    Friend WithEvents ckShowMachineVolume As System.Windows.Forms.CheckBox
    Friend WithEvents ckShowMachineGrid As System.Windows.Forms.CheckBox
    Friend WithEvents ckShowProbeApproach As System.Windows.Forms.CheckBox
    Friend WithEvents fpFlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pnMeshDeviation As A3DCommonUI.ARPanel
    Friend WithEvents llPointSize As System.Windows.Forms.Label
    Friend WithEvents txPointSize As System.Windows.Forms.TextBox
    Friend WithEvents pnGridOptions As A3DCommonUI.ARPanel
    Friend WithEvents llGridSpacingMinor As System.Windows.Forms.Label
    Friend WithEvents txGridSpacingMinor As System.Windows.Forms.TextBox
    Friend WithEvents llGridSpacingMajor As System.Windows.Forms.Label
    Friend WithEvents txGridSpacingMajor As System.Windows.Forms.TextBox
    Friend WithEvents llProbeTransparency As System.Windows.Forms.Label
    Friend WithEvents txProbeTransparency As System.Windows.Forms.TextBox
    Friend WithEvents gbAxisCross As System.Windows.Forms.GroupBox
    Friend WithEvents cbAxisCrossPosition As System.Windows.Forms.ComboBox
    Friend WithEvents llAxisCrossPosition As System.Windows.Forms.Label
    Friend WithEvents txRotationCubeSize As System.Windows.Forms.TextBox
    Friend WithEvents llRotationCubeSize As System.Windows.Forms.Label
    Friend WithEvents txAxisCrossMargin As System.Windows.Forms.TextBox
    Friend WithEvents llAxisCrossMarginPixels As System.Windows.Forms.Label
    Friend WithEvents txMinAxisCrossSizePixels As System.Windows.Forms.TextBox
    Friend WithEvents llMinAxisCrossSizePixels As System.Windows.Forms.Label
    Friend WithEvents txAxisCrossSize As System.Windows.Forms.TextBox
    Friend WithEvents llAxisCrossSize As System.Windows.Forms.Label
    Friend WithEvents ckShowRotationCube As System.Windows.Forms.CheckBox
    Friend WithEvents ckShowAxisCross As System.Windows.Forms.CheckBox
End Class
