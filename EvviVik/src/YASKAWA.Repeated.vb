' Wraps the motion-controller calls (the Yas* functions and the YasControl objects) in
' machine-level operations. It decodes axis status bits, spins drill spindles up to speed, runs
' coordinated two-axis moves and router path queues, switches digital outputs under roller and
' clamp interlocks, and drives the miter and bevel saw cycles and pusher loading and ejecting.
' Nearly every routine polls the shared stop state (SMStop(0, False), Stop_Button(0), SystemHalt,
' FabCancel) between steps and returns early when it is raised. Demo short-circuits hardware
' access, and Output_Array holds the last commanded output states. SaveOutputs must run before
' ResetClamps, because ResetClamps replays the OutputBack snapshot that SaveOutputs takes.
Imports MSIYaskawaControls
Imports DorreNo
Imports EvviVik.TPSUTIL
Imports System.Threading
Imports Google.Apis.Sheets.v4.Data


Partial Module YASKAWA

#Region "Constants"
#End Region

#Region "Variables"


    ''' <summary>
    ''' Members take ordinals 0 to 12 in declaration order, and ordinal n lines up with status mask
    ''' 2^n in the helper functions below: vob_AxisEnabled is 0 and motor_enabled tests 1,
    ''' vob_AxisError is 7 and motor_drive_error tests 128, and vob_InterpolatedMoveComplete is 10,
    ''' the 1024 bit Rout_radius_box waits on. Inserting or reordering a member shifts every later
    ''' ordinal away from those literal masks.
    ''' </summary>
    Private Enum eeReadMotionStatusFeedback
        vob_AxisEnabled
        vob_Moving
        vob_HomeRequired
        vob_HomingBusy
        vob_AbsoluteEncoderResetRequired
        vob_AbsoluteEncoderResetComplete
        vob_Estopped
        vob_AxisError
        vob_HomingComplete
        vob_Movecompleted
        vob_InterpolatedMoveComplete
        vob_DirectionBitWriteComplete
        vob_DirectionBitWriteError
    End Enum
    ''' <summary>
    ''' Values run from 0 to 23 in declaration order, so inserting or removing a member changes the
    ''' value of every member after it.
    ''' </summary>
    Private Enum eeWriteBitsOffset
        vib_EnableAxis
        vib_TriggerMoveAbsolute
        vib_TriggerMoveRelative
        vib_TriggerHome
        vib_TriggerSetOrigin
        vib_TriggerStop
        vib_TriggerResetAbsEncoder
        vib_InvertDirection
        vib_ClearPathQueue
        vib_AddPathLine
        vib_AddPathArc
        vib_TriggerPathQueue
        vib_TriggerJog
        vib_TriggerQueueLoad
        vib_TriggerTorqueMode
        vib_TriggerWriteDriveParameters
        vib_ConveyorEnable
        vib_ConveyorContinueButton
        vib_ConveyorIgnoreRoller
        vib_TriggerFindOtherEnd
        vib_GAP20
        vib_SetPusherOpenLoop
        vib_SetPusherHomeToIndex
        vib_PauseBetweenInterpolatedMoves
    End Enum





    ' These are the Motor names from the Master Position Array.
    ' Each index in THIS array corresponds to the Motor name for THAT index in the master position array.

    'Spindle Motors

    'Saw Motors / Servos

    'Digital Outputs
    'Note - The physical outputs through the PLC are different

#End Region

    ''' <summary>
    ''' Each status helper masks one bit of the axis status word and divides by the mask, so the
    ''' result is 0 or 1 before the comparison. For example, status 259 (256 + 2 + 1) And 1 gives 1,
    ''' and 1 / 1 = 1 gives True. Each call reads the status word again, so two helpers called back
    ''' to back can see different snapshots.
    ''' </summary>
    Public Function motor_enabled(Motor As Integer) As Boolean
        motor_enabled = (YasReadStatus(Motor) And 1) / 1 = 1
    End Function

    ''' <summary>
    ''' Bit 2 of the status word. With status 259, 259 And 2 = 2 and 2 / 2 = 1, so the axis reports
    ''' moving.
    ''' </summary>
    Public Function is_moving(Motor As Integer) As Boolean
        is_moving = (YasReadStatus(Motor) And 2) / 2 = 1
    End Function

    ''' <summary>
    ''' Bit 16. With status 48, 48 And 16 = 16, which gives True here, and
    ''' YasAbsEncoderResetComplete also gives True for the same word because bit 32 is set too.
    ''' </summary>
    Public Function YasAbsEncoderResetRequired(Motor As Integer) As Boolean
        YasAbsEncoderResetRequired = (YasReadStatus(Motor) And 16) / 16 = 1
    End Function

    Public Function YasAbsEncoderResetComplete(Motor As Integer) As Boolean
        YasAbsEncoderResetComplete = (YasReadStatus(Motor) And 32) / 32 = 1
    End Function

    ''' <summary>
    ''' Bit 8 of the status word, which sits between the encoder-reset bits and the moving bit in
    ''' the layout that the enum above follows.
    ''' </summary>
    Public Function homing_busy(Motor As Integer) As Boolean
        homing_busy = (YasReadStatus(Motor) And 8) / 8 = 1
    End Function

    ''' <summary>
    ''' Tests bit 64 of the mPusher axis status. The Motor argument does not take part in the
    ''' result, so every caller gets the same answer whatever axis it passes.
    ''' </summary>
    Public Function YAS_ESTOP(Motor As Integer) As Boolean
        YAS_ESTOP = (YasReadStatus(mPusher) And 64) / 64 = 1
    End Function

    ''' <summary>
    ''' Bit 128. Drill_ON and Y_DualMove use it to decide whether to power-cycle a servo, so a drive
    ''' that keeps this bit set gets cycled on every pass.
    ''' </summary>
    Function motor_drive_error(Motor As Integer) As Boolean
        motor_drive_error = (YasReadStatus(Motor) And 128) / 128 = 1
    End Function

    ''' <summary>
    ''' Bit 256. With status 259, 259 And 256 = 256 and 256 / 256 = 1, so homing reports complete.
    ''' </summary>
    Function home_complete(Motor As Integer) As Boolean
        home_complete = (YasReadStatus(Motor) And 256) / 256 = 1
    End Function


    ''' <summary>
    ''' Cuts a slot with one or two drill-feed moves in sequence through SMDrillMove. A position of
    ''' zero or less skips that axis. The optional B axis defaults to motor 0 with position 0, so a
    ''' one-axis call never moves B.
    ''' </summary>
    Public Sub RoutSlot(motorA As Integer, PositionA As Single, FeedRateA As Single, DrillSpeedA As Single, Drill_MotorA As Integer, Optional motorB As Integer = 0, Optional PositionB As Single = 0, Optional FeedRateB As Single = 0, Optional drillSpeedB As Single = 0, Optional Drill_MotorB As Integer = 0, Optional skip_tolerance As Boolean = False)

        ' Both positions are read before any motion, including motorB when it was left at its
        ' default of 0.
        Dim oldposA As Single = SMPosition(motorA, False)
        Dim oldposB As Single = SMPosition(motorB, False)


        ' Any runtime error raised inside either SMDrillMove call jumps to the err handler below,
        ' instead of propagating to the caller.
        On Error GoTo err ' Skip crash when cutter fails to switch on.
        If PositionA > 0 Then
            SMDrillMove(motorA, PositionA, FeedRateA, DrillSpeedA, Drill_MotorA, skip_tolerance, -1, False)
        End If
        ' A halt raised during the first move keeps the second move from starting.
        If SystemHalt Then Exit Sub
        If PositionB > 0 Then
            SMDrillMove(motorB, PositionB, FeedRateB, drillSpeedB, Drill_MotorB, skip_tolerance, -1, False)
        End If
        Exit Sub
' In the handler, drills are switched off only when SMStop reports a stop. The message box appears
' only when neither the stop button nor SystemHalt is set, so an error during an operator stop
' stays silent.
err:
        'STOp all movement and oilers
        If SMStop(0, False) Then
            AllDrillsOff()
        End If
        If Stop_Button(0) Or SystemHalt Then
            Exit Sub
        End If
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "Slotting Error!")
    End Sub

    ''' <summary>
    ''' A motor index of -1 means no axis. With both -1 nothing happens, and with one -1 the other
    ''' axis takes a single Y_Move. Each commanded move is logged through MotionLogDataView before
    ''' it is issued, so the log shows the target even when the move later fails.
    ''' </summary>
    Public Sub SMDualMove(motorA As Integer, PositionA As Single, motorB As Integer, PositionB As Single, Optional unattented As Boolean = False)

        If (motorA = -1) And (motorB = -1) Then Exit Sub
        If (motorA = -1) Then
            MotionLogDataView(motorB, PositionB, True)
            Y_Move(PositionB, motorB, False, 0, False)
            Exit Sub
        End If
        If (motorB = -1) Then
            MotionLogDataView(motorA, PositionA, True)

            Y_Move(PositionA, motorA, False, 0, False)
            Exit Sub
        End If

        ' Both targets are logged first, then Y_DualMove runs its checks and may still reduce the
        ' request to a single move or none.
        MotionLogDataView(motorA, PositionA, True)
        MotionLogDataView(motorB, PositionB, True)
        Y_DualMove(motorA, PositionA, motorB, PositionB)

    End Sub

    ' Data passed is the absolute position in inches.
    '-------------------------------------------------
    Public Sub motor_stop(Motor As Integer)

        ' The stop deceleration of 200 is written before the stop command so that the stop uses
        ' it. Only the last result survives in the shared completed variable.
        completed = YasSetAccelerationStop(Motor, 200)
        completed = YasMotorStop(Motor)

    End Sub

    Public Function GetProbDistance() As Single
    End Function
    '-------------------------------------------------------------------
    ' ****************************************************************
    ' * NAME: Drill_ON
    ' * DESC: Only used on RUN_FRONT_DRILL
    ' *       to turn off/on front drill
    ' ****************************************************************
    Sub Drill_ON(FabAxis As Integer, RPM As Single)

        ' Spins one drill spindle up in jog mode: enable or reset the servo, set jog acceleration
        ' 8000 and velocity RPM, trigger the jog, then poll velocity until the spindle turns.
        ' FabAxis arrives as a DRILL_* constant and is remapped to a case number 1 to 4. A value
        ' matching none of them keeps its value, and unless that value is already 1 to 4 no case
        ' runs. cnt and failedCount count timeouts across the spin-up attempts.
        Dim cnt As Integer
        Dim failedCount As Integer
        Dim AlarmMessage As String
        Dim val As Single
        Dim SpindleIsRunning As Boolean

        On Error GoTo err
        failedCount = 0
        ' Demo returns before any servo call, so no spindle state changes.
        If Demo Then Exit Sub

        'if rpm is greater than 18000 set it to 18000 to avoid damaging motors.
        If RPM > 18000 Then
            ' Caps the commanded speed, so 20000 becomes 18000. Lower values pass unchanged.
            RPM = 18000
        End If
        ' The remap has to happen before redo, because the GoTo redo jumps in both loops rely on
        ' FabAxis already holding 1 to 4.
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

