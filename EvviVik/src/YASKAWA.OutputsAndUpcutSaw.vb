' Runs a router axis's path queue, switches discrete outputs, polls inputs and drives the upcut
' saw cycle through the motion controller. Rout_path sets velocity and acceleration for a router
' axis and builds and starts its path queue on either the Sigma7 or the older controller. It then
' polls motion status while pulsing that drill's oiler on a timer, and finally stops and clears
' the queue. TurnOnOutput and TurnOffOutput pass each write through Demo mode, range checks,
' tape-roller position windows and an optional lock on the fab list, then send it to
' MXTurnOnOutput/MXTurnOffOutput or Yas_WriteOutput. RunUpcutSaw uses those output calls and the
' saw sensor checks to clamp, extend, wait for a height, retract and unclamp, while shared flags
' such as Demo, SystemHalt, Stop_Button(0) and completed are read and written across all these
' routines.
Imports System
Imports System.Math
Imports System.Threading
Imports System.Timers
Imports System.Reflection

Partial Module YASKAWA

    '************************** YASKAWA MOTOR INDEXES  **********************************
    '//which index = which motor?

    ' //*********************** THESE ARE THE INDEXES USED ON the YASKAWA *********************

    Public Sub Rout_path(ByVal motorset As Long, Optional ByVal FeedRate As Single = 0.075)

        '*********************************************************************************
        Dim DrillMotor As Integer
        ' DrillMotor picks which oiler gets pulsed, and CoMotorIndex is the paired axis whose
        ' status the Sigma7 loop also polls.
        Dim CoMotorIndex As Integer
        ' mySW measures the time since the last oil pulse, and FirstTimeThrough forces a pulse on
        ' the first poll whatever the stopwatch reads.
        Dim mySW As New Stopwatch
        Dim FirstTimeThrough As Boolean = True

        ' A stop, halt or demo condition returns here before anything is sent to the controller,
        ' so no queue is built or cleared.
        If SMStop(0, False) Then Exit Sub
        If Demo Or SystemHalt Then Exit Sub
        If Stop_Button(0) Then Exit Sub

        ' Any motorset other than these four leaves both indexes at zero, and the If below then
        ' skips straight to clearing that axis's queue.
        Select Case motorset
            Case mTX
                DrillMotor = DRILL_TOP
                CoMotorIndex = mTY
            Case mBX
                DrillMotor = DRILL_BTM
                CoMotorIndex = mBY
            Case mFZ
                DrillMotor = DRILL_FNT
                CoMotorIndex = mFY
            Case mBackZ
                DrillMotor = DRILL_BACK
                CoMotorIndex = mBackY
        End Select

        '***********************************************************************************************
        On Error GoTo exit_error
        If (motorset = mTX Or motorset = mBX Or motorset = mFZ Or motorset = mBackZ) Then 'and the motorset parameter should be one of those four valuessss

            sbDiagnosticLog.Append("Rout Path Starting - " & GetMotorNameFromIndex(motorset) & " - " & Now.ToString & ":" & Now.Millisecond).AppendLine
            ' The feed rate defaults to 0.075 and acceleration comes from accel(motorset); both
            ' are set before the queue is built, and only then does YasRunPathQueue(True) start
            ' it.
            If Not YasSetInterpolateVelocity(motorset, FeedRate) Then Stop
            If Not YasSetInterpolateAccel(motorset, accel(motorset)) Then Stop

            ' The queue is built by whichever controller object matches bIsSigma7, and both
            ' receive the same motorset.
            If bIsSigma7 Then
                If Not YasControlSigma7.xWriteMotionTriggerBuildQueue(motorset) Then Stop
            Else

                If Not YasControl2.xWriteMotionTriggerBuildQueue(motorset) Then Stop

            End If
            sbDiagnosticLog.Append("Rout Path Built - " & GetMotorNameFromIndex(motorset) & " - " & Now.ToString & ":" & Now.Millisecond).AppendLine

            If Not YasRunPathQueue(motorset, True) Then Stop
            sbDiagnosticLog.Append("Rout Path Started - " & GetMotorNameFromIndex(motorset) & " - " & Now.ToString & ":" & Now.Millisecond).AppendLine

            ' The stopwatch starts only once the queue is running, so the first oil interval is
            ' measured from the start of the path.
            mySW.Start()
            'if the top drill in the queue is not busy and the bottom drill in the queue is not busy then....
            Dim oiled As Boolean = True
            Dim t As Single
            ' The Sigma7 loop gives the queue 0.25 s before the first status read, then keeps
            ' looping while bit &H2000 is set on either the router axis or its co-axis.
            If bIsSigma7 Then
                t = 0.25
                TPSUTIL.Wait(t)
                While ((YasControlSigma7.xReadMotionStatus(motorset) And &H2000&) / &H2000 = 1) Or ((YasControlSigma7.xReadMotionStatus(CoMotorIndex) And &H2000&) / &H2000 = 1)
                    If SMStop(0, False) Then GoTo exit_function
                    If Demo Or SystemHalt Then GoTo exit_function
                    If Stop_Button(0) Or SystemHalt Then GoTo exit_function
                    oiled = False
                    ' With TopOilInterval = 5, the first pass pulses at once, and later passes
                    ' jump to that case's label until 5000 ms have passed, then pulse and restart
                    ' the stopwatch; each GoTo skips only its own case's pulse.
                    Select Case DrillMotor
                        Case DRILL_TOP
                            If Not FirstTimeThrough AndAlso mySW.ElapsedMilliseconds < (TopOilInterval * 1000) Then GoTo ExitSelectCaseTopOil
                            FirstTimeThrough = False
                            PulseTopOil()
                            mySW.Restart()
                            oiled = True
