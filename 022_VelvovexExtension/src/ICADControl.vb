Imports Velvovex.A3DCommonUI
Imports Velvovex.A3DCore
Imports Velvovex.DME
Imports Velvovex.GlobalTypes

''' <summary>
''' Contract for a CAD view panel. The host calls its methods to report feature, run, file,
''' option and colour changes. The panel raises events to ask for a file to be closed, loaded or
''' aligned, to be docked, or for CAD to be enabled.
''' </summary>
Public Interface ICADControl

    ''' <summary>
    ''' the type of the control which implements this interface
    ''' </summary>
    ''' <value>
    ''' the type of the control
    ''' </value>
    ReadOnly Property ControlType As CADControlType

    ''' <summary>
    ''' Raised before the CAD file is changed. cancel is ByRef, so a handler that sets it to
    ''' True stops the change. Handlers run in turn on the same variable, so a later handler can
    ''' overwrite the value an earlier one left.
    ''' </summary>
    Event CheckIfOKToChangeCADFile(ByRef cancel As Boolean)
    Event CloseCADFile(parentForm As Form)
    ''' <summary>
    ''' Carries the control to dock together with the requested dock state.
    ''' </summary>
    Event DockControl(dockState As Boolean, theControl As ucDockableControl)
    Event DoXYAlign(parentForm As Form)
    Event EnableCAD(state As Boolean)
    ''' <summary>
    ''' filename is ByRef, so the name a handler assigns is what the raiser sees once the event
    ''' returns.
    ''' </summary>
    Event LoadCADFile(parentForm As Form, ByRef filename As String)

    Sub CADToMachineTransformUpdated(isSet As Boolean)

    ''' <summary>
    ''' a new control has been added, allow it to see existing feature details
    ''' </summary>
    ''' <param name="CADViewerControl">the new control</param>
    Sub CADViewerControlAdded(CADViewerControl As VelvovexCADViewerControl)

    ''' <summary>
    ''' a control is about to be removed
    ''' </summary>
    ''' <param name="CADViewerControl">the control being removed</param>
    Sub CADViewerControlBeingRemoved(CADViewerControl As VelvovexCADViewerControl)

    ''' <summary>
    ''' close the control down, especially unregister all subscriptions to API events and unhook from display control
    ''' </summary>
    Sub Cleanup()

    ''' <summary>
    ''' called when control should display its custom views
    ''' </summary>
    ''' <param name="index">the index of the custom view</param>
    ''' <param name="img">the view itself</param>
    ''' <param name="transparency">transparency value in the range 0-255</param>
    Sub CustomViewSet(index As Integer, img As Image, transparency As Double)

    ''' <summary>
    ''' sent if a custom view has been changed - control should refresh its list of custom view buttons
    ''' </summary>
    ''' <param name="index">the index of the changed view</param>
    ''' <param name="transparency">the new transparency value, 0-1 where 0 is invisible and 1 is opaque</param>
    Sub CustomViewChanged(index As Integer, transparency As Double)

    Function FeatureBeingDisplayedChanged(wpt As WorkpieceType, theFeature As Feature, newFeature As Boolean, showImmediately As Boolean) As Feature

    Sub FeaturesChanged(wpt As WorkpieceType, ByVal description As A3DEventManagerCore.FeaturesChangedDescription)
    Sub FeatureDeleted(wpt As WorkpieceType, ByVal theFeature As Feature)
    Sub FeatureDetailsClosed(theFeature As Feature)
    Sub FeatureHighlighted(theFeature As Feature)
    Sub FeatureProbePathEnabled(theFeature As Feature)
    Sub FileLoaded(filename As String)
    Sub FileLoading(filename As String)
    Sub InspectionChanged(Insp As Inspection, filename As String)

    ''' <summary>
    ''' CAD Control is being activated/deactivated in the user's mind
    ''' </summary>
    ''' <param name="state">current status - false means control previously active</param>
    Sub MadeActive(state As Boolean)

    Sub ModelChanging(changeType As ModelChangeType)

    Sub Newfeature(theFeature As Feature)

    Sub OnFeatureReMeasured(wp As Workpiece, theFeature As Feature)
    Sub OnFeatureStarted(wp As Workpiece, theFeature As Feature)
    Sub OnFeatureCompleted(wp As Workpiece, theFeature As Feature)
    Sub OnProgramCompleted()

    Sub PointsFitStateChanged(state As Boolean)

    ''' <summary>
    ''' Display API InitialisingForRun event handler
    ''' </summary>
    Sub ProgramInitialisedForRun()

    Sub ReferenceFeaturesChanged(wpt As WorkpieceType, ByVal theFeature As Feature)

    Sub RedisplaySelectedFeature(wp As Workpiece)

    Sub Reload()

    Sub SafeVolumeComponentChanged(wpt As Velvovex.A3DCore.WorkpieceType, safeVolumeComponent As Velvovex.DME.SafeVolume)

    ''' <summary>
    ''' set the type of measurement in progress prior to next measurement
    ''' </summary>
    ''' <param name="state">measurement type</param>
    Sub SetProbeState(state As CADSystem.ProbeStates)

    Sub ShowProbePathStateChanged(state As Boolean)

    ''' <summary>
    ''' move this control to its own form
    ''' </summary>
    Sub UnDockMe()

    Sub UpdateAllFeatureDisplayStates()

    ''' <summary>
    ''' called to update the control when the display options have changed.
    ''' </summary>
    Sub UpdateColours()

    ''' <summary>
    ''' some options for the control have been changed - update GUI state to reflect this
    ''' </summary>
    ''' <param name="options">application options</param>
    Sub UpdateOptions(options As CADDebugOptions)

    ''' <summary>
    ''' update the CAD Colours on the CAD sheet
    ''' </summary>
    ''' <param name="colours">the CAD colours</param>
    Sub UpdateDisplayColours(colours As CADColours)

    ''' <summary>
    ''' CAD options have been updated - display window to inform operator they need to reload the part.
    ''' </summary>
    ''' <param name="options">the CAD display options</param>
    Sub UpdateDisplayOptions(options As CADDisplayOptions)

    Sub OKToChangeCADFile(errors As A3DError)

    ''' <summary>
    ''' None is listed first, so it has the value 0 and is the default for an unset
    ''' CADControlType.
    ''' </summary>
    Enum CADControlType
        None
        Compare
        Programming
        Output
    End Enum
    ''' <summary>
    ''' Kinds of change to the loaded model, passed to ModelChanging.
    ''' </summary>
    Enum ModelChangeType
        Closed
        BeingRedrawn
        BeingChanged
        Changed
    End Enum
End Interface

''' <summary>
''' Converts between machine, component and CAD space. Machine to CAD takes a point or a
''' direction on its own. The component conversions and CAD to machine take a point and a
''' direction together as one CoordAndVec.
''' </summary>
Public Interface ICadCoordinateSystem

    ''' <summary>
    ''' translate a coordinate in machine space to CAD Space
    ''' </summary>
    ''' <param name="c">the coordinate</param>
    ''' <returns>the coordinate in CAD Space</returns>
    Function MachineToCad(c As CoOrdinate) As CoOrdinate

    ''' <summary>
    ''' translate a vector in machine space to CAD Space
    ''' </summary>
    ''' <param name="v">the vector</param>
    ''' <returns>the vector in cad space</returns>
    Function MachineToCad(v As Vector) As Vector

    ''' <summary>
    ''' translate a point and direction from Component Space to CAD space   
    ''' </summary>
    ''' <param name="p">the point and direction in Component Space</param>
    ''' <returns>the point and direction in CAD space</returns>
    Function ComponentToCad(p As CoordAndVec) As CoordAndVec

    ''' <summary>
    ''' translate a point and direction from CAD Space to Component Space
    ''' </summary>
    ''' <param name="p">the point and direction in CAD Space</param>
    ''' <returns>the point and direction in Component Space</returns>
    Function CadToComponent(p As CoordAndVec) As CoordAndVec

    ''' <summary>
    ''' translate a point and direction from CAD space to Machine Space 
    ''' </summary>
    ''' <param name="p">the point and direction in CAD space</param>
    ''' <returns>the point and direction in Machine Tool Space</returns>
    Function CadToMachine(p As CoordAndVec) As CoordAndVec

End Interface
