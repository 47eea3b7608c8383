<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class ucSetup_CADTechOptions
    Inherits Velvovex.A3DCommonUI.ucSetupControl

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
        Me.pnBackgroundPanel = New Velvovex.A3DCommonUI.ARPanel()
        Me.ckShowProbeCentres = New System.Windows.Forms.CheckBox()
        Me.ckShowApproachVectors = New System.Windows.Forms.CheckBox()
        Me.rbActualAndClosestPoints = New System.Windows.Forms.RadioButton()
        Me.rbActualPoint = New System.Windows.Forms.RadioButton()
        Me.rbClosestPoint = New System.Windows.Forms.RadioButton()
        Me.llPointDisplayHdr = New System.Windows.Forms.Label()
        Me.ckShowAutoLinkPoints = New System.Windows.Forms.CheckBox()
        Me.llAlignmentOptions = New System.Windows.Forms.Label()
        Me.ckShowBoundingBoxes = New System.Windows.Forms.CheckBox()
        Me.ckDrawLineBetweenPointsBeforeAndAfter = New System.Windows.Forms.CheckBox()
        Me.ckShowPointsAfter = New System.Windows.Forms.CheckBox()
        Me.ckShowPointsBefore = New System.Windows.Forms.CheckBox()
        Me.pnpnPanel1 = New Velvovex.A3DCommonUI.ARPanel()
        Me.fpFlowLayoutpnpnPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnpnPanel2 = New Velvovex.A3DCommonUI.ARPanel()
        Me.ckAllowNoVisualAlignment = New System.Windows.Forms.CheckBox()
        Me.ckEnableCADConverterForm = New System.Windows.Forms.CheckBox()
        Me.llOptions = New System.Windows.Forms.Label()
        Me.pnpnPanel3 = New Velvovex.A3DCommonUI.ARPanel()
        Me.ckDrawSurfacesAsClosedWire = New System.Windows.Forms.CheckBox()
        Me.ckDrawCurvesAsClosedWire = New System.Windows.Forms.CheckBox()
        Me.llCADOutputOptions = New System.Windows.Forms.Label()
        Me.pnBackgroundPanel.SuspendLayout
        Me.pnpnPanel1.SuspendLayout
        Me.fpFlowLayoutpnpnPanel1.SuspendLayout
        Me.pnpnPanel2.SuspendLayout
        Me.pnpnPanel3.SuspendLayout
        Me.SuspendLayout
        '
        'pnBackgroundPanel
        '
        Me.pnBackgroundPanel.Controls.Add(Me.ckShowProbeCentres)
        Me.pnBackgroundPanel.Controls.Add(Me.ckShowApproachVectors)
        Me.pnBackgroundPanel.Controls.Add(Me.rbActualAndClosestPoints)
        Me.pnBackgroundPanel.Controls.Add(Me.rbActualPoint)
        Me.pnBackgroundPanel.Controls.Add(Me.rbClosestPoint)
        Me.pnBackgroundPanel.Controls.Add(Me.llPointDisplayHdr)
        Me.pnBackgroundPanel.Font = New System.Drawing.Font("Tahoma", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.pnBackgroundPanel.Location = New System.Drawing.Point(0, 0)
        Me.pnBackgroundPanel.Name = "pnBackgroundPanel"
        Me.pnBackgroundPanel.Size = New System.Drawing.Size(349, 223)
        Me.pnBackgroundPanel.TabIndex = 0
        '
        'ckShowProbeCentres
        '
        Me.ckShowProbeCentres.BackColor = System.Drawing.Color.Transparent
        Me.ckShowProbeCentres.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckShowProbeCentres.Location = New System.Drawing.Point(50, 87)
        Me.ckShowProbeCentres.Name = "ckShowProbeCentres"
        Me.ckShowProbeCentres.Size = New System.Drawing.Size(278, 19)
        Me.ckShowProbeCentres.TabIndex = 3
        Me.ckShowProbeCentres.Text = "...With Probe Centres"
        Me.ckShowProbeCentres.UseVisualStyleBackColor = false
        '
        'ckShowApproachVectors
        '
        Me.ckShowApproachVectors.BackColor = System.Drawing.Color.Transparent
        Me.ckShowApproachVectors.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckShowApproachVectors.Location = New System.Drawing.Point(14, 137)
        Me.ckShowApproachVectors.Name = "ckShowApproachVectors"
        Me.ckShowApproachVectors.Size = New System.Drawing.Size(313, 19)
        Me.ckShowApproachVectors.TabIndex = 5
        Me.ckShowApproachVectors.Text = "Show Approach Vectors"
        Me.ckShowApproachVectors.UseVisualStyleBackColor = false
        '
        'rbActualAndClosestPoints
        '
        Me.rbActualAndClosestPoints.BackColor = System.Drawing.Color.Transparent
        Me.rbActualAndClosestPoints.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rbActualAndClosestPoints.Location = New System.Drawing.Point(14, 112)
        Me.rbActualAndClosestPoints.Name = "rbActualAndClosestPoints"
        Me.rbActualAndClosestPoints.Size = New System.Drawing.Size(313, 19)
        Me.rbActualAndClosestPoints.TabIndex = 4
        Me.rbActualAndClosestPoints.TabStop = true
        Me.rbActualAndClosestPoints.Text = "Show Contact Point And Closest Point"
        Me.rbActualAndClosestPoints.UseVisualStyleBackColor = false
        '
        'rbActualPoint
        '
        Me.rbActualPoint.BackColor = System.Drawing.Color.Transparent
        Me.rbActualPoint.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rbActualPoint.Location = New System.Drawing.Point(14, 62)
        Me.rbActualPoint.Name = "rbActualPoint"
        Me.rbActualPoint.Size = New System.Drawing.Size(313, 19)
        Me.rbActualPoint.TabIndex = 2
        Me.rbActualPoint.TabStop = true
        Me.rbActualPoint.Text = "Show Contact Point"
        Me.rbActualPoint.UseVisualStyleBackColor = false
        '
        'rbClosestPoint
        '
        Me.rbClosestPoint.BackColor = System.Drawing.Color.Transparent
        Me.rbClosestPoint.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rbClosestPoint.Location = New System.Drawing.Point(14, 37)
        Me.rbClosestPoint.Name = "rbClosestPoint"
        Me.rbClosestPoint.Size = New System.Drawing.Size(313, 19)
        Me.rbClosestPoint.TabIndex = 1
        Me.rbClosestPoint.TabStop = true
        Me.rbClosestPoint.Text = "Show Closest Point"
        Me.rbClosestPoint.UseVisualStyleBackColor = false
        '
        'llPointDisplayHdr
        '
        Me.llPointDisplayHdr.AutoSize = true
        Me.llPointDisplayHdr.BackColor = System.Drawing.Color.Transparent
        Me.llPointDisplayHdr.ForeColor = System.Drawing.Color.DarkBlue
        Me.llPointDisplayHdr.Location = New System.Drawing.Point(14, 11)
        Me.llPointDisplayHdr.Name = "llPointDisplayHdr"
        Me.llPointDisplayHdr.Size = New System.Drawing.Size(75, 14)
        Me.llPointDisplayHdr.TabIndex = 0
        Me.llPointDisplayHdr.Text = "Point Display"
        '
        'ckShowAutoLinkPoints
        '
        Me.ckShowAutoLinkPoints.BackColor = System.Drawing.Color.Transparent
        Me.ckShowAutoLinkPoints.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckShowAutoLinkPoints.Location = New System.Drawing.Point(3, 103)
        Me.ckShowAutoLinkPoints.Name = "ckShowAutoLinkPoints"
        Me.ckShowAutoLinkPoints.Size = New System.Drawing.Size(313, 19)
        Me.ckShowAutoLinkPoints.TabIndex = 4
        Me.ckShowAutoLinkPoints.Text = "Show AutoLink Points"
        Me.ckShowAutoLinkPoints.UseVisualStyleBackColor = false
        '
        'llAlignmentOptions
        '
        Me.llAlignmentOptions.AutoSize = true
        Me.llAlignmentOptions.BackColor = System.Drawing.Color.Transparent
        Me.llAlignmentOptions.ForeColor = System.Drawing.Color.DarkBlue
        Me.llAlignmentOptions.Location = New System.Drawing.Point(15, 10)
        Me.llAlignmentOptions.Name = "llAlignmentOptions"
        Me.llAlignmentOptions.Size = New System.Drawing.Size(104, 14)
        Me.llAlignmentOptions.TabIndex = 0
        Me.llAlignmentOptions.Text = "AlignmentOptions"
        '
        'ckShowBoundingBoxes
        '
        Me.ckShowBoundingBoxes.BackColor = System.Drawing.Color.Transparent
        Me.ckShowBoundingBoxes.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckShowBoundingBoxes.Location = New System.Drawing.Point(3, 53)
        Me.ckShowBoundingBoxes.Name = "ckShowBoundingBoxes"
        Me.ckShowBoundingBoxes.Size = New System.Drawing.Size(313, 19)
        Me.ckShowBoundingBoxes.TabIndex = 2
        Me.ckShowBoundingBoxes.Text = "Show Alignment Bounding Boxes"
        Me.ckShowBoundingBoxes.UseVisualStyleBackColor = false
        '
        'ckDrawLineBetweenPointsBeforeAndAfter
        '
        Me.ckDrawLineBetweenPointsBeforeAndAfter.BackColor = System.Drawing.Color.Transparent
        Me.ckDrawLineBetweenPointsBeforeAndAfter.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckDrawLineBetweenPointsBeforeAndAfter.Location = New System.Drawing.Point(3, 28)
        Me.ckDrawLineBetweenPointsBeforeAndAfter.Name = "ckDrawLineBetweenPointsBeforeAndAfter"
        Me.ckDrawLineBetweenPointsBeforeAndAfter.Size = New System.Drawing.Size(313, 19)
        Me.ckDrawLineBetweenPointsBeforeAndAfter.TabIndex = 1
        Me.ckDrawLineBetweenPointsBeforeAndAfter.Text = "Draw Line Between Points Before And After"
        Me.ckDrawLineBetweenPointsBeforeAndAfter.UseVisualStyleBackColor = false
        '
        'ckShowPointsAfter
        '
        Me.ckShowPointsAfter.BackColor = System.Drawing.Color.Transparent
        Me.ckShowPointsAfter.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckShowPointsAfter.Location = New System.Drawing.Point(3, 3)
        Me.ckShowPointsAfter.Name = "ckShowPointsAfter"
        Me.ckShowPointsAfter.Size = New System.Drawing.Size(313, 19)
        Me.ckShowPointsAfter.TabIndex = 0
        Me.ckShowPointsAfter.Text = "Show Alignment Points After Fit"
        Me.ckShowPointsAfter.UseVisualStyleBackColor = false
        '
        'ckShowPointsBefore
        '
        Me.ckShowPointsBefore.BackColor = System.Drawing.Color.Transparent
        Me.ckShowPointsBefore.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckShowPointsBefore.Location = New System.Drawing.Point(3, 78)
        Me.ckShowPointsBefore.Name = "ckShowPointsBefore"
        Me.ckShowPointsBefore.Size = New System.Drawing.Size(313, 19)
        Me.ckShowPointsBefore.TabIndex = 3
        Me.ckShowPointsBefore.Text = "Show Alignment Points Before Fit"
        Me.ckShowPointsBefore.UseVisualStyleBackColor = false
        '
        'pnpnPanel1
        '
        Me.pnpnPanel1.Controls.Add(Me.fpFlowLayoutpnpnPanel1)
        Me.pnpnPanel1.Controls.Add(Me.llAlignmentOptions)
        Me.pnpnPanel1.Font = New System.Drawing.Font("Tahoma", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.pnpnPanel1.Location = New System.Drawing.Point(354, 0)
        Me.pnpnPanel1.Name = "pnpnPanel1"
        Me.pnpnPanel1.Size = New System.Drawing.Size(349, 220)
        Me.pnpnPanel1.TabIndex = 2
        '
        'fpFlowLayoutpnpnPanel1
        '
        Me.fpFlowLayoutpnpnPanel1.AutoSize = true
        Me.fpFlowLayoutpnpnPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.fpFlowLayoutpnpnPanel1.Controls.Add(Me.ckShowPointsAfter)
        Me.fpFlowLayoutpnpnPanel1.Controls.Add(Me.ckDrawLineBetweenPointsBeforeAndAfter)
        Me.fpFlowLayoutpnpnPanel1.Controls.Add(Me.ckShowBoundingBoxes)
        Me.fpFlowLayoutpnpnPanel1.Controls.Add(Me.ckShowPointsBefore)
        Me.fpFlowLayoutpnpnPanel1.Controls.Add(Me.ckShowAutoLinkPoints)
        Me.fpFlowLayoutpnpnPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.fpFlowLayoutpnpnPanel1.Location = New System.Drawing.Point(15, 34)
        Me.fpFlowLayoutpnpnPanel1.Name = "fpFlowLayoutpnpnPanel1"
        Me.fpFlowLayoutpnpnPanel1.Size = New System.Drawing.Size(319, 175)
        Me.fpFlowLayoutpnpnPanel1.TabIndex = 19
        '
        'pnpnPanel2
        '
        Me.pnpnPanel2.Controls.Add(Me.ckAllowNoVisualAlignment)
        Me.pnpnPanel2.Controls.Add(Me.ckEnableCADConverterForm)
        Me.pnpnPanel2.Controls.Add(Me.llOptions)
        Me.pnpnPanel2.Font = New System.Drawing.Font("Tahoma", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.pnpnPanel2.Location = New System.Drawing.Point(0, 229)
        Me.pnpnPanel2.Name = "pnpnPanel2"
        Me.pnpnPanel2.Size = New System.Drawing.Size(349, 119)
        Me.pnpnPanel2.TabIndex = 1
        '
        'ckAllowNoVisualAlignment
        '
        Me.ckAllowNoVisualAlignment.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckAllowNoVisualAlignment.Font = New System.Drawing.Font("Tahoma", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.ckAllowNoVisualAlignment.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(25,Byte),Integer))
        Me.ckAllowNoVisualAlignment.ImageKey = "Null"
        Me.ckAllowNoVisualAlignment.Location = New System.Drawing.Point(14, 60)
        Me.ckAllowNoVisualAlignment.Name = "ckAllowNoVisualAlignment"
        Me.ckAllowNoVisualAlignment.Size = New System.Drawing.Size(313, 22)
        Me.ckAllowNoVisualAlignment.TabIndex = 17
        Me.ckAllowNoVisualAlignment.Text = "Allow No Visual Alignment"
        '
        'ckEnableCADConverterForm
        '
        Me.ckEnableCADConverterForm.BackColor = System.Drawing.Color.Transparent
        Me.ckEnableCADConverterForm.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckEnableCADConverterForm.Location = New System.Drawing.Point(14, 35)
        Me.ckEnableCADConverterForm.Name = "ckEnableCADConverterForm"
        Me.ckEnableCADConverterForm.Size = New System.Drawing.Size(313, 19)
        Me.ckEnableCADConverterForm.TabIndex = 1
        Me.ckEnableCADConverterForm.Text = "Enable CAD Converter Form"
        Me.ckEnableCADConverterForm.UseVisualStyleBackColor = false
        '
        'llOptions
        '
        Me.llOptions.AutoSize = true
        Me.llOptions.BackColor = System.Drawing.Color.Transparent
        Me.llOptions.ForeColor = System.Drawing.Color.DarkBlue
        Me.llOptions.Location = New System.Drawing.Point(14, 11)
        Me.llOptions.Name = "llOptions"
        Me.llOptions.Size = New System.Drawing.Size(49, 14)
        Me.llOptions.TabIndex = 0
        Me.llOptions.Text = "Options"
        '
        'pnpnPanel3
        '
        Me.pnpnPanel3.Controls.Add(Me.ckDrawSurfacesAsClosedWire)
        Me.pnpnPanel3.Controls.Add(Me.ckDrawCurvesAsClosedWire)
        Me.pnpnPanel3.Controls.Add(Me.llCADOutputOptions)
        Me.pnpnPanel3.Font = New System.Drawing.Font("Tahoma", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.pnpnPanel3.Location = New System.Drawing.Point(354, 229)
        Me.pnpnPanel3.Name = "pnpnPanel3"
        Me.pnpnPanel3.Size = New System.Drawing.Size(349, 119)
        Me.pnpnPanel3.TabIndex = 3
        '
        'ckDrawSurfacesAsClosedWire
        '
        Me.ckDrawSurfacesAsClosedWire.BackColor = System.Drawing.Color.Transparent
        Me.ckDrawSurfacesAsClosedWire.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckDrawSurfacesAsClosedWire.Location = New System.Drawing.Point(14, 59)
        Me.ckDrawSurfacesAsClosedWire.Name = "ckDrawSurfacesAsClosedWire"
        Me.ckDrawSurfacesAsClosedWire.Size = New System.Drawing.Size(313, 19)
        Me.ckDrawSurfacesAsClosedWire.TabIndex = 2
        Me.ckDrawSurfacesAsClosedWire.Text = "MSG_Draw_Surfaces_As_Closed_Wire"
        Me.ckDrawSurfacesAsClosedWire.UseVisualStyleBackColor = false
        '
        'ckDrawCurvesAsClosedWire
        '
        Me.ckDrawCurvesAsClosedWire.BackColor = System.Drawing.Color.Transparent
        Me.ckDrawCurvesAsClosedWire.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckDrawCurvesAsClosedWire.Location = New System.Drawing.Point(14, 35)
        Me.ckDrawCurvesAsClosedWire.Name = "ckDrawCurvesAsClosedWire"
        Me.ckDrawCurvesAsClosedWire.Size = New System.Drawing.Size(313, 19)
        Me.ckDrawCurvesAsClosedWire.TabIndex = 1
        Me.ckDrawCurvesAsClosedWire.Text = "MSG_Draw_Curves_As_Closed_Wire"
        Me.ckDrawCurvesAsClosedWire.UseVisualStyleBackColor = false
        '
        'llCADOutputOptions
        '
        Me.llCADOutputOptions.AutoSize = true
        Me.llCADOutputOptions.BackColor = System.Drawing.Color.Transparent
        Me.llCADOutputOptions.ForeColor = System.Drawing.Color.DarkBlue
        Me.llCADOutputOptions.Location = New System.Drawing.Point(14, 11)
        Me.llCADOutputOptions.Name = "llCADOutputOptions"
        Me.llCADOutputOptions.Size = New System.Drawing.Size(157, 14)
        Me.llCADOutputOptions.TabIndex = 0
        Me.llCADOutputOptions.Text = "MSG_CAD_Output_Options"
        '
        'ucSetup_CADTechOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7!, 14!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pnpnPanel3)
        Me.Controls.Add(Me.pnpnPanel2)
        Me.Controls.Add(Me.pnBackgroundPanel)
        Me.Controls.Add(Me.pnpnPanel1)
        Me.Name = "ucSetup_CADTechOptions"
        Me.Size = New System.Drawing.Size(711, 379)
        Me.pnBackgroundPanel.ResumeLayout(false)
        Me.pnBackgroundPanel.PerformLayout
        Me.pnpnPanel1.ResumeLayout(false)
        Me.pnpnPanel1.PerformLayout
        Me.fpFlowLayoutpnpnPanel1.ResumeLayout(false)
        Me.pnpnPanel2.ResumeLayout(false)
        Me.pnpnPanel2.PerformLayout
        Me.pnpnPanel3.ResumeLayout(false)
        Me.pnpnPanel3.PerformLayout
        Me.ResumeLayout(false)

End Sub

    Friend WithEvents pnBackgroundPanel As Velvovex.A3DCommonUI.ARPanel
    Friend WithEvents rbActualAndClosestPoints As System.Windows.Forms.RadioButton
    Friend WithEvents rbActualPoint As System.Windows.Forms.RadioButton
    Friend WithEvents rbClosestPoint As System.Windows.Forms.RadioButton
    Friend WithEvents llPointDisplayHdr As System.Windows.Forms.Label
    Friend WithEvents ckShowAutoLinkPoints As System.Windows.Forms.CheckBox
    Friend WithEvents llAlignmentOptions As System.Windows.Forms.Label
    Friend WithEvents ckShowBoundingBoxes As System.Windows.Forms.CheckBox
    Friend WithEvents ckDrawLineBetweenPointsBeforeAndAfter As System.Windows.Forms.CheckBox
    Friend WithEvents ckShowPointsAfter As System.Windows.Forms.CheckBox
    Friend WithEvents ckShowPointsBefore As System.Windows.Forms.CheckBox
    Friend WithEvents pnpnPanel1 As Velvovex.A3DCommonUI.ARPanel
    Friend WithEvents fpFlowLayoutpnpnPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ckShowApproachVectors As CheckBox
    Friend WithEvents pnpnPanel2 As Velvovex.A3DCommonUI.ARPanel
    Friend WithEvents ckEnableCADConverterForm As CheckBox
    Friend WithEvents llOptions As Label
    Friend WithEvents ckShowProbeCentres As CheckBox
    Friend WithEvents pnpnPanel3 As Velvovex.A3DCommonUI.ARPanel
    Friend WithEvents ckDrawSurfacesAsClosedWire As CheckBox
    Friend WithEvents ckDrawCurvesAsClosedWire As CheckBox
    Friend WithEvents llCADOutputOptions As Label
    Friend WithEvents ckAllowNoVisualAlignment As CheckBox
End Class
