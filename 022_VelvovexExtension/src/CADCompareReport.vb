' Builds a multi-item spreadsheet report that runs the inherited single-pass report once for each
' selected feature or dimension, all on the same worksheet. Before each pass, RunReport sets the
' current feature, data set ID, item description and worksheet name, which derived classes and
' GetWorksheetName read while drawing. The nested parameters class holds the selection as live
' objects, and exactly one of two serialized forms is written: a list of feature indexes when only
' features are selected, or a comma-separated token string once any dimension is selected.
' RestoreReferences turns that saved form back into objects from the current workpiece type after
' deserialization.
Option Strict Off

Imports System.Xml.Serialization
Imports Velvovex.A3DCore
Imports Velvovex.A3DUtilities
Imports Velvovex.GlobalTypes
Imports Velvovex3D.SpreadsheetReport.SpreadsheetReportParameters
Imports Velvovex3D
Imports System.Drawing

''' <summary>
''' Derived classes must supply the rest of the report; the constructor ties each instance to one
''' CADSystem and installs the parameter type that the Parameters property casts to.
''' </summary>
Public MustInherit Class CADCompareReport
    Inherits SpreadsheetReport

#Region "Constructor"

#Region "WB Generated"

#End Region

    Private _CADSystem As CADSystem


    Public Sub New(CADSystem As CADSystem)
        MyBase.New()
        SingleItemReport = False
        ' Parameters uses DirectCast on this field, so anything stored in _parameters must be a
        ' CADFeatureReportParameters or every access throws; ClearParameters keeps that rule.
        _parameters = New CADFeatureReportParameters
        _CADSystem = CADSystem
    End Sub

    ''' <summary>
    ''' Not serialized with the report, so after loading it must be set again through the
    ''' constructor or this setter.
    ''' </summary>
    <XmlIgnore>
    Public Property CADSystem As CADSystem
        Get
            Return (_CADSystem)
        End Get
        Set(value As CADSystem)
            _CADSystem = value
        End Set
    End Property

#End Region

#Region "Report Parameters"

