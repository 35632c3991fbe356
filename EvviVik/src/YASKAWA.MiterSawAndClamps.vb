' Drives the miter saw cut cycle and the clamps, rollers, photo eyes and drill parking around it,
' for the machine variant chosen by RhinoVersion. RunMiterSaw is the core sequence. It readies the
' clamps, makes sure the saw motor is at speed, works out a stroke length from the saw diameter
' and part size, then plunges and retracts the mStroke axis, checking the stop button and
' SystemHalt between moves. SaveOutputs and ResetClamps share the OutputBack array: outputs
' captured by the first are switched back on by the second after a halt. LoadTools moves drill
' axes to fixed offsets from their travel limits and IsInLoadPosition tests for those same
' offsets, so the two must be changed together. Most hardware routines return at once when Demo is
' set.
Imports Microsoft.VisualBasic
Imports System.Math
Partial Module YASKAWA

    'I/O: Returns true if complete, false if error or stop button.
    Public Function RunMiterSaw(Optional ByVal RetractHeight As Single = 0.65, Optional ByVal SpeedStroke As Single = 1, Optional ByVal Oil As Boolean = True, Optional ByVal SkipFrontRoller As Boolean = False, Optional ByVal skipRollerOnLastCut As Boolean = False) As Boolean
        ' i counts quarter-second polls while the v1350 saw drive spins up; j counts polls while
        ' waiting for the operator to start the motor by hand.
        Dim i As Integer
        Dim j As Integer
        Dim StrokeLen2 As Single
        ' Any runtime error jumps to BadexitRunMiterSaw, which switches off dust and saw oil,
        ' stops all oilers, reports the error and returns False.
        On Error GoTo BadexitRunMiterSaw
