Imports Velvovex.A3DCore
Imports Velvovex.A3DUtilities
Imports Velvovex.GlobalTypes
Imports Velvovex3D

''' <summary>
''' CAD Tabulated Points data table
''' </summary>

#Disable Warning BC42301 ' XML comment has a tag that is duplicated in another XML comment block.
Friend Class CADTabulatedPointsData
#Enable Warning BC42301 ' XML comment has a tag that is duplicated in another XML comment block.

    ''' <summary>
    ''' Draw the tabulated points table with header
    ''' </summary>
    ''' <param name="ws">Worksheet</param>
    ''' <param name="rpt">Calling report</param>
    ''' <param name="cfd">CAD feature data</param>
    ''' <param name="transform">Coordinate system transform</param>
    ''' <param name="row">Current row</param>
    ''' <param name="col">Current column</param>
    ''' <remarks></remarks>
    Friend Shared Sub DrawTabulatedPointsTable(ws As a3dcore.A3DWorksheet, rpt As Velvovex3D.SpreadsheetReport, cfd As CADFeatureData, transform As A3DUtilities.Transform, ByRef row As Integer, ByRef col As Integer)

        ' The header receives colStart by reference and returns it as the table's last column.
        ' So the data is drawn from the unchanged col, and col ends on the last column.
        Dim colStart As Integer = col

        DrawTabulatedPointsHeader(ws, rpt, row, colStart)

        ' Moves past the header so the first point goes on the next row.
        rpt.AddRow(ws, row)

        DrawTabulatedPointsData(ws, rpt, cfd, transform, row, col)

        col = colStart
    End Sub

    ''' <summary>
    ''' Draw the tabulated points header
    ''' </summary>
    ''' <param name="ws">Worksheet</param>
    ''' <param name="rpt">Calling report</param>
    ''' <param name="row">Current row</param>
    ''' <param name="col">Current column</param>
    ''' <remarks></remarks>
    Friend Shared Sub DrawTabulatedPointsHeader(ws As a3dcore.A3DWorksheet, rpt As Velvovex3D.SpreadsheetReport, ByRef row As Integer, ByRef col As Integer)
        'Draw headings for data 
        Try
            ' The table is 16 columns wide: 1 for ID, 2 each for X, Y, Z, dx, dy, dz and d,
            ' and 1 for the colour cell.
            ws.FormatCells(row, col, row, col + 16 - 1, rpt.DataHeader1Style)
            ws.SetCellText(row, col, 1, "ID", A3DCore.A3DSpreadsheet.HAlignType.AlignCenter)
            ws.SetCellText(row, col + 1, 2, "X", A3DCore.A3DSpreadsheet.HAlignType.AlignCenter)
            ws.SetCellText(row, col + 3, 2, "Y", A3DCore.A3DSpreadsheet.HAlignType.AlignCenter)
            ws.SetCellText(row, col + 5, 2, "Z", A3DCore.A3DSpreadsheet.HAlignType.AlignCenter)
            ws.SetCellText(row, col + 7, 2, "dx", A3DCore.A3DSpreadsheet.HAlignType.AlignCenter)
            ws.SetCellText(row, col + 9, 2, "dy", A3DCore.A3DSpreadsheet.HAlignType.AlignCenter)
            ws.SetCellText(row, col + 11, 2, "dz", A3DCore.A3DSpreadsheet.HAlignType.AlignCenter)
            ws.SetCellText(row, col + 13, 2, "d", A3DCore.A3DSpreadsheet.HAlignType.AlignCenter)
            ws.SetCellText(row, col + 15, 1, "", A3DCore.A3DSpreadsheet.HAlignType.AlignCenter)
        Catch ex As Exception
        End Try
        ' Leaves col on the last header column, start + 15.
        col = col + 16 - 1
    End Sub


    ''' <summary>
    ''' Draw the tabulated points data
    ''' </summary>
    ''' <param name="ws">Worksheet</param>
    ''' <param name="rpt">Calling report</param>
    ''' <param name="cfd">CAD feature data</param>
    ''' <param name="transform">Coordinate system transform</param>
    ''' <param name="row">Current row</param>
    ''' <param name="col">Current column</param>
    ''' <remarks></remarks>
    Friend Shared Sub DrawTabulatedPointsData(ws As A3DWorksheet, rpt As Velvovex3D.SpreadsheetReport, cfd As CADFeatureData, transform As A3DUtilities.Transform, ByRef row As Integer, ByRef col As Integer)
        'Draw the tabulated data 
        Dim drawGap As Boolean = False
        ' An empty point list draws no data rows and leaves row on the header's next row.
        For i As Integer = 1 To cfd.CADPoints.Count
            ' A row is added before every point except the first, so row ends on the last
            ' point's row with no trailing blank row.
            If drawGap Then
                rpt.AddRow(ws, row)
                drawGap = False
            End If
            Dim p As CADPoint = cfd.CADPoints(i - 1)
            ' Only the first 15 columns get the data style. The 16th cell takes the point's
            ' colour instead.
            ws.FormatCells(row, col, row, col + 15 - 1, rpt.DataStyle)
            Dim contactPoint As CoOrdinate = transform.Shift(p.ContactPoint)
            ' The deviation is contact point minus closest model point, both shifted into the
            ' report coordinate system.
            Dim xyz As New XYZValue(transform.Shift(p.ContactPoint) - transform.Shift(p.ClosestPointOnModel))
            ' The ID is the feature code plus a two-digit counter, for example "P07" for the
            ' 7th point. From the 100th point the counter has three digits.
            ws.SetCellText(row, col, 1, String.Concat(p.FeatureCode, i.ToString("00")), A3DCore.A3DSpreadsheet.HAlignType.AlignCenter)
            ws.SetCellValue(row, col + 1, 2, UIFormatting.FormatLinearValue(contactPoint.X), A3DCore.A3DSpreadsheet.HAlignType.AlignCenter)
            ws.SetCellValue(row, col + 3, 2, UIFormatting.FormatLinearValue(contactPoint.Y), A3DCore.A3DSpreadsheet.HAlignType.AlignCenter)
            ws.SetCellValue(row, col + 5, 2, UIFormatting.FormatLinearValue(contactPoint.Z), A3DCore.A3DSpreadsheet.HAlignType.AlignCenter)
            ws.SetCellValue(row, col + 7, 2, UIFormatting.FormatLinearValue(xyz.X), A3DCore.A3DSpreadsheet.HAlignType.AlignCenter)
            ws.SetCellValue(row, col + 9, 2, UIFormatting.FormatLinearValue(xyz.Y), A3DCore.A3DSpreadsheet.HAlignType.AlignCenter)
            ws.SetCellValue(row, col + 11, 2, UIFormatting.FormatLinearValue(xyz.Z), A3DCore.A3DSpreadsheet.HAlignType.AlignCenter)
            ws.SetCellValue(row, col + 13, 2, UIFormatting.FormatLinearValue(p.PointError), A3DCore.A3DSpreadsheet.HAlignType.AlignCenter)
            ws.Cell(row, col + 15).BackColor = p.PointColour
            drawGap = True
        Next
    End Sub

End Class
