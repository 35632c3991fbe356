Imports C1.Win.C1FlexGrid
Imports System.Threading

Partial Public Class ctlFab6FabJob
    Inherits BaseUC

    '******************************************************************************************************************
    '   -this is the main loop.  When resuming a half finished job it will cycle multiple times.
    '******************************************************************************************************************
    Public Sub SingleThreadEngine()

        ' Any runtime error shows its message and leaves the sub without further motion commands.
        On Error GoTo ErrHandler

        Dim CURR_POS As Single
        Dim Velocity As Single
        Dim InnerForLoop As Integer, OuterForLoop As Integer, pPercent As Integer
        Dim CurrentFeedPos As Single
        Dim Feed As Boolean, Retract As Boolean
        Dim bLeaveLoaderOn As Boolean
        Dim ManageDropComplete As Boolean
        Dim sCutShape As String
        Dim dvProfileCuts, dvTopDrills, dvFrontDrills, dvBottomDrills, dvBackDrills As DataView   'create dataview required for cutting profile
        Dim RowFilter As String
        Dim heightColIndex As Integer
        Dim lastrow, dRow As Integer
        Dim drv As DataRowView
        Dim Watch As New Stopwatch()
        Dim bReady As Boolean

        ManageDropComplete = False

FilterAndCheckForDrills:
        ' A halt is cleared on each pass, including the passes that jump back here after drills
        ' are parked.
        If SystemHalt = True Then SystemHalt = False
        If CurScreen <> ShowScreenTypes.Fab6FabJob Then Exit Sub

        'ParkUnusedDrills always returns TRUE if no drill,  FALSE if drills just parked.
        If bHasDrills Then
            ' FALSE means drills were just parked; a halt during parking repeats the check instead
            ' of going on.
            If ParkUnusedDrills = False Then
                If Stop_Button(0) = True Then
                    GoToEstop()
                    Exit Sub
                End If
                'when drill parking doesn't complete because estop pressed,
                If SystemHalt = True Then GoTo FilterAndCheckForDrills
            End If
        End If    'check to see if drills need to be parked

        heightColIndex = 0
        Dim dPartDepth As Single
        dPartDepth = PID_TPS.GetPartDepth(FabRun.PartName)

        ' -1 means no part depth was found, so the job stops before any motion.
        If dPartDepth = -1 Then
            GoToEstop()
            Exit Sub
        End If

        ClearAllEyes()                          'clear all eyes

        bEngineRunning = True

        ' Slow moves use a fraction of the pusher home velocity; e.g. a home velocity of 10 gives
        ' 2 on v950 and 3.33 on other versions.
        If RhinoVersion = RV.v950 Then
            SlowMoveVelocity = Math.Round(Home_Velocity(mPusher) / 5, 2)
        Else

            SlowMoveVelocity = Math.Round(Home_Velocity(mPusher) / 3, 2)
        End If
        '================================THIS IS WHERE RUN QTY STARTS====================================
        'outer loop: repeats pattern [iTestRunQty] number of times
        For OuterForLoop = 1 To iTestRunQty
            ' Patterns are counted from the current pattern number, so a resumed job starts where
            ' it stopped.
            For iPattern As Integer = Val(txtCurrentPattern.Text) To txtTotalPatterns.Text
                'inner loop: repeats through each branch in pattern starting at active row # in fgPatternDetails grid
                'all data has been selected & sorted ready to be used.
                If Not GetFabListAndLoad(bLeaveLoaderOn) Then
                    GoToEstop()
                    Exit Sub
                End If
                ' Feed and retract start false for each pattern and are set again on estop.
                Retract = False
                Feed = False   'set in estop also

                Dim selRange As C1.Win.C1FlexGrid.CellRange
                Dim rowStart As Integer
                Dim rowEnd As Integer

                'REQUIRES RECTANGLES FIRST AND THEN ANGLE CUTS
                dvFabList.Sort = "Type"
                Dim drs() As DataRowView = dvFabList.FindRows("RECTANGLE")
                '%%%%%%%%%%%%%%%%%%loads miter defaults before first length cut%%%%%%%%%%%%%%%%%%%%%%%%%
                Load_Defaults()
                'REQUIRES ORDER BE FROM RIGHT TO LEFT FOR NOTCHES TO WORK PROPERLY%%%%%%%%%%%%%

                dvFabList.Sort = "[Pusher Position] DESC"

                Dim index As Integer
                ' Every feed move is the distance from CurrentFeedPos, the position of the last
                ' cut, to the new target; e.g. 100 to 60 moves 40. Before the first cut it is the
                ' stick as loaded, its lead end at the in eye, from which the trim feeds.
                CurrentFeedPos = Val(txtStockSize.Text) + Eye_to_SawOUT
                ' View row 0 is never cut here, and a row within 0.001 of the current feed
                ' position is skipped as already at the saw.
                For SubForLoop As Integer = 1 To dvFabList.Count - 1
                    If Math.Abs(CurrentFeedPos - dvFabList.Item(SubForLoop)("Pusher Position")) < 0.001 Then Continue For

