' Drives Yaskawa servo axes for surface probing, paired drilling, conveyor indexing and plunger
' calibration, all through shared module helpers (SMMove, SMPosition, the Yas* drive calls) and
' shared state such as Demo, SystemHalt and completed. Surface sensing runs through SMFindPart,
' which puts an axis in torque mode, waits for it to start moving and then to stall against the
' part, and reports where it stopped. VERIFY_SURFACE_LOCATION wraps that probe to back off, probe
' and derive a drilling start. DualDrillMove chooses between drilling two heads in turn and a
' simultaneous DrillMoveDual. The conveyor routines set speed, stop acceleration and index
' distance before enabling a move, and ConveyorProgramEND disables it again.
Partial Module YASKAWA

    ' Yaskawa Module Motor Definitions

    Public Sub VERIFY_SURFACE_LOCATION(Motor As Integer, PreDrillDeduct As Single, ByRef StartPosition As Single)
        Dim SMPos As Single
        On Error GoTo ERROR_HANDLER
        ' Backs off 2 before probing, but never closer than 0.125 above the axis minimum; e.g.
        ' StartPosition 3 with MinDim 1.5 gives 1, which is clamped to 1.625.
        StartPosition = StartPosition - 2
        If StartPosition < MinDim(Motor) + 0.125 Then StartPosition = MinDim(Motor) + 0.125
        SMMove(StartPosition, Motor, False, False, 0, False)
        ' Probes at feed 0.15 with home_torque -1, so SMFindPart starts from the axis's
        ' Home_Strength torque.
        SMFindPart(Motor, 0.15, SMPos, -1)
        ' StartPosition + 2 is the expected surface; a found surface more than 1 away is not used,
        ' e.g. expected 5 and found 6.3 differ by 1.3, so the axis is sent to the low safe start
        ' instead.
        If Math.Abs(StartPosition + 2 - SMPos) > 1 Then
            OPTMSG("Machine May Crash Setting To Safe Position", False)
            StartPosition = MinDim(Motor) + 0.125
        Else
            ' A plausible surface gives a start just short of it by the pre-drill deduction.
            StartPosition = SMPos - PreDrillDeduct
        End If
        Exit Sub
