' Writes a worksheet table of tabulated points for one CAD feature, optionally preceded by its
' tolerance, description and RMS error. DoReport marks the feature on the CAD system, finds the
' start cell and writes the header rows. It then builds a coordinate transform and passes
' everything to CADTabulatedPointsData.DrawTabulatedPointsTable, clearing the feature afterwards
' in every case. Parameters are kept as CADTabulatedPointsParameters and saved to and restored
' from a string.
Option Explicit On
Option Strict On

Imports Velvovex.GlobalTypes
Imports Velvovex.A3DCore
Imports Velvovex.Utils
Imports Velvovex.A3DCore.A3DSpreadsheet
Imports Velvovex.CADInterface
Imports Velvovex.A3DCore.A3DWorksheet
Imports Velvovex.A3DUtilities.Utils
Imports Velvovex.A3DUtilities.UIFormatting
Imports Velvovex.A3DUtilities
Imports Velvovex.Reports
Imports Velvovex.Reports.Utils
Imports Velvovex.Reports.ReportManager
Imports Velvovex.A3DCore.ReportManagerCore
Imports Velvovex3D
Public Class CADTabulatedPointsReport
    Inherits CADCompareReport

    Private Const ReportName As String = "CADTabulatedPoints"
    Private _GetDataRangeName As String = "CADTabulatedPointsReport"

    Public Sub New(ByVal CADSystem As CADSystem)
        MyBase.New(CADSystem)
        _parameters = New CADTabulatedPointsParameters
        Me.Name = ReportName
        Me.Description = MyLanguageFile.MsgString(LanguageString.eCADTabulatedPoints)
    End Sub
    Protected Overrides ReadOnly Property GetDataRangeName() As String
        Get
            Return _GetDataRangeName
        End Get
    End Property


    Public Overrides Sub ClearParameters()
        _parameters = New CADTabulatedPointsParameters
    End Sub
    Public ReadOnly Property Parameters() As CADTabulatedPointsParameters
        Get
            Return DirectCast(_parameters, CADTabulatedPointsParameters)
        End Get
    End Property

    Public Overrides Sub DoReport(reportFolder As String)
        Try
            Dim row As Integer = 1
            Dim col As Integer = 1
            GetDataLocation(Me.GetDataRangeName, row, col)
            ' Embedded reports start below the located cell: two rows down when there is an item
            ' number, otherwise one.
            If Embedded Then
                If Me._itemNumber > 0 Then
                    'NamedRange always start on next row, so if have item number then need to increment by 2.
                    row += 2
                Else
                    row += 1
                End If

            End If
            Dim startRow As Integer = row
            Dim startCol As Integer = col
            CADSystem.SetReportFeature(_currentFeature, _currentDataSetID)

            Dim theData As CADFeatureData = CADSystem.GetFeatureData(_currentFeature, _currentDataSetID)
            Dim ws As A3DWorksheet = Me.Parameters.Worksheet

            ' Standalone reports always show the tolerance; embedded ones only when the option is
            ' set.
            If (Not Me.Embedded) OrElse Me.Parameters.ShowToleranceImage Then
                ShowTolerance(ws, theData, row, col)
            End If

            If Me.Parameters.ShowItemDescription Then
                ShowFeatureDescription(ws, 6, row, col)
                AddRow(ws, row)
                'Insert RMS error
                col = startCol
                ' The RMS label is merged over six columns from startCol and the value over the
                ' seven after them; for startCol 1, the label fills columns 1 to 6 and the value 7
                ' to 13. col goes back to startCol after the row, so the table starts at the left
                ' edge.
                ws.Merge(row, col, row, col + 5)
                ws.SetCellText(row, col, 1, MyLanguageFile.MsgString(LanguageString.eRMS), HAlignType.Left)
                ws.FormatCell(row, col, Me.DataHeader1Style)
                col += 6
                ws.Merge(row, col, row, col + 6)
                ws.SetCellText(row, col, 1, UIFormatting.FormatLinearValue(theData.RMSError), HAlignType.Left)
                ws.FormatCell(row, col, Me.DataStyle)
                col += 1

                AddRow(ws, row)
                col = startCol
            End If

            PauseWithEvents(200)
            Dim theTrans As New Transform
            ' When CoordinateSystemCADComp is False, the CAD-to-machine transform and then the
            ' workpiece's current transform are added, in that order; otherwise a transform with
            ' no mappings is passed.
            If Not Me.Parameters.CoordinateSystemCADComp Then
                theTrans.AddToMapping(Me.CADSystem.WorkpieceTypeProperties.TransformCADToMachine)
                theTrans.AddToMapping(Me.CADSystem.CADWorkpiece.TransformCurrentMTC)
            End If

            CADTabulatedPointsData.DrawTabulatedPointsTable(ws, Me, theData, theTrans, row, col)

            'Add the table border
            If col > 1 AndAlso Me.Parameters.AddBorder Then
                ' startRow was taken before the tolerance and RMS lines, so the border encloses
                ' them along with the table; it is skipped while col is still 1.
                ws.AddBorder(startRow, startCol, row, col, 1)
            End If

            CurrentRow = row
            CurrentCol = col

        Catch ex As ReportManagerCore.ReportException
            ' Report exceptions pass through unchanged; anything else is wrapped in an
            ' A3DException naming this method.
            Throw ex
        Catch ex As Exception
            Throw New A3DException("CADTabulatedPointsReport.DoReport()", ex, ex.Message)
        Finally
            CADSystem.ClearReportFeature()
        End Try
    End Sub

    Public Overrides Function GetParametersState() As String
        Return A3DUtilities.Utils.GetObjectState(Of CADTabulatedPointsParameters)(Me.Parameters)
    End Function

    Public Overrides Sub RestoreParametersState(state As String)
        Dim restoredParameters As CADTabulatedPointsParameters = A3DUtilities.Utils.CreateObjectFromState(Of CADTabulatedPointsParameters)(state)
        ' RestoreReferences runs before the restored object replaces the current parameters.
        restoredParameters.RestoreReferences()
        _parameters = restoredParameters
    End Sub

    ''' <summary>
    ''' Adds no fields, so its saved state holds only what the base parameters hold.
    ''' </summary>
    <Serializable()> _
    Public Class CADTabulatedPointsParameters
        Inherits CADFeatureReportParameters
    End Class

End Class
