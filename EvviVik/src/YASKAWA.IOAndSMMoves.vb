' Reads drive inputs and drives outputs on Yaskawa servo controllers, and wraps single, dual,
' drill, jog and homing motions with the machine's stop, halt and demo checks. Inputs come from IO
' block 0 of the Sigma7 or the other controller object. Outputs go either to Moxa IO or into a
' module-wide bit mask that is written back to that block whole. Most motion routines return
' quietly in Demo mode and poll Stop_Button(0), SystemHalt and SMStop(0) first. SMStop also runs
' the emergency-stop dialog and recovery, and it sets SystemHalt when the operator retries, which
' makes SMHome restart its sequence.
Imports EvviVik.modAlnoviaUtils
Imports EvviVik.modFabFunctions
Imports EvviVik.modMain
Imports EvviVik.modMoxa

Partial Module YASKAWA


    ''' <summary>
    ''' Masks bit InputNumber of IO block 0. Example: InputNumber 3 with a block value of 13 (binary
    ''' 1101) gives 13 And 8 = 8, then 8 / 8 = 1, so True. An error shows a message and leaves the
    ''' result False.
    ''' </summary>
    Function Yas_ReadInput(InputNumber As Integer) As Boolean
        On Error GoTo Yas_read_input_Err
        If bIsSigma7 Then
            ' The mask-then-divide leaves exactly 1 or 0, and comparing it with 1 turns that into
            ' the Boolean result.
            Yas_ReadInput = (YasControlSigma7.xReadIOBlock(0) And 2 ^ InputNumber) / 2 ^ InputNumber = 1
        Else
            Yas_ReadInput = (YasControl1.xReadIOBlock(0) And 2 ^ InputNumber) / 2 ^ InputNumber = 1
        End If
        Exit Function
Yas_read_input_Err:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

    ''' <summary>
    ''' Sets or clears one output bit. On the Moxa path the work goes to MXTurnOnOutput or
    ''' MXTurnOffOutput, and Output_Array is updated only on the drive path.
    ''' </summary>
    Function Yas_WriteOutput(OutputNumber As Long, State As Boolean) As Boolean
        On Error GoTo Yas_write_output_Err
        If MoxaIO Then
            If State Then
                MXTurnOnOutput(OutputNumber)
            Else
                MXTurnOffOutput(OutputNumber)
            End If
        Else
            If State Then
                ' Or sets the bit without touching the others. Example: mask 5 (101) with output 1
                ' gives 5 Or 2 = 7.
                DigitalOutputBCD = DigitalOutputBCD Or CLng(2 ^ OutputNumber)
            Else
                ' Subtracts only when the bit is already set, so clearing a clear bit leaves the
                ' mask alone. A blind subtraction would borrow from the other bits. Example: 7
                ' with output 1 gives 5.
                If (DigitalOutputBCD And (2 ^ OutputNumber)) > 0 Then DigitalOutputBCD -= 2 ^ OutputNumber
            End If

            ' The whole mask is written, so every output in the block is rewritten on each call.
            ' DigitalOutputBCD must therefore match the real output state.
            If bIsSigma7 Then
                Yas_WriteOutput = YasControlSigma7.xWriteIOBlock(0, DigitalOutputBCD)
            Else
                Yas_WriteOutput = YasControl1.xWriteIOBlock(0, DigitalOutputBCD)
            End If

            ' Records the requested state per output for other code to read back.
            Output_Array(OutputNumber) = State
        End If
        Exit Function
Yas_write_output_Err:

        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

    ''' <summary>
    ''' Returns False in Demo mode or on error. Otherwise it refreshes Input_Array and returns its
    ''' CONTINU entry.
    ''' </summary>
    Function ContinueSwitch() As Boolean
        On Error GoTo Continue_Switch_Err
        ContinueSwitch = False

        If Demo Then
            Exit Function
        End If
        ' Read_Inputs must run first, or the array entry could be stale.
        Read_Inputs()
        ContinueSwitch = Input_Array(CONTINU)
        Exit Function
Continue_Switch_Err:

        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

    ''' <summary>
    ''' Same pattern as ContinueSwitch, but it reports the ADVANCE input.
    ''' </summary>
    Function ConveyorAdvance(Ax As Integer) As Boolean
        On Error GoTo Conveyor_Switch_Err

        ConveyorAdvance = False

        If Demo Then
            Exit Function
        End If
        Read_Inputs()
        ConveyorAdvance = Input_Array(ADVANCE)
        Exit Function
Conveyor_Switch_Err:


        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

    ''' <summary>
    ''' Same pattern again, reporting the CONVEYOR input.
    ''' </summary>
    Function ConveyorSwitch(Ax As Integer) As Boolean
        On Error GoTo Conveyor_Switch_Err

        ConveyorSwitch = False

        If Demo Then
            Exit Function
        End If
        Read_Inputs()
        ConveyorSwitch = Input_Array(CONVEYOR)
        Exit Function
Conveyor_Switch_Err:


        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

    ''' <summary>
    ''' Returns the speed without its sign, so callers cannot tell the direction. The result is 0 in
    ''' Demo mode or on error.
    ''' </summary>
    Function ReadVelocity(Motor As Integer) As Single
        On Error GoTo Read_Vel_Err
        ReadVelocity = 0

        If Demo Then
            Exit Function
        End If
        ReadVelocity = Math.Abs(YasReadVelocity(Motor))

        Exit Function


Read_Vel_Err:


        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

    ''' <summary>
    ''' Starts an absolute move on one axis and returns without waiting for it to finish. The move
    ''' is logged before the Demo check, so demo runs are still logged.
    ''' </summary>
    Sub Y_UnattendedMove(Motor As Integer, Position As Single, Optional Velocity As Single = 0)
        On Error GoTo Yas_Move_Err
        Call MotionLogDataView(Motor, Position, False)

        If Demo Then
            Exit Sub
        End If

        If Stop_Button(0) = True Then
            Exit Sub
        End If
        If SMStop(0) Then Exit Sub
        ' The pusher's vertical clamps are released before the range checks, so they are released
        ' even when the move is then rejected.
        If Motor = mPusher Then Call VerticalClampsOff()

        ' Targets outside MinDim to MaxDim are dropped silently, with no message.
        If Position < MinDim(Motor) Then Exit Sub
        If Position > MaxDim(Motor) Then Exit Sub

        ' Skips moves that would stay within tolerance. Example: with Tol 0.01, a position of
        ' 10.005 and a target of 10.0 give 0.005 < 0.01, so there is no move.
        If Math.Abs(SMPosition(Motor, False) - Position) < Tol(Motor) Then Exit Sub

        ' The trigger is lowered first and raised last, so the target, acceleration and velocity
        ' are all loaded by the time it is raised.
        completed = YasTriggerAbsoluteState(Motor, False)

        completed = YasSetPositionAbsolute(Motor, Position)
        completed = YasSetAccelerationAbsolute(Motor, accel(Motor))

        ' A Velocity of 0 means the axis's default speed from Vel.
        If Velocity = 0 Then
            completed = YasSetVelocityAbsolute(Motor, Vel(Motor))
        Else
            completed = YasSetVelocityAbsolute(Motor, Velocity)
        End If

        completed = YasTriggerAbsoluteState(Motor, True)

        Exit Sub
Yas_Move_Err:


        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Spindle-driven feed move. It runs the stop and halt checks, the tolerance check and the
    ''' per-head skip flags, checks the upper limit, caps the RPM, confirms the spindle speed for
    ''' the axis group, then calls DrillMove and turns all drills off if any stop state came up
    ''' during the move.
    ''' </summary>
    Sub SMDrillMove(Motor As Integer, Position As Single, FeedRate As Single, DrillRPM As Single, Optional Drill_Motor As Integer = -1, Optional skip_tolerance As Boolean = False, Optional AXIS_MOTOR As Integer = -1, Optional skip_oil As Boolean = False)

        On Error GoTo Smdmove_err
        ' -1 marks an absent axis, and it returns before anything is logged.
        If Motor = -1 Then Exit Sub
        Call MotionLogDataView(Motor, Position, False)
        If Demo Then Exit Sub

        If Stop_Button(0) = True Then
            Exit Sub
        End If

        If SMStop(0) Then Exit Sub

        If SystemHalt Then
            Exit Sub
        End If

        If SMStop(0) Or Stop_Button(0) Then Exit Sub

        If Demo Or SystemHalt Then Exit Sub


        ' skip_tolerance lets a caller force the move even when the axis is already near the
        ' target.
        If skip_tolerance = False Then
            If Math.Abs(SMPosition(Motor, False) - Position) < Tol(Motor) Then Exit Sub
        End If

        ' Axes of a head whose skip flag is set are ignored.
        If SkipTopFab1 Then
            If Motor = mTX Or Motor = mTZ Or Motor = mTY Then Exit Sub
        End If
        If SkipFrontFab1 Then
            If Motor = mFX Or Motor = mFZ Or Motor = mFY Then Exit Sub
        End If
        If SkipBottomFab1 Then
            If Motor = mBX Or Motor = mBZ Or Motor = mBY Then Exit Sub
        End If

        ' Only the upper limit is checked here, and the operator sees a message with the axis name
        ' and position.
        If Position > MaxDim(Motor) Then
            OPTMSG("DRILL MOVE is too Large! -- " & GetMotorNameFromIndex(Motor) & " - " & Format(Position, UoMFormat), True)
            Exit Sub
        End If

        ' The spindle speed is capped. Example: a request of 20000 becomes 18000 before the
        ' spindle check and DrillMove.
        If DrillRPM > 18000 Then DrillRPM = 18000

        Dim aTimer As Date

        aTimer = Date.Now
        ' Each axis group maps to spindle 1 to 4 and overwrites Drill_Motor, so the Drill_Motor
        ' argument only counts for motors outside these groups. A spindle that fails to reach
        ' speed sets Stop_Button(0), which makes later guarded calls return.
        Select Case Motor
            Case mTX, mTY, mTZ
                If Not CheckDrillVelocity(1, DrillRPM) Then
                    OPTMSG("TOP SPINDLE UNABLE TO GET TO SPEED.", False)
                    Stop_Button(0) = True
                    Exit Sub
                End If
                Drill_Motor = DRILL_TOP
            Case mFX, mFY, mFZ
                If Not CheckDrillVelocity(2, DrillRPM) Then
                    OPTMSG("FRONT SPINDLE UNABLE TO GET TO SPEED.", False)
                    Stop_Button(0) = True
                    Exit Sub
                End If
                Drill_Motor = DRILL_FNT
            Case mBX, mBY, mBZ
                If Not CheckDrillVelocity(3, DrillRPM) Then
                    OPTMSG("BOTTOM SPINDLE UNABLE TO GET TO SPEED.", False)
                    Stop_Button(0) = True
                    Exit Sub
                End If
                Drill_Motor = DRILL_BTM
            Case mBackX, mBackY, mBackZ
                If Not CheckDrillVelocity(4, DrillRPM) Then
                    OPTMSG("BACK SPINDLE UNABLE TO GET TO SPEED.", False)
                    Stop_Button(0) = True
                    Exit Sub
                End If
                Drill_Motor = DRILL_BACK
        End Select

        aTimer = Date.Now
        Call DrillMove(Position, Motor, FeedRate, DrillRPM, False, True, Drill_Motor, skip_oil)

        ' SMStop(0) here can itself run the emergency-stop handling before the drills are switched
        ' off.
        If Stop_Button(0) = True Or SystemHalt = True Or SMStop(0) Then
            Call AllDrillsOff()
        End If

        If Stop_Button(0) Then Exit Sub

        If SystemHalt Then Exit Sub

        Exit Sub

Smdmove_err:

        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Runs slot pass A, then pass B, one after the other. A pass whose position is 0 or less is
    ''' skipped, so with the optional B arguments left at their defaults only A runs.
    ''' </summary>
    Public Sub RoutSlot(motorA As Integer, PositionA As Single, FeedRateA As Single, DrillSpeedA As Single, Drill_MotorA As Integer, Optional motorB As Integer = 0, Optional PositionB As Single = 0, Optional FeedRateB As Single = 0, Optional drillSpeedB As Single = 0, Optional Drill_MotorB As Integer = 0, Optional skip_tolerance As Boolean = False)
        Dim TopYPos As Single = SMPosition(motorA, False)
        Dim FntYPos As Single = SMPosition(motorB, False)
        On Error GoTo SlotError


        If PositionA > 0 Then SMDrillMove(motorA, PositionA, FeedRateA, DrillSpeedA, Drill_MotorA, skip_tolerance)
        ' A halt raised during pass A stops pass B from starting.
        If SystemHalt Then Exit Sub

        If PositionB > 0 Then SMDrillMove(motorB, PositionB, FeedRateB, drillSpeedB, Drill_MotorB, skip_tolerance)
        Exit Sub

' Drills are turned off only when SMStop reports an e-stop. No message box is shown when a stop or
' halt is already set.
SlotError:
        If SMStop(0) Then Call AllDrillsOff()
        If Stop_Button(0) = True Or SystemHalt = True Then Exit Sub
        MsgBox(Err.Description, vbExclamation, "Slotting Error!")
    End Sub

    ''' <summary>
    ''' -1 marks an unused axis. With one -1, only the other axis moves through Y_Move. With both
    ''' valid, Y_DualMove drives them together, and with both -1 nothing happens.
    ''' </summary>
    Public Sub SMDualMove(motorA As Integer, PositionA As Single, motorB As Integer, PositionB As Single, Optional unattented As Boolean = False)
        If motorA = -1 And motorB = -1 Then
            Exit Sub
        ElseIf motorA = -1 Then
            Call MotionLogDataView(motorB, PositionB, True)
            Y_Move(PositionB, motorB, False, 0, False)
            Exit Sub
        ElseIf motorB = -1 Then
            Call MotionLogDataView(motorA, PositionA, True)
            Y_Move(PositionA, motorA, False, 0, False)
            Exit Sub
        Else
            Call MotionLogDataView(motorA, PositionA, True)
            Call MotionLogDataView(motorB, PositionB, True)
            Y_DualMove(motorA, PositionA, motorB, PositionB)
        End If
    End Sub

    ''' <summary>
    ''' Starts two axes toward absolute targets and returns without waiting. Both targets must lie
    ''' within MinDim to MaxDim, or neither axis moves.
    ''' </summary>
    Public Sub Y_DualUnattendedMove(motorA As Integer, PositionA As Single, motorB As Integer, PositionB As Single, Optional feedRate As Single = 0, Optional slopeRatio As Single = 1)
        On Error GoTo Yas_dualmove_err
        If Demo Then Exit Sub

        If Stop_Button(0) = True Then
            Exit Sub
        ElseIf SMStop(0) = True Then
            Exit Sub

        ElseIf PositionA < MinDim(motorA) Or PositionB < MinDim(motorB) Then 'note that we do not check the home pos of the fab motor.
            Exit Sub
        ElseIf PositionA > MaxDim(motorA) Or PositionB > MaxDim(motorB) Then
            Exit Sub
        End If

        Call MotionLogDataView(motorA, PositionA, True)
        Call MotionLogDataView(motorB, PositionB, True)


        ' A feedRate of 0 gives each axis its own default Vel.
        If feedRate = 0 Then
            completed = YasSetVelocityAbsolute(motorA, Vel(motorA))
            completed = YasSetVelocityAbsolute(motorB, Vel(motorB))
        Else
            ' The faster axis always gets feedRate and the other is scaled down. Example: feed 10
            ' with ratio 2 gives A 5 and B 10. With ratio 0.5 it gives A 10 and B 5.
            If slopeRatio > 1 Then
                completed = YasSetVelocityAbsolute(motorA, feedRate * (1 / slopeRatio))
                completed = YasSetVelocityAbsolute(motorB, feedRate)
            Else
                completed = YasSetVelocityAbsolute(motorA, feedRate)
                completed = YasSetVelocityAbsolute(motorB, feedRate * slopeRatio)
            End If
        End If

        completed = YasSetPositionAbsolute(motorA, PositionA)
        completed = YasSetAccelerationAbsolute(motorA, accel(motorA))

        completed = YasSetPositionAbsolute(motorB, PositionB)
        completed = YasSetAccelerationAbsolute(motorB, accel(motorB))


        ' A is triggered before B, so the two starts are back to back, not simultaneous.
        completed = YasTriggerAbsolute(motorA)
        completed = YasTriggerAbsolute(motorB)

        Exit Sub
Yas_dualmove_err:


        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Reads the e-stop through the pusher's drive. Ax is only checked for -1, which returns False
    ''' at once. In IOTesting mode it just reports the state. Otherwise an e-stop shuts everything
    ''' down and asks the operator. A retry rediscovers the motors, parks the drill axes and checks
    ''' again. A decline sets the stop flags and returns True. When no e-stop is found,
    ''' Stop_Button(0) is cleared.
    ''' </summary>
    Public Function SMStop(Ax As Integer, Optional IOTesting As Boolean = False) As Boolean

        On Error GoTo Yas_stop_err

        If Ax = -1 Then
            Exit Function
        End If

        Dim JogTimerWasRunning As Boolean = False

        SMStop = False
        If Demo Then
            Stop_Button(0) = False
            Exit Function
        End If

        ' Notes whether a jog timer was running, so it can be paused during the handling and
        ' restarted at ExitEstop.
        If CurctlJogAxis IsNot Nothing Then
            JogTimerWasRunning = CurctlJogAxis.tmrJog.Enabled
        ElseIf CurctlJogAxis1400 IsNot Nothing Then
            JogTimerWasRunning = CurctlJogAxis1400.tmrJog.Enabled
        End If

        Call SaveOutputs()

        On Error GoTo Yas_stop_err
loop02:
        SMStop = YAS_ESTOP(mPusher)
        LOADER_TURNED_ON = False
        ' The loader flags are cleared on every non-demo call, whether or not an e-stop is
        ' present.
        AUTO_LOADER_LOADED = False


        If Not IOTesting Then

            If SMStop Then

                sbDiagnosticLog.Append("ESTOP - " & Now.ToString & ":" & Now.Millisecond).AppendLine

                ' The jog timer is stopped so it cannot command motion while the shutdown and the
                ' dialog run.
                If JogTimerWasRunning Then
                    If CurctlJogAxis IsNot Nothing Then
                        CurctlJogAxis.tmrJog.Enabled = False
                    ElseIf CurctlJogAxis1400 IsNot Nothing Then
                        CurctlJogAxis1400.tmrJog.Enabled = False
                    End If

                End If

                Call EmergencyShutDown()

                If My.Forms.frmOPTMSG IsNot Nothing Then
                    My.Forms.frmOPTMSG.Dispose()
                    My.Forms.frmOPTMSG = Nothing
                End If

                If EstopRetry("EMERGENCY STOP PRESSED!") Then '//user retries

                    If bIsSigma7 Then
                        ' Sigma7 and the other drive family use separate rediscovery routines.
                        Call FindYasMotors(False)
                    Else
                        Call FindYasMotorsSigma5(False)
                    End If
                    Call ResetClamps()

                    If bHasDrills Then
                        ' Moves drill axes to just above their minimum: TZ, FX and, if present,
                        ' BackX by 0.125, and BZ by 0.5.
                        Call SMMove(MinDim(mTZ) + 0.125, mTZ, False, True, 0, False)
                        Call SMMove(MinDim(mFX) + 0.125, mFX, False, True, 0, False)
                        If mBackX <> -1 Then Call SMMove(MinDim(mBackX) + 0.125, mBackX, False, True, 0, False)
                        Call SMMove(MinDim(mBZ) + 0.5, mBZ, False, True, 0, False)
                    End If

                    ' SystemHalt tells polling loops, such as SMHome's, that motion was disturbed.
                    ' The jump then re-reads the e-stop, so a button still pressed brings the
                    ' prompt back.
                    SystemHalt = True

                    GoTo loop02

                End If
            Else

                GoTo Exit_Diag_SMStop

            End If
        Else

            GoTo ExitEstop

        End If

        ' Reached only when the operator declines the retry. The stop, halt and cancel flags all
        ' set here make the callers abandon their work.
        Stop_Button(0) = True
        SystemHalt = True
        FabCancel = True

        Call StopAllOilers()

        GoTo ExitEstop
Exit_Diag_SMStop:
        ' With no e-stop, the stop button flag is cleared. So a call to SMStop(0) resets an
        ' earlier Stop_Button(0).
        Stop_Button(0) = False
ExitEstop:

        ' Restarts the jog timer on every exit path that reaches here, including after a declined
        ' retry.
        If JogTimerWasRunning Then
            If CurctlJogAxis IsNot Nothing Then
                CurctlJogAxis.tmrJog.Enabled = True
            ElseIf CurctlJogAxis1400 IsNot Nothing Then
                CurctlJogAxis1400.tmrJog.Enabled = True
            End If
        End If

        Exit Function
Yas_stop_err:

        ' In IOTesting mode, errors are swallowed without a message and the result stays False.
        If Not IOTesting Then
            If My.Forms.frmOPTMSG IsNot Nothing Then
                My.Forms.frmOPTMSG.Dispose()
                My.Forms.frmOPTMSG = Nothing
            End If
            MsgBox(Err.Description, vbExclamation, "Yaskawa Motor Error!")
            Exit Function
            Resume
        Else
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Sets the stop deceleration to 200 and issues the stop. It does not wait for the axis to come
    ''' to rest.
    ''' </summary>
    Public Sub motor_stop(Motor As Integer)
        completed = YasSetAccelerationStop(Motor, 200)
        completed = YasMotorStop(Motor)

    End Sub

    ''' <summary>
    ''' Starts continuous motion at speed with the axis's normal acceleration. The speed's sign
    ''' comes from the caller.
    ''' </summary>
    Public Sub SMJog(Motor As Integer, speed As Single) 'run motor
        If Demo Then Exit Sub
        If SMStop(0) Then Exit Sub
        If Stop_Button(0) Then Exit Sub
        ' Clears an old halt so an earlier stop does not block a fresh jog.
        If SystemHalt Then SystemHalt = False
        If Motor = -1 Then Exit Sub
        If Motor = mPusher Then Call VerticalClampsOff()


        On Error GoTo MtrStopErr
        ' A status of 0 or a drive error makes the servo cycle off and on, with short pauses,
        ' before the jog is set up.
        If YasReadStatus(Motor) = 0 Then
            completed = YasServoON(Motor, False)
            Wait(0.125)
            completed = YasServoON(Motor, True)
            Wait(0.125)
        End If
        If motor_drive_error(Motor) Then 'drive error
            completed = YasServoON(Motor, False)
            Wait(0.125)
            completed = YasServoON(Motor, True)
            Wait(0.125)
        End If

        completed = YasSetAccelerationJog(Motor, accel(Motor))


        completed = YasSetVelocityJog(Motor, speed)

        completed = YasTriggerJog(Motor, True)
        '--------------------

        Exit Sub
MtrStopErr:

        ' The title uses AXIS_NAME(Motor - 1), one below the motor index.
        MsgBox(Err.Description, vbExclamation, String.Concat("Yaskawa Motor Error: ", AXIS_NAME(Motor - 1)))
        Exit Sub
        Resume
        Resume Next
    End Sub

    ''' <summary>
    ''' Homes one axis, parks it, then marks it homed. SMStop exits the sequence, and a SystemHalt,
    ''' including one set by an e-stop retry, restarts it at Home_Again.
    ''' </summary>
    Public Sub SMHome(Motor As Integer, Optional ReSetOrigin As Boolean = False)
        '===============================================================================
        'gets called when going backwards over a sensor, indicating that the motor is homing
        '===============================================================================
        Dim ParkPosition As Single
        ' Counts passes of Wait(0.25) while waiting for the saw to stop. The wait ends at 30
        ' passes.
        Dim bTimeOut As Integer
        If Motor = mConveyor Or Motor = -1 Then Exit Sub

        ' A miter that is already homed is only marked complete, unless ReSetOrigin asks for a new
        ' origin.
        If Motor = mMiter And home_complete(mMiter) = True And ReSetOrigin = False Then
            aHomeStatus(Motor) = "Complete"
            Exit Sub
        End If

        ' On Is600 machines the three Y axes are not homed here.
        If Is600 Then
            If Motor = mTY Or Motor = mFY Or Motor = mBY Then
                Exit Sub
            End If
        End If

        ' Before the pusher homes, both clamp sets are released, the drills are parked and the
        ' eyes are cleared.
        If Motor = mPusher Then
            VerticalClampsOff()
            HorizontalClampsOff()
            ParkDrills("")
            ClearAllEyes()
        End If

        If Motor = mMiter Or Motor = mStroke Then
            If SAW_MOTOR_IS_ON() Then
                If EstopRetry("TURN OFF SAW MOTOR!") Then '//user retries

                    ' Homing goes on after the loop even if the saw is still reported on after 30
                    ' passes.
                    Do Until SAW_MOTOR_IS_ON() = False
                        Wait(0.25) '//wait for the user to cycle the estop button.
                        bTimeOut += 1
                        If bTimeOut = 30 Then Exit Do
                    Loop
                    If My.Forms.frmOPTMSG IsNot Nothing Then
                        My.Forms.frmOPTMSG.Dispose()
                        My.Forms.frmOPTMSG = Nothing
                    End If
                Else
                    If My.Forms.frmOPTMSG IsNot Nothing Then
                        My.Forms.frmOPTMSG.Dispose()
                        My.Forms.frmOPTMSG = Nothing
                    End If
                End If
            End If
        End If

        ' The park position after homing is 0.125 above the minimum, plus 0.35 on front X
        ' (0.475) and 0.4 on bottom Z (0.525). The miter parks at 90 and the pusher at Backup.
        ParkPosition = MinDim(Motor) + 0.125
        If Motor = mFX Then
            ParkPosition = ParkPosition + 0.35
        End If

        If Motor = mBZ Then
            ParkPosition = ParkPosition + 0.4
        End If

        If Motor = mMiter Then ParkPosition = 90

        If Motor = mPusher Then
            ParkPosition = Backup
        End If

        '---------------------wake em Up------
        If Not motor_enabled(Motor) Then
            completed = YasServoON(Motor, False)
            Wait(0.125)
            completed = YasServoON(Motor, True)
            Wait(0.125)
        End If

        If motor_drive_error(Motor) Then 'drive error
            completed = YasServoON(Motor, False)
            Wait(0.125)
            completed = YasServoON(Motor, True)
            Wait(0.125)
        End If
        '--------------------
Home_Again:
        ' Re-entry point for restarts. The servo checks repeat below because a halt or a stop may
        ' have dropped the servo.
        If Demo Then Exit Sub
        If SMStop(0) Then Exit Sub
        If SystemHalt Then SystemHalt = False

        On Error GoTo Home_Stop_Err


        If motor_drive_error(Motor) Then 'drive error
            completed = YasServoON(Motor, False)
            Wait(0.25)
            completed = YasServoON(Motor, True)
            Wait(0.25)
        End If
        If Not motor_enabled(Motor) Then 'motor stopped
            completed = YasServoON(Motor, True)
            Wait(0.125)
        End If

        ' Keeps issuing stop commands until the axis reports it is not moving, so homing never
        ' starts from motion.
        Do Until is_moving(Motor) = False
            completed = YasSetAccelerationStop(Motor, 200)
            completed = YasMotorStop(Motor)

        Loop

        ' The pusher always homes with negative velocity and acceleration 275. Other axes take
        ' their sign from AXIS_DIR and use acceleration 5. Example: Home_Velocity 2 with AXIS_DIR
        ' -1 gives -2.
        If Motor = mPusher Then
            completed = YasSetVelocityHome(Motor, Home_Velocity(Motor) * -1)
            completed = YasSetAccelerationHome(Motor, 275)
        Else
            completed = YasSetVelocityHome(Motor, Home_Velocity(Motor) * AXIS_DIR(Motor))
            completed = YasSetAccelerationHome(Motor, 5)
        End If

        completed = YasSetTorqueHome(Motor, Home_Strength(Motor))


        ' The home trigger is pulsed low then high to start the homing motion.
        completed = YasTriggerSetHome(Motor, False)
        Wait(0.125)
        completed = YasTriggerSetHome(Motor, True)

        ' If the miter is barely moving after the first pulse, a second, slower pulse is sent.
        If Motor = mMiter Then
            Wait(0.125)
            If Math.Abs(YasReadVelocity(Motor)) < 0.5 Then
                Wait(0.5)
                completed = YasTriggerSetHome(Motor, False)
                Wait(1)
                completed = YasTriggerSetHome(Motor, True)
                Wait(1)
            End If
        End If

        ' A servo that dropped out ends homing without the axis being marked homed.
        If Not motor_enabled(Motor) Then 'tells us if an problem causes us to stop the motion.
            frmOPTMSG.Visible = False
            MsgBox(GetMotorNameFromIndex(Motor) & " MOTOR NOT ACTIVE")
            completed = YasServoON(Motor, False)
            Wait(0.125)
            completed = YasServoON(Motor, True)
            Wait(0.125)
            Exit Sub
        End If


        '---------------------------------------------
        Do Until Math.Abs(YasReadVelocity(Motor)) <= 0.005
            If SMStop(0) Then
                GoTo End_home_test
            End If
            If SystemHalt Then
                SystemHalt = False
                GoTo Home_Again
            End If
        Loop

        Wait(0.125)

        Do Until home_complete(Motor)
            If SMStop(0) Then
                GoTo End_home_test
            End If
            If SystemHalt Then
                SystemHalt = False
                GoTo Home_Again
            End If

            Wait(0.1)
        Loop

        ' The home trigger is dropped before the absolute move to the park position.
        completed = YasTriggerSetHome(Motor, False)
        Wait(0.2)

        If Motor = mMiter Then
            Wait(0.125)
        End If

        completed = YasSetPositionAbsolute(Motor, ParkPosition)
        completed = YasSetAccelerationAbsolute(Motor, accel(Motor))

        completed = YasSetVelocityAbsolute(Motor, Vel(Motor) * AXIS_DIR(Motor))

        completed = YasTriggerAbsolute(Motor)
        Wait(0.1)
        ' Waits until the park move has slowed below 0.035. No stop checks are made in this loop.
        Do Until Math.Abs(YasReadVelocity(Motor)) <= 0.035
            Wait(0.05)
        Loop
        ' The miter asks the operator to confirm 90 degrees, except on RV.v1350, and a No answer
        ' homes it again.
        If Motor = mMiter And RhinoVersion <> RV.v1350 Then
            If OptYesNo("IS THE SAW ANGLE AT 90?", False) = False Then GoTo Home_Again
        End If

        Select Case Motor
            Case mPusher
                HomedMotors.bHomedPusher = True
            Case mStroke
                HomedMotors.bHomedMiterStroke = True
            Case mMiter
                HomedMotors.bHomedMiterAngle = True
            Case mTX
                HomedMotors.bHomedTopX = True
            Case mTY
                HomedMotors.bHomedTopY = True
            Case mTZ
                HomedMotors.bHomedTopZ = True
            Case mFX
                HomedMotors.bHomedFrontX = True
            Case mFY
                HomedMotors.bHomedFrontY = True
            Case mFZ
                HomedMotors.bHomedFrontZ = True
            Case mBX
                HomedMotors.bHomedBottomX = True
            Case mBY
                HomedMotors.bHomedBottomY = True
            Case mBZ
                HomedMotors.bHomedBottomZ = True
            Case mBackX
                HomedMotors.bHomedBackX = True
            Case mBackY
                HomedMotors.bHomedBackY = True
            Case mBackZ
                HomedMotors.bHomedBackZ = True
            ' Homing the bevel stroke also sends the bevel to 180 when that axis exists and is
            ' already homed.
            Case mBevelStroke
                If mBevel <> -1 Then
                    If home_complete(mBevel) Then
                        Call SMMove(180, mBevel, False, False, 0, False)
                    End If
                End If
                HomedMotors.bHomedBevel = True

        End Select

        ' The stroke axis gets a longer pause before the final settle wait.
        If Motor = mStroke Then
            Wait(0.35)
        Else
            Wait(0.1)
        End If
        Do Until Math.Abs(YasReadVelocity(Motor)) <= 0.035
            Wait(0.05)
        Loop

        frmOPTMSG.Visible = False

        aHomeStatus(Motor) = "Complete"
        ' A halt raised during parking sends homing back to Home_Again, even though the axis is
        ' already marked complete.
        If SystemHalt = True Then
            SystemHalt = False
            GoTo Home_Again
        End If
End_home_test:

        If My.Forms.frmOPTMSG IsNot Nothing Then
            My.Forms.frmOPTMSG.Dispose()
            My.Forms.frmOPTMSG = Nothing
        End If
        Exit Sub
' Errors close any open message form and show the error text.
Home_Stop_Err:

        If My.Forms.frmOPTMSG IsNot Nothing Then
            My.Forms.frmOPTMSG.Dispose()
            My.Forms.frmOPTMSG = Nothing
        End If
        MsgBox(Err.Description, vbExclamation, "Yaskawa Motor Error!")

    End Sub

End Module
