<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmAlignCADToMachine
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents tmrPulseBlob As System.Windows.Forms.Timer
	Public WithEvents lblInstructions As Velvovex.A3DCommonUI.ARLabel
	'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmAlignCADToMachine))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrPulseBlob = New System.Windows.Forms.Timer(Me.components)
        Me.lblInstructions = New Velvovex.A3DCommonUI.ARLabel()
        Me.pbx1 = New System.Windows.Forms.PictureBox()
        Me.pbSmiley = New System.Windows.Forms.PictureBox()
        Me.tsMain = New Velvovex.A3DCommonUI.ARToolStrip()
        Me.tbCancel = New System.Windows.Forms.ToolStripButton()
        Me.tbOK = New System.Windows.Forms.ToolStripButton()
        Me.tbPickPoints = New System.Windows.Forms.ToolStripButton()
        Me.tbSetComponentOrientation = New System.Windows.Forms.ToolStripButton()
        Me.tbSetTopFace = New System.Windows.Forms.ToolStripButton()
        Me.tbUseCADCoordinateSystem = New System.Windows.Forms.ToolStripButton()
        Me.pnArpnPanel1 = New Velvovex.A3DCommonUI.ARPanel()
        Me.pnControls = New Velvovex.A3DCommonUI.ARPanel()
        Me.pnBackground = New Velvovex.A3DCommonUI.ARPanel()
        CType(Me.pbx1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbSmiley, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsMain.SuspendLayout()
        Me.pnArpnPanel1.SuspendLayout()
        Me.pnControls.SuspendLayout()
        Me.pnBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'tmrPulseBlob
        '
        Me.tmrPulseBlob.Interval = 20
        '
        'lblInstructions
        '
        Me.lblInstructions.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Transparent
        Me.lblInstructions.ARForegroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Black
        Me.lblInstructions.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInstructions.Location = New System.Drawing.Point(7, 9)
        Me.lblInstructions.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInstructions.Size = New System.Drawing.Size(282, 225)
        Me.lblInstructions.TabIndex = 0
        Me.lblInstructions.Text = "Take a point on the Origin"
        '
        'pbx1
        '
        Me.pbx1.BackColor = System.Drawing.Color.Transparent
        Me.pbx1.Location = New System.Drawing.Point(17, 83)
        Me.pbx1.Margin = New System.Windows.Forms.Padding(2)
        Me.pbx1.Name = "pbx1"
        Me.pbx1.Size = New System.Drawing.Size(238, 148)
        Me.pbx1.TabIndex = 7
        Me.pbx1.TabStop = False
        '
        'pbSmiley
        '
        Me.pbSmiley.BackColor = System.Drawing.Color.Transparent
        Me.pbSmiley.Image = CType(resources.GetObject("pbSmiley.Image"), System.Drawing.Image)
        Me.pbSmiley.Location = New System.Drawing.Point(12, 9)
        Me.pbSmiley.Name = "pbSmiley"
        Me.pbSmiley.Size = New System.Drawing.Size(32, 32)
        Me.pbSmiley.TabIndex = 143
        Me.pbSmiley.TabStop = False
        Me.pbSmiley.Visible = False
        '
        'tsMain
        '
        Me.tsMain.ClickThrough = True
        Me.tsMain.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbCancel, Me.tbOK, Me.tbPickPoints, Me.tbSetComponentOrientation, Me.tbSetTopFace, Me.tbUseCADCoordinateSystem})
        Me.tsMain.Location = New System.Drawing.Point(0, 0)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Size = New System.Drawing.Size(335, 39)
        Me.tsMain.SuppressHighlighting = False
        Me.tsMain.TabIndex = 0
        Me.tsMain.TabStop = True
        Me.tsMain.Text = "tsMain"
        '
        'tbCancel
        '
        Me.tbCancel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tbCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbCancel.Image = CType(resources.GetObject("tbCancel.Image"), System.Drawing.Image)
        Me.tbCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbCancel.Margin = New System.Windows.Forms.Padding(5, 1, 5, 2)
        Me.tbCancel.Name = "tbCancel"
        Me.tbCancel.Size = New System.Drawing.Size(36, 36)
        '
        'tbOK
        '
        Me.tbOK.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tbOK.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbOK.Image = CType(resources.GetObject("tbOK.Image"), System.Drawing.Image)
        Me.tbOK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbOK.Name = "tbOK"
        Me.tbOK.Size = New System.Drawing.Size(36, 36)
        Me.tbOK.Visible = False
        '
        'tbPickPoints
        '
        Me.tbPickPoints.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbPickPoints.Image = My.Resources.CustomisableResources.FileNew48x48
        Me.tbPickPoints.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbPickPoints.Name = "tbPickPoints"
        Me.tbPickPoints.Size = New System.Drawing.Size(36, 36)
        '
        'tbSetComponentOrientation
        '
        Me.tbSetComponentOrientation.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbSetComponentOrientation.Image = My.Resources.CustomisableResources.TestPieceTop48x48
        Me.tbSetComponentOrientation.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbSetComponentOrientation.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSetComponentOrientation.Margin = New System.Windows.Forms.Padding(5, 1, 5, 2)
        Me.tbSetComponentOrientation.Name = "tbSetComponentOrientation"
        Me.tbSetComponentOrientation.Size = New System.Drawing.Size(52, 36)
        Me.tbSetComponentOrientation.ToolTipText = "Press to use the model view to set the alignment"
        '
        'tbSetTopFace
        '
        Me.tbSetTopFace.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbSetTopFace.Image = My.Resources.CustomisableResources.LookAtShape
        Me.tbSetTopFace.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSetTopFace.Name = "tbSetTopFace"
        Me.tbSetTopFace.Size = New System.Drawing.Size(36, 36)
        Me.tbSetTopFace.Text = "Set Top Face"
        Me.tbSetTopFace.ToolTipText = "Click on the face you want to look down at"
        '
        'tbUseCADCoordinateSystem
        '
        Me.tbUseCADCoordinateSystem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbUseCADCoordinateSystem.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbUseCADCoordinateSystem.Image = CType(resources.GetObject("tbUseCADCoordinateSystem.Image"), System.Drawing.Image)
        Me.tbUseCADCoordinateSystem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbUseCADCoordinateSystem.Name = "tbUseCADCoordinateSystem"
        Me.tbUseCADCoordinateSystem.Size = New System.Drawing.Size(37, 36)
        Me.tbUseCADCoordinateSystem.Text = "CAD"
        '
        'pnArpnPanel1
        '
        Me.pnArpnPanel1.Controls.Add(Me.pbx1)
        Me.pnArpnPanel1.Controls.Add(Me.pbSmiley)
        Me.pnArpnPanel1.Controls.Add(Me.lblInstructions)
        Me.pnArpnPanel1.Location = New System.Drawing.Point(10, 10)
        Me.pnArpnPanel1.Name = "pnArpnPanel1"
        Me.pnArpnPanel1.Size = New System.Drawing.Size(298, 241)
        Me.pnArpnPanel1.TabIndex = 0
        '
        'pnControls
        '
        Me.pnControls.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.BackColour
        Me.pnControls.Controls.Add(Me.pnArpnPanel1)
        Me.pnControls.Location = New System.Drawing.Point(10, 10)
        Me.pnControls.Name = "pnControls"
        Me.pnControls.Size = New System.Drawing.Size(317, 263)
        Me.pnControls.TabIndex = 0
        '
        'pnBackground
        '
        Me.pnBackground.Controls.Add(Me.pnControls)
        Me.pnBackground.Location = New System.Drawing.Point(0, 42)
        Me.pnBackground.Name = "pnBackground"
        Me.pnBackground.Size = New System.Drawing.Size(335, 346)
        Me.pnBackground.TabIndex = 1
        '
        'fmAlignCADToMachine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(335, 322)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnBackground)
        Me.Controls.Add(Me.tsMain)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 22)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fmAlignCADToMachine"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "X,Y Align"
        Me.UsableClientSize = New System.Drawing.Size(335, 283)
        CType(Me.pbx1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbSmiley, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.pnArpnPanel1.ResumeLayout(False)
        Me.pnControls.ResumeLayout(False)
        Me.pnBackground.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbx1 As System.Windows.Forms.PictureBox
	Friend WithEvents pbSmiley As System.Windows.Forms.PictureBox
	Friend WithEvents tsMain As Velvovex.A3DCommonUI.ARToolStrip
    Friend WithEvents tbCancel As System.Windows.Forms.ToolStripButton
	Friend WithEvents tbOK As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnArpnPanel1 As Velvovex.A3DCommonUI.ARPanel
    Friend WithEvents pnControls As Velvovex.A3DCommonUI.ARPanel
    Friend WithEvents pnBackground As Velvovex.A3DCommonUI.ARPanel
    Friend WithEvents tbPickPoints As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbSetComponentOrientation As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbSetTopFace As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbUseCADCoordinateSystem As System.Windows.Forms.ToolStripButton
#End Region 
End Class
