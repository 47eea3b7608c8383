' Polls the motion controller once per timer tick and drives two state machines from what it
' finds: one teaches a feature from probe touches, the other runs a contact-scan-release sequence
' over it. The controller's error, probe, motion and scan queues are read in that order before
' either machine steps. The teach machine stores points, vectors and ready flags in form fields,
' and the scan machine reads them back as its targets. The two machines meet through WaitHandle
' and WaitFlag: a scan state issues a command under a handle, and a later tick's motion check sets
' WaitFlag when a MoveComplete with that handle arrives.
Imports System.Convert
Imports BribeDor

Partial Friend Class SimpleScanner
    Inherits System.Windows.Forms.Form

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        ' ProbeItem is local and starts as Nothing on every tick. It is filled only by the probe
        ' check below, which also advances TeachState to the record state, so that record state
        ' runs later in this same tick while ProbeItem is still set.
        Dim ProbeItem As ClassProbeItem = Nothing
        Dim Err As ControllerErrorCodes
        Dim ErrItem As ClassErrorItem
        Dim ScanItemArr As ClassScanItemArray
        Dim i As Short
        Dim MotionItem As ClassMotionItem
        Dim OriVct As ClassVector
        Dim Vct As ClassVector = New ClassVector
        Dim NewProbeItem As ClassProbeItem
        OriVct = New ClassVector
        ' Static, so it keeps its value across ticks and starts at zero. It holds the ItemCount of
        ' the last scan data item, to spot gaps between items that arrive in different ticks.
        Static LastItemCnt As Short

        If Not IsInitialized Then
            Me.Close()
        End If

        'Check error queue
        ErrItem = gControl.ErrorQueueItem
        ' Only one error item is read per tick. Any code other than ErrNone is shown with the
        ' handle of the command that raised it.
        If ErrItem.ErrCode <> ControllerErrorCodes.ErrNone Then
            Me.ShowError(gControl.ErrorText(ErrItem.ErrCode), "Error Queue", ErrItem.Handle)
        End If

        'Check probe queue
        NewProbeItem = gControl.Probe.QueueItem
        ' One probe event is taken per tick. A triggered probe counts as a taught point only when
        ' TeachState is in one of the waiting states (3, 13, 23 and so on). Any other event type
        ' is ignored here.
        Select Case NewProbeItem.EventType
            Case ProbeEventTypes.ProbeTriggered
                Me.TextOut("Probe Event (" & NewProbeItem.Handle & "): Probe Triggered")
                Select Case TeachState
                    ' Each of these is the idle "waiting for touch" state of a teach sequence.
                    ' Adding one moves it to the matching record state, for example 23 becomes 24,
                    ' which the teach machine below handles before this tick ends.
                    Case 3, 13, 23, 33, 43, 53, 63
                        ProbeItem = NewProbeItem
                        TeachState = TeachState + 1
                End Select
            Case ProbeEventTypes.ProbeNotTriggered
                Me.ShowError("Probe Not Triggered", "Probe Event", NewProbeItem.Handle)
            Case ProbeEventTypes.ProbeIllegalTouch
                Me.ShowError("Probe Illegal Touch", "Probe Event", NewProbeItem.Handle)
            Case ProbeEventTypes.ProbeProtection
                Me.ShowError("Probe Protection", "Probe Event", NewProbeItem.Handle)
            Case ProbeEventTypes.ProbeBackoffProtection
                Me.ShowError("Probe Backoff Protection", "Probe Event", NewProbeItem.Handle)
        End Select

        'Check motion queue
        MotionItem = gControl.Motion.QueueItem
        ' A MoveComplete releases a waiting scan state only when its handle equals WaitHandle.
        ' Handle 0 is excluded, so after a reset of WaitHandle to 0 no completion can set
        ' WaitFlag.
        Select Case MotionItem.EventType
            Case MotionEventTypes.MoveComplete
                Me.TextOut("Motion Event (" & MotionItem.Handle & "): Move Complete")
                If MotionItem.Handle = WaitHandle And MotionItem.Handle <> 0 Then
                    WaitFlag = True
                End If
            Case MotionEventTypes.MotionFailure
                Me.ShowError("Motion Failure", "Motion Event", MotionItem.Handle)
        End Select

        'Check scan queue
        ScanDataStart()
        ' Drains the scan queue completely this tick: it keeps fetching arrays until one comes
        ' back empty, all between ScanDataStart and ScanDataEnd. Only ScanEventData items are
        ' written out.
        Do
            ScanItemArr = gControl.Scanner.QueueItemArray
            If ScanItemArr.NumItems > 0 Then
                For i = 0 To ScanItemArr.NumItems - 1
                    Select Case ScanItemArr(i).EventType
                        Case ScanEventTypes.ScanEventData
                            ' Flags a gap when the count does not follow the previous one, for
                            ' example last 41 and now 43. An item whose count is zero is never
                            ' flagged, and either way its count becomes the new LastItemCnt.
                            If ScanItemArr(i).ItemCount <> 0 And LastItemCnt + 1 <> ScanItemArr(i).ItemCount Then
                                Me.ScanDataOut("Missed item, last LastItemCnt " & LastItemCnt & " ItemCount " & ScanItemArr(i).ItemCount)
                            End If
                            LastItemCnt = ScanItemArr(i).ItemCount
                            ' The timestamp is multiplied by one million before output and is
                            ' followed by the filtered axis position, the probe deflection and the
                            ' surface normal.
                            Me.ScanDataOut(ScanItemArr(i).TimeStamp * 1000000 & " axis " & fmtPt(ScanItemArr(i).FilteredActualPosition) & " probe " & fmtPt(ScanItemArr(i).FilteredProbeDeflection) & " Normal " & fmtVct(ScanItemArr(i).Normal))
                    End Select
                Next
            End If
        Loop While (ScanItemArr.NumItems <> 0)
        ScanDataEnd()

        'Teach state machine
        Select Case TeachState
            ' Each teach sequence uses states n1 to n5. n1 clears the feature's ready flag and
            ' resets the point counter, n2 prompts, n3 waits for a touch, n4 records it and loops
            ' back to n2 until enough points are held, and n5 computes the feature and returns to
            ' 0.
            Case 1
                ScanCircleXYReadyFlag = False
                UpdateButtonsState()
                PtCnt = 0
                TeachState = 2
            Case 2
                Me.TextOut("Take probe point #" & PtCnt + 1)
                TeachState = 3
            ' Deliberately empty: the sequence sits here until the probe check moves it to 4.
            Case 3
            Case 4
                Me.TextOut("Probe point #" & PtCnt + 1 & ", xyz" & fmtPt(ProbeItem.Point) & ", ijk" & fmPtAsVct(ProbeItem.Vector))
                ProbePt(PtCnt) = ProbeItem
                PtCnt = PtCnt + 1
                ' Three touches are needed for a circle. With PtCnt 1 or 2 the sequence prompts
                ' again, and at 3 it goes on to the calculation.
                TeachState = IIf(PtCnt < 3, 2, 5)
            Case 5
                ' The three stored probe points are passed to CircleCalculatexy, which fills
                ' CircXY. On failure the ready flag stays False, so the XY circle scan cannot be
                ' offered until a new teach succeeds.
                If CircleCalculatexy(ProbePt, CircXY) = False Then
                    Me.TextOut("Invalid circle centre calculation, please retake differently...")
                    TeachState = 0
                Else
                    Me.TextOut("Measured circle, radius " & CircXY.dRadius & ", centre " & fmtPt(CircXY.dCentre))
                    ScanCircleXYReadyFlag = True
                    UpdateButtonsState()
                    TeachState = 0
                End If

            Case 11
                ScanCircleYZReadyFlag = False
                UpdateButtonsState()
                PtCnt = 0
                TeachState = 12
            Case 12
                Me.TextOut("Take probe point #" & PtCnt + 1)
                TeachState = 13
            Case 13
            Case 14
                Me.TextOut("Probe point #" & PtCnt + 1 & ", xyz" & fmtPt(ProbeItem.Point) & ", ijk" & fmPtAsVct(ProbeItem.Vector))
                ProbePt(PtCnt) = ProbeItem
                PtCnt = PtCnt + 1
                TeachState = IIf(PtCnt < 3, 12, 15)
            Case 15
                ' This works like the XY case but uses CircleCalculateyz and CircYZ, which the YZ
                ' circle scan reads for its centre and radius.
                If CircleCalculateyz(ProbePt, CircYZ) = False Then
                    Me.TextOut("Invalid circle centre calculation, please retake differently...")
                    TeachState = 0
                Else
                    Me.TextOut("Measured circle, radius " & CircYZ.dRadius & ", centre " & fmtPt(CircYZ.dCentre))
                    ScanCircleYZReadyFlag = True
                    UpdateButtonsState()
                    TeachState = 0
                End If

            Case 21
                ScanLineReadyFlag = False
                UpdateButtonsState()
                PtCnt = 0
                TeachState = 22
            Case 22
                Me.TextOut("Take probe point #" & PtCnt + 1)
                TeachState = 23
            Case 23
            Case 24
                Me.TextOut("Probe point #" & PtCnt + 1 & ", xyz" & fmtPt(ProbeItem.Point) & ", ijk" & fmPtAsVct(ProbeItem.Vector))
                ProbePt(PtCnt) = ProbeItem
                PtCnt = PtCnt + 1
                ' A line needs two touches: the start point and the end point.
                TeachState = IIf(PtCnt < 2, 22, 25)
            Case 25
                ' The contact direction is the first touch's probe vector reversed. Scan state 22
                ' uses it with LinePts(0) to make contact.
                LineNormalVect.i = -ProbePt(0).Vector.x
                LineNormalVect.j = -ProbePt(0).Vector.y
                LineNormalVect.k = -ProbePt(0).Vector.z
                LinePts(0) = ProbePt(0).Point
                LinePts(1) = ProbePt(1).Point
                ' This difference vector is used only to report the line's length and direction.
                ' LinePts(1) stays the scan's end point.
                Vct.i = LinePts(1).x - LinePts(0).x
                Vct.j = LinePts(1).y - LinePts(0).y
                Vct.k = LinePts(1).z - LinePts(0).z
                Me.TextOut("Measured line, length " & Vct.Length & " direction " & fmtVct(Vct))
                ScanLineReadyFlag = True
                UpdateButtonsState()
                TeachState = 0

            Case 31
                ScanBlendReadyFlag = False
                UpdateButtonsState()
                PtCnt = 0
                TeachState = 32
            Case 32
                Me.TextOut("Take probe point #" & PtCnt + 1)
                TeachState = 33
            Case 33
            Case 34
                Me.TextOut("Probe point #" & PtCnt + 1 & ", xyz" & fmtPt(ProbeItem.Point) & ", ijk" & fmPtAsVct(ProbeItem.Vector))
                ProbePt(PtCnt) = ProbeItem
                PtCnt = PtCnt + 1
                ' A blend path takes six touches. The first is the contact point and the other
                ' five are the linear scan targets in scan state 34.
                TeachState = IIf(PtCnt < 6, 32, 35)
            Case 35
                BlendNormalVect.i = -ProbePt(0).Vector.x
                BlendNormalVect.j = -ProbePt(0).Vector.y
                BlendNormalVect.k = -ProbePt(0).Vector.z
                ' Copies the points in touch order. Scan state 34 relies on this order, because it
                ' scans to points 1 to 5 in sequence.
                For i = 0 To 5
                    BlendPts(i) = ProbePt(i).Point
                Next
                Me.TextOut("Blend path complete")
                ScanBlendReadyFlag = True
                UpdateButtonsState()
                TeachState = 0

            Case 41
                ScanUnknownSphereReadyFlag = False
                UpdateButtonsState()
                PtCnt = 0
                TeachState = 42
            Case 42
                Me.TextOut("Take probe point #" & PtCnt + 1)
                TeachState = 43
            Case 43
            Case 44
                Me.TextOut("Probe point #" & PtCnt + 1 & ", xyz" & fmtPt(ProbeItem.Point) & ", ijk" & fmPtAsVct(ProbeItem.Vector))
                ProbePt(PtCnt) = ProbeItem
                PtCnt = PtCnt + 1
                TeachState = IIf(PtCnt < 2, 42, 45)
            Case 45
                ' Unlike the line and blend cases, the first touch's probe vector is used as it
                ' stands, not reversed, and it is normalised before use.
                UnknownSphereNormalVect.i = ProbePt(0).Vector.x
                UnknownSphereNormalVect.j = ProbePt(0).Vector.y
                UnknownSphereNormalVect.k = ProbePt(0).Vector.z
                UnknownSphereNormalVect.Normalise()
                Me.TextOut("Provbe vector, length " & UnknownSphereNormalVect.Length & " direction " & fmtVct(UnknownSphereNormalVect))

                'Form normal vector
                UnknownSpherePts(0) = ProbePt(0).Point
                UnknownSpherePts(1) = ProbePt(1).Point
                ' Vct runs from the first touch to the second. Its length is reported here, before
                ' it is normalised further down.
                Vct.i = UnknownSpherePts(1).x - UnknownSpherePts(0).x
                Vct.j = UnknownSpherePts(1).y - UnknownSpherePts(0).y
                Vct.k = UnknownSpherePts(1).z - UnknownSpherePts(0).z
                Me.TextOut("Measured line, length " & Vct.Length & " direction " & fmtVct(Vct))

                'Make vector normal to normal
                CrossProduct(Vct, UnknownSphereNormalVect, OriVct)
                'Make Vector normal and perpendicular to both normals
                CrossProduct(Vct, OriVct, UnknownSphereNormalVect)
                ' After the two cross products, UnknownSphereNormalVect holds the result in place
                ' of the probe vector. Scan state 42 uses it as the contact direction. Its length
                ' is printed as it stands, because it is not normalised after the cross products.
                Me.TextOut("Normal vector, length " & UnknownSphereNormalVect.Length & " direction " & fmtVct(UnknownSphereNormalVect))

                ' Normalising here makes the next lines place UnknownSpherePts(1) exactly one unit
                ' from the first touch.
                Vct.Normalise()

                ' This replaces the second touch with a point one unit along the taught direction.
                ' For example, touches at (0,0,0) and (30,40,0) give a length of 50, a unit vector
                ' (0.6,0.8,0) and an end point of (0.6,0.8,0). Scan state 44 uses this point as
                ' its target.
                UnknownSpherePts(1).x = UnknownSpherePts(0).x + Vct.i
                UnknownSpherePts(1).y = UnknownSpherePts(0).y + Vct.j
                UnknownSpherePts(1).z = UnknownSpherePts(0).z + Vct.k

                ScanUnknownSphereReadyFlag = True
                UpdateButtonsState()
                TeachState = 0

            Case 51
                ScanUnknownPlaneReadyFlag = False
                UpdateButtonsState()
                PtCnt = 0
                TeachState = 52
            Case 52
                Me.TextOut("Take probe point #" & PtCnt + 1)
                TeachState = 53
            Case 53
            Case 54
                Me.TextOut("Probe point #" & PtCnt + 1 & ", xyz" & fmtPt(ProbeItem.Point) & ", ijk" & fmPtAsVct(ProbeItem.Vector))
                ProbePt(PtCnt) = ProbeItem
                PtCnt = PtCnt + 1
                TeachState = IIf(PtCnt < 2, 52, 55)
            Case 55
                ' The same construction as the sphere teach. Here UnknownPlanePts(1) keeps the
                ' second touch, and the unit direction is stored separately in UnknownPlane.
                UnknownPlaneNormalVect.i = ProbePt(0).Vector.x
                UnknownPlaneNormalVect.j = ProbePt(0).Vector.y
                UnknownPlaneNormalVect.k = ProbePt(0).Vector.z
                UnknownPlaneNormalVect.Normalise()
                Me.TextOut("Provbe vector, length " & UnknownPlaneNormalVect.Length & " direction " & fmtVct(UnknownPlaneNormalVect))

                'Form normal vector
                UnknownPlanePts(0) = ProbePt(0).Point
                UnknownPlanePts(1) = ProbePt(1).Point
                Vct.i = UnknownPlanePts(1).x - UnknownPlanePts(0).x
                Vct.j = UnknownPlanePts(1).y - UnknownPlanePts(0).y
                Vct.k = UnknownPlanePts(1).z - UnknownPlanePts(0).z
                Me.TextOut("Measured Plane, length " & Vct.Length & " direction " & fmtVct(Vct))

                'Make vector normal to normal
                CrossProduct(Vct, UnknownPlaneNormalVect, OriVct)
                'Make Vector normal and perpendicular to both normals
                CrossProduct(Vct, OriVct, UnknownPlaneNormalVect)
                Me.TextOut("Normal vector, length " & UnknownPlaneNormalVect.Length & " direction " & fmtVct(UnknownPlaneNormalVect))

                Vct.Normalise()
                ' The normalised first-to-second direction is saved in UnknownPlane. Scan state 54
                ' passes it as the last three direction values of ScanUnknownPlane.
                UnknownPlane.i = Vct.i
                UnknownPlane.j = Vct.j
                UnknownPlane.k = Vct.k

                ScanUnknownPlaneReadyFlag = True
                UpdateButtonsState()
                TeachState = 0

            Case 61
                ScanUnknownCylinderReadyFlag = False
                UpdateButtonsState()
                PtCnt = 0
                TeachState = 62
            Case 62
                Me.TextOut("Take probe point #" & PtCnt + 1)
                TeachState = 63
            Case 63
            Case 64
                Me.TextOut("Probe point #" & PtCnt + 1 & ", xyz" & fmtPt(ProbeItem.Point) & ", ijk" & fmPtAsVct(ProbeItem.Vector))
                ProbePt(PtCnt) = ProbeItem
                PtCnt = PtCnt + 1
                TeachState = IIf(PtCnt < 2, 62, 65)
            Case 65
                ' Matches the plane teach, with the results stored in the cylinder fields for scan
                ' states 62 and 64.
                UnknownCylinderNormalVect.i = ProbePt(0).Vector.x
                UnknownCylinderNormalVect.j = ProbePt(0).Vector.y
                UnknownCylinderNormalVect.k = ProbePt(0).Vector.z
                UnknownCylinderNormalVect.Normalise()
                Me.TextOut("Provbe vector, length " & UnknownCylinderNormalVect.Length & " direction " & fmtVct(UnknownCylinderNormalVect))

                'Form normal vector
                UnknownCylinderPts(0) = ProbePt(0).Point
                UnknownCylinderPts(1) = ProbePt(1).Point
                Vct.i = UnknownCylinderPts(1).x - UnknownCylinderPts(0).x
                Vct.j = UnknownCylinderPts(1).y - UnknownCylinderPts(0).y
                Vct.k = UnknownCylinderPts(1).z - UnknownCylinderPts(0).z
                Me.TextOut("Measured Cylinder, length " & Vct.Length & " direction " & fmtVct(Vct))

                'Make vector normal to normal
                CrossProduct(Vct, UnknownCylinderNormalVect, OriVct)
                'Make Vector normal and perpendicular to both normals
                CrossProduct(Vct, OriVct, UnknownCylinderNormalVect)
                Me.TextOut("Normal vector, length " & UnknownCylinderNormalVect.Length & " direction " & fmtVct(UnknownCylinderNormalVect))

                Vct.Normalise()
                ' The unit direction from the first touch to the second is what scan state 64
                ' passes with the cylinder end type.
                UnknownCylinder.i = Vct.i
                UnknownCylinder.j = Vct.j
                UnknownCylinder.k = Vct.k

                ScanUnknownCylinderReadyFlag = True
                UpdateButtonsState()
                TeachState = 0
        End Select

        ' Placed after both queue checks and before the scan machine, this forces every wait state
        ' to pass on its next tick. Commands are then issued without waiting for their
        ' completions.
        If QueueMoves.CheckState = CheckState.Checked Then
            WaitFlag = True  ' let all moves go
        End If

        'Scan state machine
        Select Case ScanState
            ' Each scan sequence opens with a reset state. WaitHandle 0 cannot be matched by a
            ' MoveComplete, and clearing WaitFlag stops a stale release carrying into the first
            ' wait state.
            Case 1
                WaitHandle = 0
                WaitFlag = False
                ScanState = 2

            ' The approach point is 20 units above the taught centre in Z. Handle 1 is never
            ' awaited: the move to the centre is issued on the next tick without waiting for this
            ' one to complete.
            Case 2
                Me.TextOut("Move above centre")
                Err = gControl.Motion.Linear(1, ProbeModeTypes.TowardPart, CircXY.dCentre.x, CircXY.dCentre.y, CircXY.dCentre.z + 20, False)
                If Err = 0 Then
                    ScanState = 3
                Else
                    ScanState = 0
                    Me.ShowError(gControl.ErrorText(Err), "Method Error", 1)
                End If

            ' Reaching the centre is not awaited either. The contact command in state 4 is issued
            ' on the following tick.
            Case 3
                Me.TextOut("Move to centre")
                Err = gControl.Motion.Linear(1, ProbeModeTypes.TowardPart, CircXY.dCentre.x, CircXY.dCentre.y, CircXY.dCentre.z, False)
                If Err = 0 Then
                    ScanState = 4
                Else
                    ScanState = 0
                    Me.ShowError(gControl.ErrorText(Err), "Method Error", 1)
                End If

            ' WaitFlag is cleared before the command is issued, so only a MoveComplete carrying
            ' handle 2 in a later tick lets state 5 continue.
            Case 4
                Me.TextOut("Make contact")
                WaitHandle = 2
                WaitFlag = False
                ' The target is the centre offset by the radius in minus X, with direction
                ' (1,0,0). For centre (100,50,0) and radius 10, contact is sought at (90,50,0)
                ' moving in plus X.
                Err = gControl.Scanner.MakeContactVector(WaitHandle, ScanContactTypes.ScanContactTouch, CircXY.dCentre.x - CircXY.dRadius, CircXY.dCentre.y, CircXY.dCentre.z, 1, 0, 0, True)
                If Err = 0 Then
                    ScanState = 5
                Else
                    ScanState = 0
                    Me.ShowError(gControl.ErrorText(Err), "Method Error", WaitHandle)
                End If

            ' Each odd wait state does nothing until the motion check or the QueueMoves override
            ' sets WaitFlag, so a sequence can stay here over many ticks.
            Case 5
                If WaitFlag Then
                    Me.TextOut("Make contact complete")
                    ScanState = 6
                End If

            Case 6
                Me.TextOut("Scan circle")
                WaitHandle = 4
                WaitFlag = False
                ' Scans 360 about the taught centre in the plane with normal (0,0,1). Spacing
                ' comes from Val of the text box, so non-numeric text gives a spacing of 0.
                Err = gControl.Scanner.ScanCircularPlane(WaitHandle, ScanDataIntervalTypes.DefaultInterval, Val(DataSpacing.Text), 360, 0, CircXY.dCentre.x, CircXY.dCentre.y, CircXY.dCentre.z, 0, 0, 1, True)
                If Err = 0 Then
                    ScanState = 7
                Else
                    ScanState = 0
                    Me.ShowError(gControl.ErrorText(Err), "Method Error", WaitHandle)
                End If

            ' Every successful scan sequence goes on to state 90 to break contact instead of
            ' stopping at 0.
            Case 7
                If WaitFlag Then
                    Me.TextOut("Scan circle complete")
                    ScanState = 90
                End If

            Case 11
                WaitHandle = 0
                WaitFlag = False
                ScanState = 12

            Case 12
                Me.TextOut("Move above centre")
                ' For the YZ circle, the approach point is offset 20 units in plus X instead of Z,
                ' and the later scan plane has normal (1,0,0).
                Err = gControl.Motion.Linear(1, ProbeModeTypes.TowardPart, CircYZ.dCentre.x + 20, CircYZ.dCentre.y, CircYZ.dCentre.z, False)
                If Err = 0 Then
                    ScanState = 13
                Else
                    ScanState = 0
                    Me.ShowError(gControl.ErrorText(Err), "Method Error", 1)
                End If

            Case 13
                Me.TextOut("Move to centre")
                Err = gControl.Motion.Linear(1, ProbeModeTypes.TowardPart, CircYZ.dCentre.x, CircYZ.dCentre.y, CircYZ.dCentre.z, False)
                If Err = 0 Then
                    ScanState = 14
                Else
                    ScanState = 0
                    Me.ShowError(gControl.ErrorText(Err), "Method Error", 1)
                End If

            Case 14
                Me.TextOut("Make contact")
                WaitHandle = 2
                WaitFlag = False
                ' Contact is sought at the centre offset by the radius in plus Z, with direction
                ' (0,0,-1).
                Err = gControl.Scanner.MakeContactVector(WaitHandle, ScanContactTypes.ScanContactTouch, CircYZ.dCentre.x, CircYZ.dCentre.y, CircYZ.dCentre.z + CircYZ.dRadius, 0, 0, -1, True)
                If Err = 0 Then
                    ScanState = 15
                Else
                    ScanState = 0
                    Me.ShowError(gControl.ErrorText(Err), "Method Error", WaitHandle)
                End If

            Case 15
                If WaitFlag Then
                    Me.TextOut("Make contact complete")
                    ScanState = 16
                End If

            Case 16
                Me.TextOut("Scan circle")
                WaitHandle = 4
                WaitFlag = False
                ' The plane normal here is (1,0,0), so the circle lies in the Y–Z plane through
                ' the taught centre.
                Err = gControl.Scanner.ScanCircularPlane(WaitHandle, ScanDataIntervalTypes.DefaultInterval, Val(DataSpacing.Text), 360, 0, CircYZ.dCentre.x, CircYZ.dCentre.y, CircYZ.dCentre.z, 1, 0, 0, True)
                If Err = 0 Then
                    ScanState = 17
                Else
                    ScanState = 0
                    Me.ShowError(gControl.ErrorText(Err), "Method Error", WaitHandle)
                End If

            Case 17
                If WaitFlag Then
                    Me.TextOut("Scan circle complete")
                    ScanState = 90
                End If

            Case 21
                WaitHandle = 0
                WaitFlag = False
                ScanState = 22

            Case 22
                Me.TextOut("Make contact")
                WaitHandle = 2
                WaitFlag = False
                ' The line has no approach moves. Contact is made at the first taught point along
                ' the reversed probe vector from teach state 25.
                Err = gControl.Scanner.MakeContactVector(WaitHandle, ScanContactTypes.ScanContactTouch, LinePts(0).x, LinePts(0).y, LinePts(0).z, LineNormalVect.i, LineNormalVect.j, LineNormalVect.k, True)
                If Err = 0 Then
                    ScanState = 23
                Else
                    ScanState = 0
                    Me.ShowError(gControl.ErrorText(Err), "Method Error", WaitHandle)
                End If

            Case 23
                If WaitFlag Then
                    Me.TextOut("Make contact complete")
                    ScanState = 24
                End If

            Case 24
                Me.TextOut("Scan line")
                WaitHandle = 4
                WaitFlag = False
                ' The scan runs from the contact point to the second taught point. The speed or
                ' spacing value comes from the same DataSpacing box as every other scan.
                Err = gControl.Scanner.ScanLinear(WaitHandle, ScanDataIntervalTypes.DefaultInterval, Val(DataSpacing.Text), LinePts(1).x, LinePts(1).y, LinePts(1).z, True)
                If Err = 0 Then
                    ScanState = 25
                Else
                    ScanState = 0
                    Me.ShowError(gControl.ErrorText(Err), "Method Error", WaitHandle)
                End If

            Case 25
                If WaitFlag Then
                    Me.TextOut("Scan line complete")
                    ScanState = 90
                End If

            Case 31
                WaitHandle = 0
                WaitFlag = False
                ScanState = 32

            Case 32
                Me.TextOut("Make contact")
                WaitHandle = 2
                WaitFlag = False
                ' The blend scan also starts with contact at the first of the six taught points
                ' along its reversed probe vector.
                Err = gControl.Scanner.MakeContactVector(WaitHandle, ScanContactTypes.ScanContactTouch, BlendPts(0).x, BlendPts(0).y, BlendPts(0).z, BlendNormalVect.i, BlendNormalVect.j, BlendNormalVect.k, True)
                If Err = 0 Then
                    ScanState = 33
                Else
                    ScanState = 0
                    Me.ShowError(gControl.ErrorText(Err), "Method Error", WaitHandle)
                End If

            Case 33
                If WaitFlag Then
                    Me.TextOut("Make contact complete")
                    ScanState = 34
                End If

            Case 34
                Me.TextOut("Scan blend")
                WaitHandle = 4
                WaitFlag = False
                ' BlendNextPosition with parameter 10 is set before the five linear scans are
                ' queued, so consecutive segments can blend. It is set back to BlendNone after the
                ' loop, whether or not a segment failed.
                gControl.Motion.BlendMode = BlendModeTypes.BlendNextPosition
                gControl.Motion.BlendParameter = 10
                ' All five segments share handle 4. The first command to fail stops the loop and
                ' leaves ScanState at 0, and the check after the loop then skips state 35.
                For i = 1 To 5
                    Err = gControl.Scanner.ScanLinear(WaitHandle, ScanDataIntervalTypes.DefaultInterval, Val(DataSpacing.Text), BlendPts(i).x, BlendPts(i).y, BlendPts(i).z, True)
                    If Err <> 0 Then
                        ScanState = 0
                        Me.ShowError(gControl.ErrorText(Err), "Method Error", WaitHandle)
                        Exit For
                    End If
                Next
                gControl.Motion.BlendMode = BlendModeTypes.BlendNone
                If ScanState <> 0 Then
                    ScanState = 35
                End If

            Case 35
                If WaitFlag Then
                    Me.TextOut("Scan Blend complete")
                    ScanState = 90
                End If

            Case 41
                WaitHandle = 0
                WaitFlag = False
                ScanState = 42

            Case 42
                Me.TextOut("Make contact")
                WaitHandle = 2
                WaitFlag = False
                ' The three "unknown" scans make contact with a sweep instead of a touch. They use
                ' the direction built from the two cross products in the teach step.
                Err = gControl.Scanner.MakeContactVector(WaitHandle, ScanContactTypes.ScanContactSweep, UnknownSpherePts(0).x, UnknownSpherePts(0).y, UnknownSpherePts(0).z, UnknownSphereNormalVect.i, UnknownSphereNormalVect.j, UnknownSphereNormalVect.k, True)
                If Err = 0 Then
                    ScanState = 43
                Else
                    ScanState = 0
                    Me.ShowError(gControl.ErrorText(Err), "Method Error", WaitHandle)
                End If

            Case 43
                If WaitFlag Then
                    Me.TextOut("Make contact complete")
                    ScanState = 44
                End If

            Case 44
                Me.TextOut("Scan in Plane end in sphere")
                WaitHandle = 4
                WaitFlag = False
                ' The end point is the unit-offset point from teach state 45. It is combined with
                ' the approach end type, the repeat count and end parameter from the text boxes,
                ' and the first touch with a zero direction.
                Err = gControl.Scanner.ScanUnknownPlane(WaitHandle, ScanDataIntervalTypes.DefaultInterval, Val(DataSpacing.Text), UnknownSpherePts(1).x, UnknownSpherePts(1).y, UnknownSpherePts(1).z, ScanUnknownEndTypes.ScanUnknownEndApproach, Val(ntimes.Text), Val(EndParam.Text), UnknownSpherePts(0).x, UnknownSpherePts(0).y, UnknownSpherePts(0).z, 0, 0, 0, True)
                If Err = 0 Then
                    ScanState = 45
                Else
                    ScanState = 0
                    Me.ShowError(gControl.ErrorText(Err), "Method Error", WaitHandle)
                End If

            Case 45
                If WaitFlag Then
                    Me.TextOut("Scan in plane complete")
                    ScanState = 90
                End If

            Case 51
                WaitHandle = 0
                WaitFlag = False
                ScanState = 52

            Case 52
                Me.TextOut("Make contact")
                WaitHandle = 2
                WaitFlag = False
                Err = gControl.Scanner.MakeContactVector(WaitHandle, ScanContactTypes.ScanContactSweep, UnknownPlanePts(0).x, UnknownPlanePts(0).y, UnknownPlanePts(0).z, UnknownPlaneNormalVect.i, UnknownPlaneNormalVect.j, UnknownPlaneNormalVect.k, True)
                If Err = 0 Then
                    ScanState = 53
                Else
                    ScanState = 0
                    Me.ShowError(gControl.ErrorText(Err), "Method Error", WaitHandle)
                End If

            Case 53
                If WaitFlag Then
                    Me.TextOut("Make contact complete")
                    ScanState = 54
                End If

            Case 54
                Me.TextOut("Scan in Plane end in plane")
                WaitHandle = 4
                WaitFlag = False
                ' The plane scan uses the end-point end type with an end parameter of 0. It passes
                ' the second touch both as the target and as the end reference, with the stored
                ' unit direction.
                Err = gControl.Scanner.ScanUnknownPlane(WaitHandle, ScanDataIntervalTypes.DefaultInterval, Val(DataSpacing.Text), UnknownPlanePts(1).x, UnknownPlanePts(1).y, UnknownPlanePts(1).z, ScanUnknownEndTypes.ScanUnknownEndEndPoint, Val(ntimes.Text), 0, UnknownPlanePts(1).x, UnknownPlanePts(1).y, UnknownPlanePts(1).z, UnknownPlane.i, UnknownPlane.j, UnknownPlane.k, True)
                If Err = 0 Then
                    ScanState = 55
                Else
                    ScanState = 0
                    Me.ShowError(gControl.ErrorText(Err), "Method Error", WaitHandle)
                End If

            Case 55
                If WaitFlag Then
                    Me.TextOut("Scan in plane complete")
                    ScanState = 90
                End If

            Case 61
                WaitHandle = 0
                WaitFlag = False
                ScanState = 62

            Case 62
                Me.TextOut("Make contact")
                WaitHandle = 2
                WaitFlag = False
                Err = gControl.Scanner.MakeContactVector(WaitHandle, ScanContactTypes.ScanContactSweep, UnknownCylinderPts(0).x, UnknownCylinderPts(0).y, UnknownCylinderPts(0).z, UnknownCylinderNormalVect.i, UnknownCylinderNormalVect.j, UnknownCylinderNormalVect.k, True)
                If Err = 0 Then
                    ScanState = 63
                Else
                    ScanState = 0
                    Me.ShowError(gControl.ErrorText(Err), "Method Error", WaitHandle)
                End If

            Case 63
                If WaitFlag Then
                    Me.TextOut("Make contact complete")
                    ScanState = 64
                End If

            Case 64
                Me.TextOut("Scan in plane end in cylinder")
                WaitHandle = 4
                WaitFlag = False
                ' The cylinder scan passes EndParam and the stored unit direction, with the second
                ' touch as both the target and the end reference.
                Err = gControl.Scanner.ScanUnknownPlane(WaitHandle, ScanDataIntervalTypes.DefaultInterval, Val(DataSpacing.Text), UnknownCylinderPts(1).x, UnknownCylinderPts(1).y, UnknownCylinderPts(1).z, ScanUnknownEndTypes.ScanUnknownEndCylinder, Val(ntimes.Text), Val(EndParam.Text), UnknownCylinderPts(1).x, UnknownCylinderPts(1).y, UnknownCylinderPts(1).z, UnknownCylinder.i, UnknownCylinder.j, UnknownCylinder.k, True)
                If Err = 0 Then
                    ScanState = 65
                Else
                    ScanState = 0
                    Me.ShowError(gControl.ErrorText(Err), "Method Error", WaitHandle)
                End If

            Case 65
                If WaitFlag Then
                    Me.TextOut("Scan in plane complete")
                    ScanState = 90
                End If

            ' This break-contact step is shared by all six scan types. It is issued with a zero
            ' direction under handle 3, which state 91 waits on.
            Case 90
                Me.TextOut("Break contact")
                WaitHandle = 3
                WaitFlag = False
                Err = gControl.Scanner.BreakContactVector(WaitHandle, 0, 0, 0, True)
                If Err = 0 Then
                    ScanState = 91
                Else
                    ScanState = 0
                    Me.ShowError(gControl.ErrorText(Err), "Method Error", WaitHandle)
                End If

            ' Only a MoveComplete for handle 3, or the QueueMoves override, moves the sequence
            ' past this point.
            Case 91
                If WaitFlag Then
                    Me.TextOut("Break contact complete")
                    ScanState = 92
                End If

            ' Takes one extra tick to return to idle, so ScanState reads 0 only after the
            ' break-contact wait has been passed.
            Case 92
                ScanState = 0
        End Select

    End Sub

End Class
