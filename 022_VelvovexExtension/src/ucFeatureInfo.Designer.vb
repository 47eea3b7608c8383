<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucFeatureInfo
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
        Me.llFitValue = New Velvovex.Extension.Infolabel()
        Me.llFit = New Velvovex.Extension.Infolabel()
        Me.llDValue = New Velvovex.Extension.Infolabel()
        Me.llDDescription = New Velvovex.Extension.Infolabel()
        Me.llXYZValue = New Velvovex.Extension.Infolabel()
        Me.llXYZDescription = New Velvovex.Extension.Infolabel()
        Me.llDescription = New Velvovex.Extension.Infolabel()
        Me.pnTableLayout = New Velvovex.Extension.TableLayoutWithNoHitTest()
        Me.pnOutlinePanel = New Velvovex.Extension.PanelWithNoHitTest()
        Me.pnTableLayout.SuspendLayout()
        Me.pnOutlinePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'llFitValue
        '
        Me.llFitValue.AutoSize = True
        Me.llFitValue.BackColor = System.Drawing.Color.White
        Me.llFitValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.llFitValue.Location = New System.Drawing.Point(60, 46)
        Me.llFitValue.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.llFitValue.Name = "llFitValue"
        Me.llFitValue.Padding = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.llFitValue.Size = New System.Drawing.Size(171, 14)
        Me.llFitValue.TabIndex = 6
        Me.llFitValue.Text = "+/- 000.123"
        '
        'llFit
        '
        Me.llFit.AutoSize = True
        Me.llFit.BackColor = System.Drawing.Color.White
        Me.llFit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.llFit.ForeColor = System.Drawing.Color.Navy
        Me.llFit.Location = New System.Drawing.Point(0, 46)
        Me.llFit.Margin = New System.Windows.Forms.Padding(0)
        Me.llFit.Name = "llFit"
        Me.llFit.Padding = New System.Windows.Forms.Padding(1, 0, 0, 1)
        Me.llFit.Size = New System.Drawing.Size(59, 14)
        Me.llFit.TabIndex = 5
        Me.llFit.Text = "Fit"
        '
        'llDValue
        '
        Me.llDValue.BackColor = System.Drawing.Color.White
        Me.llDValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.llDValue.Location = New System.Drawing.Point(60, 32)
        Me.llDValue.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.llDValue.Name = "llDValue"
        Me.llDValue.Size = New System.Drawing.Size(171, 14)
        Me.llDValue.TabIndex = 4
        Me.llDValue.Text = "1234.001"
        '
        'llDDescription
        '
        Me.llDDescription.AutoSize = True
        Me.llDDescription.BackColor = System.Drawing.Color.White
        Me.llDDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.llDDescription.ForeColor = System.Drawing.Color.Navy
        Me.llDDescription.Location = New System.Drawing.Point(0, 32)
        Me.llDDescription.Margin = New System.Windows.Forms.Padding(0)
        Me.llDDescription.Name = "llDDescription"
        Me.llDDescription.Padding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.llDDescription.Size = New System.Drawing.Size(59, 14)
        Me.llDDescription.TabIndex = 3
        Me.llDDescription.Text = "Diameter"
        '
        'llXYZValue
        '
        Me.llXYZValue.AutoSize = True
        Me.llXYZValue.BackColor = System.Drawing.Color.White
        Me.llXYZValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.llXYZValue.Location = New System.Drawing.Point(60, 18)
        Me.llXYZValue.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.llXYZValue.Name = "llXYZValue"
        Me.llXYZValue.Size = New System.Drawing.Size(171, 14)
        Me.llXYZValue.TabIndex = 2
        Me.llXYZValue.Text = "X:123.001, Y:123.001, Z:123.001"
        '
        'llXYZDescription
        '
        Me.llXYZDescription.BackColor = System.Drawing.Color.White
        Me.llXYZDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.llXYZDescription.ForeColor = System.Drawing.Color.Navy
        Me.llXYZDescription.Location = New System.Drawing.Point(0, 18)
        Me.llXYZDescription.Margin = New System.Windows.Forms.Padding(0)
        Me.llXYZDescription.Name = "llXYZDescription"
        Me.llXYZDescription.Padding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.llXYZDescription.Size = New System.Drawing.Size(59, 14)
        Me.llXYZDescription.TabIndex = 1
        Me.llXYZDescription.Text = "Centre"
        '
        'llDescription
        '
        Me.llDescription.AutoSize = True
        Me.llDescription.BackColor = System.Drawing.Color.Azure
        Me.pnTableLayout.SetColumnSpan(Me.llDescription, 2)
        Me.llDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.llDescription.Location = New System.Drawing.Point(0, 0)
        Me.llDescription.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.llDescription.Name = "llDescription"
        Me.llDescription.Padding = New System.Windows.Forms.Padding(1, 2, 1, 2)
        Me.llDescription.Size = New System.Drawing.Size(231, 17)
        Me.llDescription.TabIndex = 0
        Me.llDescription.Text = "Unit 3 Circle"
        '
        'pnTableLayout
        '
        Me.pnTableLayout.AutoSize = True
        Me.pnTableLayout.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnTableLayout.ColumnCount = 2
        Me.pnTableLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnTableLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.pnTableLayout.Controls.Add(Me.llFitValue, 1, 3)
        Me.pnTableLayout.Controls.Add(Me.llFit, 0, 3)
        Me.pnTableLayout.Controls.Add(Me.llDValue, 1, 2)
        Me.pnTableLayout.Controls.Add(Me.llDDescription, 0, 2)
        Me.pnTableLayout.Controls.Add(Me.llXYZValue, 1, 1)
        Me.pnTableLayout.Controls.Add(Me.llXYZDescription, 0, 1)
        Me.pnTableLayout.Controls.Add(Me.llDescription, 0, 0)
        Me.pnTableLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnTableLayout.Location = New System.Drawing.Point(1, 1)
        Me.pnTableLayout.Margin = New System.Windows.Forms.Padding(2)
        Me.pnTableLayout.Name = "pnTableLayout"
        Me.pnTableLayout.RowCount = 4
        Me.pnTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnTableLayout.Size = New System.Drawing.Size(231, 60)
        Me.pnTableLayout.TabIndex = 7
        '
        'pnOutlinePanel
        '
        Me.pnOutlinePanel.AutoSize = True
        Me.pnOutlinePanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnOutlinePanel.Controls.Add(Me.pnTableLayout)
        Me.pnOutlinePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnOutlinePanel.Location = New System.Drawing.Point(0, 0)
        Me.pnOutlinePanel.Margin = New System.Windows.Forms.Padding(2)
        Me.pnOutlinePanel.Name = "pnOutlinePanel"
        Me.pnOutlinePanel.Padding = New System.Windows.Forms.Padding(1)
        Me.pnOutlinePanel.Size = New System.Drawing.Size(233, 62)
        Me.pnOutlinePanel.TabIndex = 7
        '
        'ucFeatureInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.Gray
        Me.Controls.Add(Me.pnOutlinePanel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ucFeatureInfo"
        Me.Size = New System.Drawing.Size(233, 62)
        Me.pnTableLayout.ResumeLayout(False)
        Me.pnTableLayout.PerformLayout()
        Me.pnOutlinePanel.ResumeLayout(False)
        Me.pnOutlinePanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents llDescription As Infolabel
    Friend WithEvents llXYZDescription As Infolabel
    Friend WithEvents llXYZValue As Infolabel
    Friend WithEvents llDValue As Infolabel
    Friend WithEvents llDDescription As Infolabel
    Friend WithEvents llFitValue As Infolabel
    Friend WithEvents llFit As Infolabel
    Friend WithEvents pnTableLayout As TableLayoutWithNoHitTest
    Friend WithEvents pnOutlinePanel As PanelWithNoHitTest

End Class
