<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucBestFitProgress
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
        Me.bnOKOrAbort = New System.Windows.Forms.Button()
        Me.llIterationHdr = New Velvovex.A3DCommonUI.ARLabel()
        Me.llIteration = New Velvovex.A3DCommonUI.ARLabel()
        Me.llRMSError = New Velvovex.A3DCommonUI.ARLabel()
        Me.llRMSErrorHdr = New Velvovex.A3DCommonUI.ARLabel()
        Me.llStatus = New Velvovex.A3DCommonUI.ARLabel()
        Me.llStatusHdr = New Velvovex.A3DCommonUI.ARLabel()
        Me.llMode = New Velvovex.A3DCommonUI.ARLabel()
        Me.llModeHdr = New Velvovex.A3DCommonUI.ARLabel()
        Me.llBestRMS = New Velvovex.A3DCommonUI.ARLabel()
        Me.llBestRMSHdr = New Velvovex.A3DCommonUI.ARLabel()
        Me.SuspendLayout()
        '
        'bnOKOrAbort
        '
        Me.bnOKOrAbort.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bnOKOrAbort.Location = New System.Drawing.Point(5, 103)
        Me.bnOKOrAbort.Name = "bnOKOrAbort"
        Me.bnOKOrAbort.Size = New System.Drawing.Size(85, 26)
        Me.bnOKOrAbort.TabIndex = 0
        Me.bnOKOrAbort.Text = "Abort"
        Me.bnOKOrAbort.UseVisualStyleBackColor = True
        '
        'llIterationHdr
        '
        Me.llIterationHdr.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Transparent
        Me.llIterationHdr.ARForegroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.ItemHeader
        Me.llIterationHdr.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llIterationHdr.Location = New System.Drawing.Point(4, 42)
        Me.llIterationHdr.Name = "llIterationHdr"
        Me.llIterationHdr.Size = New System.Drawing.Size(130, 15)
        Me.llIterationHdr.TabIndex = 23
        Me.llIterationHdr.Text = "Iteration"
        '
        'llIteration
        '
        Me.llIteration.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Transparent
        Me.llIteration.ARForegroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.ItemHeader
        Me.llIteration.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llIteration.Location = New System.Drawing.Point(140, 42)
        Me.llIteration.Name = "llIteration"
        Me.llIteration.Size = New System.Drawing.Size(72, 15)
        Me.llIteration.TabIndex = 29
        Me.llIteration.Text = "-"
        '
        'llRMSError
        '
        Me.llRMSError.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Transparent
        Me.llRMSError.ARForegroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.ItemHeader
        Me.llRMSError.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llRMSError.Location = New System.Drawing.Point(140, 61)
        Me.llRMSError.Name = "llRMSError"
        Me.llRMSError.Size = New System.Drawing.Size(72, 15)
        Me.llRMSError.TabIndex = 31
        Me.llRMSError.Text = "-"
        '
        'llRMSErrorHdr
        '
        Me.llRMSErrorHdr.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Transparent
        Me.llRMSErrorHdr.ARForegroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.ItemHeader
        Me.llRMSErrorHdr.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llRMSErrorHdr.Location = New System.Drawing.Point(4, 61)
        Me.llRMSErrorHdr.Name = "llRMSErrorHdr"
        Me.llRMSErrorHdr.Size = New System.Drawing.Size(130, 15)
        Me.llRMSErrorHdr.TabIndex = 30
        Me.llRMSErrorHdr.Text = "Current RMS Error"
        '
        'llStatus
        '
        Me.llStatus.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Transparent
        Me.llStatus.ARForegroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Warning
        Me.llStatus.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llStatus.Location = New System.Drawing.Point(140, 3)
        Me.llStatus.Name = "llStatus"
        Me.llStatus.Size = New System.Drawing.Size(202, 17)
        Me.llStatus.TabIndex = 32
        Me.llStatus.Text = "Performing Points Fit..."
        '
        'llStatusHdr
        '
        Me.llStatusHdr.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Transparent
        Me.llStatusHdr.ARForegroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.ItemHeader
        Me.llStatusHdr.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llStatusHdr.Location = New System.Drawing.Point(4, 4)
        Me.llStatusHdr.Name = "llStatusHdr"
        Me.llStatusHdr.Size = New System.Drawing.Size(130, 15)
        Me.llStatusHdr.TabIndex = 33
        Me.llStatusHdr.Text = "Status"
        '
        'llMode
        '
        Me.llMode.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Transparent
        Me.llMode.ARForegroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.ItemHeader
        Me.llMode.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llMode.Location = New System.Drawing.Point(140, 23)
        Me.llMode.Name = "llMode"
        Me.llMode.Size = New System.Drawing.Size(72, 15)
        Me.llMode.TabIndex = 37
        Me.llMode.Text = "-"
        '
        'llModeHdr
        '
        Me.llModeHdr.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Transparent
        Me.llModeHdr.ARForegroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.ItemHeader
        Me.llModeHdr.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llModeHdr.Location = New System.Drawing.Point(4, 23)
        Me.llModeHdr.Name = "llModeHdr"
        Me.llModeHdr.Size = New System.Drawing.Size(130, 15)
        Me.llModeHdr.TabIndex = 36
        Me.llModeHdr.Text = "Attempt"
        '
        'llBestRMS
        '
        Me.llBestRMS.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Transparent
        Me.llBestRMS.ARForegroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.ItemHeader
        Me.llBestRMS.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llBestRMS.Location = New System.Drawing.Point(140, 80)
        Me.llBestRMS.Name = "llBestRMS"
        Me.llBestRMS.Size = New System.Drawing.Size(72, 15)
        Me.llBestRMS.TabIndex = 39
        Me.llBestRMS.Text = "-"
        '
        'llBestRMSHdr
        '
        Me.llBestRMSHdr.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Transparent
        Me.llBestRMSHdr.ARForegroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.ItemHeader
        Me.llBestRMSHdr.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llBestRMSHdr.Location = New System.Drawing.Point(4, 80)
        Me.llBestRMSHdr.Name = "llBestRMSHdr"
        Me.llBestRMSHdr.Size = New System.Drawing.Size(130, 15)
        Me.llBestRMSHdr.TabIndex = 38
        Me.llBestRMSHdr.Text = "Min RMS Error"
        '
        'ucBestFitProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.llBestRMS)
        Me.Controls.Add(Me.llBestRMSHdr)
        Me.Controls.Add(Me.llMode)
        Me.Controls.Add(Me.llModeHdr)
        Me.Controls.Add(Me.llStatusHdr)
        Me.Controls.Add(Me.llStatus)
        Me.Controls.Add(Me.llRMSError)
        Me.Controls.Add(Me.llRMSErrorHdr)
        Me.Controls.Add(Me.llIteration)
        Me.Controls.Add(Me.bnOKOrAbort)
        Me.Controls.Add(Me.llIterationHdr)
        Me.Name = "ucBestFitProgress"
        Me.Size = New System.Drawing.Size(347, 135)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents bnOKOrAbort As System.Windows.Forms.Button
    Friend WithEvents llIterationHdr As Velvovex.A3DCommonUI.ARLabel
    Friend WithEvents llIteration As Velvovex.A3DCommonUI.ARLabel
    Friend WithEvents llRMSError As Velvovex.A3DCommonUI.ARLabel
    Friend WithEvents llRMSErrorHdr As Velvovex.A3DCommonUI.ARLabel
    Friend WithEvents llStatus As Velvovex.A3DCommonUI.ARLabel
    Friend WithEvents llStatusHdr As Velvovex.A3DCommonUI.ARLabel
    Friend WithEvents llMode As Velvovex.A3DCommonUI.ARLabel
    Friend WithEvents llModeHdr As Velvovex.A3DCommonUI.ARLabel
    Friend WithEvents llBestRMS As Velvovex.A3DCommonUI.ARLabel
    Friend WithEvents llBestRMSHdr As Velvovex.A3DCommonUI.ARLabel
End Class
