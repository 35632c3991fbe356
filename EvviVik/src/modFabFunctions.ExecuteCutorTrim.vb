' Runs one saw cycle for a pusher-fed machine: it moves the pusher so the infeed roller clamp can
' close, slows the approach near the trim point, then clamps, rotates the miter or bevel, runs the
' saw and releases the clamps. The three functions share module-level state: MASTER_POSITION(0) as
' the pusher target, TrimPosition, NEXT_MOVE_SLOW, SystemHalt, Stop_Button(0) and FabCancel.
' Status text goes to whichever screen CurScreen names. InfeedClampPart sets MASTER_POSITION(0)
' and clears NEXT_MOVE_SLOW, MoveSlow sets NEXT_MOVE_SLOW and TrimPosition, and ExecuteCutorTrim
' compares MASTER_POSITION(0) with saw and fab distances to pick which clamps engage. A raised
' SystemHalt sends a function back to a label to repeat its current step, and a stop or cancel
' ends it with False.
Imports System.Math
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input

Partial Module modFabFunctions
    ''' <summary>
    ''' Returns True once the pusher is at the clamp position and the roller clamp output is on.
    ''' Every Exit Function path returns the Boolean default, False.
    ''' </summary>
    Public Function InfeedClampPart(ByVal CurrentPos As Single, StockLength As Single) As Boolean

        On Error GoTo ErrHandler

        ' Demo mode skips all motion and I/O and reports success.
        If Demo Then Return True

        If CurScreen = ShowScreenTypes.Fab6FabJob Then
            CurctlFab6FabJob.lblStatus.Text = "MOVING IN FOR ROLLER CLAMP"
        ElseIf CurScreen = ShowScreenTypes.Manual Then
            CurctlManualCutting.lblStatusBar.Text = "MOVING IN FOR ROLLER CLAMP"
        ElseIf CurScreen = ShowScreenTypes.CalibrateDrills Then
            CurctlCalibrateDrills.lblStatus.Text = "MOVING IN FOR ROLLER CLAMP"
        End If

        ' The pusher target is CurrentPos minus a per-machine offset. For example, an RV.v505 with
        ' CurrentPos 100 targets 95, and any version not listed targets 98.
        Select Case RhinoVersion
            Case RV.vRhino1200
                MASTER_POSITION(0) = CurrentPos - 2

            Case RV.v1400
                MASTER_POSITION(0) = CurrentPos - 0.5

            Case RV.v100, RV.v100_Sigma5, RV.v1050_Sigma5, RV.v1150_Sigma5, RV.v1350_Sigma5
                MASTER_POSITION(0) = CurrentPos - 4

            Case RV.v505
                MASTER_POSITION(0) = CurrentPos - 5

            Case RV.v545, RV.v145
                MASTER_POSITION(0) = CurrentPos - 3

            Case Else
                MASTER_POSITION(0) = CurrentPos - 2

        End Select