ERROR_HANDLER:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    '*******************************************************************************************************
    '   DualDrillMove
    '*******************************************************************************************************
    Sub DualDrillMove(ByVal motorA As Integer, ByVal APosition As Single, ByVal AFeedRate As Single, ByVal ADrillSpeed As Single, ByVal ADrillDepth As Single, _
                          ByVal motorB As Integer, ByVal BPosition As Single, ByVal BfeedRate As Single, ByVal BDrillSpeed As Single, ByVal BDrillDepth As Single, _
                          Optional ByVal Drill_lenA As Single = 0, Optional ByVal Drill_lenB As Single = 0, Optional ByVal Tool_IndexA As Single = 0, Optional ByVal Tool_IndexB As Single = 0)

        On Error GoTo Err_Trap
        Dim temp_new_pos As Single
        Dim A_NewPosition As Single
        Dim start_position As Single
        Dim start_positionB As Single
        Dim sentDRILLA As Integer
        Dim sentDRILLB As Integer
        ' Nothing moves for a zero motor number, in demo or halt, or when either axis is already
        ' within its tolerance of its target.
        If motorA = 0 Then Exit Sub
        If motorB = 0 Then Exit Sub
        If Demo Or SystemHalt Then Exit Sub
        If Math.Abs(SMPosition(motorA, False) - APosition) < Tol(motorA) Then Exit Sub
        If Math.Abs(SMPosition(motorB, False) - BPosition) < Tol(motorB) Then Exit Sub
        'forcing at a max speed of 18,000
        If ADrillSpeed > 18000 Then ADrillSpeed = 18000
        If BDrillSpeed > 18000 Then BDrillSpeed = 18000
        Dim sDRILLA As Integer, sDRILLB As Integer

        ' When exactly one side is skipped, only a motor equal to that side's drive axis drills
        ' (with DRILL_TOP or DRILL_BTM) and the routine returns; other motors stay put. With both
        ' sides skipped neither branch runs and the full dual logic below is used.
        If (SkipTopFab1 Or SkipBottomFab1) Then
            If Not SkipTopFab1 Then
                If motorA = mTZ Then
                    SMDrillMove(motorA, APosition, AFeedRate, ADrillSpeed, DRILL_TOP, False, -1, False)
                End If
                If motorB = mTZ Then
                    SMDrillMove(motorB, BPosition, BfeedRate, BDrillSpeed, DRILL_TOP, False, -1, False)
                End If
                Exit Sub
            ElseIf Not SkipBottomFab1 Then
                If motorA = mBZ Then
                    SMDrillMove(motorA, APosition, AFeedRate, ADrillSpeed, DRILL_BTM, False, -1, False)
                End If
                If motorB = mBZ Then
                    SMDrillMove(motorB, BPosition, BfeedRate, BDrillSpeed, DRILL_BTM, False, -1, False)
                End If
                Exit Sub
            End If
        End If



        ' Projected end of each head is current position plus drill length plus target, e.g. start
        ' 2, length 4, target 1 gives 7.
        start_position = SMPosition(motorA, False)
        start_positionB = SMPosition(motorB, False)

        A_NewPosition = start_position + Drill_lenA + APosition
        temp_new_pos = start_positionB + Drill_lenB + BPosition

        'Check if drill move is within 250 thousands of an inch - if so, drill one side at a time.

        Select Case motorA
            ' Maps head A's drive axis to the two cross axes of the same head and, for zero feed,
            ' takes the drill feed of that head's tool entry (1 to 4).
            Case mTZ
                sDRILLA = mTX
                sDRILLB = mTY
                If AFeedRate = 0 Then AFeedRate = tool(1).DrillFeed
            Case mFX
                sDRILLA = mFZ
                sDRILLB = mFY
                If AFeedRate = 0 Then AFeedRate = tool(2).DrillFeed
            Case mBZ
                sDRILLA = mBX
                sDRILLB = mBY
                If AFeedRate = 0 Then AFeedRate = tool(3).DrillFeed
            Case mBackX
                sDRILLA = mBZ
                sDRILLB = mBY
                If AFeedRate = 0 Then AFeedRate = tool(4).DrillFeed
        End Select

        Select Case motorB
            ' Same mapping for head B, used below to compare the two heads' cross positions.
            Case mTZ
                sentDRILLA = mTX
                sentDRILLB = mTY
                If BfeedRate = 0 Then BfeedRate = tool(1).DrillFeed
            Case mFX
                sentDRILLA = mFZ
                sentDRILLB = mFY
                If BfeedRate = 0 Then BfeedRate = tool(2).DrillFeed
            Case mBZ
                sentDRILLA = mBX
                sentDRILLB = mBY
                If BfeedRate = 0 Then BfeedRate = tool(3).DrillFeed
            Case mBackX
                sentDRILLA = mBackZ
                sentDRILLB = mBackY
                If BfeedRate = 0 Then BfeedRate = tool(4).DrillFeed
        End Select

        ' Ends within 0.25 (e.g. 7.1 and 7.0) and both cross-axis differences under 0.3 make the
        ' heads drill one at a time: A drills and returns, B is returned to its start, drills and
        ' returns, and A is sent to its start again. The differences are signed, so any negative
        ' gap passes.
        If Math.Abs(A_NewPosition - temp_new_pos) < 0.25 Then
            If SMPosition(sDRILLA, False) - SMPosition(sentDRILLA, False) < 0.3 AndAlso SMPosition(sDRILLB, False) - SMPosition(sentDRILLB, False) < 0.3 Then

                SMDrillMove(motorA, APosition, AFeedRate, ADrillSpeed, GetDrillMotor(motorA), False, -1, False)
                SMMove(start_position, motorA, False, False, 0, False)
                SMMove(start_positionB, motorB, False, False, 0, False)
                SMDrillMove(motorB, BPosition, BfeedRate, BDrillSpeed, GetDrillMotor(motorB), False, -1, False)
                SMMove(start_positionB, motorB, False, False, 0, False)
                SMMove(start_position, motorA, False, False, 0, False)
                Exit Sub
            End If
        End If
        ' Otherwise both heads drill together, with DRILL_TOP and DRILL_BTM passed as the spindle
        ' arguments whatever motors were given.
        DrillMoveDual(APosition, motorA, AFeedRate, BPosition, motorB, BfeedRate, False, True, DRILL_TOP, DRILL_BTM)
        Exit Sub
