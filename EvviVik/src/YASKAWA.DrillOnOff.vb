' Drives motor axes through shared servo calls: MeasureRail homes an axis, searches for the far
' end and stores that distance in MaxDim, and TESTLOADMACHINE asks for a stock size and passes a
' clamped value to the loader. Drill_ON and DrillsON enable each spindle servo, cycle it off and
' on when it is disabled or reports a drive error, set a jog acceleration of 8000 and a target
' velocity, trigger the jog, then poll the velocity until it leaves zero. CheckDrillVelocity
' compares readings against the target and calls Drill_ON or Drill_OFF to retry, and Drill_OFF
' releases the jog and disables the servo. The routines share the flags SystemHalt and
' Stop_Button(0), the drill routines return at once in Demo mode and append to sbRPMLog, and each
' servo call's result goes into completed.
Option Strict Off
Option Explicit On
Partial Module YASKAWA

    ''' <summary>
    ''' Returns True once the length has been found and reported, and False if the operator cancels
    ''' the first prompt or a stop occurs before that point. A halt during homing or the search
    ''' clears SystemHalt and starts again from the first prompt.
    ''' </summary>
    Public Function MeasureRail(ByVal Motor As Integer) As Boolean
        Dim RailLength As Single
        On Error GoTo Error_
        ' Set first, so every early exit before the measurement completes reports failure.
        MeasureRail = False
' Restart point. Both halt checks below come back here after clearing SystemHalt, so the operator
' is asked again before the axis moves.
L1:
        If MsgBox("MOVING TO HOME END OF RAIL!", MsgBoxStyle.OkCancel + MsgBoxStyle.DefaultButton1, "HOMING " & AXIS_NAME(Motor)) = MsgBoxResult.Ok Then
            SMHome(Motor, False)
            ' A stop after the home move leaves the function with False.
            If Stop_Button(0) Then
                Exit Function
            Else
                If SystemHalt Then
                    SystemHalt = False
                    MsgBox("PROCESS INTERRUPTED - RESTARTING")
                    GoTo L1
                Else
                    ' For the pusher axis the home strength is converted with CSng before the
                    ' call, while every other axis passes Home_Strength as it is.
                    If Motor = mPusher Then
                        ' RailLength goes in as the third argument, and its value afterwards is
                        ' what the next step copies into MaxDim.
                        SMFindPart(Motor, Home_Velocity(Motor), RailLength, CSng(Home_Strength(Motor)))
                    Else
                        SMFindPart(Motor, Home_Velocity(Motor), RailLength, Home_Strength(Motor))
                    End If
                    ' MaxDim is written before the stop check, so a stop that follows leaves the
                    ' new length stored even though the function returns False.
                    MaxDim(Motor) = RailLength
                    If SMStop(0, False) Then
                        Exit Function
                    Else
                        If SystemHalt Then
                            SystemHalt = False
                            MsgBox("PROCESS INTERRUPTED - RESTARTING")
                            GoTo L1
                        End If
                    End If
                End If
            End If
            MeasureRail = True
            Dim MESG As String = "RAIL LENGTH:  " & Format(MaxDim(Motor), UoMformat) & UoMlabel
            ' The stored length is shown in the shared unit format, and OK sends the axis home
            ' again.
            If MsgBox(MESG, MsgBoxStyle.OkOnly, "HOMING!") = MsgBoxResult.Ok Then
                SMHome(Motor, False)
                ' A stop on this second home move exits without changing the result, so the
                ' function still returns True.
                If Stop_Button(0) Then
                    Exit Function
                End If
            End If
        End If
        Exit Function
' A runtime error shows its description and returns whatever MeasureRail held at that moment,
' which is True if the length was already reported.
Error_:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "Yaskawa Motor Error!")
        Exit Function
        Resume
        Resume Next
    End Function

    ''' <summary>
    ''' Asks for a test stock size, limits it against MaxDim(0) and runs the loader once, clearing
    ''' Stop_Button(0) before and after so a stale stop neither blocks nor outlives the test.
    ''' </summary>
    Public Sub TESTLOADMACHINE()
        On Error GoTo ErrHandler
        Dim MESG As String
        MESG = "READY TO MOVE POSITIONER AND AUTOLOADER"
        OPTMSG(MESG, False)
        Dim TMP As String
        Dim TESTSTOCK As Single
        Stop_Button(0) = False
        TMP = InputBox("Enter TEST STOCK SIZE.")
        ' Val returns 0 for blank or non-numeric input, including a cancelled InputBox, and the
        ' lower bound below replaces that 0.
        TESTSTOCK = Val(TMP)
        ' The upper clamp runs first and the default second. With MaxDim(0) = 100, an entry of 150
        ' becomes 98, while an entry of 5 or a blank becomes 120.
        If TESTSTOCK > (MaxDim(0) - 2) Then TESTSTOCK = MaxDim(0) - 2
        If TESTSTOCK < 10 Then TESTSTOCK = 120
        ' The loader receives the clamped size plus Backup. For example, 98 with a Backup of 2 is
        ' passed as 100.
        Call PID_TPS.LOAD_MACHINE(TESTSTOCK + Backup, 0, False)
        Stop_Button(0) = False
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Starts one spindle at RPM and blocks until it turns, retrying servo cycles and setting
    ''' SystemHalt after repeated timeouts. FabAxis may be a drill motor constant or an index from 1
    ''' to 4.
    ''' </summary>
    Public Sub Drill_ON(ByVal FabAxis As Integer, ByVal RPM As Single)
        On Error GoTo ErrHandler
        Dim SpindleTimer As Single
        Dim OKX As Boolean
        Dim SPINDLE_ON As Single
        Dim TIMER As Integer = 0
        Dim TIMEOUT As Integer = 0
        ' Demo mode leaves before any servo call is made.
        If Demo Then
            Exit Sub
        End If
        ' Targets above 18000 are capped. Lower values, including zero, pass through unchanged.
        If RPM > 18000 Then RPM = 18000
        ' Maps each drill motor constant to an index from 1 to 4 so callers can pass either form.
        ' Values matching none of these are left unchanged for the Select below.
        Select Case FabAxis
            Case DRILL_TOP
                FabAxis = 1
            Case DRILL_FNT
                FabAxis = 2
            Case DRILL_BTM
                FabAxis = 3
            Case DRILL_BACK
                FabAxis = 4
        End Select