' The re-entry point for every restart. It logs the target speed again on each pass, so one call
' can leave several lines in sbRPMLog.
redo:
        SpindleIsRunning = True
        sbRPMLog.AppendLine("Drill On - " & FabAxis & " - Target RPM: " & RPM)
        Select Case FabAxis

            ' Top spindle: the full sequence of enable, two drive-error resets, spin-up timeout,
            ' minimum-speed check and tolerance wait. The other three cases stop after the spin-up
            ' loop.
            Case 1
                'CHECK THAT THE MOTOR IS ENABLED or drive had error
                If Not motor_enabled(DRILL_TOP) Then
                    completed = YasServoON(DRILL_TOP, False)
                    completed = YasServoON(DRILL_TOP, True)
                End If

                ' The drive-error test and reset run twice. If the first off/on cycle with 0.25 s
                ' pauses leaves the error bit set, a second cycle is tried before jogging.
                If motor_drive_error(DRILL_TOP) Then
                    'send drive reset, turn servo off, then on; wait for ON
                    completed = YasServoON(DRILL_TOP, False)
                    TPSUTIL.Wait(0.25)
                    completed = YasServoON(DRILL_TOP, True)
                    TPSUTIL.Wait(0.25)
                End If

                If motor_drive_error(DRILL_TOP) Then
                    'send drive reset, turn servo off, then on; wait for ON
                    completed = YasServoON(DRILL_TOP, False)
                    TPSUTIL.Wait(0.25)
                    completed = YasServoON(DRILL_TOP, True)
                    TPSUTIL.Wait(0.25)
                End If


                ' The order matters: acceleration and velocity are written before the trigger, so
                ' the jog starts with the new values.
                completed = YasSetAccelerationJog(DRILL_TOP, 8000)
                completed = YasSetVelocityJog(DRILL_TOP, RPM)
                completed = YasTriggerJog(DRILL_TOP, True)

                ' A reading below 0.015 counts as not turning. Each pass waits 0.1 s, and after
                ' cnt passes 20 (about 2.1 s) the servo is power-cycled and the jog retriggered.
                ' The sixth timeout (failedCount 6) raises the alarm, sets SystemHalt and leaves
                ' the spindle off.
                Do While System.Math.Abs(YasReadVelocity(DRILL_TOP)) < 0.015
                    If SMStop(0, False) Then Exit Sub
                    If Stop_Button(0) Or SystemHalt Then Exit Sub
                    Wait(0.1)
                    cnt += 1
                    If (cnt > 20) Then
                        failedCount += 1
                        AlarmMessage = "TOP SPINDLE TIME OUT"
                        ' failedCount is never reset within the call, so timeouts add up across
                        ' the retries. With five earlier timeouts, the next one ends the call.
                        If failedCount > 5 Then
                            Call OptOK(AlarmMessage, True)
                            SystemHalt = True
                            Exit Sub
                        End If
                        'TURN THE SPINDLE ON AGAIN
                        cnt = 0
                        completed = YasServoON(DRILL_TOP, False)
                        Wait(0.25)
                        completed = YasServoON(DRILL_TOP, True)
                        Wait(0.25)
                        completed = YasSetAccelerationJog(DRILL_TOP, 8000)
                        completed = YasSetVelocityJog(DRILL_TOP, RPM)
                        completed = YasTriggerJog(DRILL_TOP, True)
                        Wait(0.25)
                    End If
                Loop

                'if motor velocity is not in tolerance stop and restart.

                val = Math.Abs(YasReadVelocity(DRILL_TOP))

                ' A spindle that turns but stays below 30 gets a slower power cycle with 0.5 s
                ' pauses and the whole sequence restarts at redo. No counter limits this path.
                If Math.Abs(val) < 30 Then
                    Application.DoEvents()
                    Wait(0.5)
                    completed = YasServoON(DRILL_TOP, False)
                    Wait(0.5)
                    completed = YasServoON(DRILL_TOP, True)
                    Wait(0.5)
                    GoTo redo
                End If

                ' The wait ends when RPM / val is 1.003 or less, so the speed is within 0.3 % of
                ' the target. For RPM 12000 that means at least 11964.1. A reading of exactly 0
                ' also ends it, and a reading above RPM ends it at once because the ratio drops
                ' below 1.
                If val > 0 Then
                    Do While System.Math.Abs(RPM / val) > 1.003
                        Wait(0.05)
                        val = Math.Abs(YasReadVelocity(DRILL_TOP))
                        If val = 0 Then Exit Do
                    Loop
                End If

            ' Front, bottom and back follow the top pattern up to the spin-up loop, but have no
            ' minimum-speed restart and no tolerance wait. The back case also power-cycles a
            ' disabled servo without pauses.
            Case 2
                If Not motor_enabled(DRILL_FNT) Then
                    completed = YasServoON(DRILL_FNT, False)
                    Wait(0.125)
                    completed = YasServoON(DRILL_FNT, True)
                    Wait(0.125)
                End If


                If motor_drive_error(DRILL_FNT) Then
                    'send drive reset, turn servo off, then on; wait for ON
                    completed = YasServoON(DRILL_FNT, False)
                    Wait(0.25)
                    completed = YasServoON(DRILL_FNT, True)
                    Wait(0.25)
                End If

                completed = YasSetAccelerationJog(DRILL_FNT, 8000)
                completed = YasSetVelocityJog(DRILL_FNT, RPM)

                completed = YasTriggerJog(DRILL_FNT, True)
                Do While System.Math.Abs(YasReadVelocity(DRILL_FNT)) < 0.015
                    If SMStop(0, False) Then Exit Sub
                    If Stop_Button(0) Or SystemHalt Then Exit Sub
                    Wait(0.1)
                    cnt += 1
                    If (cnt > 20) Then
                        failedCount += 1
                        AlarmMessage = "FRONT SPINDLE TIME OUT"
                        If failedCount > 5 Then
                            Call OptOK(AlarmMessage, True)
                            SystemHalt = True
                            Exit Sub
                        End If
                        'TURN THE SPINDLE ON AGAIN
                        cnt = 0
                        completed = YasServoON(DRILL_FNT, False)
                        Wait(0.25)
                        completed = YasServoON(DRILL_FNT, True)
                        Wait(0.25)
                        completed = YasSetAccelerationJog(DRILL_FNT, 8000)
                        completed = YasSetVelocityJog(DRILL_FNT, RPM)
                        completed = YasTriggerJog(DRILL_FNT, True)
                        Wait(0.25)
                    End If
                Loop

            Case 3
                If Not motor_enabled(DRILL_BTM) Then
                    completed = YasServoON(DRILL_BTM, False)
                    Wait(0.125)
                    completed = YasServoON(DRILL_BTM, True)
                    Wait(0.125)
                End If

                If motor_drive_error(DRILL_BTM) Then
                    'send drive reset, turn servo off, then on; wait for ON
                    completed = YasServoON(DRILL_BTM, False)
                    Wait(0.25)
                    completed = YasServoON(DRILL_BTM, True)
                    Wait(0.25)
                End If


                completed = YasSetAccelerationJog(DRILL_BTM, 8000)
                completed = YasSetVelocityJog(DRILL_BTM, RPM)
                completed = YasTriggerJog(DRILL_BTM, True)
                Do While System.Math.Abs(YasReadVelocity(DRILL_BTM)) < 0.015
                    If SMStop(0, False) Then Exit Sub
                    If Stop_Button(0) Or SystemHalt Then Exit Sub
                    Wait(0.1)
                    cnt += 1
                    If (cnt > 20) Then
                        failedCount += 1
                        AlarmMessage = "BOTTOM SPINDLE TIME OUT"
                        If failedCount > 5 Then
                            Call OptOK(AlarmMessage, True)
                            SystemHalt = True
                            Exit Sub
                        End If
                        'TURN THE SPINDLE ON AGAIN
                        cnt = 0
                        completed = YasServoON(DRILL_BTM, False)
                        Wait(0.25)
                        completed = YasServoON(DRILL_BTM, True)
                        Wait(0.25)
                        completed = YasSetAccelerationJog(DRILL_BTM, 8000)
                        completed = YasSetVelocityJog(DRILL_BTM, RPM)
                        completed = YasTriggerJog(DRILL_BTM, True)
                        Wait(0.25)
                    End If
                Loop

            Case 4
                If Not motor_enabled(DRILL_BACK) Then
                    completed = YasServoON(DRILL_BACK, False)
                    completed = YasServoON(DRILL_BACK, True)
                End If

                If motor_drive_error(DRILL_BACK) Then
                    'send drive reset, turn servo off, then on; wait for ON
                    completed = YasServoON(DRILL_BACK, False)
                    Wait(0.25)
                    completed = YasServoON(DRILL_BACK, True)
                    Wait(0.25)
                End If

                completed = YasSetAccelerationJog(DRILL_BACK, 8000)
                completed = YasSetVelocityJog(DRILL_BACK, RPM)

                completed = YasTriggerJog(DRILL_BACK, True)
                Do While System.Math.Abs(YasReadVelocity(DRILL_BACK)) < 0.015

                    If SMStop(0, False) Then Exit Sub
                    If Stop_Button(0) Or SystemHalt Then Exit Sub

                    Wait(0.1)
                    cnt += 1
                    If (cnt > 20) Then
                        failedCount += 1
                        AlarmMessage = "BACK SPINDLE TIME OUT"

                        If failedCount > 5 Then
                            Call OptOK(AlarmMessage, True)
                            SystemHalt = True
                            Exit Sub
                        End If


                        'TURN THE SPINDLE ON AGAIN
                        cnt = 0
                        completed = YasServoON(DRILL_BACK, False)
                        Wait(0.25)
                        completed = YasServoON(DRILL_BACK, True)
                        Wait(0.25)
                        completed = YasSetAccelerationJog(DRILL_BACK, 8000)
                        completed = YasSetVelocityJog(DRILL_BACK, RPM)
                        completed = YasTriggerJog(DRILL_BACK, True)
                        Wait(0.25)

                    End If
                Loop
        End Select
        ' Stop checks run again after the spindle case so that a stop raised during the final
        ' waits is honoured before the halt-retry below.
        If SMStop(0, False) Then Exit Sub
        If Stop_Button(0) Or FabCancel Then Exit Sub
        ' A SystemHalt still set here is cleared, and the whole spin-up repeats. The timeout
        ' branches return before reaching this point, so the halt they raise is not cleared here.
        If SystemHalt Then
            SystemHalt = False
            GoTo redo
        End If
        Exit Sub
