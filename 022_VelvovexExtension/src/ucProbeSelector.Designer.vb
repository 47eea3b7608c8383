<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucProbeSelector
    Inherits DME.ucProbeSelector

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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        cbProbes = New NonScrollableComboBox
        tsMain = New Velvovex.A3DCommonUI.ARToolStrip
        tbProbeSelector = New System.Windows.Forms.ToolStripDropDownButton
        ttProbeDetails = New ToolTip(components)
        ttProbeOptions = New ToolTip(components)
        tsMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbProbes
        '
        cbProbes.Font = New System.Drawing.Font("Tahoma", 9.0!)
        cbProbes.FormattingEnabled = True
        cbProbes.Location = New System.Drawing.Point(15, 12)
        cbProbes.MaxDropDownItems = 16
        cbProbes.MinimumSize = New System.Drawing.Size(30, 25)
        cbProbes.Name = "cbProbes"
        cbProbes.SelectedIndex = -1
        cbProbes.SelectedItem = Nothing
        cbProbes.Size = New System.Drawing.Size(69, 25)
        cbProbes.Sorted = False
        cbProbes.TabIndex = 1
        '
        'tsMain
        '
        tsMain.AutoSize = False
        tsMain.BackColor = System.Drawing.Color.Transparent
        tsMain.CanOverflow = False
        tsMain.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        tsMain.GripMargin = New Padding(0)
        tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        tsMain.ImageScalingSize = New System.Drawing.Size(48, 48)
        tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {tbProbeSelector})
        tsMain.Location = New System.Drawing.Point(0, 0)
        tsMain.Name = "tsMain"
        tsMain.Padding = New Padding(0)
        tsMain.Size = New System.Drawing.Size(169, 55)
        tsMain.Stretch = True
        tsMain.TabIndex = 1
        tsMain.Text = "ToolStrip1"
        tsMain.Visible = False
        '
        'tbProbeSelector
        '
        tbProbeSelector.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        tbProbeSelector.ImageTransparentColor = System.Drawing.Color.Magenta
        tbProbeSelector.Name = "tbProbeSelector"
        tbProbeSelector.Size = New System.Drawing.Size(61, 52)
        tbProbeSelector.Text = "ToolStripDropDownButton1"
        tbProbeSelector.ToolTipText = " "
        '
        'ucProbeSelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(tsMain)
        Me.Controls.Add(cbProbes)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ucProbeSelector"
        Me.Size = New System.Drawing.Size(169, 50)
        Me.Controls.SetChildIndex(cbProbes, 0)
        Me.Controls.SetChildIndex(tsMain, 0)
        tsMain.ResumeLayout(False)
        tsMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cbProbes As ComboBox
    Friend WithEvents tsMain As A3DCommonUI.ARToolStrip
    Friend WithEvents tbProbeSelector As ToolStripDropDownButton
    Friend WithEvents ttProbeDetails As ToolTip
    Friend WithEvents ttProbeOptions As ToolTip
End Class
