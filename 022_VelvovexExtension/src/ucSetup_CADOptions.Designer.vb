<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<ComponentModel.ToolboxItem(False)> _
Partial Class ucSetup_CADOptions
    Inherits Global.Velvovex.A3DCommonUI.ucSetupControl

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
        Me.pnBackgroundPanel = New Velvovex.A3DCommonUI.ARPanel()
        Me.llB = New System.Windows.Forms.Label()
        Me.txBStep = New System.Windows.Forms.TextBox()
        Me.txBMax = New System.Windows.Forms.TextBox()
        Me.txBMin = New System.Windows.Forms.TextBox()
        Me.llA = New System.Windows.Forms.Label()
        Me.txAStep = New System.Windows.Forms.TextBox()
        Me.txAMax = New System.Windows.Forms.TextBox()
        Me.txAMin = New System.Windows.Forms.TextBox()
        Me.llHeadStep = New System.Windows.Forms.Label()
        Me.llHeadMax = New System.Windows.Forms.Label()
        Me.llHeadMin = New System.Windows.Forms.Label()
        Me.llProbeheadProperties = New System.Windows.Forms.Label()
        Me.txPointsFitTotalTimeout = New System.Windows.Forms.TextBox()
        Me.llPointsFitTotalTimeout = New System.Windows.Forms.Label()
        Me.txPointsFitThreshold = New System.Windows.Forms.TextBox()
        Me.llPointsFitThreshold = New System.Windows.Forms.Label()
        Me.txPointsFitTimeout = New System.Windows.Forms.TextBox()
        Me.llPointsFitTimeout = New System.Windows.Forms.Label()
        Me.ckFindMatchingFaces = New System.Windows.Forms.CheckBox()
        Me.pnBackgroundPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnBackgroundPanel
        '
        Me.pnBackgroundPanel.Controls.Add(Me.llB)
        Me.pnBackgroundPanel.Controls.Add(Me.txBStep)
        Me.pnBackgroundPanel.Controls.Add(Me.txBMax)
        Me.pnBackgroundPanel.Controls.Add(Me.txBMin)
        Me.pnBackgroundPanel.Controls.Add(Me.llA)
        Me.pnBackgroundPanel.Controls.Add(Me.txAStep)
        Me.pnBackgroundPanel.Controls.Add(Me.txAMax)
        Me.pnBackgroundPanel.Controls.Add(Me.txAMin)
        Me.pnBackgroundPanel.Controls.Add(Me.llHeadStep)
        Me.pnBackgroundPanel.Controls.Add(Me.llHeadMax)
        Me.pnBackgroundPanel.Controls.Add(Me.llHeadMin)
        Me.pnBackgroundPanel.Controls.Add(Me.llProbeheadProperties)
        Me.pnBackgroundPanel.Controls.Add(Me.txPointsFitTotalTimeout)
        Me.pnBackgroundPanel.Controls.Add(Me.llPointsFitTotalTimeout)
        Me.pnBackgroundPanel.Controls.Add(Me.txPointsFitThreshold)
        Me.pnBackgroundPanel.Controls.Add(Me.llPointsFitThreshold)
        Me.pnBackgroundPanel.Controls.Add(Me.txPointsFitTimeout)
        Me.pnBackgroundPanel.Controls.Add(Me.llPointsFitTimeout)
        Me.pnBackgroundPanel.Controls.Add(Me.ckFindMatchingFaces)
        Me.pnBackgroundPanel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnBackgroundPanel.Location = New System.Drawing.Point(0, 0)
        Me.pnBackgroundPanel.Name = "pnBackgroundPanel"
        Me.pnBackgroundPanel.Size = New System.Drawing.Size(285, 258)
        Me.pnBackgroundPanel.TabIndex = 0
        '
        'llB
        '
        Me.llB.AutoSize = True
        Me.llB.BackColor = System.Drawing.Color.Transparent
        Me.llB.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llB.Location = New System.Drawing.Point(12, 219)
        Me.llB.Name = "llB"
        Me.llB.Size = New System.Drawing.Size(39, 14)
        Me.llB.TabIndex = 15
        Me.llB.Text = "B Axis"
        '
        'txBStep
        '
        Me.txBStep.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txBStep.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txBStep.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.txBStep.Location = New System.Drawing.Point(218, 216)
        Me.txBStep.MaxLength = 5
        Me.txBStep.MinimumSize = New System.Drawing.Size(35, 27)
        Me.txBStep.Name = "txBStep"
        Me.txBStep.Size = New System.Drawing.Size(51, 22)
        Me.txBStep.TabIndex = 18
        '
        'txBMax
        '
        Me.txBMax.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txBMax.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txBMax.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.txBMax.Location = New System.Drawing.Point(138, 216)
        Me.txBMax.MaxLength = 5
        Me.txBMax.MinimumSize = New System.Drawing.Size(35, 27)
        Me.txBMax.Name = "txBMax"
        Me.txBMax.Size = New System.Drawing.Size(51, 22)
        Me.txBMax.TabIndex = 17
        '
        'txBMin
        '
        Me.txBMin.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txBMin.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txBMin.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.txBMin.Location = New System.Drawing.Point(56, 216)
        Me.txBMin.MaxLength = 5
        Me.txBMin.MinimumSize = New System.Drawing.Size(35, 27)
        Me.txBMin.Name = "txBMin"
        Me.txBMin.Size = New System.Drawing.Size(51, 22)
        Me.txBMin.TabIndex = 16
        '
        'llA
        '
        Me.llA.AutoSize = True
        Me.llA.BackColor = System.Drawing.Color.Transparent
        Me.llA.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llA.Location = New System.Drawing.Point(12, 186)
        Me.llA.Name = "llA"
        Me.llA.Size = New System.Drawing.Size(40, 14)
        Me.llA.TabIndex = 11
        Me.llA.Text = "A Axis"
        '
        'txAStep
        '
        Me.txAStep.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txAStep.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txAStep.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.txAStep.Location = New System.Drawing.Point(218, 183)
        Me.txAStep.MaxLength = 5
        Me.txAStep.MinimumSize = New System.Drawing.Size(35, 27)
        Me.txAStep.Name = "txAStep"
        Me.txAStep.Size = New System.Drawing.Size(51, 22)
        Me.txAStep.TabIndex = 14
        '
        'txAMax
        '
        Me.txAMax.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txAMax.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txAMax.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.txAMax.Location = New System.Drawing.Point(138, 183)
        Me.txAMax.MaxLength = 5
        Me.txAMax.MinimumSize = New System.Drawing.Size(35, 27)
        Me.txAMax.Name = "txAMax"
        Me.txAMax.Size = New System.Drawing.Size(51, 22)
        Me.txAMax.TabIndex = 13
        '
        'txAMin
        '
        Me.txAMin.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txAMin.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txAMin.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.txAMin.Location = New System.Drawing.Point(56, 183)
        Me.txAMin.MaxLength = 5
        Me.txAMin.MinimumSize = New System.Drawing.Size(35, 27)
        Me.txAMin.Name = "txAMin"
        Me.txAMin.Size = New System.Drawing.Size(51, 22)
        Me.txAMin.TabIndex = 12
        '
        'llHeadStep
        '
        Me.llHeadStep.AutoSize = True
        Me.llHeadStep.BackColor = System.Drawing.Color.Transparent
        Me.llHeadStep.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llHeadStep.Location = New System.Drawing.Point(227, 166)
        Me.llHeadStep.Name = "llHeadStep"
        Me.llHeadStep.Size = New System.Drawing.Size(33, 14)
        Me.llHeadStep.TabIndex = 10
        Me.llHeadStep.Text = "Step"
        '
        'llHeadMax
        '
        Me.llHeadMax.AutoSize = True
        Me.llHeadMax.BackColor = System.Drawing.Color.Transparent
        Me.llHeadMax.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llHeadMax.Location = New System.Drawing.Point(150, 166)
        Me.llHeadMax.Name = "llHeadMax"
        Me.llHeadMax.Size = New System.Drawing.Size(28, 14)
        Me.llHeadMax.TabIndex = 9
        Me.llHeadMax.Text = "Max"
        '
        'llHeadMin
        '
        Me.llHeadMin.AutoSize = True
        Me.llHeadMin.BackColor = System.Drawing.Color.Transparent
        Me.llHeadMin.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llHeadMin.Location = New System.Drawing.Point(68, 166)
        Me.llHeadMin.Name = "llHeadMin"
        Me.llHeadMin.Size = New System.Drawing.Size(25, 14)
        Me.llHeadMin.TabIndex = 8
        Me.llHeadMin.Text = "Min"
        '
        'llProbeheadProperties
        '
        Me.llProbeheadProperties.AutoSize = True
        Me.llProbeheadProperties.BackColor = System.Drawing.Color.Transparent
        Me.llProbeheadProperties.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llProbeheadProperties.ForeColor = System.Drawing.Color.Blue
        Me.llProbeheadProperties.Location = New System.Drawing.Point(18, 144)
        Me.llProbeheadProperties.Name = "llProbeheadProperties"
        Me.llProbeheadProperties.Size = New System.Drawing.Size(125, 14)
        Me.llProbeheadProperties.TabIndex = 7
        Me.llProbeheadProperties.Text = "Probehead Properties"
        '
        'txPointsFitTotalTimeout
        '
        Me.txPointsFitTotalTimeout.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txPointsFitTotalTimeout.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txPointsFitTotalTimeout.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.txPointsFitTotalTimeout.Location = New System.Drawing.Point(218, 98)
        Me.txPointsFitTotalTimeout.MaxLength = 5
        Me.txPointsFitTotalTimeout.MinimumSize = New System.Drawing.Size(35, 27)
        Me.txPointsFitTotalTimeout.Name = "txPointsFitTotalTimeout"
        Me.txPointsFitTotalTimeout.Size = New System.Drawing.Size(51, 22)
        Me.txPointsFitTotalTimeout.TabIndex = 6
        '
        'llPointsFitTotalTimeout
        '
        Me.llPointsFitTotalTimeout.AutoSize = True
        Me.llPointsFitTotalTimeout.BackColor = System.Drawing.Color.Transparent
        Me.llPointsFitTotalTimeout.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llPointsFitTotalTimeout.Location = New System.Drawing.Point(12, 101)
        Me.llPointsFitTotalTimeout.Name = "llPointsFitTotalTimeout"
        Me.llPointsFitTotalTimeout.Size = New System.Drawing.Size(146, 14)
        Me.llPointsFitTotalTimeout.TabIndex = 5
        Me.llPointsFitTotalTimeout.Text = "Points Fit Timeout (total)"
        '
        'txPointsFitThreshold
        '
        Me.txPointsFitThreshold.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txPointsFitThreshold.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txPointsFitThreshold.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.txPointsFitThreshold.Location = New System.Drawing.Point(218, 44)
        Me.txPointsFitThreshold.MaxLength = 5
        Me.txPointsFitThreshold.MinimumSize = New System.Drawing.Size(35, 27)
        Me.txPointsFitThreshold.Name = "txPointsFitThreshold"
        Me.txPointsFitThreshold.Size = New System.Drawing.Size(51, 22)
        Me.txPointsFitThreshold.TabIndex = 2
        '
        'llPointsFitThreshold
        '
        Me.llPointsFitThreshold.AutoSize = True
        Me.llPointsFitThreshold.BackColor = System.Drawing.Color.Transparent
        Me.llPointsFitThreshold.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llPointsFitThreshold.Location = New System.Drawing.Point(12, 47)
        Me.llPointsFitThreshold.Name = "llPointsFitThreshold"
        Me.llPointsFitThreshold.Size = New System.Drawing.Size(115, 14)
        Me.llPointsFitThreshold.TabIndex = 1
        Me.llPointsFitThreshold.Text = "Points Fit Threshold"
        '
        'txPointsFitTimeout
        '
        Me.txPointsFitTimeout.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txPointsFitTimeout.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txPointsFitTimeout.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.txPointsFitTimeout.Location = New System.Drawing.Point(218, 70)
        Me.txPointsFitTimeout.MaxLength = 5
        Me.txPointsFitTimeout.MinimumSize = New System.Drawing.Size(35, 27)
        Me.txPointsFitTimeout.Name = "txPointsFitTimeout"
        Me.txPointsFitTimeout.Size = New System.Drawing.Size(51, 22)
        Me.txPointsFitTimeout.TabIndex = 4
        '
        'llPointsFitTimeout
        '
        Me.llPointsFitTimeout.AutoSize = True
        Me.llPointsFitTimeout.BackColor = System.Drawing.Color.Transparent
        Me.llPointsFitTimeout.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llPointsFitTimeout.Location = New System.Drawing.Point(12, 73)
        Me.llPointsFitTimeout.Name = "llPointsFitTimeout"
        Me.llPointsFitTimeout.Size = New System.Drawing.Size(188, 14)
        Me.llPointsFitTimeout.TabIndex = 3
        Me.llPointsFitTimeout.Text = "Points Fit Timeout (per attempt)"
        '
        'ckFindMatchingFaces
        '
        Me.ckFindMatchingFaces.BackColor = System.Drawing.Color.Transparent
        Me.ckFindMatchingFaces.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckFindMatchingFaces.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckFindMatchingFaces.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.ckFindMatchingFaces.ImageKey = "Null"
        Me.ckFindMatchingFaces.Location = New System.Drawing.Point(11, 16)
        Me.ckFindMatchingFaces.Name = "ckFindMatchingFaces"
        Me.ckFindMatchingFaces.Size = New System.Drawing.Size(258, 22)
        Me.ckFindMatchingFaces.TabIndex = 0
        Me.ckFindMatchingFaces.Text = "Find Matching Faces"
        Me.ckFindMatchingFaces.UseVisualStyleBackColor = False
        '
        'ucSetup_CADOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pnBackgroundPanel)
        Me.Name = "ucSetup_CADOptions"
        Me.Size = New System.Drawing.Size(295, 270)
        Me.pnBackgroundPanel.ResumeLayout(False)
        Me.pnBackgroundPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnBackgroundPanel As Velvovex.A3DCommonUI.ARPanel
    Friend WithEvents ckFindMatchingFaces As System.Windows.Forms.CheckBox
    Friend WithEvents txPointsFitTimeout As System.Windows.Forms.TextBox
    Friend WithEvents llPointsFitTimeout As System.Windows.Forms.Label
    Friend WithEvents txPointsFitThreshold As System.Windows.Forms.TextBox
    Friend WithEvents llPointsFitThreshold As System.Windows.Forms.Label
    Friend WithEvents txPointsFitTotalTimeout As System.Windows.Forms.TextBox
    Friend WithEvents llPointsFitTotalTimeout As System.Windows.Forms.Label
    Friend WithEvents llProbeheadProperties As System.Windows.Forms.Label
    Friend WithEvents llB As System.Windows.Forms.Label
    Friend WithEvents txBStep As System.Windows.Forms.TextBox
    Friend WithEvents txBMax As System.Windows.Forms.TextBox
    Friend WithEvents txBMin As System.Windows.Forms.TextBox
    Friend WithEvents llA As System.Windows.Forms.Label
    Friend WithEvents txAStep As System.Windows.Forms.TextBox
    Friend WithEvents txAMax As System.Windows.Forms.TextBox
    Friend WithEvents txAMin As System.Windows.Forms.TextBox
    Friend WithEvents llHeadStep As System.Windows.Forms.Label
    Friend WithEvents llHeadMax As System.Windows.Forms.Label
    Friend WithEvents llHeadMin As System.Windows.Forms.Label

End Class