' Errors end the routine with only a message box. Spindles already triggered keep running.
err:
        MsgBox(Err.Description)
    End Sub

    Public Function YasEstopMoveBackPos(Motor As Integer, Position As Single)


    End Function

    Public Function YasBaseUpdateAxisMapping(id1 As Integer, id2 As Integer) As Boolean

    End Function

    ''' <summary>
    ''' Routes a rounded box with the controller path queue of motorset, which must be mTX, mBX or
    ''' mFZ. Any other value does nothing. The queue is two arcs of radius Radius, with angle
    ''' arguments 0/180 and 180/180, joined by a line to (StartX2 - BoxWidth, StartY1). Velocity and
    ''' acceleration are written before the queue is cleared and filled.
    ''' </summary>
    Sub Rout_radius_box(StartX1 As Single, StartY1 As Single, StartX2 As Single, BoxWidth As Single, BoxHeight As Single, motorset As Long, Radius As Single, Optional FeedRate As Single = 0.075)

        Dim drillMotor As Integer
        If (motorset = mTX) Or (motorset = mBX) Or (motorset = mFZ) Then

            ' Each controller call that returns False triggers Debugger.Break, which pauses only
            ' when a debugger is attached. Otherwise execution continues with the next call.
            If Not YasSetInterpolateVelocity(motorset, FeedRate) Then Debugger.Break()
            If Not YasSetInterpolateAccel(motorset, accel(motorset)) Then Debugger.Break()
            If Not YasClearPathQueue(motorset) Then Debugger.Break()

            If Not YasAddPathQueueArc(motorset, Radius, 0, 180) Then Debugger.Break()
            If Not YasAddPathQueueLine(motorset, StartX2 - BoxWidth, StartY1) Then Debugger.Break()
            If Not YasAddPathQueueArc(motorset, Radius, 180, 180) Then Debugger.Break()

            'BOX ARC
            If Not YasControl2.xWriteMotionTriggerBuildQueue(motorset) Then Debugger.Break()

            ' The one-second pause after building the queue comes before the run trigger.
            Wait(1)

            ' YasRunPathQueue(motorset, True) starts the queued path. The matching False call
            ' after the wait releases it, and Y_DualMove makes the same clear-and-False pair on
            ' these axes when it recovers.
            If Not YasRunPathQueue(motorset, True) Then Debugger.Break()

            Select Case motorset
                Case mTX
                    drillMotor = DRILL_TOP
                Case mBX
                    drillMotor = DRILL_BTM
                Case mFZ
                    drillMotor = DRILL_FNT
            End Select

            'Rout the BOX
            While (YasControl2.xReadMotionStatus(motorset) And 1024) / 1024 = 0
                ' The loop polls status bit 1024 every 0.07 s until it is set. Stop, SMStop, Demo
                ' or SystemHalt end the wait early, and the run trigger is still released after
                ' the loop.
                If SMStop(0, False) = True Then Exit While
                If Demo Or SystemHalt Then Exit While
                If Stop_Button(0) = True Then Exit While
                Wait(0.07)
            End While

            If Not YasRunPathQueue(motorset, False) Then Debugger.Break()
            'BOX TO SLOT

        End If

    End Sub

    ''' <summary>
    ''' Starts the top spindle at RPM and the bottom spindle at RPM2. Both are triggered together,
    ''' then each is confirmed in turn: top first, then bottom. Either one turning below 30 sends
    ''' both back to redo.
    ''' </summary>
    Sub Drill_ON_TOP_AND_BOTTOM(FabAxis As Integer, RPM As Single, FABAXIS2 As Integer, RPM2 As Single)

        Dim SpindleIsRunning As Boolean
        Dim val As Single

        ' Only RPM is limited to 18000. RPM2 reaches the bottom drive unchanged.
        If Demo Then Exit Sub

        'if rpm is greater than 18000 set it to 18000 to avoid damaging motors.
        If RPM > 18000 Then
            RPM = 18000
        End If

' SpindleIsRunning is set True on each pass through redo. It controls whether the first retry in
' each wait loop is a full servo power cycle or only a jog retrigger.
redo:
        SpindleIsRunning = True

        'CHECK THAT THE MOTOR IS ENABLED
        If Not motor_enabled(DRILL_TOP) Then
            completed = YasServoON(DRILL_TOP, False)
            Wait(0.125)
            completed = YasServoON(DRILL_TOP, True)
            Wait(0.125)
        End If
        ' Both servos are enabled before either jog so that the two spindles can start close
        ' together. Only the top drive gets the double drive-error reset here, and the bottom
        ' reset comes later.
        If Not motor_enabled(DRILL_BTM) Then
            completed = YasServoON(DRILL_BTM, False)
            Wait(0.125)
            completed = YasServoON(DRILL_BTM, True)
            Wait(0.125)
        End If


        ' CHECK FOR DRIVE ERROR
        If motor_drive_error(DRILL_TOP) Then
            'send drive reset, turn servo off, then on; wait for ENABLED
            completed = YasServoON(DRILL_TOP, False)
            Wait(0.25)
            completed = YasServoON(DRILL_TOP, True)
            Wait(0.25)
        End If

        If motor_drive_error(DRILL_TOP) Then  'send drive reset, turn servo off, then on; wait for ON
            completed = YasServoON(DRILL_TOP, False)
            Wait(0.25)
            completed = YasServoON(DRILL_TOP, True)
            Wait(0.25)
        End If


        ' Top and bottom jogs are triggered one after the other, and the 0.125 s wait gives both a
        ' moment to start before the velocity checks.
        completed = YasSetAccelerationJog(DRILL_TOP, 8000)
        completed = YasSetVelocityJog(DRILL_TOP, RPM)
        completed = YasTriggerJog(DRILL_TOP, True)

        completed = YasSetAccelerationJog(DRILL_BTM, 8000)
        completed = YasSetVelocityJog(DRILL_BTM, RPM2)
        completed = YasTriggerJog(DRILL_BTM, True)

        Wait(0.125)

        ' No timeout count exists in this loop, so it repeats until the top spindle turns or a
        ' stop or halt appears. The first pass power-cycles the servo and clears SpindleIsRunning,
        ' and later passes only toggle the jog trigger off and on.
        Do While System.Math.Abs(YasReadVelocity(DRILL_TOP)) < 0.015
            If SMStop(0, False) Then Exit Sub
            If Stop_Button(0) Or SystemHalt Then Exit Sub
            If SpindleIsRunning Then
                completed = YasServoON(DRILL_TOP, False)
                Wait(0.25)
                completed = YasServoON(DRILL_TOP, True)
                Wait(0.25)
                completed = YasSetAccelerationJog(DRILL_TOP, 8000)
                completed = YasSetVelocityJog(DRILL_TOP, RPM)
                completed = YasTriggerJog(DRILL_TOP, True)
                Wait(0.25)
                SpindleIsRunning = False
            Else
                completed = YasTriggerJog(DRILL_TOP, False)
                Wait(0.25)
                Application.DoEvents()
                completed = YasTriggerJog(DRILL_TOP, True)
                Wait(0.25)

                completed = YasSetAccelerationJog(DRILL_TOP, 8000)
                completed = YasSetVelocityJog(DRILL_TOP, RPM)
                completed = YasTriggerJog(DRILL_TOP, True)
                Wait(0.25)
            End If
        Loop

        'if motor velocity is not in tolerance stop and restart.
        val = Math.Abs(YasReadVelocity(DRILL_TOP))

        ' Below 30 after spinning up, the top drive is power-cycled and the routine restarts at
        ' redo, which also re-triggers the bottom spindle.
        If Math.Abs(val) < 30 Then
            Application.DoEvents()

            Wait(0.5)
            completed = YasServoON(DRILL_TOP, False)

            Wait(0.5)
            completed = YasServoON(DRILL_TOP, True)
            Wait(0.5)
            GoTo redo
        End If

        ' A bottom spindle already above 0.15 is accepted without any tolerance check, and the
        ' routine returns.
        If System.Math.Abs(YasReadVelocity(DRILL_BTM)) > 0.15 Then Exit Sub

        If Not motor_enabled(DRILL_BTM) Then
            completed = YasServoON(DRILL_BTM, True)
            Wait(0.25)
        End If

        If motor_drive_error(DRILL_BTM) Then
            'send drive reset, turn servo off, then on; wait for ON
            completed = YasServoON(DRILL_BTM, False)
            Wait(0.25)
            completed = YasServoON(DRILL_BTM, True)
            Wait(0.25)
        End If

        ' The bottom jog is set up and triggered again before its wait loop, even though it was
        ' already triggered with the top.
        completed = YasSetAccelerationJog(DRILL_BTM, 8000)
        completed = YasSetVelocityJog(DRILL_BTM, RPM2)
        completed = YasTriggerJog(DRILL_BTM, True)
        Wait(0.125)

        ' SpindleIsRunning may already be False from the top loop. In that case the bottom loop
        ' goes straight to the jog-toggle branch and never power-cycles the servo.
        Do While System.Math.Abs(YasReadVelocity(DRILL_BTM)) < 0.015
            If SMStop(0, False) Then Exit Sub
            If Stop_Button(0) Or SystemHalt Then Exit Sub
            If SpindleIsRunning Then
                completed = YasServoON(DRILL_BTM, False)
                Wait(0.25)
                completed = YasServoON(DRILL_BTM, True)
                Wait(0.25)
                completed = YasSetAccelerationJog(DRILL_BTM, 8000)
                completed = YasSetVelocityJog(DRILL_BTM, RPM2)

                completed = YasTriggerJog(DRILL_BTM, True)
                Wait(0.25)
                SpindleIsRunning = False
            Else

                completed = YasTriggerJog(DRILL_BTM, False)
                Wait(0.25)
                Application.DoEvents()

                completed = YasTriggerJog(DRILL_BTM, True)
                Wait(0.25)

                completed = YasSetAccelerationJog(DRILL_BTM, 8000)
                completed = YasSetVelocityJog(DRILL_BTM, RPM2)
                completed = YasTriggerJog(DRILL_BTM, True)
                Wait(0.25)
            End If
        Loop

        'if motor velocity is not in tolerance stop and restart.
        val = Math.Abs(YasReadVelocity(DRILL_BTM))

        If Math.Abs(val) < 30 Then
            Application.DoEvents()

            Wait(0.5)
            completed = YasServoON(DRILL_BTM, False)

            Wait(0.5)
            completed = YasServoON(DRILL_BTM, True)
            Wait(0.5)
            GoTo redo
        End If

    End Sub

    ''' <summary>
    ''' Moves two axes toward absolute targets at close to the same time, then confirms both
    ''' arrived. It validates ranges, may reduce to a single SMMove, triggers both drives, waits for
    ''' motion to start and settle, and compares end positions with Tol. A miss gets one automatic
    ''' servo power-cycle retry, then an operator Retry/Cancel prompt. Each stage is logged to
    ''' sbDiagnosticLog with millisecond timestamps.
    ''' </summary>
    Sub Y_DualMove(motorA As Integer, PositionA As Single, motorB As Integer, PositionB As Single)

        Dim CollisionWarningDisplayed As Boolean
        Dim prayStillWorks As Boolean

        Dim aMotorAEncoderPulseCountDuringMove As Single
        Dim aMotorBEncoderPulseCountDuringMove As Single
        Dim valueA As Boolean
        Dim valueB As Boolean
        Dim ErrMsg As String
        Dim oppCntrX As Integer
        Dim oppCntrY As Integer
        Dim cnt As Integer

        ' Demo, the stop button and SMStop each return before any range check or motion.
        If Demo Then Exit Sub

        If Stop_Button(0) Then Exit Sub

        If SMStop(0, False) Then Exit Sub

        ' On the Is600 model, two Y axes never move together. If both are Y, nothing moves. If one
        ' is Y, only the other axis moves, alone, and the Y target is dropped.
        If Is600 Then
            If (motorA = mTY) Or (motorA = mFY) Or (motorA = mBY) Then
                Select Case motorB
                    Case mTY, mFY, mBY
                        Exit Sub
                    Case Else
                        SMMove(PositionB, motorB, False, False, 0, False)
                        Exit Sub

                End Select
            End If
            If (motorB = mTY) Or (motorB = mFY) Or (motorB = mBY) Then
                Select Case motorA
                    Case mTY, mFY, mBY
                        Exit Sub
                    Case Else
                        SMMove(PositionA, motorA, False, False, 0, False)
                        Exit Sub

                End Select
            End If
        End If

        ' Each target is checked against the axis MinDim/MaxDim in the order A low, A high, B low,
        ' B high. The first failure shows a message and returns without moving either axis.
        If PositionA < MinDim(motorA) Then
            ErrMsg = "Move is too Small! on axis " & AXIS_NAME(motorA) & Format(PositionA, UoMformat)
            Call OPTMSG(ErrMsg, True)
            Exit Sub
        End If
        If PositionA > MaxDim(motorA) Then
            ErrMsg = "Move is too Large! on axis " & AXIS_NAME(motorA) & Format(PositionA, UoMformat)
            Call OPTMSG(ErrMsg, True)
            Exit Sub
        End If
        If PositionB < MinDim(motorB) Then
            ErrMsg = "Move is too Small! on axis " & AXIS_NAME(motorB) & Format(PositionB, UoMformat)
            Call OPTMSG(ErrMsg, True)
            Exit Sub
        End If
        If PositionB > MaxDim(motorB) Then
            ErrMsg = "Move is too Large! on axis " & AXIS_NAME(motorB) & Format(PositionB, UoMformat)
            Call OPTMSG(ErrMsg, True)
            Exit Sub
        End If

        ' Check for collisions on Z-axis moves.
        ' Also assure that the opposing axis (the uncontrolled axis)
        ' is cut far enough away so that the the tool length (diameter - 1/8")
        ' does not cause the cutter motor shaft to impact the tool or tool mount.
        ' (Remember that we cannot move vertically with the opposing drill less
        ' than 0.1" away from the fab.)
        ' Model-specific.

        CollisionWarningDisplayed = True
        ' Only the pairs listed here (top Z, bottom Z and front X against each other) replace the
        ' default True with the CollisionChecker result. The checker gets both heads' current X/Y
        ' positions and tool diameters: tool(1) with top, tool(2) with front, tool(3) with bottom.
        ' Every other pair keeps True and takes the simultaneous path below.
        Select Case motorB
            Case mTZ
                If motorA = mBZ Then
                    CollisionWarningDisplayed = CollisionChecker(SMPosition(mTX, False), SMPosition(mTY, False), SMPosition(mBX, False), SMPosition(mBY, False), tool(1).DrillDia, tool(3).DrillDia)
                ElseIf motorA = mFX Then
                    CollisionWarningDisplayed = CollisionChecker(SMPosition(mTX, False), SMPosition(mTY, False), SMPosition(mFX, False), SMPosition(mFY, False), tool(1).DrillDia, tool(2).DrillDia)
                End If
            Case mBZ
                If motorA = mTZ Then
                    CollisionWarningDisplayed = CollisionChecker(SMPosition(mBX, False), SMPosition(mBY, False), SMPosition(mTX, False), SMPosition(mTY, False), tool(3).DrillDia, tool(1).DrillDia)
                ElseIf motorA = mFX Then
                    CollisionWarningDisplayed = CollisionChecker(SMPosition(mBX, False), SMPosition(mBY, False), SMPosition(mFX, False), SMPosition(mFY, False), tool(3).DrillDia, tool(2).DrillDia)
                End If
            Case mFX
                If motorA = mBZ Then
                    CollisionWarningDisplayed = CollisionChecker(SMPosition(mFX, False), SMPosition(mFY, False), SMPosition(mBX, False), SMPosition(mBY, False), tool(2).DrillDia, tool(3).DrillDia)
                ElseIf motorA = mTZ Then
                    CollisionWarningDisplayed = CollisionChecker(SMPosition(mFX, False), SMPosition(mFY, False), SMPosition(mTX, False), SMPosition(mTY, False), tool(2).DrillDia, tool(1).DrillDia)
                End If
        End Select

        ' Tolerance short-cut: if both axes are within Tol, nothing moves. If only one is, the
        ' other gets a single SMMove. A difference exactly equal to Tol meets neither < nor >, so
        ' that case falls through to the dual move.
        If (System.Math.Abs(SMPosition(motorA, False) - PositionA) < Tol(motorA)) And (System.Math.Abs(SMPosition(motorB, False) - PositionB) < Tol(motorB)) Then
            Exit Sub
        ElseIf (System.Math.Abs(SMPosition(motorA, False) - PositionA) < Tol(motorA)) And (System.Math.Abs(SMPosition(motorB, False) - PositionB) > Tol(motorB)) Then
            SMMove(PositionB, motorB, False, False, 0, False)
            Exit Sub
        ElseIf (System.Math.Abs(SMPosition(motorB, False) - PositionB) < Tol(motorB)) And (System.Math.Abs(SMPosition(motorA, False) - PositionA) > Tol(motorA)) Then
            SMMove(PositionA, motorA, False, False, 0, False)
            Exit Sub
        End If


        ' Reset the triggers so that they are in the correct state.
        completed = YasTriggerAbsoluteState(motorA, False)
        ' Both absolute and relative triggers are cleared on both axes before the move, so that
        ' the later YasTriggerAbsolute calls each start a fresh trigger.
        completed = YasTriggerRelativeState(motorA, False)
        completed = YasTriggerAbsoluteState(motorB, False)
        completed = YasTriggerRelativeState(motorB, False)

        ' Allows one automatic recovery. It is cleared after the first retry and set again only
        ' when the operator picks Retry.
        prayStillWorks = True

        Dim previousAMotorPosition As Single
        Dim previousBMotorPosition As Single
        Dim msTimer As Single