L1:
        ' Each retry through L1 clears a pending halt first, so the checks below only see a halt
        ' raised during this attempt.
        If SystemHalt Then SystemHalt = False

        Dim ActPos As Single
        Dim TargetPos As Single
        Dim Trx As Single = DateAndTime.Timer
        Dim Tries As Integer

        TargetPos = SMPosition(mPusher, False)
        ' When measuring stock, a single velocity move is issued. Otherwise an unattended move is
        ' started and its completion is inferred by polling the drive velocity.
        If bMeasureStock Then
            SMVelMove(MASTER_POSITION(0), mPusher, MeasureVelocity * AXIS_DIR(mPusher), False, False, -1)
        Else
            Y_UnattendedMove(mPusher, MASTER_POSITION(0), (MeasureVelocity * AXIS_DIR(mPusher)))
            Wait(0.125)

            ' NEED TO START MOVING
            Tries = 0
            ' This waits up to about 2.5 seconds (50 polls of 0.05 s) for the axis to start
            ' moving. If it never starts, the loop gives up silently and the position check below
            ' catches it.
            If Abs(YasReadVelocity(mPusher)) < 0.035 Then
                Do While Abs(YasReadVelocity(mPusher)) < 0.035
                    Wait(0.05)
                    Tries += 1
                    If Tries > 50 Then Exit Do
                Loop
            End If

            ' NEED TO STOP MOVING
            Tries = 0
            ' This waits up to about 25 seconds (500 polls) for the velocity to drop below 0.035
            ' before reading the position.
            Do While Abs(YasReadVelocity(mPusher)) > 0.035
                Wait(0.05)
                Tries += 1
                If Tries > 500 Then Exit Do
            Loop

            ActPos = SMPosition(mPusher, False)
            ' The allowed error is three times the axis tolerance; with Tol 0.01 the pusher must
            ' be within 0.03. A miss gets one extra second to settle before the second reading.
            If Abs(MASTER_POSITION(0) - ActPos) > Tol(mPusher) * 3 Then Wait(1)

            ActPos = SMPosition(mPusher, False)
            Dim bYasServoON As Boolean = False
            If Abs(MASTER_POSITION(0) - ActPos) > Tol(mPusher) * 3 Then
                If bYasServoON = True Then
                    bYasServoON = False
                    YasServoON(mPusher, False)
                    Wait(0.25)
                    YasServoON(mPusher, True)
                    Wait(0.25)
                    GoTo L1
                Else
                    ' On a stop request the oilers are turned off and the function returns False
                    ' without clamping.
                    If SMStop(0, False) Then
                        StopAllOilers()
                        Exit Function
                    Else
                        If SystemHalt Then
                            SystemHalt = False
                            GoTo L1
                        Else
                            SMHalt(mPusher, False)

                            ' Retry clears the stop button, switches the servo on or cycles it if
                            ' the drive reports an error, and repeats the move from L1. Cancel
                            ' falls through to the stop, halt and eye checks below.
                            Select Case MsgBox(AXIS_NAME(mPusher) & " DRIVE MOTOR STOPPED - CHECK RAIL - TARGET POSITION: " & MASTER_POSITION(0) & " ACTUAL POSITION: " & ActPos, vbRetryCancel, "ERROR - NOT AT POSITION")
                                Case vbRetry
                                    bYasServoON = True
                                    Stop_Button(0) = False
                                    If YasReadStatus(mPusher) = 0 Then
                                        YasServoON(mPusher, True)
                                        Wait(0.125)
                                    End If
                                    If motor_drive_error(mPusher) Then
                                        YasServoON(mPusher, False)
                                        Wait(0.125)
                                        YasServoON(mPusher, True)
                                        Wait(0.125)
                                    End If
                                    GoTo L1
                            End Select
                        End If
                    End If
                End If
            End If
        End If

        If Stop_Button(0) Or FabCancel Then
            Halt_ALL_Runs()
            Exit Function
        Else
            If SMStop(0, False) Then
                Halt_ALL_Runs()
                Exit Function
            Else
                If SystemHalt Then
                    GoTo L1
                Else
                    ' Stop-type machines skip the infeed eye check. Otherwise, when the eye sees
                    ' no part, the operator chooses whether to continue.
                    If (RhinoVersion <> RV.vRhinoStop_1) And (RhinoVersion <> RV.vRhinoStop_2) Then
                        If (Demo = True) OrElse (bTestRun = True) OrElse (EyeFABIN_MADE() = True) Then

                        Else
                            Dim sMsg As String = "NO PART SEEN AT INFEED EYE, WOULD YOU LIKE TO CONTINUE?"
                            If OptYesNo(sMsg, True) = False Then
                                ' Declining resets the loader flags and returns False, so the
                                ' loader is treated as empty.
                                EngineProcess(0) = 1
                                AUTO_LOADER_LOADED = False
                                LOADER_TURNED_ON = False
                                Return False
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' The clamp output depends on the machine version: ROLL_S_IN, TENSION_ROLLER_IN or
        ' ROLL_F_IN.
        If RhinoVersion = RV.v545 Or RhinoVersion = RV.v145 Then
            TurnOnOutput(ROLL_S_IN)
        ElseIf RhinoVersion = RV.v1400 Or RhinoVersion = RV.v100 Or RhinoVersion = RV.v100_Sigma5 Then
            TurnOnOutput(TENSION_ROLLER_IN)
        Else
            TurnOnOutput(ROLL_F_IN)
        End If

        ' A half-second pause lets the clamp close before the stop checks. A halt here repeats the
        ' whole move and clamp from L1.
        Wait(0.5)
        NEXT_MOVE_SLOW = False

        If Stop_Button(0) Or FabCancel Then
            Halt_ALL_Runs()
            Exit Function
        Else
            If SMStop(0, False) Then
                Halt_ALL_Runs()
                Exit Function
            Else
                If SystemHalt Then
                    GoTo L1
                Else
                    Return True
                End If
            End If
        End If

