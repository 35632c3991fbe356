' Motion routines for servo axes that are addressed by integer number, where -1 stands for no axis
' and makes each entry point return at once. SMMove is the central routine: absolute requests go
' to Y_Move, while relative requests run their own sequence. That sequence stops any leftover
' motion, sets the target, acceleration and velocity, and triggers the move. It then polls
' velocity and SMPosition until the axis settles, with servo power cycles, automatic retries and a
' Retry/Cancel prompt. The shared flags Demo, Stop_Button(0), SMStop(0) and SystemHalt are checked
' between steps so that an operator stop or EmergencyShutDown ends the waits. Some callers, such
' as pull_drills_out, clear SystemHalt and start over. The halt, shutdown and unload routines all
' stop axes with the same pair of calls: an acceleration-stop value of 200, then a motor stop.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module YASKAWA



    ''' <summary>
    ''' Halts the mPusher axis through SMHalt whatever Motor is passed, then returns.
    ''' </summary>
    Public Sub MotorHalt(Motor As Integer)
        SMHalt(mPusher)
        Exit Sub
        On Error GoTo L1
        If Motor = -1 Then
            Exit Sub
        End If
        completed = YasSetAccelerationStop(Motor, 200)
        completed = YasMotorStop(Motor)
        completed = YasServoON(Motor, False)
        TPSUTIL.Wait(0.125)
        Exit Sub
L1:
        SafelyDisplayError(Err.Description)
        Exit Sub
        Resume

    End Sub
    ''' <summary>
    ''' Stops one axis: it clears its absolute trigger, sets the stop deceleration, stops the motor,
    ''' and optionally cancels jogging; an axis of -1 or Demo mode does nothing.
    ''' </summary>
    Public Sub SMHalt(Ax As Integer, Optional JOG_MODE As Boolean = False)
        On Error GoTo L0

        Dim lAxs As Integer

        If Ax = -1 Then Exit Sub

        lAxs = Ax

        If Demo Then Exit Sub
        completed = YasTriggerAbsoluteState(lAxs, False)
        completed = YasSetAccelerationStop(lAxs, 200)
        completed = YasMotorStop(lAxs)

        If JOG_MODE Then
            completed = YasTriggerJog(lAxs, False)
        End If


        ' An axis reported as not enabled is brought back by turning the servo off and on, with
        ' 0.125 s pauses so the drive can follow each change.
        If Not (motor_enabled(lAxs)) Then
            completed = YasServoON(lAxs, False)
            TPSUTIL.Wait(0.125)
            completed = YasServoON(lAxs, True)
            TPSUTIL.Wait(0.125)
        End If

        ' mStroke and mPusher get their absolute trigger cleared a second time, after the stop and
        ' any servo cycle.
        If lAxs = mStroke Or lAxs = mPusher Then
            completed = YasTriggerAbsoluteState(lAxs, False)
        End If
        Exit Sub
' Any runtime error is shown through SafelyDisplayError and the halt simply returns.
L0:
        SafelyDisplayError(Err.Description)
        Exit Sub
        Resume

    End Sub
    ''' <summary>
    ''' Returns the axis position used for every tolerance check in this module; axis -1, the Y axes
    ''' skipped on Is600, and non-pusher axes in Demo all yield the Single default of 0.
    ''' </summary>
    Public Function SMPosition(ByVal Motor As Integer, Optional ByVal ReadPusherMotorPos As Boolean = False) As Single
        On Error GoTo L0
        If Motor = -1 Then
            Exit Function
        End If
        If Is600 Then
            If Motor = mTY Or Motor = mFY Or Motor = mBY Then
                Exit Function
            End If
        End If
        SMPosition = 0

        If Demo Then
            If Motor = mPusher Then
                ' In Demo the pusher reports the simulated MASTER_POSITION(0) instead of a drive
                ' reading.
                SMPosition = MASTER_POSITION(0)
                Exit Function
            End If
            Exit Function
        End If

        SMPosition = YasReadPosition(Motor, ReadPusherMotorPos)
        ' The bevel reading is folded into the lower half-turn: a reading of 200 becomes 20, while
        ' exactly 180 or 360 are left as read.
        If Motor = mBevel Then
            If SMPosition > 180 And SMPosition < 360 Then
                SMPosition = SMPosition - 180
            End If
        End If

        Exit Function
L0:
        SafelyDisplayError(Err.Description)
        Exit Function
        Resume

    End Function
    ''' <summary>
    ''' Moves one axis to Position; callers read Stop_Button(0) and SystemHalt afterwards to learn
    ''' whether the move was cut short.
    ''' </summary>
    Public Sub SMMove(Position As Single, ByVal Motor As Integer, Optional ByVal Relative As Boolean = False, Optional ByVal NoStop As Boolean = False, Optional ByVal new_feed_rate As Single = 0, Optional ByVal unattend As Boolean = False)
        On Error GoTo L2


        Dim DONE As Boolean

        Dim prev_pos As Single

        Dim Offset As Single

        Dim Offset_Actual As Single

        Dim Low_Speed_Tolerance As Single
        Dim Velocity_Obstruction_Threshold As Single
        Dim per_vel As Single

        Dim FirstAttempt As Boolean

        Dim Craning As Boolean
        Dim Craning2 As Boolean


        Dim k As Integer

        Dim m As Integer

        Dim cnt As Integer
        Dim dwPosition As Single
        Dim writ_done As Boolean

        Dim Attempts As Integer


        If Motor = -1 Then
            Exit Sub
        End If

        ' On RV.v545, axes numbered above 4 are ignored.
        If RhinoVersion <> RV.v145 Then
            If RhinoVersion = RV.v545 Then
                If Motor > 4 Then Exit Sub
            End If
        End If

        ' On RV.v1400, a pusher move first switches off both ROLL_F outputs.
        If Motor = mPusher Then
            If RhinoVersion = RV.v1400 Then
                TurnOffOutput(ROLL_F_IN)
                TurnOffOutput(ROLL_F_OUT)
            End If
        End If


        If Is600 Then
            If Motor = mTY Or Motor = mFY Or Motor = mBY Then
                Exit Sub
            End If
        End If

        ' Each accepted request is logged before branching, so absolute moves handed to Y_Move are
        ' logged too.
        MotionLogDataView(Motor, Position)

        ' Absolute moves are handed entirely to Y_Move, so only relative requests reach the
        ' sequence below.
        If (Relative = False) Then
            Y_Move(Position, Motor, Relative, new_feed_rate, unattend)
            If (RhinoVersion = RV.v1400) Then
                If (Craning) Then TurnOnOutput(ROLL_F_IN)
                If (Craning2) Then TurnOnOutput(ROLL_F_OUT)
            End If
            Exit Sub

        Else
            cnt = 0
            prev_pos = 0
        End If


        ' Demo mode and any pending halt or stop request end the move before anything is sent to
        ' the drive.
        If Demo Then Exit Sub
        If (SystemHalt) Then Exit Sub
        If (Stop_Button(0)) Then Exit Sub
        If SMStop(0) Then Exit Sub


        ' Axes belonging to a station marked to be skipped are ignored.
        If (SkipTopFab1) Then
            If Motor = mTX Or Motor = mTZ Or Motor = mTY Then Exit Sub
        End If

        If (SkipFrontFab1) Then
            If Motor = mFX Or Motor = mFZ Or Motor = mFY Then Exit Sub
        End If

        If (SkipBottomFab1) Then
            If Motor = mBX Or Motor = mBZ Or Motor = mBY Then Exit Sub
        End If

        ' Vertical clamps are released before the pusher moves.
        If Motor = mPusher Then Call VerticalClampsOff()
        ' Out-of-range values show a message and set Stop_Button(0), so that callers and later
        ' moves stop too; only the too-large case also stops the oilers.
        If Position < MinDim(Motor) Then
            Call OPTMSG("Length is too Small! --- " & Format(Position, UoMformat), True)
            Stop_Button(0) = True


            Exit Sub
        ElseIf Position > MaxDim(Motor) Then
            Call OPTMSG("Length is too Large! --- " & Format(Position, UoMformat), True)
            Stop_Button(0) = True

            Call StopAllOilers()

            Exit Sub

        End If


        ' Nothing is sent when Position is already within Tol of the current reading.
        If Math.Abs(Position - SMPosition(Motor)) < Tol(Motor) Then
            Exit Sub
        End If


        If Motor = mConveyor Then
            completed = YasSetAccelerationStop(Motor, 205)
        End If

        FirstAttempt = True

        ' A status reading of 0, or a reported drive error, leads to a servo off/on cycle before
        ' the first trigger.
        If YasReadStatus(Motor) = 0 Then
            completed = YasServoON(Motor, False)
            TPSUTIL.Wait(0.125)
            completed = YasServoON(Motor, True)
            TPSUTIL.Wait(0.125)
        End If


        If motor_drive_error(Motor) Then
            completed = YasServoON(Motor, False)
            TPSUTIL.Wait(0.125)
            completed = YasServoON(Motor, True)
            TPSUTIL.Wait(0.125)
        End If


' Every retry re-enters here; DoEvents lets the UI process stop buttons before commands are sent
' again.
TRY_AGAIN:
        System.Windows.Forms.Application.DoEvents()


        Call Wait(0.01)
        If (SMStop(0)) Then
            Exit Sub

        End If
        ' Leftover motion faster than 0.035 is stopped first, repeating every 0.05 s, so that the
        ' new target is not written to a moving axis.
        Do While Math.Abs(YasReadVelocity(Motor)) > 0.035
            completed = YasSetAccelerationStop(Motor, 200)
            completed = YasMotorStop(Motor)
            Call Wait(0.05)

        Loop

        If Relative = False Then
            completed = YasSetPositionAbsolute(Motor, Position)
            completed = YasSetAccelerationAbsolute(Motor, accel(Motor))
            If new_feed_rate <> 0 Then
                completed = YasSetVelocityAbsolute(Motor, new_feed_rate)
            Else
                completed = YasSetVelocityAbsolute(Motor, Vel(Motor))
            End If

            completed = YasTriggerAbsolute(Motor)
        Else
            ' The relative path sets the position, then the velocity (new_feed_rate when it is
            ' nonzero, otherwise Vel), then the acceleration before triggering.
            completed = YasSetPositionRelative(Motor, Position)
            If new_feed_rate <> 0 Then
                completed = YasSetVelocityRelative(Motor, new_feed_rate)
            Else
                completed = YasSetVelocityRelative(Motor, Vel(Motor))
            End If
            completed = YasSetAccelerationRelative(Motor, accel(Motor))
            completed = YasTriggerRelative(Motor)
        End If
        ' With unattend, the move is triggered and left running without any wait or check.
        If unattend = True Then Exit Sub

        Call Wait(0.125)
        ' Waits for motion to start: while the speed stays below 0.005, reaching the target ends
        ' the move, and each stop flag aborts it.
        Do While Math.Abs(YasReadVelocity(Motor)) < 0.005

            If Math.Abs(Position - SMPosition(Motor)) < Tol(Motor) Then
                Exit Sub
            End If

            If Stop_Button(0) Then
                Exit Sub
            End If
            If SMStop(0) Then
                Exit Sub
            End If
            If SystemHalt Then
                Exit Sub

            End If
            Attempts = Attempts + 1

            Call Wait(0.125)
            ' After more than 100 idle passes of 0.125 s (at least about 12.6 s), the servo is
            ' power cycled and the whole trigger sequence is repeated.
            If Attempts > 100 Then
                If Math.Abs(Position - SMPosition(Motor)) < Tol(Motor) Then
                    Exit Sub
                End If

                completed = YasServoON(Motor, False)
                TPSUTIL.Wait(0.125)
                completed = YasServoON(Motor, True)
                TPSUTIL.Wait(0.125)


                GoTo TRY_AGAIN
                Attempts = 0
            End If
        Loop

        ' Waits while the axis runs faster than 0.035, checking the stop flags every 0.125 s.
        Do While Math.Abs(YasReadVelocity(Motor)) > 0.035
            curr_vel = YasReadVelocity(Motor)

            Call Wait(0.125)

            If Stop_Button(0) Then
                Exit Sub
            End If
            If SMStop(0) Then
                Exit Sub
            End If
            If SystemHalt Then
                Exit Sub

            End If

        Loop
        ' At least one more 0.125 s pause, repeated until the speed reads under 0.035, before the
        ' result is judged.
        Do
            Call Wait(0.125)
            If Stop_Button(0) Then
                Exit Sub

            End If
            If SystemHalt Then
                Exit Sub

            End If
        Loop Until Math.Abs(YasReadVelocity(Motor)) < 0.035

        If Relative Then

        Else
            If Math.Abs(Position - SMPosition(Motor)) > Tol(Motor) Then

                ' A first miss retries automatically after 0.5 s; a status of 2 makes it call
                ' MotorHalt first.
                If FirstAttempt Then
                    FirstAttempt = Not FirstAttempt
                    k = YasReadStatus(Motor)

                    If (k = 2) Then
                        Call MotorHalt(Motor)
                    End If

                    Call Wait(0.5)
                    GoTo TRY_AGAIN
                Else
                    If SMStop(0) Then
                        Exit Sub
                    End If

                    If (Stop_Button(0)) Then
                        Exit Sub

                    ElseIf (SystemHalt) Then
                        ' A halt raised during a repeated miss is cleared and the move is tried
                        ' again rather than abandoned.
                        SystemHalt = False
                        GoTo TRY_AGAIN

                    Else
                        ' Retry sets FirstAttempt again, which gives another automatic retry. It also
                        ' clears Stop_Button so the stop checks after TRY_AGAIN do not abort at
                        ' once.
                        If MsgBox(AXIS_NAME(Motor) & " DRIVE MOTOR STOPPED - CHECK RAIL - TARGET POSITION: " & Position & " ACTUAL POSITION: " & SMPosition(Motor), MsgBoxStyle.RetryCancel, "ERROR - NOT AT POSITION") = MsgBoxResult.Retry Then
                            FirstAttempt = True
                            Stop_Button(0) = False

                            If YasReadStatus(Motor) = 0 Then
                                completed = YasServoON(Motor, True)
                                TPSUTIL.Wait(0.125)
                            End If


                            If motor_drive_error(Motor) Then
                                completed = YasServoON(Motor, False)
                                TPSUTIL.Wait(0.125)
                                completed = YasServoON(Motor, True)
                                TPSUTIL.Wait(0.125)
                            End If


                            GoTo TRY_AGAIN
                        Else
                            Exit Sub
                        End If


                    End If
                End If

            Else
                Exit Sub

            End If

        End If

        Exit Sub
L2:
        SafelyDisplayError(Err.Description)
        Exit Sub
        Resume

    End Sub
    ''' <summary>
    ''' Moves mTZ, mFX, mBZ and then mBackX, when present, to 1/8 above their MinDim; with a MinDim
    ''' of 0 that target is 0.125.
    ''' </summary>
    Public Sub pull_drills_out()
        On Error GoTo L0

        If bHasDrills = False Then Exit Sub

' Any SystemHalt during one of the moves is cleared and the sequence restarts from mTZ;
' Stop_Button(0) ends it instead.
while_loop:
        If Stop_Button(0) Then Exit Sub

        If RhinoVersion = RV.v545 Then Exit Sub


        ' Relative is left False, so each of these moves goes through Y_Move.
        Call SMMove(MinDim(mTZ) + 1 / 8, mTZ)
        If Stop_Button(0) Then Exit Sub
        If SystemHalt Then
            SystemHalt = False

            GoTo while_loop
        Else
            Call SMMove(MinDim(mFX) + 1 / 8, mFX)
            If Stop_Button(0) Then Exit Sub
            If SystemHalt Then
                SystemHalt = False

                GoTo while_loop
            Else
                Call SMMove(MinDim(mBZ) + 1 / 8, mBZ)
                If Stop_Button(0) Then Exit Sub
                If SystemHalt Then
                    SystemHalt = False

                    GoTo while_loop
                Else
                    If mBackX <> -1 Then
                        Call SMMove(MinDim(mBackX) + 1 / 8, mBackX)
                        If Stop_Button(0) Then Exit Sub
                        If SystemHalt Then
                            SystemHalt = False

                            GoTo while_loop
                        End If
                    Else

                    End If
                End If
            End If
        End If
        If True = True Then
            Exit Sub
        End If

        Exit Sub
L0:
        SafelyDisplayError(Err.Description)
        Exit Sub
        Resume

    End Sub
    ''' <summary>
    ''' Stops everything: it aborts running fab threads, sets both stop flags, stops all axes and
    ''' spindles, then turns off outputs, drills and oilers.
    ''' </summary>
    Public Sub EmergencyShutDown()
        On Error GoTo L0

        Dim FabThreadsRunning As Integer
        ' FabThreadsRunning is 1 only when a job exists and has threads; a nonzero value counts as
        ' True in the If below.
        If (CurctlFab6FabJob Is Nothing) Then
            FabThreadsRunning = 0
        ElseIf (CurctlFab6FabJob.FabThreads.Count > 0) Then
            FabThreadsRunning = 1
        Else
            FabThreadsRunning = 0
        End If
        If (FabThreadsRunning) Then
            Dim FabItemCounter As Integer

            Dim ThreadCounter As Integer
            For ThreadCounter = 0 To CurctlFab6FabJob.FabThreads.Count - 1
                ' Stop_Button(0) is set once for each thread, even for threads that are already
                ' finished.
                Stop_Button(0) = True

                If CurctlFab6FabJob.FabThreads(ThreadCounter).IsAlive Then
                    CurctlFab6FabJob.FabThreads(ThreadCounter).Abort()

                End If
            Next

        End If

        Dim i As Integer

        ' The message form is shown without buttons, and DoEvents paints it before the stop calls
        ' block the UI thread.
        frmOPTMSG.lblMessageLabel.Text = "STOPPING ALL MOTORS "
        frmOPTMSG.btnAffirmative.Visible = False
        frmOPTMSG.btnNegative.Visible = False
        frmOPTMSG.Show()
        System.Windows.Forms.Application.DoEvents()
        ' Setting SystemHalt makes the waits in SMMove and SMTorqueMove return.
        SystemHalt = True
        completed = YasTriggerAbsoluteState(mStroke, False)
        completed = YasTriggerAbsoluteState(mStroke, False)
        completed = YasTriggerAbsoluteState(mPusher, False)

        completed = YasTriggerAbsoluteState(mPusher, False)
        completed = YasTriggerSetHome(mPusher, False)
        ' Axes from mPusher through mConveyor are treated as one contiguous numeric range, and
        ' each gets every trigger cleared and a stop.
        For i = mPusher To mConveyor
            completed = YasTriggerSetHome(i, False)
            completed = YasTriggerAbsoluteState(i, False)
            completed = YasTriggerTorque(i, False)
            completed = YasTriggerAbsoluteState(i, False)
            completed = YasSetAccelerationStop(i, 200)

            completed = YasMotorStop(i)

            completed = YasTriggerAbsoluteState(i, False)
            completed = YasTriggerJog(i, False)
        Next

        completed = YasTriggerAbsoluteState(mStroke, False)
        completed = YasSetAccelerationStop(mStroke, 200)
        completed = YasMotorStop(mStroke)
        completed = YasTriggerAbsoluteState(mMiter, False)
        completed = YasSetAccelerationStop(mMiter, 200)
        completed = YasMotorStop(mMiter)
        ' Spindle-type motors are stopped by clearing their jog triggers.
        completed = YasTriggerJog(mBevelDrive, False)
        completed = YasTriggerJog(SAW_MOTOR, False)
        completed = YasTriggerJog(DRILL_TOP, False)
        completed = YasTriggerJog(DRILL_BTM, False)
        completed = YasTriggerJog(DRILL_FNT, False)
        completed = YasTriggerJog(DRILL_BACK, False)
        Call AllDrillsOff()
        TurnOffAllOutput()


        StopAllOilers()
        ' The message form is disposed and cleared, so the next use must create it again.
        If Not (frmOPTMSG Is Nothing) Then
            frmOPTMSG.Dispose()
            frmOPTMSG = Nothing
        End If
        Exit Sub
L0:
        SafelyDisplayError(Err.Description)
        Exit Sub
        Resume

    End Sub

    ''' <summary>
    ''' Stops axes 1 through 11 and turns their servos off, pausing 0.125 s after each, about 1.4 s
    ''' in all.
    ''' </summary>
    Public Sub UnloadMotors()
        ' Errors are ignored so that a failure on one axis does not keep the remaining axes from
        ' being stopped.
        On Error Resume Next
        Dim i As Integer
        For i = 1 To 11
            completed = YasSetAccelerationStop(i, 200)
            completed = YasMotorStop(i)
            completed = YasServoON(i, False)
            Call Wait(0.125)
        Next
    End Sub

    ''' <summary>
    ''' Checks Demo and the stop flags, releases the pusher clamps, then passes the move to Y_Move.
    ''' </summary>
    Public Sub SMVelMove(Position As Single, ByVal Motor As Integer, ByVal FeedRate As Single, Optional ByVal Relative As Boolean = False, Optional ByVal Measure_Torque As Boolean = False, Optional ByVal Drill_Motor As Integer = -1)
        On Error GoTo L3

        If Drill_Motor - 1 Then Drill_Motor = DRILL_FNT

        If Demo Then Exit Sub
        If Stop_Button(0) Then Exit Sub
        If SMStop(0) Then Exit Sub

        If Motor = mPusher Then Call VerticalClampsOff()

        ' Relative is not forwarded: Y_Move is always called for an absolute move, with FeedRate
        ' as its velocity.
        Y_Move(Position, Motor, False, FeedRate, False)
        Exit Sub
