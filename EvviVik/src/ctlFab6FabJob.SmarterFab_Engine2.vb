' Runs a full automatic fabrication job: it repeats the pattern sequence for each test-run pass
' and, within each pattern, walks the fab list from the highest pusher position down, one set of
' rows per distinct position. For each set it moves the pusher and makes the cuts and trims at
' that position. It then runs drills in two phases: rows without a collision flag run on up to
' four side threads (TOP, FRONT, BOTTOM, BACK), and flagged rows run one side at a time
' afterwards. State is shared through module-level flags (SystemHalt, Stop_Button(0),
' MASTER_POSITION(0), FabThreads) and through the sort of dvFabList, which switches between
' "Type", "[Pusher Position] DESC" and "FabID" and must match each Find or index lookup. A stop or
' E-stop ends the run through GoToEstop, a halt jumps back to ExceptionRetryNew to redo the
' current set, and a normal finish aborts the threads, clears the resume snapshot, backs the
' pusher off and resets the START button.
Imports C1.Win.C1FlexGrid
Imports System.Threading
Imports Google.Apis.Sheets.v4
Imports Google.Apis.Util

Partial Public Class ctlFab6FabJob
    Inherits BaseUC

    ''' <summary>
    ''' Control stays inside this method for the whole job, and the labels NextLayer,
    ''' ExceptionRetryNew and ERR_RTN are the only re-entry points. Every stop path leaves through
    ''' GoToEstop followed by Exit Sub, so none of the end-of-run cleanup after the main loop runs
    ''' on those paths.
    ''' </summary>
    Sub SmarterFab_Engine2()
        ' Any runtime error inside the loops jumps straight to ERR_RTN, which only shows the
        ' message and exits, so motion, thread and flag state stay as they were when the error
        ' occurred.
        On Error GoTo ERR_RTN

        ' Passed to GetFabListAndLoad for every pattern and not assigned anywhere else in this
        ' method.
        Dim bLeaveLoaderOn As Boolean
        ' Declared at method level rather than inside the cut loop, so a stored lead bevel angle
        ' carries over between sets and patterns until the next cut consumes it.
        Dim dLeadBevelAngle As Double
        ' Reset at the start of each incomplete-fab check and not read afterwards in this method.
        Dim bHasUndone As Boolean

        Dim sw As New Stopwatch

        ' The loop body normally runs once and leaves through Exit Do after all patterns. It
        ' repeats only when the drill-parking or fab-list-load path jumps to NextLayer because of
        ' a halt, and then the whole setup (screen check, depth, velocity, tool data) runs again.
        Do While True

            ' Clears a halt left over from the previous pass so that the later SystemHalt checks
            ' react only to a new halt.
            If SystemHalt Then
                SystemHalt = False
            End If

            ' Leaving the screen ends the engine at once, before any motion or flag change on this
            ' pass.
            If curScreen <> ShowScreenTypes.Fab6FabJob Then
                Exit Sub
            End If

            ' Unused drills must park before the run. On failure a pressed stop goes to E-stop, a
            ' halt restarts the outer loop, and any other failure falls through and continues the
            ' run.
            If bHasDrills AndAlso Not ParkUnusedDrills() Then
                If Stop_Button(0) Then
                    GoToEstop()
                    Exit Sub
                Else
                    If SystemHalt Then
                        GoTo NextLayer
                    End If
                End If
            End If

            ' A depth of -1 is the failure value tested here, and it ends the run through
            ' GoToEstop.
            Dim Depth As Single = PID_TPS.GetPartDepth(FabRun.PartName)

            If Depth = -1 Then
                GoToEstop()
                Exit Sub
            End If

            ClearAllEyes()

            ' Set once here and cleared only at the normal end of the method; E-stop exits and the
            ' error handler leave it True.
            bEngineRunning = True

            ' The slow approach velocity is derived from the pusher homing velocity: a fifth of it
            ' on v950 machines and a third on all others, rounded to two decimals. For example, a
            ' homing velocity of 12 gives 2.4 on v950 and 4 elsewhere, and the slow pusher move
            ' below uses this value.
            If RhinoVersion = RV.v950 Then
                SlowMoveVelocity = Math.Round(Home_Velocity(mPusher) / 5, 2)
            Else
                SlowMoveVelocity = Math.Round(Home_Velocity(mPusher) / 3, 2)
            End If


            ' Loads data for tool slots 1 to 4. Further down, slot 1 pairs with DRILL_TOP, 2 with
            ' DRILL_FNT, 3 with DRILL_BTM and 4 with DRILL_BACK through tool(n).DrillRPM.
            Call GetFabData(tool(1).DrillName, 1, "")
            Call GetFabData(tool(2).DrillName, 2, "")
            Call GetFabData(tool(3).DrillName, 3, "")
            Call GetFabData(tool(4).DrillName, 4, "")

            ' Repeats the whole pattern range iTestRunQty times; if that count is below 1, no
            ' pattern runs and control goes straight to Exit Do.
            For j As Integer = 1 To iTestRunQty

                ' Starts from the pattern number currently shown and runs to the total count, with
                ' the end bound converted implicitly from the text box. Each pass advances the
                ' grid to the next pattern through btnNextPattern_Click at the end, so the text
                ' boxes and k move together.
                For k As Integer = Val(txtCurrentPattern.Text) To txtTotalPatterns.Text

                    ' A failed load leads to E-stop if stop is pressed, to a restart of the outer
                    ' loop on a halt, and otherwise to a silent exit that skips the end-of-run
                    ' cleanup below.
                    If GetFabListAndLoad(bLeaveLoaderOn) = False Then
                        If Stop_Button(0) Then
                            GoToEstop()
                            Exit Sub
                        Else
                            If SystemHalt Then
                                GoTo NextLayer
                            Else
                                Exit Sub
                            End If
                        End If
                    End If

                    Dim bEventlogged As Boolean = False, dCmdSent As Boolean = False

                    ' Read once per pattern from the miter axis and passed unchanged to every
                    ' ExecuteCutorTrim call for this pattern.
                    Dim lastCutPosition As Single = SMPosition(mMiter, False)

                    Dim selRange As CellRange

                    ' DataView.FindRows searches on the sort key, so the view has to be sorted by
                    ' Type before the lookup for RECTANGLE rows.
                    dvFabList.Sort = "Type"

                    Dim temp As DataRowView() = dvFabList.FindRows("RECTANGLE")

                    Load_Defaults()
                    ' Descending pusher position puts rows that share a position next to each
                    ' other, which the tpos scan and the skip test in the set loop depend on. Rows
                    ' with the largest position come first.
                    dvFabList.Sort = "[Pusher Position] DESC"

                    Dim dvTopDrills, dvFrontDrills, dvBottomDrills, dvBackDrills As DataView
                    Dim dvLog As DataView
                    Dim frmCol As FormCollection
                    Dim tpos, iFabRow As Integer

                    ' Starts from the machine's current master position, so a set whose position
                    ' matches it within 0.001 is skipped at the first check in the set loop.
                    Dim lastMasterPosition As Single = MASTER_POSITION(0)

                    ' With motion logging on, the four per-side log views from the previous
                    ' pattern are disposed and rebuilt for this pattern, while dvMotionLogMain is
                    ' created only once and kept across patterns.
                    If bMotionLog Then
                        If dvMotionLogTop IsNot Nothing Then
                            dvMotionLogTop.Dispose()
                            dvMotionLogTop = Nothing
                        End If
                        If dvMotionLogFront IsNot Nothing Then
                            dvMotionLogFront.Dispose()
                            dvMotionLogFront = Nothing
                        End If
                        If dvMotionLogBottom IsNot Nothing Then
                            dvMotionLogBottom.Dispose()
                            dvMotionLogBottom = Nothing
                        End If
                        If dvMotionLogBack IsNot Nothing Then
                            dvMotionLogBack.Dispose()
                            dvMotionLogBack = Nothing
                        End If
                        If dvMotionLogMain Is Nothing Then
                            ' The ID = -1 filter gives a view with the MotionLog columns and,
                            ' unless a stored row has ID -1, no rows.
                            dvMotionLogMain = GetDataView("SELECT * FROM MotionLog WHERE ID = -1", DataDB, "", True)
                        End If

                        dvLog = GetDataView("SELECT * FROM MotionLog WHERE ID = -1", DataDB, "", True)
                        ' A side gets a log view only when its DRILL_TOOLS entry is present, not
                        ' "NONE" and not blank. Each side gets its own table through ToTable, so
                        ' the four logs never share a DataTable.
                        If DRILL_TOOLS(1) IsNot Nothing AndAlso DRILL_TOOLS(1) <> "NONE" AndAlso DRILL_TOOLS(1).Trim <> "" Then
                            dvMotionLogTop = New DataView(dvLog.ToTable)
                        End If
                        If DRILL_TOOLS(2) IsNot Nothing AndAlso DRILL_TOOLS(2) <> "NONE" AndAlso DRILL_TOOLS(2).Trim <> "" Then
                            dvMotionLogFront = New DataView(dvLog.ToTable)
                        End If
                        If DRILL_TOOLS(3) IsNot Nothing AndAlso DRILL_TOOLS(3) <> "NONE" AndAlso DRILL_TOOLS(3).Trim <> "" Then
                            dvMotionLogBottom = New DataView(dvLog.ToTable)
                        End If
                        If DRILL_TOOLS(4) IsNot Nothing AndAlso DRILL_TOOLS(4) <> "NONE" AndAlso DRILL_TOOLS(4).Trim <> "" Then
                            dvMotionLogBack = New DataView(dvLog.ToTable)
                        End If
                        ' dvLog serves only as the template for the side copies and is released as
                        ' soon as they exist.
                        dvLog.Dispose()
                        dvLog = Nothing
                    End If
                    'For each section of fab sort to top then return row

                    For i As Integer = 1 To dvFabList.Count - 1

                        ' Rows at the position just handled are skipped, so each distinct position
                        ' is processed once. For example, with positions 120, 120 and 96, the
                        ' second 120 is skipped and 96 opens the next set.
                        If Math.Abs(lastMasterPosition - dvFabList(i)("Pusher Position")) < 0.001 Then
                            Continue For
                        End If

                        ' Stop and E-stop are checked before any prompt or motion for the new set.
                        If SMStop(0, False) Then
                            GoToEstop()
                            Exit Sub
                        End If
                        If Stop_Button(0) = True Then
                            GoToEstop()
                            Exit Sub
                        End If

                        ' sbPauseLog collects a millisecond timestamp for each phase of the set:
                        ' start, safe zone check, pusher move, joins, clamp release, completion
                        ' check and end.
                        sbPauseLog.Append("Start New Fab Set - " & Now.ToString("HH:mm:ss:fff")).AppendLine()

                        'Check for last cuts to see if they will cause a collision with
                        'drills. If so, we need to move the pusher to a location that
                        'prevents the collision before starting the fabs.