Err_Trap:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Current_pos receives where the axis stalled, or 0 after a failed start; a home_torque above
    ''' 0 replaces Home_Strength and is written back as it is raised.
    ''' </summary>
    Public Sub SMFindPart(ByVal Motor As Integer, ByVal FeedRate As Single, Optional ByRef Current_pos As Single = -1, Optional ByRef home_torque As Single = -1)
        If Motor = -1 Then Exit Sub
        If Demo Then Exit Sub
        Dim start_pos As Single
        start_pos = SMPosition(Motor, False)
        Dim new_vel As Double
        Dim MinimalVel As Integer
        MinimalVel = 15
        Dim initialize As Boolean
        initialize = True
        Dim ProbeRetried As Boolean
Err_Retry:

        ' The probe runs only when no stop is active; otherwise control falls to ExitFindPart,
        ' which just reads the position.
        If Not SMStop(0, False) Then
            '2.076
            If SystemHalt Then
                YasTriggerTorque(Motor, False)
                SystemHalt = False
            End If
            If motor_drive_error(Motor) Then
                completed = YasServoON(Motor, False)
                Wait(0.125)
                completed = YasServoON(Motor, True)
                Wait(0.125)
                completed = YasSetAccelerationStop(Motor, 200)
                completed = YasMotorStop(Motor)
            End If
            On Error GoTo Err_Trap
            System.Windows.Forms.Application.DoEvents()
            ' Checks drill velocity for the head group (1 to 4) that owns this axis before torque
            ' is applied.
            Select Case Motor
                Case mTX, mTY, mTZ
                    CheckDrillVelocity(1, 0)
                Case mFX, mFY, mFZ
                    CheckDrillVelocity(2, 0)
                Case mBX, mBY, mBZ
                    CheckDrillVelocity(3, 0)
                Case mBackX, mBackY, mBackZ
                    CheckDrillVelocity(4, 0)
            End Select
            ' Torque mode moves at FeedRate with the chosen torque limit until something resists
            ' it.
            completed = YasSetAccelerationTorque(Motor, accel(Motor))
            completed = YasSetVelocityTorque(Motor, FeedRate)
            If home_torque > 0 Then
                completed = YasSetTorque(Motor, home_torque)
            Else
                completed = YasSetTorque(Motor, Home_Strength(Motor))
            End If
            completed = YasTriggerTorque(Motor, True)
            Dim loop_wait As Integer = 0
            Dim wait_count As Integer = 0
            Dim message As String
            ' Waits for motion to start, polling every 0.1 s. loop_wait is never reset, so from
            ' the eleventh poll each poll counts an attempt and the fifth attempt (fifteenth poll)
            ' fails. With Home_Strength 20 and home_torque -1 the torque goes 22, 24, 26, 28, and
            ' 28 is reported. A halt restarts the whole probe.
            While (Math.Abs(YasReadVelocity(Motor)) < 0.005)
                If SMStop(0, False) Then GoTo ExitFindPart
                If Stop_Button(0) Then GoTo ExitFindPart
                If SystemHalt Then GoTo Err_Retry
                Wait(0.1)
                loop_wait = loop_wait + 1
                If loop_wait > 10 Then
                    wait_count = wait_count + 1
                    ' Any nonzero home_torque, including the default -1, raises the torque by 2
                    ' for each attempt, from the torque first applied (Home_Strength when
                    ' home_torque is not above 0). The value reported on failure is the last one
                    ' tried.
                    If home_torque <> 0 Then 'increase torque
                        If wait_count = 5 Then
                            message = "FIND PART FAILED, TORQUE AT FINAL ATTEMPT: " & home_torque
                            OPTMSG(message, False)
                            completed = YasTriggerTorque(Motor, False)
                            Current_pos = 0
                            Exit Sub
                        Else
                            home_torque = If(home_torque > 0, home_torque, Home_Strength(Motor)) + 2
                            completed = YasTriggerTorque(Motor, False)
                            completed = YasSetTorque(Motor, home_torque)
                            completed = YasTriggerTorque(Motor, True)
                        End If
                    Else
                        If wait_count = 5 Then 'alert operator
                            message = "FIND PART FAILED"
                            OPTMSG(message, False)
                            completed = YasTriggerTorque(Motor, False)
                            Current_pos = 0
                            Exit Sub
                        End If
                    End If
                End If
            End While
            If (SMStop(0, False)) Then GoTo ExitFindPart
            If Stop_Button(0) Then GoTo ExitFindPart
            If SystemHalt Then GoTo ExitFindPart
            ' Once moving, the outer loop keeps polling until speed drops to 0.005 or below, which
            ' marks the stall on the part; the inner Do ends after at most two reads, the extra
            ' read happening only while initialize is set and speed exceeds MinimalVel.
            While ((Math.Abs(YasReadVelocity(Motor))) > 0.005)
                Do
                    If (SMStop(0, False)) Then GoTo ExitFindPart
                    If (Stop_Button(0)) Then GoTo ExitFindPart
                    If (SystemHalt) Then GoTo Err_Retry
                    new_vel = Math.Abs(YasReadVelocity(Motor))
                    If initialize And new_vel > MinimalVel Then
                        initialize = False
                    Else
                        Exit Do
                    End If
                Loop
            End While
            completed = YasTriggerTorque(Motor, False)
            ' Position at the stall is the found surface.
            Current_pos = (SMPosition(Motor, False))
            If (SMStop(0, False)) Then GoTo ExitFindPart
            If Stop_Button(0) Then GoTo ExitFindPart
            If (SystemHalt) Then GoTo Err_Retry
        End If
