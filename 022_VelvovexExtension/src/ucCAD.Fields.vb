' Keeps the dockable CAD control's event-bound references to its CAD system, viewer, DME system,
' transparency sliders and recent-file list, and reports whether it can be aligned.
Partial Friend Class ucCAD
    Inherits Velvovex.A3DCommonUI.ucDockableControl

    Protected WithEvents _DME As Velvovex.DME.DMESystem
    Protected WithEvents _trTransparency As System.Windows.Forms.TrackBar
    Protected WithEvents _trTransparency2 As System.Windows.Forms.TrackBar
    Protected WithEvents _CADSystem As CADSystem
    Protected WithEvents _CADViewer As CADViewer
    Protected WithEvents _MruFileOpenList As Velvovex.A3DUtilities.MruFileList
    Protected WithEvents _CADViewerControl As VelvovexCADViewerControl

    ''' <summary>
    ''' Overrides the base control's property by returning the stored _Alignable flag unchanged.
    ''' </summary>
    Public Overrides ReadOnly Property Alignable As Boolean
        Get
            Return _Alignable
        End Get
    End Property
End Class