' Re-entered when the top spindle reads under 30 after starting, or when SystemHalt is found set
' at the end. TIMER and TIMEOUT are not reset here, so their counts carry across restarts.
RESTART:
        OKX = True
        sbRPMLog.AppendLine("Drill On - " & FabAxis & " - Target RPM: " & RPM)
        ' Cases 2 to 4 repeat the start sequence of case 1 for their own motor but have no speed
        ' check or settle loop, so they return once any motion is seen.
        Select Case FabAxis
            Case 1
                ' A disabled top servo is switched off and then on with no wait between the two
                ' calls.
                If Not motor_enabled(DRILL_TOP) Then
                    completed = YasServoON(DRILL_TOP, False)
                    completed = YasServoON(DRILL_TOP, True)
                End If
                ' The drive-error check runs twice, and each pass cycles the servo with a Wait of
                ' 0.25 on each side, giving two recovery attempts before the jog starts.
                If motor_drive_error(DRILL_TOP) Then
                    completed = YasServoON(DRILL_TOP, False)
                    SpindleTimer = 0.25
                    Wait(SpindleTimer)
                    completed = YasServoON(DRILL_TOP, True)
                    SpindleTimer = 0.25
                    Wait(SpindleTimer)
                End If
                If motor_drive_error(DRILL_TOP) Then
                    completed = YasServoON(DRILL_TOP, False)
                    SpindleTimer = 0.25
                    Wait(SpindleTimer)
                    completed = YasServoON(DRILL_TOP, True)
                    SpindleTimer = 0.25
                    Wait(SpindleTimer)
                End If

                ' Acceleration and velocity are sent before the trigger, so the jog starts with
                ' these values.
                completed = YasSetAccelerationJog(DRILL_TOP, 8000)
                completed = YasSetVelocityJog(DRILL_TOP, RPM)
                completed = YasTriggerJog(DRILL_TOP, True)

                ' Polls every 0.1 until the absolute velocity reaches 0.015. Every 21 polls
                ' without motion count as one timeout, which re-cycles the servo and resends the
                ' jog. The sixth timeout, after 126 polls at most, shows a message, sets
                ' SystemHalt and returns.
                Do While Math.Abs(YasReadVelocity(DRILL_TOP)) < 0.015
                    If SMStop(0, False) Then
                        Exit Sub
                    End If
                    If Stop_Button(0) = True Or SystemHalt Then Exit Sub
                    SpindleTimer = 0.1
                    Wait(SpindleTimer)
                    TIMER += 1
                    If TIMER > 20 Then
                        TIMEOUT += 1
                        If TIMEOUT > 5 Then
                            Dim MSG As String = "TOP SPINDLE TIME OUT"
                            Call OptOK(MSG, True)
                            ' Exit Sub skips the halt check at the end, so SystemHalt stays set
                            ' for the caller.
                            SystemHalt = True
                            Exit Sub
                        Else
                            TIMER = 0
                            completed = YasServoON(DRILL_TOP, False)
                            SpindleTimer = 0.25
                            Wait(SpindleTimer)
                            completed = YasServoON(DRILL_TOP, True)
                            SpindleTimer = 0.25
                            Wait(SpindleTimer)
                            completed = YasSetAccelerationJog(DRILL_TOP, 8000)
                            completed = YasSetVelocityJog(DRILL_TOP, RPM)
                            completed = YasTriggerJog(DRILL_TOP, True)
                            SpindleTimer = 0.25
                            Wait(SpindleTimer)
                        End If
                    End If
                Loop
                ' Once motion is seen, the speed is read again, and anything under 30 counts as a
                ' failed start.
                SPINDLE_ON = Math.Abs(YasReadVelocity(DRILL_TOP))
                ' Below 30 the servo is cycled with waits of 0.5 and the whole start is redone
                ' from RESTART. DoEvents first lets pending UI messages run.
                If Math.Abs(SPINDLE_ON) < 30 Then
                    Application.DoEvents()
                    SpindleTimer = 0.5
                    Wait(SpindleTimer)
                    completed = YasServoON(DRILL_TOP, False)
                    SpindleTimer = 0.5
                    Wait(SpindleTimer)
                    completed = YasServoON(DRILL_TOP, True)
                    SpindleTimer = 0.5
                    Wait(SpindleTimer)
                    GoTo RESTART
                ElseIf SPINDLE_ON > 0 Then
                    ' The loop waits until the reading is within 0.3% under target. For example, a
                    ' target of 12000 waits for at least 11964.1 (12000 / 1.003). A reading above
                    ' target exits at once because the ratio is then below 1. The other ways out
                    ' are a reading of exactly 0, a stop and a halt.
                    Do While Math.Abs(RPM / SPINDLE_ON) > 1.003
                        If SMStop(0, False) Then
                            Exit Sub
                        End If
                        If Stop_Button(0) = True Or SystemHalt Then Exit Sub
                        SpindleTimer = 0.05
                        Wait(SpindleTimer)

                        SPINDLE_ON = Math.Abs(YasReadVelocity(DRILL_TOP))
                        If SPINDLE_ON = 0 Then Exit Do
                    Loop
                End If

            ' Unlike case 1, a disabled front servo gets waits of 0.125 around its off/on cycle,
            ' and the drive error is checked once.
            Case 2
                If Not motor_enabled(DRILL_FNT) Then
                    completed = YasServoON(DRILL_FNT, False)
                    SpindleTimer = 0.125
                    Wait(SpindleTimer)
                    completed = YasServoON(DRILL_FNT, True)
                    SpindleTimer = 0.125
                    Wait(SpindleTimer)
                End If
                If motor_drive_error(DRILL_FNT) Then
                    completed = YasServoON(DRILL_FNT, False)
                    SpindleTimer = 0.25
                    Wait(SpindleTimer)
                    completed = YasServoON(DRILL_FNT, True)
                    SpindleTimer = 0.25
                    Wait(SpindleTimer)
                End If

                completed = YasSetAccelerationJog(DRILL_FNT, 8000)
                completed = YasSetVelocityJog(DRILL_FNT, RPM)
                completed = YasTriggerJog(DRILL_FNT, True)
                ' Same threshold and timeout counts as the top spindle, but this case returns to
                ' the common checks as soon as any motion is seen.
                Do While Math.Abs(YasReadVelocity(DRILL_FNT)) < 0.015
                    If SMStop(0, False) Then
                        Exit Sub
                    End If
                    If Stop_Button(0) = True Or SystemHalt Then Exit Sub
                    SpindleTimer = 0.1
                    Wait(SpindleTimer)
                    TIMER += 1
                    If TIMER > 20 Then
                        TIMEOUT += 1
                        If TIMEOUT > 5 Then
                            Dim MSG As String = "FRONT SPINDLE TIME OUT"
                            Call OptOK(MSG, True)
                            SystemHalt = True
                            Exit Sub
                        Else
                            TIMER = 0
                            completed = YasServoON(DRILL_FNT, False)
                            SpindleTimer = 0.25
                            Wait(SpindleTimer)
                            completed = YasServoON(DRILL_FNT, True)
                            SpindleTimer = 0.25
                            Wait(SpindleTimer)
                            completed = YasSetAccelerationJog(DRILL_FNT, 8000)
                            completed = YasSetVelocityJog(DRILL_FNT, RPM)
                            completed = YasTriggerJog(DRILL_FNT, True)
                            SpindleTimer = 0.25
                            Wait(SpindleTimer)
                        End If
                    End If
                Loop
            Case 3
                ' Same start sequence as the front spindle, with waits of 0.125 around the enable
                ' cycle and a single drive-error check.
                If Not motor_enabled(DRILL_BTM) Then
                    completed = YasServoON(DRILL_BTM, False)
                    SpindleTimer = 0.125
                    Wait(SpindleTimer)
                    completed = YasServoON(DRILL_BTM, True)
                    SpindleTimer = 0.125
                    Wait(SpindleTimer)
                End If
                If motor_drive_error(DRILL_BTM) Then
                    completed = YasServoON(DRILL_BTM, False)
                    SpindleTimer = 0.25
                    Wait(SpindleTimer)
                    completed = YasServoON(DRILL_BTM, True)
                    SpindleTimer = 0.25
                    Wait(SpindleTimer)
                End If

                completed = YasSetAccelerationJog(DRILL_BTM, 8000)
                completed = YasSetVelocityJog(DRILL_BTM, RPM)
                completed = YasTriggerJog(DRILL_BTM, True)
                Do While Math.Abs(YasReadVelocity(DRILL_BTM)) < 0.015
                    If SMStop(0, False) Then
                        Exit Sub
                    End If
                    If Stop_Button(0) = True Or SystemHalt Then Exit Sub
                    SpindleTimer = 0.1
                    Wait(SpindleTimer)
                    TIMER += 1
                    If TIMER > 20 Then
                        TIMEOUT += 1
                        If TIMEOUT > 5 Then
                            Dim MSG As String = "BOTTOM SPINDLE TIME OUT"
                            Call OptOK(MSG, True)
                            SystemHalt = True
                            Exit Sub
                        Else
                            TIMER = 0
                            completed = YasServoON(DRILL_BTM, False)
                            SpindleTimer = 0.25
                            Wait(SpindleTimer)
                            completed = YasServoON(DRILL_BTM, True)
                            SpindleTimer = 0.25
                            Wait(SpindleTimer)
                            completed = YasSetAccelerationJog(DRILL_BTM, 8000)
                            completed = YasSetVelocityJog(DRILL_BTM, RPM)
                            completed = YasTriggerJog(DRILL_BTM, True)
                            SpindleTimer = 0.25
                            Wait(SpindleTimer)
                        End If
                    End If
                Loop
            ' Like case 1, a disabled back servo is cycled with no wait, but the drive error is
            ' handled only once.
            Case 4
                If Not motor_enabled(DRILL_BACK) Then
                    completed = YasServoON(DRILL_BACK, False)
                    completed = YasServoON(DRILL_BACK, True)
                End If

                If motor_drive_error(DRILL_BACK) Then
                    completed = YasServoON(DRILL_BACK, False)
                    SpindleTimer = 0.25
                    Wait(SpindleTimer)
                    completed = YasServoON(DRILL_BACK, True)
                    SpindleTimer = 0.25
                    Wait(SpindleTimer)
                End If
                completed = YasSetAccelerationJog(DRILL_BACK, 8000)
                completed = YasSetVelocityJog(DRILL_BACK, RPM)
                completed = YasTriggerJog(DRILL_BACK, True)
                Do While Math.Abs(YasReadVelocity(DRILL_BACK)) < 0.015
                    If SMStop(0, False) Then
                        Exit Sub
                    End If
                    If Stop_Button(0) = True Or SystemHalt Then Exit Sub
                    SpindleTimer = 0.1
                    Wait(SpindleTimer)
                    TIMER += 1
                    If TIMER > 20 Then
                        TIMEOUT += 1
                        If TIMEOUT > 5 Then
                            Dim MSG As String = "BACK SPINDLE TIME OUT"
                            Call OptOK(MSG, True)
                            SystemHalt = True
                            Exit Sub
                        Else
                            TIMER = 0
                            completed = YasServoON(DRILL_BACK, False)
                            SpindleTimer = 0.25
                            Wait(SpindleTimer)
                            completed = YasServoON(DRILL_BACK, True)
                            SpindleTimer = 0.25
                            Wait(SpindleTimer)
                            completed = YasSetAccelerationJog(DRILL_BACK, 8000)
                            completed = YasSetVelocityJog(DRILL_BACK, RPM)
                            completed = YasTriggerJog(DRILL_BACK, True)
                            SpindleTimer = 0.25
                            Wait(SpindleTimer)
                        End If
                    End If
                Loop
            ' An index outside 1 to 4 commands no motor and falls through to the final checks.
            Case Else

        End Select


        ' A stop, Stop_Button(0) or FabCancel returns at once. A SystemHalt raised after the loops
        ' is cleared and the start is repeated.
        If SMStop(0, False) Then
            Exit Sub
        End If
        If Stop_Button(0) Or FabCancel Then Exit Sub

        If SystemHalt Then
            SystemHalt = False
            GoTo RESTART
        End If

        Exit Sub
