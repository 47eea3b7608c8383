<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmCoordinateConverter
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
        Me.tbCancel = New System.Windows.Forms.ToolStripButton()
        Me.tbSetCADNormal = New System.Windows.Forms.ToolStripButton()
        Me.tbSelectPoint = New System.Windows.Forms.ToolStripButton()
        Me.txXComponent = New System.Windows.Forms.TextBox()
        Me.txXCAD = New System.Windows.Forms.TextBox()
        Me.llX = New System.Windows.Forms.Label()
        Me.llCAD = New System.Windows.Forms.Label()
        Me.llComponent = New System.Windows.Forms.Label()
        Me.llY = New System.Windows.Forms.Label()
        Me.txYCAD = New System.Windows.Forms.TextBox()
        Me.txYComponent = New System.Windows.Forms.TextBox()
        Me.llZ = New System.Windows.Forms.Label()
        Me.txZCAD = New System.Windows.Forms.TextBox()
        Me.txZComponent = New System.Windows.Forms.TextBox()
        Me.lli = New System.Windows.Forms.Label()
        Me.txiCAD = New System.Windows.Forms.TextBox()
        Me.txiComponent = New System.Windows.Forms.TextBox()
        Me.llj = New System.Windows.Forms.Label()
        Me.txjCAD = New System.Windows.Forms.TextBox()
        Me.txjComponent = New System.Windows.Forms.TextBox()
        Me.llk = New System.Windows.Forms.Label()
        Me.txkCAD = New System.Windows.Forms.TextBox()
        Me.txkComponent = New System.Windows.Forms.TextBox()
        Me.cmCopy = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miCopyComponent = New System.Windows.Forms.ToolStripMenuItem()
        Me.miCopyCAD = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tsMain.SuspendLayout()
        Me.cmCopy.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsMain
        '
        Me.tsMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tsMain.ClickThrough = True
        Me.tsMain.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbCancel, Me.tbSetCADNormal, Me.tbSelectPoint})
        Me.tsMain.Location = New System.Drawing.Point(0, 0)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Size = New System.Drawing.Size(207, 39)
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
        'tbSetCADNormal
        '
        Me.tbSetCADNormal.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbSetCADNormal.Image = CType(CustomisableResources.SurfaceNormal, System.Drawing.Image)
        Me.tbSetCADNormal.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSetCADNormal.Margin = New System.Windows.Forms.Padding(0, 1, 5, 2)
        Me.tbSetCADNormal.Name = "tbSetCADNormal"
        Me.tbSetCADNormal.Size = New System.Drawing.Size(36, 36)
        Me.tbSetCADNormal.Text = "Set CAD Normal from model"
        '
        'tbSelectPoint
        '
        Me.tbSelectPoint.CheckOnClick = True
        Me.tbSelectPoint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbSelectPoint.Image = CType(CustomisableResources.PointSelect, System.Drawing.Image)
        Me.tbSelectPoint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSelectPoint.Name = "tbSelectPoint"
        Me.tbSelectPoint.Size = New System.Drawing.Size(36, 36)
        '
        'txXComponent
        '
        Me.txXComponent.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txXComponent.Location = New System.Drawing.Point(118, 62)
        Me.txXComponent.Name = "txXComponent"
        Me.txXComponent.Size = New System.Drawing.Size(87, 22)
        Me.txXComponent.TabIndex = 7
        '
        'txXCAD
        '
        Me.txXCAD.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txXCAD.Location = New System.Drawing.Point(2, 62)
        Me.txXCAD.Name = "txXCAD"
        Me.txXCAD.Size = New System.Drawing.Size(87, 22)
        Me.txXCAD.TabIndex = 1
        '
        'llX
        '
        Me.llX.AutoSize = True
        Me.llX.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llX.Location = New System.Drawing.Point(97, 66)
        Me.llX.Name = "llX"
        Me.llX.Size = New System.Drawing.Size(14, 14)
        Me.llX.TabIndex = 19
        Me.llX.Text = "X"
        '
        'llCAD
        '
        Me.llCAD.AutoSize = True
        Me.llCAD.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llCAD.ForeColor = System.Drawing.Color.DarkBlue
        Me.llCAD.Location = New System.Drawing.Point(4, 45)
        Me.llCAD.Name = "llCAD"
        Me.llCAD.Size = New System.Drawing.Size(30, 14)
        Me.llCAD.TabIndex = 2
        Me.llCAD.Text = "CAD"
        '
        'llComponent
        '
        Me.llComponent.AutoSize = True
        Me.llComponent.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llComponent.ForeColor = System.Drawing.Color.DarkBlue
        Me.llComponent.Location = New System.Drawing.Point(119, 45)
        Me.llComponent.Name = "llComponent"
        Me.llComponent.Size = New System.Drawing.Size(71, 14)
        Me.llComponent.TabIndex = 21
        Me.llComponent.Text = "Component"
        '
        'llY
        '
        Me.llY.AutoSize = True
        Me.llY.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llY.Location = New System.Drawing.Point(97, 91)
        Me.llY.Name = "llY"
        Me.llY.Size = New System.Drawing.Size(15, 14)
        Me.llY.TabIndex = 24
        Me.llY.Text = "Y"
        '
        'txYCAD
        '
        Me.txYCAD.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txYCAD.Location = New System.Drawing.Point(2, 87)
        Me.txYCAD.Name = "txYCAD"
        Me.txYCAD.Size = New System.Drawing.Size(87, 22)
        Me.txYCAD.TabIndex = 2
        '
        'txYComponent
        '
        Me.txYComponent.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txYComponent.Location = New System.Drawing.Point(118, 87)
        Me.txYComponent.Name = "txYComponent"
        Me.txYComponent.Size = New System.Drawing.Size(87, 22)
        Me.txYComponent.TabIndex = 8
        '
        'llZ
        '
        Me.llZ.AutoSize = True
        Me.llZ.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llZ.Location = New System.Drawing.Point(97, 116)
        Me.llZ.Name = "llZ"
        Me.llZ.Size = New System.Drawing.Size(14, 14)
        Me.llZ.TabIndex = 27
        Me.llZ.Text = "Z"
        '
        'txZCAD
        '
        Me.txZCAD.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txZCAD.Location = New System.Drawing.Point(2, 112)
        Me.txZCAD.Name = "txZCAD"
        Me.txZCAD.Size = New System.Drawing.Size(87, 22)
        Me.txZCAD.TabIndex = 3
        '
        'txZComponent
        '
        Me.txZComponent.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txZComponent.Location = New System.Drawing.Point(118, 112)
        Me.txZComponent.Name = "txZComponent"
        Me.txZComponent.Size = New System.Drawing.Size(87, 22)
        Me.txZComponent.TabIndex = 9
        '
        'lli
        '
        Me.lli.AutoSize = True
        Me.lli.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lli.Location = New System.Drawing.Point(97, 147)
        Me.lli.Name = "lli"
        Me.lli.Size = New System.Drawing.Size(9, 14)
        Me.lli.TabIndex = 30
        Me.lli.Text = "i"
        '
        'txiCAD
        '
        Me.txiCAD.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txiCAD.Location = New System.Drawing.Point(2, 143)
        Me.txiCAD.Name = "txiCAD"
        Me.txiCAD.Size = New System.Drawing.Size(87, 22)
        Me.txiCAD.TabIndex = 4
        '
        'txiComponent
        '
        Me.txiComponent.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txiComponent.Location = New System.Drawing.Point(118, 143)
        Me.txiComponent.Name = "txiComponent"
        Me.txiComponent.Size = New System.Drawing.Size(87, 22)
        Me.txiComponent.TabIndex = 10
        '
        'llj
        '
        Me.llj.AutoSize = True
        Me.llj.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llj.Location = New System.Drawing.Point(97, 172)
        Me.llj.Name = "llj"
        Me.llj.Size = New System.Drawing.Size(10, 14)
        Me.llj.TabIndex = 33
        Me.llj.Text = "j"
        '
        'txjCAD
        '
        Me.txjCAD.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txjCAD.Location = New System.Drawing.Point(2, 168)
        Me.txjCAD.Name = "txjCAD"
        Me.txjCAD.Size = New System.Drawing.Size(87, 22)
        Me.txjCAD.TabIndex = 5
        '
        'txjComponent
        '
        Me.txjComponent.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txjComponent.Location = New System.Drawing.Point(118, 168)
        Me.txjComponent.Name = "txjComponent"
        Me.txjComponent.Size = New System.Drawing.Size(87, 22)
        Me.txjComponent.TabIndex = 11
        '
        'llk
        '
        Me.llk.AutoSize = True
        Me.llk.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llk.Location = New System.Drawing.Point(97, 197)
        Me.llk.Name = "llk"
        Me.llk.Size = New System.Drawing.Size(13, 14)
        Me.llk.TabIndex = 36
        Me.llk.Text = "k"
        '
        'txkCAD
        '
        Me.txkCAD.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txkCAD.Location = New System.Drawing.Point(2, 193)
        Me.txkCAD.Name = "txkCAD"
        Me.txkCAD.Size = New System.Drawing.Size(87, 22)
        Me.txkCAD.TabIndex = 6
        '
        'txkComponent
        '
        Me.txkComponent.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txkComponent.Location = New System.Drawing.Point(118, 193)
        Me.txkComponent.Name = "txkComponent"
        Me.txkComponent.Size = New System.Drawing.Size(87, 22)
        Me.txkComponent.TabIndex = 12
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
        Me.miCopyComponent.Image = CType(CustomisableResources.WPC48x48, System.Drawing.Image)
        Me.miCopyComponent.Name = "miCopyComponent"
        Me.miCopyComponent.Size = New System.Drawing.Size(232, 22)
        Me.miCopyComponent.Text = "Copy Component Coordinate"
        '
        'miCopyCAD
        '
        Me.miCopyCAD.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.miCopyCAD.Image = CType(CustomisableResources.CAD1, System.Drawing.Image)
        Me.miCopyCAD.Name = "miCopyCAD"
        Me.miCopyCAD.Size = New System.Drawing.Size(232, 22)
        Me.miCopyCAD.Text = "Copy CAD Coordinate"
        '
        'fmCoordinateConverter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(207, 220)
        Me.ContextMenuStrip = Me.cmCopy
        Me.ControlBox = False
        Me.Controls.Add(Me.llk)
        Me.Controls.Add(Me.txkCAD)
        Me.Controls.Add(Me.txkComponent)
        Me.Controls.Add(Me.llj)
        Me.Controls.Add(Me.txjCAD)
        Me.Controls.Add(Me.txjComponent)
        Me.Controls.Add(Me.lli)
        Me.Controls.Add(Me.txiCAD)
        Me.Controls.Add(Me.txiComponent)
        Me.Controls.Add(Me.llZ)
        Me.Controls.Add(Me.txZCAD)
        Me.Controls.Add(Me.txZComponent)
        Me.Controls.Add(Me.llY)
        Me.Controls.Add(Me.txYCAD)
        Me.Controls.Add(Me.txYComponent)
        Me.Controls.Add(Me.llComponent)
        Me.Controls.Add(Me.llCAD)
        Me.Controls.Add(Me.llX)
        Me.Controls.Add(Me.txXCAD)
        Me.Controls.Add(Me.txXComponent)
        Me.Controls.Add(Me.tsMain)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "fmCoordinateConverter"
        Me.Text = "Coordinate Converter"
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.cmCopy.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tsMain As Velvovex.A3DCommonUI.ARToolStrip
    Friend WithEvents tbCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents txXComponent As System.Windows.Forms.TextBox
    Friend WithEvents txXCAD As System.Windows.Forms.TextBox
    Friend WithEvents tbSetCADNormal As System.Windows.Forms.ToolStripButton
    Friend WithEvents llX As System.Windows.Forms.Label
    Friend WithEvents llCAD As System.Windows.Forms.Label
    Friend WithEvents llComponent As System.Windows.Forms.Label
    Friend WithEvents llY As System.Windows.Forms.Label
    Friend WithEvents txYCAD As System.Windows.Forms.TextBox
    Friend WithEvents txYComponent As System.Windows.Forms.TextBox
    Friend WithEvents llZ As System.Windows.Forms.Label
    Friend WithEvents txZCAD As System.Windows.Forms.TextBox
    Friend WithEvents txZComponent As System.Windows.Forms.TextBox
    Friend WithEvents lli As System.Windows.Forms.Label
    Friend WithEvents txiCAD As System.Windows.Forms.TextBox
    Friend WithEvents txiComponent As System.Windows.Forms.TextBox
    Friend WithEvents llj As System.Windows.Forms.Label
    Friend WithEvents txjCAD As System.Windows.Forms.TextBox
    Friend WithEvents txjComponent As System.Windows.Forms.TextBox
    Friend WithEvents llk As System.Windows.Forms.Label
    Friend WithEvents txkCAD As System.Windows.Forms.TextBox
    Friend WithEvents txkComponent As System.Windows.Forms.TextBox
    Friend WithEvents tbSelectPoint As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmCopy As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miCopyCAD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miCopyComponent As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
