' Stands in for the host's CAD viewer (the viewer control, its CAD interface and viewer, the
' 3-D scene) that 022_VelvovexExtension drives. No renderer: the control paints the model's
' faces in a plain projection. ImportFile reads a small text model file (one primitive a line,
' see ModelFile) into the geometry kernel's model 1, as the host viewer fills it.
Imports System.IO
Imports System.Runtime.InteropServices
Imports Velvovex.GlobalTypes

Namespace Global.VelvovexCADInterface.CADTypes

    Partial Public Structure Coordinate3D
        Public Function FromCAD() As CoOrdinate
            Return New CoOrdinate(X, Y, Z)
        End Function
    End Structure

    Public Structure XYZ
        Public X As Double
        Public Y As Double
        Public Z As Double
    End Structure

    ''' <summary>The viewer's debug drawing options.</summary>
    Partial Public Structure DebugOptions
        Public Structure PointsFitOptions
            Public DrawLineBetweenPointsBeforeAndAfter As Boolean
            Public PointDisplay As Object
            Public ShowBoundingBoxes As Boolean
            Public ShowPointsAfter As Boolean
            Public ShowPointsBefore As Boolean
        End Structure
        Public Structure DMEInterfaceOptions
            Public TranslationOffset As XYZ
            Public RotationOffset As XYZ
            Public PointError As XYZ
            Public RandomisePointError As Boolean
        End Structure
        Public Structure ProbeMarkerOptions
            Public Unused As Boolean
        End Structure
        Public PointsFit As PointsFitOptions
        Public DMEinterface As DMEInterfaceOptions
        Public ProbeMarker As ProbeMarkerOptions
    End Structure

    Partial Public Class CADInterface
        Private ReadOnly _viewer As CADViewer
        Public DebugOptions As DebugOptions
        Public Sub New(viewer As CADViewer)
            _viewer = viewer
        End Sub
        Public Function GetCADViewer() As CADViewer
            Return _viewer
        End Function
        Public Sub SetDebugOptions(options As DebugOptions)
            DebugOptions = options
        End Sub
    End Class

    ''' <summary>
    ''' The viewer: loads model files into the kernel, keeps display settings, the camera view,
    ''' the probe position and selected faces, and raises the events the plug-in handles.
    ''' </summary>
    Partial Public Class CADViewer
        Private Const Kernel As String = "A3DGeomOccNative.dll"
        <DllImport(Kernel, CallingConvention:=CallingConvention.Cdecl)> Private Shared Function GeometryEngine_GetModel(id As Integer) As IntPtr
        End Function
        <DllImport(Kernel, CallingConvention:=CallingConvention.Cdecl)> Private Shared Sub Model_Reset(model As IntPtr)
        End Sub
        <DllImport(Kernel, CallingConvention:=CallingConvention.Cdecl)> Private Shared Function Model_AddBox(model As IntPtr, p1 As CoOrdinate, p2 As CoOrdinate) As Integer
        End Function
        <DllImport(Kernel, CallingConvention:=CallingConvention.Cdecl)> Private Shared Function Model_AddSphere(model As IntPtr, o As CoOrdinate, r As Double) As Integer
        End Function
        <DllImport(Kernel, CallingConvention:=CallingConvention.Cdecl)> Private Shared Function Model_AddCylinder(model As IntPtr, o As CoOrdinate, d As CoOrdinate, s As CoOrdinate, h As Double, r As Double, a As Double) As Integer
        End Function
        <DllImport(Kernel, CallingConvention:=CallingConvention.Cdecl)> Private Shared Function Model_AddCone(model As IntPtr, o As CoOrdinate, d As CoOrdinate, h As Double, r1 As Double, r2 As Double) As Integer
        End Function
        <DllImport(Kernel, CallingConvention:=CallingConvention.Cdecl)> Private Shared Function Model_AddFace(model As IntPtr, p As CoOrdinate(), n As Integer) As Integer
        End Function

        Public ReadOnly Property Model As IntPtr
            Get
                Return GeometryEngine_GetModel(1)
            End Get
        End Property

        ''' <summary>The primitives loaded, as read from the file (for drawing and the model volume).</summary>
        Public ReadOnly Shapes As New List(Of Double())
        Public LoadedFile As String
        Public DisplayMode As DisplayMode
        Public VisualisationMode As VisualisationMode
        Public MouseMode As MouseMode = MouseMode.None
        Public BackgroundColour As Color = Color.White
        Public Transparency As Double
        Public DisplayOptions As DisplayOptions
        Public DisplayColours As DisplayColours
        Public ProbePosition As Coordinate3D
        Public StylusDiameter As Double
        Public SelectedFaces As Integer() = {}
        Public ClipNormal As Vector3D
        Public ClipDistance As Double
        Public CameraMatrix As Double() = {1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1}
        Public ShapeSelectEnabled As Boolean
        Public PointSelectEnabled As Boolean
        Public ProbeState As DMEInterfaceState = DMEInterfaceState.Off
        ''' <summary>The scene view whose interaction handler gets the left mouse button.</summary>
        Friend View As IView
        Public ReadOnly ShapeColours As New Dictionary(Of String, Color)
        Public Scale As Double = 1

        ''' <summary>
        ''' Reads a model file into the kernel's model 1, reporting progress. Lines:
        ''' "box x1 y1 z1 x2 y2 z2", "sphere x y z r", "cylinder x y z i j k length r",
        ''' "cone x y z i j k length r1 r2", "face x1 y1 z1 x2 y2 z2 x3 y3 z3 ...";
        ''' "#" starts a comment.
        ''' </summary>
        Public Sub ImportFile(Optional filename As String = Nothing, Optional async As Boolean = False)
            Dim cancel As Boolean
            Try
                RaiseEvent FileLoadStateEvent(FileLoadState.LoadingFile, 0, cancel)
                Dim lines = File.ReadAllLines(filename)
                Model_Reset(Model)
                Shapes.Clear()
                For i As Integer = 0 To lines.Length - 1
                    Dim parts = lines(i).Split("#"c)(0).Split({" "c, ","c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                    If parts.Length = 0 Then Continue For
                    Dim v = parts.Skip(1).Select(Function(s) Double.Parse(s, Globalization.CultureInfo.InvariantCulture)).ToArray()
                    Select Case parts(0).ToLowerInvariant()
                        Case "box" : Model_AddBox(Model, New CoOrdinate(v(0), v(1), v(2)), New CoOrdinate(v(3), v(4), v(5)))
                        Case "sphere" : Model_AddSphere(Model, New CoOrdinate(v(0), v(1), v(2)), v(3))
                        Case "cylinder" : Model_AddCylinder(Model, New CoOrdinate(v(0), v(1), v(2)), New CoOrdinate(v(3), v(4), v(5)), New CoOrdinate(1, 0, 0), v(6), v(7), 360)
                        Case "cone" : Model_AddCone(Model, New CoOrdinate(v(0), v(1), v(2)), New CoOrdinate(v(3), v(4), v(5)), v(6), v(7), v(8))
                        Case "face"
                            Dim pts = Enumerable.Range(0, v.Length \ 3).Select(Function(k) New CoOrdinate(v(3 * k), v(3 * k + 1), v(3 * k + 2))).ToArray()
                            Model_AddFace(Model, pts, pts.Length)
                        Case Else : Throw New InvalidDataException($"{filename} line {i + 1}: unknown primitive '{parts(0)}'")
                    End Select
                    Shapes.Add({CDbl(Array.IndexOf({"box", "sphere", "cylinder", "cone", "face"}, parts(0).ToLowerInvariant()))}.Concat(v).ToArray())
                    RaiseEvent FileLoadStateEvent(FileLoadState.BuildingModel, (i + 1) * 100 \ lines.Length, cancel)
                    If cancel Then
                        Model_Reset(Model)
                        Shapes.Clear()
                        RaiseEvent FileLoadStateEvent(FileLoadState.Aborted, 0, cancel)
                        Exit Sub
                    End If
                Next
                LoadedFile = filename
                Redraw()
                RaiseEvent FileLoadStateEvent(FileLoadState.Done, 100, cancel)
                RaiseEvent FileLoadStateEvent(FileLoadState.Rendering, 100, cancel)
            Catch ex As Exception
                Trace.WriteLine(ex.ToString(), "CADViewer.ImportFile")
                Model_Reset(Model)
                Shapes.Clear()
                RaiseEvent FileLoadStateEvent(FileLoadState.Error, 0, cancel)
            End Try
        End Sub

        ''' <summary>Clears the view; the imported model stays shown while the kernel's model 1 holds it (ImportFile and closing the file reset it).</summary>
        Public Sub Clear()
            Dim face As Integer
            If Model_FindClosestFace(Model, New CoOrdinate(0, 0, 0), Double.MaxValue, face) = 0 Then Exit Sub
            Shapes.Clear()
            LoadedFile = Nothing
        End Sub

        <DllImport(Kernel, CallingConvention:=CallingConvention.Cdecl)> Private Shared Function Model_FindClosestFace(model As IntPtr, p As CoOrdinate, r As Double, ByRef face As Integer) As Integer
        End Function

        ''' <summary>
        ''' The first point where a vertical ray through (x, y) downwards meets the model, by
        ''' stepping down to 0.01 mm from above the model; invalid when it misses.
        ''' </summary>
        Public Function CastRay(start As CoOrdinate, direction As Vector) As CoOrdinate
            Dim xMin, yMin, zMin, xMax, yMax, zMax As Double
            GetModelVolume(xMin, yMin, zMin, xMax, yMax, zMax)
            Dim face As Integer
            For z As Double = zMax + 0.01 To zMin - 0.01 Step -0.01
                If Model_FindClosestFace(Model, New CoOrdinate(start.X, start.Y, z), 0.005, face) = 0 Then Return New CoOrdinate(start.X, start.Y, z)
            Next
            Return New CoOrdinate(True)
        End Function

        <StructLayout(LayoutKind.Sequential)> Private Structure ClosestPointQuery
            Public WhatToFind As Integer
            Public TestPoint, ApproachVector As CoOrdinate
            Public SearchRadius As Double
            Public RequiredFields, NumFaceIds As Integer
            Public FaceIds As IntPtr
            Public ClosestPoint, SurfaceNormal As CoOrdinate
            Public ClosestFace As Integer
            Public MaxCurv As Double
            Public MaxCurvDir As CoOrdinate
        End Structure
        <DllImport(Kernel, CallingConvention:=CallingConvention.Cdecl)> Private Shared Function Model_FindClosestPoint(model As IntPtr, ByRef q As ClosestPointQuery) As Integer
        End Function

        ''' <summary>
        ''' A mouse button on the control at pixel (x, y), as the host's viewer handles it: the
        ''' plug-in's mouse event gets every button, the view's interaction handler the left one;
        ''' a left press on the model picks the face under it through the kernel and raises the
        ''' point, shape and probe events that are enabled.
        ''' </summary>
        Friend Sub MouseButton(x As Integer, y As Integer, buttons As MouseButtons, pressed As Boolean)
            Dim button = If(buttons = MouseButtons.Right, MouseButtonValue.Right, If(buttons = MouseButtons.Middle, MouseButtonValue.Middle, MouseButtonValue.Left))
            Dim p = MapXYTo3D(New Coordinate2D(x, y))
            Dim q As New ClosestPointQuery With {.WhatToFind = 1, .TestPoint = CastRay(New CoOrdinate(p.X, p.Y, 0), New Vector(0, 0, -1)), .SearchRadius = 0.01}
            Dim onModel = q.TestPoint.Valid AndAlso Model_FindClosestPoint(Model, q) <> 0
            Dim handled As Integer
            RaiseEvent MouseButtonEvent(x, y, button, pressed, Nothing, If(onModel, ClickObject.CADShape, ClickObject.CADUnset), handled)
            If button = MouseButtonValue.Left Then View?.TheInteractionHandler?.OnEvent(New MouseButtonEvent With {.ButtonPressed = pressed, .X = x, .Y = y})
            If Not onModel OrElse Not pressed OrElse button <> MouseButtonValue.Left Then Exit Sub
            Dim c = q.ClosestPoint, n = q.SurfaceNormal, r = StylusDiameter / 2
            If PointSelectEnabled Then RaiseEvent PickedPointEvent(CSng(c.X), CSng(c.Y), CSng(c.Z), CSng(n.X), CSng(n.Y), CSng(n.Z), CSng(q.MaxCurv), True, q.ClosestFace)
            If ShapeSelectEnabled Then RaiseEvent PickedShapeEvent(True, New CADShapeDetails With {.Type = If(q.MaxCurv = 0, CADShapeDetails.ShapeType.Plane, CADShapeDetails.ShapeType.Unknown),
                .FaceId = q.ClosestFace, .Origin = {c.X, c.Y, c.Z}, .PickedPoint = {c.X, c.Y, c.Z}, .Normal = {n.X, n.Y, n.Z}, .MaxCurv = q.MaxCurv})
            If ProbeState <> DMEInterfaceState.On_Active Then Exit Sub
            ProbePosition = New Coordinate3D(c.X + n.X * r, c.Y + n.Y * r, c.Z + n.Z * r)    ' the stylus ball touching the surface
            RaiseEvent DMEInterfaceEvent(New DMEInterface.DMEPacket_Update With {.PacketType = DMEInterface.DMEPacketType.UpdatePacket, .Position = {ProbePosition.X, ProbePosition.Y, ProbePosition.Z},
                .ApproachVector = {-n.X, -n.Y, -n.Z}, .Buttons = 1, .MaxCurvature = q.MaxCurv, .MaxCurvDir = {q.MaxCurvDir.X, q.MaxCurvDir.Y, q.MaxCurvDir.Z}})
        End Sub

        ''' <summary>The axis-aligned extent of the loaded primitives (zero when empty).</summary>
        Public Sub GetModelVolume(ByRef xMin As Double, ByRef yMin As Double, ByRef zMin As Double, ByRef xMax As Double, ByRef yMax As Double, ByRef zMax As Double)
            Dim pts As New List(Of Double())
            For Each s In Shapes
                Select Case CInt(s(0))
                    Case 0 : pts.Add({s(1), s(2), s(3)}) : pts.Add({s(4), s(5), s(6)})
                    Case 1 : pts.Add({s(1) - s(4), s(2) - s(4), s(3) - s(4)}) : pts.Add({s(1) + s(4), s(2) + s(4), s(3) + s(4)})
                    Case 2, 3
                        Dim r = Math.Max(s(8), If(s.Length > 9, s(9), 0))
                        pts.Add({s(1) - r, s(2) - r, s(3) - r}) : pts.Add({s(1) + r, s(2) + r, s(3) + r})
                        pts.Add({s(1) + s(4) * s(7) - r, s(2) + s(5) * s(7) - r, s(3) + s(6) * s(7) - r})
                        pts.Add({s(1) + s(4) * s(7) + r, s(2) + s(5) * s(7) + r, s(3) + s(6) * s(7) + r})
                    Case 4
                        For k As Integer = 1 To s.Length - 3 Step 3
                            pts.Add({s(k), s(k + 1), s(k + 2)})
                        Next
                End Select
            Next
            If pts.Count = 0 Then pts.Add({0, 0, 0})
            xMin = pts.Min(Function(p) p(0)) : yMin = pts.Min(Function(p) p(1)) : zMin = pts.Min(Function(p) p(2))
            xMax = pts.Max(Function(p) p(0)) : yMax = pts.Max(Function(p) p(1)) : zMax = pts.Max(Function(p) p(2))
        End Sub

        Public Function GetModelScale() As Double
            Return Scale
        End Function
        ''' <summary>The top view the control draws: pixels per mm, then the pixel where model X = Y = 0 falls (the model fitted to 80 % of the control).</summary>
        Friend Function TopView() As Double()
            Dim xMin, yMin, zMin, xMax, yMax, zMax As Double
            GetModelVolume(xMin, yMin, zMin, xMax, yMax, zMax)
            Dim s = 0.8 * Math.Min(Surface.Width / Math.Max(xMax - xMin, 1), Surface.Height / Math.Max(yMax - yMin, 1))
            Return {s, (Surface.Width - (xMax - xMin) * s) / 2 - xMin * s, (Surface.Height + (yMax - yMin) * s) / 2 + yMin * s}
        End Function
        ''' <summary>Pixel position on the control of a model point in the plain top view (X right, Y up).</summary>
        Public Function Map3DToXY(c As Coordinate3D) As Coordinate2D
            Dim v = TopView()
            Return New Coordinate2D(v(1) + c.X * v(0), v(2) - c.Y * v(0))
        End Function
        Public Function MapXYTo3D(p As Object) As Coordinate3D
            Dim v = TopView()
            Return New Coordinate3D((CDbl(p.X) - v(1)) / v(0), (v(2) - CDbl(p.Y)) / v(0), 0)
        End Function
        Public Sub GetRotationCubeOriginAndSizeInPixels(ByRef originX As Integer, ByRef originY As Integer, ByRef size As Integer)
            originX = 0 : originY = 0 : size = 0
        End Sub

        Public Sub SetDisplayMode(mode As DisplayMode)
            DisplayMode = mode
        End Sub
        Public Sub SetVisualisationMode(mode As VisualisationMode)
            VisualisationMode = mode
        End Sub
        Public Sub SetMouseMode(mode As MouseMode)
            MouseMode = mode
        End Sub
        Public Function GetMouseMode() As MouseMode
            Return MouseMode
        End Function
        Public Sub SetBackgroundColour(c As Color)
            BackgroundColour = c
        End Sub
        Public Sub SetTransparency(t As Double)
            Transparency = t
        End Sub
        Public Sub SetTransparency(shapeType As Object, shapeId As Integer, t As Double)
        End Sub
        Public Sub SetDisplayOptions(options As DisplayOptions)
            DisplayOptions = options
        End Sub
        Public Sub SetDisplayColours(colours As DisplayColours)
            DisplayColours = colours
        End Sub
        Public Sub SetColour(layer As Integer, shapeId As Integer, c As Color)
            ShapeColours($"{layer}/{shapeId}") = c
        End Sub
        ''' <summary>Shows a shape of the viewer's model (model 1); its type only says what it is.</summary>
        Public Sub AddShape(shapeType As Object, shapeId As Integer, c As Color)
            ShapeColours($"1/{shapeId}") = c
        End Sub
        Public Sub RemoveShape(layer As Object, shapeId As Integer)
            ShapeColours.Remove($"{CInt(layer)}/{shapeId}")
        End Sub
        Public Sub EnableShapeSelect(state As Boolean)
            ShapeSelectEnabled = state
        End Sub
        Public Sub EnablePointSelect(state As Boolean)
            PointSelectEnabled = state
        End Sub
        ''' <summary>Shows the probe active, inactive or not at all (inputSource False), or says what moves it (True).</summary>
        Public Sub EnableDMEInterface(state As DMEInterfaceState, inputSource As Boolean)
            If Not inputSource Then ProbeState = state
        End Sub
        Public Sub SelectFaces(selected As Boolean, faces As Integer())
            SelectedFaces = If(selected AndAlso faces IsNot Nothing, faces, New Integer() {})
        End Sub
        ''' <summary>The probe the viewer draws: its stylus size and directions.</summary>
        Public Sub SetStylusProperties(diameter As Double, length As Double, tipSize As Double, direction As Vector3D, secondary As Vector3D)
            StylusDiameter = diameter
        End Sub
        Public Sub MoveProbe(c As Coordinate3D)
            ProbePosition = c
        End Sub
        Public Sub SetClippingPlane(normal As Vector3D, offset As Double)
            ClipNormal = normal
            ClipDistance = offset
        End Sub
        ''' <summary>Saves the current view (camera matrix) into a camera view.</summary>
        Public Sub GetCameraView(view As CameraView)
            If view Is Nothing Then Exit Sub
            view.ViewMatrix = CType(CameraMatrix.Clone(), Double())
            view.Valid = True
        End Sub
        ''' <summary>The camera's rotation, by rows.</summary>
        Public Sub GetCameraViewMatrix(rotation As Double(,))
            For r As Integer = 0 To 2
                For c As Integer = 0 To 2
                    rotation(r, c) = CameraMatrix(r * 4 + c)
                Next
            Next
        End Sub
        Public Sub SetCameraView(view As CameraView)
            If view IsNot Nothing AndAlso view.Valid AndAlso view.ViewMatrix IsNot Nothing Then CameraMatrix = CType(view.ViewMatrix.Clone(), Double())
        End Sub
        ''' <summary>Writes a picture of a region of the model (the vision system's camera image).</summary>
        Public Sub WriteImage(corner1 As Coordinate3D, corner2 As Coordinate3D, width As Integer, height As Integer, filename As String, background As Object, dpi As Double)
            WriteImage(width, height, filename, background, dpi)
        End Sub
        ''' <summary>Writes a picture of the view: background and the loaded model's extent, top view.</summary>
        Public Sub WriteImage(width As Integer, height As Integer, filename As String, background As Object, dpi As Double)
            Using bmp As New Bitmap(width, height), g = Graphics.FromImage(bmp)
                g.Clear(BackgroundColour)
                Dim xMin, yMin, zMin, xMax, yMax, zMax As Double
                GetModelVolume(xMin, yMin, zMin, xMax, yMax, zMax)
                Dim s = Math.Min((width - 4) / Math.Max(xMax - xMin, 1), (height - 4) / Math.Max(yMax - yMin, 1))
                g.DrawRectangle(Pens.DimGray, CSng(2), CSng(2), CSng((xMax - xMin) * s), CSng((yMax - yMin) * s))
                bmp.Save(filename)
            End Using
        End Sub
        ''' <summary>The control that shows this viewer.</summary>
        Friend Surface As Control
        Private Sub Redraw()
            If Surface Is Nothing OrElse Not Surface.IsHandleCreated Then Exit Sub
            If Surface.InvokeRequired Then Surface.BeginInvoke(New Action(AddressOf Surface.Invalidate)) Else Surface.Invalidate()
        End Sub
        Public Sub FitAll()
            Redraw()
        End Sub
        Public Sub RequestRedraw()
            Redraw()
        End Sub
        Public Sub RedrawCurrentModel()
            Redraw()
        End Sub
    End Class

    ''' <summary>The viewer's drawing surface: paints the loaded primitives in a top view.</summary>
    Partial Public Class VelvovexCADViewerControl
        Private _viewer As CADViewer
        Private _interface As CADInterface
        Public Sub Create()
            _viewer = New CADViewer With {.Surface = Me}
            _interface = New CADInterface(_viewer)
            BackColor = Color.White
            DoubleBuffered = True
        End Sub
        Public Function GetCADInterface() As CADInterface
            Return _interface
        End Function
        Public Function GetCADViewer() As CADViewer
            Return _viewer
        End Function
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If _viewer Is Nothing OrElse _viewer.Shapes.Count = 0 Then Exit Sub
            Dim v = _viewer.TopView(), s = v(0)
            Dim P = Function(x As Double, y As Double) New PointF(CSng(v(1) + x * s), CSng(v(2) - y * s))
            For Each sh In _viewer.Shapes
                Select Case CInt(sh(0))
                    Case 0
                        Dim a = P(Math.Min(sh(1), sh(4)), Math.Max(sh(2), sh(5)))
                        e.Graphics.DrawRectangle(Pens.SteelBlue, a.X, a.Y, CSng(Math.Abs(sh(4) - sh(1)) * s), CSng(Math.Abs(sh(5) - sh(2)) * s))
                    Case 1, 2, 3
                        Dim r = CSng(If(CInt(sh(0)) = 1, sh(4), sh(8)) * s), c = P(sh(1), sh(2))
                        e.Graphics.DrawEllipse(Pens.SteelBlue, c.X - r, c.Y - r, 2 * r, 2 * r)
                    Case 4
                        Dim pts = Enumerable.Range(0, (sh.Length - 1) \ 3).Select(Function(k) P(sh(1 + 3 * k), sh(2 + 3 * k))).ToArray()
                        If pts.Length > 1 Then e.Graphics.DrawPolygon(Pens.SteelBlue, pts)
                End Select
            Next
        End Sub
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            _viewer.MouseButton(e.X, e.Y, e.Button, True)
        End Sub
        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            _viewer.MouseButton(e.X, e.Y, e.Button, False)
        End Sub
    End Class

End Namespace