' Errors only show a message box, and the spindle stays in whatever state the failing call left
' it.
ErrHandler:
        MsgBox(Err.Description)


    End Sub


    ''' <summary>
    ''' Starts several spindles from a map of motor index to target velocity. Each phase runs for
    ''' every motor before the next begins, so the spindles spin up together, and the routine then
    ''' waits for each one, in key order, to show motion.
    ''' </summary>
    Public Sub DrillsON(ByVal DrillsInfo As Dictionary(Of Integer, Integer))
        On Error GoTo ErrHandler

        Dim SpindleTimer As Single
        Dim isFirstCheck As Boolean

        ' timer and timeout are shared by all motors and never reset between them, so slow starts
        ' on earlier spindles use up the allowance of later ones.
        Dim timer = 0
        Dim timeout = 0

        ' These flags start False and record whether any motor needed cycling, so the settling
        ' wait runs once rather than once per motor.
        Dim motorDisabled As Boolean
        Dim motorInDriveError As Boolean

        If Demo Then
            Exit Sub
        End If

        For i As Integer = 0 To DrillsInfo.Keys.Count - 1
            If Not motor_enabled(DrillsInfo.Keys(i)) Then
                completed = YasServoON(DrillsInfo.Keys(i), False)
                motorDisabled = True
            End If
        Next

        If motorDisabled Then
            SpindleTimer = 0.1
            Wait(SpindleTimer)

            ' After the single wait of 0.1, only motors that still read disabled are switched on.
            For i As Integer = 0 To DrillsInfo.Keys.Count - 1
                If Not motor_enabled(DrillsInfo.Keys(i)) Then
                    completed = YasServoON(DrillsInfo.Keys(i), True)
                End If
            Next
        End If

        For i As Integer = 0 To DrillsInfo.Keys.Count - 1
            If motor_drive_error(DrillsInfo.Keys(i)) Then
                completed = YasServoON(DrillsInfo.Keys(i), False)
                motorInDriveError = True
            End If
        Next

        ' After one wait of 0.125, every motor that now reads disabled is switched on, which
        ' covers those just switched off for a drive error.
        If motorInDriveError Then
            SpindleTimer = 0.125
            Wait(SpindleTimer)

            For i As Integer = 0 To DrillsInfo.Keys.Count - 1
                If Not motor_enabled(DrillsInfo.Keys(i)) Then
                    completed = YasServoON(DrillsInfo.Keys(i), True)
                End If
            Next
        End If

        ' Keys are used directly as motor numbers, and unlike Drill_ON no 18000 cap is applied to
        ' the velocities.
        For i As Integer = 0 To DrillsInfo.Keys.Count - 1
            completed = YasSetAccelerationJog(DrillsInfo.Keys(i), 8000)
            completed = YasSetVelocityJog(DrillsInfo.Keys(i), DrillsInfo(DrillsInfo.Keys(i)))
        Next

        ' Triggers are sent in their own pass after all velocities are set, so the jogs begin as
        ' close together as the calls allow.
        For i As Integer = 0 To DrillsInfo.Keys.Count - 1
            completed = YasTriggerJog(DrillsInfo.Keys(i), True)
        Next

        For i As Integer = 0 To DrillsInfo.Keys.Count - 1
            sbRPMLog.AppendLine("Multiple Drills On - " & GetMotorNameFromIndex(DrillsInfo.Keys(i)) & " - Target RPM: " & DrillsInfo(DrillsInfo.Keys(i)))
            isFirstCheck = True
            ' Uses the same 0.015 motion threshold as Drill_ON. isFirstCheck is reset for each
            ' motor, so its first timeout cycles the servo and later timeouts only toggle the jog
            ' trigger before the acceleration and velocity are resent.
            Do While Math.Abs(YasReadVelocity(DrillsInfo.Keys(i))) < 0.015
                If SMStop(0, False) Then
                    Exit Sub
                End If

                If Stop_Button(0) = True Or SystemHalt Then
                    Exit Sub
                End If

                SpindleTimer = 0.1
                Wait(SpindleTimer)
                timer += 1
                If timer > 20 Then
                    timeout += 1
                    ' Six timeouts in total across all motors, not six per motor, set SystemHalt
                    ' and return.
                    If timeout > 5 Then
                        Dim MSG As String = "SPINDLE TIME OUT"
                        Call OptOK(MSG, True)
                        SystemHalt = True
                        Exit Sub
                    Else
                        If isFirstCheck Then
                            timer = 0
                            completed = YasServoON(DrillsInfo.Keys(i), False)
                            SpindleTimer = 0.125
                            Wait(SpindleTimer)
                            completed = YasServoON(DrillsInfo.Keys(i), True)
                            SpindleTimer = 0.125
                            Wait(SpindleTimer)
                            completed = YasSetAccelerationJog(DrillsInfo.Keys(i), 8000)
                            completed = YasSetVelocityJog(DrillsInfo.Keys(i), DrillsInfo(DrillsInfo.Keys(i)))
                            completed = YasTriggerJog(DrillsInfo.Keys(i), True)
                            isFirstCheck = False
                        Else
                            timer = 0
                            completed = YasTriggerJog(DrillsInfo.Keys(i), False)
                            SpindleTimer = 0.125
                            Wait(SpindleTimer)
                            Application.DoEvents()
                            completed = YasTriggerJog(DrillsInfo.Keys(i), True)
                            SpindleTimer = 0.125
                            Wait(SpindleTimer)
                            completed = YasSetAccelerationJog(DrillsInfo.Keys(i), 8000)
                            completed = YasSetVelocityJog(DrillsInfo.Keys(i), DrillsInfo(DrillsInfo.Keys(i)))
                            completed = YasTriggerJog(DrillsInfo.Keys(i), True)
                        End If
                    End If
                End If
            Loop
        Next

        Exit Sub

ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Returns True when the spindle is within 1% of RPM, or under 10 when RPM is 0, and uses
    ''' Drill_ON or Drill_OFF to retry. It returns False after five rounds of 12 readings fail, and
    ''' Demo or bTestRun return True without reading.
    ''' </summary>
    Public Function CheckDrillVelocity(ByVal FabAxis As Integer, ByVal RPM As Single) As Boolean
        On Error GoTo Error_
        Dim SpindleTimer As Single
        Dim timeout As Integer = 0
        Dim SPINDLE_ON As Single
        Dim DrillMotor As Integer
        Dim x As Integer

        If Demo Then
            Return True
        End If

        If bTestRun Then
            Return True
        End If