CheckPendingCut:
                    ' A jump back here can come while the view is sorted by FabID.
                    dvFabList.Sort = "[Pusher Position] DESC"
                    If SystemHalt = True Then SystemHalt = False      'reset halt cause
                    If FabCancel = True Then GoTo ToMainMenu

                    ' The filter is built from the pusher position value as text, so rows match
                    ' only on exactly equal positions.
                    dvProfileCuts = New DataView(dvFabList.Table, "([Pusher Position] = " & dvFabList.Item(SubForLoop)("Pusher Position") & ") AND " & "(TYPE = 'CUT'" & " OR " & "TYPE = 'TRIM'" & ")", "YShift DESC, XPosition", DataViewRowState.CurrentRows)

                    dvTopDrills = New DataView(dvFabList.Table, "[Pusher Position] = " & dvFabList.Item(SubForLoop)("Pusher Position") & " AND Location = 'TOP'", "ZPosition DESC, YShift DESC, XPosition, DrillDepth", DataViewRowState.CurrentRows)
                    dvFrontDrills = New DataView(dvFabList.Table, "[Pusher Position] = " & dvFabList.Item(SubForLoop)("Pusher Position") & " AND Location = 'FRONT'", " XPosition DESC, YShift DESC, ZPosition, DrillDepth", DataViewRowState.CurrentRows)
                    dvBottomDrills = New DataView(dvFabList.Table, "[Pusher Position] = " & dvFabList.Item(SubForLoop)("Pusher Position") & " AND Location = 'BOTTOM'", "ZPosition, YShift DESC, XPosition, DrillDepth", DataViewRowState.CurrentRows)
                    dvBackDrills = New DataView(dvFabList.Table, "[Pusher Position] = " & dvFabList.Item(SubForLoop)("Pusher Position") & " AND Location = 'BACK'", "XPosition, YShift DESC, ZPosition, DrillDepth", DataViewRowState.CurrentRows)


                    If dvProfileCuts.Count > 0 Then
                    Else
                    End If

                    ' lastrow ends one past the last row at this position, or at Count; the Exit
                    ' While stops it before it reads past the end.
                    lastrow = SubForLoop
                    While dvFabList.Item(lastrow)("Pusher Position") = dvFabList.Item(SubForLoop)("Pusher Position")
                        lastrow += 1
                        If lastrow = dvFabList.Count Then Exit While
                    End While


                    ' Grid rows are one higher than view rows here; e.g. rows 3 to 5 share a
                    ' position, lastrow becomes 6, and grid rows 4 to 6 are selected.
                    selRange.r1 = SubForLoop + 1
                    selRange.r2 = lastrow
                    fgFabList.Select(selRange)
                    ' The loop runs on the UI thread, so DoEvents lets the grid selection repaint
                    ' before the machine moves.
                    My.Application.DoEvents()

                    ' The target is stored before the move, so the move distance and the drop
                    ' checks below use the new position.
                    MASTER_POSITION(0) = dvFabList.Item(SubForLoop)("Pusher Position")
                    BackUpMove = 0
                    bPusherInPosition = False
                    bFabRunning = True               'because estop goes to make stick
                    '################PLUNGER ADJUSTMENT STARTS ZERO FOR EVERY STICK######################
                    PlungerAdjustment = 0
                    bPlunged = False

                    If dvProfileCuts.Count > 0 Then

                        For InnerForLoop = 0 To dvProfileCuts.Count - 1
                            ' Rows already marked complete are skipped, so a pass repeated after a
                            ' halt or resume only runs the cuts still open.
                            If dvProfileCuts.Item(InnerForLoop)("IsComplete") = True Then Continue For
                            If SMStop(0, False) Then
                                GoToEstop()
                                Exit Sub
                            End If
                            If Stop_Button(0) Then
                                GoToEstop()
                                Exit Sub
                            End If
                            ' A halt rebuilds the views for the same position and carries on with
                            ' the cuts still open.
                            If SystemHalt = True Then GoTo CheckPendingCut        'either end every thing or go back to top of sub

                            ' Find works only on the current sort key, so the view is sorted by
                            ' FabID before it looks up the row.
                            dvFabList.Sort = "FabID"
                            dRow = dvFabList.Find(NullCheckLong(dvProfileCuts.Item(InnerForLoop)("FabID")))

                            drv = dvFabList.Item(dRow)

                            drv("StartTime") = Now.ToString("MM/dd/yyyy HH:mm:ss")

                            If dvProfileCuts.Item(InnerForLoop)("Type") = "TRIM" Then
                                ' The trim feed is stock size minus the target plus Eye_to_SawOUT;
                                ' e.g. 240 - 200 + 5 = 45.
                                SMMove(Val(txtStockSize.Text) - MASTER_POSITION(0) + Eye_to_SawOUT, mPusher, False, False, 0, False)
                                If FabCancel = True Then GoTo ToMainMenu
                                FireSawOut()
                                SET_HOME()
                                CurrentFeedPos = MASTER_POSITION(0)

                            Else

                                sCutShape = NullCheckStr(fgPatternDetails(fgPatternDetails.Row, "Remarks"))
                                If sCutShape <> "" Then
                                    FabNotches(sCutShape, MASTER_POSITION(0), Val(txtStockSize.Text))
                                End If
                                'will the notch allow this length cut?
                                If MASTER_POSITION(0) < Saw_Spacing Then
                                    If SMStop(0, False) Then
                                        GoToEstop()
                                        Exit Sub
                                    End If

                                    SMMove(CurrentFeedPos - MASTER_POSITION(0) - Saw_Spacing, mPusher, False, False, 0, False)
                                    If FabCancel = True Then GoTo ToMainMenu

                                    If SMStop(0, False) Then
                                        GoToEstop()
                                        Exit Sub
                                    End If

                                    FireSawIn()

                                    If SMStop(0, False) Then
                                        GoToEstop()
                                        Exit Sub
                                    End If

                                    SET_HOME()

                                    SMMove(Saw_Spacing, mPusher, False, False, 0, True)
                                    If FabCancel = True Then GoTo ToMainMenu
                                    CurrentFeedPos = MASTER_POSITION(0)

                                Else
                                    If SMStop(0, False) Then
                                        GoToEstop()
                                        Exit Sub
                                    End If
                                    SMMove(CurrentFeedPos - MASTER_POSITION(0), mPusher, False, False, 0, False)
                                    If FabCancel = True Then GoTo ToMainMenu

                                    If SMStop(0, False) Then
                                        GoToEstop()
                                        Exit Sub
                                    End If
                                    FireSawOut()
                                    If SMStop(0, False) Then
                                        GoToEstop()
                                        Exit Sub
                                    End If

                                    SET_HOME()
                                    CurrentFeedPos = MASTER_POSITION(0)


                                End If     'for length < Saw_Spacing
                            End If

                            ' GoToEstop reads this length to decide whether to save resume data
                            ' and where to place the new Load Stick row.
                            FabRun.CurrentPartLength = MASTER_POSITION(0)

                            If dvProfileCuts.Item(InnerForLoop)("StickEnd") = "LEAD" Then
                                If bHasMiter = True Then
                                    ' The miter moves only for an angle strictly between MinDim
                                    ' and MaxDim; any other angle leaves the miter where it is.
                                    If Val(fgPatternDetails(fgPatternDetails.Row, "TrailAngle")) > MinDim(mMiter) And Val(fgPatternDetails(fgPatternDetails.Row, "TrailAngle")) < MaxDim(mMiter) Then

                                        Y_UnattendedMove(mMiter, Val(fgPatternDetails(fgPatternDetails.Row, "TrailAngle")), 0)
                                    End If      'in miter range
                                    If bBackcut = True And dvProfileCuts.Item(InnerForLoop)("Type") <> "TRIM" Then
                                        'begin backcut
                                        If Not RemovePart(OutfeedCuts) Then
                                            If Stop_Button(0) Then
                                                GoToEstop()
                                                Exit Sub
                                            End If
                                            GoTo CheckPendingCut
                                        End If
                                        'if this is the last lead angle then workpiece is not dropped by machine by not rotating the 
                                        'material rotator.  Workpiece is dropped manually by operator
                                        If SubForLoop = dvFabList.Count - 2 Then

                                            If Not ManageDrop(True, True, 0, dvProfileCuts.Item(InnerForLoop)("Angle"), dvProfileCuts.Item(InnerForLoop)("Location")) Then

                                                If Stop_Button(0) Then
                                                    GoToEstop()
                                                    Exit Sub
                                                End If
                                                GoTo CheckPendingCut
                                            End If
                                        End If
                                        btnNextRecord_Click(Nothing, Nothing)
                                        Stop_Button(0) = False
                                    Else        'ELSE IF BACK CUT IS FALSE
                                        If fgPatternDetails.Row <> 1 Then
                                            If FEED_LEFT_TO_RIGHT Then

                                            Else

                                            End If
                                        End If
                                    End If     'if this is trail or lead angle
                                End If     'has miter
                            Else

                                If bHasMiter = True Then
                                    ' The last pattern detail row has no next row, so no lead
                                    ' angle is set up after it.
                                    If fgPatternDetails.Row + 1 <> fgPatternDetails.Rows.Count Then         'no last angle processed on last line
                                        If Val(fgPatternDetails(fgPatternDetails.Row + 1, "LeadAngle")) > MinDim(mMiter) And Val(fgPatternDetails(fgPatternDetails.Row + 1, "LeadAngle")) < MaxDim(mMiter) Then
                                            Y_UnattendedMove(mMiter, Val(fgPatternDetails(fgPatternDetails.Row + 1, "LeadAngle")), 0)
                                        End If     'in miter range
                                    End If     'IS LAST LEAD ANGLE
                                End If     'HAS MITER

                                ' The part is removed here when there is no backcut or the trail
                                ' angle is 90; angled backcuts are removed on the lead end
                                ' instead.
                                If bBackcut = False Or Val(fgPatternDetails(fgPatternDetails.Row, "TrailAngle")) = 90 Then

                                    If Not RemovePart(OutfeedCuts) Then
                                        If Stop_Button(0) Then
                                            GoToEstop()
                                            Exit Sub
                                        Else
                                            GoTo CheckPendingCut
                                        End If
                                    End If
                                    'if this is the last lead angle then workpiece is not dropped by machine by not rotating the 
                                    'material rotator.  Workpiece is dropped manually by operator
                                    If SubForLoop = dvFabList.Count - 1 Then

                                        If Not ManageDrop(True, True, 0, dvProfileCuts.Item(InnerForLoop)("Angle"), dvProfileCuts.Item(InnerForLoop)("Location")) Then

                                            If Stop_Button(0) Then
                                                GoToEstop()
                                                Exit Sub
                                            Else
                                                GoTo CheckPendingCut
                                            End If
                                        End If
                                    Else
                                        btnNextRecord_Click(Nothing, Nothing)
                                        Stop_Button(0) = False
                                    End If      'if last angle then drop stick if param set
                                Else
                                    'backcuts true and angle is not 90
                                    If bBackcut = True And SubForLoop = dvFabList.Count - 1 Then

                                        If Not ManageDrop(True, True, 0, dvProfileCuts.Item(InnerForLoop)("Angle"), dvProfileCuts.Item(InnerForLoop)("Location")) Then

                                            If Stop_Button(0) Then
                                                GoToEstop()
                                                Exit Sub
                                            Else
                                                GoTo CheckPendingCut
                                            End If
                                        End If

                                    Else

                                    End If
                                End If      'if backcut and angle = 90
                            End If    'if last angle/lead angle
                            dvFabList.Sort = "FabID"
                            dRow = dvFabList.Find(dvProfileCuts.Item(InnerForLoop)("FabID"))
                            drv = dvFabList.Item(dRow)
                            drv("EndTime") = Now.ToString("MM/dd/yyyy HH:mm:ss")

                            ' IsComplete is set only after the cut, removal and drop steps
                            ' succeed; a halt before this leaves the row open, so it is cut again
                            ' on the next pass.
                            dvFabList.Item(dvFabList.Find(dvProfileCuts.Item(InnerForLoop)("FabID")))("IsComplete") = True

                        Next   'increments through each gain on profile

                    Else
                        ' A position with fabs only is fed to as a cut is; no cut sets home here,
                        ' so CurrentFeedPos stays at the last cut.
                        SMMove(CurrentFeedPos - MASTER_POSITION(0), mPusher, False, False, 0, False)
                        'go to next angle or length
                        dvFabList.Sort = "FabID"

                    End If
                    ' The faces drill after this position's cuts, as in SmarterFab_Engine2, while
                    ' dvFabList is in the FabID order UpdateFabLog finds their rows by.
                    RunTopFabs(dvTopDrills)
                    RunFrontFabs(dvFrontDrills)
                    RunBottomFabs(dvBottomDrills)
                    RunBackFabs(dvBackDrills)
                    ' A stop goes to estop and ends the run, as in SmarterFab_Engine2; a halt
                    ' reruns this position.
                    If Stop_Button(0) Then
                        GoToEstop()
                        Exit Sub
                    End If
                    If SystemHalt = True Then GoTo CheckPendingCut        'if system halt either quit program or continue on current stick

                    ' SubForLoop indexes the view in this order, so the sort is set back after the
                    ' FabID lookups above.
                    dvFabList.Sort = "[Pusher Position] DESC"

                    bFabRunning = False
                    If Stop_Button(0) Then
                        If Not SMStop(0, False) Then
                            SystemHalt = False
                            ParkDrills("")
                        Else
                            If Stop_Button(0) = True Or FabCancel = True Then
                                GoToEstop()
                                Exit Sub
                            End If
                            If SystemHalt = True Then
                                SystemHalt = False
                                ParkDrills("")
                            Else
                                Continue For  'because SMSTOP was not completed by estop or main menu
                            End If

                        End If   'if smstop not false then bypass
                    Else
                        'if not estop then do the following
                        Continue For  'if stop button is not selected then
                    End If
                    ' Only the stop and halt paths reach this line, and they rerun the current
                    ' position.
                    GoTo CheckPendingCut
                Next 'inner for loop

                Stop_Button(0) = False
                SaveFabLog(dvFabList, FabRun.PartName, FabRun.Finish, FabRun.OrderName, FabRun.Batch)
                If bMotionLog Then
                    SaveMotionLog()
                End If
                ' The next pattern is loaded only while more patterns remain.
                If iPattern < Val(txtTotalPatterns.Text) Then btnNextPattern_Click("RUNNING", Nothing)

            Next
        Next 'runqty loop

        bFabRunning = False
        '
        'kill all MDR threads that are running
        '
        For iThread As Integer = 0 To FabThreads.Count - 1
            FabThreads.Item(iThread).Abort()
        Next
        FabThreads.Clear()

        '----------------------------------
        '   GO HOME
        '----------------------------------
        MDR(0) = False                                                'disables automatic loading of material
        lblStatus.Text = "PATTERN Complete"
        lblStatus.Text = "PATTERN COMPLETE -- EMPTY MACHINE "        'Evaluate machine conditions and move to starting positions 

        '*********************DROP FINAL PARTS AND PULL OUT DRILLS*************************************
        '   REMOVE DRILLS
        '-----------------------------------------------------
        '                       this also removes the part
        '-----------------------------------------------------
        If Stop_Button(0) = True And Demo = False Then
            Halt_ALL_Runs()
            GoToEstop()
            Exit Sub
        End If

        If bHasDrills Then
            pull_drills_out()
        End If
        If bHasMiter Then                   'IF THERE IS A MITER
            SMMove(0.25, mStroke, False, False, 0, False)
        End If      'IF THERE IS A MITER

        '   IF FIRST TIME THROUGH THEN SHOULD BE AUTO LOADER
        '   THIS IS CALLED FROM INITIALIZE BUTTON

        If Stop_Button(0) Or FabCancel = True Then
            GoToEstop()
            Exit Sub
        End If
        If SystemHalt = True Then SystemHalt = False        'Reset system halt

        'Need to set pusher so that it doesn't hit the fence on the fab machine
        MASTER_POSITION(0) = Val(txtStockSize.Text) + Backup
        Y_UnattendedMove(mPusher, MASTER_POSITION(0), dBackupVelocity)

        btnStart.BackColor = Color.Red
        btnStart.Text = "START"           'change start background color from green to red
        btnChangeMillSize.Enabled = True 'unlock material setup ability
        LOADER_TURNED_ON = False
        AUTO_LOADER_LOADED = False


        '   DROPS REMAINING PARTS INTO COLD STORAGE FROM THE FENCE AREA

        If Stop_Button(0) = True And Demo = False Then
            Halt_ALL_Runs()
            GoToEstop()
            Exit Sub
        End If

        GET_NEXT_PART_TO_CUT(0)

        bEngineRunning = False

        Exit Sub


