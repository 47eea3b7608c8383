Imports Velvovex
Imports Velvovex.A3DCore
Imports Velvovex.A3DUtilities
Imports Velvovex.GlobalTypes
Imports Velvovex3D

''' <summary>
''' Writes one Typst report section per CAD-comparison feature or profile dimension. Every bracket a
''' section opens must be closed before it returns, so the next section starts at the top level.
''' </summary>
Public Class ReportWorkerCADFeature
    Inherits ReportEvoWorker

    Private _CADSystem As CADSystem
    Sub New(cadSystem As CADSystem)
        _CADSystem = cadSystem
    End Sub

    Overrides Function GetTypst(theFeature As Feature, WP As Workpiece, section As ReportSectionCADFeatures, pageStatus As ReportPageHelper, tempFolder As String, firstFeature As Boolean) As String
        ' The report feature must be set before the data set and the image are fetched, because
        ' both are read for the feature set here.
        _CADSystem.SetReportFeature(theFeature, theFeature.ID)
        Dim cfd As CADFeatureData = _CADSystem.GetFeatureData(theFeature, theFeature.ID)
        Return BuildTypst(theFeature.ToString, cfd, pageStatus, tempFolder, firstFeature, section.ImageOption, section.IncludeTable,
                          Sub(sb) If theFeature.Type = FeatureType.Curve Then AddCurveTable(WP, theFeature, cfd, sb, False, Nothing) _
                                Else If theFeature.Type = FeatureType.Surface Then AddSurfaceTable(WP, theFeature, cfd, sb, False, Nothing) _
                                Else If theFeature.Type = FeatureType.Point Then AddPointTable(WP, theFeature, cfd, sb) _
                                Else AddGenericTable(WP, theFeature, cfd, sb),
                          Function(imgSize) _CADSystem.GetImage(theFeature, theFeature.ID, imgSize),
                          Function() GeneratePointsTable(theFeature, WP, cfd, section.CoordinateSystemCADComp, pageStatus))
    End Function

    Overrides Function GetTypst(theDimension As Dimension, WP As Workpiece, section As ReportSectionCADDimensions, pageStatus As ReportPageHelper, tempFolder As String, isFirstItem As Boolean) As String
        'Insuring that _replay is set to the correct feature in question and that it doesnt rely on previous selected feature. It is selected by typo caused by SD-12105
        Dim theFeature = theDimension.EndPoint1.Feature
        _CADSystem.SetReportFeature(theFeature, theDimension.ID)
        ' The data set is keyed by the dimension ID, so a dimension gets its own data set rather
        ' than the one keyed by its feature's ID.
        Dim cfd As CADFeatureData = _CADSystem.GetFeatureData(theFeature, theDimension.ID)
        Dim dimension = New ReportDimension(theDimension, theDimension.UpToDateDimension(DirectCast(GlobalVariables.A3D, A3DCoreApp).Insp.WP), True)
        Return BuildTypst(theDimension.ToString, cfd, pageStatus, tempFolder, isFirstItem, section.ImageOption, section.IncludeTable,
                          Sub(sb) If theDimension.DimensionType = Dimension.DimType.PROF_DIM Then AddCurveTable(WP, theFeature, cfd, sb, True, dimension.DatumFormattedFont) _
                                Else If theDimension.DimensionType = Dimension.DimType.SURFPROF_DIM Then AddSurfaceTable(WP, theFeature, cfd, sb, True, dimension.DatumFormattedFont),
                          Function(imgSize) _CADSystem.GetImage(theFeature, theDimension.ID, imgSize),
                          Function() GeneratePointsTable(theFeature, WP, cfd, section.CoordinateSystemCADComp, pageStatus))
    End Function


    ''' <summary>
    ''' Opening and closing brackets are paired across branches. noColumns opens block+box,
    ''' useColumns opens block+columns, and the portrait table path opens two blocks. Change an
    ''' opener only together with its closer further down.
    ''' </summary>
    Private Function BuildTypst(title As String, cfd As CADFeatureData, pageStatus As ReportPageHelper, tempFolder As String, isFirstItem As Boolean,
                                imageOption As ImageOptions, includeTable As Boolean, addDataTable As Action(Of System.Text.StringBuilder), getImage As Func(Of System.Drawing.Size, System.Drawing.Bitmap), InsertPointsTable As Func(Of String)) As String
        'Landscape: Image on top, profile table(s) and feature point table to be columns below
        'Portrait: Image left, profile table(s) and feature point table to be columns to the right
        Dim sbMain As New System.Text.StringBuilder
        Dim isLandscape As Boolean = pageStatus.Flipped
        Dim noColumns = includeTable = False ' No table included, just a box around the image.
        ' 2 column layout when there is a dimension table.
        Dim useColumns As Boolean = If(isLandscape, includeTable, False)

        ' If no table, just a box round the image. A table will manage its own box.
        If noColumns Then sbMain.AppendLine("#block(above:0pt, below: 2mm)[#box(stroke: black, inset: 1mm, width:100%)[")
        If useColumns Then
            ' Ensure we start with columns. (Typst won't put a column break at the start) - insert break if a previous view has been shown 
            If imageOption <> ImageOptions.None AndAlso Not isFirstItem Then sbMain.AppendLine("#colbreak()")
            sbMain.AppendLine("#v(-0.5em) #block(sticky: true, line(length: 100%, stroke:1pt))")
            sbMain.AppendLine("#block(above:0pt, width:100%, stroke: (top: none, bottom: none, rest: black), inset: 1mm)[")
        ElseIf Not noColumns
            sbMain.AppendLine("#block(above:0pt, below: 0pt, width:100%, breakable: false)[")
            sbMain.AppendLine("#v(-0.5em) #line(length: 100%, stroke:1pt)")
            sbMain.AppendLine("#block(above:0pt, width:100%, stroke: (top: none, bottom: none, rest: black), inset: 1mm)[")
        End If

        sbMain.AppendLine($"*{title}*")
        sbMain.AppendLine("#set block(spacing: 2mm)")

        addDataTable.Invoke(sbMain)

        ' When the image is not FullSize, the columns start before the scale, so the scale and
        ' image sit in the first column. A FullSize image spans the page width, and the columns
        ' start only after it.
        If useColumns AndAlso imageOption <> ImageOptions.FullSize Then
            sbMain.AppendLine("#columns(2, gutter:5mm)[")
        End If

        ' The scale is left out only when there is neither an image nor a table, because nothing
        ' would then need the colour key.
        If imageOption <> ImageOptions.None OrElse includeTable Then
            InsertScale(cfd, tempFolder, sbMain, isLandscape)
        End If

        ' Scale and Image
        If imageOption <> ImageOptions.None Then
            InsertImage(cfd, pageStatus, tempFolder, imageOption, includeTable, getImage, sbMain, isLandscape, useColumns)
        End If

        If useColumns AndAlso imageOption = ImageOptions.FullSize Then sbMain.AppendLine("#columns(2, gutter:5mm)[")

        ' Feature Point Table
        If includeTable Then
            ' The first "]]" closes both non-breakable blocks opened in the portrait branch. The
            ' new block lets the points table break across pages, and the final "]" below closes
            ' it.
            If useColumns = False Then sbMain.AppendLine("]]#block(above:0pt, below: 5mm, width:100%, stroke: (top: none, bottom: none, rest: black), inset: 1mm)[")
            sbMain.AppendLine(InsertPointsTable.Invoke())
        End If
        If useColumns Then sbMain.AppendLine("]") ' Close columns block
        sbMain.Append("]") ' Close block
        If noColumns Then
            sbMain.Append("]") ' Close box
        Else
            ' Add an empty row after each box to give a gap
            ' A space is not enough when a bottom boder is enabled, 
            ' Must make a clear (non stroked) space
            Dim moveLine As String = "-1.4em"
            ' The upward move is slightly smaller with a landscape table, so the closing rule
            ' lines up with that layout's bottom border.
            If includeTable AndAlso isLandscape Then moveLine = "-1.2em"
            sbMain.AppendLine($"#v({moveLine}) #line(length: 100%, stroke:1pt)")
            sbMain.AppendLine("#block(above:0pt, below: 5mm, width:100%)[]")
        End If
        Return sbMain.ToString
    End Function

    Private Shared Sub InsertScale(cfd As CADFeatureData, tempFolder As String, sbMain As System.Text.StringBuilder, isLandscape As Boolean)
        ' GetRandomFileName carries a random extension. It is dropped and replaced with .png. Only
        ' the bare name goes into the markup, while the file is written in tempFolder.
        Dim strScaleName As String = IO.Path.ChangeExtension(IO.Path.GetFileNameWithoutExtension(IO.Path.GetRandomFileName), ".png")
        ' The 800x80 bitmap keeps a 10:1 ratio and is drawn 9.5 mm high in the report.
        Using bmpScale As Drawing.Bitmap = cfd.CompareParameters.GenerateErrorScalePicture(800, 80)
            bmpScale.Save(BackgroundTempSession.Current.CreateTempFile(IO.Path.Combine(tempFolder, strScaleName)), System.Drawing.Imaging.ImageFormat.Png)
        End Using
        If isLandscape Then
            ' Column 1 holds the label over the tolerance in two 6 mm rows. The scale spans both
            ' rows. In landscape, 1fr stretches the scale cell and the scale is centred in it.
            sbMain.Append("#table(columns: (auto, 1fr), rows: (6mm, 6mm),")
            sbMain.Append($"table.cell(fill: rgb(""E0E0E0""), align: horizon)[{MsgString(928)}],")
            sbMain.AppendLine($"table.cell(rowspan: 2, inset: (top: 2mm, right: 1mm, bottom: 0mm, left: 1mm),)[#align(center)[#image(""{strScaleName}"", height:9.5mm)]],")
            sbMain.AppendLine($"align(center+horizon)[{FormatLinearValue(cfd.CompareParameters.Tolerance)}],")
            sbMain.Append(")")
        Else
            sbMain.Append("#table(columns: (auto, auto), rows: (6mm, 6mm),")
            sbMain.Append($"table.cell(fill: rgb(""E0E0E0""), align: horizon)[{MsgString(928)}],")
            sbMain.AppendLine($"table.cell(rowspan: 2, inset: (top: 2mm, right: 1mm, bottom: 0mm, left: 1mm),)[#image(""{strScaleName}"", height:9.5mm)],")
            sbMain.AppendLine($"align(center+horizon)[{FormatLinearValue(cfd.CompareParameters.Tolerance)}],")
            sbMain.Append(")")
        End If
    End Sub

    Private Shared Sub InsertImage(cfd As CADFeatureData, pageStatus As ReportPageHelper, tempFolder As String, imageOption As ImageOptions, includeTable As Boolean,
                                   getImage As Func(Of Drawing.Size, Drawing.Bitmap), sbMain As System.Text.StringBuilder, isLandscape As Boolean, useColumns As Boolean)
        Dim strImageName As String = IO.Path.ChangeExtension(IO.Path.GetFileNameWithoutExtension(IO.Path.GetRandomFileName), ".png")

        ' Sizes are in mm. For example, a usable height of 250 gives 250/2 - 31 = 94 mm in
        ' portrait with a Normal image.
        Dim imageHeight As Single = pageStatus.UsableSize.Height / 2 - 31  ' Allow for heading, scale and gaps
        Dim columnWidth As Double = 0.5
        If isLandscape Then
            imageHeight = pageStatus.UsableSize.Height - 29 ' Allow for heading & scale.
            columnWidth = 1
        ElseIf imageOption = ImageOptions.FullSize Then
            ' reduce height slightly if feature has a low number of points, multiple features will be removed with the table completed.
            If includeTable AndAlso cfd.CADPoints.Count < 13 Then
                ' Each of the few point rows is allowed 5.5 mm, plus one for the header. For
                ' example, 4 points on 250 mm gives 250 - 29 - 27.5 = 193.5 mm.
                imageHeight = pageStatus.UsableSize.Height - 29 - (5.5D * (cfd.CADPoints.Count + 1))
            Else
                imageHeight = pageStatus.UsableSize.Height - 29
            End If
            columnWidth = 1
        End If
        ' Allow for the heading name of the next feature.
        imageHeight -= pageStatus.FirstPageAllowance(columnWidth)

        ' For when table is next to the image
        Dim imageWidth As Single = pageStatus.UsableSize.Width - 2
        ' The 5 subtracted matches the 5 mm gutter used in the #columns calls. For example, a
        ' usable width of 277 gives (275 - 5) / 2 = 135 mm.
        If useColumns AndAlso imageOption = ImageOptions.Normal Then
            ' Must be on half a column
            ' Need to take off the gutter space between the two columns
            imageWidth = (imageWidth - 5) / 2
        End If

        ' The image is exported at 9 pixels per mm, so 135 mm becomes 1215 px. The height keeps
        ' the mm aspect ratio. Assigning to Integer rounds the values.
        Dim imageExportWidth As Integer = 9 * imageWidth
        Dim imageExportHeight As Integer = imageExportWidth * imageHeight / imageWidth
        Using imtoexport As Drawing.Bitmap = getImage.Invoke(New Drawing.Size(imageExportWidth, imageExportHeight))
            imtoexport.Save(BackgroundTempSession.Current.CreateTempFile(IO.Path.Combine(tempFolder, strImageName)), System.Drawing.Imaging.ImageFormat.Png)
        End Using
        ' Invariant formatting keeps a dot as the decimal separator, because Typst requires one
        ' whatever the UI culture.
        sbMain.AppendLine(FormattableString.Invariant($"#box(stroke: 1pt, inset: 1pt, image(""{strImageName}"", height: {imageHeight}mm))"))
    End Sub

    ''' <summary>
    ''' Typst cycles an array fill across columns. The alternating 8-entry list therefore shades the
    ''' odd label columns and leaves the value columns plain, and it repeats for tables wider than 8
    ''' columns.
    ''' </summary>
    Private Overloads Function StartTable(numCols As Integer) As String
        Dim sb As New System.Text.StringBuilder
        sb.AppendLine($"#table(columns: {numCols}, inset: (x: 6pt, y: 4pt),")
        sb.Append("fill: (")
        Dim doShade As Boolean = True
        For count = 1 To 8
            sb.Append(If(doShade, "rgb(""E0E0E0""), ", "none, "))
            doShade = Not doShade
        Next
        sb.AppendLine("), ")
        Return sb.ToString
    End Function

    Private Sub AddCurveTable(wp As Workpiece, theFeature As Feature, cfd As CADFeatureData, sb As System.Text.StringBuilder, includeProfile As Boolean, datumFormatted As String)

        ' The cell count below equals the column count (8, or 12 with the profile), so the summary
        ' stays a single row.
        sb.AppendLine(StartTable(If(includeProfile, 12, 8)))

        'Fetch actual feature.
        Dim act = theFeature.Actual(wp)

        ' The Table will be contained in a vertical stack (in case it has to break it).
        ' The heading        
        sb.Append($"[{MsgString(5561)}], ") ' "Actual"
        sb.Append($"[{MsgString(1281)}], ") '"Type"
        sb.Append($"[{MsgString(1203)}], ") ' "Numbers"
        sb.Append($"[{theFeature.DataPointsActual(wp).Count}], ")
        Dim info = _CADSystem.GetFeatureInfo(wp, theFeature)
        If Not String.IsNullOrWhiteSpace(info.DDescription) Then
            sb.AppendLine($"[{info.DDescription}], ") ' Mean Dia
            sb.AppendLine($"[{info.DValue}], ")
        Else
            ' Two empty cells keep the cell count at 8, so later cells stay in their columns.
            sb.AppendLine("[], [], ")
        End If
        sb.AppendLine($"[{MsgString(1700)}], [{info.PointsFit}],") ' The the circular fit.

        If includeProfile Then

            sb.Append($"[{MsgString(1075)}], ") 'Datums
            If String.IsNullOrWhiteSpace(datumFormatted) Then
                sb.AppendLine("[], ")
            Else
                ' The #set rule must end its line before the datum text. The font then applies
                ' only inside this cell's content block.
                sb.AppendLine("[#set text(font: ""Y14.5-2018"")" & vbLf & $"{datumFormatted}],")
            End If
            sb.AppendLine($"[{MsgString(1282)}], [{FormatLinearValue(cfd.Profile)}],") ' Profile tolerance

        End If

        sb.AppendLine(")")

    End Sub

    Private Sub AddSurfaceTable(wp As Workpiece, theFeature As Feature, cfd As CADFeatureData, sb As System.Text.StringBuilder, includeProfile As Boolean, datumFormatted As String)
        ' Actual                  surface   C3 Fit
        '#Type		Numbers of Pts   0.58     -5.1000 
        '           Surface profile tolerance 0.14 

        sb.AppendLine(StartTable(If(includeProfile, 10, 6)))

        'Fetch actual feature.
        Dim act = theFeature.Actual(wp)

        ' The Table will be contained in a vertical stack (in case it has to break it).
        ' The heading        
        sb.Append($"[{MsgString(5561)}], ") ' "Actual"
        sb.Append($"[{MsgString(2636)}], ") '"Type"
        sb.Append($"[{MsgString(1203)}], ") ' "Numbers"
        sb.Append($"[{theFeature.DataPointsActual(wp).Count}], ")
        Dim info = _CADSystem.GetFeatureInfo(wp, theFeature)
        sb.AppendLine($"[{MsgString(1700)}], [{info.PointsFit}], ") ' Feature circular fit
        If includeProfile Then
            sb.Append($"[{MsgString(1075)}], ") 'Datums
            If String.IsNullOrWhiteSpace(datumFormatted) Then
                sb.AppendLine("[], ")
            Else
                sb.AppendLine("[#set text(font: ""Y14.5-2018"")" & vbLf & $"{datumFormatted}],")
            End If
            sb.AppendLine($"[{MsgString(1282)}], [{FormatLinearValue(cfd.Profile)}],") ' Profile tolerance
        End If

        sb.AppendLine(")")

    End Sub

    Private Sub AddGenericTable(wp As Workpiece, theFeature As Feature, cfd As CADFeatureData, sb As System.Text.StringBuilder)
        ' Actual                  surface   C3 Fit
        '#Type		Numbers of Pts   0.58     -5.1000 
        '           Surface profile tolerance 0.14 

        sb.AppendLine(StartTable(10))

        'Fetch actual feature.
        Dim act = theFeature.Actual(wp)

        ' The Table will be contained in a vertical stack (in case it has to break it).
        ' The heading        
        sb.Append($"[{MsgString(5561)}], ") ' "Actual"
        ' Each listed type adds exactly one cell, so the row fills the 10 columns of
        ' StartTable(10).
        If theFeature.Type = FeatureType.Line Then
            sb.Append($"[{MsgString(891)}], ") 'Line
        ElseIf theFeature.Type = FeatureType.Circle Then
            sb.Append($"[{MsgString(888)}], ") 'Circle
        ElseIf theFeature.Type = FeatureType.Ellipse Then
            sb.Append($"[{MsgString(890)}], ") 'Ellipse
        ElseIf theFeature.Type = FeatureType.Parabola Then
            sb.Append($"[{MsgString(892)}], ") 'Parabola
        ElseIf theFeature.Type = FeatureType.Cylinder Then
            sb.Append($"[{MsgString(893)}], ") 'Cylinder
        ElseIf theFeature.Type = FeatureType.Sphere Then
            sb.Append($"[{MsgString(894)}], ") 'Sphere
        End If
        sb.Append($"[{MsgString(1203)}], ") ' "Numbers"
        sb.Append($"[{theFeature.DataPointsActual(wp).Count}], ")
        Dim info = _CADSystem.GetFeatureInfo(wp, theFeature)
        sb.Append($"[{info.DDescription}], ") ' Mean Dia
        sb.Append($"[{info.DValue}], ")
        sb.Append($"[{info.XYZDescription}], [{info.XYZValue}], ")  'Location
        sb.Append($"[{MsgString(1700)}], [{info.PointsFit}], ") ' Feature circular fit
        sb.AppendLine(")")

    End Sub

    Private Sub AddPointTable(wp As Workpiece, theFeature As Feature, cfd As CADFeatureData, sb As System.Text.StringBuilder)
        ' Actual                  surface   C3 Fit
        '#Type		Numbers of Pts   0.58     -5.1000 
        '           Surface profile tolerance 0.14 

        sb.AppendLine(StartTable(8))

        'Fetch actual feature.
        Dim act = theFeature.Actual(wp)

        ' The Table will be contained in a vertical stack (in case it has to break it).
        ' The heading        
        sb.Append($"[{MsgString(5561)}], ") ' "Actual"
        sb.Append($"[{MsgString(887)}], ") ' Point
        sb.Append($"[{MsgString(1203)}], ") ' "Numbers"
        sb.Append($"[{theFeature.DataPointsActual(wp).Count}], ")
        Dim info = _CADSystem.GetFeatureInfo(wp, theFeature)
        sb.AppendLine($"[{info.XYZDescription}], [{info.XYZValue}], ") ' Location
        sb.AppendLine($"[{MsgString(1700)}], [{info.PointsFit}], ") ' Feature circular fit
        sb.AppendLine(")")

    End Sub

    Private Function GeneratePointsTable(theFeature As Feature, wP As Workpiece, cfd As CADFeatureData, coordinateSystemCADComp As Boolean, pageStatus As ReportPageHelper) As String
        ' Points table
        ' #	        X	Y	Z	    dX	    dY	dZ	    Error
        ' 1-Lin022  1	2	-100    0.001	0	1.00000 0.00 
        If cfd.CADPoints.Count < 1 Then Return ""
        Dim sbTable As New System.Text.StringBuilder
        ' A new Transform is used unchanged when coordinateSystemCADComp is set, so points stay in
        ' CAD coordinates. Otherwise the points are mapped CAD to machine first, then through the
        ' current MTC, and the mappings are applied in the order they are added.
        Dim t As New Transform
        If Not coordinateSystemCADComp Then
            t.AddToMapping(_CADSystem.WorkpieceTypeProperties.TransformCADToMachine)
            t.AddToMapping(_CADSystem.CADWorkpiece.TransformCurrentMTC)
        End If

        'Header Row 
        sbTable.AppendLine("#table(columns: (auto, 1fr, 1fr, 1fr, 1fr, 1fr, 1fr, 1fr, auto), inset: (x: 6pt, y: 4pt),")
        ' Only the ID column is shaded by the column fill. The header cells are shaded one by one,
        ' so the data rows stay unshaded apart from the ID.
        sbTable.AppendLine("fill: (rgb(""E0E0E0""), none, none, none, none, none, none, none, none), ")
        sbTable.AppendLine("align: (right, right, right, right, right, right, right, right, right), ")
        sbTable.AppendLine("table.cell(align: center)[ID], table.cell(align: center, fill: rgb(""E0E0E0""))[X], table.cell(align: center, fill: rgb(""E0E0E0""))[Y], table.cell(align: center, fill: rgb(""E0E0E0""))[Z], table.cell(align: center, fill: rgb(""E0E0E0""))[dX], table.cell(align: center, fill: rgb(""E0E0E0""))[dY], table.cell(align: center, fill: rgb(""E0E0E0""))[dZ], table.cell(align: center, fill: rgb(""E0E0E0""))[d], table.cell(fill: rgb(""E0E0E0""))[],")

        For count As Int32 = 1 To cfd.CADPoints.Count
            Dim actP As CADPoint = cfd.CADPoints(count - 1)
            Dim ct As CoOrdinate = t.Shift(actp.ContactPoint)
            ' Both ends are mapped through the same transform, so the deviation vector is in the
            ' same frame as the listed coordinates.
            Dim ctVector As New XYZValue(t.Shift(actp.ContactPoint) - t.Shift(actp.ClosestPointOnModel))
            ' The ID is the feature code plus a two-digit 1-based index, e.g. "Lin" and 3 give
            ' "Lin03". From 100 upward the index has three digits.
            sbTable.Append($"[{actP.FeatureCode & count.ToString("00")}], ")
            sbTable.Append($"[{FormatLinearValue(ct.X)}], ")
            sbTable.Append($"[{FormatLinearValue(ct.Y)}], ")
            sbTable.Append($"[{FormatLinearValue(ct.Z)}], ")
            sbTable.Append($"[{FormatLinearValue(ctVector.X)}], ")
            sbTable.Append($"[{FormatLinearValue(ctVector.Y)}], ")
            sbTable.Append($"[{FormatLinearValue(ctVector.Z)}], ")
            sbTable.Append($"[{FormatLinearValue(actp.PointError)}], ")
            ' The empty 8 mm spacing gives the colour swatch a visible width. The swatch uses the
            ' point's colour from the error scale.
            sbTable.AppendLine($"table.cell(fill: rgb({actp.PointColour.R}, {actp.PointColour.G}, {actp.PointColour.B}))[#h(8mm)], ")
        Next
        sbTable.Append(")")
        Return sbTable.ToString

    End Function
End Class
Enum ModelChangeType
    Closed
    BeingRedrawn
    BeingChanged
    Changed
End Enum
