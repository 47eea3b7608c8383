<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.DatumButton = New System.Windows.Forms.Button()
        Me.StatusTextBox = New System.Windows.Forms.TextBox()
        Me.MainTimer = New System.Windows.Forms.Timer(Me.components)
        Me.XAxisLabel = New System.Windows.Forms.Label()
        Me.XAxisTextBox = New System.Windows.Forms.TextBox()
        Me.YAxisLabel = New System.Windows.Forms.Label()
        Me.YAxisTextBox = New System.Windows.Forms.TextBox()
        Me.ZAxisLabel = New System.Windows.Forms.Label()
        Me.ZAxisTextBox = New System.Windows.Forms.TextBox()
        Me.ResetButton = New System.Windows.Forms.Button()
        Me.ProbeEnableCheckBox = New System.Windows.Forms.CheckBox()
        Me.JoystickEnableCheckBox = New System.Windows.Forms.CheckBox()
        Me.XTargetLabel = New System.Windows.Forms.Label()
        Me.XTargetNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.YTargetLabel = New System.Windows.Forms.Label()
        Me.YTargetNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.ZTargetLabel = New System.Windows.Forms.Label()
        Me.ZTargetNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.RaduisLabel = New System.Windows.Forms.Label()
        Me.RadiusNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.LinearButton = New System.Windows.Forms.Button()
        Me.CircleXYButton = New System.Windows.Forms.Button()
        Me.CircleXYZButton = New System.Windows.Forms.Button()
        Me.HelicalButton = New System.Windows.Forms.Button()
        Me.SaveLogButton = New System.Windows.Forms.Button()
        Me.ProbeModeLabel = New System.Windows.Forms.Label()
        Me.ProbeModeComboBox = New System.Windows.Forms.ComboBox()
        Me.ProbePointGroupBox = New System.Windows.Forms.GroupBox()
        Me.ProbeProtectGroupBox = New System.Windows.Forms.GroupBox()
        Me.RetractCheckBox = New System.Windows.Forms.CheckBox()
        Me.StopCheckBox = New System.Windows.Forms.CheckBox()
        Me.InhibitNoProbeErrCheckBox = New System.Windows.Forms.CheckBox()
        Me.InhibitReseatCheckCheckBox = New System.Windows.Forms.CheckBox()
        Me.RetractUntilSeatedCheckBox = New System.Windows.Forms.CheckBox()
        Me.EmergencyParamsCheckBox = New System.Windows.Forms.CheckBox()
        CType(Me.XTargetNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.YTargetNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ZTargetNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadiusNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ProbePointGroupBox.SuspendLayout()
        Me.ProbeProtectGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(421, 309)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 21)
        Me.CloseButton.TabIndex = 0
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'DatumButton
        '
        Me.DatumButton.Location = New System.Drawing.Point(421, 32)
        Me.DatumButton.Name = "DatumButton"
        Me.DatumButton.Size = New System.Drawing.Size(75, 23)
        Me.DatumButton.TabIndex = 1
        Me.DatumButton.Text = "Datum"
        Me.DatumButton.UseVisualStyleBackColor = True
        '
        'StatusTextBox
        '
        Me.StatusTextBox.Location = New System.Drawing.Point(12, 261)
        Me.StatusTextBox.Multiline = True
        Me.StatusTextBox.Name = "StatusTextBox"
        Me.StatusTextBox.ReadOnly = True
        Me.StatusTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.StatusTextBox.Size = New System.Drawing.Size(395, 104)
        Me.StatusTextBox.TabIndex = 2
        '
        'MainTimer
        '
        Me.MainTimer.Interval = 10
        '
        'XAxisLabel
        '
        Me.XAxisLabel.AutoSize = True
        Me.XAxisLabel.Location = New System.Drawing.Point(25, 48)
        Me.XAxisLabel.Name = "XAxisLabel"
        Me.XAxisLabel.Size = New System.Drawing.Size(31, 13)
        Me.XAxisLabel.TabIndex = 3
        Me.XAxisLabel.Text = "xAxis"
        '
        'XAxisTextBox
        '
        Me.XAxisTextBox.Location = New System.Drawing.Point(62, 45)
        Me.XAxisTextBox.Name = "XAxisTextBox"
        Me.XAxisTextBox.ReadOnly = True
        Me.XAxisTextBox.Size = New System.Drawing.Size(61, 20)
        Me.XAxisTextBox.TabIndex = 4
        Me.XAxisTextBox.TabStop = False
        '
        'YAxisLabel
        '
        Me.YAxisLabel.AutoSize = True
        Me.YAxisLabel.Location = New System.Drawing.Point(138, 48)
        Me.YAxisLabel.Name = "YAxisLabel"
        Me.YAxisLabel.Size = New System.Drawing.Size(31, 13)
        Me.YAxisLabel.TabIndex = 5
        Me.YAxisLabel.Text = "yAxis"
        '
        'YAxisTextBox
        '
        Me.YAxisTextBox.Location = New System.Drawing.Point(175, 45)
        Me.YAxisTextBox.Name = "YAxisTextBox"
        Me.YAxisTextBox.ReadOnly = True
        Me.YAxisTextBox.Size = New System.Drawing.Size(66, 20)
        Me.YAxisTextBox.TabIndex = 6
        Me.YAxisTextBox.TabStop = False
        '
        'ZAxisLabel
        '
        Me.ZAxisLabel.AutoSize = True
        Me.ZAxisLabel.Location = New System.Drawing.Point(262, 48)
        Me.ZAxisLabel.Name = "ZAxisLabel"
        Me.ZAxisLabel.Size = New System.Drawing.Size(31, 13)
        Me.ZAxisLabel.TabIndex = 7
        Me.ZAxisLabel.Text = "zAxis"
        '
        'ZAxisTextBox
        '
        Me.ZAxisTextBox.Location = New System.Drawing.Point(299, 45)
        Me.ZAxisTextBox.Name = "ZAxisTextBox"
        Me.ZAxisTextBox.ReadOnly = True
        Me.ZAxisTextBox.Size = New System.Drawing.Size(57, 20)
        Me.ZAxisTextBox.TabIndex = 8
        Me.ZAxisTextBox.TabStop = False
        '
        'ResetButton
        '
        Me.ResetButton.Location = New System.Drawing.Point(421, 232)
        Me.ResetButton.Name = "ResetButton"
        Me.ResetButton.Size = New System.Drawing.Size(75, 23)
        Me.ResetButton.TabIndex = 9
        Me.ResetButton.Text = "Reset"
        Me.ResetButton.UseVisualStyleBackColor = True
        '
        'ProbeEnableCheckBox
        '
        Me.ProbeEnableCheckBox.AutoSize = True
        Me.ProbeEnableCheckBox.Location = New System.Drawing.Point(28, 12)
        Me.ProbeEnableCheckBox.Name = "ProbeEnableCheckBox"
        Me.ProbeEnableCheckBox.Size = New System.Drawing.Size(90, 17)
        Me.ProbeEnableCheckBox.TabIndex = 10
        Me.ProbeEnableCheckBox.Text = "Probe Enable"
        Me.ProbeEnableCheckBox.UseVisualStyleBackColor = True
        '
        'JoystickEnableCheckBox
        '
        Me.JoystickEnableCheckBox.AutoSize = True
        Me.JoystickEnableCheckBox.Location = New System.Drawing.Point(141, 12)
        Me.JoystickEnableCheckBox.Name = "JoystickEnableCheckBox"
        Me.JoystickEnableCheckBox.Size = New System.Drawing.Size(100, 17)
        Me.JoystickEnableCheckBox.TabIndex = 11
        Me.JoystickEnableCheckBox.Text = "Joystick Enable"
        Me.JoystickEnableCheckBox.UseVisualStyleBackColor = True
        '
        'XTargetLabel
        '
        Me.XTargetLabel.AutoSize = True
        Me.XTargetLabel.Location = New System.Drawing.Point(17, 91)
        Me.XTargetLabel.Name = "XTargetLabel"
        Me.XTargetLabel.Size = New System.Drawing.Size(46, 13)
        Me.XTargetLabel.TabIndex = 12
        Me.XTargetLabel.Text = "x Target"
        '
        'XTargetNumericUpDown
        '
        Me.XTargetNumericUpDown.DecimalPlaces = 3
        Me.XTargetNumericUpDown.Location = New System.Drawing.Point(69, 89)
        Me.XTargetNumericUpDown.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.XTargetNumericUpDown.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.XTargetNumericUpDown.Name = "XTargetNumericUpDown"
        Me.XTargetNumericUpDown.Size = New System.Drawing.Size(81, 20)
        Me.XTargetNumericUpDown.TabIndex = 13
        '
        'YTargetLabel
        '
        Me.YTargetLabel.AutoSize = True
        Me.YTargetLabel.Location = New System.Drawing.Point(156, 91)
        Me.YTargetLabel.Name = "YTargetLabel"
        Me.YTargetLabel.Size = New System.Drawing.Size(46, 13)
        Me.YTargetLabel.TabIndex = 14
        Me.YTargetLabel.Text = "y Target"
        '
        'YTargetNumericUpDown
        '
        Me.YTargetNumericUpDown.DecimalPlaces = 3
        Me.YTargetNumericUpDown.Location = New System.Drawing.Point(208, 89)
        Me.YTargetNumericUpDown.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.YTargetNumericUpDown.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.YTargetNumericUpDown.Name = "YTargetNumericUpDown"
        Me.YTargetNumericUpDown.Size = New System.Drawing.Size(73, 20)
        Me.YTargetNumericUpDown.TabIndex = 15
        '
        'ZTargetLabel
        '
        Me.ZTargetLabel.AutoSize = True
        Me.ZTargetLabel.Location = New System.Drawing.Point(290, 91)
        Me.ZTargetLabel.Name = "ZTargetLabel"
        Me.ZTargetLabel.Size = New System.Drawing.Size(46, 13)
        Me.ZTargetLabel.TabIndex = 16
        Me.ZTargetLabel.Text = "z Target"
        '
        'ZTargetNumericUpDown
        '
        Me.ZTargetNumericUpDown.DecimalPlaces = 3
        Me.ZTargetNumericUpDown.Location = New System.Drawing.Point(342, 89)
        Me.ZTargetNumericUpDown.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.ZTargetNumericUpDown.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.ZTargetNumericUpDown.Name = "ZTargetNumericUpDown"
        Me.ZTargetNumericUpDown.Size = New System.Drawing.Size(71, 20)
        Me.ZTargetNumericUpDown.TabIndex = 17
        '
        'RaduisLabel
        '
        Me.RaduisLabel.AutoSize = True
        Me.RaduisLabel.Location = New System.Drawing.Point(17, 132)
        Me.RaduisLabel.Name = "RaduisLabel"
        Me.RaduisLabel.Size = New System.Drawing.Size(40, 13)
        Me.RaduisLabel.TabIndex = 18
        Me.RaduisLabel.Text = "Radius"
        '
        'RadiusNumericUpDown
        '
        Me.RadiusNumericUpDown.DecimalPlaces = 3
        Me.RadiusNumericUpDown.Location = New System.Drawing.Point(70, 130)
        Me.RadiusNumericUpDown.Name = "RadiusNumericUpDown"
        Me.RadiusNumericUpDown.Size = New System.Drawing.Size(80, 20)
        Me.RadiusNumericUpDown.TabIndex = 19
        Me.RadiusNumericUpDown.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'LinearButton
        '
        Me.LinearButton.Location = New System.Drawing.Point(421, 73)
        Me.LinearButton.Name = "LinearButton"
        Me.LinearButton.Size = New System.Drawing.Size(75, 23)
        Me.LinearButton.TabIndex = 20
        Me.LinearButton.Text = "Linear"
        Me.LinearButton.UseVisualStyleBackColor = True
        '
        'CircleXYButton
        '
        Me.CircleXYButton.Location = New System.Drawing.Point(421, 111)
        Me.CircleXYButton.Name = "CircleXYButton"
        Me.CircleXYButton.Size = New System.Drawing.Size(75, 23)
        Me.CircleXYButton.TabIndex = 21
        Me.CircleXYButton.Text = "CircleXY"
        Me.CircleXYButton.UseVisualStyleBackColor = True
        '
        'CircleXYZButton
        '
        Me.CircleXYZButton.Location = New System.Drawing.Point(421, 151)
        Me.CircleXYZButton.Name = "CircleXYZButton"
        Me.CircleXYZButton.Size = New System.Drawing.Size(75, 23)
        Me.CircleXYZButton.TabIndex = 22
        Me.CircleXYZButton.Text = "CircleXYZ"
        Me.CircleXYZButton.UseVisualStyleBackColor = True
        '
        'HelicalButton
        '
        Me.HelicalButton.Location = New System.Drawing.Point(421, 191)
        Me.HelicalButton.Name = "HelicalButton"
        Me.HelicalButton.Size = New System.Drawing.Size(75, 23)
        Me.HelicalButton.TabIndex = 23
        Me.HelicalButton.Text = "Helical"
        Me.HelicalButton.UseVisualStyleBackColor = True
        '
        'SaveLogButton
        '
        Me.SaveLogButton.Location = New System.Drawing.Point(421, 270)
        Me.SaveLogButton.Name = "SaveLogButton"
        Me.SaveLogButton.Size = New System.Drawing.Size(75, 23)
        Me.SaveLogButton.TabIndex = 24
        Me.SaveLogButton.Text = "Save Log"
        Me.SaveLogButton.UseVisualStyleBackColor = True
        '
        'ProbeModeLabel
        '
        Me.ProbeModeLabel.AutoSize = True
        Me.ProbeModeLabel.Location = New System.Drawing.Point(172, 132)
        Me.ProbeModeLabel.Name = "ProbeModeLabel"
        Me.ProbeModeLabel.Size = New System.Drawing.Size(65, 13)
        Me.ProbeModeLabel.TabIndex = 25
        Me.ProbeModeLabel.Text = "Probe Mode"
        '
        'ProbeModeComboBox
        '
        Me.ProbeModeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ProbeModeComboBox.FormattingEnabled = True
        Me.ProbeModeComboBox.Location = New System.Drawing.Point(265, 129)
        Me.ProbeModeComboBox.Name = "ProbeModeComboBox"
        Me.ProbeModeComboBox.Size = New System.Drawing.Size(121, 21)
        Me.ProbeModeComboBox.TabIndex = 26
        '
        'ProbePointGroupBox
        '
        Me.ProbePointGroupBox.Controls.Add(Me.InhibitReseatCheckCheckBox)
        Me.ProbePointGroupBox.Controls.Add(Me.InhibitNoProbeErrCheckBox)
        Me.ProbePointGroupBox.Controls.Add(Me.StopCheckBox)
        Me.ProbePointGroupBox.Controls.Add(Me.RetractCheckBox)
        Me.ProbePointGroupBox.Enabled = False
        Me.ProbePointGroupBox.Location = New System.Drawing.Point(12, 167)
        Me.ProbePointGroupBox.Name = "ProbePointGroupBox"
        Me.ProbePointGroupBox.Size = New System.Drawing.Size(229, 88)
        Me.ProbePointGroupBox.TabIndex = 29
        Me.ProbePointGroupBox.TabStop = False
        Me.ProbePointGroupBox.Text = "Probe Point"
        '
        'ProbeProtectGroupBox
        '
        Me.ProbeProtectGroupBox.Controls.Add(Me.EmergencyParamsCheckBox)
        Me.ProbeProtectGroupBox.Controls.Add(Me.RetractUntilSeatedCheckBox)
        Me.ProbeProtectGroupBox.Enabled = False
        Me.ProbeProtectGroupBox.Location = New System.Drawing.Point(247, 167)
        Me.ProbeProtectGroupBox.Name = "ProbeProtectGroupBox"
        Me.ProbeProtectGroupBox.Size = New System.Drawing.Size(160, 88)
        Me.ProbeProtectGroupBox.TabIndex = 30
        Me.ProbeProtectGroupBox.TabStop = False
        Me.ProbeProtectGroupBox.Text = "Probe Protect"
        '
        'RetractCheckBox
        '
        Me.RetractCheckBox.AutoSize = True
        Me.RetractCheckBox.Location = New System.Drawing.Point(16, 24)
        Me.RetractCheckBox.Name = "RetractCheckBox"
        Me.RetractCheckBox.Size = New System.Drawing.Size(61, 17)
        Me.RetractCheckBox.TabIndex = 0
        Me.RetractCheckBox.Text = "Retract"
        Me.RetractCheckBox.UseVisualStyleBackColor = True
        '
        'StopCheckBox
        '
        Me.StopCheckBox.AutoSize = True
        Me.StopCheckBox.Location = New System.Drawing.Point(16, 56)
        Me.StopCheckBox.Name = "StopCheckBox"
        Me.StopCheckBox.Size = New System.Drawing.Size(48, 17)
        Me.StopCheckBox.TabIndex = 1
        Me.StopCheckBox.Text = "Stop"
        Me.StopCheckBox.UseVisualStyleBackColor = True
        '
        'InhibitNoProbeErrCheckBox
        '
        Me.InhibitNoProbeErrCheckBox.AutoSize = True
        Me.InhibitNoProbeErrCheckBox.Location = New System.Drawing.Point(92, 24)
        Me.InhibitNoProbeErrCheckBox.Name = "InhibitNoProbeErrCheckBox"
        Me.InhibitNoProbeErrCheckBox.Size = New System.Drawing.Size(118, 17)
        Me.InhibitNoProbeErrCheckBox.TabIndex = 2
        Me.InhibitNoProbeErrCheckBox.Text = "Inhibit No Probe Err"
        Me.InhibitNoProbeErrCheckBox.UseVisualStyleBackColor = True
        '
        'InhibitReseatCheckCheckBox
        '
        Me.InhibitReseatCheckCheckBox.AutoSize = True
        Me.InhibitReseatCheckCheckBox.Location = New System.Drawing.Point(92, 56)
        Me.InhibitReseatCheckCheckBox.Name = "InhibitReseatCheckCheckBox"
        Me.InhibitReseatCheckCheckBox.Size = New System.Drawing.Size(125, 17)
        Me.InhibitReseatCheckCheckBox.TabIndex = 3
        Me.InhibitReseatCheckCheckBox.Text = "Inhibit Reseat Check"
        Me.InhibitReseatCheckCheckBox.UseVisualStyleBackColor = True
        '
        'RetractUntilSeatedCheckBox
        '
        Me.RetractUntilSeatedCheckBox.AutoSize = True
        Me.RetractUntilSeatedCheckBox.Location = New System.Drawing.Point(18, 24)
        Me.RetractUntilSeatedCheckBox.Name = "RetractUntilSeatedCheckBox"
        Me.RetractUntilSeatedCheckBox.Size = New System.Drawing.Size(120, 17)
        Me.RetractUntilSeatedCheckBox.TabIndex = 0
        Me.RetractUntilSeatedCheckBox.Text = "Retract until Seated"
        Me.RetractUntilSeatedCheckBox.UseVisualStyleBackColor = True
        '
        'EmergencyParamsCheckBox
        '
        Me.EmergencyParamsCheckBox.AutoSize = True
        Me.EmergencyParamsCheckBox.Location = New System.Drawing.Point(18, 56)
        Me.EmergencyParamsCheckBox.Name = "EmergencyParamsCheckBox"
        Me.EmergencyParamsCheckBox.Size = New System.Drawing.Size(117, 17)
        Me.EmergencyParamsCheckBox.TabIndex = 1
        Me.EmergencyParamsCheckBox.Text = "Emergency Params"
        Me.EmergencyParamsCheckBox.UseVisualStyleBackColor = True
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(535, 377)
        Me.Controls.Add(Me.ProbeProtectGroupBox)
        Me.Controls.Add(Me.ProbePointGroupBox)
        Me.Controls.Add(Me.ProbeModeComboBox)
        Me.Controls.Add(Me.ProbeModeLabel)
        Me.Controls.Add(Me.SaveLogButton)
        Me.Controls.Add(Me.HelicalButton)
        Me.Controls.Add(Me.CircleXYZButton)
        Me.Controls.Add(Me.CircleXYButton)
        Me.Controls.Add(Me.LinearButton)
        Me.Controls.Add(Me.RadiusNumericUpDown)
        Me.Controls.Add(Me.RaduisLabel)
        Me.Controls.Add(Me.ZTargetNumericUpDown)
        Me.Controls.Add(Me.ZTargetLabel)
        Me.Controls.Add(Me.YTargetNumericUpDown)
        Me.Controls.Add(Me.YTargetLabel)
        Me.Controls.Add(Me.XTargetNumericUpDown)
        Me.Controls.Add(Me.XTargetLabel)
        Me.Controls.Add(Me.JoystickEnableCheckBox)
        Me.Controls.Add(Me.ProbeEnableCheckBox)
        Me.Controls.Add(Me.ResetButton)
        Me.Controls.Add(Me.ZAxisTextBox)
        Me.Controls.Add(Me.ZAxisLabel)
        Me.Controls.Add(Me.YAxisTextBox)
        Me.Controls.Add(Me.YAxisLabel)
        Me.Controls.Add(Me.XAxisTextBox)
        Me.Controls.Add(Me.XAxisLabel)
        Me.Controls.Add(Me.StatusTextBox)
        Me.Controls.Add(Me.DatumButton)
        Me.Controls.Add(Me.CloseButton)
        Me.Name = "MainForm"
        Me.Text = "Velbetor 04 Sample"
        CType(Me.XTargetNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.YTargetNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ZTargetNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadiusNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ProbePointGroupBox.ResumeLayout(False)
        Me.ProbePointGroupBox.PerformLayout()
        Me.ProbeProtectGroupBox.ResumeLayout(False)
        Me.ProbeProtectGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents DatumButton As System.Windows.Forms.Button
    Friend WithEvents StatusTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MainTimer As System.Windows.Forms.Timer
    Friend WithEvents XAxisLabel As System.Windows.Forms.Label
    Friend WithEvents XAxisTextBox As System.Windows.Forms.TextBox
    Friend WithEvents YAxisLabel As System.Windows.Forms.Label
    Friend WithEvents YAxisTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ZAxisLabel As System.Windows.Forms.Label
    Friend WithEvents ZAxisTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ResetButton As System.Windows.Forms.Button
    Friend WithEvents ProbeEnableCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents JoystickEnableCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents XTargetLabel As System.Windows.Forms.Label
    Friend WithEvents XTargetNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents YTargetLabel As System.Windows.Forms.Label
    Friend WithEvents YTargetNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents ZTargetLabel As System.Windows.Forms.Label
    Friend WithEvents ZTargetNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents RaduisLabel As System.Windows.Forms.Label
    Friend WithEvents RadiusNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents LinearButton As System.Windows.Forms.Button
    Friend WithEvents CircleXYButton As System.Windows.Forms.Button
    Friend WithEvents CircleXYZButton As System.Windows.Forms.Button
    Friend WithEvents HelicalButton As System.Windows.Forms.Button
    Friend WithEvents SaveLogButton As System.Windows.Forms.Button
    Friend WithEvents ProbeModeLabel As System.Windows.Forms.Label
    Friend WithEvents ProbeModeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ProbePointGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ProbeProtectGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents InhibitReseatCheckCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents InhibitNoProbeErrCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents StopCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents RetractCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents EmergencyParamsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents RetractUntilSeatedCheckBox As System.Windows.Forms.CheckBox

End Class