' Retry paths jump back here, so every step below must be safe to repeat; the clamp and saw-start
' steps run again on each retry.
RUN_MITER_SAW_START:
        ' In demo mode no hardware is touched and the cut reports success.
        If Demo = True Then
            RunMiterSaw = True
            Exit Function
        End If
        If bTurnOffDrillsWhenCutting = True Then Call AllDrillsOff()
        If Stop_Button(0) = True Then
            RunMiterSaw = False
            Exit Function
        End If
        ' A pending halt is cleared by ResetClamps, which also clears FabCancel and switches the
        ' saved outputs back on before the cycle begins.
        If SystemHalt = True Then
            Call ResetClamps()
            SystemHalt = False
        End If

        ' On v1350 the bevel axes are first moved to a fixed position, with the bevel stroke 0.125
        ' above its minimum and the bevel at 180, and the inner saw clamp is engaged.
        If RhinoVersion = RV.v1350 Then
            Call YasTriggerJog(mBevelDrive, False)
            Call SMMove(MinDim(mBevelStroke) + 0.125, mBevelStroke, False, False, 0, False)
            Call SMMove(180, mBevel, False, False, 0, False)
            Call TurnOnOutput(CLAMP_SAW_IN)
        End If
        ' Versions differ in what happens before the cut: v1400, and v145 with the trap door
        ' output on, switch off the trap door; v545 engages the inner saw clamp if it is off. The
        ' quarter-second wait lets the output settle before continuing.
        If RhinoVersion = RV.v1400 Or (RhinoVersion = RV.v145 AndAlso Output_Array(TRAP_DOOR)) Then
            Call TurnOffOutput(TRAP_DOOR)
            Wait(0.25)
        ElseIf RhinoVersion = RV.v545 AndAlso Not Output_Array(CLAMP_SAW_IN) Then
            Call TurnOnOutput(CLAMP_SAW_IN)
            Wait(0.25)
        End If
        Call TurnOffOutput(TRAP_DOOR)
        ' A value of -1 marks an output this machine lacks. Machines with a single CLAMP_SAW
        ' output use it. Otherwise the inner saw clamp is engaged, but only when neither the inner
        ' nor the outer clamp is already on.
        If CLAMP_SAW <> -1 Then
            If Not Output_Array(CLAMP_SAW) Then Call TurnOnOutput(CLAMP_SAW)
        Else
            If CLAMP_SAW_IN <> -1 Then
                If Not Output_Array(CLAMP_SAW_IN) And Not Output_Array(CLAMP_SAW_OUT) Then Call TurnOnOutput(CLAMP_SAW_IN)
            End If
        End If
        ' The motor must be at speed before cutting; test runs skip this check.
        If SAW_MOTOR_IS_ON() = False And bTestRun = False Then
            ' v1350 starts the saw drive itself: servo power is cycled, jog is set to zero and
            ' then to Saw_Hertz, and the speed is polled every 0.25 s.
            If RhinoVersion = RV.v1350 Then
                Call YasServoON(SAW_MOTOR, False)
                Wait(0.125)
                Call YasServoON(SAW_MOTOR, True)
                Call YasTriggerJog(SAW_MOTOR, False)

                Call SMJog(SAW_MOTOR, 0)
                Wait(0.25)
                Call SMJog(SAW_MOTOR, Saw_Hertz)
                i = 0
                Do Until SAW_MOTOR_IS_ON()
                    ' After 21 polls, about 5 seconds, the operator may retry from the top.
                    ' Declining closes any open option message and fails the cut.
                    If i > 20 Then
                        If EstopRetry("MITER SAW DRIVE TIME OUT, WOULD YOU LIKE TO TRY AGAIN?") = True Then GoTo RUN_MITER_SAW_START
                        If My.Forms.m_frmOPTMSG IsNot Nothing Then
                            frmOPTMSG.Dispose()
                            frmOPTMSG = Nothing
                        End If
                        RunMiterSaw = False
                        Exit Function
                    End If
                    Wait(0.25)
                    i += 1
                Loop
            Else
                ' Other versions ask the operator to start the motor by hand. If the operator
                ' agrees, the speed is polled up to 30 times, about 7.5 s. Whether or not the
                ' motor came up, control returns to the top, where the speed is checked again.
                If EstopRetry("TURN ON SAW MOTOR!") = True Then
                    j = 0
                    Do Until SAW_MOTOR_IS_ON()
                        If SMStop(0, False) = True Then
                            RunMiterSaw = False
                            Exit Function
                        End If
                        If Stop_Button(0) = True Then
                            RunMiterSaw = False
                            Exit Function
                        End If
                        If SystemHalt = True Then GoTo RUN_MITER_SAW_START
                        Wait(0.25)
                        j += 1
                        If j = 30 Then Exit Do
                    Loop
                    If My.Forms.m_frmOPTMSG IsNot Nothing Then
                        frmOPTMSG.Dispose()
                        frmOPTMSG = Nothing
                    End If
                    GoTo RUN_MITER_SAW_START
                End If
                ' Declining the prompt closes any option message and fails the cut without moving
                ' the saw.
                If My.Forms.m_frmOPTMSG IsNot Nothing Then
                    frmOPTMSG.Dispose()
                    frmOPTMSG = Nothing
                End If
                RunMiterSaw = False
                Exit Function
            End If
        End If
        ' A speed of zero is replaced by 0.5. The value is stored in StrokeSpeed(0) and used as
        ' the plunge speed below.
        If SpeedStroke = 0 Then SpeedStroke = 0.5
        StrokeSpeed(0) = SpeedStroke

        Dim SawDiaB2 As Single = SawDia / 2
        ' Miter dust is switched on only when a dust saw time is set or on v1350. General dust,
        ' the yellow light and, if requested, saw oil stay on through the cut and are switched off
        ' after a successful retraction.
        If dDustSawTime > 0 Or RhinoVersion = RV.v1350 Then Call TurnOnOutput(DUST_MITER)
        Call TurnOnOutput(DUST)

        Call TurnOnOutput(YELLOW_LIGHT)
        If Oil = True Then Call TurnOnOutput(OIL_SAW)

        ' StrokeLen is ToolIndex(mStroke) - r + (r - sqrt(r^2 - k)) + 0.2, where r is the saw
        ' radius and k is a per-version constant. Example with SawDia 16 and the default k of
        ' 33.0625: r = 8 and sqrt(64 - 33.0625) ≈ 5.562, so StrokeLen ≈ ToolIndex(mStroke) - 8 +
        ' 2.438 + 0.2. If k exceeds r^2, Pow returns NaN.
        Select Case RhinoVersion
            Case RV.v100, RV.v1400
                StrokeLen = ToolIndex(mStroke) - SawDiaB2 + (SawDiaB2 - Pow((Pow(SawDiaB2, 2) - 11.175649), 0.5)) + 0.2
            Case RV.v1135
                StrokeLen = ToolIndex(mStroke) - SawDiaB2 + (SawDiaB2 - Pow((Pow(SawDiaB2, 2) - 52.5625), 0.5)) + 0.2
            Case Else
                StrokeLen = ToolIndex(mStroke) - SawDiaB2 + (SawDiaB2 - Pow((Pow(SawDiaB2, 2) - 33.0625), 0.5)) + 0.2
        End Select
        ' Parts taller than 4 plunge 0.25 less.
        If FabRun.PartHeight > 4 Then StrokeLen = StrokeLen - 0.25 'Fix for 4x6 and 3x8 molds.
        ' When the miter is more than 0.01 from 90 degrees, deep parts adjust the stroke. A depth
        ' over 5 adds 0.25, and a depth over 7 replaces the value with 0.06 short of the axis
        ' maximum.
        If Abs(SMPosition(mMiter, False) - 90) > 0.01 Then
            If FabRun.PartDepth > 5 Then StrokeLen += 0.25 'Prevent material flexing on 3x8 and 4x8 molds.
            If FabRun.PartDepth > 7 Then StrokeLen = MaxDim(mStroke) - 0.06 'Fix for deep parts.
        End If
        ' StrokeLen keeps the computed value. StrokeLen2 is the value actually commanded, and it
        ' is held to 0.06 below MaxDim(mStroke) so the move stays within travel.
        StrokeLen2 = StrokeLen
        If StrokeLen2 > MaxDim(mStroke) Then StrokeLen2 = MaxDim(mStroke) - 0.06

        ' The retract height must not exceed the tool index minus the saw radius minus
        ' PreSawOffset, and must be at least 0.65; a value outside that range becomes 0.65.
        ' Example: passing 0.3 gives 0.65.
        If RetractHeight > ToolIndex(mStroke) - (SawDia / 2!) - PreSawOffset Then RetractHeight = 0.65
        If RetractHeight < 0.65 Then RetractHeight = 0.65
        Call SMMove(RetractHeight, mStroke, False, False, 0, False)
        If Stop_Button(0) = True Then
            RunMiterSaw = False
            Exit Function
        End If
        ' Stop and halt are checked after each move. A halt before or after the plunge restarts
        ' the whole cycle from the top.
        If SystemHalt = True Then GoTo RUN_MITER_SAW_START
        ' When part height plus depth exceeds 5, the plunge speed is capped at 3; otherwise the
        ' requested speed is used.
        If PartHeight + PartDepth > 5 And StrokeSpeed(0) > 3 Then
            Call SMMove(StrokeLen2, mStroke, False, False, 3, False)
        Else
            Call SMMove(StrokeLen2, mStroke, False, False, StrokeSpeed(0), False)
        End If
        If Stop_Button(0) = True Then
            RunMiterSaw = False
            Exit Function
        End If
        If SystemHalt = True Then GoTo RUN_MITER_SAW_START
        ' v545 retracts to 1 above the stroke minimum; all other versions return to the retract
        ' height.
        If RhinoVersion = RV.v545 Then
            Call SMMove(MinDim(mStroke) + 1, mStroke, False, False, 0, False)
        Else
            Call SMMove(RetractHeight, mStroke, False, False, 0, False)
        End If
        ' SMStop reporting true, a stop press or a halt after retraction all fail the cut. These
        ' exits return before the dust, light and oil outputs below are switched off.
        If SMStop(0, False) = True Then
            RunMiterSaw = False
            Exit Function
        End If
        If Stop_Button(0) = True Then
            RunMiterSaw = False
            Exit Function
        End If
        If SystemHalt = True Then
            RunMiterSaw = False
            Exit Function
        End If

        ' Only v1350 releases the vertical clamps and the miter and bevel dust after the cut.
        If RhinoVersion = RV.v1350 Then
            Call VerticalClampsOff()
            Call TurnOffOutput(DUST_MITER)
            Call TurnOffOutput(DUST_BEVEL)
        End If
        Call TurnOffOutput(DUST)
        Call TurnOffOutput(YELLOW_LIGHT)
        Call TurnOffOutput(OIL_SAW)

        ' swDustSaw is restarted so it times from the end of this cut.
        swDustSaw.Restart()
        RunMiterSaw = True
        Exit Function

