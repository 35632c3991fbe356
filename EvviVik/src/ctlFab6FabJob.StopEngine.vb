' Runs the cutting side of a fab job: it drives the pusher through every cut length of each
' remaining pattern, asks the operator to confirm each cut, counts cuts, parts, patterns and
' average yield in a totals table, and pauses for quality-control checks by part count, cut count
' or elapsed minutes. Unused drill stations can be parked beside their axis minimums, and one
' thread per side is created for the fab routines. The motion loops share the Stop_Button,
' FabCancel and SystemHalt flags, checking them after each move: stop or cancel ends the routine
' with False, while a halt repeats the interrupted step. QC pacing state (CurQCAmount, swQuality)
' is shared between QCCheck and the cut loop.
Partial Public Class ctlFab6FabJob
    Inherits BaseUC

    'is it time to execute a pause for QC----------------------------------------------------------------------------
    Private Sub QCCheck()
        On Error GoTo EH
        If bQCEnabled = False Then Exit Sub

        ' In PARTS mode this method only compares and resets CurQCAmount; it never adds to it. The
        ' check fires once the count exceeds QCAmount, so with QCAmount 5 it fires when the count
        ' reaches 6.
        If QCType.ToUpper = "PARTS" Then
            If CurQCAmount > QCAmount Then
                ' QCLog is queried only to get its columns, since NewRow needs the table's schema;
                ' AddRow then inserts the single log row.
                Dim pdc As New DataCls("SELECT * FROM QCLog WHERE ID = -1", DataDB, True, True, True)
                Dim aRow As DataRow = pdc.DT.NewRow

                aRow("UserID") = NullCheckStr(CurrentUserID)
                aRow("JobName") = NullCheckStr(FabRun.OrderName)
                aRow("PartName") = NullCheckStr(FabRun.PartName)
                aRow("Batch") = NullCheckStr(FabRun.Batch)
                aRow("Time") = Now.ToString

                pdc.AddRow(aRow)
                pdc.Dispose()
                pdc = Nothing

                Dim frm As New frmOPTMSG
                frm.lblMessageLabel.Text = "QUALITY CONTROL CHECK " & Now.ToString
                frm.lblMessageLabel.BackColor = Color.Red
                frm.lblMessageLabel.ForeColor = Color.White
                frm.btnAffirmative.Visible = True
                ' ShowDialog blocks until the operator closes the message, so the run waits here
                ' and the counter resets only afterwards.
                frm.ShowDialog()
                CurQCAmount = 0

            End If
        ElseIf QCType.ToUpper = "TIME" Then
            'if using time for qc
            If swQuality.ElapsedMilliseconds = 0 Then : swQuality.Start() : End If
            ' QCAmount counts minutes here: 15 gives 900,000 ms. The stopwatch starts on the first
            ' call that finds it at zero, so the first interval runs from that call.
            If swQuality.ElapsedMilliseconds > QCAmount * 60 * 1000 Then
                'do qc

                Dim pdc As New DataCls("SELECT * FROM QCLog WHERE ID = -1", DataDB, True, True, True)
                Dim aRow As DataRow = pdc.DT.NewRow

                aRow("UserID") = NullCheckStr(CurrentUserID)
                aRow("JobName") = NullCheckStr(FabRun.OrderName)
                aRow("PartName") = NullCheckStr(FabRun.PartName)
                aRow("Batch") = NullCheckStr(FabRun.Batch)
                aRow("Time") = Now.ToString

                pdc.AddRow(aRow)
                pdc.Dispose()
                pdc = Nothing

                Dim frm As New frmOPTMSG
                frm.lblMessageLabel.Text = "QUALITY CONTROL CHECK " & Now.ToString
                frm.lblMessageLabel.BackColor = Color.Red
                frm.lblMessageLabel.ForeColor = Color.White
                frm.btnAffirmative.Visible = True
                frm.ShowDialog()
                ' Restart zeroes the stopwatch and keeps it running, so the next interval counts
                ' from when the dialog was closed.
                swQuality.Restart()
            End If
        End If

        Exit Sub
EH:
        ' Errors are only displayed, not rethrown, so the caller carries on.
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Returns True once every empty drill station is parked, or at once when there are no drills;
    ''' returns False on stop, cancel or an error.
    ''' </summary>
    Public Function ParkUnusedDrills() As Boolean
        On Error GoTo EH