#Region "WB Generated"
    Private _SingleItemReport As Boolean

    Public Overrides Property SingleItemReport As Boolean
        Get
            Return _SingleItemReport
        End Get
        Set(value As Boolean)
            _SingleItemReport = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Check report parameters are set
    ''' </summary>
    ''' <param name="parameterErrors">List of parameter errors</param>
    ''' <remarks></remarks>
    Public Overrides Sub CheckReportParameters(parameterErrors As List(Of String), embedded As Boolean)
        ' A null or empty selection adds one error, formatted as the report description followed
        ' by a localized message in brackets.
        If (Parameters.SelectedItems Is Nothing OrElse Parameters.SelectedItems.Count = 0) Then
            parameterErrors.Add(String.Format("{0} ({1})", Me.Description, MyLanguageFile.MsgString(3023, 0)))
        End If
    End Sub


#End Region

#Region "Report generation"

    ''' <summary>
    ''' Per-item state that RunReport refreshes before each base pass; drawing code in derived
    ''' classes reads it for the item being drawn.
    ''' </summary>
    Protected _currentFeature As Feature
    Protected _currentDataSetID As Guid
    Protected _worksheetName As String

    ''' <summary>
    ''' Run multiple item report
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub RunReport(ByVal reportFolder As String)
        Try
            ' The filename is captured once and written back after every item, so each pass starts
            ' from the same name whatever the base run leaves in it.
            Dim sFileName As String = Parameters.Filename
            Dim lastItem As Integer = Parameters.SelectedItems.Count - 1
            For i As Integer = 0 To lastItem
                'code to iterate though selected items

                Dim item As Object = Parameters.SelectedItems.Item(i)
                ' Only the column is reset; CurrentRow carries on, so items stack down one sheet
                ' rather than starting new ones.
                CurrentCol = 1
                If Parameters.AddPageBreakBefore Then
                    Parameters.Worksheet?.AddHPageBreak(CurrentRow - 1)
                End If
                _itemNumber = i
                ' An item of any other type leaves the fields from the previous item in place, or
                ' unset for the first item.
                If TypeOf item Is Feature Then
                    Dim aFeature As Feature = CType(item, Feature)
                    _currentFeature = aFeature
                    _currentDataSetID = aFeature.ID
                    Me._ItemID = aFeature.ToString()
                    ' With UseDescriptionsAsTabs off, a feature with Index 0 gives "Unit 1", and
                    ' GetWorksheetName then adds the short description and a dash in front.
                    _worksheetName = If(Parameters.UseDescriptionsAsTabs, _ItemID, String.Format("Unit {0}", aFeature.Index + 1))
                ElseIf TypeOf item Is Dimension Then
                    Dim aDimension As Dimension = CType(item, Dimension)
                    ' A dimension is drawn against the feature of its first end point, while its
                    ' own ID identifies the data set.
                    _currentFeature = aDimension.EndPoint1.Feature
                    _currentDataSetID = aDimension.ID
                    Me._ItemID = aDimension.Description
                    If Parameters.AppendDatumToDescription AndAlso aDimension.DatumLetters.Count > 0 Then
                        ' For example, a description "D1" with datum letters A and B becomes "D1
                        ' (A B)".
                        _ItemID &= " (" & String.Join(" ", aDimension.DatumLetters) & ")"
                    End If
                    _worksheetName = If(Parameters.UseDescriptionsAsTabs, _ItemID, String.Format("Dimension {0}", aDimension.Index + 1))
                End If
                MyBase.RunReport(reportFolder)
                _parameters.Filename = sFileName
                If Parameters.AddPageBreakAfter Then
                    Parameters.Worksheet.AddHPageBreak(CurrentRow)
                End If
                ' Two blank rows separate consecutive items; the last item gets none.
                If _itemNumber < lastItem Then
                    'Don't add rows for last item because we've already added a blank row above so there's 2 rows
                    AddRows(Parameters.Worksheet, 2, CurrentRow)
                End If
                _parameters.Filename = sFileName
            Next
        Catch ex As A3DCore.ReportManagerCore.ReportException
            ' Report exceptions pass through unchanged; any other failure is wrapped with the
            ' method name and the original message.
            Throw ex
        Catch ex As Exception
            Throw New A3DException("MultipleFeatureSpreadsheetReport.RunReport()", ex, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Return the number of selected items.
    ''' </summary>
    ''' <returns>The number of selected items.</returns>
    Public Overrides Function GetNumberOfItems() As Integer
        ' SelectedItems is created with the parameters object and never replaced, so only a
        ' missing Parameters can yield 0 here.
        Return If(Parameters Is Nothing, 0, Parameters.SelectedItems.Count)
    End Function

    ''' <summary>
    ''' Return the default name for the worksheet. (Override to return something based on the name of the feature, for example).
    ''' </summary>
    ''' <returns>The default worksheet name.</returns>
    Public Overrides Function GetWorksheetName() As String
        ' For example, short description "CMP" and item name "Unit 1" give "CMP-Unit 1".
        Return Me.ShortDescription & "-" & _worksheetName
    End Function


    ''' <summary>
    ''' Clear the selected items list
    ''' </summary>
    Public Overrides Sub ClearSelectedItems()
        Parameters?.ClearItems()
    End Sub

    ''' <summary>
    ''' Remove a feature from the selected items list
    ''' </summary>
    ''' <param name="theFeature">The feature to remove</param>
    Public Overrides Sub FeatureDeleted(theFeature As Feature)
        ' Removing an item that is not selected does nothing, so callers need not check first.
        Parameters?.RemoveItem(theFeature)
    End Sub

    ''' <summary>
    ''' Remove a dimension from the selected items list
    ''' </summary>
    ''' <param name="theDimension">The dimension to remove</param>
    Public Overrides Sub DimensionDeleted(theDimension As Dimension)
        Parameters?.RemoveItem(theDimension)
    End Sub

    ''' <summary>
    ''' Show the feature items's description.
    ''' </summary>
    ''' <param name="ws">Worksheet to draw onto.</param>
    ''' <param name="row">Current row.</param>
    ''' <param name="col">Current column.</param>
    ''' <remarks></remarks>
    Public Sub ShowFeatureDescription(ws As A3DWorksheet, maxCol As Integer, ByRef row As Integer, ByRef col As Integer)
        ' The item description fills the current row from col to maxCol, then col moves on by
        ' maxCol, not by the merged width: with col 2 and maxCol 10, col becomes 12.
        ws.Merge(row, col, row, maxCol)
        ws.SetCellText(row, col, 1, _ItemID, A3DSpreadsheet.HAlignType.AlignGeneral)
        ws.FormatCell(row, col, DataHeader3Style)
        col += maxCol
    End Sub

#Region "Parameters"

    ''' <summary>
    ''' Report parameters
    ''' </summary>
    Public ReadOnly Property Parameters As CADFeatureReportParameters
        Get
            Return DirectCast(_parameters, CADFeatureReportParameters)
        End Get
    End Property

    ''' <summary>
    ''' Clear the report parameters
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub ClearParameters()
        _parameters = New CADFeatureReportParameters
    End Sub

    Public Overrides Function CreateSetupControl() As ucSetupControlBase
        Return New ucCADTabulatedPointsReport
    End Function