ToMainMenu:
        '====================================================
        '               goto Main Menu
        '====================================================
        MDR(0) = False
        bFabRunning = False
        For iThread As Integer = 0 To FabThreads.Count - 1
            FabThreads.Item(iThread).Abort()
        Next
        FabThreads.Clear()
        '   LOG FAB DATA
        SaveFabLog(dvFabList, FabRun.PartName, FabRun.Finish, FabRun.OrderName, FabRun.Batch)
        If bMotionLog Then
            SaveMotionLog()
        End If

        ' The loader flag mirrors whether the loader is on, so the next start knows a stick is
        ' waiting.
        AUTO_LOADER_LOADED = False
        If LOADER_TURNED_ON Then
            AUTO_LOADER_LOADED = True
        End If
        TurnOffOutput(DUST)      'turn off dust collection now that stick is cut

        ' With FabOnly and no stop or cancel the control stays on this screen; otherwise it
        ' returns to the main menu.
        If FabOnly = True Then bReady = True
        If Stop_Button(0) = True Or FabCancel = True Or bReady = False Then
            Return_to_main_Click()
        Else
            Exit Sub
        End If
        Exit Sub

ErrHandler:
        SafelyDisplayError(Err.Description, "")

        Exit Sub
        Resume
    End Sub


    Public Sub GoToEstop()
        On Error GoTo ErrHandler

        Dim iRow As Integer
        Dim arListOfRows As New ArrayList
        Dim drv As DataRowView
        Dim i As Integer
        ' The saw and bevel drive stop jogging first, before any logging or resume work.
        YasTriggerJog(SAW_MOTOR, False)
        YasTriggerJog(mBevelDrive, False)
        DiagnosticLog()                                  'log pown info

        MDR(0) = False
        TurnOffOutput(YELLOW_LIGHT)           'Light

        bFabRunning = False
        For i = 0 To FabThreads.Count - 1
            FabThreads.Item(i).Abort()
        Next
        FabThreads.Clear()
        '   LOG FAB DATA
        SaveFabLog(dvFabList, FabRun.PartName, FabRun.Finish, FabRun.OrderName, FabRun.Batch)
        If bMotionLog Then
            SaveMotionLog()
        End If


        If txtCurrentPattern.Text <> "" Then
            ' Resume data is kept only when the current part is longer than 24 and the list has
            ' more than one row; otherwise nothing is stored for resuming.
            If FabRun.CurrentPartLength > 24 AndAlso dvFabList.Count > 1 Then
                'creates a dataview of all parts of the current pattern with IsComplete = True and stores it in EstopResume

                'need to set up current pattern and row that must continue to process
                EStopResume.iPatternNumber = txtCurrentPattern.Text
                EStopResume.iPatternDetailsID = fgPatternDetails(fgPatternDetails.Row, "PKey")
                EStopResume.iPatternRow = fgPatternDetails.Row
                EStopResume.OrderID = FabRun.OrderID
                EStopResume.PartName = FabRun.PartName
                EStopResume.Finish = FabRun.Finish
                EStopResume.CurrentPartLength = FabRun.CurrentPartLength
                EStopResume.dvPatterns = New DataView(dvPatterns.Table, "", "", DataViewRowState.CurrentRows)
                EStopResume.dvPatternDetails = New DataView(dvPatternDetails.Table, "", "", DataViewRowState.CurrentRows)
                ' Completed rows and the old Load Stick row are dropped, so the resume list holds
                ' only the cuts still to be made.
                For iRow = 0 To dvFabList.Count - 1
                    If dvFabList.Item(iRow)("IsComplete") = True Then
                        arListOfRows.Add(iRow)
                    ElseIf dvFabList.Item(iRow)("Type") = "Load Stick" Then
                        arListOfRows.Add(iRow)
                    End If
                Next
                ' Rows are deleted from the highest index down so that each deletion does not
                ' shift the rows still waiting to be deleted.
                arListOfRows.Reverse()      'needs to be done in reverse order as when each record is removed then the remaining records shift up one.
                For i = 0 To arListOfRows.Count - 1
                    dvFabList.Delete(arListOfRows.Item(i))
                Next
                EStopResume.dvFabList = New DataView(dvFabList.Table, "", "[Pusher Position] DESC", DataViewRowState.CurrentRows)
                drv = EStopResume.dvFabList.AddNew
                ' The new Load Stick row sits at the current part length plus Backup, rounded to 3
                ' places; e.g. 100.5 with Backup 6 gives 106.5.
                drv("Pusher Position") = NullCheckNum(FabRun.CurrentPartLength + Backup, 3)
                drv("Type") = "Load Stick"
                drv.EndEdit()

            End If
        End If 'not in a pattern

        AUTO_LOADER_LOADED = False
        If LOADER_TURNED_ON Then
            AUTO_LOADER_LOADED = True
        End If
        TurnOffOutput(DUST)      'turn off dust collection now that stick is cut
        Return_to_main_Click()
        Exit Sub

