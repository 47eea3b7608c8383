<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ucCADPointInfo
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.llDeltaZ = New Velvovex.Extension.CADInfolabel()
        Me.llDeltaY = New Velvovex.Extension.CADInfolabel()
        Me.llDeltaX = New Velvovex.Extension.CADInfolabel()
        Me.llDelta = New Velvovex.Extension.CADInfolabel()
        Me.llClosestPointZ = New Velvovex.Extension.CADInfolabel()
        Me.llClosestPointY = New Velvovex.Extension.CADInfolabel()
        Me.llClosestPointX = New Velvovex.Extension.CADInfolabel()
        Me.llClosestPoint = New Velvovex.Extension.CADInfolabel()
        Me.llCMMPointZ = New Velvovex.Extension.CADInfolabel()
        Me.llCMMPointY = New Velvovex.Extension.CADInfolabel()
        Me.llCMMPointX = New Velvovex.Extension.CADInfolabel()
        Me.llCMMPoint = New Velvovex.Extension.CADInfolabel()
        Me.llZ = New Velvovex.Extension.CADInfolabel()
        Me.llY = New Velvovex.Extension.CADInfolabel()
        Me.llX = New Velvovex.Extension.CADInfolabel()
        Me.llDescription = New Velvovex.Extension.CADInfolabel()
        Me.SuspendLayout()
        '
        'llDeltaZ
        '
        Me.llDeltaZ.BackColor = System.Drawing.Color.White
        Me.llDeltaZ.ForeColor = System.Drawing.Color.Navy
        Me.llDeltaZ.Location = New System.Drawing.Point(208, 42)
        Me.llDeltaZ.Name = "llDeltaZ"
        Me.llDeltaZ.Size = New System.Drawing.Size(59, 13)
        Me.llDeltaZ.TabIndex = 17
        Me.llDeltaZ.Text = "1234.0001"
        Me.llDeltaZ.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'llDeltaY
        '
        Me.llDeltaY.BackColor = System.Drawing.Color.White
        Me.llDeltaY.ForeColor = System.Drawing.Color.Navy
        Me.llDeltaY.Location = New System.Drawing.Point(148, 42)
        Me.llDeltaY.Name = "llDeltaY"
        Me.llDeltaY.Size = New System.Drawing.Size(59, 13)
        Me.llDeltaY.TabIndex = 16
        Me.llDeltaY.Text = "1234.0001"
        Me.llDeltaY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'llDeltaX
        '
        Me.llDeltaX.BackColor = System.Drawing.Color.White
        Me.llDeltaX.ForeColor = System.Drawing.Color.Navy
        Me.llDeltaX.Location = New System.Drawing.Point(89, 42)
        Me.llDeltaX.Name = "llDeltaX"
        Me.llDeltaX.Size = New System.Drawing.Size(58, 13)
        Me.llDeltaX.TabIndex = 15
        Me.llDeltaX.Text = "1234.0001"
        Me.llDeltaX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'llDelta
        '
        Me.llDelta.BackColor = System.Drawing.Color.White
        Me.llDelta.ForeColor = System.Drawing.Color.Navy
        Me.llDelta.Location = New System.Drawing.Point(1, 42)
        Me.llDelta.Name = "llDelta"
        Me.llDelta.Size = New System.Drawing.Size(87, 13)
        Me.llDelta.TabIndex = 14
        Me.llDelta.Text = "MSG_Delta"
        '
        'llClosestPointZ
        '
        Me.llClosestPointZ.BackColor = System.Drawing.Color.White
        Me.llClosestPointZ.ForeColor = System.Drawing.Color.Navy
        Me.llClosestPointZ.Location = New System.Drawing.Point(208, 29)
        Me.llClosestPointZ.Name = "llClosestPointZ"
        Me.llClosestPointZ.Size = New System.Drawing.Size(59, 13)
        Me.llClosestPointZ.TabIndex = 13
        Me.llClosestPointZ.Text = "1234.0001"
        Me.llClosestPointZ.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'llClosestPointY
        '
        Me.llClosestPointY.BackColor = System.Drawing.Color.White
        Me.llClosestPointY.ForeColor = System.Drawing.Color.Navy
        Me.llClosestPointY.Location = New System.Drawing.Point(148, 29)
        Me.llClosestPointY.Name = "llClosestPointY"
        Me.llClosestPointY.Size = New System.Drawing.Size(59, 13)
        Me.llClosestPointY.TabIndex = 12
        Me.llClosestPointY.Text = "1234.0001"
        Me.llClosestPointY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'llClosestPointX
        '
        Me.llClosestPointX.BackColor = System.Drawing.Color.White
        Me.llClosestPointX.ForeColor = System.Drawing.Color.Navy
        Me.llClosestPointX.Location = New System.Drawing.Point(89, 29)
        Me.llClosestPointX.Name = "llClosestPointX"
        Me.llClosestPointX.Size = New System.Drawing.Size(58, 13)
        Me.llClosestPointX.TabIndex = 11
        Me.llClosestPointX.Text = "1234.0001"
        Me.llClosestPointX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'llClosestPoint
        '
        Me.llClosestPoint.BackColor = System.Drawing.Color.White
        Me.llClosestPoint.ForeColor = System.Drawing.Color.Navy
        Me.llClosestPoint.Location = New System.Drawing.Point(1, 29)
        Me.llClosestPoint.Name = "llClosestPoint"
        Me.llClosestPoint.Size = New System.Drawing.Size(87, 13)
        Me.llClosestPoint.TabIndex = 10
        Me.llClosestPoint.Text = "MSG_ModelClosestPoint"
        '
        'llCMMPointZ
        '
        Me.llCMMPointZ.BackColor = System.Drawing.Color.White
        Me.llCMMPointZ.ForeColor = System.Drawing.Color.Navy
        Me.llCMMPointZ.Location = New System.Drawing.Point(208, 16)
        Me.llCMMPointZ.Name = "llCMMPointZ"
        Me.llCMMPointZ.Size = New System.Drawing.Size(59, 13)
        Me.llCMMPointZ.TabIndex = 9
        Me.llCMMPointZ.Text = "1234.0001"
        Me.llCMMPointZ.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'llCMMPointY
        '
        Me.llCMMPointY.BackColor = System.Drawing.Color.White
        Me.llCMMPointY.ForeColor = System.Drawing.Color.Navy
        Me.llCMMPointY.Location = New System.Drawing.Point(148, 16)
        Me.llCMMPointY.Name = "llCMMPointY"
        Me.llCMMPointY.Size = New System.Drawing.Size(59, 13)
        Me.llCMMPointY.TabIndex = 8
        Me.llCMMPointY.Text = "1234.0001"
        Me.llCMMPointY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'llCMMPointX
        '
        Me.llCMMPointX.BackColor = System.Drawing.Color.White
        Me.llCMMPointX.ForeColor = System.Drawing.Color.Navy
        Me.llCMMPointX.Location = New System.Drawing.Point(89, 16)
        Me.llCMMPointX.Name = "llCMMPointX"
        Me.llCMMPointX.Size = New System.Drawing.Size(58, 13)
        Me.llCMMPointX.TabIndex = 7
        Me.llCMMPointX.Text = "1234.0001"
        Me.llCMMPointX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'llCMMPoint
        '
        Me.llCMMPoint.BackColor = System.Drawing.Color.White
        Me.llCMMPoint.ForeColor = System.Drawing.Color.Navy
        Me.llCMMPoint.Location = New System.Drawing.Point(1, 16)
        Me.llCMMPoint.Name = "llCMMPoint"
        Me.llCMMPoint.Size = New System.Drawing.Size(87, 13)
        Me.llCMMPoint.TabIndex = 6
        Me.llCMMPoint.Text = "MSG_MappedCMM"
        '
        'llZ
        '
        Me.llZ.BackColor = System.Drawing.Color.Gainsboro
        Me.llZ.Location = New System.Drawing.Point(208, 1)
        Me.llZ.Margin = New System.Windows.Forms.Padding(3, 0, 3, 2)
        Me.llZ.Name = "llZ"
        Me.llZ.Size = New System.Drawing.Size(59, 14)
        Me.llZ.TabIndex = 5
        Me.llZ.Text = "Z"
        Me.llZ.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'llY
        '
        Me.llY.BackColor = System.Drawing.Color.Gainsboro
        Me.llY.Location = New System.Drawing.Point(148, 1)
        Me.llY.Margin = New System.Windows.Forms.Padding(3, 0, 3, 2)
        Me.llY.Name = "llY"
        Me.llY.Size = New System.Drawing.Size(59, 14)
        Me.llY.TabIndex = 4
        Me.llY.Text = "Y"
        Me.llY.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'llX
        '
        Me.llX.BackColor = System.Drawing.Color.Gainsboro
        Me.llX.Location = New System.Drawing.Point(89, 1)
        Me.llX.Margin = New System.Windows.Forms.Padding(3, 0, 3, 2)
        Me.llX.Name = "llX"
        Me.llX.Size = New System.Drawing.Size(58, 14)
        Me.llX.TabIndex = 3
        Me.llX.Text = "X"
        Me.llX.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'llDescription
        '
        Me.llDescription.BackColor = System.Drawing.Color.Gainsboro
        Me.llDescription.Location = New System.Drawing.Point(1, 1)
        Me.llDescription.Margin = New System.Windows.Forms.Padding(3, 0, 3, 2)
        Me.llDescription.Name = "llDescription"
        Me.llDescription.Size = New System.Drawing.Size(87, 14)
        Me.llDescription.TabIndex = 2
        Me.llDescription.Text = "C9999 +12.123"
        '
        'ucCADPointInfo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.Gray
        Me.Controls.Add(Me.llDeltaZ)
        Me.Controls.Add(Me.llDeltaY)
        Me.Controls.Add(Me.llDeltaX)
        Me.Controls.Add(Me.llDelta)
        Me.Controls.Add(Me.llClosestPointZ)
        Me.Controls.Add(Me.llClosestPointY)
        Me.Controls.Add(Me.llClosestPointX)
        Me.Controls.Add(Me.llClosestPoint)
        Me.Controls.Add(Me.llCMMPointZ)
        Me.Controls.Add(Me.llCMMPointY)
        Me.Controls.Add(Me.llCMMPointX)
        Me.Controls.Add(Me.llCMMPoint)
        Me.Controls.Add(Me.llZ)
        Me.Controls.Add(Me.llY)
        Me.Controls.Add(Me.llX)
        Me.Controls.Add(Me.llDescription)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(2, 2)
        Me.Name = "ucCADPointInfo"
        Me.Size = New System.Drawing.Size(269, 56)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents llDescription As CADInfolabel
    Friend WithEvents llX As CADInfolabel
    Friend WithEvents llY As CADInfolabel
    Friend WithEvents llZ As CADInfolabel
    Friend WithEvents llCMMPointZ As CADInfolabel
    Friend WithEvents llCMMPointY As CADInfolabel
    Friend WithEvents llCMMPointX As CADInfolabel
    Friend WithEvents llCMMPoint As CADInfolabel
    Friend WithEvents llClosestPointZ As CADInfolabel
    Friend WithEvents llClosestPointY As CADInfolabel
    Friend WithEvents llClosestPointX As CADInfolabel
    Friend WithEvents llClosestPoint As CADInfolabel
    Friend WithEvents llDeltaZ As CADInfolabel
    Friend WithEvents llDeltaY As CADInfolabel
    Friend WithEvents llDeltaX As CADInfolabel
    Friend WithEvents llDelta As CADInfolabel
End Class
