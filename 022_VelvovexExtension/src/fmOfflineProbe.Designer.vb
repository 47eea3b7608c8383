<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmOfflineProbe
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmOfflineProbe))
    Me.tsMain = New Velvovex.A3DCommonUI.ARToolStrip()
    Me.tbOK = New System.Windows.Forms.ToolStripButton()
    Me.tbCancel = New System.Windows.Forms.ToolStripButton()
    Me.tbAdd = New System.Windows.Forms.ToolStripButton()
    Me.pnAlignmentOptions = New Velvovex.A3DCommonUI.ARPanel()
    Me.txOtherComponents = New System.Windows.Forms.TextBox()
    Me.llOtherComponents = New System.Windows.Forms.Label()
    Me.llABAngle = New System.Windows.Forms.Label()
    Me.llBPos = New System.Windows.Forms.Label()
    Me.cbBPos = New System.Windows.Forms.ComboBox()
    Me.llAPos = New System.Windows.Forms.Label()
    Me.cbAPos = New System.Windows.Forms.ComboBox()
    Me.ckStarStylus = New System.Windows.Forms.CheckBox()
    Me.llProbeType = New System.Windows.Forms.Label()
    Me.cbProbeType = New System.Windows.Forms.ComboBox()
    Me.txStylusLength = New System.Windows.Forms.TextBox()
    Me.llStylusLength = New System.Windows.Forms.Label()
    Me.txStylusDiameter = New System.Windows.Forms.TextBox()
    Me.llStylusDiameter = New System.Windows.Forms.Label()
    Me.llProbeProperties = New System.Windows.Forms.Label()
    Me.txProbeName = New System.Windows.Forms.TextBox()
    Me.llProbeName = New System.Windows.Forms.Label()
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.tsMain.SuspendLayout
    Me.pnAlignmentOptions.SuspendLayout
    Me.SuspendLayout
    '
    'tsMain
    '
    Me.tsMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(219,Byte),Integer), CType(CType(255,Byte),Integer))
    Me.tsMain.ClickThrough = true
    Me.tsMain.Font = New System.Drawing.Font("Tahoma", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
    Me.tsMain.ImageScalingSize = New System.Drawing.Size(32, 32)
    Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbOK, Me.tbCancel, Me.tbAdd})
    Me.tsMain.Location = New System.Drawing.Point(0, 0)
    Me.tsMain.Name = "tsMain"
    Me.tsMain.Size = New System.Drawing.Size(544, 39)
    Me.tsMain.SuppressHighlighting = false
    Me.tsMain.TabIndex = 0
    Me.tsMain.TabStop = true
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
    Me.tbCancel.Text = "Cancel"
    '
    'tbAdd
    '
    Me.tbAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tbAdd.Image = CustomisableResources.Add32x32
    Me.tbAdd.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tbAdd.Name = "tbAdd"
    Me.tbAdd.Size = New System.Drawing.Size(36, 36)
    '
    'pnAlignmentOptions
    '
    Me.pnAlignmentOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
    Me.pnAlignmentOptions.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Default
    Me.pnAlignmentOptions.Controls.Add(Me.txOtherComponents)
    Me.pnAlignmentOptions.Controls.Add(Me.llOtherComponents)
    Me.pnAlignmentOptions.Controls.Add(Me.llABAngle)
    Me.pnAlignmentOptions.Controls.Add(Me.llBPos)
    Me.pnAlignmentOptions.Controls.Add(Me.cbBPos)
    Me.pnAlignmentOptions.Controls.Add(Me.llAPos)
    Me.pnAlignmentOptions.Controls.Add(Me.cbAPos)
    Me.pnAlignmentOptions.Controls.Add(Me.ckStarStylus)
    Me.pnAlignmentOptions.Controls.Add(Me.llProbeType)
    Me.pnAlignmentOptions.Controls.Add(Me.cbProbeType)
    Me.pnAlignmentOptions.Controls.Add(Me.txStylusLength)
    Me.pnAlignmentOptions.Controls.Add(Me.llStylusLength)
    Me.pnAlignmentOptions.Controls.Add(Me.txStylusDiameter)
    Me.pnAlignmentOptions.Controls.Add(Me.llStylusDiameter)
    Me.pnAlignmentOptions.Controls.Add(Me.llProbeProperties)
    Me.pnAlignmentOptions.Controls.Add(Me.txProbeName)
    Me.pnAlignmentOptions.Controls.Add(Me.llProbeName)
    Me.pnAlignmentOptions.Location = New System.Drawing.Point(2, 45)
    Me.pnAlignmentOptions.Name = "pnAlignmentOptions"
    Me.pnAlignmentOptions.Size = New System.Drawing.Size(541, 184)
    Me.pnAlignmentOptions.TabIndex = 8
    '
    'txOtherComponents
    '
    Me.txOtherComponents.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
    Me.txOtherComponents.Location = New System.Drawing.Point(208, 147)
    Me.txOtherComponents.MaxLength = 128
    Me.txOtherComponents.Name = "txOtherComponents"
    Me.txOtherComponents.Size = New System.Drawing.Size(317, 22)
    Me.txOtherComponents.TabIndex = 22
    '
    'llOtherComponents
    '
    Me.llOtherComponents.AutoSize = true
    Me.llOtherComponents.Location = New System.Drawing.Point(10, 151)
    Me.llOtherComponents.Name = "llOtherComponents"
    Me.llOtherComponents.Size = New System.Drawing.Size(112, 14)
    Me.llOtherComponents.TabIndex = 23
    Me.llOtherComponents.Text = "Other Components"
    '
    'llABAngle
    '
    Me.llABAngle.AutoSize = true
    Me.llABAngle.Location = New System.Drawing.Point(10, 126)
    Me.llABAngle.Name = "llABAngle"
    Me.llABAngle.Size = New System.Drawing.Size(101, 14)
    Me.llABAngle.TabIndex = 21
    Me.llABAngle.Text = "Probehead Index"
    '
    'llBPos
    '
    Me.llBPos.AutoSize = true
    Me.llBPos.Font = New System.Drawing.Font("Tahoma", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.llBPos.Location = New System.Drawing.Point(283, 126)
    Me.llBPos.Name = "llBPos"
    Me.llBPos.Size = New System.Drawing.Size(14, 14)
    Me.llBPos.TabIndex = 20
    Me.llBPos.Text = "B"
    '
    'cbBPos
    '
    Me.cbBPos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cbBPos.Font = New System.Drawing.Font("Tahoma", 9!)
    Me.cbBPos.FormattingEnabled = true
    Me.cbBPos.Location = New System.Drawing.Point(301, 122)
    Me.cbBPos.MinimumSize = New System.Drawing.Size(30, 0)
    Me.cbBPos.Name = "cbBPos"
    Me.cbBPos.Size = New System.Drawing.Size(64, 22)
    Me.cbBPos.TabIndex = 19
    '
    'llAPos
    '
    Me.llAPos.AutoSize = true
    Me.llAPos.Font = New System.Drawing.Font("Tahoma", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.llAPos.Location = New System.Drawing.Point(187, 126)
    Me.llAPos.Name = "llAPos"
    Me.llAPos.Size = New System.Drawing.Size(15, 14)
    Me.llAPos.TabIndex = 18
    Me.llAPos.Text = "A"
    '
    'cbAPos
    '
    Me.cbAPos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cbAPos.Font = New System.Drawing.Font("Tahoma", 9!)
    Me.cbAPos.FormattingEnabled = true
    Me.cbAPos.Location = New System.Drawing.Point(208, 122)
    Me.cbAPos.MinimumSize = New System.Drawing.Size(30, 0)
    Me.cbAPos.Name = "cbAPos"
    Me.cbAPos.Size = New System.Drawing.Size(64, 22)
    Me.cbAPos.TabIndex = 17
    '
    'ckStarStylus
    '
    Me.ckStarStylus.AutoSize = true
    Me.ckStarStylus.Location = New System.Drawing.Point(375, 49)
    Me.ckStarStylus.Name = "ckStarStylus"
    Me.ckStarStylus.Size = New System.Drawing.Size(48, 18)
    Me.ckStarStylus.TabIndex = 1
    Me.ckStarStylus.Text = "Star"
    Me.ckStarStylus.UseVisualStyleBackColor = true
    '
    'llProbeType
    '
    Me.llProbeType.AutoSize = true
    Me.llProbeType.Location = New System.Drawing.Point(10, 51)
    Me.llProbeType.Name = "llProbeType"
    Me.llProbeType.Size = New System.Drawing.Size(71, 14)
    Me.llProbeType.TabIndex = 16
    Me.llProbeType.Text = "Probe Type"
    '
    'cbProbeType
    '
    Me.cbProbeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cbProbeType.FormattingEnabled = true
    Me.cbProbeType.Location = New System.Drawing.Point(208, 47)
    Me.cbProbeType.Name = "cbProbeType"
    Me.cbProbeType.Size = New System.Drawing.Size(151, 22)
    Me.cbProbeType.TabIndex = 0
    '
    'txStylusLength
    '
    Me.txStylusLength.Location = New System.Drawing.Point(208, 97)
    Me.txStylusLength.MaxLength = 6
    Me.txStylusLength.Name = "txStylusLength"
    Me.txStylusLength.Size = New System.Drawing.Size(43, 22)
    Me.txStylusLength.TabIndex = 4
    Me.txStylusLength.Text = "20"
    '
    'llStylusLength
    '
    Me.llStylusLength.AutoSize = true
    Me.llStylusLength.Location = New System.Drawing.Point(10, 101)
    Me.llStylusLength.Name = "llStylusLength"
    Me.llStylusLength.Size = New System.Drawing.Size(82, 14)
    Me.llStylusLength.TabIndex = 13
    Me.llStylusLength.Text = "Stylus Length"
    '
    'txStylusDiameter
    '
    Me.txStylusDiameter.Location = New System.Drawing.Point(208, 72)
    Me.txStylusDiameter.MaxLength = 6
    Me.txStylusDiameter.Name = "txStylusDiameter"
    Me.txStylusDiameter.Size = New System.Drawing.Size(43, 22)
    Me.txStylusDiameter.TabIndex = 3
    Me.txStylusDiameter.Text = "1.0"
    '
    'llStylusDiameter
    '
    Me.llStylusDiameter.AutoSize = true
    Me.llStylusDiameter.Location = New System.Drawing.Point(10, 76)
    Me.llStylusDiameter.Name = "llStylusDiameter"
    Me.llStylusDiameter.Size = New System.Drawing.Size(92, 14)
    Me.llStylusDiameter.TabIndex = 6
    Me.llStylusDiameter.Text = "Stylus Diameter"
    '
    'llProbeProperties
    '
    Me.llProbeProperties.AutoSize = true
    Me.llProbeProperties.BackColor = System.Drawing.Color.Transparent
    Me.llProbeProperties.ForeColor = System.Drawing.Color.DarkBlue
    Me.llProbeProperties.Location = New System.Drawing.Point(8, 3)
    Me.llProbeProperties.Name = "llProbeProperties"
    Me.llProbeProperties.Size = New System.Drawing.Size(98, 14)
    Me.llProbeProperties.TabIndex = 4
    Me.llProbeProperties.Text = "Probe Properties"
    '
    'txProbeName
    '
    Me.txProbeName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
    Me.txProbeName.Location = New System.Drawing.Point(208, 22)
    Me.txProbeName.MaxLength = 256
    Me.txProbeName.Name = "txProbeName"
    Me.txProbeName.Size = New System.Drawing.Size(317, 22)
    Me.txProbeName.TabIndex = 2
    Me.txProbeName.Text = "New Probe"
    '
    'llProbeName
    '
    Me.llProbeName.AutoSize = true
    Me.llProbeName.Location = New System.Drawing.Point(10, 26)
    Me.llProbeName.Name = "llProbeName"
    Me.llProbeName.Size = New System.Drawing.Size(74, 14)
    Me.llProbeName.TabIndex = 4
    Me.llProbeName.Text = "Probe Name"
    '
    'fmOfflineProbe
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(7!, 14!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(544, 233)
    Me.ControlBox = false
    Me.Controls.Add(Me.tsMain)
    Me.Controls.Add(Me.pnAlignmentOptions)
    Me.Font = New System.Drawing.Font("Tahoma", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.ForeColor = System.Drawing.Color.Black
    Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
    Me.Location = New System.Drawing.Point(0, 0)
    Me.MinimumSize = New System.Drawing.Size(560, 272)
    Me.Name = "fmOfflineProbe"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "MSG_CAD_Probe_Manager"
    Me.UsableClientSize = New System.Drawing.Size(544, 194)
    Me.tsMain.ResumeLayout(false)
    Me.tsMain.PerformLayout
    Me.pnAlignmentOptions.ResumeLayout(false)
    Me.pnAlignmentOptions.PerformLayout
    Me.ResumeLayout(false)
    Me.PerformLayout

End Sub
  Friend WithEvents pnAlignmentOptions As Velvovex.A3DCommonUI.ARPanel
  Friend WithEvents llProbeProperties As System.Windows.Forms.Label
  Friend WithEvents txProbeName As System.Windows.Forms.TextBox
  Friend WithEvents llProbeName As System.Windows.Forms.Label
  Friend WithEvents tsMain As Velvovex.A3DCommonUI.ARToolStrip
  Friend WithEvents tbOK As System.Windows.Forms.ToolStripButton
  Friend WithEvents tbCancel As System.Windows.Forms.ToolStripButton
  Friend WithEvents txStylusDiameter As TextBox
  Friend WithEvents llStylusDiameter As Label
  Friend WithEvents txStylusLength As TextBox
  Friend WithEvents llStylusLength As Label
  Friend WithEvents tbAdd As ToolStripButton
  Friend WithEvents llProbeType As Label
  Friend WithEvents cbProbeType As ComboBox
  Friend WithEvents ckStarStylus As CheckBox
  Friend WithEvents llABAngle As Label
  Friend WithEvents llBPos As Label
  Friend WithEvents cbBPos As ComboBox
  Friend WithEvents llAPos As Label
  Friend WithEvents cbAPos As ComboBox
  Friend WithEvents txOtherComponents As TextBox
  Friend WithEvents llOtherComponents As Label
  Friend WithEvents ToolTip1 As ToolTip
End Class
