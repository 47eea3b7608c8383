Option Strict On
Option Explicit On

Imports System


'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
 Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
Friend Class CustomisableResources
    
    Private Shared resourceMan As Global.System.Resources.ResourceManager
    
    Private Shared resourceCulture As Global.System.Globalization.CultureInfo
    
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
    Friend Sub New()
        MyBase.New
    End Sub
    
    '''<summary>
    '''  Returns the cached ResourceManager instance used by this class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Velvovex.Extension.CustomisableResources", GetType(CustomisableResources).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property
    
    '''<summary>
    '''  Overrides the current thread's CurrentUICulture property for all
    '''  resource lookups using this strongly typed resource class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set
            resourceCulture = value
        End Set
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Add32x32() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Add32x32", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Apply32x32() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Apply32x32", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property AutoCreateFeature48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("AutoCreateFeature48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property AutoLink48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("AutoLink48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property BestFitDone32x32() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("BestFitDone32x32", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property BestFitNotDone32x32() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("BestFitNotDone32x32", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property BestFitNotRequired32x32() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("BestFitNotRequired32x32", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property blank_48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("blank_48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
    '''</summary>
    Friend Shared ReadOnly Property CAD() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("CAD", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property CAD1() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CAD1", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property CADCompare() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CADCompare", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property CADContactPoints48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CADContactPoints48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property CadImport48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CadImport48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property CADMarkup() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CADMarkup", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property CADOutput48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CADOutput48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property CadOverlay48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CadOverlay48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property CADProgramming() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CADProgramming", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property CADWithPoints48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CADWithPoints48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Calculator2_48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Calculator2_48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Calculator48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Calculator48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Cancel48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Cancel48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ClearPointsFit48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ClearPointsFit48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Clipboard32x32() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Clipboard32x32", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ClipPlane48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ClipPlane48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Colours() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Colours", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property CustomView48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("CustomView48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Delete48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Delete48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property DeselectAllFaces48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("DeselectAllFaces48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property DisplaySettings48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("DisplaySettings48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Dock48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Dock48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Edit48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Edit48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property EditAlt48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("EditAlt48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property EnableProbe48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("EnableProbe48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property EnableProbeOff48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("EnableProbeOff48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ErrorScale() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ErrorScale", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ExportProbes48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ExportProbes48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property FileClose48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("FileClose48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property FileManager32x32() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("FileManager32x32", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property FileNew48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("FileNew48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property FileOpen48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("FileOpen48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property FitAll() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("FitAll", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Flatlines() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Flatlines", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property GridShift48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("GridShift48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ImportData48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ImportData48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ImportProbes48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ImportProbes48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property InteractionMode48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("InteractionMode48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property keepontop() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("keepontop", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Link48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Link48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property LinkAlt48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("LinkAlt48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Locked48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Locked48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property LookAtShape() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("LookAtShape", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property MeasureCircle48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("MeasureCircle48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property MeasureCone48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("MeasureCone48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property MeasureControls32x32() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("MeasureControls32x32", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property MeasureCurve48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("MeasureCurve48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property MeasureCylinder48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("MeasureCylinder48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property MeasureLine48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("MeasureLine48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property MeasurePlane48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("MeasurePlane48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property MeasurePoint48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("MeasurePoint48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property MeasureSphere48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("MeasureSphere48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property MeasureSurface48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("MeasureSurface48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ModelOffset48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ModelOffset48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property MoveProbeWithMouse48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("MoveProbeWithMouse48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property MoveVia48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("MoveVia48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Next48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Next48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property OK48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("OK48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Pan48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Pan48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Pan48x48_active() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Pan48x48_active", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Pointer32x32() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Pointer32x32", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property PointSelect() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PointSelect", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property PointsView() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("PointsView", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ProbeAlignment32x32() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ProbeAlignment32x32", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ProbeAlignmentActive32x32() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ProbeAlignmentActive32x32", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ProbeBoxes48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ProbeBoxes48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ProbeSecondaryAlignmentActive32x32() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ProbeSecondaryAlignmentActive32x32", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ProbeSetup48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ProbeSetup48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ReferenceMachine48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ReferenceMachine48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Refresh48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Refresh48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ResizeWindowLandscape48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ResizeWindowLandscape48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ResizeWindowPortrait48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ResizeWindowPortrait48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Rotate_48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Rotate_48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Rotate_48x48_active() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Rotate_48x48_active", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property RotateXMinus48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("RotateXMinus48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property RotateXPlus48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("RotateXPlus48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property RotateYMinus48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("RotateYMinus48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property RotateYPlus48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("RotateYPlus48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property RotateZMinus48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("RotateZMinus48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property RotateZPlus48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("RotateZPlus48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property SaveAsIGES48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("SaveAsIGES48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property SaveAsSTEP48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("SaveAsSTEP48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property SetMeasurePlane48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("SetMeasurePlane48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property SetRef32x32() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("SetRef32x32", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Setup48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Setup48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Shaded() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Shaded", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ShapeHide() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ShapeHide", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ShapeSelect() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ShapeSelect", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Snap32x32() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Snap32x32", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property SurfaceNormal() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("SurfaceNormal", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TargetShape() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TargetShape", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property TestPieceTop48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("TestPieceTop48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Tools48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Tools48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Transparency() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Transparency", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Undo48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Undo48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Unlink48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Unlink48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property View48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("View48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ViewBottom() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ViewBottom", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ViewFront() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ViewFront", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ViewISO() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ViewISO", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ViewLeft() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ViewLeft", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ViewRear() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ViewRear", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ViewRight() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ViewRight", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ViewTop() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ViewTop", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Whisker() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Whisker", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property Wireframe() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("Wireframe", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property WPC48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("WPC48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property zoom48x48() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("zoom48x48", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property zoom48x48_active() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("zoom48x48_active", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized resource of type System.Drawing.Bitmap.
    '''</summary>
    Friend Shared ReadOnly Property ZoomBox() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("ZoomBox", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
End Class