' A SystemHalt during any station jumps back here, clears the flag and parks every empty station
' again from the first.
Repeat:
        If bHasDrills = False Then Return True
        If SystemHalt = True Then SystemHalt = False

        If Demo = False AndAlso bHasDrills = True Then
            ' A station counts as unused when its tool is "NONE" or blank; both its axes go to
            ' 0.125 above their minimum, Z before X for station 1 and X before Z for the rest.
            If DRILL_TOOLS(1) = "NONE" Or DRILL_TOOLS(1) = "" Then
                SMMove(MinDim(mTZ) + 0.125, mTZ, False, False, 0, False)
                SMMove(MinDim(mTX) + 0.125, mTX, False, False, 0, False)
                If Stop_Button(0) = True Or FabCancel = True Then Return False
                If SystemHalt = True Then GoTo Repeat
            End If
            If DRILL_TOOLS(2) = "NONE" Or DRILL_TOOLS(2) = "" Then
                FRONT_DIE_LOCATION = 0
                SMMove(MinDim(mFX) + 0.125, mFX, False, False, 0, False)
                SMMove(MinDim(mFZ) + 0.125, mFZ, False, False, 0, False)
                If Stop_Button(0) = True Or FabCancel = True Then Return False
                If SystemHalt = True Then GoTo Repeat
            End If
            If DRILL_TOOLS(3) = "NONE" Or DRILL_TOOLS(3) = "" Then
                SMMove(MinDim(mBX) + 0.125, mBX, False, False, 0, False)
                SMMove(MinDim(mBZ) + 0.125, mBZ, False, False, 0, False)
                If Stop_Button(0) = True Or FabCancel = True Then Return False
                If SystemHalt = True Then GoTo Repeat
            End If
            ' An mBackX of -1 means there is no back station, so slot 4 is skipped.
            If mBackX <> -1 Then
                If DRILL_TOOLS(4) = "NONE" Or DRILL_TOOLS(4) = "" Then
                    SMMove(MinDim(mBackX) + 0.125, mBackX, False, False, 0, False)
                    SMMove(MinDim(mBackZ) + 0.125, mBackZ, False, False, 0, False)
                    If Stop_Button(0) = True Or FabCancel = True Then Return False
                    If SystemHalt = True Then GoTo Repeat
                End If
            End If
        End If

        ParkUnusedDrills = True
        Exit Function
' The function value was never set on this path, so an error returns False.
EH:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

    ''' <summary>
    ''' Cuts every pattern from txtCurrentPattern to txtTotalPatterns and returns False when stopped
    ''' or cancelled.
    ''' </summary>
    Public Function StopEngine()
        On Error GoTo EH
        ' TotalsLog holds one running-totals row, always used as Rows(0); a zeroed row is seeded
        ' when the table is empty so the increments below have something to add to.
        Dim CutLog As DataCls = New DataCls("SELECT * FROM TotalsLog", DataDB, True, True, True)
        AddHandler CutLog.DA.RowUpdated, AddressOf OnRowUpdated_ID
        If CutLog.DT.Rows.Count < 1 Then
            Dim newRow As DataRow = CutLog.DT.NewRow
            newRow("PatternsCompleted") = 0
            newRow("TotalYield") = 0
            newRow("CutsCompleted") = 0
            newRow("PartsCreated") = 0
            newRow("ManualCuts") = 0
            CutLog.AddRow(newRow)
        End If
        Dim c As Integer, TotalYield As Single

        Dim MatchParts() As String, MatchFinishes() As String
        ' VB evaluates both loop bounds once, so text box changes made during the run don't change
        ' how many patterns are cut.
        For j As Integer = Val(txtCurrentPattern.Text) To Val(txtTotalPatterns.Text)
            If bTrimFlag = True Then
                OptOK("TRIM PART", False)
            End If
            c = 0
            REMOVE_DROP(0, Val(txtStockSize.Text), FabRun.PartName, FabRun.Finish)
            If FabRun.MatchPart <> "" Then
                ' Match parts and finishes are parallel "|"-separated lists paired by index, so
                ' the finish list needs at least as many entries as the part list.
                MatchParts = FabRun.MatchPart.Split("|")
                MatchFinishes = FabRun.MatchFinish.Split("|")
                For i = 0 To MatchParts.Count - 1
                    REMOVE_DROP(0, Val(txtStockSize.Text), MatchParts(i), MatchFinishes(i))
                Next
            End If
            'get the name of the related part if there is one, to later get it's cut positions and multipliers

            For i As Integer = 1 To fgPatternDetails.Rows.Count - 1
                fgPatternDetails.Select(i, 1)

