' Drives one drilling feed axis, or two at once, to absolute targets on Yaskawa drives. While the
' axes move it pulses spindle oil at timed intervals, watches the stop and halt flags, and
' recovers when a move does not finish. DrillMove checks spindle speed, sets position,
' acceleration and feed in that order, triggers the move, then polls until the axis is within
' tolerance; it slows or backs off on high torque and retries on timeout. DrillMoveDual triggers
' both axes back to back and polls the first axis, then the second. Both share module state such
' as Stop_Button, SystemHalt, completed and the oil intervals, and both loop back to their again
' label until the target is reached or the operator cancels.
Partial Module YASKAWA

    Public Sub DrillMove(Position As Single, Motor As Int32, FeedRate As Single, RPM As Single, Optional Relative As Boolean = False, Optional Measure_Torque As Boolean = False, Optional Drill_Motor As Int32 = -1, Optional skip_oil As Boolean = False)
        On Error GoTo err_
        Dim Torque As Single
        Dim Back_Oil As Boolean
        Dim Top_Oil As Boolean
        Dim CurrentPosition As Single
        Dim timeoutMove As Single
        Dim starttime As DateTime
        Dim Timer_Oil_Top As New Stopwatch, Timer_Oil_Bottom As New Stopwatch
        Dim first As Boolean
        Dim Updated_Oil As Boolean
        Dim WasTriggered As Boolean
        Dim abortedmoves As Int32 = 0
        Dim skippedtrigger As Boolean
        Dim disptime As Single
        Dim CommandTimeSeconds As Single
        starttime = DateTime.Now
        ' A default of -1 selects the front drill, which decides which oil pulse and which halt
        ' target the rest of the routine uses.
        If Drill_Motor = -1 Then Drill_Motor = DRILL_FNT
        ' Demo mode, a pressed stop button, an active stop or a system halt all return before any
        ' command reaches the drive.
        If Demo Then Exit Sub
        If Stop_Button(0) Then Exit Sub
        If SMStop(0, False) Then Exit Sub
        If SystemHalt Then Exit Sub
        skip_oil = Not FabRun.Oil
        ' The estimated move time is distance over feed, for example from 10 to 12 at feed 0.5
        ' gives 4 s; a zero or negative feed falls back to 3 s so there is no division by zero.
        ' This estimate sets both the retrigger time and the timeout inside the polling loop.
        If FeedRate > 0 Then
            CommandTimeSeconds = (Math.Abs(SMPosition(Motor, False) - Position) / FeedRate)
        Else
            CommandTimeSeconds = 3
        End If



        ' A target outside MinDim..MaxDim shows a message and returns without moving.
        If Position < MinDim(Motor) Then : Dim strh As String = "DRILL MOVE is too Small! -- " & GetMotorNameFromIndex(Motor) & " - " & Format(Position, UoMformat) : OPTMSG(strh, True) : Exit Sub : End If
        If Position > MaxDim(Motor) Then : Dim strh As String = "DRILL MOVE is too Large! -- " & GetMotorNameFromIndex(Motor) & " - " & Format(Position, UoMformat) : OPTMSG(strh, True) : Exit Sub : End If
        WasTriggered = True
        ' Waits until the axis is almost still (|velocity| < 0.035) before new commands are sent;
        ' DoEvents keeps the UI running so a stop pressed during the wait is seen.
        Do
            Application.DoEvents()
            If SMStop(0, False) Then Exit Sub
            If Stop_Button(0) Or SystemHalt = True Then Exit Sub
        Loop While Not Math.Abs(YasReadVelocity(Motor)) < 0.035
        ' first forces an oil pulse on the first pass of the polling loop, whatever the timer
        ' shows.
        first = True
        ' at_position records the retry stage: True means the next miss gets a silent recovery
        ' attempt, False means the operator is asked.
        Dim at_position = True