ExceptionRetryNew:

                        ' Retry point: every halt and every incomplete-fab path jumps back here
                        ' with i unchanged, so the same set is rebuilt and rerun, and cuts already
                        ' marked IsComplete are skipped. Operator prompt forms left open from the
                        ' earlier attempt are closed first by matching form names.
                        frmCol = Application.OpenForms
                        For iForm As Integer = 0 To frmCol.Count - 1
                            If frmCol(iForm).Name = frmOPTMSG.Name Or frmCol(iForm).Name = frmConveyorMSG.Name Then
                                frmCol(iForm).Close()
                            End If
                        Next

                        ' Clears the halt that caused the retry, so the checks in this pass see
                        ' only a new halt.
                        If SystemHalt Then
                            SystemHalt = False
                        End If

                        ' Builds the per-set views by concatenating the position value into each
                        ' RowFilter. Cuts and trims are ordered by YShift descending, then
                        ' XPosition. TOP drills go deepest Z first and BOTTOM lowest Z first,
                        ' FRONT goes by XPosition descending and BACK by XPosition ascending, and
                        ' each then sorts by DrillDepth and YShift descending.
                        Dim dvLastCuts As New DataView(dvFabList.Table, "([Pusher Position] = " & dvFabList(i)("Pusher Position") & ") AND (TYPE = 'CUT' OR TYPE = 'TRIM')", "YShift DESC, XPosition", DataViewRowState.CurrentRows)
                        dvTopDrills = New DataView(dvFabList.Table, "[Pusher Position] = " & dvFabList(i)("Pusher Position") & " AND Location = 'TOP'", "ZPosition DESC, DrillDepth, YShift DESC, XPosition", DataViewRowState.CurrentRows)
                        dvFrontDrills = New DataView(dvFabList.Table, "[Pusher Position] = " & dvFabList(i)("Pusher Position") & " AND Location = 'FRONT'", " XPosition DESC, DrillDepth, YShift DESC, ZPosition", DataViewRowState.CurrentRows)
                        dvBottomDrills = New DataView(dvFabList.Table, "[Pusher Position] = " & dvFabList(i)("Pusher Position") & " AND Location = 'BOTTOM'", "ZPosition, DrillDepth, YShift DESC, XPosition", DataViewRowState.CurrentRows)
                        dvBackDrills = New DataView(dvFabList.Table, "[Pusher Position] = " & dvFabList(i)("Pusher Position") & " AND Location = 'BACK'", "XPosition, DrillDepth, YShift DESC, ZPosition", DataViewRowState.CurrentRows)

                        ' When cuts exist at this position and there is no miter, all drills are
                        ' turned off first. With no cuts, the four drill views go to
                        ' CheckForCollisionsIntermediate, and the HasCollision column filtered
                        ' below splits the drills into the threaded and serial phases.
                        If dvLastCuts.Count > 0 Then
                            If Not bHasMiter Then AllDrillsOff()
                        Else
                            CheckForCollisionsIntermediate(dvTopDrills, dvFrontDrills, dvBottomDrills, dvBackDrills, False)
                        End If

                        ' tpos ends at the first row with a different position, or at Count. For
                        ' example, if rows 3, 4 and 5 share position 96 and row 6 is at 72, then i
                        ' = 3 gives tpos = 6.
                        tpos = i

                        Do While dvFabList(tpos)("Pusher Position") = dvFabList(i)("Pusher Position")
                            tpos += 1
                            ' tpos starts at i, which is below Count, so the row read in the loop
                            ' condition always exists; the Count test stops the scan at the end of
                            ' the list.
                            If tpos = dvFabList.Count Then Exit Do
                        Loop

                        ' Grid rows are numbered one above view indexes here. With i = 3 and tpos
                        ' = 6, grid rows 4 to 6 are selected, and DoEvents lets the selection
                        ' paint before motion starts.
                        selRange.r1 = i + 1
                        selRange.r2 = tpos

                        fgFabList.Select(selRange)

                        My.Application.DoEvents()

                        ' The yellow light stays on from the first set until the end of the run,
                        ' where it is turned off.
                        TurnOnOutput(YELLOW_LIGHT)

                        ' After a backup, the pusher first moves to 0.1 past the previous set's
                        ' position, and the flag is cleared so this happens only once.
                        If bJustBackedUp Then
                            SMMove(lastMasterPosition + 0.1, mPusher, False, False, 0, False)
                            bJustBackedUp = False
                        End If

                        Dim lastLastMasterPosition As Single = lastMasterPosition

                        ' MASTER_POSITION(0) must hold the new target before SafeZoneCheckNew and
                        ' the pusher move, both of which use it.
                        lastMasterPosition = dvFabList(i)("Pusher Position")
                        MASTER_POSITION(0) = dvFabList(i)("Pusher Position")
                        BackUpMove = 0
                        sbPauseLog.Append("SafeZoneCheck - " & Now.ToString("HH:mm:ss:fff")).AppendLine()
                        SafeZoneCheckNew(MASTER_POSITION(0))

                        ' A stop after the safe zone check goes to E-stop, while a halt reruns the
                        ' set from the retry point.
                        If Stop_Button(0) Then
                            GoToEstop()
                            Exit Sub
                        ElseIf SystemHalt Then
                            GoTo ExceptionRetryNew
                        End If
                        ' Cleared before the move and the start of the pusher check thread below.
                        bPusherInPosition = False

                        ' Only v1400 machines turn off both front roll outputs before the pusher
                        ' moves.
                        If RhinoVersion = RV.v1400 Then
                            TurnOffOutput(ROLL_F_IN)
                            TurnOffOutput(ROLL_F_OUT)
                        End If
                        ' One-shot slow approach. The pusher covers its first 8.5 units of travel
                        ' at SlowMoveVelocity. When the target is closer than that, the whole move
                        ' is slow. For example, from 100 to 95 at slow velocity 2.4, the timeout
                        ' is 5 / 2.4 ≈ 2.08. From 100 to 60, a slow move goes to 91.5, the timeout
                        ' is 31.5 divided by Vel, and the rest of the move is passed a velocity of
                        ' 0.
                        If NEXT_MOVE_SLOW Then
                            If SMPosition(mPusher, False) - MASTER_POSITION(0) < 8.5 Then
                                dCheckPusherTimeOut = (SMPosition(mPusher, False) - MASTER_POSITION(0)) / SlowMoveVelocity
                                Y_UnattendedMove(mPusher, MASTER_POSITION(0), SlowMoveVelocity)

                            Else
                                SMVelMove(SMPosition(mPusher, False) - 8.5, mPusher, SlowMoveVelocity, False, False, -1)

                                dCheckPusherTimeOut = (SMPosition(mPusher, False) - MASTER_POSITION(0)) / (Vel(mPusher))
                                SafeZoneCheckNew(MASTER_POSITION(0))
                                Y_UnattendedMove(mPusher, MASTER_POSITION(0), 0)
                            End If
                            ' Cleared after one use; a TRIM on a machine without a miter sets it
                            ' again so that the following set's move is slow.
                            NEXT_MOVE_SLOW = False
                        Else
                            ' The timeout is the remaining distance divided by the pusher
                            ' velocity; for example, 40 units at velocity 10 gives 4.
                            dCheckPusherTimeOut = (SMPosition(mPusher, False) - MASTER_POSITION(0)) / (Vel(mPusher))
                            Y_UnattendedMove(mPusher, MASTER_POSITION(0), 0)
                        End If

                        sbPauseLog.Append("Pusher Move - " & Now.ToString("HH:mm:ss:fff")).AppendLine()
                        ' Stays True while the set runs and is cleared after the serial drill
                        ' phase.
                        bFabRunning = True

                        ' The list is rebuilt for every set. Index 0 is the pusher check thread
                        ' and indexes 1 to 4 become the Top, Front, Bottom and Back threads added
                        ' below, and every Start and Join below uses these fixed indexes.
                        FabThreads.Clear()

                        Dim t As New Thread(AddressOf modFabFunctions.CheckPusherPosition)
                        t.Name = "Check Pusher Position"
                        InitializeFabThreads()
                        FabThreads.Add(t)
                        FabThreads(0).IsBackground = True
                        FabThreads(0).Start()
                        ' Plunger state starts fresh for each set.
                        PlungerAdjustment = 0
                        bPlunged = False
                        ' Cuts are handled in dvLastCuts order. A cut already marked IsComplete is
                        ' skipped, so a retry resumes at the first unfinished cut.
                        If dvLastCuts.Count > 0 Then
                            For l As Integer = 0 To dvLastCuts.Count - 1
                                If dvLastCuts(l)("IsComplete") = True Then Continue For

                                ' Rhino pusher versions 1 and 2 make no ExecuteCutorTrim call
                                ' here. For each cut, a non-trim part is removed, the operator is
                                ' asked to press Continue, and then either the drop is managed on
                                ' the last set or the next record is selected.
                                If RhinoVersion = RV.vRhinoPusher_1 Or RhinoVersion = RV.vRhinoPusher_2 Then

                                    If SMStop(0, False) Then
                                        GoToEstop()
                                        Exit Sub
                                    End If
                                    If Stop_Button(0) = True Then
                                        GoToEstop()
                                        Exit Sub
                                    End If
                                    If SystemHalt Then
                                        GoTo ExceptionRetryNew
                                    End If

                                    ' DataView.Find needs the view sorted by FabID, and the view
                                    ' keeps that sort until it is restored to descending position
                                    ' after the drill phases.
                                    dvFabList.Sort = "FabID"
                                    iFabRow = dvFabList.Find(NullCheckLong(dvLastCuts(l)("FabID")))

                                    ' Start and end times are stored as text in month/day/year
                                    ' 24-hour form.
                                    dvFabList(iFabRow)("StartTime") = Now.ToString("MM/dd/yyyy HH:mm:ss")

                                    If dvLastCuts(l)("Type") <> "TRIM" Then
                                        If Not RemovePart(OutfeedCuts) Then
                                            If Stop_Button(0) Then
                                                GoToEstop()
                                                Exit Sub
                                            Else
                                                GoTo ExceptionRetryNew
                                            End If
                                        End If
                                    End If

                                    ' FindContinue is called after the prompt text is set, and the
                                    ' stop and halt state is read again once it returns.
                                    lblStatus.Text = "PRESS CONTINUE TO MOVE TO NEXT CUT POSITION"

                                    FindContinue()

                                    If Stop_Button(0) Then
                                        GoToEstop()
                                        Exit Sub
                                    ElseIf SystemHalt Then
                                        GoTo ExceptionRetryNew
                                    End If


                                    ' Only the set opened by the last view index manages the drop;
                                    ' every other set advances the record for non-trim cuts.
                                    If i = dvFabList.Count - 1 Then
                                        If ManageDrop(True, False, 0, dvLastCuts(l)("Angle"), dvLastCuts(l)("Location")) = False Then
                                            If Stop_Button(0) Then
                                                GoToEstop()
                                                Exit Sub
                                            Else
                                                GoTo ExceptionRetryNew
                                            End If
                                        End If
                                    Else
                                        If dvLastCuts(l)("Type") <> "TRIM" Then
                                            ' The next-record handler is called directly with no
                                            ' sender. Stop_Button(0) is cleared right after, so
                                            ' the next stop check starts from not pressed.
                                            btnNextRecord_Click(Nothing, Nothing)
                                            Stop_Button(0) = False
                                        End If
                                    End If

                                    ' Marks the cut complete so that a retry through
                                    ' ExceptionRetryNew skips it.
                                    dvFabList(dvFabList.Find(dvLastCuts(l)("FabID")))("EndTime") = Now.ToString("MM/dd/yyyy HH:mm:ss")
                                    dvFabList(dvFabList.Find(dvLastCuts(l)("FabID")))("IsComplete") = True

                                Else

                                    ' Automatic path: waits for the pusher check thread at index 0
                                    ' before any cut. Join returns at once if that thread has
                                    ' already finished, for example on the second cut of the set.
                                    curctlFab6FabJob.FabThreads(0).Join()

                                    If SMStop(0, False) Then
                                        GoToEstop()
                                        Exit Sub
                                    End If
                                    If Stop_Button(0) = True Then
                                        GoToEstop()
                                        Exit Sub
                                    End If
                                    If SystemHalt Then
                                        GoTo ExceptionRetryNew
                                    End If

                                    dvFabList.Sort = "FabID"
                                    iFabRow = dvFabList.Find(NullCheckLong(dvLastCuts(l)("FabID")))

                                    dvFabList(iFabRow)("StartTime") = Now.ToString("MM/dd/yyyy HH:mm:ss")

                                    ' dLeadBevelAngle lives for the whole method. A LEAD BEVEL cut that is not 90
                                    ' stores its angle.
                                    ' The next cut gets dKerf = AngleCutAdd(stored angle,
                                    ' PartHeight, True), and the stored value is cleared. Any
                                    ' other cut with nothing stored gets a dKerf of 0.
                                    Dim dKerf As Double = 0
                                    ' A LEAD BEVEL at exactly 90 takes the Else branch, so it
                                    ' consumes and clears any stored angle. Two non-90 lead bevels
                                    ' in a row overwrite each other, and the first angle is never
                                    ' applied. A trim also clears a stored angle, even though
                                    ' trims always pass a kerf of 0.
                                    If NullCheckStr(dvLastCuts(l)("Location")) = "BEVEL" AndAlso
                                        NullCheckStr(dvLastCuts(l)("StickEnd")) = "LEAD" AndAlso
                                        NullCheckNum(dvLastCuts(l)("Angle"), 0) <> 90 Then
                                        dLeadBevelAngle = NullCheckNum(dvLastCuts(l)("Angle"), 0)
                                    Else
                                        If dLeadBevelAngle > 0 Then
                                            dKerf = AngleCutAdd(dLeadBevelAngle, FabRun.PartHeight, True)
                                        End If
                                        dLeadBevelAngle = 0
                                    End If
                                    ' Trims on machines without a miter make the next set's pusher
                                    ' move slow. A trim that is the first cut under bBackcut
                                    ' passes True for the fourth argument, and every other trim
                                    ' passes False.
                                    If dvLastCuts(l)("Type") = "TRIM" Then
                                        If Not bHasMiter Then NEXT_MOVE_SLOW = True
                                        If bBackcut And l = 0 Then

                                            If ExecuteCutorTrim(dvLastCuts(l)("Angle"), lastCutPosition, True, True, dvLastCuts(l)("Location"), 0) = False Then
                                                If Stop_Button(0) Then
                                                    GoToEstop()
                                                    Exit Sub
                                                Else
                                                    GoTo ExceptionRetryNew
                                                End If
                                            End If
                                        Else
                                            If ExecuteCutorTrim(dvLastCuts(l)("Angle"), lastCutPosition, True, False, dvLastCuts(l)("Location"), 0) = False Then
                                                If Stop_Button(0) Then
                                                    GoToEstop()
                                                    Exit Sub
                                                Else
                                                    GoTo ExceptionRetryNew
                                                End If
                                            Else
                                                ' After a successful trim, v1350 bevel trims prompt
                                                ' for small-part removal only when FabRun.LeadTrim
                                                ' exceeds 3, after moving the bevel stroke to 0.125
                                                ' above its minimum. The green light is on during
                                                ' the prompt, and test runs skip the prompt itself.
                                                If dvLastCuts(l)("Location") = "BEVEL" And RhinoVersion = RV.v1350 Then

                                                    If FabRun.LeadTrim > 3 Then
                                                        SMMove(MinDim(mBevelStroke) + 0.125, mBevelStroke, False, False, 0, False)
                                                        TurnOnOutput(GREEN_LIGHT)
                                                        If Not bTestRun Then Call OPTMSG("REMOVE SMALL PART", False)
                                                        TurnOffOutput(GREEN_LIGHT)
                                                    End If

                                                Else

                                                    ' With a miter, the small-part prompt depends on
                                                    ' feed direction. Feeding right to left, it needs an
                                                    ' angle below 90 by more than 0.001; feeding left to
                                                    ' right, an angle above 90 by more than 0.001. For
                                                    ' example, 45 while feeding right to left gives -45,
                                                    ' so the prompt appears, and an angle of exactly 90
                                                    ' never triggers it.
                                                    If bHasMiter AndAlso Not FEED_LEFT_TO_RIGHT And dvLastCuts(l)("Angle") - 90 < -0.001 Then

                                                        SMMove(MinDim(mStroke) + 0.125, mStroke, False, False, 0, False)
                                                        TurnOnOutput(GREEN_LIGHT)
                                                        If Not bTestRun Then Call OPTMSG("REMOVE SMALL PART", False)
                                                        TurnOffOutput(GREEN_LIGHT)
                                                    ElseIf bHasMiter AndAlso FEED_LEFT_TO_RIGHT And dvLastCuts(l)("Angle") - 90 > 0.001 Then
                                                        SMMove(MinDim(mStroke) + 0.125, mStroke, False, False, 0, False)
                                                        TurnOnOutput(GREEN_LIGHT)
                                                        If Not bTestRun Then Call OPTMSG("REMOVE SMALL PART", False)
                                                        TurnOffOutput(GREEN_LIGHT)
                                                    End If

                                                End If
                                            End If
                                        End If
                                    Else
                                        ' For the first cut under bBackcut, every branch below
                                        ' passes False and True as the third and fourth arguments
                                        ' with dKerf, so StickEnd and feed direction do not change
                                        ' this call.
                                        If bBackcut And l = 0 Then
                                            If dvLastCuts(l)("StickEnd") = "LEAD" Then
                                                If FEED_LEFT_TO_RIGHT Then
                                                    If ExecuteCutorTrim(dvLastCuts(l)("Angle"), lastCutPosition, False, True, dvLastCuts(l)("Location"), dKerf) = False Then
                                                        If Stop_Button(0) Then
                                                            GoToEstop()
                                                            Exit Sub
                                                        Else
                                                            GoTo ExceptionRetryNew
                                                        End If
                                                    End If
                                                Else
                                                    If ExecuteCutorTrim(dvLastCuts(l)("Angle"), lastCutPosition, False, True, dvLastCuts(l)("Location"), dKerf) = False Then
                                                        If Stop_Button(0) Then
                                                            GoToEstop()
                                                            Exit Sub
                                                        Else
                                                            GoTo ExceptionRetryNew
                                                        End If
                                                    End If
                                                End If
                                            Else
                                                If ExecuteCutorTrim(dvLastCuts(l)("Angle"), lastCutPosition, False, True, dvLastCuts(l)("Location"), dKerf) = False Then
                                                    If Stop_Button(0) Then
                                                        GoToEstop()
                                                        Exit Sub
                                                    Else
                                                        GoTo ExceptionRetryNew
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' A non-backcut lead cut passes True as the third
                                            ' argument only when the previous grid row's
                                            ' TrailAngle and this row's LeadAngle pass a direction
                                            ' test. Feeding left to right, previous trail minus
                                            ' current lead must be below 0.001; feeding right to
                                            ' left, it must be above 0.001. For example, trail 45
                                            ' and lead 90 give -45, which is True left to right
                                            ' and False right to left.
                                            If dvLastCuts(l)("StickEnd") = "LEAD" Then
                                                If FEED_LEFT_TO_RIGHT Then
                                                    If Val(fgPatternDetails(fgPatternDetails.Row - 1, "TrailAngle")) - Val(fgPatternDetails(fgPatternDetails.Row, "LeadAngle")) < 0.001 Then
                                                        If ExecuteCutorTrim(dvLastCuts(l)("Angle"), lastCutPosition, True, True, dvLastCuts(l)("Location"), dKerf) = False Then
                                                            If Stop_Button(0) Then
                                                                GoToEstop()
                                                                Exit Sub
                                                            Else
                                                                GoTo ExceptionRetryNew
                                                            End If
                                                        End If
                                                    Else
                                                        If ExecuteCutorTrim(dvLastCuts(l)("Angle"), lastCutPosition, False, True, dvLastCuts(l)("Location"), dKerf) = False Then
                                                            If Stop_Button(0) Then
                                                                GoToEstop()
                                                                Exit Sub
                                                            Else
                                                                GoTo ExceptionRetryNew
                                                            End If
                                                        End If
                                                    End If
                                                Else
                                                    If Val(fgPatternDetails(fgPatternDetails.Row - 1, "TrailAngle")) - Val(fgPatternDetails(fgPatternDetails.Row, "LeadAngle")) > 0.001 Then
                                                        If ExecuteCutorTrim(dvLastCuts(l)("Angle"), lastCutPosition, True, True, dvLastCuts(l)("Location"), dKerf) = False Then
                                                            If Stop_Button(0) Then
                                                                GoToEstop()
                                                                Exit Sub
                                                            Else
                                                                GoTo ExceptionRetryNew
                                                            End If
                                                        End If
                                                    Else
                                                        If ExecuteCutorTrim(dvLastCuts(l)("Angle"), lastCutPosition, False, True, dvLastCuts(l)("Location"), dKerf) = False Then
                                                            If Stop_Button(0) Then
                                                                GoToEstop()
                                                                Exit Sub
                                                            Else
                                                                GoTo ExceptionRetryNew
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            Else
                                                ' Trail cuts outside the first backcut always pass
                                                ' False for both flags.
                                                If ExecuteCutorTrim(dvLastCuts(l)("Angle"), lastCutPosition, False, False, dvLastCuts(l)("Location"), dKerf) = False Then
                                                    If Stop_Button(0) Then
                                                        GoToEstop()
                                                        Exit Sub
                                                    Else
                                                        GoTo ExceptionRetryNew
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' Tracks the remaining part length after the cut. A lead bevel
                                    ' above 90 adds the angle cut length, minus the kerf and the
                                    ' stroke offset, plus the bevel adjustment. A lead bevel at or
                                    ' below 90 adds the adjustment plus the offset. A trailing
                                    ' bevel subtracts this row's LENGTH and kerf; for example, 100
                                    ' minus 30 minus a kerf of 0.125 leaves 69.875. Any other
                                    ' location takes the master position itself.
                                    If dvLastCuts(l)("Location") = "BEVEL" Then
                                        If dvLastCuts(l)("StickEnd") = "LEAD" Then
                                            If dvLastCuts(l)("Angle") > 90 Then
                                                FabRun.CurrentPartLength = MASTER_POSITION(0) + (AngleCutAdd(dvLastCuts(l)("Angle"), FabRun.PartHeight, False) - AngleKerf(dvLastCuts(l)("Angle"), BevelKerf) + BevelAdjust(dvLastCuts(l)("Angle")) - YOffset(mBevelStroke))
                                            Else
                                                FabRun.CurrentPartLength = MASTER_POSITION(0) + BevelAdjust(dvLastCuts(l)("Angle")) + YOffset(mBevelStroke)
                                            End If
                                        Else
                                            FabRun.CurrentPartLength = FabRun.CurrentPartLength - Val(fgPatternDetails(fgPatternDetails.Row, "LENGTH")) - AngleKerf(dvLastCuts(l)("Angle"), BevelKerf)
                                        End If
                                    Else
                                        FabRun.CurrentPartLength = MASTER_POSITION(0)
                                    End If
                                    If dvLastCuts(l)("StickEnd") = "LEAD" Then
                                        'This is lead Miter
                                        If bHasMiter Then
                                            ' Moves the miter ahead to this row's trailing angle
                                            ' when the trailing end is a MITER and the angle lies
                                            ' strictly between the miter axis limits.
                                            If (fgPatternDetails(fgPatternDetails.Row, "TrailAngleType") = "MITER" AndAlso
                                                (Val(fgPatternDetails.Item(fgPatternDetails.Row, "TrailAngle")) > MinDim(mMiter))) And
                                                (Val(fgPatternDetails.Item(fgPatternDetails.Row, "TrailAngle")) < MaxDim(mMiter)) Then
                                                Y_UnattendedMove(mMiter, Val(fgPatternDetails.Item(fgPatternDetails.Row, "TrailAngle")), 0)
                                            End If

                                            ' On v1350, when the current cut's location differs
                                            ' from the trailing end's type, the heads are
                                            ' switched. A MITER trailing end jogs the bevel drive
                                            ' with 0, sets the bevel stroke to 1/8 and turns the
                                            ' bevel to 180. A BEVEL trailing end triggers the saw
                                            ' motor jog with False and moves the stroke to 1/8.
                                            If RhinoVersion = RV.v1350 AndAlso dvLastCuts(l)("Location") <> fgPatternDetails(fgPatternDetails.Row, "TrailAngleType") Then
                                                If fgPatternDetails(fgPatternDetails.Row, "TrailAngleType") = "MITER" Then
                                                    SMJog(mBevelDrive, 0)
                                                    SMMove(1 / 8, mBevelStroke, False, False, 0, False)
                                                    Y_UnattendedMove(mBevel, 180, 0)
                                                ElseIf fgPatternDetails(fgPatternDetails.Row, "TrailAngleType") = "BEVEL" Then
                                                    YasTriggerJog(SAW_MOTOR, False)
                                                    Y_UnattendedMove(mStroke, 1 / 8, 0)
                                                End If
                                            End If

                                            ' For a lead cut under bBackcut that is not a trim,
                                            ' the part is removed and the drop is managed only
                                            ' when i is the second-to-last view index; the next
                                            ' record is then selected and the stop flag cleared.
                                            If bBackcut And dvLastCuts(l)("Type") <> "TRIM" Then
                                                If RemovePart(OutfeedCuts) = False Then
                                                    If Stop_Button(0) Then
                                                        GoToEstop()
                                                        Exit Sub
                                                    Else
                                                        GoTo ExceptionRetryNew
                                                    End If
                                                End If

                                                If i = dvFabList.Count - 2 Then
                                                    If ManageDrop(True, True, 0, dvLastCuts(l)("Angle"), dvLastCuts(l)("Location")) = False Then
                                                        If Stop_Button(0) Then
                                                            GoToEstop()
                                                            Exit Sub
                                                        Else
                                                            GoTo ExceptionRetryNew
                                                        End If
                                                    End If
                                                End If
                                                btnNextRecord_Click(Nothing, Nothing)
                                                Stop_Button(0) = False
                                            Else
                                                ' Otherwise, on any grid row but the first, the
                                                ' small-part prompt follows the same direction test
                                                ' as the lead cut call. Feeding right to left, a
                                                ' BEVEL lead type does nothing.
                                                If fgPatternDetails.Row <> 1 Then
                                                    If FEED_LEFT_TO_RIGHT Then
                                                        If Val(fgPatternDetails(fgPatternDetails.Row - 1, "TrailAngle")) - Val(fgPatternDetails(fgPatternDetails.Row, "LeadAngle")) < 0.001 Then
                                                            SMMove(MinDim(mStroke) + 0.125, mStroke, False, False, 0, False)
                                                            TurnOnOutput(GREEN_LIGHT)
                                                            If Not bTestRun Then Call OPTMSG("REMOVE SMALL PART", False)
                                                            TurnOffOutput(GREEN_LIGHT)
                                                        End If
                                                    Else
                                                        If Val(fgPatternDetails(fgPatternDetails.Row - 1, "TrailAngle")) - Val(fgPatternDetails(fgPatternDetails.Row, "LeadAngle")) > 0.001 Then
                                                            If fgPatternDetails(fgPatternDetails.Row, "LeadAngleType") = "BEVEL" Then

                                                            Else
                                                                SMMove(MinDim(mStroke) + 0.125, mStroke, False, False, 0, False)
                                                                TurnOnOutput(GREEN_LIGHT)
                                                                If Not bTestRun Then Call OPTMSG("REMOVE SMALL PART", False)
                                                                TurnOffOutput(GREEN_LIGHT)
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Else
                                        'This is a trail Miter
                                        If bHasMiter Then
                                            ' For a trail cut, the miter moves ahead to the next
                                            ' grid row's lead angle when a next row exists and
                                            ' this cut is a MITER. The lower bound is checked
                                            ' against that row's LeadAngle and the upper bound
                                            ' against its TrailAngle.
                                            If fgPatternDetails.Row + 1 <> fgPatternDetails.Rows.Count Then
                                                If (dvLastCuts(l)("Location") = "MITER" AndAlso
                                                    (Val(fgPatternDetails.Item(fgPatternDetails.Row + 1, "LeadAngle")) > MinDim(mMiter))) And
                                                    (Val(fgPatternDetails.Item(fgPatternDetails.Row + 1, "TrailAngle")) < MaxDim(mMiter)) Then
                                                    Y_UnattendedMove(mMiter, Val(fgPatternDetails.Item(fgPatternDetails.Row + 1, "LeadAngle")), 0)
                                                End If

                                                ' On v1350, when this cut's location differs from
                                                ' the next row's lead type, the heads are switched:
                                                ' after a MITER cut the bevel side is set up as at
                                                ' the lead end, and after a BEVEL cut the saw motor
                                                ' is jogged with 0 and the stroke is sent to 0.
                                                If RhinoVersion = RV.v1350 AndAlso dvLastCuts(l)("Location") <> fgPatternDetails(fgPatternDetails.Row + 1, "LeadAngleType") Then
                                                    If dvLastCuts(l)("Location") = "MITER" Then
                                                        SMJog(mBevelDrive, 0)
                                                        SMMove(1 / 8, mBevelStroke, False, False, 0, False)
                                                        Y_UnattendedMove(mBevel, 180, 0)
                                                    ElseIf dvLastCuts(l)("Location") = "BEVEL" Then
                                                        SMJog(SAW_MOTOR, 0)
                                                        Y_UnattendedMove(mStroke, 0, 0)
                                                    End If
                                                End If
                                            End If
                                        End If

                                        ' The part is removed after a trail cut unless bBackcut is
                                        ' set and the trail angle is not exactly 90. In that case
                                        ' only the last set manages the drop, and no record
                                        ' advance happens here.
                                        If Not bBackcut Or Val(fgPatternDetails(fgPatternDetails.Row, "TrailAngle")) = 90 Then
                                            If RemovePart(OutfeedCuts) = False Then
                                                If Stop_Button(0) Then
                                                    GoToEstop()
                                                    Exit Sub
                                                Else
                                                    GoTo ExceptionRetryNew
                                                End If
                                            End If

                                            If i = dvFabList.Count - 1 Then
                                                If ManageDrop(True, True, 0, dvLastCuts(l)("Angle"), dvLastCuts(l)("Location")) = False Then
                                                    If Stop_Button(0) Then
                                                        GoToEstop()
                                                        Exit Sub
                                                    Else
                                                        GoTo ExceptionRetryNew
                                                    End If
                                                End If
                                            Else
                                                btnNextRecord_Click(Nothing, Nothing)
                                                Stop_Button(0) = False
                                            End If
                                        Else
                                            If bBackcut And i = dvFabList.Count - 1 Then
                                                If ManageDrop(True, True, 0, dvLastCuts(l)("Angle"), dvLastCuts(l)("Location")) = False Then
                                                    If Stop_Button(0) Then
                                                        GoToEstop()
                                                        Exit Sub
                                                    Else
                                                        GoTo ExceptionRetryNew
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If


                                    ' Re-sorted by FabID before the lookup, so the Find calls that
                                    ' mark this cut finished locate its row.
                                    dvFabList.Sort = "FabID"
                                    dvFabList(dvFabList.Find(dvLastCuts(l)("FabID")))("EndTime") = Now.ToString("MM/dd/yyyy HH:mm:ss")
                                    dvFabList(dvFabList.Find(dvLastCuts(l)("FabID")))("IsComplete") = True
                                End If
                            Next
                        Else
                            ' With no cuts, the view is still switched to FabID, so both paths
                            ' leave dvFabList in the same sort before the drill phases.
                            dvFabList.Sort = "FabID"
                        End If


                        ' The threaded phase takes only rows with HasCollision = 0, filtered on
                        ' the Pusher Position value read from dvFabList(i) under the current FabID
                        ' sort.
                        dvTopDrills.RowFilter = "[Pusher Position] = " & dvFabList(i)("Pusher Position") & " AND Location = 'TOP' AND HasCollision = 0"
                        dvFrontDrills.RowFilter = "[Pusher Position] = " & dvFabList(i)("Pusher Position") & " AND Location = 'FRONT' AND HasCollision = 0"
                        dvBottomDrills.RowFilter = "[Pusher Position] = " & dvFabList(i)("Pusher Position") & " AND Location = 'BOTTOM' AND HasCollision = 0"
                        dvBackDrills.RowFilter = "[Pusher Position] = " & dvFabList(i)("Pusher Position") & " AND Location = 'BACK' AND HasCollision = 0"
                        ' The running flags are cleared here and set only for sides whose thread
                        ' is started, and the joins below read them.
                        bTopRunning = False
                        bFrontRunning = False
                        bBottomRunning = False
                        bBackRunning = False

                        ' t1 to t4 are appended after the pusher thread, so they take indexes 1 to
                        ' 4 in the order Top, Front, Bottom, Back.
                        t1.Name = "Top"
                        t2.Name = "Front"
                        t3.Name = "Bottom"
                        t4.Name = "Back"

                        FabThreads.Add(t1)
                        FabThreads.Add(t2)
                        FabThreads.Add(t3)
                        FabThreads.Add(t4)

                        ' Maps each drill output constant to its tool RPM, only for sides that
                        ' have rows in the threaded phase; DrillsON receives this map.
                        Dim Drills As New Dictionary(Of Integer, Integer)

                        If dvTopDrills IsNot Nothing AndAlso dvTopDrills.Count > 0 Then
                            Drills.Add(DRILL_TOP, tool(1).DrillRPM)
                        End If

                        If dvFrontDrills IsNot Nothing AndAlso dvFrontDrills.Count > 0 Then
                            Drills.Add(DRILL_FNT, tool(2).DrillRPM)
                        End If

                        If dvBottomDrills IsNot Nothing AndAlso dvBottomDrills.Count > 0 Then
                            Drills.Add(DRILL_BTM, tool(3).DrillRPM)
                        End If

                        If dvBackDrills IsNot Nothing AndAlso dvBackDrills.Count > 0 Then
                            Drills.Add(DRILL_BACK, tool(4).DrillRPM)
                        End If

                        ' Test runs leave the spindles off; the drill threads still start with
                        ' their views.
                        If Not bTestRun Then DrillsON(Drills)

                        frmCol = Application.OpenForms
                        For iForm As Short = 0 To frmCol.Count - 1
                            If frmCol(iForm).Name = frmOPTMSG.Name Or frmCol(iForm).Name = frmConveyorMSG.Name Then
                                frmCol(iForm).Close()
                            End If
                        Next

                        ' This thread runs at Highest priority while the side threads start, and
                        ' each thread receives its side's view as the Start argument. Every live
                        ' thread, including the pusher check thread, is then raised to Highest
                        ' before this thread drops back to Normal.
                        Thread.CurrentThread.Priority = ThreadPriority.Highest

                        If dvTopDrills IsNot Nothing AndAlso dvTopDrills.Count > 0 Then
                            FabThreads(1).IsBackground = True
                            bTopRunning = True
                            FabThreads(1).Start(dvTopDrills)
                        End If

                        If dvFrontDrills IsNot Nothing AndAlso dvFrontDrills.Count > 0 Then
                            FabThreads(2).IsBackground = True
                            bFrontRunning = True
                            FabThreads(2).Start(dvFrontDrills)
                        End If

                        If dvBottomDrills IsNot Nothing AndAlso dvBottomDrills.Count > 0 Then
                            FabThreads(3).IsBackground = True
                            bBottomRunning = True
                            FabThreads(3).Start(dvBottomDrills)
                        End If

                        If dvBackDrills IsNot Nothing AndAlso dvBackDrills.Count > 0 Then
                            FabThreads(4).IsBackground = True
                            bBackRunning = True
                            FabThreads(4).Start(dvBackDrills)
                        End If

                        For iThread As Integer = 0 To FabThreads.Count - 1
                            If FabThreads(iThread).IsAlive Then FabThreads(iThread).Priority = ThreadPriority.Highest
                        Next

                        Thread.CurrentThread.Priority = ThreadPriority.Normal

                        'Last cut was checked at the beginning, so those threads are not checked for collision below this line.

                        If bTopRunning Then
                            ' Joins run in the fixed order Top, Front, Bottom, Back, and each
                            ' waits for its side to finish. A side whose flag is set but whose
                            ' thread has already ended is only logged.
                            If FabThreads(1).IsAlive Then FabThreads(1).Join() 'TOP
                            sbPauseLog.Append("TOP Joined - " & Now.ToString("HH:mm:ss:fff")).AppendLine()
                        End If
                        If bFrontRunning Then
                            If FabThreads(2).IsAlive Then
                                FabThreads(2).Join() 'FRONT
                            End If
                            sbPauseLog.Append("FRONT Joined - " & Now.ToString("HH:mm:ss:fff")).AppendLine()
                        End If
                        If bBottomRunning Then
                            If FabThreads(3).IsAlive Then
                                FabThreads(3).Join() 'BOTTOM
                            End If
                            sbPauseLog.Append("BOTTOM Joined - " & Now.ToString("HH:mm:ss:fff")).AppendLine()

                        End If
                        If bBackRunning Then
                            If FabThreads(4).IsAlive Then
                                FabThreads(4).Join() 'BACK
                            End If
                            sbPauseLog.Append("BACK Joined - " & Now.ToString("HH:mm:ss:fff")).AppendLine()
                        End If

                        ' Both clamp outputs must be configured, meaning neither index is -1. If
                        ' either is on, both are turned off, followed by a 0.5 wait before the
                        ' serial phase.
                        If CLAMP_F_IN <> -1 And CLAMP_F_OUT <> -1 Then
                            If Output_Array(CLAMP_F_IN) Or Output_Array(CLAMP_F_OUT) Then
                                sbPauseLog.Append("Release Clamps- " & Now.ToString("HH:mm:ss:fff")).AppendLine()
                                TurnOffOutput(CLAMP_F_OUT)                                   'OPEN CLAMP
                                TurnOffOutput(CLAMP_F_IN)
                                Wait(0.5)
                            End If
                        End If

                        ' Stop, E-stop and halt are checked between the threaded and serial
                        ' phases, and a halt reruns the whole set.
                        If SMStop(0, False) Then
                            GoToEstop()
                            Exit Sub
                        End If
                        If Stop_Button(0) = True Then
                            GoToEstop()
                            Exit Sub
                        End If
                        If SystemHalt Then
                            GoTo ExceptionRetryNew
                        End If


                        ' Rows flagged with a collision run after all threads have joined, one
                        ' side at a time on this thread in the order Top, Front, Bottom, Back.
                        ' Each side's spindle is started with Drill_ON just before its run.
                        dvTopDrills.RowFilter = "[Pusher Position] = " & dvFabList(i)("Pusher Position") & " AND Location = 'TOP' AND HasCollision = 1"

                        If dvTopDrills.Count > 0 Then
                            Drill_ON(1, tool(1).DrillRPM)
                            RunTopFabs(dvTopDrills)
                        End If

                        dvFrontDrills.RowFilter = "[Pusher Position] = " & dvFabList(i)("Pusher Position") & " AND Location = 'FRONT' AND HasCollision = 1"

                        If dvFrontDrills.Count > 0 Then
                            Drill_ON(2, tool(2).DrillRPM)
                            RunFrontFabs(dvFrontDrills)
                        End If

                        dvBottomDrills.RowFilter = "[Pusher Position] = " & dvFabList(i)("Pusher Position") & " AND Location = 'BOTTOM' AND HasCollision = 1"

                        If dvBottomDrills.Count > 0 Then
                            Drill_ON(3, tool(3).DrillRPM)
                            RunBottomFabs(dvBottomDrills)
                        End If

                        dvBackDrills.RowFilter = "[Pusher Position] = " & dvFabList(i)("Pusher Position") & " AND Location = 'BACK' AND HasCollision = 1"

                        If dvBackDrills.Count > 0 Then
                            Drill_ON(4, tool(4).DrillRPM)
                            RunBackFabs(dvBackDrills)
                        End If

                        ' Outside test runs, DrillsON gets the same map again, the one built for
                        ' the threaded phase.
                        If Not bTestRun Then DrillsON(Drills)

                        ' Clamps are released again after the serial phase under the same
                        ' configured-outputs rule.
                        If CLAMP_F_IN <> -1 And CLAMP_F_OUT <> -1 Then
                            If Output_Array(CLAMP_F_IN) Or Output_Array(CLAMP_F_OUT) Then
                                sbPauseLog.Append("Release Clamps- " & Now.ToString("HH:mm:ss:fff")).AppendLine()
                                TurnOffOutput(CLAMP_F_OUT)                 'OPEN CLAMP
                                TurnOffOutput(CLAMP_F_IN)
                                Wait(0.5)
                            End If
                        End If

                        If Stop_Button(0) = True Then
                            GoToEstop()
                            Exit Sub
                        End If
                        If SystemHalt Then
                            GoTo ExceptionRetryNew
                        End If

                        ' Restores the descending position sort, so that dvFabList(i) in the
                        ' completion check and the next set again follows pusher order.
                        dvFabList.Sort = "[Pusher Position] DESC"

                        bFabRunning = False

                        ' A plain stop clears the halt, parks the drills and reruns the set. When
                        ' SMStop also reports true, a set stop flag or FabCancel ends in E-stop,
                        ' while a halt alone parks the drills and retries.
                        If Stop_Button(0) Then
                            'Is this coming up after a Stop or an Emergency Stop.
                            If Not SMStop(0, False) Then
                                'Just a stop, resume the fab.
                                SystemHalt = False
                                ParkDrills("")
                                GoTo ExceptionRetryNew
                            Else
                                If Stop_Button(0) = True Or FabCancel Then
                                    GoToEstop()
                                    Exit Sub
                                Else
                                    If SystemHalt Then
                                        SystemHalt = False
                                        ParkDrills("")
                                        GoTo ExceptionRetryNew
                                    End If
                                End If
                            End If
                        End If


                        'Before moving on to the next set, check to see if there are any unfinished fabs and continue with them
                        'before moving onto the next set.

                        sbPauseLog.Append("Check for incomplete fabs - " & Now.ToString("HH:mm:ss:fff")).AppendLine()

                        ' The completion check filters without HasCollision, so rows from both
                        ' drill phases are checked. Any row still not IsComplete sends the whole
                        ' set back to the retry point, where finished cuts are skipped but both
                        ' drill phases run again with the same views.
                        bHasUndone = False
                        dvTopDrills.RowFilter = "[Pusher Position] = " & dvFabList(i)("Pusher Position") & " AND Location = 'TOP'"
                        dvFrontDrills.RowFilter = "[Pusher Position] = " & dvFabList(i)("Pusher Position") & " AND Location = 'FRONT'"
                        dvBottomDrills.RowFilter = "[Pusher Position] = " & dvFabList(i)("Pusher Position") & " AND Location = 'BOTTOM'"
                        dvBackDrills.RowFilter = "[Pusher Position] = " & dvFabList(i)("Pusher Position") & " AND Location = 'BACK'"

                        For n As Integer = 0 To dvTopDrills.Count - 1
                            If dvTopDrills(n)("IsComplete") = False Then
                                'Stop internal loop and rerun section
                                GoTo ExceptionRetryNew
                            End If
                        Next

                        For n As Integer = 0 To dvFrontDrills.Count - 1
                            If dvFrontDrills(n)("IsComplete") = False Then
                                'Stop internal loop and rerun section
                                GoTo ExceptionRetryNew
                            End If
                        Next

                        For n As Integer = 0 To dvBottomDrills.Count - 1
                            If dvBottomDrills(n)("IsComplete") = False Then
                                'Stop internal loop and rerun section
                                GoTo ExceptionRetryNew
                            End If
                        Next

                        For n As Integer = 0 To dvBackDrills.Count - 1
                            If dvBackDrills(n)("IsComplete") = False Then
                                'Stop internal loop and rerun section
                                GoTo ExceptionRetryNew
                            End If
                        Next

                        ' In fab-only mode, the last set (either the final index or a scan that
                        ' reached the end of the list) releases all clamps and calls
                        ' RemovePart(0).
                        If FabOnly And (i = dvFabList.Count - 1 Or tpos = dvFabList.Count) Then
                            AllClampsOff()
                            RemovePart(0)
                        End If

                        sbPauseLog.Append("Fab Set Complete - " & Now.ToString("HH:mm:ss:fff")).AppendLine()
                    Next

                    ' After the last set of a pattern, the stop flag is cleared and the fab log is
                    ' saved with part, finish, order and batch. The motion log and the QC check
                    ' follow only when they are enabled.
                    Stop_Button(0) = False
                    SaveFabLog(dvFabList, FabRun.PartName, FabRun.Finish, FabRun.OrderName, FabRun.Batch)

                    If bMotionLog Then
                        SaveMotionLog()
                    End If

                    If bQCEnabled Then
                        QCCheck()
                    End If

                    ' When more patterns remain, the resume snapshot is cleared field by field and
                    ' then released. btnNextPattern_Click then loads the next pattern, with
                    ' "RUNNING" as the sender.
                    If k < Val(txtTotalPatterns.Text) Then
                        'Load next pattern and start fabbing again.
                        FabRun.EstopResume = False
                        EStopResume.CurrentPartLength = 0
                        EStopResume.dvFabList = Nothing
                        EStopResume.dvPatternDetails = Nothing
                        EStopResume.dvPatterns = Nothing
                        EStopResume.Finish = ""
                        EStopResume.iPatternDetailsID = -1
                        EStopResume.iPatternRow = -1
                        EStopResume.iPatternNumber = 0
                        EStopResume.OrderID = -1
                        EStopResume.PartName = ""
                        EStopResume = Nothing
                        btnNextPattern_Click("RUNNING", Nothing)
                    End If

                Next
            Next
            ' Leaves the outer loop after all passes; NextLayer is reached only by the GoTo jumps
            ' above.
            Exit Do


