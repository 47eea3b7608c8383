<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ucSetup_CADColours
    Inherits A3DCommonUI.ucSetupControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.fpColours = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnModel = New Velvovex.A3DCommonUI.ARPanel()
        Me.llModel = New System.Windows.Forms.Label()
        Me.bnModel = New System.Windows.Forms.Button()
        Me.pnModelWires = New Velvovex.A3DCommonUI.ARPanel()
        Me.llModelWires = New System.Windows.Forms.Label()
        Me.bnModelWires = New System.Windows.Forms.Button()
        Me.pnBackground = New Velvovex.A3DCommonUI.ARPanel()
        Me.llBackground = New System.Windows.Forms.Label()
        Me.bnBackground = New System.Windows.Forms.Button()
        Me.pnCADOuput = New Velvovex.A3DCommonUI.ARPanel()
        Me.llCADOutput = New System.Windows.Forms.Label()
        Me.bnCADOutput = New System.Windows.Forms.Button()
        Me.pnMarkupText = New Velvovex.A3DCommonUI.ARPanel()
        Me.llMarkupText = New System.Windows.Forms.Label()
        Me.bnMarkupText = New System.Windows.Forms.Button()
        Me.pnMarkupTextBackground = New Velvovex.A3DCommonUI.ARPanel()
        Me.llMarkupLabelBackground = New System.Windows.Forms.Label()
        Me.bnMarkupTextBackground = New System.Windows.Forms.Button()
        Me.pnPreSelection = New Velvovex.A3DCommonUI.ARPanel()
        Me.llPreSelection = New System.Windows.Forms.Label()
        Me.bnPreSelection = New System.Windows.Forms.Button()
        Me.pnSelection = New Velvovex.A3DCommonUI.ARPanel()
        Me.llSelection = New System.Windows.Forms.Label()
        Me.bnSelection = New System.Windows.Forms.Button()
        Me.pnProbe = New Velvovex.A3DCommonUI.ARPanel()
        Me.llProbe = New System.Windows.Forms.Label()
        Me.bnProbe = New System.Windows.Forms.Button()
        Me.pnProbeTriggered = New Velvovex.A3DCommonUI.ARPanel()
        Me.llProbeTriggered = New System.Windows.Forms.Label()
        Me.bnProbeTriggered = New System.Windows.Forms.Button()
        Me.pnStylus = New Velvovex.A3DCommonUI.ARPanel()
        Me.llStylus = New System.Windows.Forms.Label()
        Me.bnStylus = New System.Windows.Forms.Button()
        Me.pnApproachLine = New Velvovex.A3DCommonUI.ARPanel()
        Me.llApproachLine = New System.Windows.Forms.Label()
        Me.bnApproachLine = New System.Windows.Forms.Button()
        Me.pnSafeVolume = New Velvovex.A3DCommonUI.ARPanel()
        Me.llSafeVolume = New System.Windows.Forms.Label()
        Me.bnSafeVolume = New System.Windows.Forms.Button()
        Me.pnMachineVolume = New Velvovex.A3DCommonUI.ARPanel()
        Me.llMachineVolume = New System.Windows.Forms.Label()
        Me.bnMachineVolume = New System.Windows.Forms.Button()
        Me.pnProbeBoundingBoxes = New Velvovex.A3DCommonUI.ARPanel()
        Me.llProbeBoundingBoxes = New System.Windows.Forms.Label()
        Me.bnProbeBoundingBox = New System.Windows.Forms.Button()
        Me.pnGraniteSafeVolume = New Velvovex.A3DCommonUI.ARPanel()
        Me.llGraniteSafeVolume = New System.Windows.Forms.Label()
        Me.bnGraniteSafeVolume = New System.Windows.Forms.Button()
        Me.pnMachineLegSafeVolume = New Velvovex.A3DCommonUI.ARPanel()
        Me.llMachineLegSafeVolume = New System.Windows.Forms.Label()
        Me.bnMachineLegSafeVolume = New System.Windows.Forms.Button()
        Me.pnRefBallSafeVolume = New Velvovex.A3DCommonUI.ARPanel()
        Me.llRefBallSafeVolume = New System.Windows.Forms.Label()
        Me.bnRefBallSafeVolume = New System.Windows.Forms.Button()
        Me.pnChangeRackSafeVolume = New Velvovex.A3DCommonUI.ARPanel()
        Me.llChangeRackSafeVolume = New System.Windows.Forms.Label()
        Me.bnChangeRackSafeVolume = New System.Windows.Forms.Button()
        Me.pnRTPPoleSafeVolume = New Velvovex.A3DCommonUI.ARPanel()
        Me.llRTPPoleSafeVolume = New System.Windows.Forms.Label()
        Me.bnRTPPoleSafeVolume = New System.Windows.Forms.Button()
        Me.pnpnPanel1 = New Velvovex.A3DCommonUI.ARPanel()
        Me.llGridLineMajor = New System.Windows.Forms.Label()
        Me.bnGridLineMajor = New System.Windows.Forms.Button()
        Me.pnpnPanel2 = New Velvovex.A3DCommonUI.ARPanel()
        Me.llGridLineMinor = New System.Windows.Forms.Label()
        Me.bnGridLineMinor = New System.Windows.Forms.Button()
        Me.bnReset = New System.Windows.Forms.Button()
        Me.pnBackgroundPanel = New Velvovex.A3DCommonUI.ARPanel()
        Me.fpColours.SuspendLayout()
        Me.pnModel.SuspendLayout()
        Me.pnModelWires.SuspendLayout()
        Me.pnBackground.SuspendLayout()
        Me.pnCADOuput.SuspendLayout()
        Me.pnMarkupText.SuspendLayout()
        Me.pnMarkupTextBackground.SuspendLayout()
        Me.pnPreSelection.SuspendLayout()
        Me.pnSelection.SuspendLayout()
        Me.pnProbe.SuspendLayout()
        Me.pnProbeTriggered.SuspendLayout()
        Me.pnStylus.SuspendLayout()
        Me.pnApproachLine.SuspendLayout()
        Me.pnSafeVolume.SuspendLayout()
        Me.pnMachineVolume.SuspendLayout()
        Me.pnProbeBoundingBoxes.SuspendLayout()
        Me.pnGraniteSafeVolume.SuspendLayout()
        Me.pnMachineLegSafeVolume.SuspendLayout()
        Me.pnRefBallSafeVolume.SuspendLayout()
        Me.pnChangeRackSafeVolume.SuspendLayout()
        Me.pnRTPPoleSafeVolume.SuspendLayout()
        Me.pnpnPanel1.SuspendLayout()
        Me.pnpnPanel2.SuspendLayout()
        Me.pnBackgroundPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'fpColours
        '
        Me.fpColours.AutoScroll = True
        Me.fpColours.AutoSize = True
        Me.fpColours.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.fpColours.BackColor = System.Drawing.Color.Transparent
        Me.fpColours.Controls.Add(Me.pnModel)
        Me.fpColours.Controls.Add(Me.pnModelWires)
        Me.fpColours.Controls.Add(Me.pnBackground)
        Me.fpColours.Controls.Add(Me.pnCADOuput)
        Me.fpColours.Controls.Add(Me.pnMarkupText)
        Me.fpColours.Controls.Add(Me.pnMarkupTextBackground)
        Me.fpColours.Controls.Add(Me.pnPreSelection)
        Me.fpColours.Controls.Add(Me.pnSelection)
        Me.fpColours.Controls.Add(Me.pnProbe)
        Me.fpColours.Controls.Add(Me.pnProbeTriggered)
        Me.fpColours.Controls.Add(Me.pnStylus)
        Me.fpColours.Controls.Add(Me.pnApproachLine)
        Me.fpColours.Controls.Add(Me.pnSafeVolume)
        Me.fpColours.Controls.Add(Me.pnMachineVolume)
        Me.fpColours.Controls.Add(Me.pnProbeBoundingBoxes)
        Me.fpColours.Controls.Add(Me.pnGraniteSafeVolume)
        Me.fpColours.Controls.Add(Me.pnMachineLegSafeVolume)
        Me.fpColours.Controls.Add(Me.pnRefBallSafeVolume)
        Me.fpColours.Controls.Add(Me.pnChangeRackSafeVolume)
        Me.fpColours.Controls.Add(Me.pnRTPPoleSafeVolume)
        Me.fpColours.Controls.Add(Me.pnpnPanel1)
        Me.fpColours.Controls.Add(Me.pnpnPanel2)
        Me.fpColours.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.fpColours.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fpColours.Location = New System.Drawing.Point(21, 15)
        Me.fpColours.Name = "fpColours"
        Me.fpColours.Size = New System.Drawing.Size(245, 610)
        Me.fpColours.TabIndex = 0
        '
        'pnModel
        '
        Me.pnModel.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Panel1
        Me.pnModel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnModel.Controls.Add(Me.llModel)
        Me.pnModel.Controls.Add(Me.bnModel)
        Me.pnModel.Location = New System.Drawing.Point(3, 3)
        Me.pnModel.Name = "pnModel"
        Me.pnModel.Size = New System.Drawing.Size(239, 19)
        Me.pnModel.TabIndex = 0
        '
        'llModel
        '
        Me.llModel.AutoSize = True
        Me.llModel.Location = New System.Drawing.Point(1, 5)
        Me.llModel.Name = "llModel"
        Me.llModel.Size = New System.Drawing.Size(39, 14)
        Me.llModel.TabIndex = 0
        Me.llModel.Text = "Model"
        '
        'bnModel
        '
        Me.bnModel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnModel.Location = New System.Drawing.Point(178, 3)
        Me.bnModel.Name = "bnModel"
        Me.bnModel.Size = New System.Drawing.Size(57, 16)
        Me.bnModel.TabIndex = 1
        Me.bnModel.UseVisualStyleBackColor = True
        '
        'pnModelWires
        '
        Me.pnModelWires.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Panel1
        Me.pnModelWires.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnModelWires.Controls.Add(Me.llModelWires)
        Me.pnModelWires.Controls.Add(Me.bnModelWires)
        Me.pnModelWires.Location = New System.Drawing.Point(3, 28)
        Me.pnModelWires.Name = "pnModelWires"
        Me.pnModelWires.Size = New System.Drawing.Size(239, 19)
        Me.pnModelWires.TabIndex = 1
        '
        'llModelWires
        '
        Me.llModelWires.AutoSize = True
        Me.llModelWires.Location = New System.Drawing.Point(1, 5)
        Me.llModelWires.Name = "llModelWires"
        Me.llModelWires.Size = New System.Drawing.Size(105, 14)
        Me.llModelWires.TabIndex = 0
        Me.llModelWires.Text = "Model Wire Frame"
        '
        'bnModelWires
        '
        Me.bnModelWires.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnModelWires.Location = New System.Drawing.Point(178, 3)
        Me.bnModelWires.Name = "bnModelWires"
        Me.bnModelWires.Size = New System.Drawing.Size(57, 16)
        Me.bnModelWires.TabIndex = 1
        Me.bnModelWires.UseVisualStyleBackColor = True
        '
        'pnBackground
        '
        Me.pnBackground.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Panel1
        Me.pnBackground.AutoSize = True
        Me.pnBackground.Controls.Add(Me.llBackground)
        Me.pnBackground.Controls.Add(Me.bnBackground)
        Me.pnBackground.Location = New System.Drawing.Point(3, 53)
        Me.pnBackground.Name = "pnBackground"
        Me.pnBackground.Size = New System.Drawing.Size(238, 22)
        Me.pnBackground.TabIndex = 2
        '
        'llBackground
        '
        Me.llBackground.AutoSize = True
        Me.llBackground.Location = New System.Drawing.Point(1, 5)
        Me.llBackground.Name = "llBackground"
        Me.llBackground.Size = New System.Drawing.Size(71, 14)
        Me.llBackground.TabIndex = 0
        Me.llBackground.Text = "Background"
        '
        'bnBackground
        '
        Me.bnBackground.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnBackground.Location = New System.Drawing.Point(178, 3)
        Me.bnBackground.Name = "bnBackground"
        Me.bnBackground.Size = New System.Drawing.Size(57, 16)
        Me.bnBackground.TabIndex = 1
        Me.bnBackground.UseVisualStyleBackColor = True
        '
        'pnCADOuput
        '
        Me.pnCADOuput.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Panel1
        Me.pnCADOuput.AutoSize = True
        Me.pnCADOuput.Controls.Add(Me.llCADOutput)
        Me.pnCADOuput.Controls.Add(Me.bnCADOutput)
        Me.pnCADOuput.Location = New System.Drawing.Point(3, 81)
        Me.pnCADOuput.Name = "pnCADOuput"
        Me.pnCADOuput.Size = New System.Drawing.Size(238, 22)
        Me.pnCADOuput.TabIndex = 3
        '
        'llCADOutput
        '
        Me.llCADOutput.AutoSize = True
        Me.llCADOutput.Location = New System.Drawing.Point(1, 5)
        Me.llCADOutput.Name = "llCADOutput"
        Me.llCADOutput.Size = New System.Drawing.Size(74, 14)
        Me.llCADOutput.TabIndex = 0
        Me.llCADOutput.Text = "CAD Output"
        '
        'bnCADOutput
        '
        Me.bnCADOutput.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnCADOutput.Location = New System.Drawing.Point(178, 3)
        Me.bnCADOutput.Name = "bnCADOutput"
        Me.bnCADOutput.Size = New System.Drawing.Size(57, 16)
        Me.bnCADOutput.TabIndex = 1
        Me.bnCADOutput.UseVisualStyleBackColor = True
        '
        'pnMarkupText
        '
        Me.pnMarkupText.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Panel1
        Me.pnMarkupText.AutoSize = True
        Me.pnMarkupText.Controls.Add(Me.llMarkupText)
        Me.pnMarkupText.Controls.Add(Me.bnMarkupText)
        Me.pnMarkupText.Location = New System.Drawing.Point(3, 109)
        Me.pnMarkupText.Name = "pnMarkupText"
        Me.pnMarkupText.Size = New System.Drawing.Size(238, 22)
        Me.pnMarkupText.TabIndex = 4
        '
        'llMarkupText
        '
        Me.llMarkupText.AutoSize = True
        Me.llMarkupText.Location = New System.Drawing.Point(1, 5)
        Me.llMarkupText.Name = "llMarkupText"
        Me.llMarkupText.Size = New System.Drawing.Size(108, 14)
        Me.llMarkupText.TabIndex = 0
        Me.llMarkupText.Text = "Markup Label Text"
        '
        'bnMarkupText
        '
        Me.bnMarkupText.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnMarkupText.Location = New System.Drawing.Point(178, 3)
        Me.bnMarkupText.Name = "bnMarkupText"
        Me.bnMarkupText.Size = New System.Drawing.Size(57, 16)
        Me.bnMarkupText.TabIndex = 1
        Me.bnMarkupText.UseVisualStyleBackColor = True
        '
        'pnMarkupTextBackground
        '
        Me.pnMarkupTextBackground.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Panel1
        Me.pnMarkupTextBackground.AutoSize = True
        Me.pnMarkupTextBackground.Controls.Add(Me.llMarkupLabelBackground)
        Me.pnMarkupTextBackground.Controls.Add(Me.bnMarkupTextBackground)
        Me.pnMarkupTextBackground.Location = New System.Drawing.Point(3, 137)
        Me.pnMarkupTextBackground.Name = "pnMarkupTextBackground"
        Me.pnMarkupTextBackground.Size = New System.Drawing.Size(238, 22)
        Me.pnMarkupTextBackground.TabIndex = 5
        '
        'llMarkupLabelBackground
        '
        Me.llMarkupLabelBackground.AutoSize = True
        Me.llMarkupLabelBackground.Location = New System.Drawing.Point(3, 5)
        Me.llMarkupLabelBackground.Name = "llMarkupLabelBackground"
        Me.llMarkupLabelBackground.Size = New System.Drawing.Size(146, 14)
        Me.llMarkupLabelBackground.TabIndex = 0
        Me.llMarkupLabelBackground.Text = "Markup Label Background"
        '
        'bnMarkupTextBackground
        '
        Me.bnMarkupTextBackground.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnMarkupTextBackground.Location = New System.Drawing.Point(178, 3)
        Me.bnMarkupTextBackground.Name = "bnMarkupTextBackground"
        Me.bnMarkupTextBackground.Size = New System.Drawing.Size(57, 16)
        Me.bnMarkupTextBackground.TabIndex = 1
        Me.bnMarkupTextBackground.UseVisualStyleBackColor = True
        '
        'pnPreSelection
        '
        Me.pnPreSelection.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Panel1
        Me.pnPreSelection.AutoSize = True
        Me.pnPreSelection.Controls.Add(Me.llPreSelection)
        Me.pnPreSelection.Controls.Add(Me.bnPreSelection)
        Me.pnPreSelection.Location = New System.Drawing.Point(3, 165)
        Me.pnPreSelection.Name = "pnPreSelection"
        Me.pnPreSelection.Size = New System.Drawing.Size(238, 22)
        Me.pnPreSelection.TabIndex = 6
        '
        'llPreSelection
        '
        Me.llPreSelection.AutoSize = True
        Me.llPreSelection.Location = New System.Drawing.Point(1, 5)
        Me.llPreSelection.Name = "llPreSelection"
        Me.llPreSelection.Size = New System.Drawing.Size(79, 14)
        Me.llPreSelection.TabIndex = 0
        Me.llPreSelection.Text = "Pre Selection"
        '
        'bnPreSelection
        '
        Me.bnPreSelection.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnPreSelection.Location = New System.Drawing.Point(178, 3)
        Me.bnPreSelection.Name = "bnPreSelection"
        Me.bnPreSelection.Size = New System.Drawing.Size(57, 16)
        Me.bnPreSelection.TabIndex = 1
        Me.bnPreSelection.UseVisualStyleBackColor = True
        '
        'pnSelection
        '
        Me.pnSelection.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Panel1
        Me.pnSelection.AutoSize = True
        Me.pnSelection.Controls.Add(Me.llSelection)
        Me.pnSelection.Controls.Add(Me.bnSelection)
        Me.pnSelection.Location = New System.Drawing.Point(3, 193)
        Me.pnSelection.Name = "pnSelection"
        Me.pnSelection.Size = New System.Drawing.Size(238, 22)
        Me.pnSelection.TabIndex = 7
        '
        'llSelection
        '
        Me.llSelection.AutoSize = True
        Me.llSelection.Location = New System.Drawing.Point(1, 5)
        Me.llSelection.Name = "llSelection"
        Me.llSelection.Size = New System.Drawing.Size(57, 14)
        Me.llSelection.TabIndex = 0
        Me.llSelection.Text = "Selection"
        '
        'bnSelection
        '
        Me.bnSelection.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnSelection.Location = New System.Drawing.Point(178, 3)
        Me.bnSelection.Name = "bnSelection"
        Me.bnSelection.Size = New System.Drawing.Size(57, 16)
        Me.bnSelection.TabIndex = 1
        Me.bnSelection.UseVisualStyleBackColor = True
        '
        'pnProbe
        '
        Me.pnProbe.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Panel1
        Me.pnProbe.AutoSize = True
        Me.pnProbe.Controls.Add(Me.llProbe)
        Me.pnProbe.Controls.Add(Me.bnProbe)
        Me.pnProbe.Location = New System.Drawing.Point(3, 221)
        Me.pnProbe.Name = "pnProbe"
        Me.pnProbe.Size = New System.Drawing.Size(238, 22)
        Me.pnProbe.TabIndex = 8
        '
        'llProbe
        '
        Me.llProbe.AutoSize = True
        Me.llProbe.Location = New System.Drawing.Point(1, 5)
        Me.llProbe.Name = "llProbe"
        Me.llProbe.Size = New System.Drawing.Size(39, 14)
        Me.llProbe.TabIndex = 0
        Me.llProbe.Text = "Probe"
        '
        'bnProbe
        '
        Me.bnProbe.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnProbe.Location = New System.Drawing.Point(178, 3)
        Me.bnProbe.Name = "bnProbe"
        Me.bnProbe.Size = New System.Drawing.Size(57, 16)
        Me.bnProbe.TabIndex = 1
        Me.bnProbe.UseVisualStyleBackColor = True
        '
        'pnProbeTriggered
        '
        Me.pnProbeTriggered.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Panel1
        Me.pnProbeTriggered.AutoSize = True
        Me.pnProbeTriggered.Controls.Add(Me.llProbeTriggered)
        Me.pnProbeTriggered.Controls.Add(Me.bnProbeTriggered)
        Me.pnProbeTriggered.Location = New System.Drawing.Point(3, 249)
        Me.pnProbeTriggered.Name = "pnProbeTriggered"
        Me.pnProbeTriggered.Size = New System.Drawing.Size(238, 22)
        Me.pnProbeTriggered.TabIndex = 9
        '
        'llProbeTriggered
        '
        Me.llProbeTriggered.AutoSize = True
        Me.llProbeTriggered.Location = New System.Drawing.Point(1, 5)
        Me.llProbeTriggered.Name = "llProbeTriggered"
        Me.llProbeTriggered.Size = New System.Drawing.Size(96, 14)
        Me.llProbeTriggered.TabIndex = 0
        Me.llProbeTriggered.Text = "Probe Triggered"
        '
        'bnProbeTriggered
        '
        Me.bnProbeTriggered.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnProbeTriggered.Location = New System.Drawing.Point(178, 3)
        Me.bnProbeTriggered.Name = "bnProbeTriggered"
        Me.bnProbeTriggered.Size = New System.Drawing.Size(57, 16)
        Me.bnProbeTriggered.TabIndex = 1
        Me.bnProbeTriggered.UseVisualStyleBackColor = True
        '
        'pnStylus
        '
        Me.pnStylus.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Panel1
        Me.pnStylus.AutoSize = True
        Me.pnStylus.Controls.Add(Me.llStylus)
        Me.pnStylus.Controls.Add(Me.bnStylus)
        Me.pnStylus.Location = New System.Drawing.Point(3, 277)
        Me.pnStylus.Name = "pnStylus"
        Me.pnStylus.Size = New System.Drawing.Size(238, 22)
        Me.pnStylus.TabIndex = 10
        '
        'llStylus
        '
        Me.llStylus.AutoSize = True
        Me.llStylus.Location = New System.Drawing.Point(1, 5)
        Me.llStylus.Name = "llStylus"
        Me.llStylus.Size = New System.Drawing.Size(75, 14)
        Me.llStylus.TabIndex = 0
        Me.llStylus.Text = "Probe Stylus"
        '
        'bnStylus
        '
        Me.bnStylus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnStylus.Location = New System.Drawing.Point(178, 3)
        Me.bnStylus.Name = "bnStylus"
        Me.bnStylus.Size = New System.Drawing.Size(57, 16)
        Me.bnStylus.TabIndex = 1
        Me.bnStylus.UseVisualStyleBackColor = True
        '
        'pnApproachLine
        '
        Me.pnApproachLine.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Panel1
        Me.pnApproachLine.AutoSize = True
        Me.pnApproachLine.Controls.Add(Me.llApproachLine)
        Me.pnApproachLine.Controls.Add(Me.bnApproachLine)
        Me.pnApproachLine.Location = New System.Drawing.Point(3, 305)
        Me.pnApproachLine.Name = "pnApproachLine"
        Me.pnApproachLine.Size = New System.Drawing.Size(238, 22)
        Me.pnApproachLine.TabIndex = 11
        '
        'llApproachLine
        '
        Me.llApproachLine.AutoSize = True
        Me.llApproachLine.Location = New System.Drawing.Point(1, 5)
        Me.llApproachLine.Name = "llApproachLine"
        Me.llApproachLine.Size = New System.Drawing.Size(121, 14)
        Me.llApproachLine.TabIndex = 0
        Me.llApproachLine.Text = "Probe Approach Line"
        '
        'bnApproachLine
        '
        Me.bnApproachLine.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnApproachLine.Location = New System.Drawing.Point(178, 3)
        Me.bnApproachLine.Name = "bnApproachLine"
        Me.bnApproachLine.Size = New System.Drawing.Size(57, 16)
        Me.bnApproachLine.TabIndex = 1
        Me.bnApproachLine.UseVisualStyleBackColor = True
        '
        'pnSafeVolume
        '
        Me.pnSafeVolume.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Panel1
        Me.pnSafeVolume.AutoSize = True
        Me.pnSafeVolume.Controls.Add(Me.llSafeVolume)
        Me.pnSafeVolume.Controls.Add(Me.bnSafeVolume)
        Me.pnSafeVolume.Location = New System.Drawing.Point(3, 333)
        Me.pnSafeVolume.Name = "pnSafeVolume"
        Me.pnSafeVolume.Size = New System.Drawing.Size(238, 22)
        Me.pnSafeVolume.TabIndex = 12
        '
        'llSafeVolume
        '
        Me.llSafeVolume.AutoSize = True
        Me.llSafeVolume.Location = New System.Drawing.Point(1, 5)
        Me.llSafeVolume.Name = "llSafeVolume"
        Me.llSafeVolume.Size = New System.Drawing.Size(76, 14)
        Me.llSafeVolume.TabIndex = 0
        Me.llSafeVolume.Text = "Safe Volume"
        '
        'bnSafeVolume
        '
        Me.bnSafeVolume.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnSafeVolume.Location = New System.Drawing.Point(178, 3)
        Me.bnSafeVolume.Name = "bnSafeVolume"
        Me.bnSafeVolume.Size = New System.Drawing.Size(57, 16)
        Me.bnSafeVolume.TabIndex = 1
        Me.bnSafeVolume.UseVisualStyleBackColor = True
        '
        'pnMachineVolume
        '
        Me.pnMachineVolume.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Panel1
        Me.pnMachineVolume.AutoSize = True
        Me.pnMachineVolume.Controls.Add(Me.llMachineVolume)
        Me.pnMachineVolume.Controls.Add(Me.bnMachineVolume)
        Me.pnMachineVolume.Location = New System.Drawing.Point(3, 361)
        Me.pnMachineVolume.Name = "pnMachineVolume"
        Me.pnMachineVolume.Size = New System.Drawing.Size(238, 22)
        Me.pnMachineVolume.TabIndex = 13
        '
        'llMachineVolume
        '
        Me.llMachineVolume.AutoSize = True
        Me.llMachineVolume.Location = New System.Drawing.Point(1, 5)
        Me.llMachineVolume.Name = "llMachineVolume"
        Me.llMachineVolume.Size = New System.Drawing.Size(96, 14)
        Me.llMachineVolume.TabIndex = 0
        Me.llMachineVolume.Text = "Machine Volume"
        '
        'bnMachineVolume
        '
        Me.bnMachineVolume.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnMachineVolume.Location = New System.Drawing.Point(178, 3)
        Me.bnMachineVolume.Name = "bnMachineVolume"
        Me.bnMachineVolume.Size = New System.Drawing.Size(57, 16)
        Me.bnMachineVolume.TabIndex = 1
        Me.bnMachineVolume.UseVisualStyleBackColor = True
        '
        'pnProbeBoundingBoxes
        '
        Me.pnProbeBoundingBoxes.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Panel1
        Me.pnProbeBoundingBoxes.AutoSize = True
        Me.pnProbeBoundingBoxes.Controls.Add(Me.llProbeBoundingBoxes)
        Me.pnProbeBoundingBoxes.Controls.Add(Me.bnProbeBoundingBox)
        Me.pnProbeBoundingBoxes.Location = New System.Drawing.Point(3, 389)
        Me.pnProbeBoundingBoxes.Name = "pnProbeBoundingBoxes"
        Me.pnProbeBoundingBoxes.Size = New System.Drawing.Size(238, 22)
        Me.pnProbeBoundingBoxes.TabIndex = 14
        '
        'llProbeBoundingBoxes
        '
        Me.llProbeBoundingBoxes.AutoSize = True
        Me.llProbeBoundingBoxes.Location = New System.Drawing.Point(1, 5)
        Me.llProbeBoundingBoxes.Name = "llProbeBoundingBoxes"
        Me.llProbeBoundingBoxes.Size = New System.Drawing.Size(130, 14)
        Me.llProbeBoundingBoxes.TabIndex = 0
        Me.llProbeBoundingBoxes.Text = "Probe Bounding Boxes"
        '
        'bnProbeBoundingBox
        '
        Me.bnProbeBoundingBox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnProbeBoundingBox.Location = New System.Drawing.Point(178, 3)
        Me.bnProbeBoundingBox.Name = "bnProbeBoundingBox"
        Me.bnProbeBoundingBox.Size = New System.Drawing.Size(57, 16)
        Me.bnProbeBoundingBox.TabIndex = 1
        Me.bnProbeBoundingBox.UseVisualStyleBackColor = True
        '
        'pnGraniteSafeVolume
        '
        Me.pnGraniteSafeVolume.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Panel1
        Me.pnGraniteSafeVolume.AutoSize = True
        Me.pnGraniteSafeVolume.Controls.Add(Me.llGraniteSafeVolume)
        Me.pnGraniteSafeVolume.Controls.Add(Me.bnGraniteSafeVolume)
        Me.pnGraniteSafeVolume.Location = New System.Drawing.Point(3, 417)
        Me.pnGraniteSafeVolume.Name = "pnGraniteSafeVolume"
        Me.pnGraniteSafeVolume.Size = New System.Drawing.Size(238, 22)
        Me.pnGraniteSafeVolume.TabIndex = 15
        '
        'llGraniteSafeVolume
        '
        Me.llGraniteSafeVolume.AutoSize = True
        Me.llGraniteSafeVolume.Location = New System.Drawing.Point(1, 5)
        Me.llGraniteSafeVolume.Name = "llGraniteSafeVolume"
        Me.llGraniteSafeVolume.Size = New System.Drawing.Size(119, 14)
        Me.llGraniteSafeVolume.TabIndex = 0
        Me.llGraniteSafeVolume.Text = "Granite Safe Volume"
        '
        'bnGraniteSafeVolume
        '
        Me.bnGraniteSafeVolume.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnGraniteSafeVolume.Location = New System.Drawing.Point(178, 3)
        Me.bnGraniteSafeVolume.Name = "bnGraniteSafeVolume"
        Me.bnGraniteSafeVolume.Size = New System.Drawing.Size(57, 16)
        Me.bnGraniteSafeVolume.TabIndex = 1
        Me.bnGraniteSafeVolume.UseVisualStyleBackColor = True
        '
        'pnMachineLegSafeVolume
        '
        Me.pnMachineLegSafeVolume.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Panel1
        Me.pnMachineLegSafeVolume.AutoSize = True
        Me.pnMachineLegSafeVolume.Controls.Add(Me.llMachineLegSafeVolume)
        Me.pnMachineLegSafeVolume.Controls.Add(Me.bnMachineLegSafeVolume)
        Me.pnMachineLegSafeVolume.Location = New System.Drawing.Point(3, 445)
        Me.pnMachineLegSafeVolume.Name = "pnMachineLegSafeVolume"
        Me.pnMachineLegSafeVolume.Size = New System.Drawing.Size(238, 22)
        Me.pnMachineLegSafeVolume.TabIndex = 16
        '
        'llMachineLegSafeVolume
        '
        Me.llMachineLegSafeVolume.AutoSize = True
        Me.llMachineLegSafeVolume.Location = New System.Drawing.Point(1, 5)
        Me.llMachineLegSafeVolume.Name = "llMachineLegSafeVolume"
        Me.llMachineLegSafeVolume.Size = New System.Drawing.Size(148, 14)
        Me.llMachineLegSafeVolume.TabIndex = 0
        Me.llMachineLegSafeVolume.Text = "Machine Leg Safe Volume"
        '
        'bnMachineLegSafeVolume
        '
        Me.bnMachineLegSafeVolume.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnMachineLegSafeVolume.Location = New System.Drawing.Point(178, 3)
        Me.bnMachineLegSafeVolume.Name = "bnMachineLegSafeVolume"
        Me.bnMachineLegSafeVolume.Size = New System.Drawing.Size(57, 16)
        Me.bnMachineLegSafeVolume.TabIndex = 1
        Me.bnMachineLegSafeVolume.UseVisualStyleBackColor = True
        '
        'pnRefBallSafeVolume
        '
        Me.pnRefBallSafeVolume.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Panel1
        Me.pnRefBallSafeVolume.AutoScroll = True
        Me.pnRefBallSafeVolume.AutoSize = True
        Me.pnRefBallSafeVolume.Controls.Add(Me.llRefBallSafeVolume)
        Me.pnRefBallSafeVolume.Controls.Add(Me.bnRefBallSafeVolume)
        Me.pnRefBallSafeVolume.Location = New System.Drawing.Point(3, 473)
        Me.pnRefBallSafeVolume.Name = "pnRefBallSafeVolume"
        Me.pnRefBallSafeVolume.Size = New System.Drawing.Size(238, 22)
        Me.pnRefBallSafeVolume.TabIndex = 17
        '
        'llRefBallSafeVolume
        '
        Me.llRefBallSafeVolume.AutoSize = True
        Me.llRefBallSafeVolume.Location = New System.Drawing.Point(1, 5)
        Me.llRefBallSafeVolume.Name = "llRefBallSafeVolume"
        Me.llRefBallSafeVolume.Size = New System.Drawing.Size(119, 14)
        Me.llRefBallSafeVolume.TabIndex = 0
        Me.llRefBallSafeVolume.Text = "Ref Ball Safe Volume"
        '
        'bnRefBallSafeVolume
        '
        Me.bnRefBallSafeVolume.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnRefBallSafeVolume.Location = New System.Drawing.Point(178, 3)
        Me.bnRefBallSafeVolume.Name = "bnRefBallSafeVolume"
        Me.bnRefBallSafeVolume.Size = New System.Drawing.Size(57, 16)
        Me.bnRefBallSafeVolume.TabIndex = 1
        Me.bnRefBallSafeVolume.UseVisualStyleBackColor = True
        '
        'pnChangeRackSafeVolume
        '
        Me.pnChangeRackSafeVolume.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Panel1
        Me.pnChangeRackSafeVolume.AutoSize = True
        Me.pnChangeRackSafeVolume.Controls.Add(Me.llChangeRackSafeVolume)
        Me.pnChangeRackSafeVolume.Controls.Add(Me.bnChangeRackSafeVolume)
        Me.pnChangeRackSafeVolume.Location = New System.Drawing.Point(3, 501)
        Me.pnChangeRackSafeVolume.Name = "pnChangeRackSafeVolume"
        Me.pnChangeRackSafeVolume.Size = New System.Drawing.Size(238, 22)
        Me.pnChangeRackSafeVolume.TabIndex = 18
        '
        'llChangeRackSafeVolume
        '
        Me.llChangeRackSafeVolume.AutoSize = True
        Me.llChangeRackSafeVolume.Location = New System.Drawing.Point(1, 5)
        Me.llChangeRackSafeVolume.Name = "llChangeRackSafeVolume"
        Me.llChangeRackSafeVolume.Size = New System.Drawing.Size(150, 14)
        Me.llChangeRackSafeVolume.TabIndex = 0
        Me.llChangeRackSafeVolume.Text = "Change Rack Safe Volume"
        '
        'bnChangeRackSafeVolume
        '
        Me.bnChangeRackSafeVolume.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnChangeRackSafeVolume.Location = New System.Drawing.Point(178, 3)
        Me.bnChangeRackSafeVolume.Name = "bnChangeRackSafeVolume"
        Me.bnChangeRackSafeVolume.Size = New System.Drawing.Size(57, 16)
        Me.bnChangeRackSafeVolume.TabIndex = 1
        Me.bnChangeRackSafeVolume.UseVisualStyleBackColor = True
        '
        'pnRTPPoleSafeVolume
        '
        Me.pnRTPPoleSafeVolume.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Panel1
        Me.pnRTPPoleSafeVolume.AutoSize = True
        Me.pnRTPPoleSafeVolume.Controls.Add(Me.llRTPPoleSafeVolume)
        Me.pnRTPPoleSafeVolume.Controls.Add(Me.bnRTPPoleSafeVolume)
        Me.pnRTPPoleSafeVolume.Location = New System.Drawing.Point(3, 529)
        Me.pnRTPPoleSafeVolume.Name = "pnRTPPoleSafeVolume"
        Me.pnRTPPoleSafeVolume.Size = New System.Drawing.Size(238, 22)
        Me.pnRTPPoleSafeVolume.TabIndex = 19
        '
        'llRTPPoleSafeVolume
        '
        Me.llRTPPoleSafeVolume.AutoSize = True
        Me.llRTPPoleSafeVolume.Location = New System.Drawing.Point(1, 5)
        Me.llRTPPoleSafeVolume.Name = "llRTPPoleSafeVolume"
        Me.llRTPPoleSafeVolume.Size = New System.Drawing.Size(129, 14)
        Me.llRTPPoleSafeVolume.TabIndex = 0
        Me.llRTPPoleSafeVolume.Text = "RTP Pole Safe Volume"
        '
        'bnRTPPoleSafeVolume
        '
        Me.bnRTPPoleSafeVolume.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnRTPPoleSafeVolume.Location = New System.Drawing.Point(178, 3)
        Me.bnRTPPoleSafeVolume.Name = "bnRTPPoleSafeVolume"
        Me.bnRTPPoleSafeVolume.Size = New System.Drawing.Size(57, 16)
        Me.bnRTPPoleSafeVolume.TabIndex = 1
        Me.bnRTPPoleSafeVolume.UseVisualStyleBackColor = True
        '
        'pnpnPanel1
        '
        Me.pnpnPanel1.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Panel1
        Me.pnpnPanel1.AutoSize = True
        Me.pnpnPanel1.Controls.Add(Me.llGridLineMajor)
        Me.pnpnPanel1.Controls.Add(Me.bnGridLineMajor)
        Me.pnpnPanel1.Location = New System.Drawing.Point(3, 557)
        Me.pnpnPanel1.Name = "pnpnPanel1"
        Me.pnpnPanel1.Size = New System.Drawing.Size(238, 22)
        Me.pnpnPanel1.TabIndex = 20
        '
        'llGridLineMajor
        '
        Me.llGridLineMajor.AutoSize = True
        Me.llGridLineMajor.Location = New System.Drawing.Point(1, 5)
        Me.llGridLineMajor.Name = "llGridLineMajor"
        Me.llGridLineMajor.Size = New System.Drawing.Size(87, 14)
        Me.llGridLineMajor.TabIndex = 0
        Me.llGridLineMajor.Text = "Grid Line Major"
        '
        'bnGridLineMajor
        '
        Me.bnGridLineMajor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnGridLineMajor.Location = New System.Drawing.Point(178, 3)
        Me.bnGridLineMajor.Name = "bnGridLineMajor"
        Me.bnGridLineMajor.Size = New System.Drawing.Size(57, 16)
        Me.bnGridLineMajor.TabIndex = 1
        Me.bnGridLineMajor.UseVisualStyleBackColor = True
        '
        'pnpnPanel2
        '
        Me.pnpnPanel2.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Panel1
        Me.pnpnPanel2.AutoSize = True
        Me.pnpnPanel2.Controls.Add(Me.llGridLineMinor)
        Me.pnpnPanel2.Controls.Add(Me.bnGridLineMinor)
        Me.pnpnPanel2.Location = New System.Drawing.Point(3, 585)
        Me.pnpnPanel2.Name = "pnpnPanel2"
        Me.pnpnPanel2.Size = New System.Drawing.Size(238, 22)
        Me.pnpnPanel2.TabIndex = 21
        '
        'llGridLineMinor
        '
        Me.llGridLineMinor.AutoSize = True
        Me.llGridLineMinor.Location = New System.Drawing.Point(1, 5)
        Me.llGridLineMinor.Name = "llGridLineMinor"
        Me.llGridLineMinor.Size = New System.Drawing.Size(87, 14)
        Me.llGridLineMinor.TabIndex = 0
        Me.llGridLineMinor.Text = "Grid Line Minor"
        '
        'bnGridLineMinor
        '
        Me.bnGridLineMinor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnGridLineMinor.Location = New System.Drawing.Point(178, 3)
        Me.bnGridLineMinor.Name = "bnGridLineMinor"
        Me.bnGridLineMinor.Size = New System.Drawing.Size(57, 16)
        Me.bnGridLineMinor.TabIndex = 1
        Me.bnGridLineMinor.UseVisualStyleBackColor = True
        '
        'bnReset
        '
        Me.bnReset.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.bnReset.ImageKey = "Null"
        Me.bnReset.Location = New System.Drawing.Point(21, 640)
        Me.bnReset.Name = "bnReset"
        Me.bnReset.Size = New System.Drawing.Size(120, 34)
        Me.bnReset.TabIndex = 1
        Me.bnReset.Text = "Reset"
        Me.bnReset.UseVisualStyleBackColor = True
        '
        'pnBackgroundPanel
        '
        Me.pnBackgroundPanel.Controls.Add(Me.bnReset)
        Me.pnBackgroundPanel.Controls.Add(Me.fpColours)
        Me.pnBackgroundPanel.Location = New System.Drawing.Point(0, 0)
        Me.pnBackgroundPanel.Name = "pnBackgroundPanel"
        Me.pnBackgroundPanel.Size = New System.Drawing.Size(280, 689)
        Me.pnBackgroundPanel.TabIndex = 0
        '
        'ucSetup_CADColours
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pnBackgroundPanel)
        Me.MinimumSize = New System.Drawing.Size(280, 603)
        Me.Name = "ucSetup_CADColours"
        Me.Size = New System.Drawing.Size(681, 689)
        Me.fpColours.ResumeLayout(False)
        Me.fpColours.PerformLayout()
        Me.pnModel.ResumeLayout(False)
        Me.pnModel.PerformLayout()
        Me.pnModelWires.ResumeLayout(False)
        Me.pnModelWires.PerformLayout()
        Me.pnBackground.ResumeLayout(False)
        Me.pnBackground.PerformLayout()
        Me.pnCADOuput.ResumeLayout(False)
        Me.pnCADOuput.PerformLayout()
        Me.pnMarkupText.ResumeLayout(False)
        Me.pnMarkupText.PerformLayout()
        Me.pnMarkupTextBackground.ResumeLayout(False)
        Me.pnMarkupTextBackground.PerformLayout()
        Me.pnPreSelection.ResumeLayout(False)
        Me.pnPreSelection.PerformLayout()
        Me.pnSelection.ResumeLayout(False)
        Me.pnSelection.PerformLayout()
        Me.pnProbe.ResumeLayout(False)
        Me.pnProbe.PerformLayout()
        Me.pnProbeTriggered.ResumeLayout(False)
        Me.pnProbeTriggered.PerformLayout()
        Me.pnStylus.ResumeLayout(False)
        Me.pnStylus.PerformLayout()
        Me.pnApproachLine.ResumeLayout(False)
        Me.pnApproachLine.PerformLayout()
        Me.pnSafeVolume.ResumeLayout(False)
        Me.pnSafeVolume.PerformLayout()
        Me.pnMachineVolume.ResumeLayout(False)
        Me.pnMachineVolume.PerformLayout()
        Me.pnProbeBoundingBoxes.ResumeLayout(False)
        Me.pnProbeBoundingBoxes.PerformLayout()
        Me.pnGraniteSafeVolume.ResumeLayout(False)
        Me.pnGraniteSafeVolume.PerformLayout()
        Me.pnMachineLegSafeVolume.ResumeLayout(False)
        Me.pnMachineLegSafeVolume.PerformLayout()
        Me.pnRefBallSafeVolume.ResumeLayout(False)
        Me.pnRefBallSafeVolume.PerformLayout()
        Me.pnChangeRackSafeVolume.ResumeLayout(False)
        Me.pnChangeRackSafeVolume.PerformLayout()
        Me.pnRTPPoleSafeVolume.ResumeLayout(False)
        Me.pnRTPPoleSafeVolume.PerformLayout()
        Me.pnpnPanel1.ResumeLayout(False)
        Me.pnpnPanel1.PerformLayout()
        Me.pnpnPanel2.ResumeLayout(False)
        Me.pnpnPanel2.PerformLayout()
        Me.pnBackgroundPanel.ResumeLayout(False)
        Me.pnBackgroundPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents fpColours As FlowLayoutPanel
    Friend WithEvents pnModel As A3DCommonUI.ARPanel
    Friend WithEvents llModel As Label
    Friend WithEvents bnModel As Button
    Friend WithEvents pnBackground As A3DCommonUI.ARPanel
    Friend WithEvents llBackground As Label
    Friend WithEvents bnBackground As Button
    Friend WithEvents pnMarkupText As A3DCommonUI.ARPanel
    Friend WithEvents llMarkupText As Label
    Friend WithEvents bnMarkupText As Button
    Friend WithEvents pnMarkupTextBackground As A3DCommonUI.ARPanel
    Friend WithEvents llMarkupLabelBackground As Label
    Friend WithEvents bnMarkupTextBackground As Button
    Friend WithEvents pnPreSelection As A3DCommonUI.ARPanel
    Friend WithEvents llPreSelection As Label
    Friend WithEvents bnPreSelection As Button
    Friend WithEvents pnSelection As A3DCommonUI.ARPanel
    Friend WithEvents llSelection As Label
    Friend WithEvents bnSelection As Button
    Friend WithEvents pnProbe As A3DCommonUI.ARPanel
    Friend WithEvents llProbe As Label
    Friend WithEvents bnProbe As Button
    Friend WithEvents pnProbeTriggered As A3DCommonUI.ARPanel
    Friend WithEvents llProbeTriggered As Label
    Friend WithEvents bnProbeTriggered As Button
    Friend WithEvents pnStylus As A3DCommonUI.ARPanel
    Friend WithEvents llStylus As Label
    Friend WithEvents bnStylus As Button
    Friend WithEvents pnProbeBoundingBoxes As A3DCommonUI.ARPanel
    Friend WithEvents llProbeBoundingBoxes As Label
    Friend WithEvents bnProbeBoundingBox As Button
    Friend WithEvents pnSafeVolume As A3DCommonUI.ARPanel
    Friend WithEvents llSafeVolume As Label
    Friend WithEvents bnSafeVolume As Button
    Friend WithEvents pnMachineVolume As A3DCommonUI.ARPanel
    Friend WithEvents llMachineVolume As Label
    Friend WithEvents bnMachineVolume As Button
    Friend WithEvents bnReset As Button
    Friend WithEvents pnBackgroundPanel As A3DCommonUI.ARPanel
    Friend WithEvents pnApproachLine As A3DCommonUI.ARPanel
    Friend WithEvents llApproachLine As Label
    Friend WithEvents bnApproachLine As Button
    Friend WithEvents pnCADOuput As A3DCommonUI.ARPanel
    Friend WithEvents llCADOutput As Label
    Friend WithEvents bnCADOutput As Button
    Friend WithEvents pnGraniteSafeVolume As A3DCommonUI.ARPanel
    Friend WithEvents llGraniteSafeVolume As Label
    Friend WithEvents bnGraniteSafeVolume As Button
    Friend WithEvents pnMachineLegSafeVolume As A3DCommonUI.ARPanel
    Friend WithEvents llMachineLegSafeVolume As Label
    Friend WithEvents bnMachineLegSafeVolume As Button
    Friend WithEvents pnRefBallSafeVolume As A3DCommonUI.ARPanel
    Friend WithEvents llRefBallSafeVolume As Label
    Friend WithEvents bnRefBallSafeVolume As Button
    Friend WithEvents pnChangeRackSafeVolume As A3DCommonUI.ARPanel
    Friend WithEvents llChangeRackSafeVolume As Label
    Friend WithEvents bnChangeRackSafeVolume As Button
    Friend WithEvents pnRTPPoleSafeVolume As A3DCommonUI.ARPanel
    Friend WithEvents llRTPPoleSafeVolume As Label
    Friend WithEvents bnRTPPoleSafeVolume As Button
    Friend WithEvents pnpnPanel1 As A3DCommonUI.ARPanel
    Friend WithEvents llGridLineMajor As Label
    Friend WithEvents bnGridLineMajor As Button
    Friend WithEvents pnpnPanel2 As A3DCommonUI.ARPanel
    Friend WithEvents llGridLineMinor As Label
    Friend WithEvents bnGridLineMinor As Button
    Friend WithEvents pnModelWires As A3DCommonUI.ARPanel
    Friend WithEvents llModelWires As Label
    Friend WithEvents bnModelWires As Button
End Class
