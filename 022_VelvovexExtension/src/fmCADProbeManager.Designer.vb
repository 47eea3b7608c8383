<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmCADProbeManager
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmCADProbeManager))
        Me.tsMain = New Velvovex.A3DCommonUI.ARToolStrip()
        Me.tbOK = New System.Windows.Forms.ToolStripButton()
        Me.tbAdd = New System.Windows.Forms.ToolStripButton()
        Me.tbDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbReset = New System.Windows.Forms.ToolStripButton()
        Me.tbFileManager = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tbImportProbes = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbExportProbes = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tlOfflineModeMsg = New System.Windows.Forms.ToolStripLabel()
        Me.tbProbeManager = New System.Windows.Forms.ToolStripButton()
        Me.lvProbes = New System.Windows.Forms.ListView()
        Me.cmProbes = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miSetActiveProbe = New System.Windows.Forms.ToolStripMenuItem()
        Me.miDeleteProbe = New System.Windows.Forms.ToolStripMenuItem()
        Me.ilProbeList = New System.Windows.Forms.ImageList(Me.components)
        Me.tsMain.SuspendLayout()
        Me.cmProbes.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsMain
        '
        Me.tsMain.ClickThrough = True
        Me.tsMain.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbOK, Me.tbAdd, Me.tbDelete, Me.ToolStripSeparator1, Me.tbReset, Me.tbFileManager, Me.ToolStripSeparator2, Me.tlOfflineModeMsg, Me.tbProbeManager})
        Me.tsMain.Location = New System.Drawing.Point(0, 0)
        Me.tsMain.Margin = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Size = New System.Drawing.Size(775, 39)
        Me.tsMain.SuppressHighlighting = False
        Me.tsMain.TabIndex = 1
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
        '
        'tbAdd
        '
        Me.tbAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbAdd.Image = CustomisableResources.Add32x32
        Me.tbAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbAdd.Name = "tbAdd"
        Me.tbAdd.Size = New System.Drawing.Size(36, 36)
        '
        'tbDelete
        '
        Me.tbDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbDelete.Image = CustomisableResources.Delete48x48
        Me.tbDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbDelete.Name = "tbDelete"
        Me.tbDelete.Size = New System.Drawing.Size(36, 36)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'tbReset
        '
        Me.tbReset.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbReset.Image = CustomisableResources.Refresh48x48
        Me.tbReset.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbReset.Name = "tbReset"
        Me.tbReset.Size = New System.Drawing.Size(36, 36)
        '
        'tbFileManager
        '
        Me.tbFileManager.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbFileManager.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbImportProbes, Me.tbExportProbes})
        Me.tbFileManager.Image = CustomisableResources.FileManager32x32
        Me.tbFileManager.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbFileManager.Name = "tbFileManager"
        Me.tbFileManager.Size = New System.Drawing.Size(45, 36)
        Me.tbFileManager.ToolTipText = "Save or Load Probe List"
        '
        'tbImportProbes
        '
        Me.tbImportProbes.Image = CustomisableResources.ImportProbes48x48
        Me.tbImportProbes.Name = "tbImportProbes"
        Me.tbImportProbes.Size = New System.Drawing.Size(158, 38)
        Me.tbImportProbes.Text = "MSG_Import"
        '
        'tbExportProbes
        '
        Me.tbExportProbes.Image = CustomisableResources.ExportProbes48x48
        Me.tbExportProbes.Name = "tbExportProbes"
        Me.tbExportProbes.Size = New System.Drawing.Size(158, 38)
        Me.tbExportProbes.Text = "MSG_Export"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'tlOfflineModeMsg
        '
        Me.tlOfflineModeMsg.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlOfflineModeMsg.ForeColor = System.Drawing.Color.Red
        Me.tlOfflineModeMsg.Margin = New System.Windows.Forms.Padding(10, 1, 6, 2)
        Me.tlOfflineModeMsg.Name = "tlOfflineModeMsg"
        Me.tlOfflineModeMsg.Size = New System.Drawing.Size(336, 36)
        Me.tlOfflineModeMsg.Text = "Not in offline mode, please use the machine probe manager"
        '
        'tbProbeManager
        '
        Me.tbProbeManager.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbProbeManager.Image = CustomisableResources.ProbeSetup48x48
        Me.tbProbeManager.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbProbeManager.Name = "tbProbeManager"
        Me.tbProbeManager.Size = New System.Drawing.Size(36, 36)
        Me.tbProbeManager.Text = "Show Probe Manager"
        '
        'lvProbes
        '
        Me.lvProbes.BackColor = System.Drawing.SystemColors.Info
        Me.lvProbes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvProbes.ContextMenuStrip = Me.cmProbes
        Me.lvProbes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvProbes.FullRowSelect = True
        Me.lvProbes.GridLines = True
        Me.lvProbes.HideSelection = False
        Me.lvProbes.Location = New System.Drawing.Point(0, 39)
        Me.lvProbes.Name = "lvProbes"
        Me.lvProbes.Size = New System.Drawing.Size(775, 235)
        Me.lvProbes.SmallImageList = Me.ilProbeList
        Me.lvProbes.TabIndex = 2
        Me.lvProbes.UseCompatibleStateImageBehavior = False
        Me.lvProbes.View = System.Windows.Forms.View.Details
        '
        'cmProbes
        '
        Me.cmProbes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miSetActiveProbe, Me.miDeleteProbe})
        Me.cmProbes.Name = "cmProbes"
        Me.cmProbes.Size = New System.Drawing.Size(148, 48)
        '
        'miSetActiveProbe
        '
        Me.miSetActiveProbe.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.miSetActiveProbe.Name = "miSetActiveProbe"
        Me.miSetActiveProbe.Size = New System.Drawing.Size(147, 22)
        Me.miSetActiveProbe.Text = "Make Current"
        '
        'miDeleteProbe
        '
        Me.miDeleteProbe.Name = "miDeleteProbe"
        Me.miDeleteProbe.Size = New System.Drawing.Size(147, 22)
        Me.miDeleteProbe.Text = "Delete"
        '
        'ilProbeList
        '
        ' The image stream art is missing: blank images stand in for the two stylus balls.
        Me.ilProbeList.Images.AddRange({New Bitmap(16, 16), New Bitmap(16, 16)})
        Me.ilProbeList.TransparentColor = System.Drawing.Color.Transparent
        Me.ilProbeList.Images.SetKeyName(0, "StylusBallGrey.png")
        Me.ilProbeList.Images.SetKeyName(1, "StylusBallGreen.png")
        '
        'fmCADProbeManager
        '
        Me.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Toolbar
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(775, 274)
        Me.ControlBox = False
        Me.Controls.Add(Me.lvProbes)
        Me.Controls.Add(Me.tsMain)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "fmCADProbeManager"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MSG_CAD_Probe_Manager"
        Me.UsableClientSize = New System.Drawing.Size(775, 211)
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.cmProbes.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsMain As Velvovex.A3DCommonUI.ARToolStrip
    Friend WithEvents tbOK As System.Windows.Forms.ToolStripButton
    Friend WithEvents lvProbes As System.Windows.Forms.ListView
    Friend WithEvents tbAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbReset As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ilProbeList As System.Windows.Forms.ImageList
    Friend WithEvents cmProbes As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miSetActiveProbe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miDeleteProbe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlOfflineModeMsg As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tbProbeManager As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbFileManager As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tbImportProbes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbExportProbes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
End Class
