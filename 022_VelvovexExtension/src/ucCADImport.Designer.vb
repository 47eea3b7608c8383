<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucCADImport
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
        Me.llHeader = New System.Windows.Forms.Label()
        Me.llStatusHdr = New System.Windows.Forms.Label()
        Me.llStatus = New System.Windows.Forms.Label()
        Me.llProgress = New System.Windows.Forms.Label()
        Me.bnAbort = New System.Windows.Forms.Button()
        Me.txFilename = New System.Windows.Forms.TextBox()
        Me.pbProgress = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'llHeader
        '
        Me.llHeader.BackColor = System.Drawing.Color.Transparent
        Me.llHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llHeader.Location = New System.Drawing.Point(10, 12)
        Me.llHeader.Name = "llHeader"
        Me.llHeader.Size = New System.Drawing.Size(103, 15)
        Me.llHeader.TabIndex = 0
        Me.llHeader.Text = "Importing"
        '
        'llStatusHdr
        '
        Me.llStatusHdr.BackColor = System.Drawing.Color.Transparent
        Me.llStatusHdr.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llStatusHdr.Location = New System.Drawing.Point(10, 39)
        Me.llStatusHdr.Name = "llStatusHdr"
        Me.llStatusHdr.Size = New System.Drawing.Size(103, 15)
        Me.llStatusHdr.TabIndex = 1
        Me.llStatusHdr.Text = "Status"
        '
        'llStatus
        '
        Me.llStatus.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llStatus.ForeColor = System.Drawing.Color.DarkBlue
        Me.llStatus.Location = New System.Drawing.Point(124, 39)
        Me.llStatus.Margin = New System.Windows.Forms.Padding(0)
        Me.llStatus.Name = "llStatus"
        Me.llStatus.Size = New System.Drawing.Size(336, 15)
        Me.llStatus.TabIndex = 2
        Me.llStatus.Text = "..."
        Me.llStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'llProgress
        '
        Me.llProgress.BackColor = System.Drawing.Color.Transparent
        Me.llProgress.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llProgress.Location = New System.Drawing.Point(10, 66)
        Me.llProgress.Name = "llProgress"
        Me.llProgress.Size = New System.Drawing.Size(103, 15)
        Me.llProgress.TabIndex = 3
        Me.llProgress.Text = "Progress"
        '
        'bnAbort
        '
        Me.bnAbort.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bnAbort.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bnAbort.Location = New System.Drawing.Point(10, 97)
        Me.bnAbort.Name = "bnAbort"
        Me.bnAbort.Size = New System.Drawing.Size(103, 29)
        Me.bnAbort.TabIndex = 0
        Me.bnAbort.Text = "Abort"
        Me.bnAbort.UseVisualStyleBackColor = True
        '
        'txFilename
        '
        Me.txFilename.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txFilename.ForeColor = System.Drawing.Color.DarkBlue
        Me.txFilename.Location = New System.Drawing.Point(124, 12)
        Me.txFilename.Name = "txFilename"
        Me.txFilename.ReadOnly = True
        Me.txFilename.Size = New System.Drawing.Size(336, 22)
        Me.txFilename.TabIndex = 20
        '
        'pbProgress
        '
        Me.pbProgress.Location = New System.Drawing.Point(124, 61)
        Me.pbProgress.Name = "pbProgress"
        Me.pbProgress.Size = New System.Drawing.Size(336, 25)
        Me.pbProgress.TabIndex = 21
        '
        'ucCADImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.pbProgress)
        Me.Controls.Add(Me.txFilename)
        Me.Controls.Add(Me.bnAbort)
        Me.Controls.Add(Me.llProgress)
        Me.Controls.Add(Me.llStatus)
        Me.Controls.Add(Me.llStatusHdr)
        Me.Controls.Add(Me.llHeader)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ucCADImport"
        Me.Size = New System.Drawing.Size(470, 132)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents llHeader As System.Windows.Forms.Label
    Friend WithEvents llStatusHdr As System.Windows.Forms.Label
    Friend WithEvents llStatus As System.Windows.Forms.Label
    Friend WithEvents llProgress As System.Windows.Forms.Label
    Friend WithEvents bnAbort As System.Windows.Forms.Button
    Friend WithEvents txFilename As System.Windows.Forms.TextBox
    Friend WithEvents pbProgress As System.Windows.Forms.ProgressBar

End Class