' Every normal or stopped exit re-reads the position, closes any operator message form and leaves
' torque mode.
ExitFindPart:
        Current_pos = SMPosition(Motor, False)
        If (frmOPTMSG IsNot Nothing) Then
            frmOPTMSG.Dispose()
            frmOPTMSG = Nothing
        End If
        completed = YasTriggerTorque(Motor, False)
        ' If the axis moved less than 0.1 from the start, the probe retries once.
        If Not ProbeRetried Then
            ' The difference is signed, so an axis that ends behind its start also retries; e.g.
            ' start 4.00 and stop 4.05 moved 0.05 and retries once.
            If (Current_pos - start_pos) < 0.1 Then
                initialize = False
                ProbeRetried = True
                GoTo Err_Retry
            End If
        End If

        Exit Sub
Err_Trap:
        If (frmOPTMSG IsNot Nothing) Then
            frmOPTMSG.Dispose()
            frmOPTMSG = Nothing
        End If
        ' Errors after the setup step land here and are shown in a message box titled for the
        ' motor.
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "Yaskawa Motor Error!")
        Exit Sub
    End Sub

    '*******************************************************************************************************************
    Sub ConveyorProgramRUN(ByVal Motor As Integer, Optional ByVal new_distance As Double = -1, Optional ByVal trip_switch As Boolean = False)

        On Error GoTo Err_Trap

        If Demo Then Exit Sub
        If mConveyor = -1 Then Exit Sub
        'now get distance:
        If (ToolIndex(Motor) < 2) Then
            ToolIndex(Motor) = 9.86
        End If
        ' Speed comes from Vel, stop acceleration is 205, and new_distance -1 selects the stored
        ' index of mConveyor.
        completed = YasSetConveyorSpeed(Motor, Vel(Motor))
        completed = YasSetAccelerationStop(Motor, 205)
        If new_distance = -1 Then
            completed = YasSetConveyorMoveDistance(Motor, ToolIndex(mConveyor))
        Else
            completed = YasSetConveyorMoveDistance(Motor, new_distance)
        End If
        ' Enable is dropped and raised again after 0.125 s to start the move with the new
        ' settings.
        completed = YasEnableConveyorMove(Motor, False)
        Wait(0.125)
        completed = YasEnableConveyorMove(Motor, True)

        ' With trip_switch set the drive is triggered to continue; the checks after it return
        ' either way, so they only end the routine early.
        If (trip_switch) Then
            completed = YasTriggerConveyorContinue(Motor)
            If SMStop(0, False) Then Exit Sub
            If Not completed Then Exit Sub
            If SystemHalt Then Exit Sub
        End If

        Exit Sub
