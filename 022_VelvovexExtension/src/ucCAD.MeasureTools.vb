' Provides the CAD control's measuring aids: a measure plane and a clip plane drawn as translucent
' annotations sized to the model volume, a move-via box around the model, camera image capture for
' the vision system, STEP/IGES export, and choice of CAD mode. The plane and move-via features
' each pair a private details structure with a tool window, and that window's events call the
' Show, Disable and Enable methods here. Each Show method removes the old visual before drawing a
' new one, so calling it with the feature turned off just hides the plane. The FormClosed handlers
' set the form field to Nothing so the next enable builds a new window, and the FormClosing
' handlers save its location to user preferences. Option Compare Text makes string comparisons
' here, such as command names and file extensions, ignore case.
Option Compare Text

Imports Velvovex.A3DUtilities
Imports Velvovex3D.GlobalVariables

Partial Class ucCAD
    Inherits A3DCommonUI.ucDockableControl

#Region " Probe Manager "
    Private WithEvents _fmCADProbeManager As fmCADProbeManager


#End Region

#Region "Measure Plane & Clip Plane"

    ''' <summary>
    ''' Set to Nothing in its FormClosed handler so that the next use creates a fresh window.
    ''' </summary>
    Private WithEvents _fmMeasurePlane As fmMeasurePlane

    Private WithEvents _fmClipPlane As fmClipPlane

#End Region

#Region "Move Via"

    ''' <summary>
    ''' Created on demand by EnableMoveVia and reset to Nothing by its Closed handler.
    ''' </summary>
    Private WithEvents _fmMoveVia As fmMoveVia

#End Region

    ''' <summary>
    ''' Showing the strip also moves it to index 0 of pnBack's child collection, which brings it to
    ''' the front of the z-order. Hiding it leaves its position unchanged.
    ''' </summary>
    Private Sub EnableMeasureControls(ByVal state As Boolean)
        If state Then
            Me.tsCADMeasureControls.Visible = True
            Me.pnBack.Controls.SetChildIndex(Me.tsCADMeasureControls, 0)
        Else
            Me.tsCADMeasureControls.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Send App Commands
    ''' </summary>
    ''' <param name="command">The App Command</param>
    ''' <param name="args">The parameters of the App Command</param>
    Private Sub SendAppCommand(command As String, args As String)
        ' RetakePoint sends the workpiece instead of args. ToggleFeatureReference and
        ' AcceptFeature are forwarded without touching the probe state. Every other command is
        ' forwarded and then sets the probe to ShowActive.
        Select Case command
            Case "RetakePoint"
                A3D.DME.AppEvent_RetakePoint(Me._CADSystem.CADWorkpiece)

            Case "ToggleFeatureReference", "AcceptFeature"
                A3D.DME.AppEvent_AppCommand(command, args)

            Case Else
                A3D.DME.AppEvent_AppCommand(command, args)
                SetProbeState(CADSystem.ProbeStates.ShowActive)

        End Select
    End Sub

#Region "Measure Plane & Clip Plane"

    ''' <summary>
    ''' Gets the distance from the normal of the measurePlane from measurePlaneDetails.origin.
    ''' The end of the normal is the measurePlaneDetails.origin
    ''' </summary>
    ''' <returns>Distance of measurePlane from the measurePlaneDetails.origin</returns>
    Friend Function GetPenetrationDepth() As Double
        ' The offset is reported only while the plane is enabled and its window exists and is
        ' visible, otherwise 0. ShowMeasurePlane draws the plane at Origin minus Normal times this
        ' offset.
        If Not Me._measurePlaneDetails.Enabled OrElse Me._fmMeasurePlane Is Nothing OrElse _
         Not Me._fmMeasurePlane.Visible Then Return 0

        Return Me._measurePlaneDetails.Offset
    End Function