ExitSelectCaseTopOil:
                        Case DRILL_BTM
                            If Not FirstTimeThrough AndAlso mySW.ElapsedMilliseconds < (BottomOilInterval * 1000) Then GoTo ExitSelectCaseBottomOil
                            FirstTimeThrough = False
                            PulseBottomOIl()
                            mySW.Restart()
                            oiled = True
ExitSelectCaseBottomOil:
                        Case DRILL_FNT
                            If Not FirstTimeThrough AndAlso mySW.ElapsedMilliseconds < (FrontOilInterval * 1000) Then GoTo ExitSelectCaseFrontOil
                            FirstTimeThrough = False
                            PulseFrontOil()
                            mySW.Restart()
                            oiled = True
ExitSelectCaseFrontOil:
                        Case DRILL_BACK
                            If Not FirstTimeThrough AndAlso mySW.ElapsedMilliseconds < (BackOilInterval * 1000) Then GoTo ExitSelectCaseBackOil
                            FirstTimeThrough = False
                            PulseBackOil()
                            mySW.Restart()
                            oiled = True
ExitSelectCaseBackOil:
                    End Select
                    ' A pass that did not pulse sleeps 0.07 s before polling again, and a pass
                    ' that pulsed polls again without that wait.
                    If Not oiled Then
                        t = 0.07
                        TPSUTIL.Wait(t)
                    End If

                    ' Once bit &H400 is set on both axes, the loop jumps straight to
                    ' stop_path_queue and skips the "Finished" log line.
                    If ((YasControlSigma7.xReadMotionStatus(motorset) And &H400&) / &H400 <> 0) And ((YasControlSigma7.xReadMotionStatus(CoMotorIndex) And &H400&) / &H400 <> 0) Then GoTo stop_path_queue
                End While
            Else
                ' The older controller polls only the router axis and loops until its &H400 bit is
                ' set; the co-axis is never read here, and oiling follows the same timer rules as
                ' above.
                While ((YasControl2.xReadMotionStatus(motorset) And &H400&) / &H400 = 0)
                    If SMStop(0, False) Then GoTo exit_function
                    If Demo Or SystemHalt Then GoTo exit_function
                    If Stop_Button(0) Or SystemHalt Then GoTo exit_function
                    oiled = False
                    Select Case DrillMotor
                        Case DRILL_TOP
                            If Not FirstTimeThrough AndAlso mySW.ElapsedMilliseconds < (TopOilInterval * 1000) Then GoTo ExitSelectCaseTopOil1
                            FirstTimeThrough = False
                            PulseTopOil()
                            mySW.Restart()
                            oiled = True