#End Region

#End Region

#Region "Class Level Variables"

    Public LastFeatureRow As Integer

#End Region

#Region "Tolerance and Key Indicators"

    ''' <summary>
    ''' Shows the tolerance value and image.
    ''' </summary>
    ''' <param name="ws">Worksheet to draw onto.</param>
    ''' <remarks></remarks>
    Protected Sub ShowTolerance(ws As A3DWorksheet, cfd As CADFeatureData, ByRef row As Integer, ByRef col As Integer)
        ' Writes the comparison tolerance and its colour-scale picture in one of two layouts. A
        ' standalone report fills the template's named locations; an embedded report builds its
        ' own block at row and col and moves row down by two.
        Dim sToleranceText As String = "Tolerance"
        Dim sTolerance As String = UIFormatting.FormatLinearValue(cfd.CompareParameters.Tolerance)
        If Not Embedded Then
            Dim valueInfo As A3DWorksheet.NamedLocationInfo = Nothing
            If ws.GetNamedLocation("Tolerance", valueInfo) Then
                ' A one-row location puts the label and value together in one cell; a taller one
                ' puts the label on its first row, the value on the row below and a border round
                ' the whole area.
                If valueInfo.NumRows = 1 Then
                    ws.FormatCells(valueInfo.StartRow, valueInfo.StartCol, valueInfo.StartRow + valueInfo.NumRows - 1, valueInfo.StartCol + valueInfo.NumCols - 1, DataStyle)
                    ws.SetCellText(valueInfo.StartRow, valueInfo.StartCol, 1, sToleranceText & " " & sTolerance, A3DSpreadsheet.HAlignType.AlignLeft)
                Else
                    ws.FormatCells(valueInfo.StartRow, valueInfo.StartCol, valueInfo.StartRow, valueInfo.StartCol + valueInfo.NumCols - 1, HeaderStyle)
                    ws.SetCellText(valueInfo.StartRow, valueInfo.StartCol, valueInfo.NumCols, sToleranceText, A3DSpreadsheet.HAlignType.AlignLeft)
                    ws.FormatCells(valueInfo.StartRow + 1, valueInfo.StartCol, valueInfo.StartRow + 1, valueInfo.StartCol + valueInfo.NumCols - 1, DataStyle)
                    ws.SetCellValue(valueInfo.StartRow + 1, valueInfo.StartCol, valueInfo.NumCols, sTolerance, A3DSpreadsheet.HAlignType.AlignLeft)
                    ws.AddBorder(valueInfo.StartRow, valueInfo.StartCol, valueInfo.StartRow + valueInfo.NumRows - 1, valueInfo.StartCol + valueInfo.NumCols - 1, 1)
                End If
            End If
            ' valueInfo is reused for the second lookup, and the picture is generated at the pixel
            ' size of the named location.
            If ws.GetNamedLocation("ToleranceImage", valueInfo) Then
                Dim bmp As Bitmap = cfd.CompareParameters.GenerateErrorScalePicture(CInt(valueInfo.Size.Width), CInt(valueInfo.Size.Height))
                AddImageAtNamedLocation(ws, "ToleranceImage", bmp)
                ws.AddBorder(valueInfo.StartRow, valueInfo.StartCol, valueInfo.StartRow + valueInfo.NumRows - 1, valueInfo.StartCol + valueInfo.NumCols - 1, 1)
            End If
        Else
            Dim toleranceValueInfo As A3DWorksheet.NamedLocationInfo = Nothing
            Dim toleranceImageInfo As A3DWorksheet.NamedLocationInfo = Nothing
            ' The embedded layout is fixed: a value block 2 rows by 4 columns at (row, col), then
            ' a 240 by 40 picture area starting one column to the right of that block, so with col
            ' 1 the picture starts at column 6.
            toleranceValueInfo.StartRow = row
            toleranceValueInfo.StartCol = col
            toleranceValueInfo.NumRows = 2
            toleranceValueInfo.NumCols = 4
            toleranceImageInfo.StartRow = row
            toleranceImageInfo.StartCol = col + toleranceValueInfo.NumCols + 1
            toleranceImageInfo.Size.Width = 240
            toleranceImageInfo.Size.Height = 40
            toleranceImageInfo.NumRows = 2
            toleranceImageInfo.NumCols = 8
            ' row is passed by reference, so after this the caller's row is two rows further down,
            ' below the tolerance block.
            AddRows(ws, 2, row)
            'CADSYS-2847 must merge cells before adding a border to the merged cells, otherwise only the 4 cells get a border, not all 10
            ws.Merge(toleranceValueInfo.StartRow, toleranceValueInfo.StartCol, toleranceValueInfo.StartRow + 1, toleranceValueInfo.StartCol + toleranceValueInfo.NumCols)

            ws.SetCellText(toleranceValueInfo.StartRow, toleranceValueInfo.StartCol, 2, "Tolerance", A3DSpreadsheet.HAlignType.AlignLeft)
            ws.SetCellValue(toleranceValueInfo.StartRow, toleranceValueInfo.StartCol + 2, 1, UIFormatting.FormatLinearValue(cfd.CompareParameters.Tolerance), A3DSpreadsheet.HAlignType.AlignGeneral)
            ' This merge spans StartCol through StartCol + 8, 9 columns by 2 rows, before the
            ' picture is placed there.
            ws.Merge(toleranceImageInfo.StartRow, toleranceImageInfo.StartCol, toleranceImageInfo.StartRow + 1, toleranceImageInfo.StartCol + toleranceImageInfo.NumCols)
            ' The picture is generated at 236 by 36, and size and location then go to
            ' AdjustImageSizeAndLocationForBorder with 2 before AddPicture uses them.
            toleranceImageInfo.Size.Height -= 4
            toleranceImageInfo.Size.Width -= 4
            Dim bmp As Bitmap = cfd.CompareParameters.GenerateErrorScalePicture(CInt(toleranceImageInfo.Size.Width), CInt(toleranceImageInfo.Size.Height))
            AdjustImageSizeAndLocationForBorder(toleranceImageInfo.Size, toleranceImageInfo.Location, 2)
            ws.AddPicture(bmp, toleranceImageInfo.StartCol, toleranceImageInfo.StartRow, toleranceImageInfo.Size.Width, toleranceImageInfo.Size.Height)
        End If
    End Sub

#End Region

#Region "Parameters Class"

    ''' <summary>
    ''' Feature report parameters
    ''' </summary>
    <Serializable>
    Public Class CADFeatureReportParameters
        Inherits Velvovex3D.SpreadsheetReport.SpreadsheetReportParameters

        ''' <summary>
        ''' New parameters default to no page breaks and no item description; the public field
        ''' initializers set the other flags to True.
        ''' </summary>
        Public Sub New()
            MyBase.AddPageBreakBefore = False
            MyBase.AddPageBreakAfter = False
            Me.ShowItemDescription = False
        End Sub
        ''' <summary>
        ''' Created once and never reassigned, so the list is never Nothing; it is not serialized
        ''' directly but saved through the two properties below.
        ''' </summary>
        Private ReadOnly _selectedItems As New List(Of Object)

        <XmlIgnore> _
        Public ReadOnly Property SelectedItems As List(Of Object)
            Get
                Return _selectedItems
            End Get
        End Property

        Public Sub ClearItems()
            If _selectedItems IsNot Nothing Then
                _selectedItems.Clear()
            End If
        End Sub

        Public Sub RemoveItem(item As Object)
            If _selectedItems IsNot Nothing Then
                ' Remove takes out only the first equal entry, so a duplicated item needs more
                ' than one call.
                If _selectedItems.Contains(item) Then
                    _selectedItems.Remove(item)
                End If
            End If
        End Sub

        <XmlElement("ShowToleranceImage")>
        Public ShowToleranceImage As Boolean = True


        <XmlElement("AppendDatumToDescription")>
        Public AppendDatumToDescription As Boolean = True

        <XmlElement("ShowFeatureDescription")>
        Public ShowItemDescription As Boolean

        'CADCOMP-1809 Point to point error tolerance image as seems a problem With underpop/overpop report
        <XmlElement("CoordinateSystemCADComp")>
        Public CoordinateSystemCADComp As Boolean = True

