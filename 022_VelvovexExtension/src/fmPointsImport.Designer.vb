<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmPointsImport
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
    Me.components = New System.ComponentModel.Container()
    Me.tsMain = New Velvovex.A3DCommonUI.ARToolStrip()
    Me.tbShowPoints = New System.Windows.Forms.ToolStripButton()
    Me.tbOK = New System.Windows.Forms.ToolStripButton()
    Me.tbCancel = New System.Windows.Forms.ToolStripButton()
    Me.tbSnapToModel = New System.Windows.Forms.ToolStripButton()
    Me.txFilename = New System.Windows.Forms.TextBox()
    Me.llFilename = New System.Windows.Forms.Label()
    Me.cmCopy = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.miCopyComponent = New System.Windows.Forms.ToolStripMenuItem()
    Me.miCopyCAD = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.bnBrowse = New System.Windows.Forms.Button()
    Me.Panel1 = New System.Windows.Forms.Panel()
    Me.txPointsInfo = New System.Windows.Forms.Label()
    Me.tsMain.SuspendLayout()
    Me.cmCopy.SuspendLayout()
    Me.Panel1.SuspendLayout()
    Me.SuspendLayout()
    '
    'tsMain
    '
    Me.tsMain.ClickThrough = True
    Me.tsMain.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
    Me.tsMain.ImageScalingSize = New System.Drawing.Size(32, 32)
    Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbShowPoints, Me.tbOK, Me.tbCancel, Me.tbSnapToModel})
    Me.tsMain.Location = New System.Drawing.Point(0, 0)
    Me.tsMain.Name = "tsMain"
    Me.tsMain.Size = New System.Drawing.Size(499, 39)
    Me.tsMain.SuppressHighlighting = False
    Me.tsMain.TabIndex = 0
    Me.tsMain.TabStop = True
    Me.tsMain.Text = "tsMain"
    '
    'tbShowPoints
    '
    Me.tbShowPoints.CheckOnClick = True
    Me.tbShowPoints.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbShowPoints.Image = Global.Velvovex.Extension.My.Resources.CustomisableResources.CADWithPoints48x48
    Me.tbShowPoints.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tbShowPoints.Margin = New System.Windows.Forms.Padding(5, 1, 5, 2)
    Me.tbShowPoints.Name = "tbShowPoints"
    Me.tbShowPoints.Size = New System.Drawing.Size(36, 36)
    Me.tbShowPoints.Text = "MSG_Show_Points"
    '
    'tbOK
    '
    Me.tbOK.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
    Me.tbOK.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbOK.Image = Global.Velvovex.Extension.My.Resources.CustomisableResources.OK48x48
    Me.tbOK.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tbOK.Margin = New System.Windows.Forms.Padding(0, 1, 5, 2)
    Me.tbOK.Name = "tbOK"
    Me.tbOK.Size = New System.Drawing.Size(36, 36)
    Me.tbOK.Text = "MSG_Create_points_and_close"
    '
    'tbCancel
    '
    Me.tbCancel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
    Me.tbCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbCancel.Image = Global.Velvovex.Extension.My.Resources.CustomisableResources.Cancel48x48
    Me.tbCancel.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tbCancel.Margin = New System.Windows.Forms.Padding(0, 1, 5, 2)
    Me.tbCancel.Name = "tbCancel"
    Me.tbCancel.Size = New System.Drawing.Size(36, 36)
    '
    'tbSnapToModel
    '
    Me.tbSnapToModel.CheckOnClick = True
    Me.tbSnapToModel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbSnapToModel.Image = Global.Velvovex.Extension.My.Resources.CustomisableResources.Snap32x32
    Me.tbSnapToModel.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tbSnapToModel.Margin = New System.Windows.Forms.Padding(0, 1, 5, 2)
    Me.tbSnapToModel.Name = "tbSnapToModel"
    Me.tbSnapToModel.Size = New System.Drawing.Size(36, 36)
    Me.tbSnapToModel.Text = "MSG_Snap_to_model"
    '
    'txFilename
    '
    Me.txFilename.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txFilename.Location = New System.Drawing.Point(13, 32)
    Me.txFilename.Name = "txFilename"
    Me.txFilename.Size = New System.Drawing.Size(413, 22)
    Me.txFilename.TabIndex = 7
    '
    'llFilename
    '
    Me.llFilename.AutoSize = True
    Me.llFilename.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.llFilename.ForeColor = System.Drawing.Color.DarkBlue
    Me.llFilename.Location = New System.Drawing.Point(12, 15)
    Me.llFilename.Name = "llFilename"
    Me.llFilename.Size = New System.Drawing.Size(85, 14)
    Me.llFilename.TabIndex = 2
    Me.llFilename.Text = "MSG_Filename"
    '
    'cmCopy
    '
    Me.cmCopy.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miCopyComponent, Me.miCopyCAD})
    Me.cmCopy.Name = "cmCopyPaste"
    Me.cmCopy.Size = New System.Drawing.Size(233, 48)
    '
    'miCopyComponent
    '
    Me.miCopyComponent.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.miCopyComponent.Image = Global.Velvovex.Extension.My.Resources.CustomisableResources.WPC48x48
    Me.miCopyComponent.Name = "miCopyComponent"
    Me.miCopyComponent.Size = New System.Drawing.Size(232, 22)
    Me.miCopyComponent.Text = "Copy Component Coordinate"
    '
    'miCopyCAD
    '
    Me.miCopyCAD.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.miCopyCAD.Image = Global.Velvovex.Extension.My.Resources.CustomisableResources.CAD1
    Me.miCopyCAD.Name = "miCopyCAD"
    Me.miCopyCAD.Size = New System.Drawing.Size(232, 22)
    Me.miCopyCAD.Text = "Copy CAD Coordinate"
    '
    'bnBrowse
    '
    Me.bnBrowse.Location = New System.Drawing.Point(432, 31)
    Me.bnBrowse.Name = "bnBrowse"
    Me.bnBrowse.Size = New System.Drawing.Size(53, 23)
    Me.bnBrowse.TabIndex = 8
    Me.bnBrowse.Text = "..."
    Me.bnBrowse.UseVisualStyleBackColor = True
    '
    'Panel1
    '
    Me.Panel1.Controls.Add(Me.txPointsInfo)
    Me.Panel1.Controls.Add(Me.llFilename)
    Me.Panel1.Controls.Add(Me.txFilename)
    Me.Panel1.Controls.Add(Me.bnBrowse)
    Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Panel1.Location = New System.Drawing.Point(0, 39)
    Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
    Me.Panel1.MinimumSize = New System.Drawing.Size(494, 60)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(499, 72)
    Me.Panel1.TabIndex = 9
    '
    'txPointsInfo
    '
    Me.txPointsInfo.Location = New System.Drawing.Point(254, 15)
    Me.txPointsInfo.Name = "txPointsInfo"
    Me.txPointsInfo.Size = New System.Drawing.Size(233, 13)
    Me.txPointsInfo.TabIndex = 10
    Me.txPointsInfo.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'fmPointsImport
    '
    Me.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.White
    Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(499, 111)
    Me.ContextMenuStrip = Me.cmCopy
    Me.ControlBox = False
    Me.Controls.Add(Me.Panel1)
    Me.Controls.Add(Me.tsMain)
    Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
    Me.Location = New System.Drawing.Point(0, 0)
    Me.MinimumSize = New System.Drawing.Size(515, 150)
    Me.Name = "fmPointsImport"
    Me.Text = "MSG_Import_Points"
    Me.UsableClientSize = New System.Drawing.Size(499, 48)
    Me.tsMain.ResumeLayout(False)
    Me.tsMain.PerformLayout()
    Me.cmCopy.ResumeLayout(False)
    Me.Panel1.ResumeLayout(False)
    Me.Panel1.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents tsMain As Velvovex.A3DCommonUI.ARToolStrip
  Friend WithEvents tbCancel As System.Windows.Forms.ToolStripButton
  Friend WithEvents txFilename As System.Windows.Forms.TextBox
  Friend WithEvents llFilename As System.Windows.Forms.Label
  Friend WithEvents cmCopy As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents miCopyCAD As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents miCopyComponent As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
  Friend WithEvents bnBrowse As System.Windows.Forms.Button
  Friend WithEvents tbShowPoints As System.Windows.Forms.ToolStripButton
  Friend WithEvents tbOK As System.Windows.Forms.ToolStripButton
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents txPointsInfo As System.Windows.Forms.Label
  Friend WithEvents tbSnapToModel As System.Windows.Forms.ToolStripButton
End Class