ExitSelectCaseTopOil1:
                        Case DRILL_BTM
                            If Not FirstTimeThrough AndAlso mySW.ElapsedMilliseconds < (BottomOilInterval * 1000) Then GoTo ExitSelectCaseBottomOil1
                            FirstTimeThrough = False
                            PulseBottomOIl()
                            mySW.Restart()
                            oiled = True
ExitSelectCaseBottomOil1:
                        Case DRILL_FNT
                            If Not FirstTimeThrough AndAlso mySW.ElapsedMilliseconds < (FrontOilInterval * 1000) Then GoTo ExitSelectCaseFrontOil1
                            FirstTimeThrough = False
                            PulseFrontOil()
                            mySW.Restart()
                            oiled = True
ExitSelectCaseFrontOil1:
                        Case DRILL_BACK
                            If Not FirstTimeThrough AndAlso mySW.ElapsedMilliseconds < (BackOilInterval * 1000) Then GoTo ExitSelectCaseBackOil1
                            FirstTimeThrough = False
                            PulseBackOil()
                            mySW.Restart()
                            oiled = True
ExitSelectCaseBackOil1:
                    End Select
                    If Not oiled Then
                        t = 0.07
                        TPSUTIL.Wait(t)
                    End If

                End While
            End If

            sbDiagnosticLog.Append("Rout Path Finished - " & GetMotorNameFromIndex(motorset) & " - " & Now.ToString & ":" & Now.Millisecond).AppendLine

' Both loop paths arrive here; turning the queue off is tried once more after the operator
' message, and the second result is not checked.
stop_path_queue:
            'stop path after it has reached the end
            completed = YasRunPathQueue(motorset, False)
            If Not completed Then

                OPTMSG("ERROR TURNING OFF PATH QUEUE, CALL SOLTALIN GROUP IF PROBLEM PERSISTS", False)
                YasRunPathQueue(motorset, False) 'try again.

            End If

        End If

' A stop, halt, demo exit or error also ends here, so the queue is cleared on those exits too.
exit_function:
        YasClearPathQueue(motorset)
        mySW.Stop()

        Exit Sub

