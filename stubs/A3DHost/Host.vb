' Stands in for the host metrology application's API (the A3D host of 022_VelvovexExtension).
Namespace Global.Velvovex
    Partial Public Class Extension
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Partial Public Class CADCompareReport
            Public Sub New()
            End Sub
            Public Sub New(a0 As Object, ParamArray a() As Object)
            End Sub
            Public Overridable Sub DoReport(reportFolder As String)
            End Sub
            Public Function GetDataLocation(ParamArray a() As Object) As Object
                Return Nothing
            End Function
            Protected Overridable ReadOnly Property GetDataRangeName() As String
                Get
                    Return Nothing
                End Get
            End Property
            Public Overridable Function GetParametersState() As String
                Return Nothing
            End Function
            Public Function InsertRows(ParamArray a() As Object) As Object
                Return Nothing
            End Function
            Public Function PauseWithEvents(ParamArray a() As Object) As Object
                Return Nothing
            End Function
            Public Overridable Sub RestoreParametersState(state As String)
            End Sub
        End Class
    End Class
End Namespace

Namespace Global.Velvovex.A3DCommonUI
    Partial Public Class ARLabel
        Inherits Label
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property ARBackgroundColour(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property ARForegroundColour(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class ARPanel
        Inherits Panel
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property ARBackgroundColour(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class ARToolStrip
        Inherits ToolStrip
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
            MyBase.New()
        End Sub
        Public Property ClickThrough(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property SuppressHighlighting(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class ARToolStripRibbon
        Inherits ToolStrip
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
            MyBase.New()
        End Sub
        Public Property ClickThrough(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property SuppressHighlighting(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class BaseForm
        Inherits Form
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property ARBackgroundColour(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Function CheckAndAdjustSizeAndLocationForMonitor(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function MakeBottom(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function MakeTop(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property SetBackColour(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Function SetUITheme(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function ShowOrActivate(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property UsableClientSize(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class DrawingCollection
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property MainLayerTypes(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Partial Public Class DrawingLayerType
            Public Sub New()
            End Sub
            Public Sub New(a0 As Object, ParamArray a() As Object)
            End Sub
            Public Property Contains(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
        End Class
    End Class
    Partial Public Class ErrorMessage
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property Options(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Function Show(ParamArray a() As Object) As Object
            Return Nothing
        End Function
    End Class
    Partial Public Class InfoPanel
        Inherits Panel
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property CentreText(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Function Close(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property Image(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property MiniumSize(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property PanelStartPosition(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property StartPosition(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property TextMargin(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Timeout(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Module MessageBoxes
        Public Function A3DMsgBox(ParamArray a() As Object) As Object
            Return Nothing
        End Function
    End Module
    Partial Public Class UIProperties
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Partial Public Class UIColour
            Public Sub New()
            End Sub
            Public Sub New(a0 As Object, ParamArray a() As Object)
            End Sub
            Public Shared Property ARGrey(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property BackColour(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property Background(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property BackgroundColour86(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property Black(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property ContainerBackGroundColour(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property ContainerTitleBarColour(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property DataGridColumnHeaderText(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property DataGridRowsBackground(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property [Default](ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property Foreground(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property FormText(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property FormTextBox(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property Frame(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property Heading(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property Highlight(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property HostForeColour(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property ItemHeader(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property ListBackground(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property ListText(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property None(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property Panel(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property Panel1(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property Text(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property Toolbar(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property Transparent(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property Warning(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property White(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property ucBackground(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
        End Class
    End Class
    Partial Public Class ucDockableControl
        Inherits UserControl
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Overridable ReadOnly Property Alignable As Boolean
            Get
                Return Nothing
            End Get
        End Property
        Public Property AppSettings(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Overridable ReadOnly Property CanDockStateChange As Boolean
            Get
                Return Nothing
            End Get
        End Property
        Public Function CopyRegionIntoImage(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Overridable Function DockMe(cm As ContextMenuStrip) As A3DCommonUI.ARToolStripRibbon
            Return Nothing
        End Function
        Public Function FillImage(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property IsDocked(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Overridable ReadOnly Property MainToolbar As A3DCommonUI.ARToolStripRibbon
            Get
                Return Nothing
            End Get
        End Property
        Public Property MsgNum(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Overridable Sub RestoreToolbar()
        End Sub
        Public Overridable Sub UnDockMe()
        End Sub
        Public Property _docked(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class ucSetupControl
        Inherits ucSetupControlBase
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Overridable Sub ControlDisposed()
        End Sub
        Public Function ControlInError(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Protected Overridable Sub DoApplyChanges(ByRef inError As Boolean, ByRef disableClose As Boolean)
        End Sub
        Protected Overridable Sub DoCancelChanges()
        End Sub
        Protected Overridable Sub DoValidateData(ByRef inError As Boolean)
        End Sub
        Public Property HighlightControlsInError(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Overridable Sub Initialise(ByVal userData As Object)
        End Sub
        Public Function ResetControlsInError(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function _controlsInError(ParamArray a() As Object) As Object
            Return Nothing
        End Function
    End Class
End Namespace

Namespace Global.Velvovex.A3DControls
    Partial Public Class ATrackBar
        Inherits UserControl
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Label(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Maximum(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Minimum(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property SliderWidthHigh(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property SliderWidthLow(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property TickThickness(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property TickType(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Value(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property ValueAdjusted(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Event ValueChanged(sender As Object, e As EventArgs)
        Public Sub RaiseEvent_ValueChanged(sender As Object, e As EventArgs)
            RaiseEvent ValueChanged(sender, e)
        End Sub
        Public Property ValueDivisor(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property ValueStrFormat(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property eTickType(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property eValueDivisor(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class BandCtl
        Inherits UserControl
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property BandColour(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Event BandColourChange()
        Public Sub RaiseEvent_BandColourChange()
            RaiseEvent BandColourChange()
        End Sub
        Public Property BandPercent(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Event BandSizeChange()
        Public Sub RaiseEvent_BandSizeChange()
            RaiseEvent BandSizeChange()
        End Sub
        Public Property LinkedControl(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
End Namespace

Namespace Global.Velvovex.A3DControls.ToolStripExtensions
    Partial Public Class ToolStripTrackbar
        Inherits ToolStripControlHost
        Public Sub New()
            MyBase.New(New TrackBar())
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
            MyBase.New(New TrackBar())
        End Sub
        Public Property Trackbar(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
End Namespace

Namespace Global.Velvovex.A3DCore
    Partial Public Class A3DCoreApp
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property AppSettings(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Main(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class A3DSpreadsheet
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Enum HAlignType
            AlignCenter
            AlignGeneral
            AlignLeft
            Left
            Merge
        End Enum
    End Class
    Partial Public Class A3DWorksheet
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Function AddBorder(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function AddPicture(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property Cell(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Function FormatCell(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function FormatCells(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property GetColWidth(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Function GetExtents(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property GetNamedLocation(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property GetRowHeight(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Function Merge(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function SetCellText(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function SetCellValue(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Partial Public Class NamedLocationInfo
            Public Sub New()
            End Sub
            Public Sub New(a0 As Object, ParamArray a() As Object)
            End Sub
            Public Property Location(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Property NumCols(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Property NumRows(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Property Size(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Property StartCol(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Property StartRow(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
        End Class
    End Class
    Partial Public Class CNCMovePath
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property GetCoordinateFromMove(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property rotationDegrees(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class CNCProgram
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Partial Public Class ProgramEventArgs
            Public Sub New()
            End Sub
            Public Sub New(a0 As Object, ParamArray a() As Object)
            End Sub
            Public Property CurrentFeature(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Property CurrentWorkpiece(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
        End Class
    End Class
    Partial Public Class CircleDefinition
        Inherits FeatureDefinition
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Centre(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property EndAngle(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Plane(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Rad(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property StartAngle(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class ConeDefinition
        Inherits FeatureDefinition
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property ConeAngle(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Direction(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property End1(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Extent1(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Extent2(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property RadAtEnd1(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property RadAtEnd2(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class CurveSurfaceDefinition
        Inherits FeatureDefinition
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property CentrePoints(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Closed(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property ContactPoints(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Length(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Smooth(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class CylinderDefinition
        Inherits FeatureDefinition
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property AxisDirection(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property End1(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Length(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Rad(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class Feature
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Constructed(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property DisplayColour(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property DisplayLayer(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property DisplayState(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property DisplayStates(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property FeatureName(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property GetPredictedContactsFromMoves(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property HasDisplayState(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property MoveColour(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Function PointsTaken(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property ProgramDetails(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Function RemovePoint(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function SetType(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property TeachPoints(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Public Enum FeatureType
        BEST_FIT
        Circle
        Cone
        Curve
        Cylinder
        Ellipse
        Line
        Parabola
        Plane
        Point
        Sphere
        Surface
    End Enum
    Partial Public Class Features
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property DisplayedFeature(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Interface ICADManager
        Function CalculateMaxPointError(request As PointCompareRequest) As PointCompareResult
        Sub ClearWPTPointsFit(clearFeatures As Boolean)
        Sub ResetCadTransform()
        Sub SetCadTransformFromCadView()
        Function SetCadTransformFromPlanePoints(origin As CoOrdinate, xCoordinate As CoOrdinate, yCoordinate As CoOrdinate) As Boolean
        Property WPTPointsFitDone As Boolean
    End Interface
    Partial Public Class LineDefinition
        Inherits FeatureDefinition
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Direction(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property End1(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property End2(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property ExtendedLength(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Plane(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class PlaneDefinition
        Inherits FeatureDefinition
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Extent(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property ExtentCount(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Plane(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class PointDefinition
        Inherits FeatureDefinition
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Centre(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Point(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class ProgramStep
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property CircularMoveCenter(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property DMEMoveDetails(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property MoveTo(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property PlungeRiseDirection(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Purpose(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property StepPurpose(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class ReportManagerCore
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Partial Public Class ReportException
            Inherits Exception
            Public Sub New()
            End Sub
            Public Sub New(a0 As Object, ParamArray a() As Object)
            End Sub
        End Class
    End Class
    Partial Public Class SPC
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property NullRunID(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class SphereDefinition
        Inherits FeatureDefinition
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Centre(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Rad(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class Workpiece
        Public Function AddFeatureData(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property DataForFeature(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property HasActuals(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property HasDataPoints(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property OffsetSet(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property ReferenceSystemMeasured(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Function RemoveFeatureData(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property SPCRunID(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property TransformMTCNoLeapfrogAreYouSureYouDontNeedOne(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property WPOwner(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class WorkpieceType
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Dimensions(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property TransformCADToMachine(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
End Namespace

Namespace Global.Velvovex.A3DCore.VisionTypes
    Partial Public Class MetrologyImageDetails
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Position(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
End Namespace

Namespace Global.Velvovex.A3DRenderingEngine
    Partial Public Class VisualTreeForm
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property IsDisposed(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Function SetScene(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function Show(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property TopMost(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
End Namespace

Namespace Global.Velvovex.A3DUtilities
    Partial Public Class ApplicationLog
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class ApplicationSettings
    End Class
    Partial Public Class ApplicationSettingsManager
    End Class
    Partial Public Module ControlText
    End Module
    Partial Public Class GeometryUtils
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property ABUnShift(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property CalArcMoveAngle(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property PointOnPlane(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property PointToPlaneDistance(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property PointToPoint(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Function ProjectPoint(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Shared Property RotatePointAboutLine(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property SweepAngle(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class LRDescriptionAttribute
    End Class
    Partial Public Class ListViewComparer
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class MruFileList
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Function Add(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Event OpenBrowser()
        Public Sub RaiseEvent_OpenBrowser()
            RaiseEvent OpenBrowser()
        End Sub
        Public Event OpenFile(ByVal filename As String)
        Public Sub RaiseEvent_OpenFile(ByVal filename As String)
            RaiseEvent OpenFile(filename)
        End Sub
        Public Function Remove(ParamArray a() As Object) As Object
            Return Nothing
        End Function
    End Class
    Partial Public Module MyLanguageFile
    End Module
    Partial Public Class MySettings
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class PathBrowser
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class ProbeHeadAB
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property ExactABDegs(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class Selectable
    End Class
    Partial Public Class Transform
    End Class
    Partial Public Module UIFormatting
        Public Property DisplayFormInch(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property DisplayFormMetric(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Module
    Partial Public Class Utils
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property CreateObjectFromState(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property GetExceptionMessage(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property GetFormsMonitor(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property GetObjectState(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property GetScreenHeight(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property GetScreenLocation(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property GetScreenWidth(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property IsNumeric(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
End Namespace

Namespace Global.Velvovex.DME
    Partial Public Class CMMNullProbe
        Inherits CMMProbe
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class CMMProbe
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Overridable ReadOnly Property AlignmentOption() As AlignmentOptionEnum
            Get
                Return Nothing
            End Get
        End Property
        Public Overridable ReadOnly Property DatumDate As Date
            Get
                Return Nothing
            End Get
        End Property
        Public Overridable ReadOnly Property DatumFormError As Double
            Get
                Return Nothing
            End Get
        End Property
        Public Overridable ReadOnly Property Datumed As Boolean
            Get
                Return Nothing
            End Get
        End Property
        Public Property Name(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Overridable ReadOnly Property NominalAB() As ProbeHeadABPosition
            Get
                Return Nothing
            End Get
        End Property
        Public Overridable ReadOnly Property Offset As Velvovex.GlobalTypes.CoOrdinate
            Get
                Return Nothing
            End Get
        End Property
        Public Property ProbeType(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property ProbeTypeEnum(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property StarDirection(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property StylusDiameter(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Overridable ReadOnly Property StylusRadius() As Double
            Get
                Return Nothing
            End Get
        End Property
        Public Overridable ReadOnly Property StylusVector As Vector
            Get
                Return Nothing
            End Get
        End Property
        Public Property StyusName(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property SupportsAnyAlignment(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property SupportsHeadTouches(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property _name(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property _probeType(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Enum AlignmentOptionEnum
            [Default]
            Default_alignment_option
            None
            Primary
            PulseIncrement
            Secondary
        End Enum
        Public Enum ProbeTypes
            ACR_Ground
            Ambiguous
            CMMProbe
            Camera
            Head_Touch
            Laser
            Leica
            None
            Offline_Flush_40mm
            Scanning
            Six_station_CRP
            Touch
        End Enum
    End Class
    Partial Public Class DMEController
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property ProbeManager(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class DMEControllerWithSettings
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Overridable ReadOnly Property CNCCapable As Boolean
            Get
                Return Nothing
            End Get
        End Property
        Public Property CNCSimulator(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Overridable Sub Close()
        End Sub
        Public Overridable Function CurrentHeadAlignment() As A3DUtilities.ProbeHeadAB
            Return Nothing
        End Function
        Public Property Drives(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Function Initialise(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Overridable Sub LoadSettings(Optional reload As Boolean = False)
        End Sub
        Public Function Open(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property ProbeManager(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Scales(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Overridable ReadOnly Property SupportsPeckScan As Boolean
            Get
                Return Nothing
            End Get
        End Property
        Public Property _errormap(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Function _temperature(ParamArray a() As Object) As Object
            Return Nothing
        End Function
    End Class
    Partial Public Class DMESystem
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Function AppEvent_AppCommand(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function AppEvent_InsertMoveVia(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function AppEvent_ProbeEvent(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function AppEvent_RetakePoint(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function AppInvoke_AppCommand(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property Controller(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Event ProbesChanged(ByVal Probes As ProbeManager, ByVal ActiveProbe As CMMProbe)
        Public Sub RaiseEvent_ProbesChanged(ByVal Probes As ProbeManager, ByVal ActiveProbe As CMMProbe)
            RaiseEvent ProbesChanged(Probes, ActiveProbe)
        End Sub
        Partial Public Class Axis
            Public Sub New()
            End Sub
            Public Sub New(a0 As Object, ParamArray a() As Object)
            End Sub
            Public Shared Property X(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property Y(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property Z(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
        End Class
        Partial Public Class ProbeEventProperties
            Public Sub New()
            End Sub
            Public Sub New(a0 As Object, ParamArray a() As Object)
            End Sub
            Public Property ApproachVector(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Property CircleCentre(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Property CirclePlaneNormal(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Property HeadAB(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Property ProbeEvent(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property ProbeEventType(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Property ProbePointScales(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Property StylusVector(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
        End Class
    End Class
    Partial Public Class DataPoint
        Inherits HasCoordinate
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property ApproachVector(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property StylusRadius(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class MetrologyCompensations
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class ProbeData
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class ProbeManager
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Overridable ReadOnly Property ActiveProbe() As CMMProbe
            Get
                Return Nothing
            End Get
        End Property
        Public Property ActiveProbeName(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Overridable Function BestProbeOfType(ByVal types As CMMProbe.ProbeTypes) As CMMProbe
            Return Nothing
        End Function
        Public Overridable Function BestProbeStateOfType(ByVal types As CMMProbe.ProbeTypes) As ProbeData
            Return Nothing
        End Function
        Public Function ChangeProbe(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Overridable Sub Close()
        End Sub
        Public Overridable Function CreateProbeChangeControl(ByVal type As ProbeManager.SelectorType, ByVal showBuildOption As Boolean) As ucProbeSelector
            Return Nothing
        End Function
        Public Overridable Function CreateProbeManagerControl() As ucProbeManager
            Return Nothing
        End Function
        Public Overridable Function CreateProbeSelectorControl(Optional ByVal InitialSelectedProbe As String = "") As ucProbeSelector
            Return Nothing
        End Function
        Public Property GetOfflineProbes(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Overridable ReadOnly Property GetProbe(ByVal probeName As String) As CMMProbe
            Get
                Return Nothing
            End Get
        End Property
        Public Overridable Function GetProbeDescription(ByVal probe As CMMProbe) As ProbeDescription
            Return Nothing
        End Function
        Public Overridable Function GetProbeKinematics() As ProbeKinematics
            Return Nothing
        End Function
        Public Overridable Function GetStyliiOnThisStar(ByVal probe As CMMProbe) As List(Of CMMProbe)
            Return Nothing
        End Function
        Public Overridable Function HasProbe(ByVal probeToCheck As String) As Boolean
            Return Nothing
        End Function
        Public Overridable Sub Open(ByVal parentDME As DMESystem, ByVal errors As GlobalTypes.A3DError)
        End Sub
        Public Shared Property ProbeChangeResult(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Overridable ReadOnly Property ProbeNames() As System.Collections.Generic.List(Of String)
            Get
                Return Nothing
            End Get
        End Property
        Public Overridable ReadOnly Property Probes() As Generic.List(Of CMMProbe)
            Get
                Return Nothing
            End Get
        End Property
        Public Overridable Function ProbesOnTheSameStar(ByVal probe1 As String, ByVal probe2 As String) As Boolean
            Return Nothing
        End Function
        Public Function RaiseEvent_ProbesChanged(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Enum SelectorMode
            ChangeProbe
            Normal
            Selector
        End Enum
        Public Enum SelectorType
            Alignment
        End Enum
        Public Enum StylusDirectionEnum
            BackTouch
            ForwardTouch
            LeftTouch
            RightTouch
            UpTouch
        End Enum
    End Class
    Partial Public Class SafeVolume
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Box(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Volume(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class TemperatureSensorManual
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class ucProbeSelector
        Inherits UserControl
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Overridable Property ActiveProbeName As String
            Get
                Return Nothing
            End Get
            Set(value As String)
            End Set
        End Property
        Public Function AppEvent_ProbeSelected(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property GetFilteredProbeList(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property GetProbeTooltipText(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Overridable Sub ResizeControl(ByRef size As Size)
        End Sub
        Public Property _mode(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property _showBuildOption(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
End Namespace

Namespace Global.Velvovex.GlobalTypes
    Partial Public Class A3DError
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Data(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class A3DEventManagerCore
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Event CurrentWorkpieceChanged(wp As Workpiece, workpieceIndex As Integer)
        Public Sub RaiseEvent_CurrentWorkpieceChanged(wp As Workpiece, workpieceIndex As Integer)
            RaiseEvent CurrentWorkpieceChanged(wp, workpieceIndex)
        End Sub
        Public Event RequestRedraw(WhatChanged As DrawingCollection.DrawingLayerType, millisdelay As Integer)
        Public Sub RaiseEvent_RequestRedraw(WhatChanged As DrawingCollection.DrawingLayerType, millisdelay As Integer)
            RaiseEvent RequestRedraw(WhatChanged, millisdelay)
        End Sub
        Partial Public Class FeaturesChangedDescription
            Public Sub New()
            End Sub
            Public Sub New(a0 As Object, ParamArray a() As Object)
            End Sub
            Public Shared Property FeatureAdded(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property FeatureDeleted(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property FeatureInformationChanged(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property MeasureStateChanged(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
        End Class
    End Class
    Partial Public Class A3DException
    End Class
    Partial Public Class A3DMessageBox
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property Show(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class A3DRoot
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class ArrowStyle
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Public Enum AxisMotionType
        NoMotion
        Programmed
    End Enum
    Partial Public Class BaseCMM_ProgramSettings
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property BaseCMMAppSettings(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class BaseDMEAppSettingsManager
        Inherits ApplicationSettingsManager
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Controller(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Drives(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property ErrorMap(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property MachineTempComp(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Scales(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Temperature(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class BaseDME_ControllerSettings
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property WorkingVolumeMax(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property WorkingVolumeMin(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class BaseDME_DrivesSettings
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class BaseDME_ScalesSettings
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class BaseDME_TemperatureSettings
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class BoundingBox
    End Class
    Partial Public Class BoundingBoxFreelyOriented
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Edges(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Partial Public Class AnEdge
            Public Sub New()
            End Sub
            Public Sub New(a0 As Object, ParamArray a() As Object)
            End Sub
            Public Property End1(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Property End2(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
        End Class
    End Class
    Partial Public Class BoxVisual
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Material(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Transform(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class CADShapeDetails
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class CameraOrientation
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property Front(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property Home(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class CartesianPlane
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property XY(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Structure CoOrdinate
        Public Property Length(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property ToCAD(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Structure
    Partial Public Class ColouredPointsVisual
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Function Add(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property MarkerSize(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class ComboBoxHelper
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class CoordAndVec
    End Class
    Partial Public Class DMEInterface
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property DMEPacketType(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Partial Public Class DMEPacket_Base
            Public Sub New()
            End Sub
            Public Sub New(a0 As Object, ParamArray a() As Object)
            End Sub
            Public Property PacketType(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
        End Class
        Partial Public Class DMEPacket_Update
            Inherits DMEPacket_Base
            Public Sub New()
            End Sub
            Public Sub New(a0 As Object, ParamArray a() As Object)
            End Sub
            Public Property ApproachVector(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Property Buttons(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Property MaxCurvDir(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Property MaxCurvature(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Property Position(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
        End Class
    End Class
    Partial Public Class DMEMoveParameters
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property CSys(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property MotionTypes(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property ProbeActions(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class DataHeader3Style
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class DataPointAlignedProbeCircle
        Inherits DataPoint
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class DataPointAlignedTouchCAD
        Inherits DataPoint
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class DataPointArmScan
        Inherits DataPoint
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property ApproachReliable(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class DataPointConstructed
        Inherits DataPoint
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class DataPointExpected
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Coordinate(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property StylusRadius(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class DataPointProbeCircle
        Inherits DataPoint
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class DataPointProbeCommonData
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class DataPointTouch
        Inherits DataPoint
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class DataPointTouchCAD
        Inherits DataPoint
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class DataStyle
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Module DebugTracer
    End Module
    Partial Public Class Dimension
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property DatumLetters(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Description(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property DimensionType(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property EndPoint1(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property GeometricType(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property ID(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Index(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property SeverityLevel(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property UpToDateDimension(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class Dimensions
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Partial Public Class ChangeDescription
            Public Sub New()
            End Sub
            Public Sub New(a0 As Object, ParamArray a() As Object)
            End Sub
            Public Shared Property All(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property DimensionsSettingsChanged(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Property HasFlag(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property _Nominal_Value(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property _Toleranced_Values(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
        End Class
    End Class
    Partial Public Class Drives
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Overridable Function AddMoveItem_Internal(item As MoveQueue.MoveItem, ByRef controllerBusy As Boolean) As Boolean
            Return Nothing
        End Function
        Public Overridable ReadOnly Property AxisType(axis As DMESystem.Axis) As AxisMotionType
            Get
                Return Nothing
            End Get
        End Property
        Public Function ConvertArcMoveToLinearOnes(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Overridable ReadOnly Property DrivesEnabled As Boolean
            Get
                Return Nothing
            End Get
        End Property
        Public Property InAutoMode(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property ParentDME(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Overridable Sub PrepareMoveItem(item As MoveQueue.MoveItem)
        End Sub
        Public Overridable Function RequestAutoMode(state As Boolean, ByRef existingState As Boolean) As Boolean
            Return Nothing
        End Function
        Public Overridable Sub SetLastMoveTo(CurrentProbePosition As CoOrdinate)
        End Sub
    End Class
    Partial Public Class EnumHelper
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class FeatureDefinition
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property DataPointsFitInfo(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Public Enum FeatureDisplayState
        Actual
    End Enum
    Partial Public Class FileDetails
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property FileType(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Partial Public Class FileEntry
            Public Sub New()
            End Sub
            Public Sub New(a0 As Object, ParamArray a() As Object)
            End Sub
        End Class
    End Class
    Public Enum GeometricToleranceSymbolType
        AngularDim
        LinearDim
        TruePos
        TwoCircles
    End Enum
    Partial Public Class HasCoordinate
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class HeaderStyle
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Interface IInteractionHandler
        Sub OnEvent(e As MouseButtonEvent)
        Sub OnEvent(e As TouchEvent)
        Sub OnEvent(e As KeyboardEvent)
    End Interface
    Partial Public Interface IMaterial
    End Interface
    Partial Public Interface IPluginProperties
    End Interface
    Partial Public Interface IScene
        Property Annotation(ParamArray a() As Object) As Object
        Property General(ParamArray a() As Object) As Object
        Property Markup(ParamArray a() As Object) As Object
        Property Probe(ParamArray a() As Object) As Object
    End Interface
    Partial Public Interface ISceneLayer
        Function Add(ParamArray a() As Object) As Object
        Property Transform(ParamArray a() As Object) As Object
    End Interface
    Partial Public Interface IView
        Property Camera(ParamArray a() As Object) As Object
        Property RayAt(ParamArray a() As Object) As Object
        Property TheInteractionHandler(ParamArray a() As Object) As Object
    End Interface
    Partial Public Interface IVisionManager
        Event CameraPropertiesChanged(cameraSize As Size, pixelsPerMM As Double)
        Event ExternalImageRequest(ByRef ImageDetails As Velvovex.A3DCore.VisionTypes.MetrologyImageDetails, ByRef imageStruct As ImageStructure, ByRef Handled As Boolean)
        Property GetCameraProperties(ParamArray a() As Object) As Object
        Function ShowThisImage(ParamArray a() As Object) As Object
    End Interface
    Public Enum ImageOptions
        FullSize
        None
        Normal
    End Enum
    Partial Public Class ImageStructure
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property FromBitmap(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class Inspection
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property AddNewWorkPiece(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Module Instrumentation
        Public Property DebugTracer(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Tracer(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Module
    Partial Public Class KeyboardEvent
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Public Enum LS
        liModelFailedToBeImported
    End Enum
    Partial Public Class LanguageString
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property eCADGraphicDetailsReport(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property eCADTabulatedPoints(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property eRMS(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class Line
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class LineVisual3D
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Material(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Transform(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class MRUFile
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class MathsUtils
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property IsEffectivelyZero(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class ModelVisual
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Function ClearHighlightedFaces(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function HighlightFaces(ParamArray a() As Object) As Object
            Return Nothing
        End Function
    End Class
    Partial Public Class MouseButtonEvent
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property ButtonPressed(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property X(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Y(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class MoveQueue
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Function RecordMoveAsCompleted(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Partial Public Class MoveItem
            Public Sub New()
            End Sub
            Public Sub New(a0 As Object, ParamArray a() As Object)
            End Sub
            Public Property DMEMove(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Property Handle(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
        End Class
    End Class
    Partial Public Class MoveViaStep
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property ProbeName(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property ViaCoord(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class MsgID
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property PromptDeleteFile(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property PromptSameFileName(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property WarningNoSuchFileExists(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property lbCompareRMSError(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property lbProfile(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miAllowed(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miBestFit(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miCADCalibrate(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miCADImportPoints(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miCADOutput(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miCADRefresh(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miCADTools(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miClipPlane(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miClose(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miCmd_Props(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miCompareSettings(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miCoordinateConverter(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miCustomViews(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miDeleteFeature(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miDisplay(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miDisplayMode(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miDisplayOptions(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miEnableCAD(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miEnableProbing(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miFitAll(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miFlatLines(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miImport(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miMarkupCircle(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miMarkupCone(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miMarkupCurve(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miMarkupCylinder(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miMarkupLine(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miMarkupPlane(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miMarkupPoint(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miMarkupSphere(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miMarkupSurface(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miMgrProbe(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miModelOffset(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miMoveProbeWithMouse(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miPoints(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miRetakePoint(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miSave3DIGES(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miSave3DStep(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miSettings(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miSetup3DMeasurement(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miSetupJigAuto(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miShaded(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miShowExpectedContactPoints(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miShowFaceDetails(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miShowFeatureInfo(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miShowPointMarkers(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miShowProbeBoundingBoxes(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miTouchScreenOnly(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miView(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miWireFrame(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miXYAlign(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property miZoomBox(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property paCADViewer(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property tbEnableMoveVia(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property tbMeasureControls2(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property tbOpenFile(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property tbProbeAlignment(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property tbProbeManger(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property tbResizeToLandscapeReport(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property tbResizeToMatchReport(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property tbResizeToPortraitReport(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property tbSetWPCFromBestFit(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property tbXYAlign(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class MsgIds
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property AE_CAD__ReportComparisonRequiresFit(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property fmCAD__ReadyToLoadCADData(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Public Enum NumberType
        Linear
    End Enum
    Partial Public Class OutlineTranslucentColorMaterial
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class Pair
    End Class
    Partial Public Class Plane
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class PlotObject
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property CurrentX(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property CurrentY(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Function Dispose(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function Draw(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property DrawWidth(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Function PSet(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property PixelHeight(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property PixelWidth(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Function Print(ParamArray a() As Object) As Object
            Return Nothing
        End Function
    End Class
    Partial Public Class PointCompareRequest
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property ActualTransform(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property DataSet(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Feature(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property NominalTransform(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class PointCompareResult
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property EvaluationMesage(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property EvaluationStatus(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property IsValid(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property MaxErrorNegative(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property MaxErrorPositive(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property RMSError(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property SmallestError(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Public Enum PointsFitState
        PointsFitStateStart
    End Enum
    Partial Public Class PolyLineVisual3D
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Material(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class ProbeDescription
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Orientation(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Probe(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Stylus(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Tip(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class ProbeHeadABPosition
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property AAxis(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property AAxisDeg(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property BAxis(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property BAxisDeg(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class ProbeKinematics
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Partial Public Class BoundingBoxAndAttachment
            Public Sub New()
            End Sub
            Public Sub New(a0 As Object, ParamArray a() As Object)
            End Sub
        End Class
    End Class
    Partial Public Class ProductCustomisation
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property GetUIColour(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Function SetAllControlColours(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Shared Function SetControlColours(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Shared Property UIBackgroundGradientBottomColour(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property UIBackgroundGradientTopColour(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class ProgramManager
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Event OnFeatureCompleted(theProgram As CNCProgram, e As CNCProgram.ProgramEventArgs)
        Public Sub RaiseEvent_OnFeatureCompleted(theProgram As CNCProgram, e As CNCProgram.ProgramEventArgs)
            RaiseEvent OnFeatureCompleted(theProgram, e)
        End Sub
        Public Event OnFeatureReMeasured(theProgram As CNCProgram, e As CNCProgram.ProgramEventArgs)
        Public Sub RaiseEvent_OnFeatureReMeasured(theProgram As CNCProgram, e As CNCProgram.ProgramEventArgs)
            RaiseEvent OnFeatureReMeasured(theProgram, e)
        End Sub
        Public Event OnFeatureStarted(theProgram As CNCProgram, e As CNCProgram.ProgramEventArgs)
        Public Sub RaiseEvent_OnFeatureStarted(theProgram As CNCProgram, e As CNCProgram.ProgramEventArgs)
            RaiseEvent OnFeatureStarted(theProgram, e)
        End Sub
        Public Event OnProgramCompleted(theProgram As CNCProgram, e As CNCProgram.ProgramEventArgs)
        Public Sub RaiseEvent_OnProgramCompleted(theProgram As CNCProgram, e As CNCProgram.ProgramEventArgs)
            RaiseEvent OnProgramCompleted(theProgram, e)
        End Sub
        Public Event OnProgramStarted(theProgram As CNCProgram, e As CNCProgram.ProgramEventArgs)
        Public Sub RaiseEvent_OnProgramStarted(theProgram As CNCProgram, e As CNCProgram.ProgramEventArgs)
            RaiseEvent OnProgramStarted(theProgram, e)
        End Sub
        Public Property ProgramActive(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Event ProgramInitialisedForRun()
        Public Sub RaiseEvent_ProgramInitialisedForRun()
            RaiseEvent ProgramInitialisedForRun()
        End Sub
    End Class
    Partial Public Class ReadingStyle
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class RectangularPlaneVisual
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Material(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class ReportBase
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class ReportDefinitions
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Partial Public Class ReportOrientation
            Public Sub New()
            End Sub
            Public Sub New(a0 As Object, ParamArray a() As Object)
            End Sub
            Public Shared Property Landscape(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Shared Property Portrait(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
        End Class
    End Class
    Partial Public Class ReportDimension
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property DatumFormattedFont(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property DimType(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class ReportEvoWorker
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property BackgroundTempSession(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Overridable Function GetTypst(theFeature As Feature, WP As Workpiece, section As ReportSectionCADFeatures, pageStatus As ReportPageHelper, tempFolder As String, firstFeature As Boolean) As String
            Return Nothing
        End Function
    End Class
    Partial Public Class ReportPageHelper
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property FirstPageAllowance(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Flipped(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property UsableSize(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class ReportSectionCADDimensions
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property CoordinateSystemCADComp(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property ImageOption(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property IncludeTable(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class ReportSectionCADFeatures
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property CoordinateSystemCADComp(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property ImageOption(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property IncludeTable(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class Scales
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Overridable Sub Open(ParentDME As DMESystem, theError As A3DError)
        End Sub
        Public Property ParentDME(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Overridable Function Position(readModelPosition As Boolean, ByRef zRotation As Double, age As ReadingStyle) As CoOrdinate
            Return Nothing
        End Function
    End Class
    Partial Public Class SerialisableColour
    End Class
    Partial Public Class SettingsGroup
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class SetupInfoList(Of T)
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Function AddItem(ParamArray a() As Object) As Object
            Return Nothing
        End Function
    End Class
    Partial Public Class SoScene
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class SoView
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class SolidColorMaterial
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class SoundID
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property ItemSelected(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class Sounds
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property Instance(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class SphereVisual
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Description(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Material(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class SystemInfo
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property SettingsLoadedFromZip(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class TouchEvent
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class TraceLog
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Function VerboseMsg(ParamArray a() As Object) As Object
            Return Nothing
        End Function
    End Class
    Partial Public Module Tracer
    End Module
    Partial Public Class TranslucentColorMaterial
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class UIAddin
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class UserPreferences
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property CADProbeManagerLocation(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property CADProbeManagerSize(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property DisplayWhiskers(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property OfflineProbeFormLocation(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property OfflineProbeFormSize(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Structure Vector
    End Structure
    Partial Public Class VelvovexCADViewerControl
        Inherits UserControl
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Function Create(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property GetCADInterface(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property GetCADViewer(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class Visual
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property Description(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Transform(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class VisualCollection
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Function Add(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function Clear(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function Remove(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property Visible(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class VrmlVisual
        Inherits Visual
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class WhiskersVisual
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Function Add(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property LineWidth(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property MarkerSize(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Scale(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property ShowMarkers(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class WireframeMaterial
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class XYZValue
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property X(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Y(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Z(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class ucProbeManager
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class ucSetupControlBase
        Inherits UserControl
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class ucSetup_EmptyControl
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
End Namespace

Namespace Global.Velvovex3D
    Partial Public Class A3DEventManager
        Inherits A3DEventManagerCore
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Event CoordinateSystemChanged(WP As Workpiece)
        Public Sub RaiseEvent_CoordinateSystemChanged(WP As Workpiece)
            RaiseEvent CoordinateSystemChanged(WP)
        End Sub
        Public Event DataPointsActualChanged(theFeature As Feature, wp As Workpiece, numPoints As Integer)
        Public Sub RaiseEvent_DataPointsActualChanged(theFeature As Feature, wp As Workpiece, numPoints As Integer)
            RaiseEvent DataPointsActualChanged(theFeature, wp, numPoints)
        End Sub
        Public Event DimensionDeleted(theDimension As Dimension)
        Public Sub RaiseEvent_DimensionDeleted(theDimension As Dimension)
            RaiseEvent DimensionDeleted(theDimension)
        End Sub
        Public Event DimensionsChanged(wpt As WorkpieceType, description As Dimensions.ChangeDescription)
        Public Sub RaiseEvent_DimensionsChanged(wpt As WorkpieceType, description As Dimensions.ChangeDescription)
            RaiseEvent DimensionsChanged(wpt, description)
        End Sub
        Public Event DisplayLayersChanged()
        Public Sub RaiseEvent_DisplayLayersChanged()
            RaiseEvent DisplayLayersChanged()
        End Sub
        Public Event DisplayedFeatureDatasetChanged(wpt As WorkpieceType, theFeature As Feature, newFeature As Boolean, dataSetId As Guid)
        Public Sub RaiseEvent_DisplayedFeatureDatasetChanged(wpt As WorkpieceType, theFeature As Feature, newFeature As Boolean, dataSetId As Guid)
            RaiseEvent DisplayedFeatureDatasetChanged(wpt, theFeature, newFeature, dataSetId)
        End Sub
        Public Event DisplayedFeatureDatasetCleared()
        Public Sub RaiseEvent_DisplayedFeatureDatasetCleared()
            RaiseEvent DisplayedFeatureDatasetCleared()
        End Sub
        Public Event FeatureDeleted(ByVal wpt As Velvovex.A3DCore.WorkpieceType, ByVal theFeature As Velvovex.A3DCore.Feature)
        Public Sub RaiseEvent_FeatureDeleted(ByVal wpt As Velvovex.A3DCore.WorkpieceType, ByVal theFeature As Velvovex.A3DCore.Feature)
            RaiseEvent FeatureDeleted(wpt, theFeature)
        End Sub
        Public Event FeatureDetailsClosed()
        Public Sub RaiseEvent_FeatureDetailsClosed()
            RaiseEvent FeatureDetailsClosed()
        End Sub
        Public Event FeaturesChanged(wpt As WorkpieceType, description As A3DEventManagerCore.FeaturesChangedDescription)
        Public Sub RaiseEvent_FeaturesChanged(wpt As WorkpieceType, description As A3DEventManagerCore.FeaturesChangedDescription)
            RaiseEvent FeaturesChanged(wpt, description)
        End Sub
        Public Event InspectionChanged(Insp As Inspection, filename As String, fileUpgraded As Boolean)
        Public Sub RaiseEvent_InspectionChanged(Insp As Inspection, filename As String, fileUpgraded As Boolean)
            RaiseEvent InspectionChanged(Insp, filename, fileUpgraded)
        End Sub
        Public Event MainToolbarResized(tb As ToolStrip)
        Public Sub RaiseEvent_MainToolbarResized(tb As ToolStrip)
            RaiseEvent MainToolbarResized(tb)
        End Sub
        Public Event MainUIFormChanged(frm As Form)
        Public Sub RaiseEvent_MainUIFormChanged(frm As Form)
            RaiseEvent MainUIFormChanged(frm)
        End Sub
        Public Event Newfeature(ByVal theFeature As Feature)
        Public Sub RaiseEvent_Newfeature(ByVal theFeature As Feature)
            RaiseEvent Newfeature(theFeature)
        End Sub
        Public Function RaiseEvent_BaseSettingsChanged(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function RaiseEvent_DockControl(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function RaiseEvent_HighlightFeature(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function RaiseEvent_ResizeAndRedraw(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function RaiseEvent_ShowSettingsDialog(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Event ReferenceFeaturesChanged(wpt As WorkpieceType, theFeature As Feature)
        Public Sub RaiseEvent_ReferenceFeaturesChanged(wpt As WorkpieceType, theFeature As Feature)
            RaiseEvent ReferenceFeaturesChanged(wpt, theFeature)
        End Sub
        Public Event RequestAlignmentFeatures(features As List(Of Feature), ByRef handled As Boolean)
        Public Sub RaiseEvent_RequestAlignmentFeatures(features As List(Of Feature), ByRef handled As Boolean)
            RaiseEvent RequestAlignmentFeatures(features, handled)
        End Sub
        Public Event RequestCADRMS(ByRef RMSValue As Double, ByRef handled As Boolean)
        Public Sub RaiseEvent_RequestCADRMS(ByRef RMSValue As Double, ByRef handled As Boolean)
            RaiseEvent RequestCADRMS(RMSValue, handled)
        End Sub
        Public Event RequestDiagnosticsFiles(TempFolder As String, ByRef FilePaths As List(Of String))
        Public Sub RaiseEvent_RequestDiagnosticsFiles(TempFolder As String, ByRef FilePaths As List(Of String))
            RaiseEvent RequestDiagnosticsFiles(TempFolder, FilePaths)
        End Sub
        Public Event RequestWPTransform(wp As Workpiece, ByRef externalMTC As Transform)
        Public Sub RaiseEvent_RequestWPTransform(wp As Workpiece, ByRef externalMTC As Transform)
            RaiseEvent RequestWPTransform(wp, externalMTC)
        End Sub
        Public Event SafeVolumeComponentChanged(wpt As WorkpieceType)
        Public Sub RaiseEvent_SafeVolumeComponentChanged(wpt As WorkpieceType)
            RaiseEvent SafeVolumeComponentChanged(wpt)
        End Sub
        Public Event ShowProbeManager()
        Public Sub RaiseEvent_ShowProbeManager()
            RaiseEvent ShowProbeManager()
        End Sub
        Public Event ShowProbePathStateChanged(state As Boolean)
        Public Sub RaiseEvent_ShowProbePathStateChanged(state As Boolean)
            RaiseEvent ShowProbePathStateChanged(state)
        End Sub
        Public Event UpdateMainViewFonts()
        Public Sub RaiseEvent_UpdateMainViewFonts()
            RaiseEvent UpdateMainViewFonts()
        End Sub
    End Class
    Partial Public Class ApplicationExtension
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Overridable Sub AddDockableControls(ByVal dockableControls As List(Of ucDockableControl))
        End Sub
        Public Overridable Sub AddFileListForVersionInfo(ByVal lst As List(Of FileDetails.FileEntry))
        End Sub
        Public Overridable Sub AddReports(reports As System.Collections.Generic.List(Of ReportBase))
        End Sub
        Public Overridable Sub AddSetupControls(Classification As String, _setupControls As SetupInfoList(Of ucSetupControlBase))
        End Sub
        Public Overridable Sub AddUIElements(UIAddins As System.Collections.Generic.List(Of UIAddin))
        End Sub
        Public Property AppForm(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Overridable Sub Close()
        End Sub
        Public Overridable Function GetInspectionProperties() As IPluginProperties
            Return Nothing
        End Function
        Public Overridable Sub KeyDownHandler(e As KeyEventArgs)
        End Sub
        Public Overridable Sub LoadSettings(Optional reload As Boolean = False)
        End Sub
        Public Overridable Sub Open(ByVal appRoot As A3DRoot, ByVal uiSyncForm As Form)
        End Sub
        Public Overridable Sub SetInspectionProperties(ByVal insp As Inspection, ByVal data As IPluginProperties)
        End Sub
        Public Overridable Sub Show(ByVal appForm As Form)
        End Sub
    End Class
    Partial Public Module GlobalVariables
    End Module
    Partial Public Class SimpleSelector
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Event ObjectSelected(SelectedObjects As List(Of Object))
        Public Sub RaiseEvent_ObjectSelected(SelectedObjects As List(Of Object))
            RaiseEvent ObjectSelected(SelectedObjects)
        End Sub
        Public Function SetActivation(ParamArray a() As Object) As Object
            Return Nothing
        End Function
    End Class
    Partial Public Class SpreadsheetReport
        Inherits ReportBase
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Function AddImageAtNamedLocation(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function AddRow(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function AddRows(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function AdjustImageSizeAndLocationForBorder(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Overridable Sub CheckReportParameters(parameterErrors As List(Of String), embedded As Boolean)
        End Sub
        Public Overridable Sub ClearParameters()
        End Sub
        Public Overridable Sub ClearSelectedItems()
        End Sub
        Public Property ColumnWidth2Pixel(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Overridable Function CreateSetupControl() As ucSetupControlBase
            Return Nothing
        End Function
        Public Property CurrentCol(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property CurrentRow(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property DataHeader1Style(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property DataStyle(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Description(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Overridable Sub DimensionDeleted(theDimension As Dimension)
        End Sub
        Public Property Embedded(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Overridable Sub FeatureDeleted(theFeature As Feature)
        End Sub
        Public Overridable Function GetNumberOfItems() As Integer
            Return Nothing
        End Function
        Public Overridable Function GetWorksheetName() As String
            Return Nothing
        End Function
        Public Property Name(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property RowHeight2Pixel(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Overridable Sub RunReport(ByVal reportFolder As String)
        End Sub
        Public Property ShortDescription(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Overridable Property SingleItemReport As Boolean
            Get
                Return Nothing
            End Get
            Set(value As Boolean)
            End Set
        End Property
        Public Property _ItemID(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property _itemNumber(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property _parameters(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Partial Public Class SpreadsheetReportParameters
            Public Sub New()
            End Sub
            Public Sub New(a0 As Object, ParamArray a() As Object)
            End Sub
            Public Property AddBorder(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Property AddPageBreakAfter(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Property AddPageBreakBefore(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Property Filename(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Property Orientation(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Overridable Sub RestoreReferences()
            End Sub
            Public Property UseDescriptionsAsTabs(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
            Public Property Worksheet(ParamArray a() As Object) As Object
                Get
                    Return Nothing
                End Get
                Set(value As Object)
                End Set
            End Property
        End Class
    End Class
End Namespace

Namespace Global.VelvovexCADInterface.CADTypes
    Partial Public Class AxisCrossPosition
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property BottomLeft(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class CADError
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property CAD_Error(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property CAD_NoPointsToFit(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property CAD_OK(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Class CADInterface
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property DebugOptions(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property GetCADViewer(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Function SetDebugOptions(ParamArray a() As Object) As Object
            Return Nothing
        End Function
    End Class
    Partial Public Class CADViewer
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Function AddShape(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function Clear(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function CreateScenegraph(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Event DMEInterfaceEvent(ByVal packet As DMEInterface.DMEPacket_Base)
        Public Sub RaiseEvent_DMEInterfaceEvent(ByVal packet As DMEInterface.DMEPacket_Base)
            RaiseEvent DMEInterfaceEvent(packet)
        End Sub
        Public Function EnableAppEvents(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function EnableDMEInterface(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function EnablePointSelect(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function EnableShapeHide(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function EnableShapeSelect(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function EnableZoomBox(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Event FileLoadStateEvent(ByVal loadState As CADTypes.FileLoadState, ByVal percentDone As Integer, ByRef cancel As Boolean)
        Public Sub RaiseEvent_FileLoadStateEvent(ByVal loadState As CADTypes.FileLoadState, ByVal percentDone As Integer, ByRef cancel As Boolean)
            RaiseEvent FileLoadStateEvent(loadState, percentDone, cancel)
        End Sub
        Public Function FitAll(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function GetCameraView(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function GetCameraViewMatrix(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property GetModelScale(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Function GetModelVolume(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property GetMouseMode(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Function GetRotationCubeOriginAndSizeInPixels(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function ImportFile(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Property Map3DToXY(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property MapXYTo3D(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Event MouseButtonEvent(ByVal xPos As Integer, ByVal yPos As Integer, ByVal mb As CADTypes.MouseButtonValue, ByVal pressed As Boolean,                                             ByVal modifiers As CADTypes.KeyState, ByVal clickObject As CADTypes.ClickObject, ByRef Handled As Integer)
        Public Sub RaiseEvent_MouseButtonEvent(ByVal xPos As Integer, ByVal yPos As Integer, ByVal mb As CADTypes.MouseButtonValue, ByVal pressed As Boolean,                                             ByVal modifiers As CADTypes.KeyState, ByVal clickObject As CADTypes.ClickObject, ByRef Handled As Integer)
            RaiseEvent MouseButtonEvent(xPos, yPos, mb, pressed, modifiers, clickObject, Handled)
        End Sub
        Public Function MoveProbe(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function MoveProbeWithMouse(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Event PickedPointEvent(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal i As Single, ByVal j As Single, ByVal k As Single, ByVal r As Single, ByVal buttonPressed As Boolean, ByVal faceId As Integer)
        Public Sub RaiseEvent_PickedPointEvent(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal i As Single, ByVal j As Single, ByVal k As Single, ByVal r As Single, ByVal buttonPressed As Boolean, ByVal faceId As Integer)
            RaiseEvent PickedPointEvent(X, Y, Z, i, j, k, r, buttonPressed, faceId)
        End Sub
        Public Event PickedShapeEvent(selected As Boolean, shapeDetails As CADShapeDetails)
        Public Sub RaiseEvent_PickedShapeEvent(selected As Boolean, shapeDetails As CADShapeDetails)
            RaiseEvent PickedShapeEvent(selected, shapeDetails)
        End Sub
        Public Function RedrawCurrentModel(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function RemoveShape(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function RequestRedraw(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function SelectFaces(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function SetAxisCrossMatrix(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function SetBackgroundColour(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function SetCameraProperties(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function SetCameraView(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function SetClippingPlane(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function SetColour(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function SetDisplayColours(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function SetDisplayMode(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function SetDisplayOptions(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function SetMouseMode(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function SetStylusProperties(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function SetStylusTipColour(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function SetTransparency(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Function SetVisualisationMode(ParamArray a() As Object) As Object
            Return Nothing
        End Function
        Public Event ViewChangeEvent(changeState As CADTypes.ViewChangeState, changes As CADTypes.ViewChanges)
        Public Sub RaiseEvent_ViewChangeEvent(changeState As CADTypes.ViewChangeState, changes As CADTypes.ViewChanges)
            RaiseEvent ViewChangeEvent(changeState, changes)
        End Sub
        Public Function WriteImage(ParamArray a() As Object) As Object
            Return Nothing
        End Function
    End Class
    Partial Public Class CameraView
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class ClickObject
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property CADShape(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property CADUnset(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Partial Public Structure Coordinate2D
    End Structure
    Partial Public Structure Coordinate3D
        Public Property FromCAD(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Structure
    Public Enum DMEInterfaceState
        IS_CADToDME
        IS_DMEToCAD
        Keyboard
        Mouse
        [Off]
        On_Active
        On_Inactive
    End Enum
    Partial Public Structure DebugOptions
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property DMEinterface(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property DrawLineBetweenPointsBeforeAndAfter(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property PointDisplay(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property PointError(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property PointsFit(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property ProbeMarker(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property RandomisePointError(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property RotationOffset(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property ShowBoundingBoxes(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property ShowPointsAfter(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property ShowPointsBefore(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property TranslationOffset(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Unused(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property X(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Y(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Z(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Structure
    Partial Public Class DisplayColours
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property ApproachLine(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Background(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property CADOutput(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property MarkupText(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property MarkupTextBackground(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Model(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property ModelWires(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property PreSelection(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Probe(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property ProbeTriggered(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Selection(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property Stylus(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Public Enum DisplayMode
        All
        FlatLines
        ModelPoints
        NotSet
        Shaded
        Wireframe
    End Enum
    Partial Public Class DisplayOptions
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Property AxisCrossOptions(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property MeshDeviation(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property PointSize(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property ProbeTransparency(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Property ShowProbeApproach(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Public Enum FileLoadState
        Aborted
        Aborting
        BuildingModel
        Done
        Err
        [Error]
        Idle
        ImportDone
        Initialising
        LoadingFile
        MeshingSurfaces
        Rendering
        RenderingDone
    End Enum
    Public Enum ImageBackgroundType
        IBT_WhiteBackground
        White
        XOR_256_GREY
    End Enum
    Partial Public Class KeyState
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
    End Class
    Partial Public Class MouseButtonValue
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property Left(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property Middle(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property Right(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Public Enum MouseMode
        NoAction
        None
        Pan
        Rotate
        Zoom
        ZoomBox
    End Enum
    Public Enum PointDisplayOptions
        ClosestPointAndContactPoint
        ClosestPointOnModel
        ContactPoint
        SHOW_ACTUAL_POINT
        SHOW_BOTH
        SHOW_CLOSEST_POINT
        Vertex
    End Enum
    Public Enum ShapeTypes
        ST_Box
    End Enum
    Partial Public Structure Vector3D
    End Structure
    Public Enum ViewChangeState
        Ended
    End Enum
    Partial Public Class ViewChanges
        Public Sub New()
        End Sub
        Public Sub New(a0 As Object, ParamArray a() As Object)
        End Sub
        Public Shared Property ImageMoved(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property None(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property Rotation(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
        Public Shared Property Unknown(ParamArray a() As Object) As Object
            Get
                Return Nothing
            End Get
            Set(value As Object)
            End Set
        End Property
    End Class
    Public Enum VisualisationMode
        VM_FeaturesAndModel
        VM_FeaturesOnly
        VM_Model
    End Enum
End Namespace