' A status word of exactly 2 means the moving bit is set with the enabled bit clear, and only that
' axis is halted through MotorHalt before the retry. The starting positions and the timer are then
' captured for the stall check.
redo:
        'RE-START a STOPPED MOTOR
        If YasReadStatus(motorA) = 2 Then MotorHalt(motorA)
        If YasReadStatus(motorB) = 2 Then MotorHalt(motorB)
        previousAMotorPosition = SMPosition(motorA, False)
        previousBMotorPosition = SMPosition(motorB, False)

        msTimer = Microsoft.VisualBasic.DateAndTime.Timer

        ' When axis A is above its target, the simultaneous path is always used, whatever the
        ' collision result was.
        If (SMPosition(motorA, False) > PositionA) Then CollisionWarningDisplayed = True

        ' The simultaneous path writes position, acceleration and velocity for both axes, then
        ' triggers A and B back to back. The other path calls SMMove for A and then B, and uses no
        ' collision check here.
        If CollisionWarningDisplayed = True Then
            sbDiagnosticLog.Append("Y Dual Move Starting - " & GetMotorNameFromIndex(motorA) & " - " & GetMotorNameFromIndex(motorB) & " - " & Now.ToString & ":" & Now.Millisecond).AppendLine()
            completed = YasSetPositionAbsolute(motorA, PositionA)
            completed = YasSetAccelerationAbsolute(motorA, accel(motorA))
            completed = YasSetVelocityAbsolute(motorA, Vel(motorA))
            completed = YasSetPositionAbsolute(motorB, PositionB)
            completed = YasSetAccelerationAbsolute(motorB, accel(motorB))
            completed = YasSetVelocityAbsolute(motorB, Vel(motorB))
            sbDiagnosticLog.Append("Y Dual Move About To Trigger - " & GetMotorNameFromIndex(motorA) & " - " & GetMotorNameFromIndex(motorB) & " - " & Now.ToString & ":" & Now.Millisecond).AppendLine()
            completed = YasTriggerAbsolute(motorA)
            completed = YasTriggerAbsolute(motorB)
            sbDiagnosticLog.Append("Y Dual Move Triggered - " & GetMotorNameFromIndex(motorA) & " - " & GetMotorNameFromIndex(motorB) & " - " & Now.ToString & ":" & Now.Millisecond).AppendLine()
        Else
            SMMove(PositionA, motorA, False, False, 0, False)
            SMMove(PositionB, motorB, False, False, 0, False)
            Wait(0.125)
        End If
        ' Motion-start watch: a poll in which an axis moved more than 0.01 from its recorded
        ' position updates that position and restarts the 0.45 s timer. The loop ends at the first
        ' poll in which neither axis moved, or after 0.45 s without movement. Stop, SMStop or
        ' SystemHalt end it with the oilers stopped.
        Do While (Math.Abs(Microsoft.VisualBasic.DateAndTime.Timer - msTimer) < 0.45)

            aMotorAEncoderPulseCountDuringMove = SMPosition(motorA, False)
            aMotorBEncoderPulseCountDuringMove = SMPosition(motorB, False)

            If SMStop(0, False) Or Stop_Button(0) Then
                StopAllOilers()
                Exit Sub
            End If
            If SystemHalt Then

                StopAllOilers()
                Exit Sub
            End If

            If System.Math.Abs(aMotorAEncoderPulseCountDuringMove - previousAMotorPosition) > 0.01 Then
                previousAMotorPosition = aMotorAEncoderPulseCountDuringMove
                msTimer = Microsoft.VisualBasic.DateAndTime.Timer
                valueA = False
            Else
                valueA = True
            End If
            If System.Math.Abs(aMotorBEncoderPulseCountDuringMove - previousBMotorPosition) > 0.01 Then
                previousBMotorPosition = aMotorBEncoderPulseCountDuringMove
                msTimer = Microsoft.VisualBasic.DateAndTime.Timer
                valueB = False
            Else
                valueB = True
            End If
            Wait(0.05)
            ' valueA and valueB come from positions sampled before the 0.05 s wait, so the exit
            ' reflects the previous sample.
            If valueA And valueB Then Exit Do

        Loop
        sbDiagnosticLog.Append("Y Dual Move Motors Moving - " & GetMotorNameFromIndex(motorA) & " - " & GetMotorNameFromIndex(motorB) & " - " & Now.ToString & ":" & Now.Millisecond).AppendLine()

        cnt = 0
        ' Waits until both velocities are at or below 0.035, for at most 501 polls of 0.05 s
        ' (about 25 s). The routine then moves on to the position check whether or not the axes
        ' have stopped.
        Do While ((System.Math.Abs(YasReadVelocity(motorA)) > 0.035) Or (System.Math.Abs(YasReadVelocity(motorB)) > 0.035))
            Wait(0.05)
            cnt += 1
            If cnt > 500 Then Exit Do
        Loop

        sbDiagnosticLog.Append("Y Dual Move Motors Stopped - " & GetMotorNameFromIndex(motorA) & " - " & GetMotorNameFromIndex(motorB) & " - " & Now.ToString & ":" & Now.Millisecond).AppendLine()

        ' The error is taken against the absolute value of each reported position, so a position
        ' of -5 compares as 5. A miss on either axis beyond its Tol starts recovery.
        If (System.Math.Abs(PositionA - System.Math.Abs(SMPosition(motorA, False))) > Tol(motorA)) Or (System.Math.Abs(PositionB - System.Math.Abs(SMPosition(motorB, False))) > Tol(motorB)) Then

            ' First miss: both servos are switched off and on with 0.25 s pauses. Then the path
            ' queue of each head owning one of the axes is cleared and released, and the move is
            ' reissued from redo.
            If prayStillWorks Then

                prayStillWorks = Not prayStillWorks

                completed = YasServoON(motorA, False)
                completed = YasServoON(motorB, False)

                Wait(0.25)

                completed = YasServoON(motorA, True)
                completed = YasServoON(motorB, True)

                Wait(0.25)

                ' Each axis is mapped to the axis that owns its head path queue: top to mTX, front
                ' to mFZ, bottom to mBX, back to mBackZ. These are the same queue owners
                ' Rout_radius_box accepts, apart from back. Any other axis gives -1 and is
                ' skipped.
                Select Case motorA
                    Case mTX, mTY, mTZ
                        oppCntrY = mTX
                    Case mFX, mFY, mFZ
                        oppCntrY = mFZ
                    Case mBX, mBY, mBZ
                        oppCntrY = mBX
                    Case mBackX, mBackY, mBackZ
                        oppCntrY = mBackZ
                    Case Else
                        oppCntrY = -1
                End Select

                Select Case motorB
                    Case mTX, mTY, mTZ
                        oppCntrX = mTX
                    Case mFX, mFY, mFZ
                        oppCntrX = mFZ
                    Case mBX, mBY, mBZ
                        oppCntrX = mBX
                    Case mBackX, mBackY, mBackZ
                        oppCntrX = mBackZ
                    Case Else
                        oppCntrX = -1
                End Select
                If oppCntrY <> -1 Then
                    YasClearPathQueue(oppCntrY)
                    YasRunPathQueue(oppCntrY, False)
                End If
                If oppCntrX <> -1 Then
                    YasClearPathQueue(oppCntrX)
                    YasRunPathQueue(oppCntrX, False)
                End If
                GoTo redo
            Else
                If Stop_Button(0) Then
                    StopAllOilers()
                    Exit Sub
                End If
                If SystemHalt Then
                    StopAllOilers()
                    Exit Sub
                End If

                ErrMsg = vbCrLf & "Actual " & AXIS_NAME(motorA) & " Pos: " _
                & Math.Abs(SMPosition(motorA, False)).ToString & vbCrLf & "Calculated " & AXIS_NAME(motorA) & " Pos: " & PositionA.ToString & vbCrLf _
                & " Actual " & AXIS_NAME(motorB) & " Pos: " & Math.Abs(SMPosition(motorB, False)).ToString & vbCrLf & " Calculated " & AXIS_NAME(motorB) & " Pos: " & PositionB.ToString

                ' Second miss: both axes are halted and Stop_Button(0) is set, so polling routines
                ' elsewhere see a stop while the dialog is open.
                SMHalt(motorA, False)
                SMHalt(motorB, False)

                Stop_Button(0) = True
                AppendError("MOTOR STOPPED - CHECK RAIL FOR OBSTRUCTIONS" & ErrMsg)
                ' Retry re-arms the automatic recovery, clears the stop and returns to redo.
                ' Cancel leaves Stop_Button(0) set and falls through to the final log line.
                If MsgBox("MOTOR STOPPED - CHECK RAIL FOR OBSTRUCTIONS" & ErrMsg, MsgBoxStyle.RetryCancel, "ERROR - Y DUAL MOVE - NOT AT POSITION") = MsgBoxResult.Retry Then
                    prayStillWorks = True
                    Stop_Button(0) = False
                    GoTo redo
                End If
            End If
        End If

        ' This line is reached on success and after Cancel, so the logged text does not by itself
        ' prove that the positions were verified.
        sbDiagnosticLog.Append("Y Dual Move Positions Verified - " & GetMotorNameFromIndex(motorA) & " - " & GetMotorNameFromIndex(motorB) & " - " & Now.ToString & ":" & Now.Millisecond).AppendLine()

    End Sub

    ''' <summary>
    ''' Clears the path queues of the nine top, front and bottom X/Y/Z axes. The back-head axes are
    ''' not cleared here.
    ''' </summary>
    Sub clear_pattern_que()
        completed = YasClearPathQueue(mTZ)
        completed = YasClearPathQueue(mTX)
        completed = YasClearPathQueue(mTY)
        completed = YasClearPathQueue(mFZ)
        completed = YasClearPathQueue(mFX)
        completed = YasClearPathQueue(mFY)
        completed = YasClearPathQueue(mBZ)
        completed = YasClearPathQueue(mBX)
        completed = YasClearPathQueue(mBY)
    End Sub

    ''' <summary>
    ''' Switches one digital output on. -1 marks an output that is not fitted and returns at once,
    ''' and outputs outside 0 to Max_Outputs are ignored. Roller outputs are refused when a part is
    ''' loaded but does not span that roller. Writes go through MXTurnOnOutput when MoxaIO is set,
    ''' and through Yas_WriteOutput otherwise.
    ''' </summary>
    Public Sub TurnOnOutput(Output As Integer)

        If Output = -1 Then Exit Sub


        ' Demo only records the state in Output_Array, so the simulated state is updated while no
        ' hardware is touched.
        If Demo Then
            Output_Array(Output) = True
            Exit Sub
        End If

        ' The yellow and green lights are kept exclusive: turning one on first turns the other off
        ' through TurnOffOutput.
        If Output = YELLOW_LIGHT Then TurnOffOutput(GREEN_LIGHT)
        If Output = GREEN_LIGHT Then TurnOffOutput(YELLOW_LIGHT)

        If (Output >= 0 And Output <= Max_Outputs) Then

            'Trying to activate a roller at an unsafe time.
            If FabRun.CurrentPartLength <> 0 Then
                ' Interlock for each roller: with a part of length L whose far end is at
                ' MASTER_POSITION(0), the roller turns on only when MASTER_POSITION(0) - L is at
                ' or below the roller position and MASTER_POSITION(0) is at or above it. For
                ' example, at position 50 with L = 30, a roller at 40 passes (20 ≤ 40 ≤ 50) and a
                ' roller at 60 is refused.
                Select Case Output
                    Case ROLL_F_IN
                        If (FabRun.CurrentPartLength <> 0 And SawToHFabIn <> 0) Then

                            ' A roller distance of 0 turns this check off, so the roller is
                            ' switched on unconditionally.
                            If (MASTER_POSITION(0) - FabRun.CurrentPartLength > SawToHFabIn) Or MASTER_POSITION(0) < SawToHFabIn Then
                                Exit Sub
                            End If

                        End If

                    Case ROLL_F_OUT
                        If (FabRun.CurrentPartLength <> 0 And SawToHFabOut <> 0) Then

                            If (MASTER_POSITION(0) - FabRun.CurrentPartLength > SawToHFabOut) Or MASTER_POSITION(0) < SawToHFabOut Then
                                Exit Sub
                            End If

                        End If

                    Case ROLL_S_IN

                        If (FabRun.CurrentPartLength <> 0 And SawToHSawIn <> 0) Then

                            ' With an angled clamp, the saw-in roller position is corrected using
                            ' SawHClampAngle in radians. Angles of 0 and π/2 fall back to the
                            ' plain check, because tan is zero or undefined there.
                            If SawToBlackSawIn <> 0 And SawHClampAngle <> Math.PI / 2 And SawHClampAngle <> 0 Then
                                Dim Height As Single
                                Dim AngledToHSawIn As Single
                                ' Worked example: SawToHSawIn 10, SawToBlackSawIn 8, angle π/4
                                ' (tan 1) and PartDepth 1 give Height = 2 / 1 = 2 and
                                ' AngledToHSawIn = 10 - 1 × (2 - 1) = 9. The span test then runs
                                ' against 9.
                                Height = (SawToHSawIn - SawToBlackSawIn) / Math.Tan(SawHClampAngle)
                                AngledToHSawIn = SawToHSawIn - Math.Tan(SawHClampAngle) * (Height - FabRun.PartDepth)
                                If (MASTER_POSITION(0) - FabRun.CurrentPartLength > AngledToHSawIn) Or MASTER_POSITION(0) < AngledToHSawIn Then
                                    Exit Sub
                                End If
                            Else
                                If (MASTER_POSITION(0) - FabRun.CurrentPartLength > SawToHSawIn) Or MASTER_POSITION(0) < SawToHSawIn Then
                                    Exit Sub
                                End If
                            End If

                        End If


                    Case ROLL_S_OUT

                        ' The saw-out roller checks only the trailing end: it is refused when
                        ' MASTER_POSITION(0) - L lies beyond the roller position, and a far end
                        ' short of the roller does not block it.
                        If (FabRun.CurrentPartLength <> 0 And SawToHSawOut <> 0) Then

                            If SawToBlackSawOut <> 0 And SawHClampAngle <> Math.PI / 2 And SawHClampAngle <> 0 Then
                                Dim Height As Single
                                Dim AngledToHSawOut As Single

                                Height = Math.Abs((SawToHSawOut - SawToBlackSawOut) / Math.Tan(SawHClampAngle))
                                AngledToHSawOut = SawToBlackSawOut + (SawToHSawOut - SawToBlackSawOut) + Math.Tan(SawHClampAngle) * (Height - FabRun.PartDepth)

                                ' AngledToHSawOut reduces to SawToHSawOut + tan(angle) × (Height -
                                ' PartDepth), with Height taken as an absolute value. With 10, 8,
                                ' π/4 and depth 1 it is 10 + 1 × (2 - 1) = 11.
                                If (MASTER_POSITION(0) - FabRun.CurrentPartLength > AngledToHSawOut) Then Exit Sub
                            Else

                                If (MASTER_POSITION(0) - FabRun.CurrentPartLength > SawToHSawOut) Then Exit Sub
                            End If

                        End If

                End Select

            End If

            ' The write is serialized on dvFabList only when the Fab6FabJob screen is showing, its
            ' control exists and the calling thread has a name. Other callers write without taking
            ' the lock.
            If CurScreen = ShowScreenTypes.Fab6FabJob _
                AndAlso Not CurctlFab6FabJob Is Nothing _
                AndAlso Not Thread.CurrentThread.Name Is Nothing Then

                SyncLock CurctlFab6FabJob.dvFabList

                    ' On RV.v545, a request for any saw clamp output (in, out or the single clamp)
                    ' turns on both CLAMP_SAW_OUT and CLAMP_SAW_IN through Yas_WriteOutput, even
                    ' when MoxaIO is set.
                    If (RhinoVersion = RV.v545) And (Output = CLAMP_SAW_IN Or Output = CLAMP_SAW_OUT Or Output = CLAMP_SAW) Then
                        Call Yas_WriteOutput(CLAMP_SAW_OUT, True)
                        Call Yas_WriteOutput(CLAMP_SAW_IN, True)
                        Exit Sub
                    End If
                    If MoxaIO Then
                        Call MXTurnOnOutput(Output)
                    Else
                        Call Yas_WriteOutput(Output, True)
                    End If
                End SyncLock
            Else
                If (RhinoVersion = RV.v545) And (Output = CLAMP_SAW_IN Or Output = CLAMP_SAW_OUT Or Output = CLAMP_SAW) Then
                    Call Yas_WriteOutput(CLAMP_SAW_OUT, True)
                    Call Yas_WriteOutput(CLAMP_SAW_IN, True)
                    Exit Sub
                End If
                If MoxaIO Then
                    Call MXTurnOnOutput(Output)
                Else
                    Call Yas_WriteOutput(Output, True)
                End If

            End If

        End If

    End Sub


    ''' <summary>
    ''' Mirror of TurnOnOutput without the roller interlocks or light pairing. On RV.v545, switching
    ''' off either saw clamp side switches off both, while CLAMP_SAW goes through the normal
    ''' range-checked path.
    ''' </summary>
    Public Sub TurnOffOutput(Output As Integer)

        If Output = -1 Then Exit Sub


        If Demo Then
            Output_Array(Output) = False
            Exit Sub
        End If

        If CurScreen = ShowScreenTypes.Fab6FabJob _
                          AndAlso Not CurctlFab6FabJob Is Nothing _
                          AndAlso Not Thread.CurrentThread.Name Is Nothing Then

            SyncLock CurctlFab6FabJob.dvFabList

                If (RhinoVersion = RV.v545) And (Output = CLAMP_SAW_IN Or Output = CLAMP_SAW_OUT) Then
                    Call Yas_WriteOutput(CLAMP_SAW_OUT, False)
                    Call Yas_WriteOutput(CLAMP_SAW_IN, False)
                    Exit Sub
                End If

                ' The range check here comes after the v545 clamp branch, which writes both clamp
                ' outputs directly.
                If (Output >= 0 And Output <= Max_Outputs) Then
                    If MoxaIO Then
                        Call MXTurnOffOutput(Output)
                    Else
                        Call Yas_WriteOutput(Output, False)
                    End If
                End If

            End SyncLock
        Else
            If (RhinoVersion = RV.v545) And (Output = CLAMP_SAW_IN Or Output = CLAMP_SAW_OUT) Then
                Call Yas_WriteOutput(CLAMP_SAW_OUT, False)
                Call Yas_WriteOutput(CLAMP_SAW_IN, False)
                Exit Sub
            End If

            If (Output >= 0 And Output <= Max_Outputs) Then
                If MoxaIO Then
                    Call MXTurnOffOutput(Output)
                Else
                    Call Yas_WriteOutput(Output, False)
                End If
            End If

        End If


    End Sub


    ' Main miter saw procedure.
    ' Turns on the saw motor if necessary.
    ' Moves the stroke axis to the retract position.
    ' Extends the saw and makes the cut.
    ' Returns to the retract position.
    Public Function RunMiterSaw(Optional RetractHeight As Single = 0.65, Optional SpeedStroke As Single = 1, Optional Oil As Boolean = True, Optional SkipFrontRoller As Boolean = False, Optional skipRollerOnLastCut As Boolean = False) As Boolean

        ' Runs one miter cut: clamp, ensure the saw motor is at speed, move the stroke axis to the
        ' retract height, feed to ReturnPos, retract, then shut off dust, oil and light. It
        ' returns True on a completed cut and False on a stop, a declined retry or an error. A
        ' halt during the sequence restarts it from redox.
        Dim tC As Single
        Dim cnt As Integer
        Dim waitCnt As Integer
        Dim ErrMsg As String
        Dim ReturnPos As Single

        ' Errors jump to CriticalErrorSub, which turns off dust and saw oil, stops the oilers and
        ' shows the message before returning False.
        On Error GoTo CriticalErrorSub

' Restart point. Everything from the drill shutdown to the clamps is redone, so outputs are
' re-asserted on every retry.
redox:

        If Demo Then RunMiterSaw = True : Exit Function

        If bTurnOffDrillsWhenCutting Then AllDrillsOff()

        If Stop_Button(0) Then
            RunMiterSaw = False
            Exit Function
        End If

        ' A pending halt is cleared only after ResetClamps has turned back on each output recorded
        ' by SaveOutputs. ResetClamps also clears SystemHalt and FabCancel itself.
        If SystemHalt Then
            Call ResetClamps()
            SystemHalt = False
        End If


        ' On RV.v1350 the bevel saw is moved out of the way first: its drive jog stops, its stroke
        ' goes 0.125 above minimum and the bevel axis goes to 180.
        If RhinoVersion = RV.v1350 Then
            Call YasTriggerJog(mBevelDrive, False)
            Call SMMove(MinDim(mBevelStroke) + 0.125, mBevelStroke, False, False, 0, False)
            Call SMMove(180, mBevel, False, False, 0, False)
            Call TurnOnOutput(CLAMP_SAW_IN)
        End If
        ' 1400 turn off trap door
        If RhinoVersion = RV.v1400 _
            Or (RhinoVersion = RV.v145 AndAlso Output_Array(TRAP_DOOR)) _
            Then
            Call TurnOffOutput(TRAP_DOOR)
            Wait(0.25)
        ElseIf RhinoVersion = RV.v545 AndAlso Not Output_Array(CLAMP_SAW_IN) Then
            Call TurnOnOutput(CLAMP_SAW_IN)
            Wait(0.25)
        End If
        ' TRAP_DOOR is switched off on every version. The earlier version-specific branch adds
        ' only the 0.25 s wait on those models.
        Call TurnOffOutput(TRAP_DOOR)
        ' The single CLAMP_SAW output takes priority when fitted. Otherwise CLAMP_SAW_IN is
        ' switched on only if neither saw clamp side is already on.
        If CLAMP_SAW <> -1 Then
            If Not Output_Array(CLAMP_SAW) Then
                Call TurnOnOutput(CLAMP_SAW)
            End If
        ElseIf CLAMP_SAW_IN <> -1 Then
            If Not Output_Array(CLAMP_SAW_IN) And Not Output_Array(CLAMP_SAW_OUT) Then
                Call TurnOnOutput(CLAMP_SAW_IN)
            End If
        End If
        ' bTestRun skips the saw-motor check, so the cut proceeds with the saw motor off.
        If Not SAW_MOTOR_IS_ON() And Not bTestRun Then

            ' RV.v1350 starts the saw itself: power-cycle, clear the jog, jog at 0, then jog at
            ' Saw_Hertz. It polls every 0.25 s, and after 21 polls (about 5 s) asks the operator
            ' whether to retry. Yes restarts at redox, and No closes the prompt and returns False.
            If RhinoVersion = RV.v1350 Then
                YasServoON(SAW_MOTOR, False)
                Wait(0.125)
                Call YasServoON(SAW_MOTOR, True)
                Call YasTriggerJog(SAW_MOTOR, False)
                Call SMJog(SAW_MOTOR, 0)
                Wait(0.25)
                Call SMJog(SAW_MOTOR, Saw_Hertz)

                cnt = 0
                Do While Not SAW_MOTOR_IS_ON()
                    If cnt > 20 Then
                        ErrMsg = "MITER SAW DRIVE TIME OUT, WOULD YOU LIKE TO TRY AGAIN?"
                        If EstopRetry(ErrMsg) Then
                            GoTo redox
                        End If
                        If Not My.Forms.m_frmOPTMSG Is Nothing Then
                            My.Forms.frmOPTMSG.Dispose()
                            My.Forms.frmOPTMSG = Nothing
                        End If

                        RunMiterSaw = False

                        Exit Function
                    End If
                    Wait(0.25)
                    cnt = cnt + 1
                Loop
            Else
                ' Other models cannot start the saw and ask the operator to. On confirmation they
                ' wait up to 30 polls of 0.25 s (7.5 s) and go back to redox, where
                ' SAW_MOTOR_IS_ON is checked again.
                ErrMsg = "TURN ON SAW MOTOR!"
                If EstopRetry(ErrMsg) Then
                    Do While Not SAW_MOTOR_IS_ON()
                        If SMStop(0, False) Then RunMiterSaw = False : Exit Function
                        If Stop_Button(0) Then RunMiterSaw = False : Exit Function
                        If SystemHalt Then GoTo redox
                        Wait(0.25)
                        waitCnt = waitCnt + 1
                        If waitCnt = 30 Then Exit Do
                    Loop
                    If Not My.Forms.m_frmOPTMSG Is Nothing Then
                        My.Forms.frmOPTMSG.Dispose()
                        My.Forms.frmOPTMSG = Nothing
                    End If
                    GoTo redox
                End If
                If Not My.Forms.m_frmOPTMSG Is Nothing Then
                    My.Forms.frmOPTMSG.Dispose()
                    My.Forms.frmOPTMSG = Nothing
                End If
                RunMiterSaw = False

                Exit Function
            End If
        End If
        ' A stroke speed of 0 becomes 0.5. StrokeSpeed(0) keeps the value used for this cut.
        If SpeedStroke = 0 Then SpeedStroke = 0.5
        StrokeSpeed(0) = SpeedStroke

        ' tC is the saw radius. The stroke length below is ToolIndex(mStroke) - tC + (tC - √(tC² -
        ' k)) + 0.2, with k depending on the model.
        tC = SawDia / 2

        If dDustSawTime > 0 Or RhinoVersion = RV.v1350 Then
            Call TurnOnOutput(DUST_MITER)
        End If
        Call TurnOnOutput(DUST)
        Call TurnOnOutput(YELLOW_LIGHT)

        If Oil Then
            Call TurnOnOutput(OIL_SAW)
        End If
        ' Example for the default case: SawDia 20 (tC 10) and ToolIndex 15 give 15 - 10 + (10 -
        ' √(100 - 33.0625)) + 0.2 = 5 + (10 - 8.1815) + 0.2 ≈ 7.018.
        Select Case RhinoVersion
            Case RV.v1400
                StrokeLen = ToolIndex(mStroke) - tC + (tC - (tC ^ 2 - 52.5625) ^ 0.5) + 0.2
            Case RV.v475, RV.v2000
                StrokeLen = ToolIndex(mStroke) - tC + (tC - (tC ^ 2 - 11.175649) ^ 0.5) + 0.2
            Case Else
                StrokeLen = ToolIndex(mStroke) - tC + (tC - (tC ^ 2 - 33.0625) ^ 0.5) + 0.2

        End Select

        ' Parts taller than 4 shorten the stroke by 0.25.
        If FabRun.PartHeight > 4 Then _
           StrokeLen = StrokeLen - 0.25

        ' When the miter axis is more than 0.01 away from 90, deeper parts lengthen the stroke:
        ' more than 5 adds 0.25, and more than 7 replaces it with MaxDim(mStroke) - 0.06.
        If Math.Abs(SMPosition(mMiter, False) - 90) > 0.01 Then
            If FabRun.PartDepth > 5 Then
                StrokeLen = StrokeLen + 0.25
            End If
            If FabRun.PartDepth > 7 Then
                StrokeLen = MaxDim(mStroke) - 0.06
            End If
        End If
        ' ReturnPos is the cut end point, limited to 0.06 below the stroke maximum. StrokeLen
        ' itself keeps the unlimited value.
        ReturnPos = StrokeLen
        If ReturnPos > MaxDim(mStroke) Then ReturnPos = MaxDim(mStroke) - 0.06
        ' The retract height is forced to 0.65 when it would sit above ToolIndex - radius -
        ' PreSawOffset, and also when it is below 0.65, so 0.65 is the floor.
        If RetractHeight > (ToolIndex(mStroke) - (SawDia / 2) - PreSawOffset) Then
            RetractHeight = 0.65
        End If
        If RetractHeight < 0.65 Then
            RetractHeight = 0.65
        End If

        ' After reaching the retract height, the feed toward ReturnPos is skipped when a halt is
        ' pending, and the halt is handled at redox.
        Call SMMove(RetractHeight, mStroke, False, False, 0, False)
        If Stop_Button(0) Then RunMiterSaw = False : Exit Function
        If Not SystemHalt Then
            ' Parts with PartHeight + PartDepth above 5 have the cut speed capped at 3. Lower
            ' combined sizes use StrokeSpeed(0) as given.
            If (PartHeight + PartDepth > 5) And StrokeSpeed(0) > 3 Then
                Call SMMove(ReturnPos, mStroke, False, False, 3, False)
            Else
                Call SMMove(ReturnPos, mStroke, False, False, StrokeSpeed(0), False)
            End If
            If Stop_Button(0) Then RunMiterSaw = False : Exit Function
        End If
        ' A halt raised during the cut sends the whole cycle back to redox, clamps and saw check
        ' included.
        If SystemHalt Then GoTo redox

        ' RV.v545 retracts to 1 above the stroke minimum, and other models return to the retract
        ' height used before the cut.
        If RhinoVersion = RV.v545 Then
            Call SMMove(MinDim(mStroke) + 1, mStroke, False, False, 0, False)
        Else
            Call SMMove(RetractHeight, mStroke, False, False, 0, False)

        End If
        If SMStop(0, False) Then RunMiterSaw = False : Exit Function
        If Stop_Button(0) Then RunMiterSaw = False : Exit Function
        If SystemHalt Then RunMiterSaw = False : Exit Function


        If RhinoVersion = RV.v1350 Then
            Call VerticalClampsOff()
            Call TurnOffOutput(DUST_MITER)
            Call TurnOffOutput(DUST_BEVEL)
        End If
        Call TurnOffOutput(DUST)
        Call TurnOffOutput(YELLOW_LIGHT)
        Call TurnOffOutput(OIL_SAW)

        ' swDustSaw restarts only after a completed cut, so it measures time since the last
        ' finished miter cut.
        swDustSaw.Restart()

        RunMiterSaw = True

Exit Function

CriticalErrorSub:
        TurnOffOutput(DUST)
        TurnOffOutput(OIL_SAW)

        StopAllOilers()

        SafelyDisplayError(Err.Description, "")
        RunMiterSaw = False
    End Function

    ''' <summary>
    ''' Releases the saw clamps for the model. RV.v2000 also releases the fab clamps, and unlisted
    ''' models release the fab clamps and the single saw clamp.
    ''' </summary>
    Public Sub ClampsOFF()
        If Demo Then Exit Sub

        Select Case RhinoVersion
            Case RV.v475, RV.v1400
                TurnOffOutput(CLAMP_SAW_IN)
                TurnOffOutput(CLAMP_SAW_OUT)
            Case RV.v2000
                TurnOffOutput(CLAMP_F_IN)
                TurnOffOutput(CLAMP_F_OUT)
                TurnOffOutput(CLAMP_SAW_IN)
                TurnOffOutput(CLAMP_SAW_OUT)

            Case Else
                TurnOffOutput(CLAMP_F_IN)
                TurnOffOutput(CLAMP_F_OUT)
                TurnOffOutput(CLAMP_SAW)
        End Select


    End Sub

    ''' <summary>
    ''' True without reading inputs when neither infeed eye is fitted. Otherwise it refreshes the
    ''' inputs and reads the saw-in eye on machines without drills, or the fab-in eye on machines
    ''' with them.
    ''' </summary>
    Public Function EyeFABIN_MADE() As Boolean

        If EYE_FAB_IN = -1 And EYE_SAW_IN = -1 Then _
           EyeFABIN_MADE = True : Exit Function
        EyeFABIN_MADE = False

        ' Read_Inputs refreshes Input_Array first, so the result reflects the current input state
        ' and not a stale array.
        Read_Inputs()
        If Not bHasDrills Then
            EyeFABIN_MADE = Input_Array(EYE_SAW_IN)
        Else
            EyeFABIN_MADE = Input_Array(EYE_FAB_IN)
        End If
    End Function

    Public Function EyeOUT_MADE() As Boolean

        EyeOUT_MADE = False

        Read_Inputs()
        EyeOUT_MADE = Input_Array(EYE_SAW_OUT)

    End Function

    ''' <summary>
    ''' The infeed roller is chosen by model: the saw-in roller on the listed models, the tension
    ''' roller on RV.v1400, and the fab-in roller elsewhere. The 0.5 s wait lets it close before the
    ''' caller moves material.
    ''' </summary>
    Public Sub RollerInON()
        If Demo Then Exit Sub

        If RhinoVersion = RV.v545 Or RhinoVersion = RV.v100 Or RhinoVersion = RV.v145 Or RhinoVersion = RV.v100_Sigma5 Then
            Call TurnOnOutput(ROLL_S_IN)
        ElseIf RhinoVersion = RV.v1400 Then
            Call TurnOnOutput(TENSION_ROLLER_IN)
        Else
            Call TurnOnOutput(ROLL_F_IN)
        End If

        Wait(0.5)
    End Sub

    ''' <summary>
    ''' Switching off chooses the roller by bHasDrills first and model second, so on a model listed
    ''' in RollerInON the roller turned off can differ from the one turned on.
    ''' </summary>
    Public Sub RollerInOFF()
        If Demo Then Exit Sub
        If Not bHasDrills Then
            Call TurnOffOutput(ROLL_S_IN)
        ElseIf RhinoVersion = RV.v1400 Then
            Call TurnOffOutput(TENSION_ROLLER_IN)
        Else
            Call TurnOffOutput(ROLL_F_IN)
        End If
        Wait(0.25)
    End Sub

    Public Sub RollerOutON()
        If Demo Then Exit Sub

        Call TurnOnOutput(ROLL_S_OUT)

        Wait(0.5)
    End Sub

    Public Sub RollerOutOFF()
        If Demo Then Exit Sub
        Call TurnOffOutput(ROLL_S_OUT)
        Wait(0.25)

    End Sub

    ''' <summary>
    ''' All three saw clamp outputs are requested. TurnOnOutput ignores any whose index is -1, so
    ''' only fitted clamps switch, and the 0.5 s wait lets them close.
    ''' </summary>
    Public Sub ClampSawON()
        If Demo Then Exit Sub

        Call TurnOnOutput(CLAMP_SAW_IN)
        Call TurnOnOutput(CLAMP_SAW_OUT)
        Call TurnOnOutput(CLAMP_SAW)
        Wait(0.5)

    End Sub

    ''' <summary>
    ''' Snapshot of outputs 0 to Max_Outputs into OutputBack. It must be taken before a halt so that
    ''' ResetClamps has states to restore.
    ''' </summary>
    Public Sub SaveOutputs()

        Dim I As Integer

        For I = 0 To Max_Outputs
            OutputBack(I) = Output_Array(I)
        Next

    End Sub


    ''' <summary>
    ''' Clears SystemHalt and FabCancel, then switches back on every output that was on in the
    ''' OutputBack snapshot. Outputs that were off in the snapshot are not switched off.
    ''' </summary>
    Public Sub ResetClamps()
        SystemHalt = False
        FabCancel = False
        Dim I As Integer

        For I = 0 To OutputBack.Count - 1
            If OutputBack(I) Then Call TurnOnOutput(I)
        Next
        Wait(0.5)

    End Sub

    ''' <summary>
    ''' Backs the pusher up with a jog at -2 until the saw-out eye is made, then halts it. The loop
    ''' polls without waiting, and a stop or SMStop also halts the pusher and returns.
    ''' </summary>
    Public Sub FindEyeOut()
        If Stop_Button(0) Or SystemHalt Or Demo Then Exit Sub
        Call SMHalt(mPusher, True)
        Call SMJog(mPusher, -2)
        Do Until SawEyeOUT()
            If Stop_Button(0) Or SMStop(mPusher, False) Then
                Call SMHalt(mPusher, True)
                Exit Sub
            End If
        Loop
        Call SMHalt(mPusher, True)
    End Sub


    ''' <summary>
    ''' Switches off every clamp and roller output. Outputs that are not fitted (-1) return inside
    ''' TurnOffOutput without effect.
    ''' </summary>
    Public Sub ClearAllClamps()

        If Demo Then Exit Sub

        TurnOffOutput(CLAMP_F_IN)
        TurnOffOutput(CLAMP_F_OUT)
        TurnOffOutput(CLAMP_SAW)

        TurnOffOutput(CLAMP_SAW_IN)
        TurnOffOutput(CLAMP_SAW_OUT)
        TurnOffOutput(ROLL_F_IN)
        TurnOffOutput(ROLL_F_OUT)
        TurnOffOutput(ROLL_S_IN)
        TurnOffOutput(ROLL_S_OUT)
        TurnOffOutput(TENSION_ROLLER_IN)
        TurnOffOutput(TENSION_ROLLER_OUT)


    End Sub

    ''' <summary>
    ''' RV.v545 closes the two saw clamp sides, and other models close the fab clamps and the single
    ''' saw clamp. The 0.75 s wait covers clamp travel.
    ''' </summary>
    Public Sub ClampsON()
        If Demo Then Exit Sub

        ' 600 IS DIFFERENT
        If RhinoVersion = RV.v545 Then

            Call TurnOnOutput(CLAMP_SAW_IN)
            Call TurnOnOutput(CLAMP_SAW_OUT)
        Else

            Call TurnOnOutput(CLAMP_F_IN)
            Call TurnOnOutput(CLAMP_F_OUT)
            Call TurnOnOutput(CLAMP_SAW)


        End If


        Wait(0.75)

    End Sub

    ''' <summary>
    ''' Releases saw clamps by model. RV.v475 also releases both saw rollers, and the fallback
    ''' releases all three saw clamp outputs.
    ''' </summary>
    Public Sub ClampSawOff()

        If Demo Then Exit Sub


        Select Case RhinoVersion
            Case RV.v2000
                Call TurnOffOutput(CLAMP_SAW_IN)
                Call TurnOffOutput(CLAMP_SAW_OUT)

            Case RV.v1400
                Call TurnOffOutput(CLAMP_SAW_IN)
                Call TurnOffOutput(CLAMP_SAW_OUT)

            Case RV.v475
                Call TurnOffOutput(CLAMP_SAW_IN)
                Call TurnOffOutput(CLAMP_SAW_OUT)
                Call TurnOffOutput(ROLL_S_IN)
                Call TurnOffOutput(ROLL_S_OUT)

            Case Else
                TurnOffOutput(CLAMP_SAW)
                TurnOffOutput(CLAMP_SAW_IN)
                TurnOffOutput(CLAMP_SAW_OUT)
        End Select


    End Sub
    ''' <summary>
    ''' Velocity-based models count the saw as running when the drive reads at least Saw_Hertz - 1.
    ''' A low first reading is rechecked after 0.1 s, so a single dip does not fail the check.
    ''' </summary>
    Public Function SAW_MOTOR_IS_ON() As Boolean
        Select Case RhinoVersion
            Case RV.v600, RV.v1100, RV.v1200, RV.v1300, RV.v1350, RV.v1000, RV.v100, RV.v145, RV.v545, RV.v2000, RV.v100_Sigma5
                SAW_MOTOR_IS_ON = False
                ' Example: with Saw_Hertz 60, a reading of 58.5 is below 59 and triggers the
                ' recheck, while 59.2 passes at once.
                If YasReadVelocity(SAW_MOTOR) < (Saw_Hertz - 1) Then
                    Wait(0.1)
                    If YasReadVelocity(SAW_MOTOR) < (Saw_Hertz - 1) Then
                        Exit Function
                    End If
                End If
                SAW_MOTOR_IS_ON = True

            ' RV.v475 and RV.v1400 read the MOTOR_ON input, the _NT models read SAW_AT_SPEED, and
            ' models not listed return the default False.
            Case RV.v475, RV.v1400
                Read_Inputs()
                SAW_MOTOR_IS_ON = Input_Array(MOTOR_ON)
            Case RV.v1400_NT, RV.v1350_NT

                Read_Inputs()
                SAW_MOTOR_IS_ON = Input_Array(SAW_AT_SPEED)

        End Select

    End Function

    ''' <summary>
    ''' Moves the axis that faces the given one to 0.125: top Z with bottom Z, and front X with back
    ''' X. Other axes are ignored.
    ''' </summary>
    Public Sub ParkOppositeDrill(motor As Integer)
        Select Case motor
            Case mTZ
                Call SMMove(0.125, mBZ, False, False, 0, False)
            Case mFX
                Call SMMove(0.125, mBackX, False, False, 0, False)
            Case mBZ
                Call SMMove(0.125, mTZ, False, False, 0, False)
            Case mBackX
                Call SMMove(0.125, mFX, False, False, 0, False)
        End Select

    End Sub

    ''' <summary>
    ''' Drives one head, or all heads when Motor is "", to its tool-loading pose. The heads are
    ''' ordered so that bottom Z drops to 0.75 first, and the Z axes retract to MinDim + 0.125
    ''' before any X/Y travel.
    ''' </summary>
    Public Sub LoadTools(Optional Motor As String = "")
        Select Case Motor
            Case "TOP"

                ' The load-position test compares exact Single values, so a head that stopped a
                ' little off the pose repeats the whole sequence.
                If IsInLoadPosition("TOP") Then Exit Sub
                If SMPosition(mBZ, False) > 0.75 Then Call SMMove(0.75, mBZ, False, False, 0, False)

                Call SMDualMove(mTZ, MinDim(mTZ) + 0.125, mFZ, MinDim(mFZ) + 0.125, False)

                If mTY <> (-1) Then

                    Call SMMove(0.75, mTY, False, False, 0, False)
                    Call SMMove(MinDim(mFY) + 0.125, mFY, False, False, 0, False)

                End If
                Call SMMove(MaxDim(mTX) - 0.125, mTX, False, False, 0, False)
                If SMPosition(mBX, False) > 0.5 Then
                    Call SMMove(MaxDim(mBZ) - 0.125, mBZ, False, False, 0, False)
                End If

            Case "FRONT"
                If IsInLoadPosition("FRONT") Then Exit Sub
                If SMPosition(mBZ, False) > 0.75 Then Call SMMove(0.75, mBZ, False, False, 0, False)

                Call SMDualMove(mTZ, MinDim(mTZ) + 0.125, mFZ, MinDim(mFZ) + 0.125, False)

                Call SMMove(MinDim(mFX) + 0.125, mFX, False, False, 0, False)

                If mTY <> (-1) Then

                    Call SMMove(0.75, mTY, False, False, 0, False)
                    Call SMMove(MinDim(mFY) + 0.125, mFY, False, False, 0, False)

                End If
                If SMPosition(mBX, False) > 0.5 Then
                    Call SMMove(MaxDim(mBZ) - 0.125, mBZ, False, False, 0, False)
                End If

            Case "BOTTOM"

                If IsInLoadPosition("BOTTOM") Then Exit Sub
                If SMPosition(mBZ, False) > 0.75 Then
                    SMDualMove(mTZ, MinDim(mTZ) + 0.125, mBZ, 0.75, False)
                End If
                Call SMMove(MinDim(mTZ) + 0.125, mTZ, False, False, 0, False)
                Call SMDualMove(mBX, MaxDim(mBX) - 0.125, mBY, MaxDim(mBY) - 1, False)

                Call SMMove(MaxDim(mBZ) - 0.125, mBZ, False, False, 0, False)
            ' The BACK case has no load-position test and always runs its moves. Y moves run only
            ' when the top Y axis is fitted.
            Case "BACK"

                If SMPosition(mBZ, False) > 0.75 Then Call SMMove(0.75, mBZ, False, False, 0, False)
                Call SMDualMove(mTZ, MinDim(mTZ) + 0.125, mBackZ, MinDim(mBackZ) + 0.125, False)

                If mTY <> (-1) Then
                    Call SMMove(0.75, mTY, False, False, 0, False)
                    If mBackY <> (-1) Then Call SMMove(MinDim(mBackY) + 2, mBackY, False, False, 0, False)
                End If

                Call SMMove(MaxDim(mBackX) - 0.125, mBackX, False, False, 0, False)
                Call SMMove(MaxDim(mBackZ) - 2.5, mBackZ, False, False, 0, False)


            ' The all-heads sequence moves top Y unconditionally, unlike the single-head cases,
            ' which first test for mTY = -1.
            Case ""
                If IsInLoadPosition("") Then Exit Sub
                If SMPosition(mBZ, False) > 0.75 Then Call SMMove(0.75, mBZ, False, False, 0, False)

                Call SMDualMove(mTZ, MinDim(mTZ) + 0.125, mFZ, MinDim(mFZ) + 0.125, False)

                Call SMMove(0.75, mTY, False, False, 0, False)

                Call SMMove(MinDim(mFY) + 0.125, mFY, False, False, 0, False)

                Call SMDualMove(mTX, MaxDim(mTX) - 0.125, mFX, MinDim(mFX) + 0.125, False)

                Call SMMove(MaxDim(mTX) - 0.125, mTX, False, False, 0, False)

                Call SMMove(MaxDim(mBX) - 0.125, mBX, False, False, 0, False)
                Call SMMove(MaxDim(mBZ) - 0.125, mBZ, False, False, 0, False)
        End Select

    End Sub

    ''' <summary>
    ''' Tests whether axes sit exactly at the poses LoadTools drives to, using = on Single
    ''' positions. "BACK" and any unrecognised name fall through with the default False.
    ''' </summary>
    Public Function IsInLoadPosition(Optional Motor As String = "") As Boolean
        Dim YTEST As Boolean
        Select Case Motor
            Case "TOP"
                ' A Y axis marked -1 is treated as satisfied, so a head without Y needs only its Z
                ' and X positions to match.
                If ((SMPosition(mTZ, False) = MinDim(mTZ) + 0.125) AndAlso (SMPosition(mTX, False) = MaxDim(mTX) - 0.125)) Then
                    YTEST = (mTY <> (-1))
                    If YTEST Then
                        IsInLoadPosition = (SMPosition(mTY, False) = 0.75)
                    Else
                        IsInLoadPosition = True
                    End If
                Else
                    IsInLoadPosition = False
                End If

            Case "FRONT"
                If ((SMPosition(mFZ, False) = MinDim(mFZ) + 0.125) AndAlso (SMPosition(mFX, False) = MinDim(mFX) + 0.125)) Then
                    YTEST = (mFY <> (-1))
                    If YTEST Then
                        IsInLoadPosition = (SMPosition(mFY, False) = MinDim(mFY) + 0.125)
                    Else
                        IsInLoadPosition = True
                    End If
                Else
                    IsInLoadPosition = False
                End If

            Case "BOTTOM"
                If ((SMPosition(mBX, False) = MaxDim(mBX) - 0.125) AndAlso (SMPosition(mBZ, False) = MaxDim(mBZ) - 0.125)) Then
                    YTEST = (mBY <> (-1))
                    If YTEST Then
                        IsInLoadPosition = (SMPosition(mBY, False) = MaxDim(mBY) - 0.125)
                    Else
                        IsInLoadPosition = True
                    End If
                Else
                    IsInLoadPosition = False
                End If


            Case "BACK"


            Case ""
                YTEST = (mTY <> (-1))
                If YTEST Then
                    If ((SMPosition(mTZ, False) = MinDim(mTZ) + 0.125) AndAlso (SMPosition(mTY, False) = 0.75) AndAlso (SMPosition(mTX, False) = MaxDim(mTX) - 0.125) _
                        AndAlso (SMPosition(mFZ, False) = MinDim(mFZ) + 0.125) AndAlso (SMPosition(mFX, False) = MinDim(mFX) + 0.125) AndAlso (SMPosition(mFY, False) = MinDim(mFY) + 0.125) _
                        AndAlso (SMPosition(mBX, False) = MaxDim(mBX) - 0.125) AndAlso (SMPosition(mBY, False) = MaxDim(mBY) - 0.125) AndAlso (SMPosition(mBZ, False) = MaxDim(mBZ) - 0.125)) Then

                        IsInLoadPosition = True
                    Else
                        IsInLoadPosition = False
                    End If
                Else
                    If ((SMPosition(mTZ, False) = MinDim(mTZ) + 0.125) AndAlso (SMPosition(mTX, False) = MaxDim(mTX) - 0.125) _
                        AndAlso (SMPosition(mFZ, False) = MinDim(mFZ) + 0.125) AndAlso (SMPosition(mFX, False) = MinDim(mFX) + 0.125) _
                        AndAlso (SMPosition(mBX, False) = MaxDim(mBX) - 0.125) AndAlso (SMPosition(mBZ, False) = MaxDim(mBZ) - 0.125)) Then

                        IsInLoadPosition = True
                    Else
                        IsInLoadPosition = False
                    End If
                End If

        End Select
    End Function

    ''' <summary>
    ''' Returns bit 4 of the axis IO block as 0 or 1. For a block value of 44 (32 + 8 + 4) this and
    ''' the two helpers below all return 1.
    ''' </summary>
    Public Function YAS_CONTINUE(Motor As Integer) As Integer

        YAS_CONTINUE = ((YasControl1.xReadIOBlock(Motor) And 4) / 4)


    End Function

    ''' <summary>
    ''' Bit 8 of the same IO block read from YasControl1.
    ''' </summary>
    Public Function YAS_CONVEY_CONTINUE(Motor As Integer) As Integer
        YAS_CONVEY_CONTINUE = ((YasControl1.xReadIOBlock(Motor) And 8) / 8)


    End Function


    ''' <summary>
    ''' Bit 32 of the IO block.
    ''' </summary>
    Public Function YAS_CONVEY_ROLLER(Motor As Integer) As Integer
        YAS_CONVEY_ROLLER = ((YasControl1.xReadIOBlock(Motor) And 32) / 32)


    End Function

    Public Sub SleepThreads()

    End Sub


    ''' <summary>
    ''' Writes the accumulated sbPathQueueLog to a text file in the application folder, named with
    ''' the current timestamp, then empties the builder so that the next file holds only new
    ''' entries.
    ''' </summary>
    Public Sub PathQueueLog()

        Dim sFileName As String = Now.ToString

        sFileName = sFileName.Replace("/", "-")
        ' Slashes become hyphens and colons become a colon-like letter, because neither "/" nor
        ' ":" may appear in a Windows file name.
        sFileName = sFileName.Replace(":", "꞉")


        System.IO.File.WriteAllText(GetAppPath() & "\pathqueuelog-" & sFileName & ".txt", sbPathQueueLog.ToString)

        sbPathQueueLog.Clear()
    End Sub
    Public Sub DiagnosticLog()

    End Sub
    Public Sub DrillVelocityLog()
    End Sub
    Public Sub PauseLog()
    End Sub


    ''' <summary>
    ''' Runs one bevel cut: park the miter saw, start the bevel drive at RPM / 60, retract to a
    ''' depth-based pre-bevel position, wait for speed, feed to the stroke position, add clearance
    ''' bevel moves for trims and near-zero positions, then retract at speed 12. It returns True on
    ''' completion and False on a stop, a declined retry or an error.
    ''' </summary>
    Public Function RunBevelSaw(Optional TorqueLimit As Double = 300, Optional StrokePosition As Double = 20, Optional RPM As Double = 3000, Optional RetractPosition As Single = 0.65, Optional BevelFeed As Single = 0.75, Optional Oil As Boolean = True, Optional Angle As Double = 45, Optional isTrim As Boolean = False) As Boolean

        Dim cnt As Integer
        Dim ErrMsg As String


        On Error GoTo CriticalErrorSub
redo:
        If Demo Then RunBevelSaw = True : Exit Function

        If bTurnOffDrillsWhenCutting Then AllDrillsOff()

        If Stop_Button(0) Then
            RunBevelSaw = False
            Exit Function
        End If

        If SystemHalt Then
            Call ResetClamps()
            SystemHalt = False
        End If

        ' The miter saw jog is stopped and its stroke parked 0.125 above minimum before the bevel
        ' saw starts.
        Call YasTriggerJog(SAW_MOTOR, False)
        Call SMMove(MinDim(mStroke) + 0.125, mStroke, False, False, 0, False)
        Call TurnOnOutput(OIL_Bevel)
        Call YasSetTorque(mBevelDrive, TorqueLimit)

        ' The drive is started only when it reads nearly stopped (below 0.05) and this is not a
        ' test run. The jog is cleared to 0 and then set to RPM / 60: 3000 RPM becomes 50.
        If System.Math.Abs(YasReadVelocity(mBevelDrive)) < 0.05 And Not bTestRun Then
            'MOTOR HAS BEEN OFF FOR AWHILE, GIVES IT TIME to STABALIZE
            Call YasServoON(mBevelDrive, True)

            Call SMJog(mBevelDrive, 0)
            Wait(0.25)

            Call SMJog(mBevelDrive, RPM / 60)

            cnt = 0
        End If


        If BevelFeed = 0 Then
            BevelFeed = 0.75
        End If


        'retraction is different from miter. We retract as low as possible, based on the depth
        'of the bevel.
        If dDustSawTime > 0 Or RhinoVersion = RV.v1350 Then
            Call TurnOnOutput(DUST_MITER)
        End If
        Call TurnOnOutput(DUST)
        Call TurnOnOutput(DUST_BEVEL)

        Call TurnOnOutput(YELLOW_LIGHT)

        If Oil Then
            Call TurnOnOutput(OIL_Bevel)
        End If

        ' The retract point sits below ToolIndex minus the blade radius and PreSawOffset, by 10
        ' for parts thinner than 1, by 6 for depths 1 to under 6, and by the part depth otherwise.
        ' Example: ToolIndex 30, BevelDia 16, PreSawOffset 0.5 and depth 3 give 30 - 8 - 6 - 0.5 =
        ' 15.5.
        If (FabRun.PartDepth < 1) Then
            PreBevelPosition = ToolIndex(mBevelStroke) - (BevelDia / 2) - 10 - PreSawOffset
        ElseIf (FabRun.PartDepth >= 1 And FabRun.PartDepth < 6) Then
            PreBevelPosition = ToolIndex(mBevelStroke) - (BevelDia / 2) - 6 - PreSawOffset
        Else
            PreBevelPosition = ToolIndex(mBevelStroke) - (BevelDia / 2) - FabRun.PartDepth - PreSawOffset
        End If

        ' The RetractPosition argument is overwritten here, so the value passed in never reaches a
        ' move.
        RetractPosition = PreBevelPosition

        Call SMMove(RetractPosition, mBevelStroke, False, False, 0, False)

        If Stop_Button(0) Then
            RunBevelSaw = False
            Exit Function
        End If

        If Not SystemHalt Then

            ' Waits until the drive reads within 1 of RPM / 60 (50 ± 1 for 3000 RPM), polling
            ' every 0.25 s. After 21 polls the operator chooses between retrying from redo and
            ' aborting with False.
            Do While System.Math.Abs(YasReadVelocity(mBevelDrive) - RPM / 60) > 1
                If cnt > 20 Then
                    ErrMsg = "MITER SAW DRIVE TIME OUT, WOULD YOU LIKE TO TRY AGAIN?"
                    If EstopRetry(ErrMsg) Then
                        GoTo redo
                    End If
                    If Not My.Forms.m_frmOPTMSG Is Nothing Then
                        My.Forms.frmOPTMSG.Dispose()
                        My.Forms.frmOPTMSG = Nothing
                    End If

                    RunBevelSaw = False
                    Exit Function
                End If
                Wait(0.25)
                cnt = cnt + 1
            Loop
            ' A feed at or below 0 or above 3 becomes 1, after the earlier rule had already turned
            ' 0 into 0.75.
            If BevelFeed <= 0 Or BevelFeed > 3 Then BevelFeed = 1
            ' For parts taller than 0.1, the stroke target comes from GetBevelStrokePos using the
            ' current bevel angle and part height, replacing the StrokePosition argument.
            If FabRun.PartHeight > 0.1 Then
                StrokePosition = GetBevelStrokePos(SMPosition(mBevel, False), FabRun.PartHeight)
            End If
            ' The stroke is limited to ToolIndex(mBevelStroke). A target more than 6 below it also
            ' resets to ToolIndex, so valid targets lie within 6 of the tool index.
            If StrokePosition > ToolIndex(mBevelStroke) Then
                StrokePosition = ToolIndex(mBevelStroke)
            End If
            If StrokePosition < ToolIndex(mBevelStroke) - 6 Then
                StrokePosition = ToolIndex(mBevelStroke)
            End If
            Call SMMove(StrokePosition, mBevelStroke, False, False, BevelFeed, False)
            If Stop_Button(0) Then
                RunBevelSaw = False
                Exit Function
            End If
        End If
        If SystemHalt Then GoTo redo


        ' ggg is the stroke position the bevel saw moves to before each clearance swing, and cc
        ' keeps the bevel angle so that each swing can return to it.
        Dim ggg As Double = 10.9
        Dim cc As Double = YasReadPosition(mBevel, False)
        ' Trim cuts below 65° swing the bevel to 65 and back, and trims from 65° up to 85° swing
        ' 5° up and back. Each swing first moves the stroke to ggg.
        If isTrim AndAlso YasReadPosition(mBevel, False) < 65 Then
            Call SMMove(ggg, mBevelStroke, False, False, 0, False)
            Call SMMove(65, mBevel, False, False, 0, False)
            Call SMMove(cc, mBevel, False, False, 0, False)
        ElseIf isTrim AndAlso YasReadPosition(mBevel, False) >= 65 And YasReadPosition(mBevel, False) < 85 Then
            Call SMMove(ggg, mBevelStroke, False, False, 0, False)
            Call SMMove(cc + 5, mBevel, False, False, 0, False)
            Call SMMove(cc, mBevel, False, False, 0, False)
        End If
        ' When the part position MASTER_POSITION(0) is under 3, bevel angles above 295 swing down
        ' to 295 and back, and angles from just above 275 to 295 swing 5° down and back.
        If MASTER_POSITION(0) < 3 Then
            If cc > 295 Then
                Call SMMove(ggg, mBevelStroke, False, False, 0, False)
                Call SMMove(295, mBevel, False, False, 0, False)
                Call SMMove(cc, mBevel, False, False, 0, False)

            ElseIf cc <= 295 And cc > 275 Then
                Call SMMove(ggg, mBevelStroke, False, False, 0, False)
                Call SMMove(cc - 5, mBevel, False, False, 0, False)
                Call SMMove(cc, mBevel, False, False, 0, False)
            End If
        End If

        ' The retract uses a fixed feed of 12 to the pre-bevel position computed above.
        Call SMMove(RetractPosition, mBevelStroke, False, False, 12, False)

        If Stop_Button(0) Then
            RunBevelSaw = False
            Exit Function
        End If

        If SystemHalt Then
            Call ResetClamps()
            SystemHalt = False
        End If


        ' Shut off the dust, the oil and turn off the yellow light.
        Call TurnOffOutput(DUST_MITER)
        Call TurnOffOutput(DUST_BEVEL)
        Call TurnOffOutput(OIL_Bevel)
        Call TurnOffOutput(YELLOW_LIGHT)
        swDustSaw.Restart()

        RunBevelSaw = True

        Exit Function

' The error path turns off DUST and OIL_SAW and stops all oilers before reporting.
CriticalErrorSub:
        TurnOffOutput(DUST)
        TurnOffOutput(OIL_SAW)

        StopAllOilers()

        Call SafelyDisplayError(Err.Description, "")
        RunBevelSaw = False
    End Function

    Public Function TurnOnMiterSaw()
        On Error GoTo CriticalErrorSub


    Exit Function

CriticalErrorSub:
        Call SafelyDisplayError(Err.Description, "")
    End Function


    ' If the end of the material is outside of the rollers, this procedure
    ' ejects it so it is not stuck in the machine.
    '
    Public Function EjectMaterial(Optional skip_eye_check As Boolean = False) As Boolean

        ' In the event that some material managed to sneak under the roller and
        ' protrude out the back of the machine, this process will eject the material
        ' from the rear of the machine before it falls back in.
        '
        ' Only called from readsawcntrlr
        '--------------------------------------------------------------------------

        'waits for the operator to load material BEFORE ejecting.

        If Not skip_eye_check Then
            'wait for load input:
            SetOptMsg("INSERT MATERIAL")
            ' Unless skipped, waits in 0.25 s steps for the operator to place material at the in
            ' eye. An operator reply of "NO" sets the stop, and a stop or SMStop returns the
            ' default False.
            Do While Not ReadEyeIN()
                ' ReturnKeyStr holds the operator reply, so "NO" becomes a stop request that the
                ' next line acts on.
                If ReturnKeyStr = "NO" Then Stop_Button(0) = True
                If Stop_Button(0) Then Exit Function

                If SMStop(0, False) Then
                    Exit Function
                End If
                Wait(0.25)
            Loop

            close_frmoptmsg()
        End If

        ' False is set again here so that any exit before the end reports failure.
        EjectMaterial = False

        ' When the out eye is already covered, the pusher jogs at 10 times AXIS_DIR(mPusher) until
        ' the eye clears. The sign of AXIS_DIR sets the direction.
        If ReadEyeOUT() Then
            SetOptMsg("EJECTING MATERIAL UNDER ROLLER")

            If Not ReadEyeIN() Then
                Call SMJog(mPusher, 10 * AXIS_DIR(mPusher))
            Else
                Call SMJog(mPusher, 10 * AXIS_DIR(mPusher))
            End If

            ' The loop checks every 0.05 s. Stops leave through getout, so the jog is still
            ' switched off.
            Do While ReadEyeOUT()
                Wait(0.05)
                If SMStop(0, False) Then
                    GoTo getout
                End If
                If Stop_Button(0) Or SystemHalt Then
                    GoTo getout
                End If
            Loop
        End If

' Every path reaches this cleanup. The prompt closes, and after 0.5 s the pusher jog trigger is
' released.
getout:

        close_frmoptmsg()

        'wait for relaxation.
        Wait(0.5)
        ' The second 0.5 s wait comes after the jog release. Only then is success reported, unless
        ' a stop or halt is pending.
        completed = YasTriggerJog(mPusher, False)

        Wait(0.5)
        If Stop_Button(0) Or SystemHalt Then Exit Function
        EjectMaterial = True
    End Function

    ' Only called from readsawcntrlr
    Public Function LoadMaterial() As Boolean
        'Loads the material if the eye is not covered (I.E. the material has not reached the eye).

        LoadMaterial = False

        ' When the out eye is not covered, the pusher jogs forward at 3 times AXIS_DIR(mPusher)
        ' until it is. The loop polls without waiting and ends early on a stop or halt.
        If Not ReadEyeOUT() Then
            'Loops forward until the eye is covered.
            Call SMJog(mPusher, 3 * AXIS_DIR(mPusher))
            Do While Not ReadEyeOUT()
                If Stop_Button(0) Or SystemHalt Then
                    Exit Do
                End If
            Loop
            completed = YasTriggerJog(mPusher, False)
        End If

        ' The pusher is halted on every path, including when the eye was already covered and no
        ' jog ran.
        Call SMHalt(mPusher, False)

        If Stop_Button(0) Or SystemHalt Then Exit Function

        LoadMaterial = True
    End Function

    ''' <summary>
    ''' Pulses SAW_OUT for SawOutDelay seconds, then waits 0.125 s. Any pending stop or cancel skips
    ''' the pulse completely.
    ''' </summary>
    Public Sub FireSawOut()
        If SMStop(0, False) Then Exit Sub
        If Stop_Button(0) Then Exit Sub
        If FabCancel Then Exit Sub
        Call TurnOnOutput(SAW_OUT)

        Call Wait(SawOutDelay)
        Call TurnOffOutput(SAW_OUT)
        Wait(0.125)
    End Sub

    Public Sub FireSawIn()
        If SMStop(0, False) Then Exit Sub
        If Stop_Button(0) Then Exit Sub
        If FabCancel Then Exit Sub
        Call TurnOnOutput(SAW_IN)

        Call Wait(SawInDelay)
        Call TurnOffOutput(SAW_IN)
        Wait(0.125)
    End Sub

    ''' <summary>
    ''' The notcher pulse lasts NotchDelay and is not blocked by FabCancel, unlike the saw pulses
    ''' above.
    ''' </summary>
    Public Sub FireNotch()
        If SMStop(0, False) Then Exit Sub
        If Stop_Button(0) Then Exit Sub
        Call TurnOnOutput(NOTCHER_OUTPUT)

        Call Wait(NotchDelay)
        Call TurnOffOutput(NOTCHER_OUTPUT)

        Wait(0.25)
    End Sub


    ''' <summary>
    ''' Positions the pusher and then fires the saw-out pulse. READ_CUT1 below does the same with
    ''' the saw-in pulse, and both skip everything on a pending stop.
    ''' </summary>
    Sub READ_CUT2(Position As Single)

        If SMStop(0, False) Then Exit Sub
        If Stop_Button(0) Then Exit Sub
        Call SMMove(Position, mPusher, False, False, 0, False)
        Call FireSawOut()

    End Sub

    Sub READ_CUT1(Position As Single)

        If SMStop(0, False) Then Exit Sub
        If Stop_Button(0) Then Exit Sub
        Call SMMove(Position, mPusher, False, False, 0, False)
        Call FireSawIn()

    End Sub

    ''' <summary>
    ''' Prepares the axis for calibration: the set-home, jog, absolute, relative and torque triggers
    ''' are cleared, then the scale registers are written. Non-Sigma7 drives use YasControl1, axis
    ''' index 2 and the negated pusher calibration. Sigma7 drives use YasControlSigma7, the positive
    ''' calibration and open-loop pusher mode.
    ''' </summary>
    Public Sub SetNotcherCalibration(motor As Integer)

        If SMStop(0, False) Then Exit Sub
        If Stop_Button(0) Then Exit Sub
        If bIsSigma7 = False Then


            completed = YasControl1.xWriteMotionTriggerSetHome(motor, False)
            completed = YasTriggerJog(motor, False)
            completed = YasTriggerAbsoluteState(motor, False)
            completed = YasTriggerRelativeState(motor, False)
            completed = YasTriggerTorque(motor, False)

            completed = YasControl1.xWriteMotionTriggerFindOtherEnd(mPusher, False)  ' This enables absolute encoder feedback.
            Wait(0.25)

            ' The axis scale ratio is numerator over denominator, so 140875 / 100000 scales by
            ' 1.40875. The Sigma7 branch writes 140900 instead.
            completed = YasWriteScaleNumerator(motor, 140875)
            completed = YasWriteScaleDenominator(motor, 100000)
            ' The encoder scale for the pusher uses the pusher calibration as numerator over
            ' 3618544, with the sign reversed on this path.
            completed = YasControl1.xWriteMotionScaleNumerator(2, -YasCalibration(mPusher))
            completed = YasControl1.xWriteMotionScaleDenominator(2, 3618544)

        Else
            completed = YasControlSigma7.xWriteMotionTriggerSetHome(motor, False)
            completed = YasTriggerJog(motor, False)
            completed = YasTriggerAbsoluteState(motor, False)
            completed = YasTriggerRelativeState(motor, False)
            completed = YasTriggerTorque(motor, False)

            completed = YasControlSigma7.xWriteMotionTriggerFindOtherEnd(mPusher, False)  ' This enables absolute encoder feedback.
            ' On Sigma7 the pusher is put in open-loop mode before the scales are written, and the
            ' 0.25 s settle comes after all the writes, while the other branch waits before them.
            completed = YasControlSigma7.xWriteMotionSetPusherOpenLoop(mPusher, True)
            completed = YasWriteScaleNumerator(motor, 140900)
            completed = YasWriteScaleDenominator(motor, 100000)
            completed = YasControlSigma7.xWriteMotionScaleNumeratorEncoder(mPusher, YasCalibration(mPusher))
            completed = YasControlSigma7.xWriteMotionScaleDenominatorEncoder(motor, 3618544)
            Wait(0.25)

        End If


    End Sub

End Module
