' Prepares the machine for a pusher move to TargetPosition by clamping, parking drills, bringing
' tool axes to their minimums and switching roller outputs, with the work chosen by which band of
' configured saw and roller distances the target falls in. SafeZoneCheckNew handles machines with
' drills and passes the drill-less case to SafeZoneCheck145 or SafeZoneCheckNewNoDrills. When a
' roller output is still on, both routines move the pusher 3 past that roller's distance, turn the
' output off, wait and call themselves again, so the next pass sees the new output state. They
' read and write shared module state such as Output_Array, BackUpMove and FabRun. A set SystemHalt
' jumps back to label 22 to restart the routine, and Stop_Button abandons it.
Imports Google.Apis.Sheets.v4
Imports System.Data.OleDb
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Partial Module modFabFunctions



    ''' <summary>
    ''' Makes no decision without drills beyond delegating. With drills it clamps first, then
    ''' handles four target bands in order: up to SawToHSawIn + 2, up to SawToHFabOut, up to
    ''' SawToHFabIn, and, when a tension roller is fitted, up to SawToTensionRollerIn. A target
    ''' beyond all four gets only the clamping.
    ''' </summary>
    Public Sub SafeZoneCheckNew(TargetPosition As Single)
        ' Any runtime error goes to ERR_HANDLER, which shows the message and leaves, so a failed
        ' step never continues the sequence.
        On Error GoTo ERR_HANDLER

        ' Pusher machine versions skip the whole check, including the BackUpMove reset.
        If RhinoVersion = RV.vRhinoPusher_2 Or RhinoVersion = RV.vRhinoPusher_1 Then Exit Sub

