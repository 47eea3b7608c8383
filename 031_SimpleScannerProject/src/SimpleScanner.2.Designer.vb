Partial Class SimpleScanner
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.QueueMoves = New System.Windows.Forms.CheckBox
		Me.Frame6 = New System.Windows.Forms.GroupBox
		Me.txtFlyRadius = New System.Windows.Forms.TextBox
		Me.cmbBlendMode = New System.Windows.Forms.ComboBox
		Me.Label10 = New System.Windows.Forms.Label
		Me.Label8 = New System.Windows.Forms.Label
		Me.Frame4 = New System.Windows.Forms.GroupBox
		Me.txtTolerance = New System.Windows.Forms.TextBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.Frame3 = New System.Windows.Forms.GroupBox
		Me.EndParam = New System.Windows.Forms.TextBox
		Me.ntimes = New System.Windows.Forms.TextBox
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me.ScanBlend = New System.Windows.Forms.Button
		Me.ScanLine = New System.Windows.Forms.Button
		Me.ScanCircleYZ = New System.Windows.Forms.Button
		Me.ScanCircleXY = New System.Windows.Forms.Button
		Me.ScanUnknownSphere = New System.Windows.Forms.Button
		Me.ScanUnknownPlane = New System.Windows.Forms.Button
		Me.ScanUnknownCylinder = New System.Windows.Forms.Button
		Me.TeachUnknownPlane = New System.Windows.Forms.Button
		Me.fraSpeeds = New System.Windows.Forms.GroupBox
		Me.DataSpacing = New System.Windows.Forms.TextBox
		Me.txtSpeedScan = New System.Windows.Forms.TextBox
		Me.txtSpeedJoystick = New System.Windows.Forms.TextBox
		Me.txtSpeedProbe = New System.Windows.Forms.TextBox
		Me.txtSpeed = New System.Windows.Forms.TextBox
		Me.Label7 = New System.Windows.Forms.Label
		Me.Label9 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.TeachUnknownCylinder = New System.Windows.Forms.Button
		Me.TeachUnknownShpere = New System.Windows.Forms.Button
		Me.TeachCircleXY = New System.Windows.Forms.Button
		Me.TeachCircleYZ = New System.Windows.Forms.Button
		Me.TeachLine = New System.Windows.Forms.Button
		Me.TeachBlend = New System.Windows.Forms.Button
		Me.Frame5 = New System.Windows.Forms.GroupBox
		Me.txtScanCalibrationFile = New System.Windows.Forms.TextBox
		Me.txtProbeTipDiam = New System.Windows.Forms.TextBox
		Me.txtCalSphereDiam = New System.Windows.Forms.TextBox
		Me._txtCalSphereApproachIJK_2 = New System.Windows.Forms.TextBox
		Me._txtCalSphereApproachIJK_1 = New System.Windows.Forms.TextBox
		Me._txtCalSphereApproachIJK_0 = New System.Windows.Forms.TextBox
		Me._txtStemIJK_2 = New System.Windows.Forms.TextBox
		Me._txtStemIJK_1 = New System.Windows.Forms.TextBox
		Me._txtStemIJK_0 = New System.Windows.Forms.TextBox
		Me.txtStemDiam = New System.Windows.Forms.TextBox
		Me.cmdScanCalibrate = New System.Windows.Forms.Button
		Me.cmdScanSelect = New System.Windows.Forms.Button
		Me.cmdScanClear = New System.Windows.Forms.Button
		Me.txtScanCalibrationFilePath = New System.Windows.Forms.TextBox
		Me.Label19 = New System.Windows.Forms.Label
		Me.Label20 = New System.Windows.Forms.Label
		Me.Label21 = New System.Windows.Forms.Label
		Me.Label24 = New System.Windows.Forms.Label
		Me.Label26 = New System.Windows.Forms.Label
		Me.txtScanData = New System.Windows.Forms.TextBox
		Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.cmdReset = New System.Windows.Forms.Button
		Me.txtStatus = New System.Windows.Forms.TextBox
		Me.txtCalSphereApproachIJK = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
		Me.txtStemIJK = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
		Me.DatumButton = New System.Windows.Forms.Button
		Me.Frame6.SuspendLayout()
		Me.Frame4.SuspendLayout()
		Me.Frame3.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.fraSpeeds.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.Frame5.SuspendLayout()
		CType(Me.txtCalSphereApproachIJK, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtStemIJK, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'QueueMoves
		'
		Me.QueueMoves.BackColor = System.Drawing.SystemColors.Control
		Me.QueueMoves.Cursor = System.Windows.Forms.Cursors.Default
		Me.QueueMoves.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.QueueMoves.ForeColor = System.Drawing.SystemColors.ControlText
		Me.QueueMoves.Location = New System.Drawing.Point(325, 281)
		Me.QueueMoves.Name = "QueueMoves"
		Me.QueueMoves.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.QueueMoves.Size = New System.Drawing.Size(65, 17)
		Me.QueueMoves.TabIndex = 62
		Me.QueueMoves.Text = "Queue"
		Me.QueueMoves.UseVisualStyleBackColor = False
		'
		'Frame6
		'
		Me.Frame6.BackColor = System.Drawing.SystemColors.Control
		Me.Frame6.Controls.Add(Me.txtFlyRadius)
		Me.Frame6.Controls.Add(Me.cmbBlendMode)
		Me.Frame6.Controls.Add(Me.Label10)
		Me.Frame6.Controls.Add(Me.Label8)
		Me.Frame6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame6.Location = New System.Drawing.Point(8, 328)
		Me.Frame6.Name = "Frame6"
		Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame6.Size = New System.Drawing.Size(297, 57)
		Me.Frame6.TabIndex = 59
		Me.Frame6.TabStop = False
		Me.Frame6.Text = "Blending"
		'
		'txtFlyRadius
		'
		Me.txtFlyRadius.AcceptsReturn = True
		Me.txtFlyRadius.BackColor = System.Drawing.SystemColors.Window
		Me.txtFlyRadius.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtFlyRadius.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtFlyRadius.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFlyRadius.Location = New System.Drawing.Point(248, 24)
		Me.txtFlyRadius.MaxLength = 0
		Me.txtFlyRadius.Name = "txtFlyRadius"
		Me.txtFlyRadius.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtFlyRadius.Size = New System.Drawing.Size(33, 20)
		Me.txtFlyRadius.TabIndex = 61
		Me.txtFlyRadius.Text = "1"
		Me.txtFlyRadius.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'cmbBlendMode
		'
		Me.cmbBlendMode.BackColor = System.Drawing.SystemColors.Window
		Me.cmbBlendMode.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbBlendMode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbBlendMode.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbBlendMode.Location = New System.Drawing.Point(56, 24)
		Me.cmbBlendMode.Name = "cmbBlendMode"
		Me.cmbBlendMode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbBlendMode.Size = New System.Drawing.Size(121, 22)
		Me.cmbBlendMode.TabIndex = 60
		Me.cmbBlendMode.Text = "None"
		'
		'Label10
		'
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(192, 27)
		Me.Label10.Name = "Label10"
		Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label10.Size = New System.Drawing.Size(49, 17)
		Me.Label10.TabIndex = 64
		Me.Label10.Text = "Radius"
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(8, 26)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(49, 17)
		Me.Label8.TabIndex = 63
		Me.Label8.Text = "Mode"
		'
		'Frame4
		'
		Me.Frame4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame4.Controls.Add(Me.txtTolerance)
		Me.Frame4.Controls.Add(Me.Label1)
		Me.Frame4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame4.Location = New System.Drawing.Point(8, 256)
		Me.Frame4.Name = "Frame4"
		Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame4.Size = New System.Drawing.Size(145, 73)
		Me.Frame4.TabIndex = 55
		Me.Frame4.TabStop = False
		Me.Frame4.Text = "Make Contact"
		'
		'txtTolerance
		'
		Me.txtTolerance.AcceptsReturn = True
		Me.txtTolerance.BackColor = System.Drawing.SystemColors.Window
		Me.txtTolerance.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtTolerance.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtTolerance.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtTolerance.Location = New System.Drawing.Point(96, 24)
		Me.txtTolerance.MaxLength = 0
		Me.txtTolerance.Name = "txtTolerance"
		Me.txtTolerance.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtTolerance.Size = New System.Drawing.Size(33, 20)
		Me.txtTolerance.TabIndex = 56
		Me.txtTolerance.Text = "0.5"
		Me.txtTolerance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(16, 26)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(55, 14)
		Me.Label1.TabIndex = 57
		Me.Label1.Text = "Tolerance"
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.EndParam)
		Me.Frame3.Controls.Add(Me.ntimes)
		Me.Frame3.Controls.Add(Me.Label3)
		Me.Frame3.Controls.Add(Me.Label4)
		Me.Frame3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(160, 256)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame3.Size = New System.Drawing.Size(145, 73)
		Me.Frame3.TabIndex = 48
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Unknown End"
		'
		'EndParam
		'
		Me.EndParam.AcceptsReturn = True
		Me.EndParam.BackColor = System.Drawing.SystemColors.Window
		Me.EndParam.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.EndParam.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.EndParam.ForeColor = System.Drawing.SystemColors.WindowText
		Me.EndParam.Location = New System.Drawing.Point(96, 48)
		Me.EndParam.MaxLength = 0
		Me.EndParam.Name = "EndParam"
		Me.EndParam.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.EndParam.Size = New System.Drawing.Size(33, 20)
		Me.EndParam.TabIndex = 52
		Me.EndParam.Text = "0.1"
		Me.EndParam.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'ntimes
		'
		Me.ntimes.AcceptsReturn = True
		Me.ntimes.BackColor = System.Drawing.SystemColors.Window
		Me.ntimes.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.ntimes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ntimes.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ntimes.Location = New System.Drawing.Point(96, 24)
		Me.ntimes.MaxLength = 0
		Me.ntimes.Name = "ntimes"
		Me.ntimes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ntimes.Size = New System.Drawing.Size(33, 20)
		Me.ntimes.TabIndex = 49
		Me.ntimes.Text = "1"
		Me.ntimes.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(16, 50)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(49, 14)
		Me.Label3.TabIndex = 51
		Me.Label3.Text = "Diameter"
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(16, 25)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(41, 14)
		Me.Label4.TabIndex = 50
		Me.Label4.Text = "n times"
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.ScanBlend)
		Me.Frame2.Controls.Add(Me.ScanLine)
		Me.Frame2.Controls.Add(Me.ScanCircleYZ)
		Me.Frame2.Controls.Add(Me.ScanCircleXY)
		Me.Frame2.Controls.Add(Me.ScanUnknownSphere)
		Me.Frame2.Controls.Add(Me.ScanUnknownPlane)
		Me.Frame2.Controls.Add(Me.ScanUnknownCylinder)
		Me.Frame2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(544, 56)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(129, 297)
		Me.Frame2.TabIndex = 40
		Me.Frame2.TabStop = False
		Me.Frame2.Text = "Scan"
		'
		'ScanBlend
		'
		Me.ScanBlend.BackColor = System.Drawing.SystemColors.Control
		Me.ScanBlend.Cursor = System.Windows.Forms.Cursors.Default
		Me.ScanBlend.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ScanBlend.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ScanBlend.Location = New System.Drawing.Point(8, 144)
		Me.ScanBlend.Name = "ScanBlend"
		Me.ScanBlend.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ScanBlend.Size = New System.Drawing.Size(113, 25)
		Me.ScanBlend.TabIndex = 47
		Me.ScanBlend.Text = "Blend"
		Me.ScanBlend.UseVisualStyleBackColor = False
		'
		'ScanLine
		'
		Me.ScanLine.BackColor = System.Drawing.SystemColors.Control
		Me.ScanLine.Cursor = System.Windows.Forms.Cursors.Default
		Me.ScanLine.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ScanLine.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ScanLine.Location = New System.Drawing.Point(8, 104)
		Me.ScanLine.Name = "ScanLine"
		Me.ScanLine.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ScanLine.Size = New System.Drawing.Size(113, 25)
		Me.ScanLine.TabIndex = 46
		Me.ScanLine.Text = " Line"
		Me.ScanLine.UseVisualStyleBackColor = False
		'
		'ScanCircleYZ
		'
		Me.ScanCircleYZ.BackColor = System.Drawing.SystemColors.Control
		Me.ScanCircleYZ.Cursor = System.Windows.Forms.Cursors.Default
		Me.ScanCircleYZ.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ScanCircleYZ.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ScanCircleYZ.Location = New System.Drawing.Point(8, 64)
		Me.ScanCircleYZ.Name = "ScanCircleYZ"
		Me.ScanCircleYZ.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ScanCircleYZ.Size = New System.Drawing.Size(113, 25)
		Me.ScanCircleYZ.TabIndex = 45
		Me.ScanCircleYZ.Text = "Circle YZ"
		Me.ScanCircleYZ.UseVisualStyleBackColor = False
		'
		'ScanCircleXY
		'
		Me.ScanCircleXY.BackColor = System.Drawing.SystemColors.Control
		Me.ScanCircleXY.Cursor = System.Windows.Forms.Cursors.Default
		Me.ScanCircleXY.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ScanCircleXY.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ScanCircleXY.Location = New System.Drawing.Point(8, 24)
		Me.ScanCircleXY.Name = "ScanCircleXY"
		Me.ScanCircleXY.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ScanCircleXY.Size = New System.Drawing.Size(113, 25)
		Me.ScanCircleXY.TabIndex = 44
		Me.ScanCircleXY.Text = "Circle XY"
		Me.ScanCircleXY.UseVisualStyleBackColor = False
		'
		'ScanUnknownSphere
		'
		Me.ScanUnknownSphere.BackColor = System.Drawing.SystemColors.Control
		Me.ScanUnknownSphere.Cursor = System.Windows.Forms.Cursors.Default
		Me.ScanUnknownSphere.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ScanUnknownSphere.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ScanUnknownSphere.Location = New System.Drawing.Point(8, 184)
		Me.ScanUnknownSphere.Name = "ScanUnknownSphere"
		Me.ScanUnknownSphere.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ScanUnknownSphere.Size = New System.Drawing.Size(113, 25)
		Me.ScanUnknownSphere.TabIndex = 43
		Me.ScanUnknownSphere.Text = "Unknown Sphere"
		Me.ScanUnknownSphere.UseVisualStyleBackColor = False
		'
		'ScanUnknownPlane
		'
		Me.ScanUnknownPlane.BackColor = System.Drawing.SystemColors.Control
		Me.ScanUnknownPlane.Cursor = System.Windows.Forms.Cursors.Default
		Me.ScanUnknownPlane.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ScanUnknownPlane.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ScanUnknownPlane.Location = New System.Drawing.Point(8, 224)
		Me.ScanUnknownPlane.Name = "ScanUnknownPlane"
		Me.ScanUnknownPlane.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ScanUnknownPlane.Size = New System.Drawing.Size(113, 25)
		Me.ScanUnknownPlane.TabIndex = 42
		Me.ScanUnknownPlane.Text = "Unknown Plane"
		Me.ScanUnknownPlane.UseVisualStyleBackColor = False
		'
		'ScanUnknownCylinder
		'
		Me.ScanUnknownCylinder.BackColor = System.Drawing.SystemColors.Control
		Me.ScanUnknownCylinder.Cursor = System.Windows.Forms.Cursors.Default
		Me.ScanUnknownCylinder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ScanUnknownCylinder.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ScanUnknownCylinder.Location = New System.Drawing.Point(8, 264)
		Me.ScanUnknownCylinder.Name = "ScanUnknownCylinder"
		Me.ScanUnknownCylinder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ScanUnknownCylinder.Size = New System.Drawing.Size(113, 25)
		Me.ScanUnknownCylinder.TabIndex = 41
		Me.ScanUnknownCylinder.Text = "Unknown Cylinder"
		Me.ScanUnknownCylinder.UseVisualStyleBackColor = False
		'
		'TeachUnknownPlane
		'
		Me.TeachUnknownPlane.BackColor = System.Drawing.SystemColors.Control
		Me.TeachUnknownPlane.Cursor = System.Windows.Forms.Cursors.Default
		Me.TeachUnknownPlane.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TeachUnknownPlane.ForeColor = System.Drawing.SystemColors.ControlText
		Me.TeachUnknownPlane.Location = New System.Drawing.Point(416, 280)
		Me.TeachUnknownPlane.Name = "TeachUnknownPlane"
		Me.TeachUnknownPlane.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TeachUnknownPlane.Size = New System.Drawing.Size(113, 25)
		Me.TeachUnknownPlane.TabIndex = 38
		Me.TeachUnknownPlane.Text = "Unknown Plane"
		Me.TeachUnknownPlane.UseVisualStyleBackColor = False
		'
		'fraSpeeds
		'
		Me.fraSpeeds.BackColor = System.Drawing.SystemColors.Control
		Me.fraSpeeds.Controls.Add(Me.DataSpacing)
		Me.fraSpeeds.Controls.Add(Me.txtSpeedScan)
		Me.fraSpeeds.Controls.Add(Me.txtSpeedJoystick)
		Me.fraSpeeds.Controls.Add(Me.txtSpeedProbe)
		Me.fraSpeeds.Controls.Add(Me.txtSpeed)
		Me.fraSpeeds.Controls.Add(Me.Label7)
		Me.fraSpeeds.Controls.Add(Me.Label9)
		Me.fraSpeeds.Controls.Add(Me.Label6)
		Me.fraSpeeds.Controls.Add(Me.Label5)
		Me.fraSpeeds.Controls.Add(Me.Label2)
		Me.fraSpeeds.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraSpeeds.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraSpeeds.Location = New System.Drawing.Point(9, 8)
		Me.fraSpeeds.Name = "fraSpeeds"
		Me.fraSpeeds.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraSpeeds.Size = New System.Drawing.Size(503, 41)
		Me.fraSpeeds.TabIndex = 28
		Me.fraSpeeds.TabStop = False
		Me.fraSpeeds.Text = "Speeds (mm/s)"
		'
		'DataSpacing
		'
		Me.DataSpacing.AcceptsReturn = True
		Me.DataSpacing.BackColor = System.Drawing.SystemColors.Window
		Me.DataSpacing.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.DataSpacing.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.DataSpacing.ForeColor = System.Drawing.SystemColors.WindowText
		Me.DataSpacing.Location = New System.Drawing.Point(454, 15)
		Me.DataSpacing.MaxLength = 0
		Me.DataSpacing.Name = "DataSpacing"
		Me.DataSpacing.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.DataSpacing.Size = New System.Drawing.Size(33, 20)
		Me.DataSpacing.TabIndex = 53
		Me.DataSpacing.Text = "5.0"
		Me.DataSpacing.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'txtSpeedScan
		'
		Me.txtSpeedScan.AcceptsReturn = True
		Me.txtSpeedScan.BackColor = System.Drawing.SystemColors.Window
		Me.txtSpeedScan.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSpeedScan.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSpeedScan.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSpeedScan.Location = New System.Drawing.Point(208, 14)
		Me.txtSpeedScan.MaxLength = 0
		Me.txtSpeedScan.Name = "txtSpeedScan"
		Me.txtSpeedScan.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSpeedScan.Size = New System.Drawing.Size(33, 20)
		Me.txtSpeedScan.TabIndex = 32
		Me.txtSpeedScan.Text = "5.0"
		Me.txtSpeedScan.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'txtSpeedJoystick
		'
		Me.txtSpeedJoystick.AcceptsReturn = True
		Me.txtSpeedJoystick.BackColor = System.Drawing.SystemColors.Window
		Me.txtSpeedJoystick.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSpeedJoystick.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSpeedJoystick.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSpeedJoystick.Location = New System.Drawing.Point(56, 14)
		Me.txtSpeedJoystick.MaxLength = 0
		Me.txtSpeedJoystick.Name = "txtSpeedJoystick"
		Me.txtSpeedJoystick.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSpeedJoystick.Size = New System.Drawing.Size(33, 20)
		Me.txtSpeedJoystick.TabIndex = 31
		Me.txtSpeedJoystick.Text = "50.0"
		Me.txtSpeedJoystick.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'txtSpeedProbe
		'
		Me.txtSpeedProbe.AcceptsReturn = True
		Me.txtSpeedProbe.BackColor = System.Drawing.SystemColors.Window
		Me.txtSpeedProbe.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSpeedProbe.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSpeedProbe.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSpeedProbe.Location = New System.Drawing.Point(336, 15)
		Me.txtSpeedProbe.MaxLength = 0
		Me.txtSpeedProbe.Name = "txtSpeedProbe"
		Me.txtSpeedProbe.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSpeedProbe.Size = New System.Drawing.Size(33, 20)
		Me.txtSpeedProbe.TabIndex = 30
		Me.txtSpeedProbe.Text = "5.0"
		Me.txtSpeedProbe.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'txtSpeed
		'
		Me.txtSpeed.AcceptsReturn = True
		Me.txtSpeed.BackColor = System.Drawing.SystemColors.Window
		Me.txtSpeed.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSpeed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSpeed.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSpeed.Location = New System.Drawing.Point(133, 14)
		Me.txtSpeed.MaxLength = 0
		Me.txtSpeed.Name = "txtSpeed"
		Me.txtSpeed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSpeed.Size = New System.Drawing.Size(33, 20)
		Me.txtSpeed.TabIndex = 29
		Me.txtSpeed.Text = "10.0"
		Me.txtSpeed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'Label7
		'
		Me.Label7.AutoSize = True
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(378, 17)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(71, 14)
		Me.Label7.TabIndex = 54
		Me.Label7.Text = "Data Spacing"
		'
		'Label9
		'
		Me.Label9.AutoSize = True
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(173, 17)
		Me.Label9.Name = "Label9"
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.Size = New System.Drawing.Size(32, 14)
		Me.Label9.TabIndex = 36
		Me.Label9.Text = "Scan"
		'
		'Label6
		'
		Me.Label6.AutoSize = True
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(8, 17)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(46, 14)
		Me.Label6.TabIndex = 35
		Me.Label6.Text = "Joystick"
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(248, 17)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(86, 14)
		Me.Label5.TabIndex = 34
		Me.Label5.Text = "Probing/ Contact"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(96, 17)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(33, 14)
		Me.Label2.TabIndex = 33
		Me.Label2.Text = "Move"
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.TeachUnknownCylinder)
		Me.Frame1.Controls.Add(Me.TeachUnknownShpere)
		Me.Frame1.Controls.Add(Me.TeachCircleXY)
		Me.Frame1.Controls.Add(Me.TeachCircleYZ)
		Me.Frame1.Controls.Add(Me.TeachLine)
		Me.Frame1.Controls.Add(Me.TeachBlend)
		Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(408, 56)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(129, 297)
		Me.Frame1.TabIndex = 23
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Teach"
		'
		'TeachUnknownCylinder
		'
		Me.TeachUnknownCylinder.BackColor = System.Drawing.SystemColors.Control
		Me.TeachUnknownCylinder.Cursor = System.Windows.Forms.Cursors.Default
		Me.TeachUnknownCylinder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TeachUnknownCylinder.ForeColor = System.Drawing.SystemColors.ControlText
		Me.TeachUnknownCylinder.Location = New System.Drawing.Point(8, 264)
		Me.TeachUnknownCylinder.Name = "TeachUnknownCylinder"
		Me.TeachUnknownCylinder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TeachUnknownCylinder.Size = New System.Drawing.Size(113, 25)
		Me.TeachUnknownCylinder.TabIndex = 39
		Me.TeachUnknownCylinder.Text = "Unknown Cyclinder"
		Me.TeachUnknownCylinder.UseVisualStyleBackColor = False
		'
		'TeachUnknownShpere
		'
		Me.TeachUnknownShpere.BackColor = System.Drawing.SystemColors.Control
		Me.TeachUnknownShpere.Cursor = System.Windows.Forms.Cursors.Default
		Me.TeachUnknownShpere.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TeachUnknownShpere.ForeColor = System.Drawing.SystemColors.ControlText
		Me.TeachUnknownShpere.Location = New System.Drawing.Point(8, 184)
		Me.TeachUnknownShpere.Name = "TeachUnknownShpere"
		Me.TeachUnknownShpere.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TeachUnknownShpere.Size = New System.Drawing.Size(113, 25)
		Me.TeachUnknownShpere.TabIndex = 37
		Me.TeachUnknownShpere.Text = " Unknown Sphere"
		Me.TeachUnknownShpere.UseVisualStyleBackColor = False
		'
		'TeachCircleXY
		'
		Me.TeachCircleXY.BackColor = System.Drawing.SystemColors.Control
		Me.TeachCircleXY.Cursor = System.Windows.Forms.Cursors.Default
		Me.TeachCircleXY.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TeachCircleXY.ForeColor = System.Drawing.SystemColors.ControlText
		Me.TeachCircleXY.Location = New System.Drawing.Point(8, 24)
		Me.TeachCircleXY.Name = "TeachCircleXY"
		Me.TeachCircleXY.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TeachCircleXY.Size = New System.Drawing.Size(113, 25)
		Me.TeachCircleXY.TabIndex = 27
		Me.TeachCircleXY.Text = "Circle XY"
		Me.TeachCircleXY.UseVisualStyleBackColor = False
		'
		'TeachCircleYZ
		'
		Me.TeachCircleYZ.BackColor = System.Drawing.SystemColors.Control
		Me.TeachCircleYZ.Cursor = System.Windows.Forms.Cursors.Default
		Me.TeachCircleYZ.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TeachCircleYZ.ForeColor = System.Drawing.SystemColors.ControlText
		Me.TeachCircleYZ.Location = New System.Drawing.Point(8, 64)
		Me.TeachCircleYZ.Name = "TeachCircleYZ"
		Me.TeachCircleYZ.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TeachCircleYZ.Size = New System.Drawing.Size(113, 25)
		Me.TeachCircleYZ.TabIndex = 26
		Me.TeachCircleYZ.Text = "Circle YZ"
		Me.TeachCircleYZ.UseVisualStyleBackColor = False
		'
		'TeachLine
		'
		Me.TeachLine.BackColor = System.Drawing.SystemColors.Control
		Me.TeachLine.Cursor = System.Windows.Forms.Cursors.Default
		Me.TeachLine.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TeachLine.ForeColor = System.Drawing.SystemColors.ControlText
		Me.TeachLine.Location = New System.Drawing.Point(8, 104)
		Me.TeachLine.Name = "TeachLine"
		Me.TeachLine.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TeachLine.Size = New System.Drawing.Size(113, 25)
		Me.TeachLine.TabIndex = 25
		Me.TeachLine.Text = "Line"
		Me.TeachLine.UseVisualStyleBackColor = False
		'
		'TeachBlend
		'
		Me.TeachBlend.BackColor = System.Drawing.SystemColors.Control
		Me.TeachBlend.Cursor = System.Windows.Forms.Cursors.Default
		Me.TeachBlend.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TeachBlend.ForeColor = System.Drawing.SystemColors.ControlText
		Me.TeachBlend.Location = New System.Drawing.Point(8, 144)
		Me.TeachBlend.Name = "TeachBlend"
		Me.TeachBlend.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TeachBlend.Size = New System.Drawing.Size(113, 25)
		Me.TeachBlend.TabIndex = 24
		Me.TeachBlend.Text = "Blend"
		Me.TeachBlend.UseVisualStyleBackColor = False
		'
		'Frame5
		'
		Me.Frame5.BackColor = System.Drawing.SystemColors.Control
		Me.Frame5.Controls.Add(Me.txtScanCalibrationFile)
		Me.Frame5.Controls.Add(Me.txtProbeTipDiam)
		Me.Frame5.Controls.Add(Me.txtCalSphereDiam)
		Me.Frame5.Controls.Add(Me._txtCalSphereApproachIJK_2)
		Me.Frame5.Controls.Add(Me._txtCalSphereApproachIJK_1)
		Me.Frame5.Controls.Add(Me._txtCalSphereApproachIJK_0)
		Me.Frame5.Controls.Add(Me._txtStemIJK_2)
		Me.Frame5.Controls.Add(Me._txtStemIJK_1)
		Me.Frame5.Controls.Add(Me._txtStemIJK_0)
		Me.Frame5.Controls.Add(Me.txtStemDiam)
		Me.Frame5.Controls.Add(Me.cmdScanCalibrate)
		Me.Frame5.Controls.Add(Me.cmdScanSelect)
		Me.Frame5.Controls.Add(Me.cmdScanClear)
		Me.Frame5.Controls.Add(Me.txtScanCalibrationFilePath)
		Me.Frame5.Controls.Add(Me.Label19)
		Me.Frame5.Controls.Add(Me.Label20)
		Me.Frame5.Controls.Add(Me.Label21)
		Me.Frame5.Controls.Add(Me.Label24)
		Me.Frame5.Controls.Add(Me.Label26)
		Me.Frame5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame5.Location = New System.Drawing.Point(8, 56)
		Me.Frame5.Name = "Frame5"
		Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame5.Size = New System.Drawing.Size(393, 193)
		Me.Frame5.TabIndex = 3
		Me.Frame5.TabStop = False
		Me.Frame5.Text = "Calibration"
		'
		'txtScanCalibrationFile
		'
		Me.txtScanCalibrationFile.AcceptsReturn = True
		Me.txtScanCalibrationFile.BackColor = System.Drawing.SystemColors.Window
		Me.txtScanCalibrationFile.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtScanCalibrationFile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtScanCalibrationFile.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtScanCalibrationFile.Location = New System.Drawing.Point(8, 40)
		Me.txtScanCalibrationFile.MaxLength = 0
		Me.txtScanCalibrationFile.Name = "txtScanCalibrationFile"
		Me.txtScanCalibrationFile.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtScanCalibrationFile.Size = New System.Drawing.Size(161, 20)
		Me.txtScanCalibrationFile.TabIndex = 17
		Me.txtScanCalibrationFile.Text = "ScanCalib.cfg"
		'
		'txtProbeTipDiam
		'
		Me.txtProbeTipDiam.AcceptsReturn = True
		Me.txtProbeTipDiam.BackColor = System.Drawing.SystemColors.Window
		Me.txtProbeTipDiam.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtProbeTipDiam.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtProbeTipDiam.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtProbeTipDiam.Location = New System.Drawing.Point(88, 160)
		Me.txtProbeTipDiam.MaxLength = 0
		Me.txtProbeTipDiam.Name = "txtProbeTipDiam"
		Me.txtProbeTipDiam.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtProbeTipDiam.Size = New System.Drawing.Size(57, 20)
		Me.txtProbeTipDiam.TabIndex = 16
		Me.txtProbeTipDiam.Text = "4"
		Me.txtProbeTipDiam.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'txtCalSphereDiam
		'
		Me.txtCalSphereDiam.AcceptsReturn = True
		Me.txtCalSphereDiam.BackColor = System.Drawing.SystemColors.Window
		Me.txtCalSphereDiam.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtCalSphereDiam.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtCalSphereDiam.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCalSphereDiam.Location = New System.Drawing.Point(88, 64)
		Me.txtCalSphereDiam.MaxLength = 0
		Me.txtCalSphereDiam.Name = "txtCalSphereDiam"
		Me.txtCalSphereDiam.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtCalSphereDiam.Size = New System.Drawing.Size(57, 20)
		Me.txtCalSphereDiam.TabIndex = 15
		Me.txtCalSphereDiam.Text = "19.05"
		Me.txtCalSphereDiam.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'_txtCalSphereApproachIJK_2
		'
		Me._txtCalSphereApproachIJK_2.AcceptsReturn = True
		Me._txtCalSphereApproachIJK_2.BackColor = System.Drawing.SystemColors.Window
		Me._txtCalSphereApproachIJK_2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtCalSphereApproachIJK_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtCalSphereApproachIJK_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCalSphereApproachIJK.SetIndex(Me._txtCalSphereApproachIJK_2, CType(2, Short))
		Me._txtCalSphereApproachIJK_2.Location = New System.Drawing.Point(88, 136)
		Me._txtCalSphereApproachIJK_2.MaxLength = 0
		Me._txtCalSphereApproachIJK_2.Name = "_txtCalSphereApproachIJK_2"
		Me._txtCalSphereApproachIJK_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtCalSphereApproachIJK_2.Size = New System.Drawing.Size(57, 20)
		Me._txtCalSphereApproachIJK_2.TabIndex = 14
		Me._txtCalSphereApproachIJK_2.Text = "-1.0000"
		Me._txtCalSphereApproachIJK_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'_txtCalSphereApproachIJK_1
		'
		Me._txtCalSphereApproachIJK_1.AcceptsReturn = True
		Me._txtCalSphereApproachIJK_1.BackColor = System.Drawing.SystemColors.Window
		Me._txtCalSphereApproachIJK_1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtCalSphereApproachIJK_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtCalSphereApproachIJK_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCalSphereApproachIJK.SetIndex(Me._txtCalSphereApproachIJK_1, CType(1, Short))
		Me._txtCalSphereApproachIJK_1.Location = New System.Drawing.Point(88, 112)
		Me._txtCalSphereApproachIJK_1.MaxLength = 0
		Me._txtCalSphereApproachIJK_1.Name = "_txtCalSphereApproachIJK_1"
		Me._txtCalSphereApproachIJK_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtCalSphereApproachIJK_1.Size = New System.Drawing.Size(57, 20)
		Me._txtCalSphereApproachIJK_1.TabIndex = 13
		Me._txtCalSphereApproachIJK_1.Text = "0.0000"
		Me._txtCalSphereApproachIJK_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'_txtCalSphereApproachIJK_0
		'
		Me._txtCalSphereApproachIJK_0.AcceptsReturn = True
		Me._txtCalSphereApproachIJK_0.BackColor = System.Drawing.SystemColors.Window
		Me._txtCalSphereApproachIJK_0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtCalSphereApproachIJK_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtCalSphereApproachIJK_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCalSphereApproachIJK.SetIndex(Me._txtCalSphereApproachIJK_0, CType(0, Short))
		Me._txtCalSphereApproachIJK_0.Location = New System.Drawing.Point(88, 88)
		Me._txtCalSphereApproachIJK_0.MaxLength = 0
		Me._txtCalSphereApproachIJK_0.Name = "_txtCalSphereApproachIJK_0"
		Me._txtCalSphereApproachIJK_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtCalSphereApproachIJK_0.Size = New System.Drawing.Size(57, 20)
		Me._txtCalSphereApproachIJK_0.TabIndex = 12
		Me._txtCalSphereApproachIJK_0.Text = "0.0000"
		Me._txtCalSphereApproachIJK_0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'_txtStemIJK_2
		'
		Me._txtStemIJK_2.AcceptsReturn = True
		Me._txtStemIJK_2.BackColor = System.Drawing.SystemColors.Window
		Me._txtStemIJK_2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtStemIJK_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtStemIJK_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtStemIJK.SetIndex(Me._txtStemIJK_2, CType(2, Short))
		Me._txtStemIJK_2.Location = New System.Drawing.Point(208, 136)
		Me._txtStemIJK_2.MaxLength = 0
		Me._txtStemIJK_2.Name = "_txtStemIJK_2"
		Me._txtStemIJK_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtStemIJK_2.Size = New System.Drawing.Size(57, 20)
		Me._txtStemIJK_2.TabIndex = 11
		Me._txtStemIJK_2.Text = "-1.0000"
		Me._txtStemIJK_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'_txtStemIJK_1
		'
		Me._txtStemIJK_1.AcceptsReturn = True
		Me._txtStemIJK_1.BackColor = System.Drawing.SystemColors.Window
		Me._txtStemIJK_1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtStemIJK_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtStemIJK_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtStemIJK.SetIndex(Me._txtStemIJK_1, CType(1, Short))
		Me._txtStemIJK_1.Location = New System.Drawing.Point(208, 112)
		Me._txtStemIJK_1.MaxLength = 0
		Me._txtStemIJK_1.Name = "_txtStemIJK_1"
		Me._txtStemIJK_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtStemIJK_1.Size = New System.Drawing.Size(57, 20)
		Me._txtStemIJK_1.TabIndex = 10
		Me._txtStemIJK_1.Text = "0.0000"
		Me._txtStemIJK_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'_txtStemIJK_0
		'
		Me._txtStemIJK_0.AcceptsReturn = True
		Me._txtStemIJK_0.BackColor = System.Drawing.SystemColors.Window
		Me._txtStemIJK_0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtStemIJK_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtStemIJK_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtStemIJK.SetIndex(Me._txtStemIJK_0, CType(0, Short))
		Me._txtStemIJK_0.Location = New System.Drawing.Point(208, 88)
		Me._txtStemIJK_0.MaxLength = 0
		Me._txtStemIJK_0.Name = "_txtStemIJK_0"
		Me._txtStemIJK_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtStemIJK_0.Size = New System.Drawing.Size(57, 20)
		Me._txtStemIJK_0.TabIndex = 9
		Me._txtStemIJK_0.Text = "0.0000"
		Me._txtStemIJK_0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'txtStemDiam
		'
		Me.txtStemDiam.AcceptsReturn = True
		Me.txtStemDiam.BackColor = System.Drawing.SystemColors.Window
		Me.txtStemDiam.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtStemDiam.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtStemDiam.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtStemDiam.Location = New System.Drawing.Point(208, 64)
		Me.txtStemDiam.MaxLength = 0
		Me.txtStemDiam.Name = "txtStemDiam"
		Me.txtStemDiam.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtStemDiam.Size = New System.Drawing.Size(57, 20)
		Me.txtStemDiam.TabIndex = 8
		Me.txtStemDiam.Text = "1"
		Me.txtStemDiam.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'cmdScanCalibrate
		'
		Me.cmdScanCalibrate.BackColor = System.Drawing.SystemColors.Control
		Me.cmdScanCalibrate.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdScanCalibrate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdScanCalibrate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdScanCalibrate.Location = New System.Drawing.Point(280, 64)
		Me.cmdScanCalibrate.Name = "cmdScanCalibrate"
		Me.cmdScanCalibrate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdScanCalibrate.Size = New System.Drawing.Size(97, 25)
		Me.cmdScanCalibrate.TabIndex = 7
		Me.cmdScanCalibrate.Text = "Calibrate"
		Me.cmdScanCalibrate.UseVisualStyleBackColor = False
		'
		'cmdScanSelect
		'
		Me.cmdScanSelect.BackColor = System.Drawing.SystemColors.Control
		Me.cmdScanSelect.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdScanSelect.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdScanSelect.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdScanSelect.Location = New System.Drawing.Point(280, 96)
		Me.cmdScanSelect.Name = "cmdScanSelect"
		Me.cmdScanSelect.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdScanSelect.Size = New System.Drawing.Size(97, 25)
		Me.cmdScanSelect.TabIndex = 6
		Me.cmdScanSelect.Text = "Select"
		Me.cmdScanSelect.UseVisualStyleBackColor = False
		'
		'cmdScanClear
		'
		Me.cmdScanClear.BackColor = System.Drawing.SystemColors.Control
		Me.cmdScanClear.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdScanClear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdScanClear.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdScanClear.Location = New System.Drawing.Point(280, 128)
		Me.cmdScanClear.Name = "cmdScanClear"
		Me.cmdScanClear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdScanClear.Size = New System.Drawing.Size(97, 25)
		Me.cmdScanClear.TabIndex = 5
		Me.cmdScanClear.Text = "Clear Calibration"
		Me.cmdScanClear.UseVisualStyleBackColor = False
		'
		'txtScanCalibrationFilePath
		'
		Me.txtScanCalibrationFilePath.AcceptsReturn = True
		Me.txtScanCalibrationFilePath.BackColor = System.Drawing.SystemColors.Window
		Me.txtScanCalibrationFilePath.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtScanCalibrationFilePath.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtScanCalibrationFilePath.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtScanCalibrationFilePath.Location = New System.Drawing.Point(8, 16)
		Me.txtScanCalibrationFilePath.MaxLength = 0
		Me.txtScanCalibrationFilePath.Name = "txtScanCalibrationFilePath"
		Me.txtScanCalibrationFilePath.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtScanCalibrationFilePath.Size = New System.Drawing.Size(369, 20)
		Me.txtScanCalibrationFilePath.TabIndex = 4
		Me.txtScanCalibrationFilePath.Text = ".\"
		'
		'Label19
		'
		Me.Label19.BackColor = System.Drawing.SystemColors.Control
		Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label19.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label19.Location = New System.Drawing.Point(8, 162)
		Me.Label19.Name = "Label19"
		Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label19.Size = New System.Drawing.Size(105, 17)
		Me.Label19.TabIndex = 22
		Me.Label19.Text = "Probe tip diam"
		'
		'Label20
		'
		Me.Label20.BackColor = System.Drawing.SystemColors.Control
		Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label20.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label20.Location = New System.Drawing.Point(8, 66)
		Me.Label20.Name = "Label20"
		Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label20.Size = New System.Drawing.Size(105, 17)
		Me.Label20.TabIndex = 21
		Me.Label20.Text = "Cal sphere diam"
		'
		'Label21
		'
		Me.Label21.BackColor = System.Drawing.SystemColors.Control
		Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label21.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label21.Location = New System.Drawing.Point(8, 90)
		Me.Label21.Name = "Label21"
		Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label21.Size = New System.Drawing.Size(73, 33)
		Me.Label21.TabIndex = 20
		Me.Label21.Text = "Cal sphere approach ijk"
		'
		'Label24
		'
		Me.Label24.BackColor = System.Drawing.SystemColors.Control
		Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label24.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label24.Location = New System.Drawing.Point(152, 91)
		Me.Label24.Name = "Label24"
		Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label24.Size = New System.Drawing.Size(57, 17)
		Me.Label24.TabIndex = 19
		Me.Label24.Text = "Stem ijk"
		'
		'Label26
		'
		Me.Label26.BackColor = System.Drawing.SystemColors.Control
		Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label26.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label26.Location = New System.Drawing.Point(152, 66)
		Me.Label26.Name = "Label26"
		Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label26.Size = New System.Drawing.Size(57, 17)
		Me.Label26.TabIndex = 18
		Me.Label26.Text = "Stem diam"
		'
		'txtScanData
		'
		Me.txtScanData.AcceptsReturn = True
		Me.txtScanData.BackColor = System.Drawing.SystemColors.Window
		Me.txtScanData.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtScanData.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtScanData.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtScanData.Location = New System.Drawing.Point(8, 568)
		Me.txtScanData.MaxLength = 0
		Me.txtScanData.Multiline = True
		Me.txtScanData.Name = "txtScanData"
		Me.txtScanData.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtScanData.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtScanData.Size = New System.Drawing.Size(665, 137)
		Me.txtScanData.TabIndex = 2
		'
		'Timer1
		'
		Me.Timer1.Interval = 1
		'
		'cmdReset
		'
		Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
		Me.cmdReset.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdReset.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdReset.Location = New System.Drawing.Point(605, 21)
		Me.cmdReset.Name = "cmdReset"
		Me.cmdReset.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdReset.Size = New System.Drawing.Size(54, 25)
		Me.cmdReset.TabIndex = 1
		Me.cmdReset.Text = "Reset"
		Me.cmdReset.UseVisualStyleBackColor = False
		'
		'txtStatus
		'
		Me.txtStatus.AcceptsReturn = True
		Me.txtStatus.BackColor = System.Drawing.SystemColors.Window
		Me.txtStatus.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtStatus.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtStatus.Location = New System.Drawing.Point(8, 392)
		Me.txtStatus.MaxLength = 0
		Me.txtStatus.Multiline = True
		Me.txtStatus.Name = "txtStatus"
		Me.txtStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtStatus.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtStatus.Size = New System.Drawing.Size(665, 169)
		Me.txtStatus.TabIndex = 0
		'
		'DatumButton
		'
		Me.DatumButton.Location = New System.Drawing.Point(526, 21)
		Me.DatumButton.Name = "DatumButton"
		Me.DatumButton.Size = New System.Drawing.Size(58, 25)
		Me.DatumButton.TabIndex = 63
		Me.DatumButton.Text = "Datum"
		Me.DatumButton.UseVisualStyleBackColor = True
		'
		'SimpleScanner
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(678, 708)
		Me.Controls.Add(Me.DatumButton)
		Me.Controls.Add(Me.QueueMoves)
		Me.Controls.Add(Me.Frame6)
		Me.Controls.Add(Me.Frame4)
		Me.Controls.Add(Me.Frame3)
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.TeachUnknownPlane)
		Me.Controls.Add(Me.fraSpeeds)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.Frame5)
		Me.Controls.Add(Me.txtScanData)
		Me.Controls.Add(Me.cmdReset)
		Me.Controls.Add(Me.txtStatus)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Location = New System.Drawing.Point(4, 30)
		Me.Name = "SimpleScanner"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = "Simple Scanner Sample"
		Me.Frame6.ResumeLayout(False)
		Me.Frame6.PerformLayout()
		Me.Frame4.ResumeLayout(False)
		Me.Frame4.PerformLayout()
		Me.Frame3.ResumeLayout(False)
		Me.Frame3.PerformLayout()
		Me.Frame2.ResumeLayout(False)
		Me.fraSpeeds.ResumeLayout(False)
		Me.fraSpeeds.PerformLayout()
		Me.Frame1.ResumeLayout(False)
		Me.Frame5.ResumeLayout(False)
		Me.Frame5.PerformLayout()
		CType(Me.txtCalSphereApproachIJK, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtStemIJK, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
End Class