' Any runtime error shows its text, turns the queue off and latches Stop_Button(0) so other
' routines see a stop, then resumes at exit_function so the queue is still cleared.
exit_error:
        SafelyDisplayError(Err.Description, "")
        YasRunPathQueue(motorset, False)
        Stop_Button(0) = True
        Resume exit_function

    End Sub

    Public Sub clear_pattern_que()
        ' Clears the path queues of nine axes in three Z/X/Y groups, and completed holds only the
        ' last result, the one for mBY.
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

    Public Sub TurnOnOutput(ByVal Output As Integer)

        ' -1 stands for no output assigned and is ignored, while Demo records the state in
        ' Output_Array without touching hardware.
        If Output = -1 Then Exit Sub
        If Demo Then Output_Array(Output) = True : Exit Sub

        'This code protects us from having both lights on at the same time.
        If Output = YELLOW_LIGHT Then TurnOffOutput(GREEN_LIGHT) 'Yellow light on
        If Output = GREEN_LIGHT Then TurnOffOutput(YELLOW_LIGHT) 'Green light on

        ' The yellow/green interlock above has already run, and an output outside 0..Max_Outputs
        ' is then dropped without a write.
        If Output >= 0 And Output <= Max_Outputs Then

            'This code checks to see if fab is running along with part length.
            If FabRun.CurrentPartLength <> 0 Then

                Select Case Output

                    ' The roller turns on only when the part spans its position, i.e.
                    ' MASTER_POSITION - length <= SawToHFabIn <= MASTER_POSITION; with length 100
                    ' and SawToHFabIn 30, a position of 120 (20..120) allows it, and 140 (40..140)
                    ' exits without writing.
                    Case ROLL_F_IN
                        If FabRun.CurrentPartLength <> 0 And SawToHFabIn <> 0 Then
                            If (MASTER_POSITION(0) - FabRun.CurrentPartLength) > SawToHFabIn Or MASTER_POSITION(0) < SawToHFabIn Then Exit Sub
                        End If

                    Case ROLL_F_OUT
                        If FabRun.CurrentPartLength <> 0 And SawToHFabOut <> 0 Then If (MASTER_POSITION(0) - FabRun.CurrentPartLength) > SawToHFabOut Or MASTER_POSITION(0) < SawToHFabOut Then Exit Sub

                    ' With a clamp angle and a black-saw distance set, the window point moves with
                    ' part depth: SawToHSawIn 20, SawToBlackSawIn 10 and tan = 1 give
                    ' adjustedangel 10, and depth 4 gives a point of 20 - (10 - 4) = 14.
                    Case ROLL_S_IN ' and the part isn't in the proper place DO NOT TURN ON TAPE ROLLER!!!!!
                        If FabRun.CurrentPartLength <> 0 And SawToHSawIn <> 0 Then
                            If SawToBlackSawIn <> 0 And SawHClampAngle <> PI / 2 And SawHClampAngle <> 0 Then
                                Dim adjustedangel As Single = CSng((SawToHSawIn - SawToBlackSawIn) / Tan(SawHClampAngle))
                                Dim adjustedsawtohsawin As Single = CSng(SawToHSawIn - Tan(SawHClampAngle) * (adjustedangel - FabRun.PartDepth))
                                If (MASTER_POSITION(0) - FabRun.CurrentPartLength) > adjustedsawtohsawin Or MASTER_POSITION(0) < adjustedsawtohsawin Then Exit Sub
                            Else
                                If (MASTER_POSITION(0) - FabRun.CurrentPartLength) > SawToHSawIn Or MASTER_POSITION(0) < SawToHSawIn Then Exit Sub
                            End If
                        End If

                    ' Only the trailing bound is checked here, so the output is blocked only once
                    ' the part's rear has passed the point; Out 50, Black 40, tan 1 and depth 4
                    ' give 50 + (10 - 4) = 56.
                    Case ROLL_S_OUT
                        If FabRun.CurrentPartLength <> 0 And SawToHSawOut <> 0 Then
                            If SawToBlackSawOut <> 0 And SawHClampAngle <> PI / 2 And SawHClampAngle <> 0 Then
                                Dim adjustedangel As Single = CSng(Abs((SawToHSawOut - SawToBlackSawOut) / Tan(SawHClampAngle)))
                                Dim adjustedsawtohsawout As Single = CSng(SawToBlackSawOut + (SawToHSawOut - SawToBlackSawOut) + Tan(SawHClampAngle) * (adjustedangel - FabRun.PartDepth))
                                If (MASTER_POSITION(0) - FabRun.CurrentPartLength) > adjustedsawtohsawout Then Exit Sub
                            Else
                                If (MASTER_POSITION(0) - FabRun.CurrentPartLength) > SawToHSawOut Then Exit Sub
                            End If
                        End If

                End Select
            End If

            ' On the fab job screen, and only when the calling thread has a name, the write
            ' happens under a lock on dvFabList, so it cannot overlap other code holding that same
            ' lock.
            If CurScreen = ShowScreenTypes.Fab6FabJob AndAlso CurctlFab6FabJob IsNot Nothing AndAlso Thread.CurrentThread.Name IsNot Nothing Then
                'behind screen
                SyncLock CurctlFab6FabJob.dvFabList

                    ' On v545, any of the three saw clamp outputs turns on both CLAMP_SAW_OUT and
                    ' CLAMP_SAW_IN.
                    If RhinoVersion = RV.v545 And (Output = CLAMP_SAW_IN Or Output = CLAMP_SAW_OUT Or Output = CLAMP_SAW) Then
                        'we are trying to open or lock the saw in/out
                        Yas_WriteOutput(CLAMP_SAW_OUT, True)
                        Yas_WriteOutput(CLAMP_SAW_IN, True)
                    ElseIf MoxaIO Then
                        MXTurnOnOutput(Output)
                    Else
                        Yas_WriteOutput(Output, True)
                    End If

                End SyncLock
            Else
                If RhinoVersion = RV.v545 And (Output = CLAMP_SAW_IN Or Output = CLAMP_SAW_OUT Or Output = CLAMP_SAW) Then
                    Yas_WriteOutput(CLAMP_SAW_OUT, True)
                    Yas_WriteOutput(CLAMP_SAW_IN, True)
                ElseIf MoxaIO Then
                    MXTurnOnOutput(Output)
                Else
                    Yas_WriteOutput(Output, True)
                End If
            End If
        End If

    End Sub

    Public Sub TurnOffOutput(ByVal Output As Integer)
        If Output = -1 Then Exit Sub
        If Demo Then Output_Array(Output) = False : Exit Sub

        ' The same lock condition as in TurnOnOutput applies, so both directions serialize with
        ' the fab list in the same way.
        If CurScreen = ShowScreenTypes.Fab6FabJob AndAlso CurctlFab6FabJob IsNot Nothing AndAlso Thread.CurrentThread.Name IsNot Nothing Then
            'behind screen
            SyncLock CurctlFab6FabJob.dvFabList

                ' Unlike TurnOnOutput, only CLAMP_SAW_IN and CLAMP_SAW_OUT are paired here, and
                ' this check runs before the range check and exits after clearing both.
                If RhinoVersion = RV.v545 And (Output = CLAMP_SAW_IN Or Output = CLAMP_SAW_OUT) Then
                    'we are trying to open or lock the saw in/out
                    Yas_WriteOutput(CLAMP_SAW_OUT, False)
                    Yas_WriteOutput(CLAMP_SAW_IN, False)
                    Exit Sub
                End If

                If Output >= 0 And Output <= Max_Outputs Then
                    If MoxaIO Then
                        MXTurnOffOutput(Output)
                    Else
                        Yas_WriteOutput(Output, False)
                    End If
                End If
            End SyncLock
        Else

            If RhinoVersion = RV.v545 And (Output = CLAMP_SAW_IN Or Output = CLAMP_SAW_OUT) Then
                'we are trying to open or lock the saw in/out
                Yas_WriteOutput(CLAMP_SAW_OUT, False)
                Yas_WriteOutput(CLAMP_SAW_IN, False)
                Exit Sub
            End If

            If Output >= 0 And Output <= Max_Outputs Then
                If MoxaIO Then
                    MXTurnOffOutput(Output)
                Else
                    Yas_WriteOutput(Output, False)
                End If
            End If
        End If
    End Sub

    Public Sub Read_Inputs()
        Dim x As Integer

        On Error GoTo exit_query
        If Demo Then Exit Sub

        ' The MoxaIO path refreshes both inputs and outputs, with a 0.05 s wait between the two
        ' reads.
        If MoxaIO Then

            MXReadInputs()
            Wait(0.05)
            MXReadOutputs()

        Else

            ' With neither controller object created, inputs are left untouched.
            If YasControlSigma7 Is Nothing And YasControl1 Is Nothing Then Exit Sub

            For x = 0 To Max_Inputs
                ' A nonzero INPUT_DIR inverts the raw reading, so a raw True with INPUT_DIR(x) = 1
                ' is stored as False.
                Input_Array(x) = Yas_ReadInput(x) Xor (INPUT_DIR(x) <> 0)
            Next

        End If

        Exit Sub

