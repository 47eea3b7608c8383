<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VBSampleForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Me.PicturePanel = New System.Windows.Forms.Panel()
        Me.VideoButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.StatsPanel = New System.Windows.Forms.Panel()
        Me.IntegrationTimeTextBox = New System.Windows.Forms.TextBox()
        Me.IntegrationTimeLabel = New System.Windows.Forms.Label()
        Me.FrameQualityTextBox = New System.Windows.Forms.TextBox()
        Me.FrameQualityLabel = New System.Windows.Forms.Label()
        Me.FrameNumberTextBox = New System.Windows.Forms.TextBox()
        Me.FrameNumberLabel = New System.Windows.Forms.Label()
        Me.FocusTextBox = New System.Windows.Forms.TextBox()
        Me.FocusLabel = New System.Windows.Forms.Label()
        Me.ChainTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ModePanel = New System.Windows.Forms.Panel()
        Me.AutoModeComboBox = New System.Windows.Forms.ComboBox()
        Me.AutoModeLabel = New System.Windows.Forms.Label()
        Me.ApplyButton = New System.Windows.Forms.Button()
        Me.LightsCheckBox = New System.Windows.Forms.CheckBox()
        Me.StatsPanel.SuspendLayout()
        Me.ModePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'PicturePanel
        '
        Me.PicturePanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicturePanel.Location = New System.Drawing.Point(0, 1)
        Me.PicturePanel.Name = "PicturePanel"
        Me.PicturePanel.Size = New System.Drawing.Size(512, 384)
        Me.PicturePanel.TabIndex = 0
        '
        'VideoButton
        '
        Me.VideoButton.Location = New System.Drawing.Point(557, 36)
        Me.VideoButton.Name = "VideoButton"
        Me.VideoButton.Size = New System.Drawing.Size(75, 23)
        Me.VideoButton.TabIndex = 1
        Me.VideoButton.Text = "Start"
        Me.VideoButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(557, 416)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.TabIndex = 2
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'StatsPanel
        '
        Me.StatsPanel.Controls.Add(Me.IntegrationTimeTextBox)
        Me.StatsPanel.Controls.Add(Me.IntegrationTimeLabel)
        Me.StatsPanel.Controls.Add(Me.FrameQualityTextBox)
        Me.StatsPanel.Controls.Add(Me.FrameQualityLabel)
        Me.StatsPanel.Controls.Add(Me.FrameNumberTextBox)
        Me.StatsPanel.Controls.Add(Me.FrameNumberLabel)
        Me.StatsPanel.Controls.Add(Me.FocusTextBox)
        Me.StatsPanel.Controls.Add(Me.FocusLabel)
        Me.StatsPanel.Location = New System.Drawing.Point(530, 92)
        Me.StatsPanel.Name = "StatsPanel"
        Me.StatsPanel.Size = New System.Drawing.Size(221, 192)
        Me.StatsPanel.TabIndex = 3
        '
        'IntegrationTimeTextBox
        '
        Me.IntegrationTimeTextBox.Location = New System.Drawing.Point(102, 140)
        Me.IntegrationTimeTextBox.Name = "IntegrationTimeTextBox"
        Me.IntegrationTimeTextBox.ReadOnly = True
        Me.IntegrationTimeTextBox.Size = New System.Drawing.Size(100, 20)
        Me.IntegrationTimeTextBox.TabIndex = 7
        Me.IntegrationTimeTextBox.TabStop = False
        '
        'IntegrationTimeLabel
        '
        Me.IntegrationTimeLabel.AutoSize = True
        Me.IntegrationTimeLabel.Location = New System.Drawing.Point(18, 147)
        Me.IntegrationTimeLabel.Name = "IntegrationTimeLabel"
        Me.IntegrationTimeLabel.Size = New System.Drawing.Size(83, 13)
        Me.IntegrationTimeLabel.TabIndex = 6
        Me.IntegrationTimeLabel.Text = "Integration Time"
        '
        'FrameQualityTextBox
        '
        Me.FrameQualityTextBox.Location = New System.Drawing.Point(102, 99)
        Me.FrameQualityTextBox.Name = "FrameQualityTextBox"
        Me.FrameQualityTextBox.ReadOnly = True
        Me.FrameQualityTextBox.Size = New System.Drawing.Size(100, 20)
        Me.FrameQualityTextBox.TabIndex = 5
        Me.FrameQualityTextBox.TabStop = False
        '
        'FrameQualityLabel
        '
        Me.FrameQualityLabel.AutoSize = True
        Me.FrameQualityLabel.Location = New System.Drawing.Point(18, 106)
        Me.FrameQualityLabel.Name = "FrameQualityLabel"
        Me.FrameQualityLabel.Size = New System.Drawing.Size(71, 13)
        Me.FrameQualityLabel.TabIndex = 4
        Me.FrameQualityLabel.Text = "Frame Quality"
        '
        'FrameNumberTextBox
        '
        Me.FrameNumberTextBox.Location = New System.Drawing.Point(102, 58)
        Me.FrameNumberTextBox.Name = "FrameNumberTextBox"
        Me.FrameNumberTextBox.ReadOnly = True
        Me.FrameNumberTextBox.Size = New System.Drawing.Size(100, 20)
        Me.FrameNumberTextBox.TabIndex = 3
        Me.FrameNumberTextBox.TabStop = False
        '
        'FrameNumberLabel
        '
        Me.FrameNumberLabel.AutoSize = True
        Me.FrameNumberLabel.Location = New System.Drawing.Point(18, 65)
        Me.FrameNumberLabel.Name = "FrameNumberLabel"
        Me.FrameNumberLabel.Size = New System.Drawing.Size(76, 13)
        Me.FrameNumberLabel.TabIndex = 2
        Me.FrameNumberLabel.Text = "Frame Number"
        '
        'FocusTextBox
        '
        Me.FocusTextBox.Location = New System.Drawing.Point(102, 18)
        Me.FocusTextBox.Name = "FocusTextBox"
        Me.FocusTextBox.ReadOnly = True
        Me.FocusTextBox.Size = New System.Drawing.Size(100, 20)
        Me.FocusTextBox.TabIndex = 1
        Me.FocusTextBox.TabStop = False
        '
        'FocusLabel
        '
        Me.FocusLabel.AutoSize = True
        Me.FocusLabel.Location = New System.Drawing.Point(18, 25)
        Me.FocusLabel.Name = "FocusLabel"
        Me.FocusLabel.Size = New System.Drawing.Size(67, 13)
        Me.FocusLabel.TabIndex = 0
        Me.FocusLabel.Text = "Focus Score"
        '
        'ChainTimer
        '
        Me.ChainTimer.Interval = 10
        '
        'ModePanel
        '
        Me.ModePanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ModePanel.Controls.Add(Me.AutoModeComboBox)
        Me.ModePanel.Controls.Add(Me.AutoModeLabel)
        Me.ModePanel.Controls.Add(Me.ApplyButton)
        Me.ModePanel.Enabled = False
        Me.ModePanel.Location = New System.Drawing.Point(530, 296)
        Me.ModePanel.Name = "ModePanel"
        Me.ModePanel.Size = New System.Drawing.Size(220, 100)
        Me.ModePanel.TabIndex = 4
        '
        'AutoModeComboBox
        '
        Me.AutoModeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AutoModeComboBox.FormattingEnabled = True
        Me.AutoModeComboBox.Location = New System.Drawing.Point(92, 9)
        Me.AutoModeComboBox.Name = "AutoModeComboBox"
        Me.AutoModeComboBox.Size = New System.Drawing.Size(121, 21)
        Me.AutoModeComboBox.TabIndex = 2
        '
        'AutoModeLabel
        '
        Me.AutoModeLabel.AutoSize = True
        Me.AutoModeLabel.Location = New System.Drawing.Point(16, 17)
        Me.AutoModeLabel.Name = "AutoModeLabel"
        Me.AutoModeLabel.Size = New System.Drawing.Size(59, 13)
        Me.AutoModeLabel.TabIndex = 1
        Me.AutoModeLabel.Text = "Auto Mode"
        '
        'ApplyButton
        '
        Me.ApplyButton.Location = New System.Drawing.Point(125, 64)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(75, 23)
        Me.ApplyButton.TabIndex = 0
        Me.ApplyButton.Text = "Apply"
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'LightsCheckBox
        '
        Me.LightsCheckBox.AutoSize = True
        Me.LightsCheckBox.Location = New System.Drawing.Point(657, 42)
        Me.LightsCheckBox.Name = "LightsCheckBox"
        Me.LightsCheckBox.Size = New System.Drawing.Size(54, 17)
        Me.LightsCheckBox.TabIndex = 5
        Me.LightsCheckBox.Text = "Lights"
        Me.LightsCheckBox.UseVisualStyleBackColor = True
        '
        'VBSampleForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(763, 483)
        Me.Controls.Add(Me.LightsCheckBox)
        Me.Controls.Add(Me.ModePanel)
        Me.Controls.Add(Me.StatsPanel)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.VideoButton)
        Me.Controls.Add(Me.PicturePanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "VBSampleForm"
        Me.Text = "Vb Sample Form"
        Me.StatsPanel.ResumeLayout(False)
        Me.StatsPanel.PerformLayout()
        Me.ModePanel.ResumeLayout(False)
        Me.ModePanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PicturePanel As System.Windows.Forms.Panel
    Friend WithEvents VideoButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents StatsPanel As System.Windows.Forms.Panel
    Friend WithEvents FocusTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FocusLabel As System.Windows.Forms.Label
    Friend WithEvents FrameNumberTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FrameNumberLabel As System.Windows.Forms.Label
    Friend WithEvents FrameQualityTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FrameQualityLabel As System.Windows.Forms.Label
    Friend WithEvents IntegrationTimeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents IntegrationTimeLabel As System.Windows.Forms.Label
    Friend WithEvents ChainTimer As System.Windows.Forms.Timer
    Friend WithEvents ModePanel As System.Windows.Forms.Panel
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    Friend WithEvents AutoModeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents AutoModeLabel As System.Windows.Forms.Label
    Friend WithEvents LightsCheckBox As System.Windows.Forms.CheckBox
End Class