22:
        ' Label 22 sits just above this line, so each restart after SystemHalt also resets
        ' BackUpMove before the bands set it again.
        BackUpMove = 0

        ' Without drills, version v145 has its own routine and every other version uses
        ' SafeZoneCheckNewNoDrills; neither path reaches the clamping below.
        If bHasDrills = False Then
            If RhinoVersion = RV.v145 Then
                SafeZoneCheck145(TargetPosition)
            Else
                SafeZoneCheckNewNoDrills(TargetPosition)
            End If

            Exit Sub
        End If

        ' v1400 clamps only the furthest clamp, and all other versions clamp as many as possible.
        ' This happens before any band logic on every pass, including recursive ones.
        If RhinoVersion = RV.v1400 Then
            ClampOnlyFurthest()
        Else
            ClampAsManyAsPossible()
        End If
        ' The target band nearest the saw. It overlaps the next band by 2, and this branch wins
        ' for targets in that overlap because it is tested first.
        If TargetPosition <= SawToHSawIn + 2 Then

            Dim PartTipDistanceL As Single
            Dim TempSawToSawOutSpace As Single

            ParkDrills()

            ' Tells the caller to back up to 3 past SawToHSawIn; the other branches leave it at 0
            ' unless the third band sets its own value.
            BackUpMove = SawToHSawIn + 3

            ' With ROLL_S_OUT already on, all other roller outputs, ROLL_S_IN included, are turned
            ' off and the pusher is not moved.
            If Output_Array(ROLL_S_OUT) = True Then

                TurnOffOutput(TENSION_ROLLER_IN)
                TurnOffOutput(ROLL_F_IN)
                TurnOffOutput(ROLL_F_OUT)
                TurnOffOutput(ROLL_S_IN)
                Wait(0.125)
                Exit Sub

            ElseIf Output_Array(ROLL_S_IN) = True Then

                TurnOffOutput(TENSION_ROLLER_IN)
                TurnOffOutput(ROLL_F_IN)
                TurnOffOutput(ROLL_F_OUT)


                Wait(0.125)


                ' With ROLL_S_IN on, the pusher first goes to 3 past SawToHSawIn, the same point
                ' stored in BackUpMove, before ROLL_S_OUT is considered.
                SMMove(SawToHSawIn + 3, mPusher)
                If Stop_Button(0) = True Then Exit Sub
                If SystemHalt = True Then GoTo 22


                ' The angled calculation needs both a current part length and a SawToHSawOut
                ' distance; otherwise the sensor path below decides.
                If FabRun.CurrentPartLength <> 0 And SawToHSawOut <> 0 Then
                    ' Angles of 0 and PI/2 are excluded because Tan is zero or unbounded there,
                    ' which would divide by zero or blow up the product below.
                    If SawToBlackSawOut <> 0 And SawHClampAngle <> Math.PI / 2 And SawHClampAngle <> 0 Then

                        ' Example: SawToHSawOut 10, SawToBlackSawOut 6, angle PI/4 (Tan 1) gives a
                        ' space of 4. With PartDepth 3, PartTipDistanceL = 6 + 4 + 1 * (4 - 3) =
                        ' 11.
                        TempSawToSawOutSpace = Math.Abs((SawToHSawOut - SawToBlackSawOut) / Math.Tan(SawHClampAngle))
                        PartTipDistanceL = SawToBlackSawOut + (SawToHSawOut - SawToBlackSawOut) + (Math.Tan(SawHClampAngle) * ((TempSawToSawOutSpace) - FabRun.PartDepth))
                        ' The pusher position less the part length is compared with the tip
                        ' distance; when it is short of it, the rollers switch from ROLL_S_IN to
                        ' ROLL_S_OUT and the routine ends.
                        If SMPosition(mPusher) - FabRun.CurrentPartLength < PartTipDistanceL Then

                            TurnOnOutput(ROLL_S_OUT)
                            TurnOffOutput(ROLL_S_IN)
                            Wait(0.125)
                            Exit Sub

                        End If


                    Else

                        ' Fallback when the angled geometry is not configured: SawToHSawOut itself
                        ' serves as the threshold.
                        If SMPosition(mPusher) - FabRun.CurrentPartLength < SawToHSawOut Then
                            TurnOnOutput(ROLL_S_OUT)
                            TurnOffOutput(ROLL_S_IN)
                            Wait(0.125)

                            Exit Sub
                        End If
                    End If

                Else
                    ' With no part length or SawToHSawOut, the SawEyeOUT sensor decides instead,
                    ' except on versions v1100, v1150 and v1350, which skip straight to releasing
                    ' ROLL_S_IN.
                    If RhinoVersion <> RV.v1100 And RhinoVersion <> RV.v1150 And RhinoVersion <> RV.v1350 Then
                        If SawEyeOUT() = True Then
                            TurnOnOutput(ROLL_S_OUT)
                            Wait(0.125)
                            Exit Sub
                        End If
                    End If
                End If
                ' ROLL_S_IN is released with a longer 0.25 wait before any slow move, so the
                ' pusher travels with neither saw roller output on.
                TurnOffOutput(ROLL_S_IN)
                Wait(0.25)
                ' Computed again from the same settings, because the earlier result exists only in
                ' branches that have already exited.
                If Output_Array(ROLL_S_OUT) = False And FabRun.CurrentPartLength <> 0 And SawToHSawOut <> 0 Then
                    If SawToBlackSawOut <> 0 And SawHClampAngle <> Math.PI / 2 And SawHClampAngle <> 0 Then

                        TempSawToSawOutSpace = Math.Abs((SawToHSawOut - SawToBlackSawOut) / Math.Tan(SawHClampAngle))
                        PartTipDistanceL = SawToBlackSawOut + (SawToHSawOut - SawToBlackSawOut) + (Math.Tan(SawHClampAngle) * ((TempSawToSawOutSpace) - FabRun.PartDepth))
                        If TargetPosition - FabRun.CurrentPartLength < PartTipDistanceL - 1 Then
                            ' The pusher stops where its position less the part length is 1 short
                            ' of the tip distance. With a tip of 11 and a length of 50 it goes to
                            ' 60, and only then is ROLL_S_OUT turned on.
                            SMVelMove(PartTipDistanceL + FabRun.CurrentPartLength - 1, mPusher, Home_Velocity(mPusher) / 3)
                            TurnOnOutput(ROLL_S_OUT)
                            TurnOffOutput(ROLL_S_IN)
                        End If


                    Else
                        If TargetPosition - FabRun.CurrentPartLength < SawToHSawOut - 1 Then
                            SMVelMove(SawToHSawOut + FabRun.CurrentPartLength - 1, mPusher, Home_Velocity(mPusher) / 3)
                            TurnOnOutput(ROLL_S_OUT)
                            TurnOffOutput(ROLL_S_IN)

                        End If
                    End If

                    ' Stop and halt are checked here only when the part-length test ran, after any
                    ' intermediate slow move.
                    If Stop_Button(0) = True Then Exit Sub
                    If SystemHalt = True Then GoTo 22
                End If
                ' The final approach always runs at a third of the pusher's homing velocity.
                SMVelMove(TargetPosition, mPusher, Home_Velocity(mPusher) / 3)
                If Stop_Button(0) = True Then Exit Sub
                If SystemHalt = True Then GoTo 22


                ' After arrival, a part still outside the threshold turns ROLL_S_OUT on and asks
                ' the operator to check the part's position instead of moving again.
                If Output_Array(ROLL_S_OUT) = False And FabRun.CurrentPartLength <> 0 And SawToHSawOut <> 0 Then
                    If SawToBlackSawOut <> 0 And SawHClampAngle <> Math.PI / 2 And SawHClampAngle <> 0 Then

                        TempSawToSawOutSpace = Math.Abs((SawToHSawOut - SawToBlackSawOut) / Math.Tan(SawHClampAngle))
                        PartTipDistanceL = SawToBlackSawOut + (SawToHSawOut - SawToBlackSawOut) + (Math.Tan(SawHClampAngle) * ((TempSawToSawOutSpace) - FabRun.PartDepth))
                        If SMPosition(mPusher) - FabRun.CurrentPartLength > PartTipDistanceL Then
                            TurnOnOutput(ROLL_S_OUT)
                            TurnOffOutput(ROLL_S_IN)

                            OPTMSG("MAKE SURE PART IS IN POSITION")
                            Exit Sub
                        End If


                    Else


                        If SMPosition(mPusher) - FabRun.CurrentPartLength < SawToHSawOut Then
                            TurnOnOutput(ROLL_S_OUT)
                            TurnOffOutput(ROLL_S_IN)


                            OPTMSG("MAKE SURE PART IS IN POSITION")
                            Exit Sub
                        End If
                    End If

                End If


            ElseIf ROLL_F_OUT <> -1 Then
                ' These are ElseIf tests on whether the output number is -1, so only the first of
                ' ROLL_F_OUT, ROLL_F_IN and TENSION_ROLLER_IN that is assigned gets examined on
                ' this pass.
                If Output_Array(ROLL_F_OUT) = True Then
                    SMMove(SawToHFabOut + 3, mPusher)
                    If Stop_Button(0) = True Then Exit Sub
                    If SystemHalt = True Then GoTo 22
                    TurnOffOutput(ROLL_F_OUT)
                    Wait(0.125)
                    ' The roller output is now off, so the recursive pass falls through to the saw
                    ' roller logic with the same target.
                    SafeZoneCheckNew(TargetPosition)
                    Exit Sub

                End If

            ElseIf ROLL_F_IN <> -1 Then
                If Output_Array(ROLL_F_IN) = True Then
                    SMMove(SawToHFabIn + 3, mPusher)
                    If Stop_Button(0) = True Then Exit Sub
                    If SystemHalt = True Then GoTo 22
                    TurnOffOutput(ROLL_F_IN)
                    Wait(0.125)
                    SafeZoneCheckNew(TargetPosition)
                    Exit Sub
                End If
            ElseIf TENSION_ROLLER_IN <> -1 Then
                If Output_Array(TENSION_ROLLER_IN) = True Then
                    SMMove(SawToTensionRollerIn + 3, mPusher)
                    If Stop_Button(0) = True Then Exit Sub
                    If SystemHalt = True Then GoTo 22
                    TurnOffOutput(TENSION_ROLLER_IN)
                    Wait(0.125)
                    SafeZoneCheckNew(TargetPosition)
                    Exit Sub
                End If
            End If


        ElseIf TargetPosition > SawToHSawIn And TargetPosition <= SawToHFabOut Then

            ' Second band. Drills are parked, and stop or halt is checked before any roller output
            ' changes.
            ParkDrills()
            If Stop_Button(0) = True Then Exit Sub
            If SystemHalt = True Then GoTo 22
            If Output_Array(ROLL_S_OUT) = True Then
                TurnOffOutput(TENSION_ROLLER_IN)
                TurnOffOutput(ROLL_F_IN)
                TurnOffOutput(ROLL_F_OUT)
                ' Only v1400 also drops ROLL_S_IN when ROLL_S_OUT is on in this band.
                If RhinoVersion = RV.v1400 Then
                    TurnOffOutput(ROLL_S_IN)
                End If

                Wait(0.125)
                Exit Sub
            ElseIf Output_Array(ROLL_S_IN) = True Then
                TurnOffOutput(TENSION_ROLLER_IN)
                TurnOffOutput(ROLL_F_IN)
                TurnOffOutput(ROLL_F_OUT)

                Wait(0.125)
                Exit Sub
            ElseIf ROLL_F_OUT <> -1 Then
                If Output_Array(ROLL_F_OUT) = True Then
                    ' Unlike the first band, this move has no stop or halt check before the output
                    ' is turned off and the routine recurses.
                    SMMove(SawToHFabOut + 3, mPusher)
                    TurnOffOutput(ROLL_F_OUT)
                    Wait(0.125)
                    SafeZoneCheckNew(TargetPosition)
                    Exit Sub
                End If
            ElseIf ROLL_F_IN <> -1 Then
                If Output_Array(ROLL_F_IN) = True Then
                    SMMove(SawToHFabIn + 3, mPusher)
                    TurnOffOutput(ROLL_F_IN)
                    Wait(0.125)
                    SafeZoneCheckNew(TargetPosition)
                    Exit Sub
                End If
            ElseIf TENSION_ROLLER_IN <> -1 Then
                If Output_Array(TENSION_ROLLER_IN) = True Then
                    SMMove(SawToTensionRollerIn + 3, mPusher)
                    TurnOffOutput(TENSION_ROLLER_IN)
                    Wait(0.125)
                    SafeZoneCheckNew(TargetPosition)
                    Exit Sub
                End If
            End If
        ElseIf TargetPosition > SawToHFabOut And TargetPosition <= SawToHFabIn Then

            ' In the third band, drills are parked only when the target lies within 2 of
            ' SAW_TO_DRILL_OFFSET.
            If TargetPosition < SAW_TO_DRILL_OFFSET + 2 Then

                ParkDrills()

            End If

            If Stop_Button(0) = True Then Exit Sub
            If SystemHalt = True Then GoTo 22

            ' The two Z axes, and then FX and, when fitted, mBackX, are driven to 0.125 above
            ' their minimum dimension before any roller changes.
            Y_DualUnattendedMove(mTZ, MinDim(mTZ) + 0.125, mBZ, MinDim(mBZ) + 0.125, 0, 1)
            ' An mBackX of -1 means the axis is absent, and FX then takes a plain SMMove instead
            ' of the unattended one.
            If mBackX <> -1 Then

                Y_UnattendedMove(mFX, MinDim(mFX) + 0.125, 0)
                SMMove(MinDim(mBackX) + 0.125, mBackX)
            Else
                SMMove(MinDim(mFX) + 0.125, mFX)
            End If
            If Stop_Button(0) = True Then Exit Sub
            If SystemHalt = True Then GoTo 22
            ' BackUpMove is set only for targets within 2 of SawToVFabIn; otherwise it stays at
            ' the 0 set at entry.
            If TargetPosition <= SawToVFabIn + 2 Then
                BackUpMove = SawToHFabIn + 3
            End If
            ' Either saw roller output on in this band turns off only the tension roller and
            ' ROLL_F_IN, plus ROLL_F_OUT on v1400.
            If Output_Array(ROLL_S_OUT) = True Then
                TurnOffOutput(TENSION_ROLLER_IN)
                TurnOffOutput(ROLL_F_IN)
                If RhinoVersion = RV.v1400 Then
                    TurnOffOutput(ROLL_F_OUT)
                End If
                Wait(0.125)
                Exit Sub
            ElseIf Output_Array(ROLL_S_IN) = True Then
                TurnOffOutput(TENSION_ROLLER_IN)
                TurnOffOutput(ROLL_F_IN)
                If RhinoVersion = RV.v1400 Then
                    TurnOffOutput(ROLL_F_OUT)
                End If
                Wait(0.125)
                Exit Sub
            ElseIf ROLL_F_OUT <> -1 Then
                ' ROLL_F_OUT on is accepted as it is in this band; the others are turned off and
                ' the pusher is not moved.
                If Output_Array(ROLL_F_OUT) = True Then
                    TurnOffOutput(TENSION_ROLLER_IN)
                    TurnOffOutput(ROLL_F_IN)
                    Wait(0.125)
                    Exit Sub
                End If

            ElseIf ROLL_F_IN <> -1 Then
                If Output_Array(ROLL_F_IN) = True Then
                    SMMove(SawToHFabIn + 3, mPusher)

                    If Stop_Button(0) = True Then Exit Sub
                    If SystemHalt = True Then GoTo 22
                    TurnOffOutput(ROLL_F_IN)
                    Wait(0.125)
                    SafeZoneCheckNew(TargetPosition)
                    Exit Sub
                End If
            ElseIf TENSION_ROLLER_IN <> -1 Then
                If Output_Array(TENSION_ROLLER_IN) = True Then
                    SMMove(SawToTensionRollerIn + 3, mPusher)

                    If Stop_Button(0) = True Then Exit Sub
                    If SystemHalt = True Then GoTo 22
                    TurnOffOutput(TENSION_ROLLER_IN)
                    Wait(0.125)
                    SafeZoneCheckNew(TargetPosition)
                    Exit Sub
                End If
            End If

        ElseIf TENSION_ROLLER_IN <> -1 AndAlso TargetPosition > SawToHFabIn And TargetPosition <= SawToTensionRollerIn Then
            ' Fourth band, entered only when a tension roller is fitted. The inner
            ' TENSION_ROLLER_IN test below therefore always passes.
            If Output_Array(ROLL_S_OUT) = True Then
                TurnOffOutput(TENSION_ROLLER_IN)
                TurnOffOutput(ROLL_F_IN)
                TurnOffOutput(ROLL_F_OUT)
                TurnOffOutput(ROLL_S_IN)

                Wait(0.125)
                Exit Sub
            ElseIf Output_Array(ROLL_S_IN) = True Then
                TurnOffOutput(TENSION_ROLLER_IN)
                TurnOffOutput(ROLL_F_IN)
                TurnOffOutput(ROLL_F_OUT)

                Wait(0.125)
                Exit Sub
            ElseIf TENSION_ROLLER_IN <> -1 Then
                If Output_Array(TENSION_ROLLER_IN) = True Then
                    SMMove(SawToTensionRollerIn + 3, mPusher)

                    If Stop_Button(0) = True Then Exit Sub
                    If SystemHalt = True Then GoTo 22
                    TurnOffOutput(TENSION_ROLLER_IN)
                    Wait(0.125)
                    SafeZoneCheckNew(TargetPosition)
                    Exit Sub
                End If
            End If
        End If
        ' Reached when no branch exited early, including a target beyond every band.
        Exit Sub