exit_query:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Public Function RunUpcutSaw(ByVal saw_ht As Integer) As Boolean

        Dim spinUpWaitIdx As Integer
        ' A stop, halt, demo or test run returns True without cutting.
        If Stop_Button(0) Or SystemHalt Or Demo Then
            Return True
        End If

        On Error GoTo exit_run_submit
        If bTestRun Then Return True

run_submit:
        ' The loop normally runs once; Continue While after motor spin-up, or GoTo run_submit
        ' after a halt, runs it again from the top.
        While 1
            ' A halt seen at the top of a pass is cleared and the saw retracted before that pass
            ' is retried.
            If SystemHalt Then
                SystemHalt = False
                TurnOffOutput(SAW_EXTEND)
            End If


            If bTurnOffDrillsWhenCutting Then AllDrillsOff()

            ' After the operator confirms, the motor gets up to 30 polls of 0.25 s (7.5 s) to
            ' report on before the pass repeats; declining EstopRetry returns False.
            If (Not SAW_MOTOR_IS_ON()) And Not bTestRun Then
                If EstopRetry("TURN ON SAW MOTOR!") Then
                    spinUpWaitIdx = 0
                    While Not SAW_MOTOR_IS_ON()

                        If SMStop(0, False) Then Return True
                        If Stop_Button(0) Or SystemHalt Then Return True
                        Wait(0.25)
                        spinUpWaitIdx += 1
                        If spinUpWaitIdx = 30 Then Exit While
                    End While
                    If frmOPTMSG IsNot Nothing Then
                        frmOPTMSG.Dispose()
                        frmOPTMSG = Nothing
                    End If
                    Continue While

                Else

                    If frmOPTMSG IsNot Nothing Then
                        frmOPTMSG.Dispose()
                        frmOPTMSG = Nothing
                    End If
                    Return False
                End If

            End If

            ' Any height outside 1..3, such as 0 or 4, falls back to 3.
            If saw_ht < 1 Or saw_ht > 3 Then saw_ht = 3

            ' The pusher is kept clear of the saw: with SawToHSawIn 20, a pusher at 21 is moved to
            ' 22, while one at 21.5 is left alone.
            If SMPosition(mPusher, False) <= SawToHSawIn + 1 Then
                SMMove(SawToHSawIn + 2, mPusher, False, False, 0, False)
                Wait(0.5)
            End If

            ' The saw must report down before clamping, and a stop here goes straight to retract.
            While Not SAW_IS_DOWN()
                If Stop_Button(0) Then GoTo retract_saw
            End While

            ' The order is clamp, a 0.125 s settle, then oil, then extend.
            ClampSawON()
            Wait(0.125)
            TurnOnOutput(OIL_SAW)
            TurnOnOutput(SAW_EXTEND)


            ' v100_Sigma5 always waits for the high sensor whatever saw_ht asks for.
            If RhinoVersion = RV.v100_Sigma5 Then

                While Not SAW_IS_HIGH()

                    If Stop_Button(0) Then Exit While
                    If SystemHalt Then GoTo run_submit

                End While

            Else

                Select Case saw_ht

                    Case 1
                        ' The low and mid waits also end if a higher sensor is already on, so a
                        ' saw that rose past the target is not waited on forever.
                        While Not SAW_IS_LOW()
                            If SAW_IS_MID() Or SAW_IS_HIGH() Then Exit While
                            If Stop_Button(0) Then Exit While
                            If SystemHalt Then GoTo run_submit
                        End While

                    Case 2
                        While Not SAW_IS_MID()
                            If SAW_IS_HIGH() Then Exit While
                            If Stop_Button(0) Then Exit While
                            If SystemHalt Then GoTo run_submit
                        End While

                    Case 3
                        While Not SAW_IS_HIGH()
                            If Stop_Button(0) Then Exit While
                            If SystemHalt Then GoTo run_submit
                        End While
                End Select

            End If


            Exit While
        End While
retract_saw:
        ' Retracting waits for the down sensor before unclamping; a stop during that wait returns
        ' True after StopAllOilers and skips ClampSawOff.
        TurnOffOutput(SAW_EXTEND)

        While Not SAW_IS_DOWN()
            If Stop_Button(0) Then StopAllOilers() : Return True
        End While

        ClampSawOff()
        Return True


exit_run_submit:

        ' An error latches Stop_Button(0), and since no return value is assigned the function
        ' returns False, the Boolean default.
        Stop_Button(0) = True

        Exit Function

    End Function

End Module