NextLayer:

        Loop
        ' End of run: every thread in the list is aborted, whether or not it is still running, and
        ' the list is cleared.
        bFabRunning = False

        For i As Integer = 0 To FabThreads.Count - 1
            FabThreads(i).Abort()
        Next
        FabThreads.Clear()

        ' The second status assignment replaces the first, so only the EMPTY MACHINE text is
        ' shown.
        MDR(0) = False
        lblStatus.Text = "PATTERN Complete"
        lblStatus.Text = "PATTERN COMPLETE -- EMPTY MACHINE "

        ' The resume snapshot fields are reset and FabRun.EstopResume is cleared, so the next
        ' start begins fresh instead of resuming.
        EStopResume.CurrentPartLength = 0
        EStopResume.dvFabList = Nothing
        EStopResume.dvPatternDetails = Nothing
        EStopResume.dvPatterns = Nothing
        EStopResume.Finish = ""
        EStopResume.iPatternDetailsID = -1
        EStopResume.iPatternRow = -1
        EStopResume.iPatternNumber = 0
        EStopResume.OrderID = -1
        EStopResume.PartName = ""

        FabRun.EstopResume = False

        ' A pressed stop outside demo mode halts all runs before any of the end-of-run motion
        ' below.
        If Stop_Button(0) And Not Demo Then
            Halt_ALL_Runs()
            GoToEstop()
            Exit Sub
        End If
        ' Without drills pull_drills_out is called; with a miter the stroke goes to 1/4 and the
        ' miter returns to 90.
        If Not bHasDrills Then pull_drills_out()
        If bHasMiter Then
            SMMove(1 / 4, mStroke, False, False, 0, False)
            Y_UnattendedMove(mMiter, 90, 0)
        End If
        ' A stop or cancel at this point still ends in E-stop, while a halt is simply cleared.
        If Stop_Button(0) Or FabCancel Then
            GoToEstop()
            Exit Sub
        ElseIf SystemHalt Then
            SystemHalt = False
        End If

        ' The pusher backs off to the stock size plus Backup. It uses dBackupVelocity when that
        ' exceeds 1 and otherwise 1.75 times the pusher velocity; for example, a velocity of 10
        ' gives 17.5.
        If dBackupVelocity > 1 Then
            SMMove(Val(txtStockSize.Text) + Backup, mPusher, False, False, dBackupVelocity, False)
        Else
            SMMove(Val(txtStockSize.Text) + Backup, mPusher, False, False, Vel(mPusher) * 1.75, False)
        End If

        ' Returns the UI and loader state to idle: the yellow light goes off, START turns red,
        ' mill size can be changed again and both loader flags are cleared.
        TurnOffOutput(YELLOW_LIGHT)
        btnStart.BackColor = Color.Red
        btnStart.Text = "START"
        btnChangeMillSize.Enabled = True
        LOADER_TURNED_ON = False
        AUTO_LOADER_LOADED = False

        ' A last stop check comes before GET_NEXT_PART_TO_CUT, so a stop pressed during the backup
        ' move skips fetching the next part.
        If Stop_Button(0) And Not Demo Then
            Halt_ALL_Runs()
            GoToEstop()
            Exit Sub
        Else
            GET_NEXT_PART_TO_CUT(0)
        End If

        ' Reached only on a normal finish; every earlier exit leaves bEngineRunning as it was.
        bEngineRunning = False

        Exit Sub

' Shows the error description through SafelyDisplayError and leaves the method with no motion or
' flag cleanup.
ERR_RTN:

        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume

    End Sub

End Class