BadexitRunMiterSaw:
        Call TurnOffOutput(DUST)
        Call TurnOffOutput(OIL_SAW)
        Call StopAllOilers()
        Call SafelyDisplayError(Err.Description, "")
        RunMiterSaw = False
    End Function

    ''' <summary>
    ''' Releases the clamp outputs for the current version. v100 and v1135 release only the saw
    ''' clamp pair, v1400 releases both the front and saw pairs, and all other versions release the
    ''' front pair plus the single saw clamp.
    ''' </summary>
    Public Sub ClampsOFF()

        If Demo Then Exit Sub

        Select Case RhinoVersion
            Case RV.v100, RV.v1135
                Call TurnOffOutput(CLAMP_SAW_IN)
                Call TurnOffOutput(CLAMP_SAW_OUT)
            Case RV.v1400
                Call TurnOffOutput(CLAMP_F_IN)
                Call TurnOffOutput(CLAMP_F_OUT)
                Call TurnOffOutput(CLAMP_SAW_IN)
                Call TurnOffOutput(CLAMP_SAW_OUT)
            Case Else
                Call TurnOffOutput(CLAMP_F_IN)
                Call TurnOffOutput(CLAMP_F_OUT)
                Call TurnOffOutput(CLAMP_SAW)
        End Select
    End Sub
    ''' <summary>
    ''' When neither inlet eye is fitted (both -1), the eye counts as made and no inputs are read.
    ''' Otherwise inputs are refreshed, and machines without drills read the saw inlet eye while
    ''' machines with drills read the fab inlet eye.
    ''' </summary>
    Public Function EyeFABIN_MADE() As Boolean


        If EYE_FAB_IN = -1 And EYE_SAW_IN = -1 Then
            EyeFABIN_MADE = True
            Exit Function
        End If
        EyeFABIN_MADE = False
        Call Read_Inputs()

        If bHasDrills = False Then
            EyeFABIN_MADE = Input_Array(EYE_SAW_IN)
        Else
            EyeFABIN_MADE = Input_Array(EYE_FAB_IN)
        End If

    End Function
    ''' <summary>
    ''' Refreshes the inputs before reading the saw outlet eye, so the result is current.
    ''' </summary>
    Public Function EyeOUT_MADE() As Boolean


        EyeOUT_MADE = False
        Call Read_Inputs()
        EyeOUT_MADE = Input_Array(EYE_SAW_OUT)

    End Function

    ''' <summary>
    ''' The inlet roller output differs by version: the saw inlet roller for v145, v545, v100 and
    ''' v100_Sigma5, the tension roller for v1400, and the fab inlet roller otherwise. The 0.5 s
    ''' wait lets it settle.
    ''' </summary>
    Public Sub RollerInON()
        If Demo = True Then Exit Sub
        If RhinoVersion = RV.v145 Or RhinoVersion = RV.v545 Or RhinoVersion = RV.v100 Or RhinoVersion = RV.v100_Sigma5 Then
            Call TurnOnOutput(ROLL_S_IN)
        Else
            If RhinoVersion = RV.v1400 Then
                Call TurnOnOutput(TENSION_ROLLER_IN)
            Else
                Call TurnOnOutput(ROLL_F_IN)
            End If

        End If
        Wait(0.5)
    End Sub


    Public Sub RollerInOFF()

        If Demo = True Then Exit Sub
        ' This selects by version, the same way RollerInON does, so it switches off the output
        ' RollerInON switched on.
        If RhinoVersion = RV.v145 Or RhinoVersion = RV.v545 Or RhinoVersion = RV.v100 Or RhinoVersion = RV.v100_Sigma5 Then
            Call TurnOffOutput(ROLL_S_IN)
        Else
            If RhinoVersion = RV.v1400 Then
                Call TurnOffOutput(TENSION_ROLLER_IN)
            Else
                Call TurnOffOutput(ROLL_F_IN)
            End If
        End If
        Wait(0.25)
    End Sub


    ''' <summary>
    ''' Engages the saw outlet roller on every version, with the same 0.5 s settle as the inlet
    ''' roller.
    ''' </summary>
    Public Sub RollerOutON()
        If Demo = True Then Exit Sub

        Call TurnOnOutput(ROLL_S_OUT)
        Wait(0.5)

    End Sub

    Public Sub RollerOutOFF()
        If Demo = True Then Exit Sub
        Call TurnOffOutput(ROLL_S_OUT)
        Wait(0.25)
    End Sub


    ''' <summary>
    ''' Unlike ClampsON, this makes no version check and requests the inner, outer and single saw
    ''' clamp outputs together.
    ''' </summary>
    Public Sub ClampSawON()

        If Demo = True Then Exit Sub
        Call TurnOnOutput(CLAMP_SAW_IN)
        Call TurnOnOutput(CLAMP_SAW_OUT)
        Call TurnOnOutput(CLAMP_SAW)
        Wait(0.5)

    End Sub

    ''' <summary>
    ''' Copies every output state from 0 through Max_Outputs inclusive into OutputBack, which
    ''' ResetClamps replays after a halt.
    ''' </summary>
    Public Sub SaveOutputs()
        Dim i As Integer
        For i = 0 To Max_Outputs
            OutputBack(i) = Output_Array(i)
        Next i
    End Sub

    ''' <summary>
    ''' Clears the halt and cancel flags, then switches on each output that was on in the snapshot.
    ''' Outputs that were off in the snapshot are not switched off, so anything turned on since then
    ''' stays on.
    ''' </summary>
    Public Sub ResetClamps()
        Dim i As Integer

        SystemHalt = False
        FabCancel = False
        For i = 0 To OutputBack.Count - 1
            If OutputBack(i) = True Then Call TurnOnOutput(i)
        Next i
        Call Wait(0.5)
    End Sub
    ''' <summary>
    ''' Jogs the pusher at -2 until the saw outlet eye is made, halting it on success, on a stop
    ''' press, or when SMStop reports a stop. The loop has no count limit and ends only on one of
    ''' those conditions.
    ''' </summary>
    Public Sub FindEyeOut()

        If Stop_Button(0) = True Or SystemHalt = True Or Demo = True Then Exit Sub

        Call SMHalt(mPusher, True)
        Call SMJog(mPusher, -2)


        Do Until SawEyeOUT()
            If Stop_Button(0) = True Or SMStop(mPusher, False) Then
                Call SMHalt(mPusher, True)
                Exit Sub
            End If
        Loop
        Call SMHalt(mPusher, True)

    End Sub

    ''' <summary>
    ''' Unlike ClampsOFF, this switches off every clamp and roller output whatever the version.
    ''' </summary>
    Public Sub ClearAllClamps()

        If Demo = True Then Exit Sub

        Call TurnOffOutput(CLAMP_F_IN)
        Call TurnOffOutput(CLAMP_F_OUT)
        Call TurnOffOutput(CLAMP_SAW)
        Call TurnOffOutput(CLAMP_SAW_IN)
        Call TurnOffOutput(CLAMP_SAW_OUT)

        Call TurnOffOutput(ROLL_F_IN)
        Call TurnOffOutput(ROLL_F_OUT)

        Call TurnOffOutput(ROLL_S_IN)
        Call TurnOffOutput(ROLL_S_OUT)
        Call TurnOffOutput(TENSION_ROLLER_IN)
        Call TurnOffOutput(TENSION_ROLLER_OUT)


        Exit Sub

    End Sub
    ''' <summary>
    ''' v545 engages the inner and outer saw clamps; all other versions engage the front clamp pair
    ''' and the single saw clamp. The 0.75 s wait follows in both cases.
    ''' </summary>
    Public Sub ClampsON()

        If Demo = True Then Exit Sub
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
    Public Sub ClampSawOff() 'Clamps and Rollers are mostly coupled. That is not always the case though. Separating them is better.

        If Demo = True Then Exit Sub

        ' Only v100 also releases the saw rollers with the clamp. The fallback case releases all
        ' three saw clamp outputs.
        Select Case RhinoVersion
            Case RV.v1400
                Call TurnOffOutput(CLAMP_SAW_IN)
                Call TurnOffOutput(CLAMP_SAW_OUT)
            Case RV.v1135
                Call TurnOffOutput(CLAMP_SAW_IN)
                Call TurnOffOutput(CLAMP_SAW_OUT)
            Case RV.v100 'Clamp and Roller are coupled.
                Call TurnOffOutput(CLAMP_SAW_IN)
                Call TurnOffOutput(CLAMP_SAW_OUT)
                Call TurnOffOutput(ROLL_S_IN)
                Call TurnOffOutput(ROLL_S_OUT)
            Case Else
                Call TurnOffOutput(CLAMP_SAW)
                Call TurnOffOutput(CLAMP_SAW_IN)
                Call TurnOffOutput(CLAMP_SAW_OUT)
        End Select

    End Sub
    ''' <summary>
    ''' Servo-driven versions compare the drive velocity with Saw_Hertz, allowing up to 1 below it,
    ''' and re-read after 0.1 s so a single low reading does not count as off. Example with
    ''' Saw_Hertz 60: readings of 58.5 then 59.2 give True, while 58.5 twice gives False. Other
    ''' listed versions read the MOTOR_ON or SAW_AT_SPEED input, and any unlisted version returns
    ''' False.
    ''' </summary>
    Public Function SAW_MOTOR_IS_ON() As Boolean

        Select Case RhinoVersion

            Case RV.v1135_1350, RV.v325, RV.v1350, RV.v1400, RV.v125, RV.v145, RV.v100_Sigma5, RV.v135, RV.v255, RV.v545, RV.v102
                SAW_MOTOR_IS_ON = False

                If YasReadVelocity(SAW_MOTOR) < Saw_Hertz - 1 Then
                    Call Wait(0.1)
                    If YasReadVelocity(SAW_MOTOR) < Saw_Hertz - 1 Then
                        Exit Function
                    End If
                End If
                SAW_MOTOR_IS_ON = True

            Case RV.v100, RV.v1135, RV.v600, RV.v600_2, RV.v600_3, RV.v1100, RV.vNotcher
                Call Read_Inputs()
                SAW_MOTOR_IS_ON = Input_Array(MOTOR_ON)
            Case RV.zenritro1400, RV.zenritro1500
                Call Read_Inputs()
                SAW_MOTOR_IS_ON = Input_Array(SAW_AT_SPEED)

        End Select

    End Function
    ''' <summary>
    ''' Looks up this machine's outputs in the Outputs table by version value and switches each one
    ''' off. OutputNumber is one-based there, so 1 is subtracted. The conveyor and all drills are
    ''' then stopped, followed by a 0.5 s settle.
    ''' </summary>
    Public Sub TurnOffAllOutput()

        On Error GoTo BAD_EXIT
        Dim v As DataView = GetDataView("SELECT * FROM Outputs WHERE MachineNumber = " & CType(RhinoVersion, String), DataDB, "", True)
        Dim i As Integer
        For i = 0 To v.Count - 1
            Call TurnOffOutput(Val(v.Item(i).Item("OutputNumber")) - 1)
        Next i
        Call v.Dispose()
        v = Nothing

        Call ConveyorOFF()
        Call AllDrillsOff()

        Call TPSUTIL.Wait(0.5)
        Exit Sub

' Each error is reported and execution resumes at the next statement, so one failed output does
' not stop the rest from being switched off.
BAD_EXIT:
        Call SafelyDisplayError(Err.Description, "")
        Resume Next
        Resume

    End Sub

    Public Sub ParkOppositeDrill(motor As Integer)

        'Backs away opposite drill 1/8" before load operations. This is called before load so is only concerned with what members
        'happen next, we aren't (yet) worried about collision behind facing drill, only the one opposite it.

        Select Case motor
            Case mTZ : Call SMMove(0.125, mBZ, False, False, 0, False)          'top drill, park back drill
            Case mFX : Call SMMove(0.125, mBackX, False, False, 0, False)       'Front facing, park back facing
            Case mBZ : Call SMMove(0.125, mTZ, False, False, 0, False)          'back drill, park top drill
            Case mBackX : Call SMMove(0.125, mFX, False, False, 0, False)       'back facing, park front facing
            ' Any other motor leaves every axis where it is.
            Case Else
        End Select

    End Sub
    ''' <summary>
    ''' Moves the named drill, or all drills when the name is empty, to the positions
    ''' IsInLoadPosition checks. Changing an offset here requires the same change there, or the
    ''' early exit stops matching.
    ''' </summary>
    Public Sub LoadTools(Optional Motor As String = "")

        Select Case Motor
            Case "TOP"

                ' Bottom Z is brought down to 0.75 and the top and front Z axes are withdrawn
                ' before any X or Y axis travels.
                If IsInLoadPosition("TOP") Then Exit Sub         'not worth moving if we don't have to.
                If SMPosition(mBZ, False) > 0.75 Then Call SMMove(0.75, mBZ, False, False, 0, False)
                Call SMDualMove(mTZ, MinDim(mTZ) + 0.125, mFZ, MinDim(mFZ) + 0.125, False)
                If mTY <> -1 Then
                    Call SMMove(0.75, mTY, False, False, 0, False)
                    Call SMMove(MinDim(mFY) + 0.125, mFY, False, False, 0, False)
                End If
                Call SMMove(MaxDim(mTX) - 0.125, mTX, False, False, 0, False)
                ' Bottom Z goes to 0.125 short of its maximum only when bottom X is beyond 0.5.
                If SMPosition(mBX, False) > 0.5 Then Call SMMove(MaxDim(mBZ) - 0.125, mBZ, False, False, 0, False)

            Case "FRONT"
                If IsInLoadPosition("FRONT") = True Then Exit Sub         'not worth moving if we don't have to.
                If SMPosition(mBZ, False) > 0.75 Then Call SMMove(0.75, mBZ, False, False, 0, False)
                Call SMDualMove(mTZ, MinDim(mTZ) + 0.125, mFZ, MinDim(mFZ) + 0.125, False)
                Call SMMove(MinDim(mFX) + 0.125, mFX, False, False, 0, False)
                If mTY <> -1 Then
                    Call SMMove(0.75, mTY, False, False, 0, False)
                    Call SMMove(MinDim(mFY) + 0.125, mFY, False, False, 0, False)
                End If
                If SMPosition(mBX, False) > 0.5 Then Call SMMove(MaxDim(mBZ) - 0.125, mBZ, False, False, 0, False)

            Case "BOTTOM"
                If IsInLoadPosition("BOTTOM") = True Then Exit Sub         'not worth moving if we don't have to.

                ' Top Z and bottom Z move together when bottom Z is above 0.75, and top Z is then
                ' confirmed at its withdrawn position.
                If SMPosition(mBZ, False) > 0.75 Then Call SMDualMove(mTZ, MinDim(mTZ) + 0.125, mBZ, 0.75, False)
                Call SMMove(MinDim(mTZ) + 0.125, mTZ, False, False, 0, False)

                Call SMDualMove(mBX, MaxDim(mBX) - 0.125, mBY, MaxDim(mBY) - 1, False)
                Call SMMove(MaxDim(mBZ) - 0.125, mBZ, False, False, 0, False)

            Case "BACK"
                ' BACK has no position check, because IsInLoadPosition returns False for it, so
                ' these moves always run; back Z ends 2.5 below its maximum.
                If SMPosition(mBZ, False) > 0.75 Then Call SMMove(0.75, mBZ, False, False, 0, False)

                Call SMDualMove(mTZ, MinDim(mTZ) + 0.125, mBackZ, MinDim(mBackZ) + 0.125, False)
                If mTY <> -1 Then
                    Call SMMove(0.75, mTY, False, False, 0, False)
                    If mBackY <> -1 Then
                        Call SMMove(MinDim(mBackY) + 2, mBackY, False, False, 0, False)
                    End If
                End If
                Call SMMove(MaxDim(mBackX) - 0.125, mBackX, False, False, 0, False)
                Call SMMove(MaxDim(mBackZ) - 2.5, mBackZ, False, False, 0, False)

            Case "" 'just all tools out
                If IsInLoadPosition("") = True Then Exit Sub

                ' The Z axes are withdrawn first, then top and front Y, then the X axes, and
                ' bottom Z is raised last.
                If SMPosition(mBZ, False) > 0.75 Then Call SMMove(0.75, mBZ, False, False, 0, False)
                Call SMDualMove(mTZ, MinDim(mTZ) + 0.125, mFZ, MinDim(mFZ) + 0.125, False)


                Call SMMove(0.75, mTY, False, False, 0, False)

                Call SMMove(MinDim(mFY) + 0.125, mFY, False, False, 0, False)
                Call SMDualMove(mTX, MaxDim(mTX) - 0.125, mFX, MinDim(mFX) + 0.125, False)
                Call SMMove(MaxDim(mTX) - 0.125, mTX, False, False, 0, False)
                Call SMMove(MaxDim(mBX) - 0.125, mBX, False, False, 0, False)
                If mTY <> -1 Then Call SMMove(MaxDim(mBY) - 1, mBY, False, False, 0, False)
                Call SMMove(MaxDim(mBZ) - 0.125, mBZ, False, False, 0, False)

        End Select

    End Sub

    ''' <summary>
    ''' Compares each axis with the exact position LoadTools sends it to: 0.125 in from a limit,
    ''' 0.75 for top Y and 1 below the maximum for bottom Y. The comparison is exact equality, so
    ''' any difference in the reported position gives False. A Y axis marked -1 is skipped.
    ''' </summary>
    Public Function IsInLoadPosition(Optional ByVal Motor As String = "") As Boolean
        'Is the machine in the load position? (machine is ready to be loaded?)

        Select Case Motor
            Case "TOP"
                If SMPosition(mTZ, False) = MinDim(mTZ) + 0.125 AndAlso SMPosition(mTX, False) = MaxDim(mTX) - 0.125 Then
                    If mTY <> -1 Then
                        If SMPosition(mTY, False) = 0.75 Then
                            IsInLoadPosition = True
                        Else
                            IsInLoadPosition = False
                        End If
                    Else
                        IsInLoadPosition = True 'No Top Y
                    End If
                Else
                    IsInLoadPosition = False
                End If

            Case "FRONT"
                If SMPosition(mFZ, False) = MinDim(mFZ) + 0.125 AndAlso SMPosition(mFX, False) = MinDim(mFX) + 0.125 Then
                    If mFY <> -1 Then
                        If SMPosition(mFY, False) = MinDim(mFY) + 0.125 Then
                            IsInLoadPosition = True
                        Else
                            IsInLoadPosition = False
                        End If
                    Else
                        IsInLoadPosition = True 'No Front Y
                    End If
                Else
                    IsInLoadPosition = False
                End If

            Case "BOTTOM"
                If SMPosition(mBX, False) = MaxDim(mBX) - 0.125 AndAlso SMPosition(mBZ, False) = MaxDim(mBZ) - 0.125 Then
                    If mBY <> -1 Then
                        If SMPosition(mBY, False) = MaxDim(mBY) - 1 Then
                            IsInLoadPosition = True
                        Else
                            IsInLoadPosition = False
                        End If
                    Else
                        IsInLoadPosition = True 'No Bottom Y
                    End If
                Else
                    IsInLoadPosition = False
                End If


            ' BACK and unrecognized names leave the result at its default of False.
            Case "BACK"

            Case ""
                ' With a top Y axis, the top, front and bottom Y axes are all checked; without
                ' one, no Y axis is checked.
                If mTY <> -1 Then
                    If SMPosition(mTZ, False) = MinDim(mTZ) + 0.125 AndAlso _
                       SMPosition(mTY, False) = 0.75 AndAlso _
                       SMPosition(mTX, False) = MaxDim(mTX) - 0.125 AndAlso _
                       SMPosition(mFZ, False) = MinDim(mFZ) + 0.125 AndAlso _
                       SMPosition(mFX, False) = MinDim(mFX) + 0.125 AndAlso _
                       SMPosition(mFY, False) = MinDim(mFY) + 0.125 AndAlso _
                       SMPosition(mBX, False) = MaxDim(mBX) - 0.125 AndAlso _
                       SMPosition(mBY, False) = MaxDim(mBY) - 1 AndAlso _
                       SMPosition(mBZ, False) = MaxDim(mBZ) - 0.125 Then
                        IsInLoadPosition = True
                    Else
                        IsInLoadPosition = False
                    End If

                Else
                    If SMPosition(mTZ, False) = MinDim(mTZ) + 0.125 AndAlso _
                       SMPosition(mTX, False) = MaxDim(mTX) - 0.125 AndAlso _
                       SMPosition(mFZ, False) = MinDim(mFZ) + 0.125 AndAlso _
                       SMPosition(mFX, False) = MinDim(mFX) + 0.125 AndAlso _
                       SMPosition(mBX, False) = MaxDim(mBX) - 0.125 AndAlso _
                       SMPosition(mBZ, False) = MaxDim(mBZ) - 0.125 Then
                        IsInLoadPosition = True
                    Else
                        IsInLoadPosition = False
                    End If
                End If

            Case Else

        End Select

    End Function


End Module