' Any runtime error is shown to the operator and the function returns False.
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume

    End Function
    ''' <summary>
    ''' Chooses how the pusher approaches the trim point. A short remaining distance gets a slow
    ''' final move to MASTER_POSITION(0); otherwise the pusher moves to a point before it.
    ''' </summary>
    Public Function MoveSlow(ByVal CurrentPos As Short, LAngle As Short) As Boolean

        On Error GoTo ErrHandler

        ' The slow zone is 8 by default, 17 on RV.v1100 and 12 on RV.v545.
        Const SLOW_OFFSET As Single = 8
        Dim SLOW_ZONE As Single = SLOW_OFFSET

        If RhinoVersion = RV.v1100 Then SLOW_ZONE = 17
        If RhinoVersion = RV.v545 Then SLOW_ZONE = 12

        Dim bFabByKeepingMiterPosition As Boolean = False
L1:
        If CurScreen = ShowScreenTypes.Fab6FabJob Then
            ' Positioned moves, which keep the miter where it is, are used only on the fab job
            ' screen for row 1 of the pattern, with a miter fitted, a lead trim under 2 and a
            ' 90-degree last angle. On other screens the flag keeps its last value, which starts
            ' as False.
            If bHasMiter = True AndAlso CurctlFab6FabJob.fgPatternDetails.Row = 1 AndAlso FabRun.LeadTrim < 2 AndAlso LAngle = 90 Then
                bFabByKeepingMiterPosition = True
            Else
                bFabByKeepingMiterPosition = False
            End If
        End If

        ' With TrimPosition 50 and MASTER_POSITION(0) 45 the gap is 5, which is under 8, so this
        ' branch runs. A gap of 10 takes the Else branch.
        If (TrimPosition - MASTER_POSITION(0)) < (SLOW_ZONE) Then
            TurnOffOutput(DUST)

            If bFabByKeepingMiterPosition = True Then
                ' A positioned move reaches the target exactly. The alternative is a velocity move
                ' at 1.25 in the pusher's direction.
                SMMove(MASTER_POSITION(0), mPusher, False, False, 0, False)
            Else
                SMVelMove(MASTER_POSITION(0), mPusher, (1.25 * AXIS_DIR(mPusher)), False, False, -1)
            End If


            If Stop_Button(0) Or FabCancel Then
                Halt_ALL_Runs()
                Exit Function
            Else
                ' Unlike a stop button or cancel, an SMStop result returns False without calling
                ' Halt_ALL_Runs.
                If SMStop(0, False) Then
                    Exit Function
                Else
                    If SystemHalt Then
                        GoTo L1
                    Else
                        ' NEXT_MOVE_SLOW tells later moves that the pusher is already inside the
                        ' slow zone.
                        NEXT_MOVE_SLOW = True
                    End If
                End If
            End If
        Else

            ' The position is stored in a Short, so it is rounded to a whole unit before the
            ' target is computed.
            CurrentPos = SMPosition(mPusher, False)
            If bFabByKeepingMiterPosition Then
                ' This stops SLOW_ZONE short of the trim point. With CurrentPos 40, TrimPosition
                ' 45 and SLOW_ZONE 8, the target is 40 − (8 − 5) = 37.
                SMMove(CurrentPos - (SLOW_ZONE - (TrimPosition - CurrentPos)), mPusher, False, False, 0, False)
            Else
                SMVelMove(CurrentPos - (SLOW_ZONE - (TrimPosition - CurrentPos)), mPusher, (1.25 * AXIS_DIR(mPusher)), False, False, -1)
            End If

            If Stop_Button(0) Or FabCancel Then
                Halt_ALL_Runs()
                Exit Function
            Else
                If SMStop(0, False) Then
                    Exit Function
                Else
                    If SystemHalt Then
                        GoTo L1
                    Else
                        NEXT_MOVE_SLOW = False
                        ' TrimPosition is overwritten with the rounded position read before the
                        ' move, not with the new target.
                        TrimPosition = CurrentPos
                    End If
                End If
            End If

        End If

        Return True
