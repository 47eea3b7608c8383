' Builds a worksheet report for one CAD feature: a rendered image of the feature with its
' tolerance and feature details, optionally followed by a tabulated points table. DoReport marks
' the feature on the CAD system and calls DrawGraphicsDetails to lay out the cells and insert the
' picture. It then optionally hands the feature data to CADTabulatedPointsData, and clears the
' feature again whatever happens. In embedded mode the image area is built at the current
' position, 60% as tall as it is wide; in standalone mode the template's named ranges give the
' positions and image size. Options live in CADGraphicDetailsParameters, which is saved to and
' restored from a string.
Option Explicit On
Option Strict On

Imports Velvovex.GlobalTypes
Imports Velvovex.A3DCore
Imports Velvovex.A3DCore.A3DSpreadsheet
Imports Velvovex.A3DCore.A3DWorksheet
Imports Velvovex.CADInterface
Imports Velvovex.A3DUtilities.Utils
Imports Velvovex.A3DUtilities.UIFormatting
Imports Velvovex.A3DUtilities
Imports Velvovex.Reports
Imports Velvovex.Reports.Utils
Imports Velvovex.Reports.ReportManager
Imports Velvovex.A3DCore.ReportManagerCore
Imports Velvovex.Utils


Public Class CADGraphicDetailsReport
    Inherits CADCompareReport

    Private Const ReportName As String = "CADGraphicDetails"
    ''' <summary>
    ''' Named range that marks where the report data starts; DoReport and DrawGraphicsDetails both
    ''' look it up through GetDataRangeName.
    ''' </summary>
    Private _GetDataRangeName As String = "CADGraphicDetailsReport"

    Public Sub New(ByVal CADSystem As CADSystem)
        MyBase.New(CADSystem)

        _parameters = New CADGraphicDetailsParameters
        Me.Name = ReportName
        Me.Description = MyLanguageFile.MsgString(LanguageString.eCADGraphicDetailsReport)
    End Sub
    Protected Overrides ReadOnly Property GetDataRangeName() As String
        Get
            Return _GetDataRangeName
        End Get
    End Property

    Public Overrides Function CreateSetupControl() As ucSetupControlBase
        Return New ucCADGraphicDetailsReport
    End Function

    Public Overrides Sub ClearParameters()
        _parameters = New CADGraphicDetailsParameters
    End Sub
    ''' <summary>
    ''' DirectCast throws InvalidCastException if _parameters holds another type; every assignment
    ''' in this class stores a CADGraphicDetailsParameters.
    ''' </summary>
    Public ReadOnly Property Parameters() As CADGraphicDetailsParameters
        Get
            Return DirectCast(_parameters, CADGraphicDetailsParameters)
        End Get
    End Property

    Public Overrides Sub DoReport(reportFolder As String)
        Try
            ' Kept so the tabulated table can start below whichever is lower, where the report
            ' began or where the image ended.
            Dim startDataRow As Integer = CurrentRow
            Dim row As Integer = 1
            Dim col As Integer = 1
            GetDataLocation(Me.GetDataRangeName, row, col)

            CADSystem.SetReportFeature(_currentFeature, _currentDataSetID)
            PauseWithEvents(250)

            Dim ws As A3DWorksheet = Me.Parameters.Worksheet
            ' row and col are passed by value, so DrawGraphicsDetails reports where it ended only
            ' through CurrentRow and CurrentCol; in embedded mode it also computes its own start
            ' cell.
            DrawGraphicsDetails(ws, row, col, _currentFeature, _currentDataSetID)

            'Add optional tabulated points table if enabled in the report parameters
            If Me.Parameters.AddTabulatedPoints Then
                ' Example: if the report began at row 10 and the image ended at row 25, the table
                ' starts from row 25.
                row = Math.Max(startDataRow, CurrentRow)

                AddRows(ws, 2, row)

                col = 1 'Tabulated points always start in the first column
                Dim startRow As Integer = row
                Dim startCol As Integer = col
                Dim theData As CADFeatureData = CADSystem.GetFeatureData(_currentFeature, _currentDataSetID)
                ' A new Transform with no mappings added is passed here, unlike
                ' CADTabulatedPointsReport, which can add mappings first.
                CADTabulatedPointsData.DrawTabulatedPointsTable(ws, Me, theData, New Transform, row, col)

                'Add the table border
                If col > 1 AndAlso Me.Parameters.AddBorder Then
                    ' The border runs from the table's start cell to the row and column the table
                    ' call leaves; it is skipped while col is still 1.
                    ws.AddBorder(startRow, startCol, row, col, 1)
                End If
                CurrentRow = row
                CurrentCol = col
            End If
        Catch ex As ReportManagerCore.ReportException
            ' Report exceptions pass through unchanged; anything else is wrapped in an
            ' A3DException naming this method.
            Throw ex
        Catch ex As Exception
            Throw New A3DException("CADGraphicsDetails.DoReport()", ex, ex.Message)
        Finally
            CADSystem.ClearReportFeature()
        End Try
    End Sub

    ''' <summary>
    ''' Lays out the image area, writes the tolerance and feature information, renders the feature
    ''' image at the area's size, and leaves CurrentRow and CurrentCol on the area's bottom-right
    ''' cell.
    ''' </summary>
    Friend Sub DrawGraphicsDetails(ByVal ws As A3DWorksheet, ByVal row As Integer, ByVal col As Integer, ByVal theFeature As A3DCore.Feature, ByVal dataSetID As Guid)
        Dim wp As A3DCore.Workpiece = Velvovex3D.GlobalVariables.A3D.CurrentWP
        Dim theData As CADFeatureData = CADSystem.GetFeatureData(theFeature, dataSetID)

        Dim namedRange As New NamedLocationInfo

        If Me.Embedded Then
            'An embedded CADGraphicDetails report - the image spans the range width
            'with a height of 60% of that width

            'Find the start cell
            Dim numRows As Integer
            Dim numCols As Integer
            ws.GetExtents(numRows, numCols)
            ' Without the named range, the image area starts at the current row in column 1 and
            ' spans to the sheet's last used column; 12 used columns give NumCols 12.
            If Not ws.GetNamedLocation(Me.GetDataRangeName, namedRange) Then
                Me.CurrentCol = 1
                namedRange.StartRow = Me.CurrentRow
                namedRange.StartCol = Me.CurrentCol
                namedRange.NumCols = numCols - Me.CurrentCol + 1
            Else
                'Check the named range is on the correct row
                If namedRange.StartRow < Me.CurrentRow Then
                    ' A range above the current row would overlap earlier output, so it is pushed
                    ' down; a range narrower than two columns is widened to the sheet's full
                    ' column count.
                    namedRange.StartRow = Me.CurrentRow
                End If
                If namedRange.NumCols < 2 Then
                    namedRange.NumCols = numCols
                End If
            End If

            If Me._itemNumber > 0 Then
                namedRange.StartRow += 2 'NamedRange always start on next row, so if have item number then need to increment by 2.
            End If
            row = namedRange.StartRow
            col = namedRange.StartCol

            If Me.Parameters.ShowToleranceImage Then
                ShowTolerance(ws, theData, row, col)
            End If
            If Me.Parameters.ShowItemDescription Then
                ShowFeatureDescription(ws, 6, row, col)
                Me.AddRow(ws, row)
                col = namedRange.StartCol
            End If

            'Size the work space and calc correct aspect 
            Dim columnWidth As Double = 0
            ' The summed column width is converted to pixels and 60% of it becomes the target
            ' image height, and rows are counted until their pixel heights reach that target. For
            ' example, 500 px wide gives a 300 px target, and with 20 px rows the loop stops after
            ' 15 rows.
            For newCol As Integer = namedRange.StartCol To namedRange.StartCol + namedRange.NumCols - 1
                columnWidth += ws.GetColWidth(newCol)
            Next
            columnWidth = Me.ColumnWidth2Pixel(ws, columnWidth)
            Dim sizeScale As Double = 0.6
            Dim availWidth As Double = columnWidth * sizeScale 'take 60% of available cells
            Dim availHeight As Double = 0
            namedRange.NumRows = 0
            Do While availHeight < availWidth
                availHeight += Me.RowHeight2Pixel(ws.GetRowHeight(namedRange.StartRow + namedRange.NumRows))
                namedRange.NumRows += 1
            Loop

            'Add rows to the named range
            Dim endRow As Integer = namedRange.StartRow
            ' endRow keeps the range's original start so the border also encloses the tolerance
            ' and description lines written above the image, while StartRow moves to the row after
            ' them.
            namedRange.StartRow = row
            ' Inserting NumRows - 1 rows below the start row makes room for the block without
            ' overwriting later content, and the merge turns the block into one cell for the
            ' picture.
            InsertRows(ws, namedRange.StartRow + 1, namedRange.NumRows - 1)
            ws.Merge(namedRange.StartRow, namedRange.StartCol, namedRange.StartRow + namedRange.NumRows - 1, namedRange.StartCol + namedRange.NumCols - 1)
            ws.AddBorder(endRow, namedRange.StartCol, namedRange.StartRow + namedRange.NumRows - 1, namedRange.StartCol + namedRange.NumCols - 1, 1)
            ' The picture is the full range width by 60% of that width, placed at the range's
            ' top-left corner.
            namedRange.Size = New SizeF(CSng(columnWidth), CSng(availWidth))
            namedRange.Location = New PointF(0, 0)
        Else
            ' In standalone mode, positions and the image size come from the template's named
            ' ranges.
            ShowTolerance(ws, theData, row, col)

            Dim namedRangeHeader1 As New NamedLocationInfo
            Dim namedRangeInfo1 As New NamedLocationInfo

            Dim Info As FeatureInfo
            ' When the feature id equals the data set id, the details come from the CAD system;
            ' otherwise only the formatted profile value is shown, under a fixed "Profile" label.
            If Me._currentFeature.Id = Me._currentDataSetID Then
                Info = CADSystem.GetFeatureInfo(wp, Me._currentFeature)
            Else
                Info = New FeatureInfo
                With Info
                    .DDescription = "Profile"
                    .DValue = UIFormatting.FormatLinearValue(theData.Profile)
                End With
            End If
            ' Each header and value pair is written only when both named ranges exist and the text
            ' is not blank, so a template can leave out any of the three lines; the same two
            ' locals are reused for each pair.
            If ws.GetNamedLocation("FeatureInfoHeader1", namedRangeHeader1) AndAlso ws.GetNamedLocation("FeatureInfo1", namedRangeInfo1) Then
                If Not String.IsNullOrWhiteSpace(Info.XYZDescription) Then
                    ws.SetCellText(namedRangeHeader1.StartRow, namedRangeHeader1.StartCol, namedRangeHeader1.NumCols, Info.XYZDescription, HAlignType.Merge)
                    ws.SetCellText(namedRangeInfo1.StartRow, namedRangeInfo1.StartCol, namedRangeInfo1.NumCols, Info.XYZValue, HAlignType.Left)
                End If
            End If

            If ws.GetNamedLocation("FeatureInfoHeader2", namedRangeHeader1) AndAlso ws.GetNamedLocation("FeatureInfo2", namedRangeInfo1) Then
                If Not String.IsNullOrWhiteSpace(Info.DDescription) Then
                    ws.SetCellText(namedRangeHeader1.StartRow, namedRangeHeader1.StartCol, namedRangeHeader1.NumCols, Info.DDescription, HAlignType.Merge)
                    ws.SetCellText(namedRangeInfo1.StartRow, namedRangeInfo1.StartCol, namedRangeInfo1.NumCols, " " & Info.DValue, HAlignType.Left)
                End If
            End If

            If ws.GetNamedLocation("FeatureInfoHeader3", namedRangeHeader1) AndAlso ws.GetNamedLocation("FeatureInfo3", namedRangeInfo1) Then
                If Not String.IsNullOrWhiteSpace(Info.PointsFit) Then
                    ' The third header is the fixed text "Fit" rather than a description taken
                    ' from Info.
                    ws.SetCellText(namedRangeHeader1.StartRow, namedRangeHeader1.StartCol, namedRangeHeader1.NumCols, "Fit", HAlignType.Merge)
                    ws.SetCellText(namedRangeInfo1.StartRow, namedRangeInfo1.StartCol, namedRangeInfo1.NumCols, " " & Info.PointsFit, HAlignType.Left)
                End If
            End If
            ' The image range is looked up first by the report's data range name, then by
            ' "DataRow"; if neither exists, a ReportException stops the report.
            If (Not ws.GetNamedLocation(Me.GetDataRangeName, namedRange)) AndAlso (Not ws.GetNamedLocation("DataRow", namedRange)) Then
                Throw New A3DCore.ReportManagerCore.ReportException("GraphicsDetails.DoReport() - Unable to locate DataRow range")
            End If
        End If

        AdjustImageSizeAndLocationForBorder(namedRange.Size, namedRange.Location, 1.0)

        ' The image is requested at the range size and redrawn through ResizeImage. If the CAD
        ' system returns Nothing, no picture is added, but CurrentRow and CurrentCol still move to
        ' the range end. The Using blocks dispose both bitmaps after AddPicture.
        Using bm As Bitmap = CADSystem.GetImage(_currentFeature, _currentDataSetID, New Size(CInt(namedRange.Size.Width), CInt(namedRange.Size.Height)))
            If Not bm Is Nothing Then
                Using resized As Bitmap = ResizeImage(bm, CInt(namedRange.Size.Width), CInt(namedRange.Size.Height))
                    ws.AddPicture(resized, namedRange.StartCol, namedRange.StartRow, CDbl(namedRange.Size.Width), CDbl(namedRange.Size.Height))
                End Using
            End If
        End Using
        ' Following output continues from the range's last row and column.
        CurrentRow = namedRange.StartRow + namedRange.NumRows - 1
        CurrentCol = namedRange.StartCol + namedRange.NumCols - 1
    End Sub

    'Resize an image maintaining its original aspect ratio
    Private Function ResizeImage(ByVal bmSource As Bitmap, ByVal TargetWidth As Integer, ByVal TargetHeight As Integer) As Bitmap

        ' The Bitmap constructor sits outside the Try, so a zero or negative target size throws to
        ' the caller instead of returning Nothing.
        Dim bmTarget As New Bitmap(TargetWidth, TargetHeight, Imaging.PixelFormat.Format32bppArgb)
        Try
            Dim SourceWidth As Double = bmSource.Width
            Dim SourceHeight As Double = bmSource.Height

            Dim SourceAspectRatio As Double = SourceWidth / SourceHeight
            Dim TargetAspectRatio As Double = bmTarget.Width / bmTarget.Height

            Dim NewHeight As Integer
            Dim NewWidth As Integer

            NewWidth = bmTarget.Width
            NewHeight = bmTarget.Height

            ' The source fills the target along one side and is drawn from the top-left, leaving
            ' white on the other side. Example: a 400x200 source (ratio 2) into 300x300 (ratio 1)
            ' takes the Else branch, so the height becomes floor(300 / 2) = 150 and the image is
            ' drawn at 300x150.
            If TargetAspectRatio <> SourceAspectRatio Then
                If TargetAspectRatio > SourceAspectRatio Then
                    NewWidth = Convert.ToInt32(Math.Floor(SourceAspectRatio * NewHeight))
                Else
                    NewHeight = Convert.ToInt32(Math.Floor((1 / SourceAspectRatio) * NewWidth))
                End If
            End If

            Using g As Graphics = Graphics.FromImage(bmTarget)
                With g
                    .Clear(Color.White)
                    .CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                    .InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                    .PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                    .SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                    .CompositingMode = Drawing2D.CompositingMode.SourceOver

                    .DrawImage(bmSource, 0, 0, NewWidth, NewHeight)
                End With
            End Using

        Catch ex As Exception
            ' If drawing fails, the partly built bitmap is disposed and Nothing is returned.
            bmTarget.Dispose()
            bmTarget = Nothing
        End Try
        Return bmTarget
    End Function

    Public Overrides Function GetParametersState() As String
        Return A3DUtilities.Utils.GetObjectState(Of CADGraphicDetailsParameters)(Me.Parameters)
    End Function

    Public Overrides Sub RestoreParametersState(state As String)
        ' RestoreReferences runs on the new object before it replaces the current parameters.
        Dim restoredParameters As CADGraphicDetailsParameters = A3DUtilities.Utils.CreateObjectFromState(Of CADGraphicDetailsParameters)(state)
        restoredParameters.RestoreReferences()
        _parameters = restoredParameters
    End Sub

    <Serializable()> _
    Public Class CADGraphicDetailsParameters
        Inherits CADFeatureReportParameters

        ''' <summary>
        ''' False by default, so DoReport adds the tabulated table only when this is switched on.
        ''' </summary>
        <Xml.Serialization.XmlElement("AddTabulatedPoints")>
        Public AddTabulatedPoints As Boolean

        Public Sub New()
            Me.AddTabulatedPoints = False
        End Sub
    End Class
End Class
