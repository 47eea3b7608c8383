' Holds the fields of a CAD support extension that also serves as a CAD coordinate system and a
' CAD manager. Its WithEvents fields let Handles clauses react to events from the forms, event
' manager, program manager, workpiece data, vision manager and CAD viewer, import and control
' objects while they are assigned. A thread field, with its data, mode, progress flag and result
' fields, holds the state of a points-fit run alongside the PointsFitUpdated event.
Imports System.Numerics
Imports Velvovex.A3DCore
Imports Velvovex.A3DCore.MeasureTypes
Imports Velvovex.A3DCore.Vision
Imports Velvovex.A3DCore.Dimensions
Imports Velvovex.A3DCore.VisionTypes
Imports Velvovex.CADInterface
Imports Velvovex.Extension.CADTypes
Imports Velvovex.GlobalTypes
Imports Velvovex3D
Imports System.ComponentModel
Imports System.Threading
Imports Velvovex.ReportManagement


<Description("CAD Support Module")>
Partial Public Class CADSystem
    Inherits ApplicationExtension
    Implements IDisposable
    Implements ICadCoordinateSystem
    Implements A3DCore.ICADManager

    Private Const k_default_effective_working_length As Double = 16.0


    ''' <summary>
    ''' Being Friend, this event can be handled only by code in the same assembly.
    ''' </summary>
    Friend Event PointsFitUpdated As PointsFitUpdatedEventHandler

    Friend LinkingFaces As Boolean

    Private WithEvents _fmAlignCADToMachine As fmAlignCADToMachine

    Private WithEvents _fmCAD As fmCAD

    ''' <summary>
    ''' With WithEvents, assigning a new object moves the Handles bindings to it, and setting
    ''' Nothing detaches them.
    ''' </summary>
    Private WithEvents _A3DEvents As A3DEventManager

    Private WithEvents _programManager As ProgramManager

    Private WithEvents _wptProperties As CADWorkpieceTypeData


    Private WithEvents _visionManager As IVisionManager

    Private WithEvents _CADViewer As CADTypes.CADViewer
    Private WithEvents _CADImport As CADImport
    Private WithEvents _CADControl As ucCAD

    Private _fmVisualTree As A3DRenderingEngine.VisualTreeForm
    Private _uiElementsAdded As Boolean

    Private _CADOutput As CADOutput
    Private _fmCADImport As fmCADImport
    Private _CADWorkpiece As Workpiece
    Private _CADViewerControl As VelvovexCADViewerControl
    Private _CADInterface As CADTypes.CADInterface

    Private _scene As IScene
    Private _view As IView

    Private _currentFilename As String
    Private _CADFileToLoad As String

    Private _currentModel As ModelVisual
    Private _bestFitDebugVisuals As VisualCollection
    Private _probeVisual As ProbeVisual
    Private _currentVolumes As VisualCollection
    Private _grid As Visual

    ''' <summary>
    ''' A points-fit run uses a separate thread, so these fields are shared between that thread and
    ''' the caller.
    ''' </summary>
    Private _pointsFitThread As Thread
    Private _pointsFitData As PointsFitData
    Private _pointsFitMode As Integer
    Private _pointsFitInProgress As Boolean
    Private _pointsFitResultsData As PointsFitResultsData

    Private _curCompareFeature As Feature
    Private _curCompareDataSetId As Guid

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    Private _cameraSize As Size
    Private _pixelsPerMM As Double
#End Region

End Class