' Errors are shown to the operator and the function returns False.
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function
    ''' <summary>
    ''' Clamps the part, sets the cut angle, runs the saw and releases the clamps. It returns True
    ''' on a finished cycle and False on stop, cancel, saw failure or error.
    ''' </summary>
    Public Function ExecuteCutorTrim(ByVal CutAngle As Single, LastAngle As Single, Optional bSmallCut As Boolean = False, Optional ByVal BackCutting As Boolean = False, Optional ByVal Orientation As String = "MITER", Optional ByVal dBevelOverHang As Single = 0)
        On Error GoTo ErrHandler

        Dim bResult As Boolean
        Dim ActPos As Single = SMPosition(mPusher, False)
        Dim dZ As Single
        Dim dDA As Single

        ' The outfeed saw roller is turned on only when the part's trailing end, ActPos minus the
        ' part length, lies within its reach. Without a known part length or distance, the outfeed
        ' eye decides instead, except on RV.v1100, v1150 and v1350.
        If (FabRun.CurrentPartLength <> 0) And (SawToHSawOut <> 0) Then
            If (SawToBlackSawOut <> 0) And (SawHClampAngle <> PI / 2) And (SawHClampAngle <> 0) Then
                dDA = Abs((SawToHSawOut - SawToBlackSawOut) / (Tan(SawHClampAngle)))
                ' This reduces to SawToHSawOut + tan(angle) × (dDA − depth). With HOut 10,
                ' BlackOut 6, an angle of PI/4 and depth 3, dDA is 4 and dZ is 11, so the roller
                ' turns on when the trailing end is below 11.
                dZ = SawToBlackSawOut + (SawToHSawOut - SawToBlackSawOut) + (Tan(SawHClampAngle)) * (dDA - FabRun.PartDepth)
                If (ActPos - FabRun.CurrentPartLength) < dZ Then TurnOnOutput(ROLL_S_OUT)
            Else
                If (ActPos - FabRun.CurrentPartLength) < SawToHSawOut Then
                    TurnOnOutput(ROLL_S_OUT)
                End If
            End If
        Else
            If (RhinoVersion <> RV.v1100) And (RhinoVersion <> RV.v1150) And (RhinoVersion <> RV.v1350) And SawEyeOUT() Then
                TurnOnOutput(ROLL_S_OUT)
            End If
        End If

        If (FabRun.CurrentPartLength <> 0) And (SawToHSawIn <> 0) Then
            If (SawToBlackSawIn <> 0) And (SawHClampAngle <> PI / 2) And (SawHClampAngle <> 0) Then
                dDA = (SawToHSawIn - SawToBlackSawIn) / (Tan(SawHClampAngle))
                ' With HIn 10, BlackIn 6, tan 1 and depth 3, dDA is 4 and dZ is 4 − 1 = 3.
                dZ = SawToHSawIn - SawToBlackSawIn - (Tan(SawHClampAngle)) * (dDA - FabRun.PartDepth)
                If (ActPos - FabRun.CurrentPartLength) < dZ Then TurnOnOutput(ROLL_S_IN)
            Else
                ' Without the angled geometry, the pusher target must also be more than 2 past the
                ' infeed roller distance, so the roller closes on the part and not on the pusher.
                If ((ActPos - FabRun.CurrentPartLength) < SawToHSawIn) And (MASTER_POSITION(0) > (SawToHSawIn + 2)) Then
                    TurnOnOutput(ROLL_S_IN)
                End If
            End If
        Else
            If (RhinoVersion <> RV.v1100) And (RhinoVersion <> RV.v1150) And (RhinoVersion <> RV.v1350) And SawEyeIN() Then
                If MASTER_POSITION(0) > SawToHSawIn Then
                    TurnOnOutput(ROLL_S_IN)
                End If
            End If
        End If

        Dim Roller_Out As Boolean
        ' A value of -1 means the output is not fitted. The prior roller state is kept so the
        ' release step below leaves the roller on if it was already on.
        If ROLL_F_OUT <> -1 Then Roller_Out = Output_Array(ROLL_F_OUT)
        Dim Clamp_Out As Boolean
        If CLAMP_F_OUT <> -1 Then Clamp_Out = Output_Array(CLAMP_F_OUT)
        ' Each fab outfeed roller or clamp closes only when the target is at least 2 past its
        ' distance. The 0.125 s pause separates the roller from the clamp.
        If MASTER_POSITION(0) > (SawToHFabOut + 2) Then
            TurnOnOutput(ROLL_F_OUT)
        End If
        Wait(0.125)
        If MASTER_POSITION(0) > (SawToVFabOut + 2) Then
            TurnOnOutput(CLAMP_F_OUT)
        End If

        ' On RV.v1350 the saw infeed clamp closes for every cut except bevel cuts. It also closes
        ' when the target is past SawToVSawIn + 2, even for a bevel cut. The outfeed clamp reach
        ' is shortened by the bevel overhang.
        If (RhinoVersion = RV.v1350) Then
            If Orientation <> "BEVEL" Then TurnOnOutput(CLAMP_SAW_IN)

            If SawToVSawIn <> 0 Then
                If MASTER_POSITION(0) > (SawToVSawIn + 2) Then
                    TurnOnOutput(CLAMP_SAW_IN)
                End If
            End If

            If (FabRun.CurrentPartLength <> 0) And (SawToVSawOut <> 0) Then
                If (ActPos - FabRun.CurrentPartLength) < (SawToVSawOut - dBevelOverHang) Then
                    If CurScreen = ShowScreenTypes.Manual Then CurctlManualCutting.lblStatusBar.Text = "OUTFEED CLAMP ON"
                    TurnOnOutput(CLAMP_SAW_OUT)
                Else
                    If CurScreen = ShowScreenTypes.Manual Then CurctlManualCutting.lblStatusBar.Text = "OUTFEED CLAMP OFF"
                End If
            End If
        Else
            If FabOnly = False Then ClampSawON()
        End If

        ' The miter is rotated only when it is more than 0.05 off the cut angle. The outputs are
        ' saved first, so ResetClamps can restore them after a halt.
        If bHasMiter = True AndAlso Orientation <> "BEVEL" AndAlso Abs(CutAngle - SMPosition(mMiter, False)) > 0.05 Then
            If CurScreen = ShowScreenTypes.Fab6FabJob Then
                CurctlFab6FabJob.lblStatus.Text = "ROTATING..."
            Else
                If CurScreen = ShowScreenTypes.Manual Then CurctlManualCutting.lblStatusBar.Text = "ROTATING..."
            End If
            SaveOutputs()