#Region "Parameters Xml Serialisation"

        Private _zSerSelectedFeatures As List(Of Integer)

        ''' <summary>
        ''' Returns Nothing when any dimension is selected, so the XmlSerializer omits
        ''' SelectedFeatures and the token string is saved instead. Otherwise it holds zero-based
        ''' feature indexes, for example [0, 3]. An empty selection gives an empty list.
        ''' </summary>
        <XmlArray("SelectedFeatures")>
        Public Property zSerSelectedFeatures As List(Of Integer)
            Get
                For Each selectedItem In Me.SelectedItems
                    If TypeOf selectedItem Is Dimension Then
                        Return Nothing
                    End If
                Next
                _zSerSelectedFeatures = New List(Of Integer)
                For Each selectedItem In Me.SelectedItems
                    Dim f As Feature = TryCast(selectedItem, Feature)
                    If f IsNot Nothing Then
                        _zSerSelectedFeatures.Add(f.Index)
                    End If
                Next
                Return _zSerSelectedFeatures
            End Get
            Set(value As List(Of Integer))
                _zSerSelectedFeatures = value
            End Set
        End Property

        ''' <summary>
        ''' Add a list of indexes to the _zSerSelectedItems list so that they can be saved
        ''' </summary>
        ''' <remarks></remarks>
        Private _zSerSelectedItems As String

        <XmlElement("SelectedItems")>
        Public Property zSerSelectedItems As String
            Get
                ' hasDimension is True when no dimension is selected; in that case the string is
                ' not written, so exactly one of the two properties carries the selection.
                Dim hasDimension As Boolean = True
                For Each selectedItem In Me.SelectedItems
                    If TypeOf selectedItem Is Dimension Then
                        hasDimension = False
                        Exit For
                    End If
                Next
                If hasDimension Then
                    Return Nothing
                Else
                    Dim filter As New List(Of String)
                    For Each selectedItem In Me.SelectedItems
                        If TypeOf selectedItem Is Feature Then
                            Dim theFeature As Feature = CType(selectedItem, Feature)
                            ' Tokens are one-based: a feature with Index 2 and a dimension with
                            ' Index 0 give "F3,D1".
                            filter.Add(String.Format("F{0}", theFeature.Index + 1))
                        ElseIf TypeOf selectedItem Is Dimension Then
                            Dim theDimension As Dimension = CType(selectedItem, Dimension)
                            filter.Add(String.Format("D{0}", theDimension.Index + 1))
                        End If
                    Next
                    _zSerSelectedItems = String.Join(",", filter.ToArray())
                    Return _zSerSelectedItems
                End If
            End Get

            Set(value As String)
                ' Both setters only store raw deserialized values; objects are not resolved until
                ' RestoreReferences runs.
                _zSerSelectedItems = value
            End Set
        End Property

        ''' <summary>
        ''' Runs after deserialization, base first, and appends to SelectedItems without clearing
        ''' it. Feature indexes are used as they are, while tokens are one-based, so "F3,D1" looks
        ''' up Features.Item(2) and Dimensions(0) on the current workpiece type.
        ''' </summary>
        Public Overrides Sub RestoreReferences()
            MyBase.RestoreReferences()
            'Features
            If (_zSerSelectedFeatures IsNot Nothing) Then
                For Each index As Integer In _zSerSelectedFeatures
                    Dim theFeature As Feature = GlobalVariables.A3D.CurrentWP.Type.Features(index)
                    SelectedItems.Add(theFeature)
                Next
            End If
            'Features and Dimensions
            If (_zSerSelectedItems IsNot Nothing) Then
                ' Empty entries from doubled or trailing commas are dropped, but a token whose
                ' text after its letter is not an integer makes Integer.Parse throw.
                Dim parts As String() = _zSerSelectedItems.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
                For Each part As String In parts
                    ' Tokens starting with neither F nor D are skipped.
                    If part.StartsWith("F") Then
                        Dim index As Integer = Integer.Parse(part.Substring(1))
                        Dim theFeature As Feature = GlobalVariables.A3D.CurrentWP.Type.Features.Item(index - 1)
                        If theFeature IsNot Nothing Then
                            SelectedItems.Add(theFeature)
                        End If
                    ElseIf part.StartsWith("D") Then
                        Dim index As Integer = Integer.Parse(part.Substring(1))
                        Dim theDimension As Dimension = GlobalVariables.A3D.CurrentWP.Type.Dimensions(index - 1)
                        If theDimension IsNot Nothing Then
                            SelectedItems.Add(theDimension)
                        End If
                    End If
                Next
            End If
        End Sub

#End Region

    End Class

#End Region

End Class
