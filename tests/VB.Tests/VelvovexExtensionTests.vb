' 022 VelvovexExtension on the host stand-in (stubs/A3DHost) and the geometry kernel stand-in.
Imports System.IO
Imports System.Reflection
Imports CadHostExample
Imports Velvovex.A3DCore
Imports Velvovex.A3DUtilities
Imports Velvovex.Extension
Imports Velvovex.GlobalTypes
Imports Xunit

''' <summary>
''' xUnit makes a new instance for every test, so each test gets its own host window, host app and
''' extension from the instance constructor. The shared constructor runs once for the class.
''' </summary>
Public Class VelvovexExtensionTests

    Shared Sub New()
        ' Runs before any instance exists and sets A3D_DATA to a temp folder named with the
        ' process id, so two test processes never use the same folder.
        Environment.SetEnvironmentVariable("A3D_DATA", Path.Combine(Path.GetTempPath(), "A3D-tests-" & Process.GetCurrentProcess().Id))
    End Sub

    ''' <summary>
    ''' The host's main window. The extension is started on it, and docking moves the CAD control
    ''' into it.
    ''' </summary>
    Private ReadOnly _main As New Form
    Private ReadOnly _app As A3DCoreApp
    Private ReadOnly _cad As CADSystem

    Public Sub New()
        ' Builds the host in online mode. OfflineHost_InstallsSimulatedController shows what
        ' changes when offline is True.
        _app = Program.CreateHost(_main, offline:=False)
        _cad = Program.StartExtension(_app, _main)
        ' Reading Handle creates the native window now, although _main is not shown until
        ' ShowHost. Without a handle there is nothing to marshal onto.
        Dim h = _main.Handle    ' the extension marshals import results to the host window
    End Sub

    Private Shared Function PartFile() As String
        ' Climbs the parent folders from the test output folder until one holds
        ' 022_VelvovexExtension/example/part.cad. If no ancestor holds it, d becomes Nothing at
        ' the root and the next check throws.
        Dim d = New DirectoryInfo(AppContext.BaseDirectory)
        While Not File.Exists(Path.Combine(d.FullName, "022_VelvovexExtension", "example", "part.cad"))
            d = d.Parent
        End While
        Return Path.Combine(d.FullName, "022_VelvovexExtension", "example", "part.cad")
    End Function

    ''' <summary>
    ''' Loads the test part (or a file) as the host does when an inspection names it, or as the user
    ''' does through the import button's file dialog; waits until the import has ended and its
    ''' progress window is gone. Returns the messages shown.
    ''' </summary>
    Private Function LoadPart(Optional file As String = Nothing, Optional importButton As Boolean = False) As List(Of String)
        Dim data = DirectCast(_cad.GetInspectionProperties(), CADData)
        ' When the load is not through the import button, the file name is written into the
        ' current workpiece type's CAD data. It is then handed back through
        ' SetInspectionProperties, which starts the import the way an opened inspection does.
        If Not importButton Then data.GetDataForWorkpieceType(_app.CurrentWP.Type).CADFilename = If(file, PartFile())
        ' Keeps the current model object, so the wait below can tell when the import has put a new
        ' one in its place.
        Dim before = _cad.Model
        Return Ui.Dialogs(Sub()
                              If importButton Then _cad.CADControl.tbImportFile.PerformButtonClick() Else _cad.SetInspectionProperties(_app.Insp, data)
                              Dim sw = Stopwatch.StartNew()
                              ' Waits while an fmCADImport progress window is open, or while the
                              ' model is unchanged and a file is still current. A failed load ends
                              ' the wait once CurrentFilename is empty. The 10 s cap lets a stuck
                              ' import fall through to the test's assertions instead of hanging.
                              While (Application.OpenForms.OfType(Of fmCADImport)().Any() OrElse (_cad.Model Is before AndAlso _cad.CurrentFilename <> "")) AndAlso sw.ElapsedMilliseconds < 10000
                                  ' DoEvents keeps both the Ui.Dialogs timer and the import's own
                                  ' window messages running on this thread during the wait.
                                  Application.DoEvents()
                              End While
                          End Sub, Sub(f)
                                       ' A window whose form type is declared inside CommonDialog
                                       ' is the file dialog, and ChooseFile types the path into
                                       ' it. Progress windows are left alone because the wait loop
                                       ' watches them close. Every other window, such as an error
                                       ' message box, is closed after Ui.Dialogs has recorded its
                                       ' text.
                                       If f.GetType().DeclaringType Is GetType(CommonDialog) Then    ' the file dialog
                                           Ui.ChooseFile(file)(f)
                                       ElseIf Not TypeOf f Is fmCADImport Then
                                           f.Close()
                                       End If
                                   End Sub)
    End Function

    ''' <summary>The host window shown as a user sees it, the host licensed for CAD programming first when asked.</summary>
    Private Sub ShowHost(Optional programmingLicence As Boolean = False)
        _app.GlobalState.CADProgrammingLicenced = programmingLicence
        ' A fixed 1000 x 700 client area gives the CAD view a known size on screen before points
        ' are mapped to pixels.
        _main.ClientSize = New Drawing.Size(1000, 700)
        _main.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>A mouse click (left unless told) in the CAD view where it draws the model point (x, y).</summary>
    Private Sub ClickView(x As Double, y As Double, Optional button As MouseButtons = MouseButtons.Left)
        ' Map3DToXY projects the model point through the viewer's current camera into view pixels.
        ' CInt rounds those pixels to whole numbers, so the hit can lie a fraction of a unit off
        ' the point.
        Dim p = _cad.CADViewer.Map3DToXY(New VelvovexCADInterface.CADTypes.Coordinate3D(x, y, 0))
        ' Sends a down and an up to the view control's protected mouse methods, the way Ui.Raise
        ' does, so its click handling runs without a real mouse.
        For Each handler In {"OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(_cad.CADViewerControl, {New MouseEventArgs(button, 1, CInt(p.X), CInt(p.Y), 0)})
        Next
    End Sub

    ''' <summary>Pumps the window messages (the extension's update timer) for a while.</summary>
    Private Shared Sub Pump(milliseconds As Integer)
        Dim sw = Stopwatch.StartNew()
        ' A busy wait that handles messages until the time runs out, so timer ticks due in that
        ' span run on the test thread.
        While sw.ElapsedMilliseconds < milliseconds
            Application.DoEvents()
        End While
    End Sub

    <Fact>
    Public Sub LoadModel_FillsKernelModelThatARedrawKeeps()
        ShowHost()
        LoadPart()
        _cad.CADControl.tbRefreshCADOutput.PerformClick()
        Pump(500)
        Assert.Equal(3, _cad.CADViewer.Shapes.Count)
        Assert.True(_cad.ModelLoaded)
        ' Queries kernel model 1 directly for the face nearest (10, 10, 25). The answer lies at z
        ' = 20 with normal +Z, the block's top, which shows that the loaded part survived the
        ' redraw in the kernel as well as in the viewer.
        Dim q As New VelvovexCAD.ClosestPointQuery With {.testPoint = New CoOrdinate(10, 10, 25), .whatToFind = VelvovexCAD.EntityType.Face}
        Assert.Equal(VelvovexCAD.EntityType.Face, VelvovexCAD.Model_FindClosestPoint(VelvovexCAD.GeometryEngine_GetModel(1), q))
        Assert.Equal(20.0, q.closestPoint.Z, 6)
        Assert.Equal(1.0, q.surfaceNormal.Z, 6)
    End Sub

    <Fact>
    Public Sub SecondImport_EndsAndAfterCloseABadFileBringsItsMessage()
        ShowHost()
        LoadPart()
        _cad.SetInspectionProperties(_app.Insp, _cad.GetInspectionProperties())    ' the inspection opened again: its model is loaded already
        Assert.Empty(Application.OpenForms.OfType(Of fmCADImport)())
        ' The copy has the same geometry under another name. So LoadedFile is what shows the
        ' second import really replaced the first.
        Dim second = Path.GetTempFileName()
        File.Copy(PartFile(), second, True)
        LoadPart(second)
        Assert.Empty(Application.OpenForms.OfType(Of fmCADImport)())    ' its progress window closed when done
        Assert.Equal(second, _cad.CADViewer.LoadedFile)
        ' Closes the model before the bad load, so an empty viewer afterwards comes from the
        ' failed import and not from a leftover model. Any question the close raises is closed by
        ' Ui.Dialogs.
        Ui.Dialogs(Sub() _cad.CADControl.tbCloseFile.PerformClick())
        Dim bad = Path.GetTempFileName()
        ' One torus line. LoadPart returns the texts of the windows shown, and one of them must
        ' hold the localized "model failed to be imported" message.
        File.WriteAllText(bad, "torus 0 0 0 5 1")
        Assert.Contains(LoadPart(bad), Function(t) t.Contains(MyLanguageFile.MsgString(LS.liModelFailedToBeImported)))
        Assert.Empty(_cad.CADViewer.Shapes)
    End Sub

    <Fact>
    Public Sub ImportDialog_FileFailingOnItsSecondLineLeavesNoModel()
        ShowHost(programmingLicence:=True)
        Dim bad = Path.GetTempFileName()
        File.WriteAllLines(bad, {"box 0 0 0 50 50 10", "torus 25 25 10 8 2"})
        ' With importButton True, the name goes in through the file dialog, which LoadPart's
        ' answer fills with ChooseFile, rather than through CADFilename.
        Assert.Contains(LoadPart(bad, importButton:=True), Function(t) t.Contains(MyLanguageFile.MsgString(LS.liModelFailedToBeImported)))
        Assert.False(_cad.ModelLoaded)
        Assert.Empty(_cad.CADViewer.Shapes)
        Dim q As New VelvovexCAD.ClosestPointQuery With {.testPoint = New CoOrdinate(25, 25, 10), .whatToFind = VelvovexCAD.EntityType.Face}
        Assert.Equal(VelvovexCAD.EntityType.None, VelvovexCAD.Model_FindClosestPoint(VelvovexCAD.GeometryEngine_GetModel(1), q))
    End Sub

    <Fact>
    Public Sub CloseModel_ClearsViewerAndRecordsRevision()
        LoadPart()
        Ui.Dialogs(Sub() _cad.CADControl.tbCloseFile.PerformClick())
        Assert.Empty(_cad.CADViewer.Shapes)
        ' Closing the model must add a revision text beginning "CAD model removed" to the
        ' inspection's revision list.
        Assert.Contains(_app.Insp.InspectionInfo.Revisions, Function(r) r.StartsWith("CAD model removed"))
    End Sub

    <Fact>
    Public Sub CoordinateConversions_MachineToCadAndBack()
        ' CAD to machine: turned 90 degrees about Z and moved by (100, 50, 0).
        _cad.WorkpieceTypeProperties.TransformCADToMachine = New Transform({0, 1, 0, -1, 0, 0, 0, 0, 1, -50, 100, 0})
        ' Read as a row-major 3 x 3 rotation followed by a translation, MachineToCad gives R·(110,
        ' 50, 5) = (50, −110, 5), plus (−50, 100, 0) = (0, −10, 5). CadToMachine must undo this
        ' exactly.
        Dim cadPoint = _cad.MachineToCad(New CoOrdinate(110, 50, 5))
        Assert.Equal(New CoOrdinate(0, -10, 5).ToString(), cadPoint.ToString())
        Assert.Equal(New CoOrdinate(110, 50, 5).ToString(), _cad.CadToMachine(cadPoint).ToString())
        ' A direction is only turned, not moved. (0, 1, 0) passed through the transposed rotation
        ' comes out as (−1, 0, 0).
        Dim cv = _cad.CadToComponent(New CoordAndVec(cadPoint, New Vector(0, 1, 0)))
        Assert.Equal(New Vector(-1, 0, 0).ToString(), cv.Vector.ToString())
    End Sub

    <Fact>
    Public Sub BestFit_ConvergesToKnownOffset()
        ' A new kernel model of its own, apart from any loaded part, holding one box from (0, 0,
        ' 0) to (100, 60, 20).
        Dim model = VelvovexCAD.GeometryEngine_GetModel(VelvovexCAD.GeometryEngine_CreateModel())
        VelvovexCAD.Model_AddBox(model, New CoOrdinate(0, 0, 0), New CoOrdinate(100, 60, 20))
        ' Points on the top (face 2), front (3) and left (6) faces, all moved by (0.3, -0.2, 0.1).
        Dim offset As New CoOrdinate(0.3, -0.2, 0.1)
        ' The seven points are three on the top face z = 20, two on the front face y = 0 and two
        ' on the left face x = 0, each moved by offset. So the fit must find the translation
        ' (−0.3, 0.2, −0.1) that brings them back onto the box.
        Dim pts = {New CoOrdinate(20, 20, 20), New CoOrdinate(80, 40, 20), New CoOrdinate(50, 10, 20), New CoOrdinate(20, 0, 10), New CoOrdinate(70, 0, 5),
                   New CoOrdinate(0, 30, 10), New CoOrdinate(0, 50, 15)}.Select(Function(p) p + offset).ToArray()
        Dim iterations As Integer
        ' The arrays line up per feature. {1, 1, 1} counts each feature's entries in the face list
        ' {2, 3, 6}, and {3, 2, 2} counts its points, summing to the seven in pts. The callback
        ' records the latest iteration number and leaves cancel False.
        Dim result = VelvovexCAD.BestFit_Calculate(model, 0, {1, 1, 1}, {2, 3, 6}, {3, 2, 2}, pts, Nothing, {0.0, 0, 0, 0, 0, 0, 0}, Nothing, 30,
                                                   Sub(i As Integer, rms As Double, ByRef cancel As Boolean) iterations = i)
        Dim outcome As New VelvovexCAD.BestFitOutcome
        VelvovexCAD.BestFit_GetOutcome(model, outcome)
        Assert.Equal(VelvovexCAD.CADError.CAD_OK, result)
        Assert.True(iterations > 1)
        ' Elements 9, 10 and 11 of the outcome's transform carry the translation that undoes
        ' offset, to 6 places.
        Assert.Equal(-0.3, outcome.transform(9), 6)
        Assert.Equal(0.2, outcome.transform(10), 6)
        Assert.Equal(-0.1, outcome.transform(11), 6)
        Assert.True(outcome.rms < 0.000001)
    End Sub

    <Fact>
    Public Sub BestFit_WeighsEachFeaturesPointsByItsOwnWeight()
        Dim model = VelvovexCAD.GeometryEngine_GetModel(VelvovexCAD.GeometryEngine_CreateModel())
        VelvovexCAD.Model_AddBox(model, New CoOrdinate(0, 0, 0), New CoOrdinate(100, 60, 20))
        ' Two features on the top face (face 2), one 0.3 above it (weight 3), one 0.1 above it (weight 1), at the
        ' same places; a third on the front (3) and left (6) faces holds the part in X and Y.
        Dim top = {New CoOrdinate(20, 20, 0), New CoOrdinate(80, 20, 0), New CoOrdinate(50, 50, 0)}
        ' Points 1 to 3 lie 0.3 above the top, points 4 to 6 lie 0.1 above it, and the last four
        ' sit on the front and left faces.
        Dim pts = top.Select(Function(p) p + New CoOrdinate(0, 0, 20.3)).Concat(top.Select(Function(p) p + New CoOrdinate(0, 0, 20.1))).
                  Concat({New CoOrdinate(20, 0, 10), New CoOrdinate(70, 0, 5), New CoOrdinate(0, 30, 10), New CoOrdinate(0, 50, 15)}).ToArray()
        ' Face counts {1, 1, 2} and points {3, 3, 4} give the third feature both side faces and
        ' four points. New Double(9) {} is a zero array of ten elements. The side faces' normals
        ' lie in X and Y, so only the two top features, weighted 3 and 1, set the Z shift.
        VelvovexCAD.BestFit_Calculate(model, 0, {1, 1, 2}, {2, 2, 3, 6}, {3, 3, 4}, pts, Nothing, New Double(9) {}, {3.0, 1.0, 1.0}, 30, Nothing)
        Dim outcome As New VelvovexCAD.BestFitOutcome
        VelvovexCAD.BestFit_GetOutcome(model, outcome)
        Assert.Equal(-0.25, outcome.transform(11), 6)    ' down by the weighted mean, (3 x 0.3 + 0.1) / 4
    End Sub

    Private Sub AddFitFeatures()
        ' A feature probed with a 1 mm stylus on the block's top (face 2), front (3) and left (6)
        ' faces, the part lying 0.3, -0.2, 0.1 away from where the model has it.
        Dim wp = _app.CurrentWP
        Dim offset As New CoOrdinate(0.3, -0.2, 0.1)
        Dim fit = _cad.WorkpieceTypeProperties.PointsFit
        ' Each point is a 1 mm ball centre placed one radius outside its face: z = 21 above the
        ' top at 20, y = −1 before the front, x = −1 beside the left. With StylusRadius 1 the fit
        ' has to account for that radius to land on the faces, and then find the same (0.3, −0.2,
        ' 0.1) offset.
        For Each f In {({2}, {New CoOrdinate(20, 20, 21), New CoOrdinate(80, 40, 21), New CoOrdinate(50, 10, 21)}),
                       ({3}, {New CoOrdinate(20, -1, 10), New CoOrdinate(70, -1, 5)}),
                       ({6}, {New CoOrdinate(-1, 30, 10), New CoOrdinate(-1, 50, 15)})}
            Dim feature As New Feature With {.Type = FeatureType.Plane}
            feature.SetActual(wp, New FeatureDefinition With {.Valid = True})
            feature.DataPointsActual(wp).AddRange(f.Item2.Select(Function(p) New Velvovex.DME.DataPoint With {.Coordinate = p + offset, .StylusRadius = 1}))
            wp.Type.Features.Add(feature)
            ' Every feature goes into the points-fit list with its face ids, an empty point index
            ' list, UseInFit on and weight 1.
            fit.PointsFitFeatures.Add(New CADPointsFitFeature With {.Feature = feature, .FaceIds = f.Item1.ToList(), .Points = New List(Of Integer), .UseInFit = True, .Weight = 1})
        Next
    End Sub

    <Fact>
    Public Sub BestFit_OfMeasuredFeaturesFindsPartOffset()
        LoadPart()
        AddFitFeatures()
        Dim wp = _app.CurrentWP
        ' UpdateCADPointsFit must succeed on the loaded part, and its translation must undo the
        ' offset in X and Y to 4 places, with an RMS error under 0.001.
        Assert.True(_cad.UpdateCADPointsFit(wp))
        Assert.Equal(-0.3, _cad.PointsFitResults.Transform(9), 4)
        Assert.Equal(0.2, _cad.PointsFitResults.Transform(10), 4)
        Assert.True(_cad.PointsFitResults.RMSError < 0.001)
    End Sub

    <Fact>
    Public Sub ImportPoints_CreatesPointFeaturesThatCadOutputWrites()
        LoadPart()
        Dim file = Path.GetTempFileName()
        IO.File.WriteAllLines(file, {"10 10 20 ""P1"""})
        Dim form As New fmPointsImport(_cad, file)
        ' The points as Browse reads them from the file.
        Dim points = GetType(fmPointsImport).GetMethod("GetImportedPointsFromfile", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {file})
        ' Putting the read list into the private _importedPoints field stands in for the file
        ' dialog. OK then creates one point feature named by the quoted "P1".
        GetType(fmPointsImport).GetField("_importedPoints", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, points)
        form.tbOK.PerformClick()
        Assert.Equal("P1", _app.CurrentWP.Type.Features.Single().FeatureName)
        Dim stepFile = Path.GetTempFileName()
        ' ClearAndAddAllFeatures rebuilds the output from the workpiece's features. The saved STEP
        ' file must then hold the point (10, 10, 20) written with six decimals.
        Assert.True(_cad.CADOutput.ClearAndAddAllFeatures(_app.CurrentWP.Type.Features, Drawing.Color.Transparent, New A3DError))
        Assert.True(_cad.CADOutput.SaveAsSTEP(stepFile))
        Assert.Contains("CARTESIAN_POINT('',(10.000000,10.000000,20.000000))", IO.File.ReadAllText(stepFile))
    End Sub

    <Fact>
    Public Sub ImportPoints_StopsAtBadLine()
        LoadPart()
        Dim file = Path.GetTempFileName()
        IO.File.WriteAllLines(file, {"10 10 20 ""P1""", "10 x 20"})
        Dim form As New fmPointsImport(_cad, file)
        Dim read = GetType(fmPointsImport).GetMethod("GetImportedPointsFromfile", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim points As Object = Nothing
        Dim shown = Ui.Dialogs(Sub() points = read.Invoke(form, {file}))
        Assert.Equal(0, CType(points, ICollection).Count)
        Assert.Contains(shown, Function(s) s.Contains("Invalid Coordinate at line: 2"))
    End Sub

    <Fact>
    Public Sub OfflineHost_InstallsSimulatedController()
        ' A second host built offline, with fresh forms. Starting the extension on it must install
        ' a CADDMEController as the DME controller.
        Dim app = Program.CreateHost(New Form, offline:=True)
        Program.StartExtension(app, New Form)
        Assert.IsType(Of CADDMEController)(app.DME.Controller)
    End Sub

    <Fact>
    Public Sub Reports_NotOfferedWithoutLicence()
        Dim reports As New List(Of ReportBase)
        ' With the host as the constructor built it, AddReports must add nothing to the list.
        _cad.AddReports(reports)
        Assert.Empty(reports)
    End Sub

    <Fact>
    Public Sub Settings_HostDialogRefusesABadEntryThenTakesTheCorrectedOne()
        Dim refused, accepted As Boolean
        ' The answer works on the settings window itself. An entry of "x" with OK must leave the
        ' window open, without an OK result and with the size label red. An entry of "30" must
        ' then close it with OK. The extra Close keeps a refused window from leaving the modal
        ' loop running, which would stop Dialogs from returning.
        Ui.Dialogs(Sub() _cad.CADControl.tbSettings.PerformClick(),
                   Sub(f)
                       Dim size = Ui.Find(Of TextBox)(f, "txAxisCrossSize")
                       size.Text = "x"
                       Ui.Find(Of Button)(f, "bnOK").PerformClick()
                       refused = f.DialogResult <> DialogResult.OK AndAlso Ui.Find(Of Label)(f, "llAxisCrossSize").ForeColor = Drawing.Color.Red
                       size.Text = "30"
                       Ui.Find(Of Button)(f, "bnOK").PerformClick()
                       accepted = f.DialogResult = DialogResult.OK
                       If Not accepted Then f.Close()
                   End Sub)
        Assert.True(refused)
        Assert.True(accepted)
        Assert.Equal(30.0F, CADProgramSettings.AppSettings.SetUp.DisplayOptions.AxisCrossSize)
        ' Accepting also writes CAD_Settings.xml under AppSettings in the application data path.
        Assert.True(File.Exists(Path.Combine(SystemInfo.ApplicationDataPath(), "AppSettings", "CAD_Settings.xml")))
    End Sub

    <Fact>
    Public Sub CadOutput_WritesStepAndIges()
        LoadPart()
        Dim stepFile = Path.GetTempFileName(), igesFile = Path.GetTempFileName()
        ' Reads the output's private _modelPtr and adds a radius-5 sphere at the origin straight
        ' into that kernel model, so both writers have known geometry to save.
        Dim outputModel = CType(GetType(CadOutput).GetField("_modelPtr", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(_cad.CADOutput), IntPtr)
        VelvovexCAD.Model_AddSphere(outputModel, New CoOrdinate(0, 0, 0), 5)
        Assert.True(_cad.CADOutput.SaveAsSTEP(stepFile))
        Assert.True(_cad.CADOutput.SaveAsIGES(igesFile))
        Assert.StartsWith("ISO-10303-21;", File.ReadAllText(stepFile))
        Assert.Contains("SPHERICAL_SURFACE", File.ReadAllText(stepFile))
        Dim iges = File.ReadAllLines(igesFile)
        ' IGES lines are fixed width, and column 73 (index 72) holds the section letter. Joining
        ' the first 72 columns of every G line must give a global section ending in the record
        ' delimiter ";".
        Assert.EndsWith(";", String.Concat(iges.Where(Function(l) l(72) = "G"c).Select(Function(l) l.Substring(0, 72))).TrimEnd())    ' the global record whole
        ' Entity type 158 is the IGES sphere, and its parameters are radius 5 followed by centre
        ' (0, 0, 0).
        Assert.Contains(iges, Function(l) l.StartsWith("158,5.0000,0.0000,0.0000,0.0000;"))    ' the sphere with its radius
        ' The last line is the terminate section, whose sequence number is 1.
        Assert.EndsWith("T      1", iges.Last())
    End Sub

    <Fact>
    Public Sub CadOutput_RefreshAndSaveAsStepWriteACircleAndTheFeatureAfterIt()
        ShowHost()
        Dim circle As Object = Nothing, point As Object = Nothing
        ' The CreateFeature command hands back the new feature through its ByRef argument. The
        ' template then makes it a circle of radius 10 at (40, 45, 15) on a plane with normal +Z.
        _app.DME.AppInvoke_AppCommand("CreateFeature", "Circle", circle)
        DirectCast(circle, Feature).Template = New CircleDefinition With {.Valid = True, .Centre = New CoOrdinate(40, 45, 15), .Rad = 10, .Plane = New Plane With {.Normal = New Vector(0, 0, 1)}}
        _app.DME.AppInvoke_AppCommand("CreateFeature", "Point", point)
        DirectCast(point, Feature).Template = New PointDefinition With {.Valid = True, .Point = New CoOrdinate(5, 6, 7)}
        ' Refreshing the output with both features must open no window at all.
        Assert.Empty(Ui.Dialogs(Sub()
                                    _cad.CADControl.tbRefreshCADOutput.PerformClick()
                                    Pump(500)
                                End Sub))
        ' A path that does not exist yet. GetTempFileName would already have created the file.
        Dim stepFile = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".stp")
        Ui.Dialogs(Sub()
                       _cad.CADControl.tbSaveAsSTEP.PerformClick()
                       Pump(500)
                   End Sub, Ui.ChooseFile(stepFile))
        Dim text = File.ReadAllText(stepFile)
        ' The circle is written as a cylindrical surface carrying its radius 10, and the point (5,
        ' 6, 7) follows it in the same file.
        Assert.Matches("CYLINDRICAL_SURFACE\('face \d+',#\d+,10\.000000,10\.000000,", text)
        Assert.Contains("CARTESIAN_POINT('',(5.000000,6.000000,7.000000))", text)
    End Sub

    <Fact>
    Public Sub CtrlKeys_SendMeasureCommandsToHost()
        ' Calls the control's protected ProcessCmdKey with an empty Message. Ctrl+L must be
        ' handled (True) and Ctrl+T must follow, and the host receives MeasureLine then
        ' MeasurePoint, compared by first word only.
        Dim processKey = GetType(ucCAD).GetMethod("ProcessCmdKey", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim msg As New Message
        Assert.True(CBool(processKey.Invoke(_cad.CADControl, New Object() {msg, Keys.Control Or Keys.L})))
        processKey.Invoke(_cad.CADControl, New Object() {msg, Keys.Control Or Keys.T})
        Assert.Equal({"MeasureLine", "MeasurePoint"}, _app.DME.Commands.Select(Function(c) c.Split(" "c)(0)).ToArray())
    End Sub

    <Fact>
    Public Sub MouseProbing_ClickOnTheModelSendsTheStylusCentreToTheHost()
        ShowHost(programmingLicence:=True)
        LoadPart()
        _cad.WorkpieceTypeProperties.TransformCADToMachineSet = True
        _cad.CADControl.tbEnableProbe.PerformClick()
        ' Clicks the top face at (10, 10). The rounding in ClickView lets X and Y come back as 9.x
        ' or 10.x, while Z is the face at 20 plus the ball's 1 mm radius.
        ClickView(10, 10)
        ' The 2 mm ball on the block's top (z = 20), approaching downwards.
        Assert.Matches("^ProbeEvent 10\.\d+, 10\.\d+, 21\.0000$|^ProbeEvent 9\.\d+, 9\.\d+, 21\.0000$", _app.DME.Commands.Single())
    End Sub

    <Fact>
    Public Sub CompareSettings_ToleranceEntryChangesParametersAndRejectsText()
        Dim parameters As New CADCompareParameters
        Dim form As New fmCompareSettings(_cad, parameters)
        Dim tolerance = Ui.Find(Of TextBox)(form, "txTolerance")
        ' The private KeyDown handler is called directly with Enter. "0.25" is stored, while "abc"
        ' shows one message and leaves 0.25 in place.
        Dim keyDown = GetType(fmCompareSettings).GetMethod("txTolerance_KeyDown", BindingFlags.NonPublic Or BindingFlags.Instance)
        tolerance.Text = "0.25"
        keyDown.Invoke(form, {tolerance, New KeyEventArgs(Keys.Enter)})
        Assert.Equal(0.25, parameters.Tolerance, 6)
        tolerance.Text = "abc"
        Dim shown = Ui.Dialogs(Sub() keyDown.Invoke(form, {tolerance, New KeyEventArgs(Keys.Enter)}))
        Assert.Single(shown)
        Assert.Equal(0.25, parameters.Tolerance, 6)
        form.Show()
        ' Each markup style once, by its text (two of them have a second name).
        Dim styles = Ui.Find(Of ComboBox)(form, "cbMarkupStyle").Items.Cast(Of Object)().Select(Function(i) i.ToString())
        ' Five distinct texts out of five items, so no two styles show the same text.
        Assert.Equal(5, styles.Distinct().Count())
        Assert.Equal(5, styles.Count())
        form.Close()
    End Sub

    <Fact>
    Public Sub ModelOffset_ApplySetsDefaultOffsetOrFlagsBadEntry()
        ' Apply with "0.5" stores the default model offset. Apply with "x" shows the error label
        ' and keeps 0.5.
        Dim form As New fmModelOffset(_cad, Nothing)
        form.Show()
        Ui.Find(Of TextBox)(form, "txDefaultOffset").Text = "0.5"
        form.tbApply.PerformClick()
        Assert.Equal(0.5, _cad.WorkpieceTypeProperties.ModelOffset, 6)
        Ui.Find(Of TextBox)(form, "txDefaultOffset").Text = "x"
        form.tbApply.PerformClick()
        Assert.True(Ui.Find(Of Label)(form, "llDefaultOffsetError").Visible)
        Assert.Equal(0.5, _cad.WorkpieceTypeProperties.ModelOffset, 6)
        form.Close()
    End Sub

    <Fact>
    Public Sub XYAlign_ThreePointsClickedInTheViewSetTheTransform()
        ShowHost()
        LoadPart()
        _cad.CADControl.tbXYAlign.PerformClick()
        Dim form = Application.OpenForms.OfType(Of fmAlignCADToMachine)().Single()
        ' Origin, X along the part's Y edge, Y back along its X edge: the part lies turned 90 degrees on the table.
        ClickView(90, 5) : ClickView(90, 55) : ClickView(10, 5)
        Assert.True(form.tbOK.Visible)
        Assert.True(_cad.WorkpieceTypeProperties.TransformCADToMachineSet)
        Assert.Equal(1.0, _cad.MachineToCad(New Vector(0, 1, 0)).i, 3)
        form.tbOK.PerformClick()
    End Sub

    <Fact>
    Public Sub XYAlign_RightAndMiddleClicksTakeNoPoint()
        ShowHost(programmingLicence:=True)
        LoadPart()
        _cad.CADControl.tbXYAlign.PerformClick()
        ' A right click opens the CAD tools menu and a middle click places nothing. Only the
        ' following left click puts a marker sphere for the origin into the markup scene.
        ClickView(90, 5, MouseButtons.Right)
        Assert.True(_cad.CADControl.cmCADTools.Visible)    ' the right button's CAD tools menu
        _cad.CADControl.cmCADTools.Close()
        ClickView(90, 5, MouseButtons.Middle)
        Assert.Empty(_cad.Scene.Markup.Visuals.OfType(Of SphereVisual)())
        ClickView(90, 5)
        Assert.Single(_cad.Scene.Markup.Visuals.OfType(Of SphereVisual)())    ' the origin's marker
        Application.OpenForms.OfType(Of fmAlignCADToMachine)().Single().tbCancel.PerformClick()
    End Sub

    <Fact>
    Public Sub XYAlign_TopFaceClickedBecomesTheMachinesTop()
        ShowHost(programmingLicence:=True)
        Dim model = Path.GetTempFileName()
        ' The face's corners give the edge vectors (20, 0, 0) and (20, 20, 10). Their cross
        ' product, (0, −200, 400), is the normal that the comment at the click gives after
        ' normalizing.
        File.WriteAllLines(model, {"box 10 5 0 130 85 15", "face 0 0 30 20 0 30 20 20 40"})
        LoadPart(model)
        _cad.CADControl.tbXYAlign.PerformClick()
        Dim form = Application.OpenForms.OfType(Of fmAlignCADToMachine)().Single()
        form.tbSetTopFace.PerformClick()
        ClickView(15, 4)    ' on the slanted face, normal (0, -0.447, 0.894)
        Pump(1500)          ' the alignment is taken once the view has turned
        Assert.True(form.tbOK.Visible)
        Assert.Equal(1.0, _cad.MachineToCad(New Vector(0, -1, 2, True)).k, 3)
        form.tbOK.PerformClick()
    End Sub

    <Fact>
    Public Sub XYAlign_CameraViewTakesTheViewsRotation()
        LoadPart()
        ' A 4 x 4 camera matrix whose upper-left 3 x 3 block, {0, 1, 0, −1, 0, 0, 0, 0, 1}, is
        ' exactly the rotation the transform must take on.
        _cad.CADViewer.CameraMatrix = {0, 1, 0, 0, -1, 0, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1}    ' the view turned 90 degrees about Z
        _cad.CADControl.tbXYAlign.PerformClick()
        Dim form = Application.OpenForms.OfType(Of fmAlignCADToMachine)().Single()
        form.tbSetComponentOrientation.PerformClick()
        form.tbSetComponentOrientation.PerformClick()
        Assert.True(form.tbOK.Visible)
        Assert.Equal({0.0, 1, 0, -1, 0, 0, 0, 0, 1}, _cad.WorkpieceTypeProperties.TransformCADToMachine.RotationMatrix.Cast(Of Double)())
        Assert.Equal({-50.0, -30, -22.5}, _cad.WorkpieceTypeProperties.TransformCADToMachine.TranslationMatrix)    ' the part's volume centre (0..100, 0..60, 0..45) is the origin
        form.tbOK.PerformClick()
    End Sub

    <Fact>
    Public Sub Vision_CameraImagesComeFromTheCadView()
        LoadPart()
        ' The image is requested at a point above the part's middle, and it must come back at the
        ' vision system's camera size.
        Dim vision = DirectCast(_app.VisionManager, VisionSystem)
        Dim image = vision.RequestImage(New CoOrdinate(50, 30, 20))
        Assert.Equal(vision.CameraSize.Width, image.Width)
        Assert.Equal(vision.CameraSize.Height, image.Height)
    End Sub

    <Fact>
    Public Sub CoordinateConverter_ShowsComponentPointForTypedCadPoint()
        _cad.WorkpieceTypeProperties.TransformCADToMachine = New Transform({1, 0, 0, 0, 1, 0, 0, 0, 1, -10, 0, 0})
        Dim form As New fmCoordinateConverter(_cad, _cad.View)
        ' Typing into the CAD boxes is enough, with no button pressed, for the component boxes to
        ' update.
        Ui.Find(Of TextBox)(form, "txXCAD").Text = "5"
        Ui.Find(Of TextBox)(form, "txYCAD").Text = "2"
        Ui.Find(Of TextBox)(form, "txZCAD").Text = "1"
        ' With an identity rotation and translation (−10, 0, 0), CAD X 5 becomes 5 − (−10) = 15,
        ' while Y stays 2.
        Assert.Equal(UIFormatting.FormatLinearValue(15), Ui.Find(Of TextBox)(form, "txXComponent").Text)
        Assert.Equal(UIFormatting.FormatLinearValue(2), Ui.Find(Of TextBox)(form, "txYComponent").Text)
    End Sub

    <Fact>
    Public Sub OfflineProbes_ExportAndImportXml()
        Dim file = Path.GetTempFileName()
        Dim manager As New CADProbeManager(_cad, _app.DME.Controller.ProbeManager)
        ' The fourth constructor argument is 1.5. After the save and the import into a second
        ' manager, the probe reports a stylus diameter of 3.0.
        manager.CADProbes.List.Add(New CADProbe("Star 3mm", 1, 0, 1.5, 30, New Vector(0, 0, -1), 0, 90))
        manager.Save(file)
        Dim other As New CADProbeManager(_cad, _app.DME.Controller.ProbeManager)
        other.Import(file)
        Dim probe = other.CADProbes.List.Single(Function(p) p.Name = "Star 3mm")
        Assert.Equal(3.0, probe.StylusDiameter, 6)
    End Sub

    <Fact>
    Public Sub MoveVia_BoxWithMarginAroundModelAndProbeAtItsCorner()
        LoadPart()
        Dim viewer = _cad.CADViewer
        _cad.CADControl.tbEnableMoveVia.PerformClick()
        Dim form = Application.OpenForms.OfType(Of fmMoveVia)().Single()
        ' Turning MoveVia on opens fmMoveVia and adds viewer colours keyed "1/…". Cancel must
        ' uncheck the button and remove those colours again.
        Assert.Contains(viewer.ShapeColours.Keys, Function(k) k.StartsWith("1/"))
        Dim x0 = viewer.ProbePosition.X
        form.udMargin.Value = 10
        Application.DoEvents()
        ' A margin of 10 moves the probe position exactly 10 further in X.
        Assert.Equal(x0 + 10, viewer.ProbePosition.X, 6)
        Application.OpenForms.OfType(Of fmMoveVia)().Single().tbCancel.PerformClick()
        Assert.False(_cad.CADControl.tbEnableMoveVia.Checked)
        Assert.DoesNotContain(viewer.ShapeColours.Keys, Function(k) k.StartsWith("1/"))
    End Sub

    ''' <summary>Opens a plane form from its button, clicks the block's top face (z = 20) in the view and sets the offset.</summary>
    Private Function PickTopPlane(button As ToolStripItem, offset As Decimal) As ucModelPlane
        ' Opening the plane form must raise no message. Its ucModelPlane is then looked for inside
        ' whichever open form holds one.
        Assert.Empty(Ui.Dialogs(Sub() button.PerformClick()))
        Dim plane = Application.OpenForms.Cast(Of Form)().SelectMany(Function(f) f.Controls.OfType(Of ucModelPlane)()).Single()
        plane.tbSetPlane.PerformClick()
        ClickView(50, 45)
        plane.udOffset.Value = offset
        Return plane
    End Function

    <Fact>
    Public Sub ClipPlane_PickedFaceAndOffsetClipTheViewer()
        ShowHost(programmingLicence:=True)
        LoadPart()
        Dim plane = PickTopPlane(_cad.CADControl.tbClipPlane, 5)
        ' The top face lies at z = 20 and the offset is 5. The clip normal points down (k = −1)
        ' with distance −15, that is −(20 − 5). Closing the form sets the normal's k back to 0.
        Assert.Equal(-1.0, _cad.CADViewer.ClipNormal.k, 6)
        Assert.Equal(-15.0, _cad.CADViewer.ClipDistance, 6)
        plane.bnClose.PerformClick()
        Assert.Equal(0.0, _cad.CADViewer.ClipNormal.k, 6)
    End Sub

    <Fact>
    Public Sub MeasurePlane_PickedFaceGivesPlaneAndPenetrationDepth()
        ShowHost(programmingLicence:=True)
        LoadPart()
        Dim plane = PickTopPlane(_cad.CADControl.tbMeasurePlane, 3)
        ' The penetration depth equals the offset of 3, with one plane drawn as a rectangle
        ' annotation. Closing the form resets the depth to 0.
        Assert.Equal(3.0, _cad.CADControl.GetPenetrationDepth(), 6)
        Assert.Single(_cad.Scene.Annotation.Visuals.OfType(Of RectangularPlaneVisual)())
        plane.bnClose.PerformClick()
        Assert.Equal(0.0, _cad.CADControl.GetPenetrationDepth(), 6)
    End Sub

    <Fact>
    Public Sub BestFitForm_RunsFitWithProgressAndShowsRms()
        LoadPart()
        AddFitFeatures()
        Dim form As New fmBestFit(_cad, _cad.CADViewer)
        form.Show()
        form.tbDoPointsFit.PerformClick()
        Dim sw = Stopwatch.StartNew()
        ' Pumps messages for up to 10 s until the status label reads "Completed". The RMS error
        ' shown must then be the fit's stored value, formatted as the host formats lengths.
        While Not form.Controls.Find("llStatus", True).Any(Function(c) c.Text = "Completed") AndAlso sw.ElapsedMilliseconds < 10000
            Application.DoEvents()
        End While
        Assert.Equal("Completed", Ui.Find(Of Control)(form, "llStatus").Text)
        Assert.True(_cad.WorkpieceTypeProperties.PointsFit.RMSError < 0.001)
        Assert.Equal(UIFormatting.FormatLinearValue(_cad.WorkpieceTypeProperties.PointsFit.RMSError), form.tlRMSError.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub ProbeManagerForm_AddsOfflineProbeToListAndToolbar()
        ' The host is switched offline before the probe manager opens from the toolbar.
        _app.GlobalState.Offline = True
        Assert.Empty(Ui.Dialogs(Sub() _cad.CADControl.tbProbeManager.PerformClick()))
        Dim form = Application.OpenForms.OfType(Of fmCADProbeManager)().Single()
        Dim before = form.lvProbes.Items.Count
        ' The answer fills in diameter 3 and length 30 and presses OK. If the window stays open it
        ' is cancelled, so Dialogs can return. The new probe's text must begin "D3L30" both in the
        ' list and in the toolbar's probe selector.
        Ui.Dialogs(Sub() form.tbAdd.PerformClick(), Sub(f)
                                                        Dim p = DirectCast(f, fmOfflineProbe)
                                                        p.txStylusDiameter.Text = "3"
                                                        p.txStylusLength.Text = "30"
                                                        p.tbOK.PerformClick()
                                                        If p.Visible Then p.tbCancel.PerformClick()
                                                    End Sub)
        Assert.True(form.lvProbes.Items.Count > before)
        Assert.Contains(form.lvProbes.Items.Cast(Of ListViewItem)(), Function(i) i.Text.StartsWith("D3L30"))
        Assert.Contains(_cad.CADControl.tbProbeSelector.DropDownItems.Cast(Of ToolStripItem)(), Function(i) i.Text.StartsWith("D3L30"))
        form.Close()
    End Sub

    <Fact>
    Public Sub ViewControls_DisplayModeAndCustomViewReachTheViewer()
        LoadPart()
        Dim viewer = _cad.CADViewer
        _cad.CADControl.miWireframe.PerformClick()
        Assert.Equal(VelvovexCADInterface.CADTypes.DisplayMode.Wireframe, viewer.DisplayMode)
        ' Element 12 is saved as 5 into custom view 0 and then zeroed. Changing back to view 0
        ' must restore 5.
        viewer.CameraMatrix(12) = 5
        _cad.SetCustomView(0)
        viewer.CameraMatrix(12) = 0
        _cad.ChangeToCustomView(0)
        Assert.Equal(5.0, viewer.CameraMatrix(12))
    End Sub

    <Fact>
    Public Sub DockButton_DocksInHostWindowAndFloatsBack()
        Dim uc = _cad.CADControl
        ' The first press docks the control straight into _main, just below the lowest host
        ' ToolStrip. The second press floats it back into a visible fmCAD.
        Ui.Dialogs(Sub() uc.tbDock.PerformClick())
        Assert.True(uc.IsDocked)
        Assert.Same(_main, uc.Parent)
        Assert.Equal(_main.Controls.OfType(Of ToolStrip)().Max(Function(t) t.Bottom), uc.Top)    ' below the host's menu and toolbars
        Ui.Dialogs(Sub() uc.tbDock.PerformClick())
        Assert.False(uc.IsDocked)
        Assert.IsType(Of fmCAD)(uc.Parent)
        Assert.True(uc.Parent.Visible)
    End Sub

End Class
