' Declares part of the dockable ucCAD control: a delegate for loading CAD files, a bit-flag
' enumeration of display update kinds, and fields for two shortcut menu items and a licence flag.
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Imports A3D
Imports A3DCoinRenderer
Imports A3DRenderingEngine
Imports A3DUtilities
Imports VelvovexCADInterface
Imports CADTypes = VelvovexCADInterface.CADTypes
Imports CADImport = VelvovexCADInterface.CADImport
Imports CADImportSettings = VelvovexCADInterface.CADImportSettings
Imports Velvovex3D

Partial Friend Class ucCAD
    Inherits Velvovex.A3DCommonUI.ucDockableControl


#Region "Events"

    ''' <summary>
    ''' The filename is passed ByRef, so a handler can replace the name the caller holds after the
    ''' call returns.
    ''' </summary>
    Public Delegate Sub LoadCADFileEventHandler(ByVal parentForm As Form, ByRef filename As String)

#End Region

#Region "Member Variables"

#End Region

#Region "Types"

    ''' <summary>
    ''' Each member is a distinct power of two, so several can be combined with Or and tested with
    ''' And; for example RedrawAllFeatures Or FitAll gives 68, while None (0) means nothing to
    ''' update.
    ''' </summary>
    <Flags()> _
    Private Enum UpdateTypes As Integer
        None = 0
        ResizeControls = 1
        DataPoints = 2
        RedrawAllFeatures = 4
        UpdateDisplayedFeature = 8
        ShowCurrentVolumes = 16
        RemoveFeature = 32
        FitAll = 64
        ShowGrid = 128
        ProbePath = 256
        Model = 512
        Probe = 1024
        Tool = 2048
    End Enum

    ' Shortcut menu items named by ShortcutButton_Click (ucCAD.ShortcutButtons.vb) that this version has no
    ' menu entries for; they stay Nothing.
    Friend WithEvents tbRedrawLabels As ToolStripMenuItem
    Friend WithEvents tbMarkerLineWidth As ToolStripMenuItem
    Private _licenced As Boolean

#End Region

End Class
