' Drives the clamp and tension-roller outputs from the pusher position compared with fixed
' distances from the saw, and moves the pusher around the tension rollers for RV.v145. The part's
' trailing edge is taken as SMPosition(mPusher) minus FabRun.CurrentPartLength, and each clamp
' distance is compared against it. SafeZoneCheck145 calls ClampAsManyAsPossible before each
' attempt, then moves the pusher. A Stop_Button press ends it, and SystemHalt restarts it from the
' top. ResetSystemHalt holds SystemHalt until every running fab reports a halt, then clears it.
Imports System.Math
Imports PELRAVEL.TPSLib

Partial Module modFabFunctions

    ''' <summary>
    ''' TargetPosition is the pusher position the caller wants to reach. Only two target bands act,
    ''' at or below SawToHSawIn + 2, and between SawToHSawIn and SawToTensionRollerIn when
    ''' TENSION_ROLLER_IN is configured. Any other target returns after clamping only.
    ''' </summary>
    Public Sub SafeZoneCheck145(ByVal TargetPosition As Single)

        On Error GoTo Err_Handler

' Every retry after a SystemHalt re-clamps first, because the part may have moved while halted.
Again:
        ClampAsManyAsPossible()
        ' Example: with SawToHSawIn = 10, a target of 11 takes this branch, and BackUpMove becomes
        ' 13.
        If TargetPosition <= SawToHSawIn + 2 Then
            TurnOffOutput(TENSION_ROLLER_IN)
            wait(0.125)
            BackUpMove = SawToHSawIn + 3
            ' If the out roller is still on, the routine returns here without moving the pusher.
            If Output_Array(TENSION_ROLLER_OUT) Then Exit Sub
            wait(0.125)
            SMMove(SawToHSawIn + 1, mPusher)
            If Stop_Button(0) Then Exit Sub
            If SystemHalt Then GoTo Again
            ' Example: pusher at 50 with part length 45 leaves the trailing edge at 5. With
            ' SawToTensionRollerOut = 8 the edge is already past the roller, so it is closed at
            ' once.
            If SMPosition(mPusher) - FabRun.CurrentPartLength < SawToTensionRollerOut Then
                TurnOnOutput(TENSION_ROLLER_OUT)
                wait(0.125)
                Exit Sub
            ElseIf TargetPosition - FabRun.CurrentPartLength < SawToTensionRollerOut - 1.5 Then
                ' This stops with the trailing edge 1.5 short of the out roller, at a third of
                ' homing speed. Example: roller at 8 and length 45 give a stop at 51.5, where the
                ' trailing edge is at 6.5.
                SMVelMove(SawToTensionRollerOut + FabRun.CurrentPartLength - 1.5, mPusher, Home_Velocity(mPusher) / 3)
                If Stop_Button(0) Then Exit Sub
                If SystemHalt Then GoTo Again
                TurnOnOutput(TENSION_ROLLER_OUT)
                wait(0.125)
                Exit Sub
            Else
                ' The target leaves the trailing edge short of the out roller, so no roller is
                ' closed and the operator is asked to check the part.
                SMVelMove(TargetPosition, mPusher, Home_Velocity(mPusher) / 3)
                If Stop_Button(0) Then Exit Sub
                If SystemHalt Then GoTo Again
                OPTMSG("MAKE SURE PART IS IN POSITION")
                Exit Sub
            End If
        ElseIf TENSION_ROLLER_IN <> -1 AndAlso TargetPosition > SawToHSawIn And TargetPosition <= SawToTensionRollerIn Then
            If Output_Array(TENSION_ROLLER_OUT) Then
                TurnOffOutput(TENSION_ROLLER_IN)
                wait(0.125)
                Exit Sub
            ElseIf TENSION_ROLLER_IN <> -1 AndAlso Output_Array(TENSION_ROLLER_IN) Then
                ' The pusher backs 3 past the in roller before the roller is released. The routine
                ' then calls itself with the same target, which repeats the clamping and the band
                ' checks from the start.
                SMMove(SawToTensionRollerIn + 3, mPusher)
                If Stop_Button(0) Then Exit Sub
                If SystemHalt Then GoTo Again
                TurnOffOutput(TENSION_ROLLER_IN)
                wait(0.125)
                SafeZoneCheck145(TargetPosition)
                Exit Sub
            End If
        Else : Exit Sub
        End If
        Exit Sub

Err_Handler:
        ' Any runtime error is shown to the operator and the routine returns with the outputs as
        ' they were.
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
        Resume Next
    End Sub

    ''' <summary>
    ''' Closes only the furthest clamp set the part has reached and releases the nearer ones. Stages
    ''' are checked in order: saw-out side, saw-in side, then fab-out. Each stage uses distances
    ''' when they are configured, and otherwise the saw eye, except for RV.v1100, RV.v1150 and
    ''' RV.v1350.
    ''' </summary>
    Public Sub ClampOnlyFurthest()

        On Error GoTo Err_Handler

        Dim HFabOutClampingAngleValue As Single
        Dim SawToHFabOutClampingAngle As Single

        If FabRun.CurrentPartLength <> 0 And SawToHSawOut <> 0 Then
            If SawToBlackSawOut <> 0 And SawHClampAngle <> (Math.PI / 2) And SawHClampAngle <> 0 Then
                ' The angle 0 and π/2 are excluded because Tan would be zero or huge there.
                SawToHFabOutClampingAngle = Math.Abs((SawToHSawOut - SawToBlackSawOut) / Tan(SawHClampAngle))
                ' This simplifies to SawToHSawOut + (SawToHSawOut - SawToBlackSawOut) - Tan(angle)
                ' * PartDepth for positive values. Example: out distances 20 and 18, tan 1 and
                ' depth 1 give 20 + 2 - 1 = 21.
                HFabOutClampingAngleValue = CSng(SawToBlackSawOut + (SawToHSawOut - SawToBlackSawOut) + (Tan(SawHClampAngle) * (SawToHFabOutClampingAngle - FabRun.PartDepth)))
                ' When the trailing edge has not reached the angled limit, control falls through
                ' to the saw-in stage.
                If SMPosition(mPusher) - FabRun.CurrentPartLength < HFabOutClampingAngleValue Then
                    TurnOnOutput(ROLL_S_OUT)
                    TurnOffOutput(ROLL_F_OUT)
                    TurnOffOutput(ROLL_F_IN)
                    TurnOffOutput(TENSION_ROLLER_IN)
                    Exit Sub
                End If
            ElseIf SMPosition(mPusher) - FabRun.CurrentPartLength < SawToHSawOut Then
                TurnOnOutput(ROLL_S_OUT)
                TurnOffOutput(ROLL_F_OUT)
                TurnOffOutput(ROLL_F_IN)
                TurnOffOutput(TENSION_ROLLER_IN)
                Exit Sub
            End If
        ElseIf RhinoVersion <> RV.v1100 And RhinoVersion <> RV.v1150 And RhinoVersion <> RV.v1350 And SawEyeOUT() Then
            TurnOnOutput(ROLL_S_OUT)
            TurnOffOutput(ROLL_F_OUT)
            TurnOffOutput(ROLL_F_IN)
            TurnOffOutput(TENSION_ROLLER_IN)
            Exit Sub
        End If

        If FabRun.CurrentPartLength <> 0 And SawToHSawIn <> 0 Then
            If SawToBlackSawIn <> 0 And SawHClampAngle <> (Math.PI / 2) And SawHClampAngle <> 0 Then
                SawToHFabOutClampingAngle = (SawToHSawIn - SawToBlackSawIn) / (Tan(SawHClampAngle))
                ' Ignoring rounding, this reduces to Tan(SawHClampAngle) * PartDepth. Example: tan
                ' 1 with depth 3 gives 3.
                HFabOutClampingAngleValue = CSng(SawToHSawIn - SawToBlackSawIn - (Tan(SawHClampAngle) * (SawToHFabOutClampingAngle - FabRun.PartDepth)))
                If SMPosition(mPusher) - FabRun.CurrentPartLength < HFabOutClampingAngleValue Then
                    ' On RV.v1400 only ROLL_S_IN stays closed. Other versions also close the F
                    ' clamps the pusher has passed.
                    If RhinoVersion <> RV.v1400 Then
                        If SMPosition(mPusher) > SawToHFabIn Then
                            TurnOnOutput(ROLL_F_IN)
                            TurnOnOutput(ROLL_F_OUT)
                        ElseIf SMPosition(mPusher) > SawToHFabOut Then
                            TurnOnOutput(ROLL_F_OUT)
                        End If
                        TurnOnOutput(ROLL_S_IN)
                    Else
                        TurnOnOutput(ROLL_S_IN)
                        TurnOffOutput(ROLL_S_OUT)
                        TurnOffOutput(ROLL_F_OUT)
                        TurnOffOutput(ROLL_F_IN)
                    End If
                    TurnOffOutput(TENSION_ROLLER_IN)
                End If
                ' Once the angle data exists, this stage ends the routine whether or not it
                ' clamped, so the fab-out stage is not checked.
                Exit Sub
            ElseIf SMPosition(mPusher) - FabRun.CurrentPartLength < SawToHSawIn Then
                If RhinoVersion <> RV.v1400 Then
                    If SMPosition(mPusher) > SawToHFabIn Then
                        TurnOnOutput(ROLL_F_IN)
                        TurnOnOutput(ROLL_F_OUT)
                    ElseIf SMPosition(mPusher) > SawToHFabOut Then
                        TurnOnOutput(ROLL_F_OUT)
                    End If
                    TurnOnOutput(ROLL_S_IN)
                Else
                    TurnOnOutput(ROLL_S_IN)
                    TurnOffOutput(ROLL_S_OUT)
                    TurnOffOutput(ROLL_F_OUT)
                    TurnOffOutput(ROLL_F_IN)
                    TurnOffOutput(TENSION_ROLLER_IN)
                End If
                Exit Sub
            End If
        ElseIf RhinoVersion <> RV.v1100 And RhinoVersion <> RV.v1150 And RhinoVersion <> RV.v1350 And SawEyeIN() Then
            TurnOnOutput(ROLL_S_IN)
            TurnOffOutput(ROLL_S_OUT)
            TurnOffOutput(ROLL_F_OUT)
            TurnOffOutput(ROLL_F_IN)
            TurnOffOutput(TENSION_ROLLER_IN)
            Exit Sub
        End If

        ' The fab-out stage is skipped entirely for RV.v1400.
        If FabRun.CurrentPartLength <> 0 And SawToHFabOut <> 0 And RhinoVersion <> RV.v1400 Then
            If SMPosition(mPusher) - FabRun.CurrentPartLength < SawToHFabOut Then
                TurnOnOutput(ROLL_F_OUT)
                TurnOffOutput(ROLL_F_IN)
                TurnOffOutput(TENSION_ROLLER_IN)
            End If
        ElseIf RhinoVersion <> RV.v1100 And RhinoVersion <> RV.v1150 And RhinoVersion <> RV.v1350 And SawEyeIN() And RhinoVersion <> RV.v1400 Then
            TurnOnOutput(ROLL_F_OUT)
            TurnOffOutput(ROLL_F_IN)
            TurnOffOutput(TENSION_ROLLER_IN)
        End If

        Exit Sub

Err_Handler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
        Resume Next
    End Sub

    ''' <summary>
    ''' Closes every clamp the part spans and never releases one. A clamp counts as spanned when the
    ''' pusher is beyond it and the trailing edge is short of the stage limit. Checking stops at the
    ''' first stage whose limit the trailing edge has reached.
    ''' </summary>
    Public Sub ClampAsManyAsPossible()

        On Error GoTo Err_Handler

        Dim HFabOutClampingAngleValue As Single
        Dim SawToHFabOutClampingAngle As Single

        ' RV.v145 uses only the tension rollers and never reaches the clamp stages below.
        If RhinoVersion = RV.v145 Then
            If FabRun.CurrentPartLength <> 0 And SawToTensionRollerOut <> 0 And RhinoVersion <> RV.v1400 Then
                ' Example: pusher at 50, length 45, out roller at 8 and in roller at 12 give a
                ' trailing edge of 5. Both rollers are behind the pusher, so both close.
                If SMPosition(mPusher) - FabRun.CurrentPartLength < SawToTensionRollerOut Then
                    If SMPosition(mPusher) > SawToTensionRollerOut Then TurnOnOutput(TENSION_ROLLER_OUT)
                    If SMPosition(mPusher) > SawToTensionRollerIn Then TurnOnOutput(TENSION_ROLLER_IN)
                    Exit Sub
                End If
            End If
            If FabRun.CurrentPartLength <> 0 And SawToTensionRollerIn <> 0 And RhinoVersion <> RV.v1400 Then
                If SMPosition(mPusher) - FabRun.CurrentPartLength < SawToTensionRollerIn Then
                    If SMPosition(mPusher) > SawToTensionRollerIn Then
                        TurnOnOutput(TENSION_ROLLER_IN)
                        Exit Sub
                    End If
                End If
            End If
            Exit Sub
        End If

        If FabRun.CurrentPartLength <> 0 And SawToHSawOut <> 0 Then
            If SawToBlackSawOut <> 0 And SawHClampAngle <> (Math.PI / 2) And SawHClampAngle <> 0 Then
                SawToHFabOutClampingAngle = Math.Abs((SawToHSawOut - SawToBlackSawOut) / Tan(SawHClampAngle))
                HFabOutClampingAngleValue = CSng(SawToBlackSawOut + (SawToHSawOut - SawToBlackSawOut) + (Tan(SawHClampAngle) * (SawToHFabOutClampingAngle - FabRun.PartDepth)))
                If SMPosition(mPusher) - FabRun.CurrentPartLength < HFabOutClampingAngleValue Then
                    TurnOnOutput(ROLL_S_OUT)
                    If SMPosition(mPusher) > SawToHSawIn Then TurnOnOutput(ROLL_S_IN)
                    ' An output number of -1 marks a clamp that is not fitted, so it is skipped.
                    If ROLL_F_OUT <> -1 Then If SMPosition(mPusher) > SawToHFabOut Then TurnOnOutput(ROLL_F_OUT)
                    If ROLL_F_IN <> -1 Then If SMPosition(mPusher) > SawToHFabIn Then TurnOnOutput(ROLL_F_IN)
                    Exit Sub
                End If
            ElseIf SMPosition(mPusher) - FabRun.CurrentPartLength < SawToHSawOut Then
                TurnOnOutput(ROLL_S_OUT)
                If SMPosition(mPusher) > SawToHSawIn Then TurnOnOutput(ROLL_S_IN)
                If ROLL_F_OUT <> -1 Then If SMPosition(mPusher) > SawToHFabOut Then TurnOnOutput(ROLL_F_OUT)
                If ROLL_F_IN <> -1 Then If SMPosition(mPusher) > SawToHFabIn Then TurnOnOutput(ROLL_F_IN)
                Exit Sub
            End If
        ElseIf RhinoVersion <> RV.v1100 And RhinoVersion <> RV.v1150 And RhinoVersion <> RV.v1350 And SawEyeOUT() Then
            TurnOnOutput(ROLL_S_OUT)
            If SMPosition(mPusher) > SawToHSawIn Then TurnOnOutput(ROLL_S_IN)
            If ROLL_F_OUT <> -1 Then If SMPosition(mPusher) > SawToHFabOut Then TurnOnOutput(ROLL_F_OUT)
            If ROLL_F_IN <> -1 Then If SMPosition(mPusher) > SawToHFabIn Then TurnOnOutput(ROLL_F_IN)
            Exit Sub
        End If

        If FabRun.CurrentPartLength <> 0 And SawToHSawIn <> 0 Then
            If SawToBlackSawIn <> 0 And SawHClampAngle <> (Math.PI / 2) And SawHClampAngle <> 0 Then
                SawToHFabOutClampingAngle = (SawToHSawIn - SawToBlackSawIn) / (Tan(SawHClampAngle))
                HFabOutClampingAngleValue = CSng(SawToHSawIn - SawToBlackSawIn - (Tan(SawHClampAngle) * (SawToHFabOutClampingAngle - FabRun.PartDepth)))
                ' If the edge has not reached the limit, the routine still returns at the Exit Sub
                ' below without trying the fab stage.
                If SMPosition(mPusher) - FabRun.CurrentPartLength < HFabOutClampingAngleValue Then
                    If SMPosition(mPusher) > SawToHSawIn Then TurnOnOutput(ROLL_S_IN)
                    If ROLL_F_OUT <> -1 Then If SMPosition(mPusher) > SawToHFabOut Then TurnOnOutput(ROLL_F_OUT)
                    If ROLL_F_IN <> -1 Then If SMPosition(mPusher) > SawToHFabIn Then TurnOnOutput(ROLL_F_IN)
                End If
                Exit Sub
            ElseIf SMPosition(mPusher) - FabRun.CurrentPartLength < SawToHSawIn Then
                If SMPosition(mPusher) > SawToHSawIn Then TurnOnOutput(ROLL_S_IN)
                If SMPosition(mPusher) > SawToHFabOut Then TurnOnOutput(ROLL_F_OUT)
                If SMPosition(mPusher) > SawToHFabIn Then TurnOnOutput(ROLL_F_IN)
                Exit Sub
            End If
        ElseIf RhinoVersion <> RV.v1100 And RhinoVersion <> RV.v1150 And RhinoVersion <> RV.v145 And RhinoVersion <> RV.v1350 And SawEyeIN() Then
            If SMPosition(mPusher) > SawToHSawIn Then TurnOnOutput(ROLL_S_IN)
            If ROLL_F_OUT <> -1 Then If SMPosition(mPusher) > SawToHFabOut Then TurnOnOutput(ROLL_F_OUT)
            If ROLL_F_IN <> -1 Then If SMPosition(mPusher) > SawToHFabIn Then TurnOnOutput(ROLL_F_IN)
            Exit Sub
        End If

        If FabRun.CurrentPartLength <> 0 And SawToHFabOut <> 0 And RhinoVersion <> RV.v1400 Then
            If SMPosition(mPusher) - FabRun.CurrentPartLength < SawToHFabOut Then
                If SMPosition(mPusher) > SawToHFabOut Then TurnOnOutput(ROLL_F_OUT)
                If SMPosition(mPusher) > SawToHFabIn Then TurnOnOutput(ROLL_F_IN)
                Exit Sub
            End If
        ElseIf RhinoVersion <> RV.v1100 And RhinoVersion <> RV.v1150 And RhinoVersion <> RV.v1350 And SawEyeIN() And RhinoVersion <> RV.v1400 Then
            If ROLL_F_OUT <> -1 Then If SMPosition(mPusher) > SawToHFabOut Then TurnOnOutput(ROLL_F_OUT)
            If ROLL_F_IN <> -1 Then
                If SMPosition(mPusher) > SawToHFabIn Then
                    TurnOnOutput(ROLL_F_IN)
                    Exit Sub
                End If
            End If
        End If

        Exit Sub

Err_Handler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns True once the halt has been seen by every running fab, or False after an error.
    ''' SystemHalt is set True repeatedly until each running fab's status reads "SYSTEM HALT". The
    ''' status must change elsewhere for each loop to end. The fabs are waited on in the order top,
    ''' front, bottom, back.
    ''' </summary>
    Public Function ResetSystemHalt()

        On Error GoTo Err_Handler

        If bTopRunning Then
            While TopFabStatus <> "SYSTEM HALT"
                SystemHalt = True
            End While
        End If

        If bFrontRunning Then
            While FrontFabStatus <> "SYSTEM HALT"
                SystemHalt = True
            End While
        End If

        If bBottomRunning Then
            While BottomFabStatus <> "SYSTEM HALT"
                SystemHalt = True
            End While
        End If

        If bBackRunning Then
            While BackFabStatus <> "SYSTEM HALT"
                SystemHalt = True
            End While
        End If

        ' Cleared only after all running fabs have acknowledged, so none resumes early.
        SystemHalt = False

        Return True

Err_Handler:
        ' On an error SystemHalt keeps whatever value it had.
        SafelyDisplayError(Err.Description, "")
        Return False
        Resume
        Resume Next

    End Function

End Module