' Retry entry for the torque back-off and the timeout recovery; both timers are reset so the oil
' interval and the deadline count from the new trigger.
again:
        Timer_Oil_Top.Reset()
        Timer_Oil_Bottom.Reset()
        ' Each axis group maps to a spindle index (1 top, 2 front, 3 bottom, 4 back); if that
        ' spindle cannot reach RPM, the stop button is set and the routine returns before any
        ' motion is commanded.
        Select Case Motor
            Case mTX, mTY, mTZ
                If Not CheckDrillVelocity(1, RPM) Then
                    Dim msg = "TOP SPINDLE UNABLE TO GET TO SPEED."
                    OPTMSG(msg, False)
                    Stop_Button(0) = True
                    Exit Sub
                End If
            Case mFX, mFY, mFZ
                If Not CheckDrillVelocity(2, RPM) Then
                    Dim msg = "FRONT SPINDLE UNABLE TO GET TO SPEED."
                    OPTMSG(msg, False)
                    Stop_Button(0) = True
                    Exit Sub
                End If
            Case mBX, mBY, mBZ
                If Not CheckDrillVelocity(3, RPM) Then
                    Dim msg = "BOTTOM SPINDLE UNABLE TO GET TO SPEED."
                    OPTMSG(msg, False)
                    Stop_Button(0) = True
                    Exit Sub
                End If
            Case mBackX, mBackY, mBackZ
                If Not CheckDrillVelocity(4, RPM) Then
                    Dim msg = "BACK SPINDLE UNABLE TO GET TO SPEED."
                    OPTMSG(msg, False)
                    Stop_Button(0) = True
                    Exit Sub
                End If
        End Select
        ' Timestamps with milliseconds let the log show how long each command stage took.
        sbDiagnosticLog.Append("Drill Move Started - " & GetMotorNameFromIndex(Motor) & " - " & Now.ToString & ":" & Now.Millisecond).AppendLine
        ' Position, acceleration and feed are all loaded before the trigger, so the move starts
        ' with these values; completed is overwritten by each call, so only the last result is
        ' kept.
        completed = YasSetPositionAbsolute(Motor, Position)
        completed = YasSetAccelerationAbsolute(Motor, accel(Motor))
        completed = YasSetVelocityAbsolute(Motor, FeedRate)
        sbDiagnosticLog.Append("Drill Move About to be Triggered - " & GetMotorNameFromIndex(Motor) & " - " & Now.ToString & ":" & Now.Millisecond).AppendLine
        completed = YasTriggerAbsolute(Motor)
        sbDiagnosticLog.Append("Drill Move Triggered - " & GetMotorNameFromIndex(Motor) & " - " & Now.ToString & ":" & Now.Millisecond).AppendLine
        ' The top timer spaces the oil pulses; the bottom timer measures the whole move against
        ' the deadline.
        Timer_Oil_Top.Start()
        Timer_Oil_Bottom.Start()
        ' Half a second of slack is added to the estimated move time in both deadlines below.
        disptime = 0.5
        ' An initial oil pulse goes to the selected drill unless oil is disabled or bPulseOil is
        ' set.
        If Not skip_oil And Not bPulseOil Then
            Select Case Drill_Motor
                Case DRILL_TOP
                    PulseTopOil()
                Case DRILL_BTM
                    PulseBottomOIl()
                Case DRILL_FNT
                    PulseFrontOil()
                Case DRILL_BACK
                    PulseBackOil()

            End Select
        End If
        sbDiagnosticLog.Append("Drill Move Is Moving - " & GetMotorNameFromIndex(Motor) & " - " & Now.ToString & ":" & Now.Millisecond).AppendLine
        Updated_Oil = False
        CurrentPosition = SMPosition(Motor, False)
        ' The loop polls until the axis is within Tol(Motor) of the target; the position is
        ' re-read at the end of each pass.
        Do While (Math.Abs(Position - CurrentPosition) > Tol(Motor))
            ' On a stop or halt the drill is halted here, and the stop check further down then
            ' returns.
            If Not Stop_Button(0) And SystemHalt = False Then
            Else
                SMHalt(Drill_Motor, False)
            End If
            ' Every early exit stops both timers and halts the drill; none of them confirms the
            ' position.
            If FabCancel Then
                Timer_Oil_Top.Stop()
                Timer_Oil_Bottom.Stop()
                SMHalt(Drill_Motor, False)
                Exit Sub
            End If
            If SMStop(Motor, False) Then
                Timer_Oil_Top.Stop()
                Timer_Oil_Bottom.Stop()
                SMHalt(Drill_Motor, False)
                Exit Sub
            End If
            If Stop_Button(0) Or SystemHalt Then
                Timer_Oil_Top.Stop()
                Timer_Oil_Bottom.Stop()
                SMHalt(Drill_Motor, False)
                Exit Sub
            End If

            ' A pulse is sent on the first pass or once the drill's interval in seconds (times
            ' 1000 for milliseconds) has elapsed, and then the timer restarts. For example,
            ' FrontOilInterval 2 gives a pulse whenever the timer reaches 2000 ms.
            Updated_Oil = False
            Select Case Drill_Motor

                Case DRILL_TOP
                    If (Not first AndAlso (Timer_Oil_Top.ElapsedMilliseconds < (TopOilInterval * 1000))) Then
                    Else
                        first = False
                        PulseTopOil()
                        Timer_Oil_Top.Restart()
                        Updated_Oil = True
                    End If
                Case DRILL_BTM
                    If (Not first AndAlso Timer_Oil_Top.ElapsedMilliseconds < (BottomOilInterval * 1000)) Then
                    Else
                        first = False
                        PulseBottomOIl()
                        Timer_Oil_Top.Restart()
                        Updated_Oil = True
                    End If
                Case DRILL_FNT
                    If (Not first AndAlso Timer_Oil_Top.ElapsedMilliseconds < (FrontOilInterval * 1000)) Then
                    Else
                        first = False
                        PulseFrontOil()
                        Timer_Oil_Top.Restart()
                        Updated_Oil = True
                    End If
                Case DRILL_BACK
                    If (Not first AndAlso Timer_Oil_Top.ElapsedMilliseconds < (BackOilInterval * 1000)) Then
                    Else
                        first = False
                        PulseBackOil()
                        Timer_Oil_Top.Restart()
                        Updated_Oil = True
                    End If
            End Select
waitOil:
            ' A pass that sent no pulse sleeps 70 ms so the loop does not spin on the drive.
            If Not Updated_Oil Then Wait(0.07)
            ' The checks run in order, so above 260 both the 75% and 50% feeds are sent and the later
            ' one is the one left in force.
            If Measure_Torque = True Then
                ' Torque is read from the drill drive, and the feed is reduced in steps as the
                ' limits are crossed.
                Torque = YasReadTorque(Drill_Motor)
                If Torque > 220 Then
                    completed = YasSetVelocityAbsolute(Motor, FeedRate * 0.75)
                End If
                If Torque > 260 Then
                    completed = YasSetVelocityAbsolute(Motor, FeedRate * 0.5)
                End If
                ' Above 275 the axis stops with deceleration 200 and moves to 0.125 below the
                ' target. The whole move then restarts from again, which checks spindle speed
                ' again and resends the full feed.
                If Torque > 275 Then
                    completed = YasSetAccelerationStop(Motor, 200)
                    completed = YasMotorStop(Motor)
                    SMMove(Position - 0.125, Motor, False, False, 0, False)
                    GoTo again
                End If
            End If
            ' With an estimate of 4 s, the trigger is sent again once 4.75 s have passed.
            ' skippedtrigger is never reset, so this happens at most once per call, even across
            ' retries.
            If (Timer_Oil_Bottom.ElapsedMilliseconds / 1000) > (disptime + CommandTimeSeconds + 0.25) And skippedtrigger = False Then
                YasTriggerAbsolute(Motor)
                skippedtrigger = True
            End If
            ' At estimate plus 1.5 s (5.5 s in the same example) the loop is abandoned and the
            ' position check runs.
            If (Timer_Oil_Bottom.ElapsedMilliseconds / 1000) > (disptime + CommandTimeSeconds + 1) Then
                GoTo TimeOutMove
            End If
            CurrentPosition = SMPosition(Motor, False)
        Loop
        ' Logged only when the loop ends by reaching tolerance.
        sbDiagnosticLog.Append("Drill Move Motor Stopped - " & GetMotorNameFromIndex(Motor) & " - " & Now.ToString & ":" & Now.Millisecond).AppendLine
        Timer_Oil_Top.Stop()
TimeOutMove:
        ' Position is re-read; if it is within tolerance, the code falls through to the verified
        ' log and returns.
        CurrentPosition = SMPosition(Motor, False)
        If Not Math.Abs(Position - CurrentPosition) <= Tol(Motor) Then
            ' A short 50 ms settle before the second tolerance test.
            Wait(0.05)
            If Math.Abs(Position - CurrentPosition) <= Tol(Motor) Then Exit Sub
            ' On the first miss the flag flips, the code waits 0.5 s, and the path queue is
            ' cleared and run for the group's queue axis (mTX, mFZ, mBX or mBackZ, or none for
            ' other axes) before the move is retried.
            If at_position Then
                at_position = Not at_position
                Wait(0.5)
                Select Case Motor
                    Case mTX, mTY, mTZ
                        timeoutMove = mTX
                    Case mFX, mFY, mFZ
                        timeoutMove = mFZ
                    Case mBX, mBY, mBZ
                        timeoutMove = mBX
                    Case mBackX, mBackY, mBackZ
                        timeoutMove = mBackZ
                    Case Else
                        timeoutMove = -1
                End Select
                If timeoutMove <> -1 Then
                    YasClearPathQueue(timeoutMove)
                    YasRunPathQueue(timeoutMove, False)
                End If
            Else
                ' On the second miss the routine returns on a stop, halt or axis stop. Otherwise
                ' it logs the error and asks the operator: Retry clears the stop button and starts
                ' a fresh cycle, while Cancel logs the position as verified and returns.
                If Stop_Button(0) Or SystemHalt Then
                    Exit Sub

                End If
                If SMStop(Motor, False) Then
                    Exit Sub

                End If
                Wait(0.5)
                If Math.Abs(Position - CurrentPosition) <= Tol(Motor) Then Exit Sub
                AppendError("ERROR - DRILL MOVE - NOT AT POSITION" + AXIS_NAME(Motor) + "DRIVE STOPPED TARGET POSITION: " + Position.ToString + "ACTUAL POSITION: " + CurrentPosition.ToString)
                If MsgBox(AXIS_NAME(Motor) + "DRIVE STOPPED", MsgBoxStyle.RetryCancel, "ERROR - DRILL MOVE - NOT AT POSITION") = vbRetry Then
                    at_position = True
                    Stop_Button(0) = False
                Else
                    GoTo PositionVerified
                End If
            End If
            GoTo again
        End If

PositionVerified:
        sbDiagnosticLog.Append("Drill Move Position Verified - " & GetMotorNameFromIndex(Motor) & " - " & Now.ToString & ":" & Now.Millisecond).AppendLine


        Exit Sub

' Any runtime error stops the oil timer, shows the error text and leaves the routine without
' retrying.
err_:
        Timer_Oil_Top.Stop()
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub
    ''' <summary>
    ''' Moves two axes at once, each with its own target and feed, pulsing top and bottom oil while
    ''' they travel.
    ''' </summary>
    Public Sub DrillMoveDual(Position As Single, Motor As Int32, FeedRate As Single, BPosition As Single, BMotor As Int32, BfeedRate As Single, Optional Relative As Boolean = False, Optional Measure_Torque As Boolean = False, Optional Drill_Motor As Int32 = -1, Optional Bdrill_motor As Int32 = -1)
        On Error GoTo err_
        If Drill_Motor = -1 Then Drill_Motor = DRILL_FNT
        If Bdrill_motor = -1 Then Drill_Motor = DRILL_FNT
        Dim Velocity As Single
        Dim Back_Oil As Boolean
        Dim Top_Oil As Boolean
        Dim CurrentPosition As Single
        Dim CurrentBPosition As Single
        Dim timeoutMove As Single
        Dim TopOilTimer As New Stopwatch, Btimer As New System.Diagnostics.Stopwatch
        Dim MoveStartTime As Single, Timer_Oil_Bottom As Single
        Dim first As Boolean
        Dim firstB As Boolean
        Dim Updated_Oil As Boolean
        Dim ToleranceTime As Single
        first = True
        firstB = True
        If Demo Then Exit Sub
        If Stop_Button(0) Then Exit Sub
        If SMStop(0, False) Then Exit Sub
        Dim CommandTimeSeconds As Single
        ' The estimate uses only the first axis, for example 3 units at feed 1.5 gives 2 s, with 2
        ' s as the fallback. The first loop gives up after estimate plus 1 s and the second after
        ' estimate plus 3 s from its own start.
        If FeedRate > 0 Then
            CommandTimeSeconds = (Math.Abs(SMPosition(Motor, False) - Position) / FeedRate)
        Else
            CommandTimeSeconds = 2
        End If
        ' atpositionA plays the same two-stage retry role as at_position in DrillMove.
        Dim atpositionA = True

        ' Any of the four range checks failing aborts before either axis moves.
        If Position < MinDim(Motor) Then : Dim strh As String = GetMotorName(AXIS_NAME(Motor)) + " DRILL MOVE is too Small! --- " & Format(Position, UoMformat) : OPTMSG(strh, True) : Exit Sub : End If
        If Position > MaxDim(Motor) Then : Dim strh As String = GetMotorName(AXIS_NAME(Motor)) + " DRILL MOVE is too Large! --- " & Format(Position, UoMformat) : OPTMSG(strh, True) : Exit Sub : End If
        If BPosition < MinDim(BMotor) Then : Dim strh As String = GetMotorName(AXIS_NAME(BMotor)) + " DRILL MOVE is too Small! --- " & Format(BPosition, UoMformat) : OPTMSG(strh, True) : Exit Sub : End If
        If BPosition > MaxDim(BMotor) Then : Dim strh As String = GetMotorName(AXIS_NAME(BMotor)) + " DRILL MOVE is too Large! --- " & Format(BPosition, UoMformat) : OPTMSG(strh, True) : Exit Sub : End If
        ' For each axis that matches one of these motors, the spindle is brought to its tool's
        ' RPM; the result of the check is not used.
        If Motor = mTZ Then CheckDrillVelocity(1, tool(1).DrillRPM)
        If Motor = mBZ Then CheckDrillVelocity(3, tool(3).DrillRPM)
        If Motor = mFX Then CheckDrillVelocity(2, tool(2).DrillRPM)
        If Motor = mBackX Then CheckDrillVelocity(4, tool(4).DrillRPM)
        If BMotor = mTZ Then CheckDrillVelocity(1, tool(1).DrillRPM)
        If BMotor = mBZ Then CheckDrillVelocity(3, tool(3).DrillRPM)
        If BMotor = mFX Then CheckDrillVelocity(2, tool(2).DrillRPM)
        If BMotor = mBackX Then CheckDrillVelocity(4, tool(4).DrillRPM)
        ' Both targets are recorded in the motion log before the first trigger.
        MotionLogDataView(Motor, Position, True)
        MotionLogDataView(BMotor, BPosition, True)
again:
        ' The first axis is triggered, then the second right after it, so both travel together;
        ' the polling below only reads positions.
        completed = YasSetPositionAbsolute(Motor, Position)
        completed = YasSetAccelerationAbsolute(Motor, accel(Motor))
        completed = YasSetVelocityAbsolute(Motor, FeedRate)
        completed = YasTriggerAbsolute(Motor)
        Select Case Motor
            Case DRILL_TOP
                PulseTopOil()
            Case DRILL_BTM
                PulseBottomOIl()
            Case DRILL_FNT
                PulseFrontOil()
            Case DRILL_BACK
                PulseBackOil()
        End Select
        completed = YasSetPositionAbsolute(BMotor, BPosition)
        completed = YasSetAccelerationAbsolute(BMotor, accel(BMotor))
        completed = YasSetVelocityAbsolute(BMotor, BfeedRate)
        completed = YasTriggerAbsolute(BMotor)
        Select Case BMotor
            Case DRILL_TOP
                PulseTopOil()
            Case DRILL_BTM
                PulseBottomOIl()
            Case DRILL_FNT
                PulseFrontOil()
            Case DRILL_BACK
                PulseBackOil()
        End Select
        ' A DateAndTime.Timer reading in seconds, the base of the move's deadline.
        MoveStartTime = DateAndTime.Timer
        TopOilTimer.Start()
        Btimer.Start()

        Updated_Oil = False
        ' The start time is taken again just before polling, so the deadline excludes the setup
        ' above.
        MoveStartTime = DateAndTime.Timer

        ' The first loop waits only for the first axis; a stop or halt returns at once without
        ' halting either axis. Each oil timer fires on the first pass and then on its own
        ' interval, and a timeout jumps past the second loop.
        Do While Math.Abs(Position - SMPosition(Motor, False)) > Tol(Motor)
            If SMStop(0, False) Then Exit Sub
            If Stop_Button(0) Then Exit Sub
            If SystemHalt Then Exit Sub
            Updated_Oil = False
            If (Not first AndAlso (TopOilTimer.ElapsedMilliseconds < (TopOilInterval * 1000))) Then
            Else
                first = False
                PulseTopOil()
                TopOilTimer.Restart()
                Updated_Oil = True
            End If
            If (Not firstB AndAlso Btimer.ElapsedMilliseconds < (BottomOilInterval * 1000)) Then
            Else
                firstB = False
                PulseBottomOIl()
                Btimer.Restart()
                Updated_Oil = True
            End If
            If Not Updated_Oil Then Wait(0.05)
            If DateAndTime.Timer > MoveStartTime + CommandTimeSeconds + 1 Then GoTo TimeOutMove
        Loop
        ' The second loop gets a fresh start time; once both oil timers have fired they pulse only
        ' on their intervals, and a timeout leaves the loop into the position check.
        MoveStartTime = DateAndTime.Timer
        While Math.Abs(BPosition - SMPosition(BMotor, False)) > Tol(BMotor)
            If Not Stop_Button(0) And SystemHalt = False Then
            Else
                SMHalt(BMotor, False)
            End If
            If SMStop(BMotor, False) Then Exit Sub
            If Stop_Button(0) Or SystemHalt Then Exit Sub
            Updated_Oil = False
            If TopOilTimer.ElapsedMilliseconds >= (TopOilInterval * 1000) Then
                first = False
                PulseTopOil()
                TopOilTimer.Restart()
                Updated_Oil = True
            End If
            If Btimer.ElapsedMilliseconds >= (BottomOilInterval * 1000) Then
                firstB = False
                PulseBottomOIl()
                Btimer.Restart()
                Updated_Oil = True
            End If
            If Not Updated_Oil Then Wait(0.05)
            If DateAndTime.Timer > MoveStartTime + CommandTimeSeconds + 3 Then Exit While
        End While
TimeOutMove:
        TopOilTimer.Stop()
        Btimer.Stop()

        ' A retry happens only when both axes are outside tolerance; if either one is within
        ' tolerance the routine returns.
        If (Math.Abs(Position - SMPosition(Motor, False)) > Tol(Motor)) Or (Math.Abs(BPosition - SMPosition(BMotor, False)) > Tol(BMotor)) Then
            If Math.Abs(Position - SMPosition(Motor, False)) <= Tol(Motor) Then Exit Sub
            If Math.Abs(BPosition - SMPosition(BMotor, False)) <= Tol(BMotor) Then Exit Sub
            ' The first miss waits 0.5 s and retries from again. The second miss halts both axes,
            ' sets the stop button, logs the error and asks the operator; Retry clears the stop
            ' button before the next cycle, and Cancel returns.
            If atpositionA Then
                atpositionA = Not atpositionA
                Wait(0.5)

            Else
                If Stop_Button(0) Or SystemHalt Or SMStop(Motor, False) Then
                    SMHalt(Motor, False)
                End If
                If Stop_Button(0) Or SystemHalt Then Exit Sub
                If SMStop(Motor, False) Then Exit Sub
                SMHalt(Motor, False)
                SMHalt(BMotor, False)
                Stop_Button(0) = True
                AppendError("ERROR - DRILL DUAL MOVE - NOT AT POSITION" + AXIS_NAME(Motor) + " AND " + AXIS_NAME(BMotor) + "DRIVE STOPPED")
                If MsgBox(AXIS_NAME(Motor) + "DRIVE STOPPED", MsgBoxStyle.RetryCancel, "ERROR - DRILL DUAL MOVE - NOT AT POSITION") = vbRetry Then
                    atpositionA = True
                    Stop_Button(0) = False
                Else
                    Exit Sub
                End If
            End If
            GoTo again
        End If
        Exit Sub
' Any runtime error stops both oil timers and shows the error text before returning.
err_:
        TopOilTimer.Stop()
        Btimer.Stop()
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub
End Module