#End Region

    ''' <summary>
    ''' Decompresses the whole gzip file into a new temp file, renames it to the .wrl extension and
    ''' returns the full path. On any exception it shows the message and returns Nothing.
    ''' </summary>
    Private Function DecompressWRZFile(ByVal compressedName As String, ByVal filenameToExtract As String) As String
        Dim outputFilename As String = Nothing


        Try
            Using originalFileStream As IO.FileStream = New IO.FileStream(compressedName, IO.FileMode.Open, IO.FileAccess.Read)
                ' The temp file is only created after the source opens, so a missing source
                ' returns Nothing without leaving a temp file behind.
                outputFilename = System.IO.Path.GetTempFileName()

                Using decompressedFileStream As IO.FileStream = IO.File.Create(outputFilename)
                    Using decompressionStream As New System.IO.Compression.GZipStream(originalFileStream,
                        System.IO.Compression.CompressionMode.Decompress)

                        decompressionStream.CopyTo(decompressedFileStream)

                    End Using
                End Using
            End Using


            Dim newFilename As String = System.IO.Path.ChangeExtension(outputFilename, ".wrl")

            ' RenameFile takes a bare name, not a path, so the file stays in the temp folder; for
            ' example tmpAB12.tmp becomes tmpAB12.wrl.
            My.Computer.FileSystem.RenameFile(outputFilename, IO.Path.GetFileName(newFilename))
            outputFilename = newFilename

        Catch ex As Exception
            MsgBox(ex.Message)
            outputFilename = Nothing
        End Try
        Return outputFilename
    End Function


    ''' <summary>
    ''' The field of view in model units is the canvas size in pixels divided by ppm. For example, a
    ''' 640 x 480 canvas at ppm 20 gives a 32 x 24 box centred on the camera at its Z. ppm is filled
    ''' by GetCameraProperties and returned to the caller.
    ''' </summary>
    Friend Sub CaptureCameraImage(cameraCentre As GlobalTypes.CoOrdinate, ByRef ImgStruct As GlobalTypes.ImageStructure, ByRef ppm As Double)
        Dim canvasPixelSize As Size
        Call Me._CADSystem.GetCameraProperties(canvasPixelSize, ppm)
        Dim fovWidth = canvasPixelSize.Width / ppm
        Dim fovHeight = canvasPixelSize.Height / ppm
        ' Every capture overwrites this one file. The viewer writes it and the Bitmap reads it
        ' back, and the Using releases the file once it has been turned into an ImageStructure.
        Dim sImageFilename = SystemInfo.ApplicationDataPath("CADVisionImage.bmp")
        ' Despite their names, captureBoxTopRight holds the minimum X and Y corner and
        ' captureBoxBotLeft the maximum.
        Dim captureBoxTopRight = New CADTypes.Coordinate3D(cameraCentre.X - (fovWidth / 2), cameraCentre.Y - (fovHeight / 2), cameraCentre.Z)
        Dim captureBoxBotLeft = New CADTypes.Coordinate3D(cameraCentre.X + (fovWidth / 2), cameraCentre.Y + (fovHeight / 2), cameraCentre.Z)

        _CADViewer.WriteImage(captureBoxTopRight, captureBoxBotLeft, canvasPixelSize.Width, canvasPixelSize.Height, sImageFilename, CADTypes.ImageBackgroundType.IBT_WhiteBackground, ppm * 25.4)

        Using bmp = New System.Drawing.Bitmap(sImageFilename)
            ImgStruct = GlobalTypes.ImageStructure.FromBitmap(bmp)
        End Using
    End Sub

    ''' <summary>
    ''' Captures the view around cameraCentre and passes the image, its ppm, the centre and the
    ''' active probe name to the vision manager.
    ''' </summary>
    Friend Sub CaptureCameraImageAndSendToVisionSystem(cameraCentre As GlobalTypes.CoOrdinate)
        Dim imgStruct As New GlobalTypes.ImageStructure
        Dim ppm As Double
        Call Me.CaptureCameraImage(cameraCentre, imgStruct, ppm)

        A3D.VisionManager.ShowThisImage(New DME.ProbeData(A3D.DME.Controller.ProbeManager.ActiveProbeName),
                                        cameraCentre, imgStruct, ppm)

    End Sub

#Region "Measure Plane"

    ''' <summary>
    ''' Enabled is cleared before ShowMeasurePlane, so that call only removes the visual. Closing
    ''' the form raises FormClosed, which calls back here with False, False. Passing invalidate
    ''' forces a new normal to be picked and resets the offset to 2.0.
    ''' </summary>
    Private Sub DisableMeasurePlane(ByVal closeForm As Boolean, ByVal invalidate As Boolean)
        Me._measurePlaneDetails.Enabled = False
        Me.tbMeasurePlane.Checked = False
        Call Me.ShowMeasurePlane()

        If closeForm AndAlso (Me._fmMeasurePlane IsNot Nothing) AndAlso (Not Me._fmMeasurePlane.IsDisposed) Then
            Me._fmMeasurePlane.Close()
        End If

        If invalidate Then
            Me._measurePlaneDetails.NormalValid = False
            Me._measurePlaneDetails.Offset = 2.0
        End If
    End Sub

    ''' <summary>
    ''' The previous visual is always removed first, even when the plane is disabled or its normal
    ''' is invalid, so stale planes never stay on screen.
    ''' </summary>
    Private Sub ShowMeasurePlane()
        Dim xmin, ymin, zmin, xmax, ymax, zmax As Double

        If (Me._CADViewer Is Nothing) Then Exit Sub
        Try
            If (Me._measurePlaneVisual IsNot Nothing) Then
                Me._CADSystem.Scene.Annotation.Remove(Me._measurePlaneVisual)
            End If

            If Not Me._measurePlaneDetails.Enabled OrElse Not Me._measurePlaneDetails.NormalValid Then Exit Sub

            Me._CADViewer.GetModelVolume(xmin, ymin, zmin, xmax, ymax, zmax)

            ' If any bound is at or beyond Single.MaxValue in magnitude, the volume is treated as
            ' unusable and no plane is drawn.
            If (Math.Abs(xmin) >= Single.MaxValue) OrElse (Math.Abs(ymin) >= Single.MaxValue) OrElse (Math.Abs(zmin) >= Single.MaxValue) OrElse
                (Math.Abs(xmax) >= Single.MaxValue) OrElse (Math.Abs(ymax) >= Single.MaxValue) OrElse (Math.Abs(zmax) >= Single.MaxValue) Then
                Exit Sub
            End If

            ' The square's side is the largest model extent; a 100 x 40 x 10 volume gives 100. The
            ' origin moves back along the normal by the offset: Origin (0,0,5), Normal (0,0,1) and
            ' Offset 2 give (0,0,3).
            Dim planeSize As Double = Math.Max(Math.Max(xmax - xmin, ymax - ymin), zmax - zmin)
            Dim planeOrigin As GlobalTypes.CoOrdinate = Me._measurePlaneDetails.Origin - Me._measurePlaneDetails.Normal * Me._measurePlaneDetails.Offset

            Me._measurePlaneVisual = New RectangularPlaneVisual(planeOrigin, Me._measurePlaneDetails.Normal, planeSize) With {
                .Material = New TranslucentColorMaterial(Color.Red, 0.2)}
            Me._CADSystem.Scene.Annotation.Add(Me._measurePlaneVisual)

        Catch ex As Exception
            A3DCommonUI.ErrorMessage.Show(Me.ParentForm, , ex, _
                                           MyLanguageFile.MsgString(3256), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Turns viewer shape picking on or off for choosing the plane, then redraws from the current
    ''' details.
    ''' </summary>
    Private Sub _fmMeasurePlane_EnablePlaneSelect(ByVal state As Boolean) Handles _fmMeasurePlane.EnablePlaneSelect
        Me._CADViewer.EnableShapeSelect(state)
        Call Me.ShowMeasurePlane()
    End Sub

    ''' <summary>
    ''' Ends shape picking and redraws from the shared _measurePlaneDetails.
    ''' </summary>
    Private Sub _fmMeasurePlane_MeasurePlaneChanged(ByVal measurePlaneDetails As ModelPlaneDetails) Handles _fmMeasurePlane.PlaneChanged
        Me._CADViewer.EnableShapeSelect(False)
        Call Me.ShowMeasurePlane()
    End Sub

    ''' <summary>
    ''' The location is stored only in the Normal window state, so a minimized or maximized window
    ''' does not overwrite the saved position.
    ''' </summary>
    Private Sub _fmMeasurePlane_FormClosing(sender As Object, e As FormClosingEventArgs) Handles _fmMeasurePlane.FormClosing
        If Me._fmMeasurePlane.WindowState = FormWindowState.Normal Then
            CADProgramSettings.UserPreferences.MeasurePlaneFormLocation = Me._fmMeasurePlane.Location
        End If
    End Sub

    ''' <summary>
    ''' The plane is hidden but its normal and offset are kept, so it can be shown again when the
    ''' window reopens.
    ''' </summary>
    Private Sub _fmMeasurePlane_FormClosed(sender As Object, e As FormClosedEventArgs) Handles _fmMeasurePlane.FormClosed
        Call Me.DisableMeasurePlane(False, False)
        Me._fmMeasurePlane = Nothing
    End Sub

#End Region

#Region "Clip Plane"

    ''' <summary>
    ''' Unlike the measure plane, this always resets the clip details: it removes viewer clipping,
    ''' marks the normal invalid, sets the offset to 0.1 and clears Enabled. Closing the form
    ''' re-enters through FormClosed with False.
    ''' </summary>
    Private Sub DisableClipPlane(ByVal closeForm As Boolean)
        Me._clipPlaneDetails.Enabled = False
        Me.tbClipPlane.Checked = False
        Call Me.ShowClipPlane()

        If closeForm AndAlso (Me._fmClipPlane IsNot Nothing) AndAlso (Not Me._fmClipPlane.IsDisposed) Then
            Me._fmClipPlane.Close()
        End If

        Call Me.DisableClipPlane()
        Me._clipPlaneDetails.NormalValid = False
        Me._clipPlaneDetails.Offset = 0.1
        Me._clipPlaneDetails.Enabled = False
    End Sub

    Private Sub ShowClipPlane()
        Dim xmin, ymin, zmin, xmax, ymax, zmax As Double

        If (Me._CADViewer Is Nothing) Then Exit Sub
        Try
            If (Me._clipPlaneVisual IsNot Nothing) Then
                Me._CADSystem.Scene.Annotation.Remove(Me._clipPlaneVisual)
            End If

            If Not Me._clipPlaneDetails.Enabled OrElse Not Me._clipPlaneDetails.NormalValid Then Exit Sub

            Me._CADViewer.GetModelVolume(xmin, ymin, zmin, xmax, ymax, zmax)

            If (Math.Abs(xmin) >= Single.MaxValue) OrElse (Math.Abs(ymin) >= Single.MaxValue) OrElse (Math.Abs(zmin) >= Single.MaxValue) OrElse
                (Math.Abs(xmax) >= Single.MaxValue) OrElse (Math.Abs(ymax) >= Single.MaxValue) OrElse (Math.Abs(zmax) >= Single.MaxValue) Then
                Exit Sub
            End If

            Dim planeSize As Double = Math.Max(Math.Max(xmax - xmin, ymax - ymin), zmax - zmin)
            ' Drawn 0.0001 further along the normal than the point used by
            ' EnableAndUpdateClipPlane, so the translucent rectangle does not lie exactly in the
            ' clipping plane.
            Dim planeOrigin As GlobalTypes.CoOrdinate = Me._clipPlaneDetails.Origin - (Me._clipPlaneDetails.Normal * Me._clipPlaneDetails.Offset + Me._clipPlaneDetails.Normal * 0.0001)

            Me._clipPlaneVisual = New RectangularPlaneVisual(planeOrigin, Me._clipPlaneDetails.Normal, planeSize) With {
                .Material = New TranslucentColorMaterial(Color.WhiteSmoke, 0.15)}
            Me._CADSystem.Scene.Annotation.Add(Me._clipPlaneVisual)

        Catch ex As Exception
            A3DCommonUI.ErrorMessage.Show(Me.ParentForm, , ex, _
                                           MyLanguageFile.MsgString(3256), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Turning selection off also clears the viewer clipping. Turning it on only marks the plane
    ''' enabled; clipping is applied later, when PlaneChanged arrives with a valid normal.
    ''' </summary>
    Private Sub _fmClipPlane_EnablePlaneSelect(ByVal state As Boolean) Handles _fmClipPlane.EnablePlaneSelect
        Me._CADViewer.EnableShapeSelect(state)
        If Not state Then
            Me._clipPlaneDetails.Enabled = False
            Call Me.DisableClipPlane()
        Else
            Me._clipPlaneDetails.Enabled = True
        End If
        Call Me.ShowClipPlane()
    End Sub

    ''' <summary>
    ''' The event argument's NormalValid decides the outcome. Valid applies clipping through
    ''' EnableAndUpdateClipPlane, which does nothing unless Enabled was set by EnableMarkSelect.
    ''' Invalid removes clipping and zeroes the offset.
    ''' </summary>
    Private Sub _fmClipPlane_clipPlaneChanged(ByVal clipPlaneDetails As ModelPlaneDetails) Handles _fmClipPlane.PlaneChanged
        Me._CADViewer.EnableShapeSelect(False)
        If clipPlaneDetails.NormalValid Then
            Call Me.EnableAndUpdateClipPlane()
        Else
            Call Me.DisableClipPlane()
            Me._clipPlaneDetails.Offset = 0
        End If
        Call Me.ShowClipPlane()
    End Sub

    Private Sub _fmClipPlane_FormClosing(sender As Object, e As FormClosingEventArgs) Handles _fmClipPlane.FormClosing
        If Me._fmClipPlane.WindowState = FormWindowState.Normal Then
            CADProgramSettings.UserPreferences.ClipPlaneFormLocation = Me._fmClipPlane.Location
        End If
    End Sub

    Private Sub _fmClipPlane_FormClosed(sender As Object, e As FormClosedEventArgs) Handles _fmClipPlane.FormClosed
        Call Me.DisableClipPlane(False)
        Me._fmClipPlane = Nothing
    End Sub

    ''' <summary>
    ''' Builds the viewer plane from the point p = Origin − Normal × Offset. The distance is the
    ''' Double product of the inverted normal and p, and it is passed together with that inverted
    ''' normal.
    ''' </summary>
    Private Sub EnableAndUpdateClipPlane()
        If Me._clipPlaneDetails.Enabled Then
            Dim planeNormal As GlobalTypes.Vector = Me._clipPlaneDetails.Normal
            Dim planePoint As GlobalTypes.CoOrdinate = Me._clipPlaneDetails.Origin - Me._clipPlaneDetails.Normal * Me._clipPlaneDetails.Offset
            Dim planeDistance As Double = planeNormal.Inverse() * planePoint
            Me._CADViewer.SetClippingPlane(Conversions.ToCAD(planeNormal.Inverse()), planeDistance)
        End If
    End Sub

    ''' <summary>
    ''' Sends a zero normal and zero distance to the viewer; the code calls this wherever clipping
    ''' is being turned off.
    ''' </summary>
    Private Sub DisableClipPlane()
        Me._CADViewer.SetClippingPlane(New CADTypes.Vector3D(0, 0, 0), 0)
    End Sub

#End Region

#Region "Move Via"

    ''' <summary>
    ''' Enable Move Via
    ''' </summary>
    ''' <param name="state">Enable</param>
    Private Sub EnableMoveVia(ByVal state As Boolean)
        ' Needs both a viewer and a loaded model handle; without them nothing changes, including
        ' the button state.
        If (Me._CADViewer Is Nothing) Then Exit Sub
        If (Me._cadModel = System.IntPtr.Zero) Then Exit Sub
        Try
            ' -1 means no box exists. An existing box is always removed from both the model and
            ' the viewer, so re-enabling rebuilds it at the current margin.
            If (Me._moveViaBoxId > -1) Then
                VelvovexCAD.Model_RemoveShape(Me._cadModel, Me._moveViaBoxId)
                Me._CADViewer.RemoveShape(1, Me._moveViaBoxId)
                Me._moveViaBoxId = -1
            End If

            Me.tbEnableMoveVia.Checked = state

            Me._moveViaEnabled = state

            If (state) Then
                Dim xmin, ymin, zmin, xmax, ymax, zmax As Double
                Me._CADViewer.GetModelVolume(xmin, ymin, zmin, xmax, ymax, zmax)

                ' When the volume is unusable, move-via is switched back off. Exit Sub inside the
                ' Try also skips showing the form and scheduling the update timer.
                If (Math.Abs(xmin) >= Single.MaxValue) OrElse (Math.Abs(ymin) >= Single.MaxValue) OrElse (Math.Abs(zmin) >= Single.MaxValue) OrElse
                    (Math.Abs(xmax) >= Single.MaxValue) OrElse (Math.Abs(ymax) >= Single.MaxValue) OrElse (Math.Abs(zmax) >= Single.MaxValue) Then
                    Me._moveViaEnabled = False
                    Me.tbEnableMoveVia.Checked = False
                    Exit Sub
                End If

                ' The model volume is grown by the margin on every side. For example, X 0..100
                ' with margin 20 gives −20..120.
                Dim minBox As New GlobalTypes.CoOrdinate(xmin - Me._moveViaMargin, ymin - Me._moveViaMargin, zmin - Me._moveViaMargin)
                Dim maxBox As New GlobalTypes.CoOrdinate(xmax + Me._moveViaMargin, ymax + Me._moveViaMargin, zmax + Me._moveViaMargin)

                '' Temporary fix to prevent the probe moving to 0,0,0 when there is no CAD data loaded
                If (maxBox.X - minBox.X > 1.0) AndAlso (maxBox.Y - minBox.Y > 1.0) AndAlso (maxBox.Z - minBox.Z > 1.0) Then
                    ' Sends the probe to the box's maximum corner: CAD-to-DME is enabled before
                    ' the move and DME-to-CAD after it.
                    Me._CADViewer.EnableDMEInterface(CADTypes.DMEInterfaceState.IS_CADToDME, True)
                    Me._CADViewer.MoveProbe(Conversions.ToCAD(maxBox))
                    Me._CADViewer.EnableDMEInterface(CADTypes.DMEInterfaceState.IS_DMEToCAD, True)

                    '' Add box, which represents the margin
                    Me._moveViaBoxId = VelvovexCAD.Model_AddBox(Me._cadModel, minBox, maxBox)
                    ' The box is shown blue with transparency 0.8, and its id is kept in
                    ' _moveViaBoxId for removal later.
                    Me._CADSystem.CADViewer.AddShape(CADTypes.ShapeTypes.ST_Box, Me._moveViaBoxId, Color.Blue)
                    Me._CADSystem.CADViewer.SetTransparency(CADTypes.ShapeTypes.ST_Box, Me._moveViaBoxId, 0.8)
                End If

                ' The window is built once and then reused. Its saved size and location apply when
                ' they are set; otherwise it sits 20 pixels inside the parent's right edge and 120
                ' pixels below its top, then gets adjusted to fit the monitor.
                If (Me._fmMoveVia Is Nothing) OrElse (Me._fmMoveVia.IsDisposed) Then
                    Me._fmMoveVia = New fmMoveVia(Me._moveViaMargin)

                    If (Not CADProgramSettings.UserPreferences.MoveViaFormSize.IsEmpty) Then
                        Me._fmMoveVia.Size = CADProgramSettings.UserPreferences.MoveViaFormSize
                    End If
                    If (Not CADProgramSettings.UserPreferences.MoveViaFormLocation.IsEmpty) Then
                        Me._fmMoveVia.Location = CADProgramSettings.UserPreferences.MoveViaFormLocation
                    Else
                        Me._fmMoveVia.Location = New Point(Me.ParentForm.Left + Me.ParentForm.Width _
                                                             - (Me._fmMoveVia.Width + 20), Me.ParentForm.Top + 120)
                    End If
                End If

                Me._fmMoveVia.CheckAndAdjustSizeAndLocationForMonitor(Me.ParentForm)

                Me._fmMoveVia.ShowOrActivate(Me.ParentForm, False)

            ElseIf (Me._fmMoveVia IsNot Nothing) AndAlso (Not Me._fmMoveVia.IsDisposed) Then
                ' Closing raises the Closed handler, which clears the field and calls
                ' EnableMoveVia(False) again; by then the box is already gone and the form is
                ' Nothing.
                Me._fmMoveVia.Close()
            End If

            Call Me.SetUpdateTimer(UpdateTypes.DataPoints, 100, Nothing)
        Catch ex As Exception
            A3DCommonUI.ErrorMessage.Show(Me.ParentForm, , ex, _
                                           MyLanguageFile.MsgString(3256), Utils.GetExceptionMessage(ex))
        End Try
    End Sub

    Private Sub _fmMoveVia_Closed() Handles _fmMoveVia.Closed
        Me._fmMoveVia = Nothing
        Call Me.EnableMoveVia(False)
    End Sub

    Private Sub _fmMoveVia_MarginValueChanged(ByVal value As Integer) Handles _fmMoveVia.MarginValueChanged
        ' Deferred with BeginInvoke because the rebuild closes and recreates the very fmMoveVia
        ' window that is raising this event.
        Me.BeginInvoke(Sub() Me.MoveViaMarginChanged(value))
    End Sub

    ''' <summary>
    ''' Switching off and then on removes the old box and window, then builds a new box and a new
    ''' window using the new margin.
    ''' </summary>
    Private Sub MoveViaMarginChanged(ByVal value As Integer)
        Me._moveViaMargin = value
        Call Me.EnableMoveVia(False)
        Call Me.EnableMoveVia(True)
    End Sub

    ''' <summary>
    ''' Removes the most recently taught move-via of the displayed feature. It does nothing when
    ''' there is no feature or the list is empty, and it redraws through the update timer.
    ''' </summary>
    Private Sub _fmMoveVia_DeleteLastItem() Handles _fmMoveVia.DeleteLastItem
        If (Me._displayedFeatureData IsNot Nothing) AndAlso (Me._displayedFeatureData.Feature IsNot Nothing) AndAlso
            (Me._displayedFeatureData.Feature.ProgramDetails.TaughtMoveViaList.Count >= 1) Then
            Me._displayedFeatureData.Feature.ProgramDetails.TaughtMoveViaList.RemoveAt(Me._displayedFeatureData.Feature.ProgramDetails.TaughtMoveViaList.Count - 1)
            Call Me.SetUpdateTimer(UpdateTypes.UpdateDisplayedFeature, 100, Nothing)
        End If
    End Sub

#End Region

#Region "CAD Output"
    ''' <summary>
    ''' Suggests the inspection's filename with the new extension, in its folder. Cancelling leaves
    ''' through Exit Sub, but Finally still schedules a redraw. Any extension other than .stp,
    ''' compared ignoring case, saves IGES.
    ''' </summary>
    Private Sub SaveCADOutputToFile(fileExtension As String, filter As String)
        Try
            Dim filename As String = A3D.Insp.Filename
            Dim initialDir As String = Nothing
            If (Not String.IsNullOrWhiteSpace(A3D.Insp.Filename)) Then
                filename = IO.Path.ChangeExtension(filename, fileExtension)
                initialDir = IO.Path.GetDirectoryName(filename)
            End If

            filename = A3DUtilities.PathBrowser.GetFileForWriting("Select Filename to save as", initialDir, filename, filter)
            If (String.IsNullOrWhiteSpace(filename)) Then Exit Sub

            Dim err As New Velvovex.GlobalTypes.A3DError

            ' The file is written only if ClearAndAddAllFeatures succeeds, but any errors it
            ' collected are shown either way.
            If (Me._CADOutput.ClearAndAddAllFeatures(A3D.Insp.WP.Type.Features, Color.Transparent, err)) Then
                If fileExtension = ".stp" Then
                    Me._CADOutput.SaveAsSTEP(filename)
                Else
                    Me._CADOutput.SaveAsIGES(filename)
                End If
            End If

            If (Not err.IsEmpty) Then
                A3DCommonUI.ErrorMessage.Show(Me.ParentForm, , err)
            End If

        Catch ex As Exception
            A3DCommonUI.ErrorMessage.Show(Me.ParentForm, , MyLanguageFile.MsgString(361), ex.Message)
        Finally
            ' Always requests a redraw of all features and volumes, whether the save succeeded,
            ' failed or was cancelled.
            Me.SetUpdateTimer(UpdateTypes.RedrawAllFeatures Or UpdateTypes.ShowCurrentVolumes, 100, Nothing)
        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Branches are checked in order: no licence forces CADOutput with features only and hides its
    ''' button; a selected output follows the overlay menu; a checked probe with a programming
    ''' licence gives CADProgramming; an unchecked probe with a compare licence gives CADCompare.
    ''' For example, a checked probe with only a compare licence matches nothing and leaves the mode
    ''' Undefined.
    ''' </summary>
    Private Sub SetModeAndEnableControls()
        Dim mode As CADMode = CADMode.Undefined

        If Not A3D.GlobalState.CADCompareLicenced AndAlso Not A3D.GlobalState.CADProgrammingLicenced Then
            tbCADOutput.Visible = False
            mode = CADMode.CADOutput
            Me._CADViewer.SetVisualisationMode(CADTypes.VisualisationMode.VM_FeaturesOnly)
        ElseIf Me._CADOutputSelected Then
            mode = CADMode.CADOutput
            If Me.miOverlayCADOutput.Checked Then
                Me._CADViewer.SetVisualisationMode(CADTypes.VisualisationMode.VM_FeaturesAndModel)
            Else
                Me._CADViewer.SetVisualisationMode(CADTypes.VisualisationMode.VM_FeaturesOnly)
            End If
        ElseIf Me.tbEnableProbe.Checked AndAlso A3D.GlobalState.CADProgrammingLicenced Then
            mode = CADMode.CADProgramming
            Me._CADViewer.SetVisualisationMode(CADTypes.VisualisationMode.VM_Model)
            EnableMeasureControls(Me.tbMeasureControls.Checked)
        ElseIf Not Me.tbEnableProbe.Checked AndAlso A3D.GlobalState.CADCompareLicenced Then
            mode = CADMode.CADCompare
            Me._CADViewer.SetVisualisationMode(CADTypes.VisualisationMode.VM_Model)
            EnableMeasureControls(False)
            Me.ClearMarkup(True, False)
            RestoreFeatureView()
        End If

        ' Only a real mode change clears markup and info text, re-enables controls and sets the
        ' background.
        If mode <> _mode Then
            Me._mode = mode
            Me.ClearMarkup(True, False)

            Me.tlInfo.Text = ""

            EnableControlsForMode(mode)

            SetBackColour()
        End If

        ' Every call schedules a volume update; CADOutput mode also redraws all features.
        SetUpdateTimer(If(_mode = CADMode.CADOutput, UpdateTypes.ShowCurrentVolumes Or UpdateTypes.RedrawAllFeatures, UpdateTypes.ShowCurrentVolumes))
    End Sub

End Class
