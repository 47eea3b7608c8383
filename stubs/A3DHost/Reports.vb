' Stands in for the host application's report framework (Velvovex3D.SpreadsheetReport and the
' A3DCore worksheet) that 022_VelvovexExtension's reports build on. The worksheet is kept in
' memory: cell texts, merges, borders, pictures and named locations.
Imports System.IO
Imports System.Xml.Serialization
Imports Velvovex.A3DCore
Imports Velvovex.GlobalTypes

Namespace Global.Velvovex.A3DCore

    ''' <summary>An in-memory worksheet: cells by (row, column), named ranges and pictures.</summary>
    Partial Public Class A3DWorksheet
        Public Class NamedLocationInfo
            Public StartRow As Integer
            Public StartCol As Integer
            Public NumRows As Integer = 1
            Public NumCols As Integer = 1
            Public Size As SizeF
            Public Location As PointF
        End Class
        Public Class Picture
            Public Image As Image
            Public Row As Integer
            Public Col As Integer
            Public Width As Double
            Public Height As Double
        End Class
        ''' <summary>A cell: its text and colour.</summary>
        Public Class WorksheetCell
            Public Text As String = ""
            Public BackColor As Color = Color.Empty
            Public Overrides Function ToString() As String
                Return Text
            End Function
        End Class
        Public ReadOnly Cells As New Dictionary(Of Point, WorksheetCell)
        Public ReadOnly PageBreaks As New List(Of Integer)
        Public Sub AddHPageBreak(row As Integer)
            PageBreaks.Add(row)
        End Sub
        Public ReadOnly NamedLocations As New Dictionary(Of String, NamedLocationInfo)(StringComparer.OrdinalIgnoreCase)
        Public ReadOnly Pictures As New List(Of Picture)
        Public ReadOnly Merges As New List(Of Rectangle)
        Public ReadOnly Borders As New List(Of Rectangle)
        Public DefaultColWidth As Double = 10
        Public DefaultRowHeight As Double = 15

        Public Function GetNamedLocation(name As String, ByRef info As NamedLocationInfo) As Boolean
            Dim found As NamedLocationInfo = Nothing
            If Not NamedLocations.TryGetValue(name, found) Then Return False
            info = New NamedLocationInfo With {.StartRow = found.StartRow, .StartCol = found.StartCol, .NumRows = found.NumRows, .NumCols = found.NumCols, .Size = found.Size, .Location = found.Location}
            Return True
        End Function
        Public Sub SetCellText(row As Integer, col As Integer, text As Object, ParamArray format() As Object)
            Cell(row, col).Text = If(text Is Nothing, "", text.ToString())
        End Sub
        Public Sub SetCellValue(row As Integer, col As Integer, numCols As Integer, value As Object, ParamArray format() As Object)
            SetCellText(row, col, value)
        End Sub
        Public Function Cell(row As Integer, col As Integer) As WorksheetCell
            Dim c As WorksheetCell = Nothing
            If Not Cells.TryGetValue(New Point(col, row), c) Then
                c = New WorksheetCell
                Cells(New Point(col, row)) = c
            End If
            Return c
        End Function
        Public Sub FormatCell(row As Integer, col As Integer, ParamArray format() As Object)
        End Sub
        Public Sub FormatCells(row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer, ParamArray format() As Object)
        End Sub
        Public Sub Merge(row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
            Merges.Add(Rectangle.FromLTRB(col1, row1, col2, row2))
        End Sub
        Public Sub AddBorder(row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer, Optional weight As Integer = 1)
            Borders.Add(Rectangle.FromLTRB(col1, row1, col2, row2))
        End Sub
        Public Sub AddPicture(image As Image, col As Integer, row As Integer, width As Double, height As Double)
            Pictures.Add(New Picture With {.Image = CType(image.Clone(), Image), .Row = row, .Col = col, .Width = width, .Height = height})
        End Sub
        Public Function GetColWidth(col As Integer) As Double
            Return DefaultColWidth
        End Function
        Public Function GetRowHeight(row As Integer) As Double
            Return DefaultRowHeight
        End Function
        ''' <summary>Moves cells at or below a row down by n rows.</summary>
        Public Sub InsertRows(row As Integer, n As Integer)
            Dim moved = Cells.Where(Function(kv) kv.Key.Y >= row).ToList()
            For Each kv In moved
                Cells.Remove(kv.Key)
            Next
            For Each kv In moved
                Cells(New Point(kv.Key.X, kv.Key.Y + n)) = kv.Value
            Next
        End Sub
    End Class

    Partial Public Class A3DSpreadsheet
        Public Enum HAlignType
            AlignGeneral
            AlignLeft
            AlignCenter
            Left
            Merge
        End Enum
    End Class

    Partial Public Class ReportManagerCore
        Public Class ReportException
            Inherits Exception
            Public Sub New(message As String)
                MyBase.New(message)
            End Sub
            Public Sub New(message As String, inner As Exception)
                MyBase.New(message, inner)
            End Sub
        End Class
    End Class

End Namespace

Namespace Global.Velvovex3D

    ''' <summary>A report written into a worksheet, one item (feature) after another.</summary>
    Partial Public Class SpreadsheetReport
        Inherits ReportBase

        ''' <summary>What the report writes and where.</summary>
        Partial Public Class SpreadsheetReportParameters
            <XmlIgnore>
            Public Worksheet As A3DWorksheet
            Public Filename As String
            Public AddBorder As Boolean
            Public UseDescriptionsAsTabs As Boolean
            Public AddPageBreakBefore As Boolean
            Public AddPageBreakAfter As Boolean
            Public Orientation As ReportDefinitions.ReportOrientation
            Public Overridable Sub RestoreReferences()
            End Sub
        End Class

        Protected _parameters As SpreadsheetReportParameters
        Public CurrentRow As Integer = 1
        Public CurrentCol As Integer = 1
        Protected _itemNumber As Integer
        Protected _ItemID As String
        Public Embedded As Boolean
        Public Name As String
        Public Description As String
        Public ShortDescription As String
        Public ReadOnly DataStyle As String = "Data"
        Public ReadOnly DataHeader1Style As String = "DataHeader1"
        Public ReadOnly DataHeader3Style As String = "DataHeader3"
        Public ReadOnly HeaderStyle As String = "Header"

        Public Overridable Property SingleItemReport As Boolean
        Protected Overridable ReadOnly Property GetDataRangeName As String
            Get
                Return "DataRow"
            End Get
        End Property
        Public Overridable Sub DoReport(reportFolder As String)
        End Sub
        ''' <summary>The host's run: writes the report into the parameters' worksheet.</summary>
        Public Overridable Sub RunReport(reportFolder As String)
            If _parameters.Worksheet Is Nothing Then _parameters.Worksheet = New A3DWorksheet
            DoReport(reportFolder)
        End Sub
        Public Overridable Function GetParametersState() As String
            Return ""
        End Function
        Public Overridable Sub RestoreParametersState(state As String)
        End Sub
        ''' <summary>Where the data starts: the named range if the template has one, else the current cell.</summary>
        Protected Sub GetDataLocation(rangeName As String, ByRef row As Integer, ByRef col As Integer)
            Dim info As A3DWorksheet.NamedLocationInfo = Nothing
            If _parameters?.Worksheet IsNot Nothing AndAlso _parameters.Worksheet.GetNamedLocation(rangeName, info) Then
                row = info.StartRow : col = info.StartCol
            Else
                row = CurrentRow : col = CurrentCol
            End If
        End Sub
        ''' <summary>Lets the UI (and the viewer's redraw) run for a while.</summary>
        Protected Sub PauseWithEvents(milliseconds As Integer)
            Dim sw = Stopwatch.StartNew()
            While sw.ElapsedMilliseconds < milliseconds
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            End While
        End Sub
        Protected Sub InsertRows(ws As A3DWorksheet, row As Integer, n As Integer)
            ws.InsertRows(row, n)
        End Sub
        ''' <summary>Column width (characters) to pixels at 7 pixels a character plus 5.</summary>
        Protected Function ColumnWidth2Pixel(ws As A3DWorksheet, width As Double) As Integer
            Return CInt(width * 7 + 5)
        End Function
        ''' <summary>Row height (points) to pixels at 96 dpi.</summary>
        Protected Function RowHeight2Pixel(height As Double) As Integer
            Return CInt(height * 96 / 72)
        End Function
    End Class

End Namespace

Namespace Global.Velvovex.A3DUtilities

    Partial Public Class Utils
        Public Shared Function GetFormsMonitor(form As Form) As Screen
            Return Screen.FromControl(form)
        End Function
        Public Shared Function GetScreenLocation(monitor As Screen) As Point
            Return monitor.Bounds.Location
        End Function
        Public Shared Function GetScreenWidth() As Integer
            Return Screen.PrimaryScreen.Bounds.Width
        End Function
        Public Shared Function GetScreenHeight() As Integer
            Return Screen.PrimaryScreen.Bounds.Height
        End Function
        Public Shared Function IsNumeric(text As String) As Boolean
            Dim d As Double
            Return Double.TryParse(text, d)
        End Function
        Public Shared Function GetExceptionMessage(ex As Exception) As String
            Return ex.Message
        End Function
        ''' <summary>An object's public state as XML.</summary>
        Public Shared Function GetObjectState(Of T)(obj As T) As String
            Using w As New StringWriter
                Call New XmlSerializer(GetType(T)).Serialize(w, obj)
                Return w.ToString()
            End Using
        End Function
        Public Shared Function CreateObjectFromState(Of T)(state As String) As T
            Using r As New StringReader(state)
                Return DirectCast(New XmlSerializer(GetType(T)).Deserialize(r), T)
            End Using
        End Function
    End Class

End Namespace
