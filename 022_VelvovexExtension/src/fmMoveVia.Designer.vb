<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmMoveVia
    Inherits Velvovex.A3DCommonUI.BaseForm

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
        Me.llMargin = New System.Windows.Forms.Label()
        Me.tsMain = New Velvovex.A3DCommonUI.ARToolStrip()
        Me.tbCancel = New System.Windows.Forms.ToolStripButton()
        Me.tbDelete = New System.Windows.Forms.ToolStripButton()
        Me.udMargin = New System.Windows.Forms.NumericUpDown()
        Me.tsMain.SuspendLayout()
        CType(Me.udMargin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'llMargin
        '
        Me.llMargin.AutoSize = True
        Me.llMargin.Location = New System.Drawing.Point(9, 49)
        Me.llMargin.Name = "llMargin"
        Me.llMargin.Size = New System.Drawing.Size(42, 14)
        Me.llMargin.TabIndex = 12
        Me.llMargin.Text = "Margin"
        '
        'tsMain
        '
        Me.tsMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tsMain.ClickThrough = True
        Me.tsMain.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbCancel, Me.tbDelete})
        Me.tsMain.Location = New System.Drawing.Point(0, 0)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Size = New System.Drawing.Size(179, 39)
        Me.tsMain.SuppressHighlighting = False
        Me.tsMain.TabIndex = 0
        Me.tsMain.TabStop = True
        Me.tsMain.Text = "tsMain"
        '
        'tbCancel
        '
        Me.tbCancel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tbCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbCancel.Image = CType(CustomisableResources.Cancel48x48, System.Drawing.Image)
        Me.tbCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbCancel.Margin = New System.Windows.Forms.Padding(0, 1, 5, 2)
        Me.tbCancel.Name = "tbCancel"
        Me.tbCancel.Size = New System.Drawing.Size(36, 36)
        '
        'tbDelete
        '
        Me.tbDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbDelete.Image = CType(CustomisableResources.Undo48x48, System.Drawing.Image)
        Me.tbDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbDelete.Name = "tbDelete"
        Me.tbDelete.Size = New System.Drawing.Size(36, 36)
        '
        'udMargin
        '
        Me.udMargin.DecimalPlaces = 2
        Me.udMargin.Location = New System.Drawing.Point(57, 47)
        Me.udMargin.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.udMargin.Minimum = New Decimal(New Integer() {5000, 0, 0, -2147483648})
        Me.udMargin.Name = "udMargin"
        Me.udMargin.Size = New System.Drawing.Size(72, 22)
        Me.udMargin.TabIndex = 18
        Me.udMargin.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'fmMoveVia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(179, 75)
        Me.ControlBox = False
        Me.Controls.Add(Me.udMargin)
        Me.Controls.Add(Me.tsMain)
        Me.Controls.Add(Me.llMargin)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "fmMoveVia"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Move Via Volume Margin"
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        CType(Me.udMargin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents llMargin As System.Windows.Forms.Label
    Friend WithEvents tsMain As Velvovex.A3DCommonUI.ARToolStrip
    Friend WithEvents tbCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents udMargin As System.Windows.Forms.NumericUpDown
End Class