Err_Trap:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Disables the conveyor move and pauses 0.125 s, matching the enable toggle in
    ''' ConveyorProgramRUN.
    ''' </summary>
    Public Sub ConveyorProgramEND(ByVal Motor As Integer)

        On Error GoTo Err_Trap
        If Demo Then Exit Sub
        completed = YasEnableConveyorMove(Motor, False)
        Wait(0.125)
        Exit Sub
Err_Trap:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub


    ''' <summary>
    ''' Moves the conveyor axis absolute or relative at FeedRate through SMMove, skipped in demo,
    ''' halt or any stop.
    ''' </summary>
    Public Sub ConveyorMove(ByVal Position As Single, ByVal Ax As Integer, ByVal FeedRate As Single, Optional ByVal Relative As Boolean = False)
        On Error GoTo Err_Trap
        If Demo Or SystemHalt Then Exit Sub
        If Stop_Button(0) = True Then Exit Sub
        If SMStop(0, False) Then Exit Sub

        SMMove(Position, Ax, Relative, False, FeedRate, False)

        Exit Sub
Err_Trap:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Measures plunger travel with roll and clamp outputs on: one reading before extension and one
    ''' after 0.5 s extended, then all outputs are released.
    ''' </summary>
    Public Sub SetPlungerOffset()
        On Error GoTo Err_Trap
        Dim PRESENT_POS As Single

        Dim START_POS As Single
        TurnOffOutput(PLUNGER)
        TurnOnOutput(ROLL_F_IN)
        TurnOnOutput(ROLL_F_OUT)
        Wait(0.5)
        TurnOnOutput(CLAMP_F_OUT)
        TurnOnOutput(CLAMP_F_IN)
        Wait(0.5)
        START_POS = YasReadPlunger()
        TurnOnOutput(PLUNGER)
        Wait(0.5)
        PRESENT_POS = YasReadPlunger()
        TurnOffOutput(PLUNGER)
        TurnOffOutput(ROLL_F_IN)
        TurnOffOutput(ROLL_F_OUT)
        TurnOffOutput(CLAMP_F_OUT)
        TurnOffOutput(CLAMP_F_IN)
        ' Offset is the count difference scaled by 0.00098, e.g. 1000 counts gives 0.98;
        ' Update_defaults stores it.
        PlungerOffset = Math.Abs(PRESENT_POS - START_POS) * 0.00098
        Update_defaults()
        Exit Sub
Err_Trap:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    Function GetProbDistance() As Single

    End Function

    ''' <summary>
    ''' Pauses about 500 seconds in 0.1 s steps, then breaks into an attached debugger.
    ''' </summary>
    Public Sub TestEncoder()
        On Error GoTo Err_Trap
        Dim Count As Integer
        For Count = 1 To 5000
            Wait(0.1)
        Next
        System.Diagnostics.Debugger.Break()
        Exit Sub
Err_Trap:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Loads mConveyor's stored index as the move distance without enabling a move and without the
    ''' 9.86 fallback of ConveyorProgramRUN.
    ''' </summary>
    Public Sub ConveyorSet()
        On Error GoTo Err_Trap
        If Demo Then Exit Sub
        completed = YasSetConveyorMoveDistance(mConveyor, ToolIndex(mConveyor))
        Exit Sub
Err_Trap:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub


End Module
