<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class fmModelOffset
    Inherits Velvovex.A3DCommonUI.BaseForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmModelOffset))
        Me.llDefaultOffset = New System.Windows.Forms.Label()
        Me.tsMain = New Velvovex.A3DCommonUI.ARToolStrip()
        Me.tbOK = New System.Windows.Forms.ToolStripButton()
        Me.tbCancel = New System.Windows.Forms.ToolStripButton()
        Me.sepApplySeperator = New System.Windows.Forms.ToolStripSeparator()
        Me.tbApply = New System.Windows.Forms.ToolStripButton()
        Me.tbClearAll = New System.Windows.Forms.ToolStripButton()
        Me.pnpnPanel1 = New Velvovex.A3DCommonUI.ARPanel()
        Me.txDefaultOffset = New System.Windows.Forms.TextBox()
        Me.txFeatureOffset = New System.Windows.Forms.TextBox()
        Me.llOffsetForThisFeature = New System.Windows.Forms.Label()
        Me.llLeaveBlankForThisFeature = New System.Windows.Forms.Label()
        Me.llDefaultOffsetError = New System.Windows.Forms.Label()
        Me.llFeatureOffsetError = New System.Windows.Forms.Label()
        Me.tsMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'llDefaultOffset
        '
        Me.llDefaultOffset.AutoSize = True
        Me.llDefaultOffset.Location = New System.Drawing.Point(8, 51)
        Me.llDefaultOffset.Name = "llDefaultOffset"
        Me.llDefaultOffset.Size = New System.Drawing.Size(157, 14)
        Me.llDefaultOffset.TabIndex = 1
        Me.llDefaultOffset.Text = "Default Offset (all features)"
        '
        'tsMain
        '
        Me.tsMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tsMain.ClickThrough = True
        Me.tsMain.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbOK, Me.tbCancel, Me.sepApplySeperator, Me.tbApply, Me.tbClearAll})
        Me.tsMain.Location = New System.Drawing.Point(0, 0)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Size = New System.Drawing.Size(290, 39)
        Me.tsMain.SuppressHighlighting = False
        Me.tsMain.TabIndex = 0
        Me.tsMain.TabStop = True
        Me.tsMain.Text = "tsMain"
        '
        'tbOK
        '
        Me.tbOK.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tbOK.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbOK.Image = CustomisableResources.OK48x48
        Me.tbOK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbOK.Margin = New System.Windows.Forms.Padding(0, 1, 5, 2)
        Me.tbOK.Name = "tbOK"
        Me.tbOK.Size = New System.Drawing.Size(36, 36)
        Me.tbOK.Text = "OK"
        '
        'tbCancel
        '
        Me.tbCancel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tbCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbCancel.Image = CustomisableResources.Cancel48x48
        Me.tbCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbCancel.Margin = New System.Windows.Forms.Padding(0, 1, 5, 2)
        Me.tbCancel.Name = "tbCancel"
        Me.tbCancel.Size = New System.Drawing.Size(36, 36)
        '
        'sepApplySeperator
        '
        Me.sepApplySeperator.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.sepApplySeperator.Margin = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.sepApplySeperator.Name = "sepApplySeperator"
        Me.sepApplySeperator.Size = New System.Drawing.Size(6, 39)
        '
        'tbApply
        '
        Me.tbApply.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tbApply.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbApply.Image = CType(resources.GetObject("tbApply.Image"), System.Drawing.Image)
        Me.tbApply.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbApply.Name = "tbApply"
        Me.tbApply.Size = New System.Drawing.Size(36, 36)
        Me.tbApply.ToolTipText = "Apply changes"
        '
        'tbClearAll
        '
        Me.tbClearAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbClearAll.Image = CustomisableResources.FileNew48x48
        Me.tbClearAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbClearAll.Name = "tbClearAll"
        Me.tbClearAll.Size = New System.Drawing.Size(36, 36)
        Me.tbClearAll.Text = "Clear all feature offsets"
        '
        'pnpnPanel1
        '
        Me.pnpnPanel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnpnPanel1.Location = New System.Drawing.Point(11, 79)
        Me.pnpnPanel1.Name = "pnPanel1"
        Me.pnpnPanel1.Size = New System.Drawing.Size(272, 1)
        Me.pnpnPanel1.TabIndex = 4
        '
        'txDefaultOffset
        '
        Me.txDefaultOffset.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txDefaultOffset.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txDefaultOffset.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.txDefaultOffset.Location = New System.Drawing.Point(219, 48)
        Me.txDefaultOffset.Name = "txDefaultOffset"
        Me.txDefaultOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txDefaultOffset.Size = New System.Drawing.Size(64, 22)
        Me.txDefaultOffset.TabIndex = 3
        Me.txDefaultOffset.Text = "0.0"
        '
        'txFeatureOffset
        '
        Me.txFeatureOffset.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txFeatureOffset.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.txFeatureOffset.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.txFeatureOffset.Location = New System.Drawing.Point(219, 88)
        Me.txFeatureOffset.Name = "txFeatureOffset"
        Me.txFeatureOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txFeatureOffset.Size = New System.Drawing.Size(64, 22)
        Me.txFeatureOffset.TabIndex = 7
        '
        'llOffsetForThisFeature
        '
        Me.llOffsetForThisFeature.AutoSize = True
        Me.llOffsetForThisFeature.Location = New System.Drawing.Point(8, 91)
        Me.llOffsetForThisFeature.Name = "llOffsetForThisFeature"
        Me.llOffsetForThisFeature.Size = New System.Drawing.Size(127, 14)
        Me.llOffsetForThisFeature.TabIndex = 5
        Me.llOffsetForThisFeature.Text = "Offset for this feature"
        '
        'llLeaveBlankForThisFeature
        '
        Me.llLeaveBlankForThisFeature.AutoSize = True
        Me.llLeaveBlankForThisFeature.ForeColor = System.Drawing.Color.DarkBlue
        Me.llLeaveBlankForThisFeature.Location = New System.Drawing.Point(7, 114)
        Me.llLeaveBlankForThisFeature.Name = "llLeaveBlankForThisFeature"
        Me.llLeaveBlankForThisFeature.Size = New System.Drawing.Size(267, 14)
        Me.llLeaveBlankForThisFeature.TabIndex = 8
        Me.llLeaveBlankForThisFeature.Text = "(leave blank to use the default for this feature)"
        '
        'llDefaultOffsetError
        '
        Me.llDefaultOffsetError.AutoSize = True
        Me.llDefaultOffsetError.ForeColor = System.Drawing.Color.Red
        Me.llDefaultOffsetError.Location = New System.Drawing.Point(203, 53)
        Me.llDefaultOffsetError.Name = "llDefaultOffsetError"
        Me.llDefaultOffsetError.Size = New System.Drawing.Size(14, 14)
        Me.llDefaultOffsetError.TabIndex = 2
        Me.llDefaultOffsetError.Text = "*"
        Me.llDefaultOffsetError.Visible = False
        '
        'llFeatureOffsetError
        '
        Me.llFeatureOffsetError.AutoSize = True
        Me.llFeatureOffsetError.ForeColor = System.Drawing.Color.Red
        Me.llFeatureOffsetError.Location = New System.Drawing.Point(203, 94)
        Me.llFeatureOffsetError.Name = "llFeatureOffsetError"
        Me.llFeatureOffsetError.Size = New System.Drawing.Size(14, 14)
        Me.llFeatureOffsetError.TabIndex = 6
        Me.llFeatureOffsetError.Text = "*"
        Me.llFeatureOffsetError.Visible = False
        '
        'fmModelOffset
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(290, 134)
        Me.ControlBox = False
        Me.Controls.Add(Me.llFeatureOffsetError)
        Me.Controls.Add(Me.llDefaultOffsetError)
        Me.Controls.Add(Me.llLeaveBlankForThisFeature)
        Me.Controls.Add(Me.txFeatureOffset)
        Me.Controls.Add(Me.llOffsetForThisFeature)
        Me.Controls.Add(Me.txDefaultOffset)
        Me.Controls.Add(Me.pnpnPanel1)
        Me.Controls.Add(Me.tsMain)
        Me.Controls.Add(Me.llDefaultOffset)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "fmModelOffset"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "CAD Model Offset"
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents llDefaultOffset As System.Windows.Forms.Label
    Friend WithEvents tsMain As Velvovex.A3DCommonUI.ARToolStrip
    Friend WithEvents tbCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbOK As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnpnPanel1 As Velvovex.A3DCommonUI.ARPanel
    Public WithEvents txDefaultOffset As System.Windows.Forms.TextBox
    Public WithEvents txFeatureOffset As System.Windows.Forms.TextBox
    Friend WithEvents llOffsetForThisFeature As System.Windows.Forms.Label
    Friend WithEvents llLeaveBlankForThisFeature As System.Windows.Forms.Label
    Friend WithEvents sepApplySeperator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbApply As System.Windows.Forms.ToolStripButton
    Friend WithEvents llDefaultOffsetError As System.Windows.Forms.Label
    Friend WithEvents llFeatureOffsetError As System.Windows.Forms.Label
    Friend WithEvents tbClearAll As System.Windows.Forms.ToolStripButton
End Class
