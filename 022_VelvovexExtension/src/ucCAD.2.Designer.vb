Partial Class ucCAD
    Inherits Velvovex.A3DCommonUI.ucDockableControl

    Friend WithEvents tsCADMeasureButtons As A3DCommonUI.ARToolStripRibbon
    Friend WithEvents tbEnableCAD As ToolStripButton
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents tlInfo As ToolStripStatusLabel
    Private WithEvents ssMain As StatusStrip
    Friend WithEvents tmUpdate As Timer
    Friend WithEvents ipUserMessage As A3DCommonUI.InfoPanel
    Friend WithEvents tsCADMeasureControls As A3DCommonUI.ARToolStripRibbon
    Friend WithEvents tbCircle As ToolStripButton
    Friend WithEvents tbProbeSelector As ToolStripDropDownButton
    Friend WithEvents tbLine As ToolStripButton
    Friend WithEvents tbPoint As ToolStripButton
    Friend WithEvents tbPlane As ToolStripButton
    Friend WithEvents tbSphere As ToolStripButton
    Friend WithEvents tbCylinder As ToolStripButton
    Friend WithEvents tbCone As ToolStripButton
    Friend WithEvents tbCurve As ToolStripButton
    Friend WithEvents tbSurface As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents tbSetRef As ToolStripButton
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents tbAcceptFeature As ToolStripButton
    Friend WithEvents tbRetakePoint As ToolStripButton
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents tbDeleteFeature As ToolStripButton
    Friend WithEvents paCADViewerPanel As Panel
    Friend WithEvents pnFitValues As A3DCommonUI.ARPanel
    Friend WithEvents llProfile As Label
    Friend WithEvents llRMSError As Label
    Friend WithEvents llProfileHdr As Label
    Friend WithEvents llRMSErrorHdr As Label
    Friend WithEvents llMarkupLabelTemplate As Label
    Friend WithEvents tbCompareSettings As ToolStripMenuItem
    Friend WithEvents tbSetWPCFromBestFit As ToolStripMenuItem
    Friend WithEvents tbMeasureControls As ToolStripMenuItem
    Friend WithEvents tbSetProbeAlignment As ToolStripMenuItem
    Friend WithEvents tbShapeHide As ToolStripMenuItem
    Friend WithEvents tbMeasurePlane As ToolStripMenuItem
    Friend WithEvents tbEnableMoveVia As ToolStripMenuItem
    Friend WithEvents tbCoordinateConverter As ToolStripMenuItem
    Friend WithEvents tbSetModelOffset As ToolStripMenuItem
    Friend WithEvents miSetSecondaryAlignment As ToolStripMenuItem
    Friend WithEvents miAutosetAlignFromPoint As ToolStripMenuItem
    Friend WithEvents miClearProbeAlignment As ToolStripMenuItem
End Class
