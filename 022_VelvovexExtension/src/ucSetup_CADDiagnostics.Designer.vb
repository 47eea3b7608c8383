<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Class ucSetup_CADDiagnostics
    Inherits Velvovex.A3DCommonUI.ucSetupControl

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
        Me.pnBackgroundPanel = New Velvovex.A3DCommonUI.ARPanel
        Me.tcCADDiagnostics = New System.Windows.Forms.TabControl
        Me.tabDMEInterface = New System.Windows.Forms.TabPage
        Me.pnpnPanel1 = New Velvovex.A3DCommonUI.ARPanel
        Me.ckRandomisePointErrors = New System.Windows.Forms.CheckBox
        Me.txZError = New System.Windows.Forms.TextBox
        Me.llZError = New System.Windows.Forms.Label
        Me.txYError = New System.Windows.Forms.TextBox
        Me.llYError = New System.Windows.Forms.Label
        Me.txXError = New System.Windows.Forms.TextBox
        Me.llXError = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.llCOffset = New System.Windows.Forms.Label
        Me.llBOffset = New System.Windows.Forms.Label
        Me.llAOffset = New System.Windows.Forms.Label
        Me.txAOffset = New System.Windows.Forms.TextBox
        Me.txCOffset = New System.Windows.Forms.TextBox
        Me.txBOffset = New System.Windows.Forms.TextBox
        Me.ckShowPickedPoints = New System.Windows.Forms.CheckBox
        Me.llZOffset = New System.Windows.Forms.Label
        Me.llAddOffset = New System.Windows.Forms.Label
        Me.llYOffset = New System.Windows.Forms.Label
        Me.llXOffset = New System.Windows.Forms.Label
        Me.txXOffset = New System.Windows.Forms.TextBox
        Me.txZOffset = New System.Windows.Forms.TextBox
        Me.txYOffset = New System.Windows.Forms.TextBox
        Me.tabOther = New System.Windows.Forms.TabPage
        Me.pnCADPointErrors = New Velvovex.A3DCommonUI.ARPanel
        Me.txMaxError = New System.Windows.Forms.TextBox
        Me.llMaxError = New System.Windows.Forms.Label
        Me.txMinError = New System.Windows.Forms.TextBox
        Me.llMinError = New System.Windows.Forms.Label
        Me.llCompareErrors = New System.Windows.Forms.Label
        Me.bnBigRedButton = New System.Windows.Forms.Button
        Me.ckDisableSinglePointCircle = New System.Windows.Forms.CheckBox
        Me.pnBackgroundPanel.SuspendLayout()
        Me.tcCADDiagnostics.SuspendLayout()
        Me.tabDMEInterface.SuspendLayout()
        Me.pnpnPanel1.SuspendLayout()
        Me.tabOther.SuspendLayout()
        Me.pnCADPointErrors.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnBackgroundPanel
        '
        Me.pnBackgroundPanel.Controls.Add(Me.tcCADDiagnostics)
        Me.pnBackgroundPanel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnBackgroundPanel.Location = New System.Drawing.Point(0, 0)
        Me.pnBackgroundPanel.Name = "pnBackgroundPanel"
        Me.pnBackgroundPanel.Size = New System.Drawing.Size(429, 298)
        Me.pnBackgroundPanel.TabIndex = 0
        '
        'tcCADDiagnostics
        '
        Me.tcCADDiagnostics.Controls.Add(Me.tabDMEInterface)
        Me.tcCADDiagnostics.Controls.Add(Me.tabOther)
        Me.tcCADDiagnostics.Location = New System.Drawing.Point(14, 18)
        Me.tcCADDiagnostics.Name = "tcCADDiagnostics"
        Me.tcCADDiagnostics.SelectedIndex = 0
        Me.tcCADDiagnostics.Size = New System.Drawing.Size(399, 265)
        Me.tcCADDiagnostics.TabIndex = 0
        '
        'tabDMEInterface
        '
        Me.tabDMEInterface.Controls.Add(Me.pnpnPanel1)
        Me.tabDMEInterface.Controls.Add(Me.llCOffset)
        Me.tabDMEInterface.Controls.Add(Me.llBOffset)
        Me.tabDMEInterface.Controls.Add(Me.llAOffset)
        Me.tabDMEInterface.Controls.Add(Me.txAOffset)
        Me.tabDMEInterface.Controls.Add(Me.txCOffset)
        Me.tabDMEInterface.Controls.Add(Me.txBOffset)
        Me.tabDMEInterface.Controls.Add(Me.ckShowPickedPoints)
        Me.tabDMEInterface.Controls.Add(Me.llZOffset)
        Me.tabDMEInterface.Controls.Add(Me.llAddOffset)
        Me.tabDMEInterface.Controls.Add(Me.llYOffset)
        Me.tabDMEInterface.Controls.Add(Me.llXOffset)
        Me.tabDMEInterface.Controls.Add(Me.txXOffset)
        Me.tabDMEInterface.Controls.Add(Me.txZOffset)
        Me.tabDMEInterface.Controls.Add(Me.txYOffset)
        Me.tabDMEInterface.Location = New System.Drawing.Point(4, 23)
        Me.tabDMEInterface.Name = "tabDMEInterface"
        Me.tabDMEInterface.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDMEInterface.Size = New System.Drawing.Size(391, 238)
        Me.tabDMEInterface.TabIndex = 1
        Me.tabDMEInterface.Text = "DME Interface"
        '
        'pnpnPanel1
        '
        Me.pnpnPanel1.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.None
        Me.pnpnPanel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnpnPanel1.Controls.Add(Me.ckRandomisePointErrors)
        Me.pnpnPanel1.Controls.Add(Me.txZError)
        Me.pnpnPanel1.Controls.Add(Me.llZError)
        Me.pnpnPanel1.Controls.Add(Me.txYError)
        Me.pnpnPanel1.Controls.Add(Me.llYError)
        Me.pnpnPanel1.Controls.Add(Me.txXError)
        Me.pnpnPanel1.Controls.Add(Me.llXError)
        Me.pnpnPanel1.Controls.Add(Me.Label7)
        Me.pnpnPanel1.Location = New System.Drawing.Point(21, 94)
        Me.pnpnPanel1.Name = "pnpnPanel1"
        Me.pnpnPanel1.Size = New System.Drawing.Size(353, 99)
        Me.pnpnPanel1.TabIndex = 13
        '
        'ckRandomisePointErrors
        '
        Me.ckRandomisePointErrors.AutoSize = True
        Me.ckRandomisePointErrors.Location = New System.Drawing.Point(20, 68)
        Me.ckRandomisePointErrors.Name = "ckRandomisePointErrors"
        Me.ckRandomisePointErrors.Size = New System.Drawing.Size(84, 18)
        Me.ckRandomisePointErrors.TabIndex = 7
        Me.ckRandomisePointErrors.Text = "Randomise"
        Me.ckRandomisePointErrors.UseVisualStyleBackColor = True
        '
        'txZError
        '
        Me.txZError.Location = New System.Drawing.Point(223, 31)
        Me.txZError.Name = "txZError"
        Me.txZError.Size = New System.Drawing.Size(57, 22)
        Me.txZError.TabIndex = 6
        Me.txZError.Text = "0.000"
        '
        'llZError
        '
        Me.llZError.AutoSize = True
        Me.llZError.Location = New System.Drawing.Point(202, 34)
        Me.llZError.Name = "llZError"
        Me.llZError.Size = New System.Drawing.Size(14, 14)
        Me.llZError.TabIndex = 5
        Me.llZError.Text = "Z"
        '
        'txYError
        '
        Me.txYError.Location = New System.Drawing.Point(130, 31)
        Me.txYError.Name = "txYError"
        Me.txYError.Size = New System.Drawing.Size(57, 22)
        Me.txYError.TabIndex = 4
        Me.txYError.Text = "0.000"
        '
        'llYError
        '
        Me.llYError.AutoSize = True
        Me.llYError.Location = New System.Drawing.Point(109, 34)
        Me.llYError.Name = "llYError"
        Me.llYError.Size = New System.Drawing.Size(15, 14)
        Me.llYError.TabIndex = 3
        Me.llYError.Text = "Y"
        '
        'txXError
        '
        Me.txXError.Location = New System.Drawing.Point(38, 31)
        Me.txXError.Name = "txXError"
        Me.txXError.Size = New System.Drawing.Size(57, 22)
        Me.txXError.TabIndex = 2
        Me.txXError.Text = "0.000"
        '
        'llXError
        '
        Me.llXError.AutoSize = True
        Me.llXError.Location = New System.Drawing.Point(17, 34)
        Me.llXError.Name = "llXError"
        Me.llXError.Size = New System.Drawing.Size(14, 14)
        Me.llXError.TabIndex = 1
        Me.llXError.Text = "X"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label7.Location = New System.Drawing.Point(8, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 14)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Add Point Errors"
        '
        'llCOffset
        '
        Me.llCOffset.AutoSize = True
        Me.llCOffset.Location = New System.Drawing.Point(339, 38)
        Me.llCOffset.Name = "llCOffset"
        Me.llCOffset.Size = New System.Drawing.Size(14, 14)
        Me.llCOffset.TabIndex = 6
        Me.llCOffset.Text = "C"
        '
        'llBOffset
        '
        Me.llBOffset.AutoSize = True
        Me.llBOffset.Location = New System.Drawing.Point(278, 38)
        Me.llBOffset.Name = "llBOffset"
        Me.llBOffset.Size = New System.Drawing.Size(14, 14)
        Me.llBOffset.TabIndex = 5
        Me.llBOffset.Text = "B"
        '
        'llAOffset
        '
        Me.llAOffset.AutoSize = True
        Me.llAOffset.Location = New System.Drawing.Point(217, 38)
        Me.llAOffset.Name = "llAOffset"
        Me.llAOffset.Size = New System.Drawing.Size(15, 14)
        Me.llAOffset.TabIndex = 4
        Me.llAOffset.Text = "A"
        '
        'txAOffset
        '
        Me.txAOffset.Location = New System.Drawing.Point(202, 56)
        Me.txAOffset.Name = "txAOffset"
        Me.txAOffset.Size = New System.Drawing.Size(51, 22)
        Me.txAOffset.TabIndex = 10
        Me.txAOffset.Text = "0.0"
        '
        'txCOffset
        '
        Me.txCOffset.Location = New System.Drawing.Point(323, 56)
        Me.txCOffset.Name = "txCOffset"
        Me.txCOffset.Size = New System.Drawing.Size(51, 22)
        Me.txCOffset.TabIndex = 12
        Me.txCOffset.Text = "0.0"
        '
        'txBOffset
        '
        Me.txBOffset.Location = New System.Drawing.Point(262, 56)
        Me.txBOffset.Name = "txBOffset"
        Me.txBOffset.Size = New System.Drawing.Size(51, 22)
        Me.txBOffset.TabIndex = 11
        Me.txBOffset.Text = "0.0"
        '
        'ckShowPickedPoints
        '
        Me.ckShowPickedPoints.AutoSize = True
        Me.ckShowPickedPoints.Location = New System.Drawing.Point(21, 205)
        Me.ckShowPickedPoints.Name = "ckShowPickedPoints"
        Me.ckShowPickedPoints.Size = New System.Drawing.Size(133, 18)
        Me.ckShowPickedPoints.TabIndex = 14
        Me.ckShowPickedPoints.Text = "Show Picked Points"
        Me.ckShowPickedPoints.UseVisualStyleBackColor = True
        '
        'llZOffset
        '
        Me.llZOffset.AutoSize = True
        Me.llZOffset.Location = New System.Drawing.Point(159, 38)
        Me.llZOffset.Name = "llZOffset"
        Me.llZOffset.Size = New System.Drawing.Size(14, 14)
        Me.llZOffset.TabIndex = 3
        Me.llZOffset.Text = "Z"
        '
        'llAddOffset
        '
        Me.llAddOffset.AutoSize = True
        Me.llAddOffset.ForeColor = System.Drawing.Color.DarkBlue
        Me.llAddOffset.Location = New System.Drawing.Point(17, 15)
        Me.llAddOffset.Name = "llAddOffset"
        Me.llAddOffset.Size = New System.Drawing.Size(123, 14)
        Me.llAddOffset.TabIndex = 0
        Me.llAddOffset.Text = "Add Offset To Points"
        '
        'llYOffset
        '
        Me.llYOffset.AutoSize = True
        Me.llYOffset.Location = New System.Drawing.Point(97, 38)
        Me.llYOffset.Name = "llYOffset"
        Me.llYOffset.Size = New System.Drawing.Size(15, 14)
        Me.llYOffset.TabIndex = 2
        Me.llYOffset.Text = "Y"
        '
        'llXOffset
        '
        Me.llXOffset.AutoSize = True
        Me.llXOffset.Location = New System.Drawing.Point(36, 38)
        Me.llXOffset.Name = "llXOffset"
        Me.llXOffset.Size = New System.Drawing.Size(14, 14)
        Me.llXOffset.TabIndex = 1
        Me.llXOffset.Text = "X"
        '
        'txXOffset
        '
        Me.txXOffset.Location = New System.Drawing.Point(21, 56)
        Me.txXOffset.Name = "txXOffset"
        Me.txXOffset.Size = New System.Drawing.Size(51, 22)
        Me.txXOffset.TabIndex = 7
        Me.txXOffset.Text = "0.0"
        '
        'txZOffset
        '
        Me.txZOffset.Location = New System.Drawing.Point(142, 56)
        Me.txZOffset.Name = "txZOffset"
        Me.txZOffset.Size = New System.Drawing.Size(51, 22)
        Me.txZOffset.TabIndex = 9
        Me.txZOffset.Text = "0.0"
        '
        'txYOffset
        '
        Me.txYOffset.Location = New System.Drawing.Point(82, 56)
        Me.txYOffset.Name = "txYOffset"
        Me.txYOffset.Size = New System.Drawing.Size(51, 22)
        Me.txYOffset.TabIndex = 8
        Me.txYOffset.Text = "0.0"
        '
        'tabOther
        '
        Me.tabOther.Controls.Add(Me.ckDisableSinglePointCircle)
        Me.tabOther.Controls.Add(Me.pnCADPointErrors)
        Me.tabOther.Controls.Add(Me.bnBigRedButton)
        Me.tabOther.Location = New System.Drawing.Point(4, 23)
        Me.tabOther.Name = "tabOther"
        Me.tabOther.Padding = New System.Windows.Forms.Padding(3)
        Me.tabOther.Size = New System.Drawing.Size(391, 238)
        Me.tabOther.TabIndex = 2
        Me.tabOther.Text = "Other"
        '
        'pnCADPointErrors
        '
        Me.pnCADPointErrors.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnCADPointErrors.Controls.Add(Me.txMaxError)
        Me.pnCADPointErrors.Controls.Add(Me.llMaxError)
        Me.pnCADPointErrors.Controls.Add(Me.txMinError)
        Me.pnCADPointErrors.Controls.Add(Me.llMinError)
        Me.pnCADPointErrors.Controls.Add(Me.llCompareErrors)
        Me.pnCADPointErrors.Location = New System.Drawing.Point(45, 70)
        Me.pnCADPointErrors.Name = "pnCADPointErrors"
        Me.pnCADPointErrors.Size = New System.Drawing.Size(271, 76)
        Me.pnCADPointErrors.TabIndex = 14
        '
        'txMaxError
        '
        Me.txMaxError.Location = New System.Drawing.Point(160, 37)
        Me.txMaxError.Name = "txMaxError"
        Me.txMaxError.Size = New System.Drawing.Size(72, 22)
        Me.txMaxError.TabIndex = 9
        Me.txMaxError.Text = "0.000"
        '
        'llMaxError
        '
        Me.llMaxError.AutoSize = True
        Me.llMaxError.Location = New System.Drawing.Point(124, 40)
        Me.llMaxError.Name = "llMaxError"
        Me.llMaxError.Size = New System.Drawing.Size(28, 14)
        Me.llMaxError.TabIndex = 8
        Me.llMaxError.Text = "Max"
        '
        'txMinError
        '
        Me.txMinError.Location = New System.Drawing.Point(44, 37)
        Me.txMinError.Name = "txMinError"
        Me.txMinError.Size = New System.Drawing.Size(72, 22)
        Me.txMinError.TabIndex = 7
        Me.txMinError.Text = "0.000"
        '
        'llMinError
        '
        Me.llMinError.AutoSize = True
        Me.llMinError.Location = New System.Drawing.Point(12, 40)
        Me.llMinError.Name = "llMinError"
        Me.llMinError.Size = New System.Drawing.Size(25, 14)
        Me.llMinError.TabIndex = 6
        Me.llMinError.Text = "Min"
        '
        'llCompareErrors
        '
        Me.llCompareErrors.AutoSize = True
        Me.llCompareErrors.BackColor = System.Drawing.Color.Transparent
        Me.llCompareErrors.ForeColor = System.Drawing.Color.DarkBlue
        Me.llCompareErrors.Location = New System.Drawing.Point(9, 9)
        Me.llCompareErrors.Name = "llCompareErrors"
        Me.llCompareErrors.Size = New System.Drawing.Size(217, 14)
        Me.llCompareErrors.TabIndex = 4
        Me.llCompareErrors.Text = "Add Randomised Compare Point Errors"
        '
        'bnBigRedButton
        '
        Me.bnBigRedButton.Location = New System.Drawing.Point(45, 27)
        Me.bnBigRedButton.Name = "bnBigRedButton"
        Me.bnBigRedButton.Size = New System.Drawing.Size(272, 30)
        Me.bnBigRedButton.TabIndex = 0
        Me.bnBigRedButton.Text = "Switch application to CAD workpiece"
        Me.bnBigRedButton.UseVisualStyleBackColor = True
        '
        'ckDisableSinglePointCircle
        '
        Me.ckDisableSinglePointCircle.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckDisableSinglePointCircle.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckDisableSinglePointCircle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.ckDisableSinglePointCircle.ImageKey = "Null"
        Me.ckDisableSinglePointCircle.Location = New System.Drawing.Point(45, 168)
        Me.ckDisableSinglePointCircle.Name = "ckDisableSinglePointCircle"
        Me.ckDisableSinglePointCircle.Size = New System.Drawing.Size(272, 22)
        Me.ckDisableSinglePointCircle.TabIndex = 19
        Me.ckDisableSinglePointCircle.Text = "Disable Single Point Circle"
        '
        'ucSetup_CADDiagnostics
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnBackgroundPanel)
        Me.Name = "ucSetup_CADDiagnostics"
        Me.Size = New System.Drawing.Size(430, 300)
        Me.pnBackgroundPanel.ResumeLayout(False)
        Me.tcCADDiagnostics.ResumeLayout(False)
        Me.tabDMEInterface.ResumeLayout(False)
        Me.tabDMEInterface.PerformLayout()
        Me.pnpnPanel1.ResumeLayout(False)
        Me.pnpnPanel1.PerformLayout()
        Me.tabOther.ResumeLayout(False)
        Me.pnCADPointErrors.ResumeLayout(False)
        Me.pnCADPointErrors.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnBackgroundPanel As Velvovex.A3DCommonUI.ARPanel
    Friend WithEvents tcCADDiagnostics As System.Windows.Forms.TabControl
    Friend WithEvents tabDMEInterface As System.Windows.Forms.TabPage
    Friend WithEvents ckShowPickedPoints As System.Windows.Forms.CheckBox
    Friend WithEvents llZOffset As System.Windows.Forms.Label
    Friend WithEvents llAddOffset As System.Windows.Forms.Label
    Friend WithEvents llYOffset As System.Windows.Forms.Label
    Friend WithEvents llXOffset As System.Windows.Forms.Label
    Friend WithEvents txXOffset As System.Windows.Forms.TextBox
    Friend WithEvents txZOffset As System.Windows.Forms.TextBox
    Friend WithEvents txYOffset As System.Windows.Forms.TextBox
    Friend WithEvents tabOther As System.Windows.Forms.TabPage
    Friend WithEvents bnBigRedButton As System.Windows.Forms.Button
    Friend WithEvents llCOffset As System.Windows.Forms.Label
    Friend WithEvents llBOffset As System.Windows.Forms.Label
    Friend WithEvents llAOffset As System.Windows.Forms.Label
    Friend WithEvents txAOffset As System.Windows.Forms.TextBox
    Friend WithEvents txCOffset As System.Windows.Forms.TextBox
    Friend WithEvents txBOffset As System.Windows.Forms.TextBox
    Friend WithEvents pnCADPointErrors As Velvovex.A3DCommonUI.ARPanel
    Friend WithEvents txMaxError As System.Windows.Forms.TextBox
    Friend WithEvents llMaxError As System.Windows.Forms.Label
    Friend WithEvents txMinError As System.Windows.Forms.TextBox
    Friend WithEvents llMinError As System.Windows.Forms.Label
    Friend WithEvents llCompareErrors As System.Windows.Forms.Label
    Friend WithEvents pnpnPanel1 As Velvovex.A3DCommonUI.ARPanel
    Friend WithEvents ckRandomisePointErrors As System.Windows.Forms.CheckBox
    Friend WithEvents txZError As System.Windows.Forms.TextBox
    Friend WithEvents llZError As System.Windows.Forms.Label
    Friend WithEvents txYError As System.Windows.Forms.TextBox
    Friend WithEvents llYError As System.Windows.Forms.Label
    Friend WithEvents txXError As System.Windows.Forms.TextBox
    Friend WithEvents llXError As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ckDisableSinglePointCircle As System.Windows.Forms.CheckBox

End Class