ERR_HANDLER:
        ' The error text is shown, and the routine leaves without retrying the failed step.
        SafelyDisplayError(Err.Description)
        Exit Sub
        Resume
        Resume Next
    End Sub
    ''' <summary>
    ''' Drill-less form of the same preparation. It always clamps as many as possible, and its
    ''' roller tests are separate Ifs, so each assigned output is checked in turn rather than only
    ''' the first.
    ''' </summary>
    Sub SafeZoneCheckNewNoDrills(ByVal TargetPosition As Single)
        On Error GoTo ERR_HANDLER
22:
        ' Label 22 is above this clamp, so a restart after SystemHalt clamps again. BackUpMove is
        ' not reset here.
        ClampAsManyAsPossible()
        Wait(0.125)


        If TargetPosition <= SawToHSawIn + 2 Then
            BackUpMove = SawToHSawIn + 3
            ' ROLL_S_OUT is -1 when the output is not assigned, and then the already-on check is
            ' skipped.
            If ROLL_S_OUT <> -1 Then
                If Output_Array(ROLL_S_OUT) = True Then

                    TurnOffOutput(TENSION_ROLLER_IN)

                    Wait(0.125)
                    Exit Sub

                End If
            End If


            ' A pusher more than 2 beyond the tension roller is first brought to 1.75 past it.
            ' Since 1.75 is under 2, the recursive pass skips this move and continues to the part
            ' checks.
            If SMPosition(mPusher) > SawToTensionRollerIn + 2 Then
                SMMove(SawToTensionRollerIn + 1.75, mPusher)
                If Stop_Button(0) = True Then Exit Sub
                If SystemHalt = True Then GoTo 22

                SafeZoneCheckNewNoDrills(TargetPosition)
                Exit Sub

            End If

            Dim PartTipDistanceL As Single
            Dim TempSawToSawOutSpace As Single
            ' Same tip-distance calculation as in SafeZoneCheckNew, used here to stage ROLL_S_OUT
            ' before the final approach.
            If Output_Array(ROLL_S_OUT) = False And FabRun.CurrentPartLength <> 0 And SawToHSawOut <> 0 Then
                If SawToBlackSawOut <> 0 And SawHClampAngle <> Math.PI / 2 And SawHClampAngle <> 0 Then

                    TempSawToSawOutSpace = Math.Abs((SawToHSawOut - SawToBlackSawOut) / Math.Tan(SawHClampAngle))
                    PartTipDistanceL = SawToBlackSawOut + (SawToHSawOut - SawToBlackSawOut) + (Math.Tan(SawHClampAngle) * ((TempSawToSawOutSpace) - FabRun.PartDepth))
                    If TargetPosition - FabRun.CurrentPartLength < PartTipDistanceL - 1 Then
                        ' This intermediate move targets PartTipDistanceL - 1 without adding the
                        ' part length, and stop and halt are checked before the outputs switch.
                        SMVelMove(PartTipDistanceL - 1, mPusher, Home_Velocity(mPusher) / 3)


                        If Stop_Button(0) = True Then Exit Sub
                        If SystemHalt = True Then GoTo 22

                        TurnOnOutput(ROLL_S_OUT)
                        TurnOffOutput(ROLL_S_IN)
                    End If


                Else
                    If TargetPosition - FabRun.CurrentPartLength < SawToHSawOut - 1 Then
                        SMVelMove(SawToHSawOut + FabRun.CurrentPartLength - 1, mPusher, Home_Velocity(mPusher) / 3)

                        If Stop_Button(0) = True Then Exit Sub
                        If SystemHalt = True Then GoTo 22
                        TurnOnOutput(ROLL_S_OUT)
                        TurnOffOutput(ROLL_S_IN)
                    End If
                End If

            End If

            ' Final approach at a third of homing velocity, as in the drilled routine.
            SMVelMove(TargetPosition, mPusher, Home_Velocity(mPusher) / 3)
            If Stop_Button(0) = True Then Exit Sub
            If SystemHalt = True Then GoTo 22


            ' After arrival only the SawToHSawOut threshold is checked, whatever the angled
            ' settings, and a short part prompts the operator to check the part's position.
            If Output_Array(ROLL_S_OUT) = False And FabRun.CurrentPartLength <> 0 And SawToHSawOut <> 0 Then


                If SMPosition(mPusher) - FabRun.CurrentPartLength < SawToHSawOut Then
                    TurnOnOutput(ROLL_S_OUT)
                    TurnOffOutput(ROLL_S_IN)


                    OPTMSG("MAKE SURE PART IS IN POSITION")
                    Exit Sub
                End If

            End If

        ElseIf TargetPosition > SawToHSawIn And TargetPosition <= TENSION_ROLLER_IN Then
            ' Drills are parked before the roller outputs are examined in this band.
            ParkDrills()
            If ROLL_S_OUT <> -1 Then
                ' With ROLL_S_OUT on, only the tension roller is turned off, plus ROLL_S_IN on
                ' v1400, and the routine ends without moving.
                If Output_Array(ROLL_S_OUT) = True Then
                    TurnOffOutput(TENSION_ROLLER_IN)
                    If RhinoVersion = RV.v1400 Then
                        TurnOffOutput(ROLL_S_IN)
                    End If
                    Wait(0.125)
                    Exit Sub
                End If
            End If
            If ROLL_S_IN <> -1 Then
                If Output_Array(ROLL_S_IN) = True Then
                    TurnOffOutput(TENSION_ROLLER_IN)
                    Wait(0.125)
                    Exit Sub
                End If
            End If
            ' The pusher stops 3 past the tension roller, which is then opened before the method
            ' recurses, as in SafeZoneCheckNew.
            If TENSION_ROLLER_IN <> -1 Then
                If Output_Array(TENSION_ROLLER_IN) = True Then
                    SMMove(SawToTensionRollerIn + 3, mPusher)

                    If Stop_Button(0) = True Then Exit Sub
                    If SystemHalt = True Then GoTo 22
                    TurnOffOutput(TENSION_ROLLER_IN)
                    Wait(0.125)

                    SafeZoneCheckNewNoDrills(TargetPosition)
                    Exit Sub
                End If
            End If

        ElseIf TENSION_ROLLER_IN <> -1 AndAlso TargetPosition > SawToHSawIn And TargetPosition <= SawToTensionRollerIn Then
            ' Tension band of the drill-less routine. ROLL_S_OUT on here drops both the tension
            ' roller and ROLL_S_IN on every version.
            If ROLL_S_OUT <> -1 Then
                If Output_Array(ROLL_S_OUT) = True Then
                    TurnOffOutput(TENSION_ROLLER_IN)
                    TurnOffOutput(ROLL_S_IN)
                    Wait(0.125)
                    Exit Sub
                End If
            End If
            If ROLL_S_IN <> -1 Then
                If Output_Array(ROLL_S_IN) = True Then
                    TurnOffOutput(TENSION_ROLLER_IN)
                    Wait(0.125)
                    Exit Sub
                End If
            End If
            If TENSION_ROLLER_IN <> -1 Then
                If Output_Array(TENSION_ROLLER_IN) = True Then
                    ' The pusher goes 3 past the tension roller, and the recursive call then
                    ' re-clamps and re-tests with the roller open.
                    SMMove(SawToTensionRollerIn + 3, mPusher)
                    If Stop_Button(0) = True Then Exit Sub
                    If SystemHalt = True Then GoTo 22
                    TurnOffOutput(TENSION_ROLLER_IN)
                    Wait(0.125)

                    SafeZoneCheckNewNoDrills(TargetPosition)
                    Exit Sub
                End If
            End If
        End If
        Exit Sub
ERR_HANDLER:
        SafelyDisplayError(Err.Description)
        Exit Sub
        Resume
        Resume Next
    End Sub

End Module
