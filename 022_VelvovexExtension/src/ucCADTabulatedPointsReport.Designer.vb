<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
<System.ComponentModel.ToolboxItem(False)>
Partial Class ucCADTabulatedPointsReport
    Inherits Velvovex.A3DCommonUI.ucSetupControl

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
        Me.components = New System.ComponentModel.Container()
        Me.pnSettings = New Velvovex.A3DCommonUI.ARPanel()
        Me.bnAddDimensions = New System.Windows.Forms.Button()
        Me.cmCopyPaste = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.miPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.bnRemoveItem = New System.Windows.Forms.Button()
        Me.llSelectedItems = New Velvovex.A3DCommonUI.ARLabel()
        Me.bnAddFeatures = New System.Windows.Forms.Button()
        Me.bnClearSelectedItems = New System.Windows.Forms.Button()
        Me.lvSelectedItems = New System.Windows.Forms.ListView()
        Me.pnOrientation = New Velvovex.A3DCommonUI.ARPanel()
        Me.llOrientation = New Velvovex.A3DCommonUI.ARLabel()
        Me.rbLandscape = New System.Windows.Forms.RadioButton()
        Me.rbPortrait = New System.Windows.Forms.RadioButton()
        Me.tmAddItems = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ckAddBorder = New System.Windows.Forms.CheckBox()
        Me.llCombinedReportOptions = New Velvovex.A3DCommonUI.ARLabel()
        Me.ckShowFeatureDescription = New System.Windows.Forms.CheckBox()
        Me.ckAddPageBreakAfter = New System.Windows.Forms.CheckBox()
        Me.ckAddPageBreakBefore = New System.Windows.Forms.CheckBox()
        Me.ckShowToleranceImage = New System.Windows.Forms.CheckBox()
        Me.fpOptions = New System.Windows.Forms.FlowLayoutPanel()
        Me.llOptions = New Velvovex.A3DCommonUI.ARLabel()
        Me.ckUseIdentifierAsTabName = New System.Windows.Forms.CheckBox()
        Me.ckAppendDatumToIdentifier = New System.Windows.Forms.CheckBox()
        Me.fpCoordSystem = New System.Windows.Forms.FlowLayoutPanel()
        Me.rbCoordCAD = New System.Windows.Forms.RadioButton()
        Me.rbCoordComponent = New System.Windows.Forms.RadioButton()
        Me.ArPanel1 = New Velvovex.A3DCommonUI.ARPanel()
        Me.pnSettings.SuspendLayout()
        Me.cmCopyPaste.SuspendLayout()
        Me.pnOrientation.SuspendLayout()
        Me.fpOptions.SuspendLayout()
        Me.fpCoordSystem.SuspendLayout()
        Me.ArPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnSettings
        '
        Me.pnSettings.Controls.Add(Me.bnAddDimensions)
        Me.pnSettings.Controls.Add(Me.bnRemoveItem)
        Me.pnSettings.Controls.Add(Me.llSelectedItems)
        Me.pnSettings.Controls.Add(Me.bnAddFeatures)
        Me.pnSettings.Controls.Add(Me.bnClearSelectedItems)
        Me.pnSettings.Controls.Add(Me.lvSelectedItems)
        Me.pnSettings.Location = New System.Drawing.Point(0, 0)
        Me.pnSettings.Name = "pnSettings"
        Me.pnSettings.Size = New System.Drawing.Size(396, 280)
        Me.pnSettings.TabIndex = 0
        '
        'bnAddDimensions
        '
        Me.bnAddDimensions.ContextMenuStrip = Me.cmCopyPaste
        Me.bnAddDimensions.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.bnAddDimensions.ImageKey = "Null"
        Me.bnAddDimensions.Location = New System.Drawing.Point(10, 241)
        Me.bnAddDimensions.MinimumSize = New System.Drawing.Size(25, 25)
        Me.bnAddDimensions.Name = "bnAddDimensions"
        Me.bnAddDimensions.Size = New System.Drawing.Size(138, 32)
        Me.bnAddDimensions.TabIndex = 5
        Me.bnAddDimensions.Text = "MSG_Add_Dimensions"
        Me.bnAddDimensions.UseVisualStyleBackColor = True
        '
        'cmCopyPaste
        '
        Me.cmCopyPaste.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miCopy, Me.miPaste})
        Me.cmCopyPaste.Name = "cmCopyPaste"
        Me.cmCopyPaste.Size = New System.Drawing.Size(136, 48)
        '
        'miCopy
        '
        Me.miCopy.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.miCopy.Name = "miCopy"
        Me.miCopy.Size = New System.Drawing.Size(135, 22)
        Me.miCopy.Text = "MSG_Copy"
        '
        'miPaste
        '
        Me.miPaste.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.miPaste.Name = "miPaste"
        Me.miPaste.Size = New System.Drawing.Size(135, 22)
        Me.miPaste.Text = "MSG_Paste"
        '
        'bnRemoveItem
        '
        Me.bnRemoveItem.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.bnRemoveItem.ImageKey = "Null"
        Me.bnRemoveItem.Location = New System.Drawing.Point(252, 203)
        Me.bnRemoveItem.MinimumSize = New System.Drawing.Size(25, 25)
        Me.bnRemoveItem.Name = "bnRemoveItem"
        Me.bnRemoveItem.Size = New System.Drawing.Size(134, 32)
        Me.bnRemoveItem.TabIndex = 3
        Me.bnRemoveItem.Text = "MSG_RemoveItems"
        Me.bnRemoveItem.UseVisualStyleBackColor = True
        '
        'llSelectedItems
        '
        Me.llSelectedItems.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.ucBackground
        Me.llSelectedItems.ARForegroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Text
        Me.llSelectedItems.AutoSize = True
        Me.llSelectedItems.Location = New System.Drawing.Point(10, 10)
        Me.llSelectedItems.Name = "llSelectedItems"
        Me.llSelectedItems.Size = New System.Drawing.Size(124, 14)
        Me.llSelectedItems.TabIndex = 0
        Me.llSelectedItems.Text = "MSG_Selected_Items"
        '
        'bnAddFeatures
        '
        Me.bnAddFeatures.ContextMenuStrip = Me.cmCopyPaste
        Me.bnAddFeatures.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.bnAddFeatures.ImageKey = "Null"
        Me.bnAddFeatures.Location = New System.Drawing.Point(10, 203)
        Me.bnAddFeatures.MinimumSize = New System.Drawing.Size(25, 25)
        Me.bnAddFeatures.Name = "bnAddFeatures"
        Me.bnAddFeatures.Size = New System.Drawing.Size(138, 32)
        Me.bnAddFeatures.TabIndex = 2
        Me.bnAddFeatures.Text = "MSG_AddFeatures"
        Me.bnAddFeatures.UseVisualStyleBackColor = True
        '
        'bnClearSelectedItems
        '
        Me.bnClearSelectedItems.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.bnClearSelectedItems.ImageKey = "Null"
        Me.bnClearSelectedItems.Location = New System.Drawing.Point(252, 241)
        Me.bnClearSelectedItems.MinimumSize = New System.Drawing.Size(25, 25)
        Me.bnClearSelectedItems.Name = "bnClearSelectedItems"
        Me.bnClearSelectedItems.Size = New System.Drawing.Size(134, 32)
        Me.bnClearSelectedItems.TabIndex = 4
        Me.bnClearSelectedItems.Text = "MSG_ClearAll"
        Me.bnClearSelectedItems.UseVisualStyleBackColor = True
        '
        'lvSelectedItems
        '
        Me.lvSelectedItems.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lvSelectedItems.BackColor = System.Drawing.Color.GhostWhite
        Me.lvSelectedItems.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvSelectedItems.ContextMenuStrip = Me.cmCopyPaste
        Me.lvSelectedItems.FullRowSelect = True
        Me.lvSelectedItems.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvSelectedItems.HideSelection = False
        Me.lvSelectedItems.Location = New System.Drawing.Point(10, 27)
        Me.lvSelectedItems.Name = "lvSelectedItems"
        Me.lvSelectedItems.Size = New System.Drawing.Size(376, 169)
        Me.lvSelectedItems.TabIndex = 1
        Me.lvSelectedItems.UseCompatibleStateImageBehavior = False
        Me.lvSelectedItems.View = System.Windows.Forms.View.Details
        '
        'pnOrientation
        '
        Me.pnOrientation.Controls.Add(Me.llOrientation)
        Me.pnOrientation.Controls.Add(Me.rbLandscape)
        Me.pnOrientation.Controls.Add(Me.rbPortrait)
        Me.pnOrientation.Location = New System.Drawing.Point(0, 555)
        Me.pnOrientation.Name = "pnOrientation"
        Me.pnOrientation.Size = New System.Drawing.Size(396, 54)
        Me.pnOrientation.TabIndex = 2
        Me.pnOrientation.Text = "Orientation"
        '
        'llOrientation
        '
        Me.llOrientation.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.ucBackground
        Me.llOrientation.ARForegroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Text
        Me.llOrientation.AutoSize = True
        Me.llOrientation.Location = New System.Drawing.Point(9, 5)
        Me.llOrientation.Name = "llOrientation"
        Me.llOrientation.Size = New System.Drawing.Size(99, 14)
        Me.llOrientation.TabIndex = 0
        Me.llOrientation.Text = "MSG_Orientation"
        '
        'rbLandscape
        '
        Me.rbLandscape.BackColor = System.Drawing.Color.Transparent
        Me.rbLandscape.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.rbLandscape.ImageKey = "Null"
        Me.rbLandscape.Location = New System.Drawing.Point(135, 23)
        Me.rbLandscape.Name = "rbLandscape"
        Me.rbLandscape.Size = New System.Drawing.Size(129, 24)
        Me.rbLandscape.TabIndex = 2
        Me.rbLandscape.Text = "MSG_Landscape"
        Me.rbLandscape.UseVisualStyleBackColor = False
        '
        'rbPortrait
        '
        Me.rbPortrait.BackColor = System.Drawing.Color.Transparent
        Me.rbPortrait.Checked = True
        Me.rbPortrait.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.rbPortrait.ImageKey = "Null"
        Me.rbPortrait.Location = New System.Drawing.Point(14, 23)
        Me.rbPortrait.Name = "rbPortrait"
        Me.rbPortrait.Size = New System.Drawing.Size(110, 24)
        Me.rbPortrait.TabIndex = 1
        Me.rbPortrait.TabStop = True
        Me.rbPortrait.Text = "MSG_Portrait"
        Me.rbPortrait.UseVisualStyleBackColor = False
        '
        'tmAddItems
        '
        Me.tmAddItems.Interval = 1000
        '
        'ckAddBorder
        '
        Me.ckAddBorder.BackColor = System.Drawing.Color.Transparent
        Me.ckAddBorder.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckAddBorder.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ckAddBorder.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.ckAddBorder.ImageKey = "Null"
        Me.ckAddBorder.Location = New System.Drawing.Point(10, 232)
        Me.ckAddBorder.Name = "ckAddBorder"
        Me.ckAddBorder.Size = New System.Drawing.Size(374, 20)
        Me.ckAddBorder.TabIndex = 5
        Me.ckAddBorder.Text = "MSG_Add_Border"
        Me.ckAddBorder.UseVisualStyleBackColor = False
        '
        'llCombinedReportOptions
        '
        Me.llCombinedReportOptions.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.ucBackground
        Me.llCombinedReportOptions.ARForegroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Text
        Me.llCombinedReportOptions.Location = New System.Drawing.Point(10, 108)
        Me.llCombinedReportOptions.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.llCombinedReportOptions.Name = "llCombinedReportOptions"
        Me.llCombinedReportOptions.Size = New System.Drawing.Size(374, 17)
        Me.llCombinedReportOptions.TabIndex = 0
        Me.llCombinedReportOptions.Text = "MSG_Combined_Report_Options"
        '
        'ckShowFeatureDescription
        '
        Me.ckShowFeatureDescription.BackColor = System.Drawing.Color.Transparent
        Me.ckShowFeatureDescription.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckShowFeatureDescription.Checked = True
        Me.ckShowFeatureDescription.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckShowFeatureDescription.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ckShowFeatureDescription.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.ckShowFeatureDescription.ImageKey = "Null"
        Me.ckShowFeatureDescription.Location = New System.Drawing.Point(10, 128)
        Me.ckShowFeatureDescription.Name = "ckShowFeatureDescription"
        Me.ckShowFeatureDescription.Size = New System.Drawing.Size(374, 20)
        Me.ckShowFeatureDescription.TabIndex = 1
        Me.ckShowFeatureDescription.Text = "MSG_Show_Item_Description"
        Me.ckShowFeatureDescription.UseVisualStyleBackColor = False
        '
        'ckAddPageBreakAfter
        '
        Me.ckAddPageBreakAfter.BackColor = System.Drawing.Color.Transparent
        Me.ckAddPageBreakAfter.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckAddPageBreakAfter.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ckAddPageBreakAfter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.ckAddPageBreakAfter.ImageKey = "Null"
        Me.ckAddPageBreakAfter.Location = New System.Drawing.Point(10, 206)
        Me.ckAddPageBreakAfter.Name = "ckAddPageBreakAfter"
        Me.ckAddPageBreakAfter.Size = New System.Drawing.Size(374, 20)
        Me.ckAddPageBreakAfter.TabIndex = 4
        Me.ckAddPageBreakAfter.Text = "MSG_Add_Page_Break_After"
        Me.ckAddPageBreakAfter.UseVisualStyleBackColor = False
        '
        'ckAddPageBreakBefore
        '
        Me.ckAddPageBreakBefore.BackColor = System.Drawing.Color.Transparent
        Me.ckAddPageBreakBefore.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckAddPageBreakBefore.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ckAddPageBreakBefore.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.ckAddPageBreakBefore.ImageKey = "Null"
        Me.ckAddPageBreakBefore.Location = New System.Drawing.Point(10, 180)
        Me.ckAddPageBreakBefore.Name = "ckAddPageBreakBefore"
        Me.ckAddPageBreakBefore.Size = New System.Drawing.Size(374, 20)
        Me.ckAddPageBreakBefore.TabIndex = 3
        Me.ckAddPageBreakBefore.Text = "MSG_Add_Page_Break_Before"
        Me.ckAddPageBreakBefore.UseVisualStyleBackColor = False
        '
        'ckShowToleranceImage
        '
        Me.ckShowToleranceImage.BackColor = System.Drawing.Color.Transparent
        Me.ckShowToleranceImage.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckShowToleranceImage.Checked = True
        Me.ckShowToleranceImage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckShowToleranceImage.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ckShowToleranceImage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.ckShowToleranceImage.ImageKey = "Null"
        Me.ckShowToleranceImage.Location = New System.Drawing.Point(10, 154)
        Me.ckShowToleranceImage.Name = "ckShowToleranceImage"
        Me.ckShowToleranceImage.Size = New System.Drawing.Size(374, 20)
        Me.ckShowToleranceImage.TabIndex = 2
        Me.ckShowToleranceImage.Text = "MSG_Show_Tolerance_Image"
        Me.ckShowToleranceImage.UseVisualStyleBackColor = False
        '
        'fpOptions
        '
        Me.fpOptions.AutoSize = True
        Me.fpOptions.BackColor = System.Drawing.Color.Transparent
        Me.fpOptions.Controls.Add(Me.llOptions)
        Me.fpOptions.Controls.Add(Me.ckUseIdentifierAsTabName)
        Me.fpOptions.Controls.Add(Me.ckAppendDatumToIdentifier)
        Me.fpOptions.Controls.Add(Me.fpCoordSystem)
        Me.fpOptions.Controls.Add(Me.llCombinedReportOptions)
        Me.fpOptions.Controls.Add(Me.ckShowFeatureDescription)
        Me.fpOptions.Controls.Add(Me.ckShowToleranceImage)
        Me.fpOptions.Controls.Add(Me.ckAddPageBreakBefore)
        Me.fpOptions.Controls.Add(Me.ckAddPageBreakAfter)
        Me.fpOptions.Controls.Add(Me.ckAddBorder)
        Me.fpOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fpOptions.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.fpOptions.Location = New System.Drawing.Point(0, 0)
        Me.fpOptions.Name = "fpOptions"
        Me.fpOptions.Padding = New System.Windows.Forms.Padding(7, 3, 7, 3)
        Me.fpOptions.Size = New System.Drawing.Size(396, 263)
        Me.fpOptions.TabIndex = 1
        '
        'llOptions
        '
        Me.llOptions.ARBackgroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.ucBackground
        Me.llOptions.ARForegroundColour = Velvovex.A3DCommonUI.UIProperties.UIColour.Text
        Me.llOptions.Location = New System.Drawing.Point(10, 8)
        Me.llOptions.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.llOptions.Name = "llOptions"
        Me.llOptions.Size = New System.Drawing.Size(374, 17)
        Me.llOptions.TabIndex = 8
        Me.llOptions.Text = "MSG_Options"
        '
        'ckUseIdentifierAsTabName
        '
        Me.ckUseIdentifierAsTabName.BackColor = System.Drawing.Color.Transparent
        Me.ckUseIdentifierAsTabName.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckUseIdentifierAsTabName.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ckUseIdentifierAsTabName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.ckUseIdentifierAsTabName.ImageKey = "Null"
        Me.ckUseIdentifierAsTabName.Location = New System.Drawing.Point(10, 28)
        Me.ckUseIdentifierAsTabName.Name = "ckUseIdentifierAsTabName"
        Me.ckUseIdentifierAsTabName.Size = New System.Drawing.Size(374, 20)
        Me.ckUseIdentifierAsTabName.TabIndex = 10
        Me.ckUseIdentifierAsTabName.Text = "MSG_Use_Descriptions_As_Tabs"
        Me.ckUseIdentifierAsTabName.UseVisualStyleBackColor = False
        '
        'ckAppendDatumToIdentifier
        '
        Me.ckAppendDatumToIdentifier.BackColor = System.Drawing.Color.Transparent
        Me.ckAppendDatumToIdentifier.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckAppendDatumToIdentifier.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.ckAppendDatumToIdentifier.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.ckAppendDatumToIdentifier.ImageKey = "Null"
        Me.ckAppendDatumToIdentifier.Location = New System.Drawing.Point(10, 54)
        Me.ckAppendDatumToIdentifier.Name = "ckAppendDatumToIdentifier"
        Me.ckAppendDatumToIdentifier.Size = New System.Drawing.Size(374, 20)
        Me.ckAppendDatumToIdentifier.TabIndex = 9
        Me.ckAppendDatumToIdentifier.Text = "MSG_Append_Datum_To_Identifier"
        Me.ckAppendDatumToIdentifier.UseVisualStyleBackColor = False
        '
        'fpCoordSystem
        '
        Me.fpCoordSystem.Controls.Add(Me.rbCoordCAD)
        Me.fpCoordSystem.Controls.Add(Me.rbCoordComponent)
        Me.fpCoordSystem.Location = New System.Drawing.Point(10, 80)
        Me.fpCoordSystem.Name = "fpCoordSystem"
        Me.fpCoordSystem.Size = New System.Drawing.Size(374, 20)
        Me.fpCoordSystem.TabIndex = 11
        '
        'rbCoordCAD
        '
        Me.rbCoordCAD.BackColor = System.Drawing.Color.Transparent
        Me.rbCoordCAD.Checked = True
        Me.rbCoordCAD.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.rbCoordCAD.ImageKey = "Null"
        Me.rbCoordCAD.Location = New System.Drawing.Point(4, 0)
        Me.rbCoordCAD.Margin = New System.Windows.Forms.Padding(4, 0, 3, 3)
        Me.rbCoordCAD.Name = "rbCoordCAD"
        Me.rbCoordCAD.Size = New System.Drawing.Size(232, 20)
        Me.rbCoordCAD.TabIndex = 4
        Me.rbCoordCAD.TabStop = True
        Me.rbCoordCAD.Text = "MSG_Use_CAD_Coordinate_System"
        Me.rbCoordCAD.UseVisualStyleBackColor = False
        '
        'rbCoordComponent
        '
        Me.rbCoordComponent.BackColor = System.Drawing.Color.Transparent
        Me.rbCoordComponent.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.rbCoordComponent.ImageKey = "Null"
        Me.rbCoordComponent.Location = New System.Drawing.Point(239, 0)
        Me.rbCoordComponent.Margin = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.rbCoordComponent.Name = "rbCoordComponent"
        Me.rbCoordComponent.Size = New System.Drawing.Size(122, 20)
        Me.rbCoordComponent.TabIndex = 3
        Me.rbCoordComponent.Text = "MSG_Component"
        Me.rbCoordComponent.UseVisualStyleBackColor = False
        '
        'ArPanel1
        '
        Me.ArPanel1.Controls.Add(Me.fpOptions)
        Me.ArPanel1.Location = New System.Drawing.Point(0, 286)
        Me.ArPanel1.Name = "ArPanel1"
        Me.ArPanel1.Size = New System.Drawing.Size(396, 263)
        Me.ArPanel1.TabIndex = 6
        '
        'ucCADTabulatedPointsReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pnSettings)
        Me.Controls.Add(Me.pnOrientation)
        Me.Controls.Add(Me.ArPanel1)
        Me.MinimumSize = New System.Drawing.Size(396, 609)
        Me.Name = "ucCADTabulatedPointsReport"
        Me.Size = New System.Drawing.Size(396, 609)
        Me.pnSettings.ResumeLayout(False)
        Me.pnSettings.PerformLayout()
        Me.cmCopyPaste.ResumeLayout(False)
        Me.pnOrientation.ResumeLayout(False)
        Me.pnOrientation.PerformLayout()
        Me.fpOptions.ResumeLayout(False)
        Me.fpCoordSystem.ResumeLayout(False)
        Me.ArPanel1.ResumeLayout(False)
        Me.ArPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnOrientation As Velvovex.A3DCommonUI.ARPanel
    Friend WithEvents rbLandscape As System.Windows.Forms.RadioButton
    Friend WithEvents rbPortrait As System.Windows.Forms.RadioButton
    Friend WithEvents lvSelectedItems As System.Windows.Forms.ListView
    Friend WithEvents llSelectedItems As Velvovex.A3DCommonUI.ARLabel
    Friend WithEvents bnClearSelectedItems As System.Windows.Forms.Button
    Friend WithEvents bnAddFeatures As System.Windows.Forms.Button
    Friend WithEvents pnSettings As Velvovex.A3DCommonUI.ARPanel
    Friend WithEvents llOrientation As Velvovex.A3DCommonUI.ARLabel
    Friend WithEvents bnRemoveItem As System.Windows.Forms.Button
    Friend WithEvents cmCopyPaste As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miPaste As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tmAddItems As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ckShowToleranceImage As System.Windows.Forms.CheckBox
    Friend WithEvents ckAddPageBreakAfter As System.Windows.Forms.CheckBox
    Friend WithEvents ckAddPageBreakBefore As System.Windows.Forms.CheckBox
    Friend WithEvents ckShowFeatureDescription As System.Windows.Forms.CheckBox
    Friend WithEvents llCombinedReportOptions As Velvovex.A3DCommonUI.ARLabel
    Friend WithEvents ckAddBorder As System.Windows.Forms.CheckBox
    Friend WithEvents fpOptions As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ArPanel1 As Velvovex.A3DCommonUI.ARPanel
    Friend WithEvents bnAddDimensions As System.Windows.Forms.Button
    Friend WithEvents llOptions As Velvovex.A3DCommonUI.ARLabel
    Friend WithEvents ckUseIdentifierAsTabName As CheckBox
    Friend WithEvents ckAppendDatumToIdentifier As CheckBox
    Friend WithEvents fpCoordSystem As FlowLayoutPanel
    Friend WithEvents rbCoordCAD As RadioButton
    Friend WithEvents rbCoordComponent As RadioButton
End Class