' The label sits inside the row loop: after a halt the same row's length is read again and the
' move repeated. c counts the attempts, retries included, and restarts for each pattern.
Repeat:         c = c + 1

                MASTER_POSITION(0) = fgPatternDetails(i, "LENGTH")
                'make the user put on the jig check if magnets are the tap group
                If MASTER_POSITION(0) < MinDim(mPusher) Then
                    OPTMSG("ATTACH JIG TOOL", False)
                End If

                'check jig tool requirements
                lblStatus.Text = "MOVING TO CUT POSITION..."
                ' Lengths below the pusher minimum are out of direct reach, so Jigtool is added:
                ' length 3 with Jigtool 10 moves to 13.
                If MASTER_POSITION(0) < MinDim(mPusher) Then
                    SMMove((MASTER_POSITION(0) + Jigtool), mPusher, False, False, 0, False)
                Else
                    SMMove(MASTER_POSITION(0), mPusher, False, False, 0, False)
                End If
                Wait(0.5)
                If Stop_Button(0) = True OrElse FabCancel = True Then Return False
                If SystemHalt = True Then
                    GoTo Repeat
                End If
                lblStatus.Text = "PRESS CONTINUE TO MOVE TO NEXT POSITION"
                Wait(0.5)
                FindContinue()
                RemovePart(0)
                'QC check
                If Mfg.ToUpper.Contains("EVLETIA") = True AndAlso QCType.ToUpper = "CUTS" Then
                    CurQCAmount += 1
                    If CurQCAmount > QCAmount Then
                        OptOK("QUALITY CONTROL CHECK", False)
                        CurQCAmount = 0
                    End If
                Else
                    If QCType.ToUpper = "TIME" Then
                        If swQuality.ElapsedMilliseconds = 0 Then : swQuality.Start() : End If
                        If swQuality.ElapsedMilliseconds > QCAmount * 60 * 1000 Then
                            OptOK("QUALITY CONTROL CHECK", False)
                            swQuality.Restart()
                        End If
                    End If
                End If
                'end QC check
                CutLog.DT.Rows(0)("CutsCompleted") = NullCheckNum(CutLog.DT.Rows(0)("CutsCompleted"), 0) + 1
                If NullCheckStr(FabRun.MatchMultiplier) = "" Then
                    ' PartsCreated adds Multiplier, plus every match multiplier when there are
                    ' any, with 0 counted as 1: Multiplier 2 and "0|3" add 2 + 1 + 3 = 6.
                    CutLog.DT.Rows(0)("PartsCreated") = NullCheckNum(CutLog.DT.Rows(0)("PartsCreated"), 0) + FabRun.Multiplier
                Else
                    CutLog.DT.Rows(0)("PartsCreated") = NullCheckNum(CutLog.DT.Rows(0)("PartsCreated"), 0) + FabRun.Multiplier
                    Dim MatchSizes() As String = FabRun.MatchMultiplier.Split("|")
                    For x As Integer = 0 To MatchSizes.Count - 1
                        If MatchSizes(x) = 0 Then MatchSizes(x) = 1
                        CutLog.DT.Rows(0)("PartsCreated") += Val(MatchSizes(x))
                    Next
                End If
                ' The While works as a retry loop: a halt repeats the prompt and the backup move,
                ' any other outcome leaves after one pass, and a Backup of 0 skips it.
                While Backup > 0
                    lblStatus.Text = "PRESS CONTINUE TO MOVE TO BACKUP POSITION"
                    Wait(0.5)
                    FindContinue()
                    lblStatus.Text = "MOVING TO BACKUP POSITION..."
                    If MASTER_POSITION(0) < MinDim(mPusher) Then
                        SMMove(MASTER_POSITION(0) + Backup + Jigtool, mPusher, False, False, 0, False)
                    Else
                        SMMove(MASTER_POSITION(0) + Backup, mPusher, False, False, 0, False)
                    End If
                    If Stop_Button(0) = True OrElse FabCancel = True Then Return False
                    If SystemHalt = True Then Continue While
                    Exit While
                End While
            Next
            'mark complete

            ManageDrop(True, False, Val(txtDrop.Text), 90, "MITER")
            Stop_Button(0) = False

            ' PatternsBefore keeps the count from before this pattern so the yield average below
            ' can weight the old and new values.
            Dim PatternsBefore As Double = NullCheckNum(CutLog.DT.Rows(0)("PatternsCompleted"), 0)
            If FabRun.MatchMultiplier IsNot Nothing AndAlso NullCheckStr(FabRun.MatchMultiplier) <> "" Then
                CutLog.DT.Rows(0)("PatternsCompleted") = NullCheckNum(CutLog.DT.Rows(0)("PatternsCompleted"), 0) + FabRun.Multiplier
                Dim MatchSizes() As String = FabRun.MatchMultiplier.Split("|")
                For x As Integer = 0 To MatchSizes.Count - 1
                    If MatchSizes(x) = 0 Then MatchSizes(x) = 1
                    CutLog.DT.Rows(0)("PatternsCompleted") += Val(MatchSizes(x))
                Next
            Else
                CutLog.DT.Rows(0)("PatternsCompleted") = NullCheckNum(CutLog.DT.Rows(0)("PatternsCompleted"), 0) + FabRun.Multiplier
            End If
            ' Keeps TotalYield as a running average: previous average times patterns done, plus
            ' this pattern's yield times the patterns it added above (the multiplier plus each match
            ' multiplier, 0 counting as 1). The last character of txtYield is dropped first. For
            ' example, with a multiplier of 1, 80 over 4 patterns plus 90 gives (320 + 90) / 5 = 82.
            TotalYield = NullCheckNum(CutLog.DT.Rows(0)("TotalYield"), 0) * PatternsBefore + (Val(txtYield.Text.Substring(0, txtYield.Text.Length - 1)) * (NullCheckNum(CutLog.DT.Rows(0)("PatternsCompleted"), 0) - PatternsBefore))
            CutLog.DT.Rows(0)("TotalYield") = TotalYield / NullCheckNum(CutLog.DT.Rows(0)("PatternsCompleted"), 0)

            ' Moves to the next pattern after every pattern but the last, passing "RUNNING" as the
            ' sender.
            If j < Val(txtTotalPatterns.Text) Then
                btnNextPattern_Click("RUNNING", Nothing)

            End If
        Next
        ' Totals are written to the database only here, so an early return on stop or cancel
        ' inside the loop leaves this run's counter changes unwritten.
        CutLog.UpdateTable()
        CutLog.Dispose()
        CutLog = Nothing
        MDR(0) = False
        lblStatus.Text = "PATTERN Complete"
        lblStatus.Text = "PATTERN COMPLETE -- EMPTY MACHINE "

        If Stop_Button(0) = True AndAlso Demo = False Then
            Halt_ALL_Runs()
        Else
            btnStart.BackColor = Color.Red
            btnStart.Text = "START"
            btnChangeMillSize.Enabled = True
            If Stop_Button(0) = True AndAlso Demo = False Then
                Halt_ALL_Runs()
            Else
                ' Normal finish: fetch the next part, clear bEngineRunning and leave without the
                ' shutdown steps below.
                GET_NEXT_PART_TO_CUT(0)
                bEngineRunning = False
                Exit Function
            End If

        End If

        ' Only a stop reported after the pattern loop reaches these shutdown steps.
        CutLog.Dispose()
        CutLog = Nothing

        MDR(0) = False

        AUTO_LOADER_LOADED = False
        ' The loaded flag is set to whether the loader is switched on.
        If LOADER_TURNED_ON = True Then AUTO_LOADER_LOADED = True

        TurnOffOutput(DUST)
        ' After a stop the control goes back to the main screen.
        If Stop_Button(0) = True Then Return_to_main_Click()
        Exit Function
EH:
        CutLog.Dispose()
        CutLog = Nothing
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function
    ''' <summary>
    ''' Creates one thread per side (top, front, bottom, back) without starting them. A .NET thread
    ''' can be started only once, so new thread objects are needed for each run.
    ''' </summary>
    Private Sub InitializeFabThreads()
        t1 = New Threading.Thread(AddressOf RunTopFabsThread)
        t2 = New Threading.Thread(AddressOf RunFrontFabsThread)
        t3 = New Threading.Thread(AddressOf RunBottomFabsThread)
        t4 = New Threading.Thread(AddressOf RunBackFabsThread)
    End Sub


End Class