L3:
        SafelyDisplayError(Err.Description)
        Exit Sub
        Resume

    End Sub

    ''' <summary>
    ''' Drives an axis in torque mode toward Position at FeedRate, treating a stall as arrival, then
    ''' checks tolerance and retries once before asking the operator.
    ''' </summary>
    Public Sub SMTorqueMove(Position As Single, ByVal Motor As Integer, ByVal FeedRate As Single, Optional ByVal Relative As Boolean = False)
        On Error GoTo L1

        Dim abs_vel As Single
        Dim first_attempt As Boolean

        If Demo Then Exit Sub
        If Stop_Button(0) Then Exit Sub
        If SMStop(0) Then Exit Sub

        If Math.Abs(SMPosition(Motor) - Position) < Tol(Motor) Then
            Exit Sub
        End If

        If Motor = mPusher Then Call VerticalClampsOff()

        first_attempt = True

TRY_AGAIN:
        ' Repeats the stop until the velocity reads exactly 0, so that the mode change happens on
        ' a still axis.
        Do
            System.Windows.Forms.Application.DoEvents()
            If Stop_Button(0) Or SystemHalt Then Exit Sub
            completed = YasSetAccelerationStop(Motor, 200)
            completed = YasMotorStop(Motor)
        Loop While Math.Abs(YasReadVelocity(Motor)) > 0

        completed = YasSetAccelerationTorque(Motor, accel(Motor))
        completed = YasSetVelocityTorque(Motor, FeedRate)
        ' Torque is a fixed magnitude of 100, signed opposite to AXIS_DIR: an AXIS_DIR of 1 gives
        ' -100, and -1 gives 100.
        completed = YasSetTorque(Motor, 100 * CShort(-AXIS_DIR(Motor)))
        completed = YasTriggerTorque(Motor, True)

        ' Polls without a pause until the axis is in tolerance; a speed under 0.004 counts as a
        ' stall and jumps straight to the position check.
        Do While Math.Abs(Position - SMPosition(Motor)) > Tol(Motor)
            If SMStop(0) Then Exit Sub
            If Stop_Button(0) Or SystemHalt Then Exit Sub
            abs_vel = Math.Abs(YasReadVelocity(Motor))
            If abs_vel < 0.004 Then GoTo CHECK_POSITION
            System.Windows.Forms.Application.DoEvents()
        Loop

        ' After reaching tolerance, waits for the velocity to read exactly 0 before the final
        ' check.
        Do
            System.Windows.Forms.Application.DoEvents()
            If Stop_Button(0) Or SystemHalt Then Exit Sub
        Loop While Math.Abs(YasReadVelocity(Motor)) > 0

CHECK_POSITION:
        ' A first miss waits 0.5 s and retries; a later miss prompts the operator, and Retry
        ' resets first_attempt and clears Stop_Button(0) so the next pass is not aborted at once.
        If Math.Abs(Position - SMPosition(Motor)) > Tol(Motor) Then
            If first_attempt Then
                first_attempt = Not first_attempt
                Call Wait(0.5)
                GoTo TRY_AGAIN
            Else
                If MsgBox("MOTOR STOPPED - CHECK RAIL FOR OBSTRUCTIONS", MsgBoxStyle.RetryCancel, "ERROR - TORQUE MOVE - NOT AT POSITION") = MsgBoxResult.Retry Then
                    first_attempt = True
                    Stop_Button(0) = False
                    GoTo TRY_AGAIN
                Else
                    Exit Sub
                End If
            End If
        End If

        Exit Sub
L1:
        SafelyDisplayError(Err.Description)
        Exit Sub
        Resume

    End Sub
End Module
