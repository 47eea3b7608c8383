<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmMeasurePlane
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
        SuspendLayout()
        ' 
        ' fmMeasurePlane
        ' 
        AutoScaleDimensions = New SizeF(7F, 14F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(264, 125)
        ControlBox = False
        Font = New Font("Tahoma", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        ForeColor = Color.Black
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        Location = New Point(0, 0)
        MaximizeBox = False
        MaximumSize = New Size(280, 164)
        MinimumSize = New Size(280, 164)
        Name = "fmMeasurePlane"
        ShowIcon = False
        SizeGripStyle = SizeGripStyle.Hide
        Text = "Penetration Plane"
        ResumeLayout(False)
    End Sub
End Class