L2:
            If SystemHalt Then
                ResetClamps()
                SystemHalt = False
            End If
            ' When FabOnly is set, the miter is not driven, although the loop still checks for
            ' stop and halt.
            If bHasMiter = True AndAlso FabOnly = False Then SMMove(CutAngle, mMiter, False, False, 0, True)
            If Stop_Button(0) Or FabCancel Then
                Return False
            Else
                If SystemHalt Then
                    SystemHalt = False
                    ResetClamps()
                    GoTo L2
                End If
            End If
            LastAngle = CutAngle
        ElseIf mBevel <> -1 And Orientation = "BEVEL" Then
            If CurScreen = ShowScreenTypes.Fab6FabJob Then
                CurctlFab6FabJob.lblStatus.Text = "ROTATING..."
            Else
                If CurScreen = ShowScreenTypes.Manual Then CurctlManualCutting.lblStatusBar.Text = "ROTATING..."
            End If
            If Abs(CutAngle - SMPosition(mBevel, False)) > 0.1 Then
                ' Before the bevel angle changes, both stroke axes are moved to just past their
                ' minimum dimension.
                SMMove(MinDim(mStroke) + 0.125, mStroke, False, False, 0, False)
                SMMove(MinDim(mBevelStroke) + 0.1, mBevelStroke, False, False, 0, False)
                SMBevelAngleMove(CutAngle)
            End If
        End If

        LastAngle = CutAngle

        SaveOutputs()