ErrHandler:
        SafelyDisplayError(Err.Description, "")

        Exit Sub
        Resume

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The pusher position is shown to 3 decimal places on each tick.
        txtPusherPosition.Text = NullCheckNum(SMPosition(mPusher, False), 3)
    End Sub

    'Paints the entire piece green, paints the box at the Row cursor's number blue,
    'and paints every other box silver.
    Private Sub ShowCurrentPiece(ByVal tlpExtrusion As TableLayoutPanel)
        If Not FEED_LEFT_TO_RIGHT Then
            If tlpExtrusion.Controls.Count > 0 Then
                ' Right to left: the current row is blue, lower rows silver, higher rows green;
                ' e.g. with 6 controls and Row 2, 1 is silver, 2 is blue, and 3 and 4 are green.
                tlpExtrusion.Controls.Item(fgPatternDetails.Row).BackColor = Color.Blue
                ' The first and last controls are never recolored.
                For iCtl As Integer = 1 To tlpExtrusion.Controls.Count - 2
                    If iCtl < fgPatternDetails.Row Then
                        tlpExtrusion.Controls.Item(iCtl).BackColor = Color.Silver
                    ElseIf iCtl = fgPatternDetails.Row Then
                    Else
                        tlpExtrusion.Controls.Item(iCtl).BackColor = Color.Green
                    End If
                Next
            End If
        Else
            If tlpExtrusion.Controls.Count > 0 Then
                For iCtl As Integer = 1 To tlpExtrusion.Controls.Count - 2
                    ' Left to right the order is mirrored: the control with iCtl + Row = Count - 1
                    ' is blue; e.g. with 6 controls and Row 2, 3 is blue, 1 and 2 are green, and 4
                    ' is silver.
                    If (iCtl + fgPatternDetails.Row) = tlpExtrusion.Controls.Count - 1 Then
                        tlpExtrusion.Controls.Item(iCtl).BackColor = Color.Blue
                    ElseIf (iCtl + fgPatternDetails.Row) < tlpExtrusion.Controls.Count - 1 Then
                        tlpExtrusion.Controls.Item(iCtl).BackColor = Color.Green
                    ElseIf (iCtl + fgPatternDetails.Row) > tlpExtrusion.Controls.Count - 1 Then
                        tlpExtrusion.Controls.Item(iCtl).BackColor = Color.Silver
                    End If
                Next
            End If
        End If

    End Sub


End Class