CheckDrillAgain:
        ' Accepts either an index from 1 to 4 or a motor constant and sets both DrillMotor and the
        ' index that Drill_ON and Drill_OFF take. A value matching none leaves DrillMotor at 0.
        Select Case FabAxis
            Case 1, DRILL_TOP
                DrillMotor = DRILL_TOP
                FabAxis = 1
            Case 2, DRILL_FNT
                DrillMotor = DRILL_FNT
                FabAxis = 2
            Case 3, DRILL_BTM
                DrillMotor = DRILL_BTM
                FabAxis = 3
            Case 4, DRILL_BACK
                DrillMotor = DRILL_BACK
                FabAxis = 4
        End Select

        ' A reading of exactly zero calls DrillVelocityLog before the reading is added to
        ' sbRPMLog.
        SPINDLE_ON = Math.Abs(YasReadVelocity(DrillMotor))
        If SPINDLE_ON = 0 Then
            DrillVelocityLog()
        End If
        sbRPMLog.AppendLine("Check Drill Velocity - " & GetMotorNameFromIndex(DrillMotor) & " - Target RPM: " & RPM & " CurrentRPM: " & SPINDLE_ON)
        ' An exact match returns True at once, which also covers a stopped spindle with RPM 0.
        If (RPM - SPINDLE_ON) = 0 Then
            CheckDrillVelocity = True
            Exit Function
        End If
        If RPM = 0 Then
            'Stopping
            If SPINDLE_ON < 10 Then
                CheckDrillVelocity = True
                Exit Function
            Else
                ' Stopping: up to 12 readings, 0.1 apart, wait for the speed to drop under 10. If
                ' it does not, Drill_OFF is sent again and the round repeats until five rounds
                ' have run.
                For x = 0 To 11
                    SpindleTimer = 0.1
                    Wait(SpindleTimer)
                    SPINDLE_ON = Math.Abs(YasReadVelocity(DrillMotor))
                    sbRPMLog.AppendLine("Check Drill Velocity - " & GetMotorNameFromIndex(DrillMotor) & " - Target RPM: " & RPM & " CurrentRPM: " & SPINDLE_ON)
                    If SPINDLE_ON < 10 Then
                        CheckDrillVelocity = True
                        Exit Function
                    End If
                Next x
                timeout += 1
                Call Drill_OFF(FabAxis)
                If timeout < 5 Then
                    GoTo CheckDrillAgain
                End If
            End If
        ElseIf (SPINDLE_ON <> 0 AndAlso Math.Abs(RPM / SPINDLE_ON) <= 1.01) And (Math.Abs(RPM / SPINDLE_ON) >= 0.99) Then
            CheckDrillVelocity = True
            Exit Function
        Else
            ' A zero reading mid-round calls Drill_ON again, which blocks until motion, a stop or
            ' a halt before sampling continues.
            For x = 0 To 11
                SpindleTimer = 0.1
                Wait(SpindleTimer)
                SPINDLE_ON = Math.Abs(YasReadVelocity(DrillMotor))
                sbRPMLog.AppendLine("Check Drill Velocity - " & GetMotorNameFromIndex(DrillMotor) & " - Target RPM: " & RPM & " CurrentRPM: " & SPINDLE_ON)
                If (SPINDLE_ON <> 0 AndAlso Math.Abs(RPM / SPINDLE_ON) <= 1.01) And (Math.Abs(RPM / SPINDLE_ON) >= 0.99) Then
                    CheckDrillVelocity = True
                    Exit Function
                ElseIf SPINDLE_ON = 0 Then
                    Call Drill_ON(FabAxis, RPM)
                End If
            Next x
            timeout += 1
            ' Each failed round calls Drill_ON before the next one, and the fifth failure leaves
            ' the loop and returns False.
            Call Drill_ON(FabAxis, RPM)
            If timeout < 5 Then
                GoTo CheckDrillAgain
            End If
        End If

        CheckDrillVelocity = False
        Exit Function

' On error the description is shown and the function returns False, since True is only ever set
' directly before an exit.
Error_:
        Call SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

    ''' <summary>
    ''' Maps only indexes 1 to 4, not the motor constants, so callers pass the index, as
    ''' CheckDrillVelocity does. The jog trigger is released first and the servo is then disabled.
    ''' </summary>
    Public Sub Drill_OFF(ByVal FabAxis As Integer)
        On Error GoTo ErrHandler

        Dim DrillMotor As Integer

        If Demo Then
            Exit Sub
        End If

        Select Case FabAxis
            Case 1
                DrillMotor = DRILL_TOP
            Case 2
                DrillMotor = DRILL_FNT
            Case 3
                DrillMotor = DRILL_BTM
            Case 4
                DrillMotor = DRILL_BACK
        End Select

        sbRPMLog.AppendLine("Drill Off - " & GetMotorNameFromIndex(DrillMotor))

        completed = YasTriggerJog(DrillMotor, False)

        completed = YasServoON(DrillMotor, False)

        Exit Sub

ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

End Module