' A halt returns here with the clamps reset from the saved outputs, then the angle wait and the
' saw run repeat.
L3:
        If SystemHalt Then
            ResetClamps()
            SystemHalt = False
        End If

        If CurScreen = ShowScreenTypes.Fab6FabJob Then
            CurctlFab6FabJob.lblStatus.Text = "POSITION = " & Format(MASTER_POSITION(0), UoMformat) & " - CUTTING PART"
        Else
            If CurScreen = ShowScreenTypes.Manual Then
                CurctlManualCutting.lblStatusBar.Text = "POSITION = " & Format(MASTER_POSITION(0), UoMformat) & " - CUTTING PART"
            ElseIf CurScreen = ShowScreenTypes.CalibrateDrills Then
                CurctlCalibrateDrills.lblStatus.Text = "POSITION = " & Format(MASTER_POSITION(0), UoMformat) & " - CUTTING PART"
            End If
        End If

        If Stop_Button(0) Or FabCancel Then
            Return False
        Else
            If SystemHalt Then
                ResetClamps()
                GoTo L3
            End If
        End If
        Dim cnt As Integer = 0
        If (Demo = False) And (bHasMiter = True) AndAlso (mMiter <> -1) AndAlso (Orientation <> "BEVEL") Then
            ' This waits up to about 2 seconds (20 polls of 0.1 s) for the miter to settle, then
            ' reissues the move once and continues. The counter is shared with the bevel loop, but
            ' only one loop runs, because they need opposite orientations.
            Do While Abs(SMPosition(mMiter, False) - CutAngle) > 0.1
                Wait(0.1)
                cnt += 1
                If cnt > 20 Then
                    SMMove(CutAngle, mMiter, False, False, 0, False)
                    Exit Do
                End If
            Loop
        End If

        If (Demo = False) And (mBevel <> -1) AndAlso (Orientation = "BEVEL") Then
            Do While Abs(SMPosition(mBevel, False) - CutAngle) > 0.1
                Wait(0.1)
                cnt += 1
                If cnt > 20 Then
                    SMBevelAngleMove(CutAngle)
                    Exit Do
                End If
            Loop
        End If

        ' Pusher-type and stop-type machines position the part without running a saw here.
        If (RhinoVersion <> RV.vRhinoPusher_1) And (RhinoVersion <> RV.vRhinoStop_1) And (RhinoVersion <> RV.vRhinoPusher_2) And (RhinoVersion <> RV.vRhinoStop_2) Then
            bResult = True

            If RhinoVersion = RV.v1350 Then
                If Orientation = "MITER" Then
                    bResult = RunMiterSaw(PreMiterPosition, Sawfeed, True, False, True)

                ElseIf Orientation = "BEVEL" Then
                    ' The bevel saw runs with fixed numeric settings plus the cut angle and the
                    ' small-cut flag.
                    bResult = RunBevelSaw(300, 20, 3000, 0.65, 0.75, True, CutAngle, bSmallCut)

                Else
                    Stop

                End If
            Else
                If bHasMiter = True Then
                    bResult = RunMiterSaw(PreMiterPosition, Sawfeed, True, False, True)
                Else
                    bResult = RunUpcutSaw(SawHeight)
                End If
            End If

            ' A failed saw run sets the stop button, so callers that check Stop_Button(0) also
            ' halt.
            If bResult = False Then
                Stop_Button(0) = True
                Return False
            Else
                If bHasMiter = True Then
                    LastAngle = SMPosition(mMiter, False)
                Else
                    LastAngle = 90
                End If
                If Stop_Button(0) Or FabCancel Or bResult = False Then
                    Return False
                Else
                    If SystemHalt Then
                        ResetClamps()
                        ' Jumping back to L3 repeats the saw run for the same part.
                        GoTo L3
                    End If
                End If
            End If
        End If

        ' On the fab job screen, clamps stay closed while back cutting. The fab outfeed roller
        ' opens only if it was not already on before this cut.
        If CurScreen = ShowScreenTypes.Fab6FabJob Then
            CurctlFab6FabJob.lblStatus.Text = "RELEASING CLAMPS"
            If BackCutting = False Then
                ' The trap door opens only on RV.v1400 or v145 during a fab run, when the target
                ' is between 2.5 and 16.
                If ((RhinoVersion = RV.v1400) Or (RhinoVersion = RV.v145)) And bFabRunning And ((MASTER_POSITION(0) < 16) And (MASTER_POSITION(0) > 2.5)) Then
                    TurnOnOutput(TRAP_DOOR)
                    Wait(0.25)
                End If
                TurnOffOutput(CLAMP_F_OUT)
                If Roller_Out = False Then TurnOffOutput(ROLL_F_OUT)
                ClampSawOff()
                TurnOffOutput(ROLL_S_OUT)
            End If
            CurctlFab6FabJob.lblStatus.Text = ""
        Else
            If CurScreen = ShowScreenTypes.Manual Then
                CurctlManualCutting.lblStatusBar.Text = "RELEASING CLAMPS"
                TurnOffOutput(CLAMP_F_OUT)
                If Roller_Out = False Then TurnOffOutput(ROLL_F_OUT)
                ClampSawOff()
                TurnOffOutput(ROLL_S_OUT)
                CurctlManualCutting.lblStatusBar.Text = ""
            ElseIf CurScreen = ShowScreenTypes.CalibrateDrills Then
                CurctlCalibrateDrills.lblStatus.Text = "RELEASING CLAMPS"
                TurnOffOutput(CLAMP_F_OUT)
                If Roller_Out = False Then TurnOffOutput(ROLL_F_OUT)
                ClampSawOff()
                TurnOffOutput(ROLL_S_OUT)
                CurctlCalibrateDrills.lblStatus.Text = ""
            End If
        End If

        Return True

' Errors are shown to the operator and the function returns False.
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Return False
        Resume
    End Function
End Module
