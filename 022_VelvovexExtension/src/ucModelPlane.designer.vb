<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucModelPlane
    Inherits System.Windows.Forms.UserControl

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
        Me.pnpnPanel1 = New Velvovex.A3DCommonUI.ARPanel
        Me.bnSet = New System.Windows.Forms.Button
        Me.txk = New System.Windows.Forms.TextBox
        Me.llk = New Velvovex.A3DCommonUI.ARLabel
        Me.txj = New System.Windows.Forms.TextBox
        Me.llj = New Velvovex.A3DCommonUI.ARLabel
        Me.txi = New System.Windows.Forms.TextBox
        Me.lli = New Velvovex.A3DCommonUI.ARLabel
        Me.udOffset = New System.Windows.Forms.NumericUpDown
        Me.tsMain = New Velvovex.A3DCommonUI.ARToolStrip
        Me.llOffset = New Velvovex.A3DCommonUI.ARLabel
        Me.llSelectPlane = New System.Windows.Forms.Label
        Me.tbSetPlane = New System.Windows.Forms.ToolStripButton
        Me.tbClear = New System.Windows.Forms.ToolStripButton
        Me.bnClose = New System.Windows.Forms.ToolStripButton
        CType(Me.udOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnpnPanel1
        '
        Me.pnpnPanel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnpnPanel1.Location = New System.Drawing.Point(4, 83)
        Me.pnpnPanel1.Name = "pnpnPanel1"
        Me.pnpnPanel1.Size = New System.Drawing.Size(246, 1)
        Me.pnpnPanel1.TabIndex = 39
        '
        'bnSet
        '
        Me.bnSet.Location = New System.Drawing.Point(216, 91)
        Me.bnSet.Name = "bnSet"
        Me.bnSet.Size = New System.Drawing.Size(36, 23)
        Me.bnSet.TabIndex = 38
        Me.bnSet.Text = "Set"
        Me.bnSet.UseVisualStyleBackColor = True
        '
        'txk
        '
        Me.txk.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txk.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txk.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.txk.Location = New System.Drawing.Point(158, 92)
        Me.txk.Name = "txk"
        Me.txk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txk.Size = New System.Drawing.Size(50, 22)
        Me.txk.TabIndex = 37
        Me.txk.Text = "0.707"
        '
        'llk
        '
        Me.llk.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.BackGround
        Me.llk.ARForegroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Foreground
        Me.llk.AutoSize = True
        Me.llk.Cursor = System.Windows.Forms.Cursors.Default
        Me.llk.Location = New System.Drawing.Point(143, 94)
        Me.llk.Name = "llk"
        Me.llk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.llk.Size = New System.Drawing.Size(12, 13)
        Me.llk.TabIndex = 36
        Me.llk.Text = "k"
        Me.llk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txj
        '
        Me.txj.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txj.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txj.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.txj.Location = New System.Drawing.Point(88, 92)
        Me.txj.Name = "txj"
        Me.txj.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txj.Size = New System.Drawing.Size(50, 22)
        Me.txj.TabIndex = 35
        Me.txj.Text = "0.707"
        '
        'llj
        '
        Me.llj.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.BackGround
        Me.llj.ARForegroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Foreground
        Me.llj.AutoSize = True
        Me.llj.Cursor = System.Windows.Forms.Cursors.Default
        Me.llj.Location = New System.Drawing.Point(75, 94)
        Me.llj.Name = "llj"
        Me.llj.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.llj.Size = New System.Drawing.Size(10, 13)
        Me.llj.TabIndex = 34
        Me.llj.Text = "j"
        Me.llj.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txi
        '
        Me.txi.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txi.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txi.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.txi.Location = New System.Drawing.Point(17, 92)
        Me.txi.Name = "txi"
        Me.txi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txi.Size = New System.Drawing.Size(50, 22)
        Me.txi.TabIndex = 33
        Me.txi.Text = "0.707"
        '
        'lli
        '
        Me.lli.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.BackGround
        Me.lli.ARForegroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Foreground
        Me.lli.AutoSize = True
        Me.lli.Cursor = System.Windows.Forms.Cursors.Default
        Me.lli.Location = New System.Drawing.Point(5, 94)
        Me.lli.Name = "lli"
        Me.lli.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lli.Size = New System.Drawing.Size(9, 13)
        Me.lli.TabIndex = 32
        Me.lli.Text = "i"
        Me.lli.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'udOffset
        '
        Me.udOffset.DecimalPlaces = 2
        Me.udOffset.Location = New System.Drawing.Point(67, 55)
        Me.udOffset.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.udOffset.Minimum = New Decimal(New Integer() {5000, 0, 0, -2147483648})
        Me.udOffset.Name = "udOffset"
        Me.udOffset.Size = New System.Drawing.Size(73, 21)
        Me.udOffset.TabIndex = 31
        Me.udOffset.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'tsMain
        '
        Me.tsMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tsMain.ClickThrough = True
        Me.tsMain.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbSetPlane, Me.tbClear, Me.bnClose})
        Me.tsMain.Location = New System.Drawing.Point(0, 0)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Size = New System.Drawing.Size(272, 39)
        Me.tsMain.SuppressHighlighting = False
        Me.tsMain.TabIndex = 28
        Me.tsMain.TabStop = True
        Me.tsMain.Text = "tsMain"
        '
        'llOffset
        '
        Me.llOffset.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.BackGround
        Me.llOffset.ARForegroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Foreground
        Me.llOffset.AutoSize = True
        Me.llOffset.Location = New System.Drawing.Point(10, 57)
        Me.llOffset.Name = "llOffset"
        Me.llOffset.Size = New System.Drawing.Size(38, 13)
        Me.llOffset.TabIndex = 29
        Me.llOffset.Text = "Offset"
        '
        'llSelectPlane
        '
        Me.llSelectPlane.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llSelectPlane.ForeColor = System.Drawing.Color.Red
        Me.llSelectPlane.Location = New System.Drawing.Point(10, 51)
        Me.llSelectPlane.Name = "llSelectPlane"
        Me.llSelectPlane.Size = New System.Drawing.Size(190, 26)
        Me.llSelectPlane.TabIndex = 30
        Me.llSelectPlane.Text = "Select Plane on CAD model"
        Me.llSelectPlane.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.llSelectPlane.Visible = False
        '
        'tbSetPlane
        '
        Me.tbSetPlane.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbSetPlane.Image = Global.Velvovex.Extension.My.Resources.CustomisableResources.SetMeasurePlane48x48
        Me.tbSetPlane.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSetPlane.Margin = New System.Windows.Forms.Padding(4, 1, 0, 2)
        Me.tbSetPlane.Name = "tbSetPlane"
        Me.tbSetPlane.Size = New System.Drawing.Size(36, 36)
        '
        'tbClear
        '
        Me.tbClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbClear.Image = Global.Velvovex.Extension.My.Resources.CustomisableResources.FileNew48x48
        Me.tbClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbClear.Name = "tbClear"
        Me.tbClear.Size = New System.Drawing.Size(36, 36)
        '
        'bnClose
        '
        Me.bnClose.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.bnClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bnClose.Image = Global.Velvovex.Extension.My.Resources.CustomisableResources.Cancel48x48
        Me.bnClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bnClose.Name = "bnClose"
        Me.bnClose.Size = New System.Drawing.Size(36, 36)
        Me.bnClose.Text = "ToolStripButton1"
        '
        'ucModelPlane
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Controls.Add(Me.pnpnPanel1)
        Me.Controls.Add(Me.bnSet)
        Me.Controls.Add(Me.txk)
        Me.Controls.Add(Me.llk)
        Me.Controls.Add(Me.txj)
        Me.Controls.Add(Me.llj)
        Me.Controls.Add(Me.txi)
        Me.Controls.Add(Me.lli)
        Me.Controls.Add(Me.udOffset)
        Me.Controls.Add(Me.tsMain)
        Me.Controls.Add(Me.llOffset)
        Me.Controls.Add(Me.llSelectPlane)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Name = "ucModelPlane"
        Me.Size = New System.Drawing.Size(272, 123)
        CType(Me.udOffset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnpnPanel1 As A3DCommonUI.ARPanel
    Friend WithEvents bnSet As System.Windows.Forms.Button
    Public WithEvents txk As System.Windows.Forms.TextBox
    Public WithEvents llk As A3DCommonUI.ARLabel
    Public WithEvents txj As System.Windows.Forms.TextBox
    Public WithEvents llj As A3DCommonUI.ARLabel
    Public WithEvents txi As System.Windows.Forms.TextBox
    Public WithEvents lli As A3DCommonUI.ARLabel
    Friend WithEvents udOffset As System.Windows.Forms.NumericUpDown
    Friend WithEvents tsMain As A3DCommonUI.ARToolStrip
    Friend WithEvents tbSetPlane As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents llOffset As A3DCommonUI.ARLabel
    Friend WithEvents llSelectPlane As System.Windows.Forms.Label
    Friend WithEvents bnClose As System.Windows.Forms.ToolStripButton

End Class
