' Runs the bevel saw, the pneumatic saw and notcher outputs, the drill heads and the pusher
' through the YasControl1 and YasControlSigma7 controller objects. These routines share module
' state, above all SystemHalt, Stop_Button(0), SMStop(0) and the completed result holder, and most
' of them stop early when a stop flag is set. RunBevelSaw spins up the bevel drive and waits for
' it to reach speed. It then gets its plunge depth from GetBevelStrokePos, which builds the
' height-to-stroke table with BuildBevelStrokeTable on first use. ParkDrills pulls drill axes back
' to just above their minimum, EjectMaterial and LoadMaterial jog the pusher until the out-eye
' changes state, and the READ_CUT routines move the pusher before pulsing a saw output.
Imports DorreNo
Imports System.Reflection
Partial Module YASKAWA

    ''' <summary>
    ''' Members take the values 0 to 12 in the order declared, starting with vob_AxisEnabled at 0.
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
    ''' Parks each drill axis 0.125 above its MinDim. Location is upper-cased, so the match ignores
    ''' case; an empty Location parks every head, and an unknown name moves nothing.
    ''' </summary>
    Public Sub ParkDrills(Optional ByVal Location As String = "")
        On Error GoTo ErrorHandler
JumpFromError:
        ' A halt left over from earlier is cleared, so only a halt raised during the first moves
        ' of the default sequence ends it at the check further down.
        If SystemHalt = True Then SystemHalt = False

        If bHasDrills = False Then Exit Sub
        Select Case Location.ToUpper
            Case "TOP"
                SMMove(MinDim(mTZ) + 0.125, mTZ)
                SMMove(MinDim(mTX) + 0.125, mTX)
            Case "FRONT"
                SMMove(MinDim(mFX) + 0.125, mFX)
                SMMove(MinDim(mFZ) + 0.125, mFZ)
            Case "BOTTOM"
                SMMove(MinDim(mBZ) + 0.125, mBZ)
                SMMove(MinDim(mBX) + 0.125, mBX)
            Case "BACK"
                ' A value of -1 in mBackX marks a machine with no back head, and its moves are
                ' skipped.
                If mBackX <> -1 Then
                    SMMove(MinDim(mBackX) + 0.125, mBackX)
                    SMMove(MinDim(mBackZ) + 0.125, mBackZ)

                End If
            Case "TOPANDBOTTOM"
                ' Top and bottom heads are moved as pairs, with both Z axes going first and both X
                ' axes after.
                SMDualMove(mTZ, MinDim(mTZ) + 0.125, mBZ, MinDim(mBZ) + 0.125)
                SMDualMove(mTX, MinDim(mTX) + 0.125, mBX, MinDim(mBX) + 0.125)
            Case "FRONTANDBACK"
                If mBackX <> -1 Then
                    SMDualMove(mFX, MinDim(mFX) + 0.125, mBackX, MinDim(mBackX) + 0.125)
                    SMDualMove(mFZ, MinDim(mFZ) + 0.125, mBackZ, MinDim(mBackZ) + 0.125)
                Else
                    SMMove(MinDim(mFX) + 0.125, mFX)
                    SMMove(MinDim(mFZ) + 0.125, mFZ)
                End If
            ' Park-all order: the front and back X axes first, then a stop check, then both Z axes
            ' of top and bottom, then the remaining axes one at a time.
            Case ""


                ' When there is no back head, only front X is moved in this first step.
                If mBackX <> -1 Then
                    SMDualMove(mBackX, MinDim(mBackX) + 0.125, mFX, MinDim(mFX) + 0.125)
                Else
                    SMMove(MinDim(mFX) + 0.125, mFX)
                End If
                If Stop_Button(0) Then Exit Sub
                If SystemHalt Then Exit Sub
                SMDualMove(mTZ, MinDim(mTZ) + 0.125, mBZ, MinDim(mBZ) + 0.125)
                ' Back Z is moved only when it exists (not -1).
                If mBackZ <> -1 Then
                    Y_UnattendedMove(mBackZ, MinDim(mBackZ) + 0.125)
                End If

                Y_UnattendedMove(mTX, MinDim(mTX) + 0.125)


                Y_UnattendedMove(mBX, MinDim(mBX) + 0.125)

                Y_UnattendedMove(mFZ, MinDim(mFZ) + 0.125)
            Case Else
        End Select
JumpFromParkDrills:
        Exit Sub
' Errors are shown to the operator, and the routine then exits with no further moves.
ErrorHandler:
        Call SafelyDisplayError(Err.Description)
        Resume JumpFromParkDrills
    End Sub
    ''' <summary>
    ''' Maps a motor number to the head name that ParkDrills accepts, and returns an empty string
    ''' for any other motor. Select Case takes the first branch that matches, so if two heads share
    ''' a number, the earlier head name wins.
    ''' </summary>
    Public Function GetDrillLocation(ByVal Motor As Integer) As String
        On Error GoTo Error_
JumpFromError:

        Select Case Motor
            Case mTX, mTY, mTZ
                Return "TOP"
            Case mFX, mFY, mFZ
                Return "FRONT"
            Case mBX, mBY, mBZ
                Return "BOTTOM"
            Case mBackX, mBackY, mBackZ
                Return "BACK"

            Case Else
        End Select

        Return ""
JumpFromGetDrillLocation:
        Exit Function
Error_:
        Call SafelyDisplayError(Err.Description)
        Resume JumpFromGetDrillLocation
    End Function
    ''' <summary>
    ''' Masks bit value 4 of the axis IO block and divides by 4 to give 0 or 1. For example, a block
    ''' of 13 gives 13 And 4 = 4, which yields 1.
    ''' </summary>
    Public Function YAS_CONTINUE(ByVal Motor As Integer) As Integer
        Return (YasControl1.xReadIOBlock(Motor) And 4) / 4
    End Function
    ''' <summary>
    ''' Returns the bit with value 8 of the IO block as 0 or 1.
    ''' </summary>
    Public Function YAS_CONVEY_CONTINUE(ByVal Motor As Integer) As Integer
        Return (YasControl1.xReadIOBlock(Motor) And 8) / 8
    End Function
    ''' <summary>
    ''' Returns the bit with value 32 of the IO block as 0 or 1.
    ''' </summary>
    Public Function YAS_CONVEY_ROLLER(ByVal Motor As Integer) As Integer
        Return (YasControl1.xReadIOBlock(Motor) And 32) / 32
    End Function
    Public Sub SleepThreads()

    End Sub
    ''' <summary>
    ''' Writes the accumulated path queue text to a time-stamped file in the application folder,
    ''' then empties the buffer.
    ''' </summary>
    Public Sub PathQueueLog()

        Dim ts As String
        ts = Now.ToString
        ' Slashes and colons cannot appear in a Windows file name, so slashes become dashes and
        ' colons become a look-alike character.
        ts = ts.Replace("/", "-")
        ts = ts.Replace(":", "꞉")
        System.IO.File.WriteAllText(GetAppPath() & "\pathqueuelog-" & ts & ".txt", sbPathQueueLog.ToString)
        ' The buffer is cleared only after a successful write. A failed write throws out of this
        ' routine and leaves the text in place.
        sbPathQueueLog.Clear()
    End Sub
    Public Sub DiagnosticLog()
    End Sub
    Public Sub DrillVelocityLog()
    End Sub
    Public Sub PauseLog()
    End Sub
    ''' <summary>
    ''' On Sigma7 hardware it reads Modbus register 120 and formats the first digit as the major
    ''' part and the rest as the minor part: 123 gives "v1.23" and 5 gives "v5.". Other hardware
    ''' returns "".
    ''' </summary>
    Public Function GetOnboardVersion() As String
        Dim OnboardVersion As Integer
        On Error GoTo ErrorHandler
        If bIsSigma7 Then
            OnboardVersion = YasControlSigma7.xModbusReadInteger(120, 1)
        Else
            Return ""
        End If
        Return "v" & CStr(CStr(OnboardVersion)(0)) & "." & CStr(OnboardVersion).Substring(1)
JumpFromGetOnboardVersion:
        Exit Function
' After an error the message is shown, and the function leaves through Exit Function with the
' default Nothing.
ErrorHandler:
        Call SafelyDisplayError(Err.Description)
        Resume JumpFromGetOnboardVersion
        Return ""
    End Function
    ''' <summary>
    ''' Kills every running process named dllhost.
    ''' </summary>
    Public Sub KillDLLs()
        On Error GoTo Error_
JumpFromError:
        Dim dllhost As Process() = Process.GetProcessesByName("dllhost")
        If dllhost.Count > 0 Then
            For i As Integer = 0 To dllhost.Count - 1
                dllhost(i).Kill()
            Next
        End If
JumpFromKillDLLs:
        Exit Sub
' Resume Next skips a Kill that fails, for example on a process that has already exited, and the
' loop carries on with the rest.
Error_:
        Resume Next
    End Sub
    ''' <summary>
    ''' Sets the main encoder origin and then the auxiliary encoder origin to the same point. Each
    ''' trigger is raised, held for 0.25 s and dropped, so it is low again for the next call. A
    ''' motor of -1 returns False without writing anything. The result reflects only the last
    ''' trigger write.
    ''' </summary>
    Public Function YasSetOrigin(Motor As Long, ByVal OriginSetPoint As Double) As Boolean
        On Error GoTo ErrorHandler
        If Motor = -1 Then Exit Function

        completed = YasControlSigma7.xWriteMotionSetOrigin(Motor, CSng(OriginSetPoint))
        completed = YasControlSigma7.xWriteMotionTriggerSetOrigin(Motor, True)
        Wait(0.25)
        completed = YasControlSigma7.xWriteMotionTriggerSetOrigin(Motor, False)

        completed = YasControlSigma7.xWriteMotionSetAuxEncoderOrigin(Motor, CSng(OriginSetPoint))
        completed = YasControlSigma7.xWriteMotionTriggerSetAuxEncoderOrigin(Motor, True)
        Wait(0.25)
        completed = YasControlSigma7.xWriteMotionTriggerSetAuxEncoderOrigin(Motor, False)
        Return completed
JumpFromYasSetOrigin:
        Exit Function
ErrorHandler:
        Call SafelyDisplayError(Err.Description)
        Resume JumpFromYasSetOrigin
    End Function
    Public Function YasReadOnBoardVersion()
        On Error GoTo ErrorHandler
        Return YasControlSigma7.xReadMotionOnboardVersion
JumpFromYasReadOnBoardVersion:
        Exit Function
ErrorHandler:
        Call SafelyDisplayError(Err.Description)
        Resume JumpFromYasReadOnBoardVersion
    End Function
    ''' <summary>
    ''' State goes straight to the trigger, so the caller has to raise it and then lower it again.
    ''' </summary>
    Public Function YasResetAbsEncoder(Motor As Long, State As Boolean)
        On Error GoTo ErrorHandler
        completed = YasControlSigma7.xWriteMotionTriggerResetAbsEncoder(Motor, State)
        Return completed
JumpFromYasResetAbsEncoder:
        Exit Function
ErrorHandler:
        Call SafelyDisplayError(Err.Description)
        Resume JumpFromYasResetAbsEncoder
    End Function

    Public Function YasWriteEstopBackupPosition(Motor As Long, Position As Double)
        On Error GoTo ErrorHandler
        completed = YasControlSigma7.xWriteMotionSetEstopMoveBackPosition(Motor, Position)
        Return completed
JumpFromYasWriteEstopBackupPosition:
        Exit Function
ErrorHandler:
        Call SafelyDisplayError(Err.Description)
        Resume JumpFromYasWriteEstopBackupPosition
    End Function
    ''' <summary>
    ''' Runs one bevel cut. The bevel drive is started if it is stopped, and the routine waits until
    ''' the drive reaches RPM. It then moves to a pre-bevel point, plunges to the computed stroke at
    ''' BevelFeed, and optionally swings the bevel for trims. Finally it retracts and turns off the
    ''' cut outputs. Demo mode returns True with no motion.
    ''' </summary>
    Public Function RunBevelSaw(Optional ByVal TorqueLimit As Double = 300, Optional ByVal StrokePosition As Double = 20, _
               Optional ByVal RPM As Double = 3000, Optional ByVal RetractPosition As Single = 0.65, Optional ByVal BevelFeed As Single = 0.75, _
               Optional ByVal Oil As Boolean = True, Optional ByVal Angle As Double = 45, Optional ByVal isTrim As Boolean = False) As Boolean
        On Error GoTo ErrorHandler
JumpFromError:

        If Demo Then Return True
        If bTurnOffDrillsWhenCutting Then AllDrillsOff()
        If Stop_Button(0) Then Return False

        ' Clamps are reset and the halt is cleared before a new start, including a restart reached
        ' through GoTo JumpFromError.
        If SystemHalt = True Then
            ResetClamps()
            SystemHalt = False
        End If

        ' The saw motor jog is stopped, and the stroke axis is parked 0.125 above its minimum
        ' before the bevel drive is touched.
        YasTriggerJog(SAW_MOTOR, False)
        SMMove(MinDim(mStroke) + 0.125, mStroke)
        If Oil Then TurnOnOutput(OIL_Bevel)
        YasSetTorque(mBevelDrive, TorqueLimit)
        ' The drive is started only when its speed is below 0.05 and this is not a test run. It is
        ' jogged at 0, held for 0.25 s and then jogged at RPM/60; 3000 RPM gives 50.
        If Math.Abs(YasReadVelocity(mBevelDrive)) < 0.05 And bTestRun = False Then
            YasServoON(mBevelDrive, True)
            SMJog(mBevelDrive, 0)
            Wait(0.25)
            SMJog(mBevelDrive, RPM / 60.0)

        End If
        If BevelFeed = 0 Then BevelFeed = 0.75
        If dDustSawTime > 0 Or RhinoVersion = RV.v1350 Then TurnOnOutput(DUST_MITER)
        TurnOnOutput(DUST)
        TurnOnOutput(DUST_BEVEL)
        TurnOnOutput(YELLOW_LIGHT)
        If Oil Then TurnOnOutput(OIL_Bevel)

        Dim PreBevelPos As Single = MaxDim(mBevelStroke) - 0.1
        ' Approach clearance depends on part depth: 10 below a depth of 1, 6 from 1 up to 6, and
        ' the depth itself from 6 upward. With a ToolIndex of 20, a BevelDia of 8, a PreSawOffset
        ' of 0 and a depth of 3, the result is 20 - 4 - 6 = 10.
        If FabRun.PartDepth < 1 Then
            PreBevelPosition = ToolIndex(mBevelStroke) - BevelDia / 2 - 10 - PreSawOffset
        ElseIf FabRun.PartDepth >= 1 And FabRun.PartDepth < 6 Then
            PreBevelPosition = ToolIndex(mBevelStroke) - BevelDia / 2 - 6 - PreSawOffset
        Else
            PreBevelPosition = ToolIndex(mBevelStroke) - BevelDia / 2 - FabRun.PartDepth - PreSawOffset
        End If

        ' The computed pre-bevel point replaces the RetractPosition argument and is used for both
        ' the approach and the final retract.
        RetractPosition = PreBevelPosition
        SMMove(RetractPosition, mBevelStroke)
        If Stop_Button(0) Then Return False
        ' A halt restarts the whole sequence from JumpFromError.
        If SystemHalt Then GoTo JumpFromError
RetryDrive:
        Dim iRetries = 0
        ' Polls every 0.25 s until the drive speed is within 1 of RPM/60. After more than 20 polls
        ' the operator is asked: yes restarts the sequence, and no closes the option form and
        ' returns False.
        While Math.Abs(YasReadVelocity(mBevelDrive) - (RPM / 60.0)) > 1
            If iRetries > 20 Then
                If EstopRetry("MITER SAW DRIVE TIME OUT, WOULD YOU LIKE TO TRY AGAIN?") Then
                    GoTo JumpFromError
                Else

                    If frmOPTMSG IsNot Nothing Then
                        frmOPTMSG.Dispose()
                        frmOPTMSG = Nothing
                    End If

                    Return False
                End If
            Else
                Wait(0.25)
                iRetries += 1
            End If

        End While
        ' A zero feed was already turned into 0.75 above, so this check catches negative feeds and
        ' feeds over 3 and sets them to 1.
        If BevelFeed <= 0 Or BevelFeed > 3 Then

            BevelFeed = 1
        End If

        ' When the part height is known, the stroke comes from the current bevel angle and the
        ' height. Otherwise the StrokePosition argument is used.
        If FabRun.PartHeight > 0.1 Then
            StrokePosition = GetBevelStrokePos(SMPosition(mBevel, False), FabRun.PartHeight)
        End If

        ' The stroke is capped at ToolIndex. A stroke more than 6 below ToolIndex is reset to
        ' ToolIndex rather than to that limit; with a ToolIndex of 20, a stroke of 13 becomes 20.
        If StrokePosition > ToolIndex(mBevelStroke) Then
            StrokePosition = ToolIndex(mBevelStroke)
        End If
        If StrokePosition < ToolIndex(mBevelStroke) - 6 Then
            StrokePosition = ToolIndex(mBevelStroke)
        End If
        SMMove(StrokePosition, mBevelStroke, False, False, BevelFeed)
        If Stop_Button(0) Then Return False
        If SystemHalt Then GoTo JumpFromError

       
TrimMoveLabel:
        ' Angle_ is read before any swing, so every swing below returns the bevel to where it
        ' started. Each swing first retracts the stroke to 10.9.
        Dim _Retract As Double = 10.9
        Dim Angle_ As Double = YasReadPosition(mBevel)
        ' Trim swing: below 65 the bevel goes out to 65 and back, and from 65 up to 85 it goes 5
        ' further and back.
        If isTrim AndAlso YasReadPosition(mBevel) < 65 Then
            SMMove(_Retract, mBevelStroke)
            SMMove(65, mBevel)
            SMMove(Angle_, mBevel)
        ElseIf isTrim AndAlso YasReadPosition(mBevel) >= 65 And YasReadPosition(mBevel) < 85 Then
            SMMove(_Retract, mBevelStroke)
            SMMove(Angle_ + 5, mBevel)
            SMMove(Angle_, mBevel)
        End If

        ' When MASTER_POSITION(0) is below 3, angles above 295 pass through 295, and angles above
        ' 275 up to 295 step back 5 and then return.
        If MASTER_POSITION(0) < 3 Then
            If Angle_ > 295 Then
                SMMove(_Retract, mBevelStroke)
                SMMove(295, mBevel)
                SMMove(Angle_, mBevel)
            ElseIf Angle_ <= 295 AndAlso Angle_ > 275 Then
                SMMove(_Retract, mBevelStroke)
                SMMove(Angle_ - 5, mBevel)
                SMMove(Angle_, mBevel)
            End If
        End If

        ' The retract runs at a feed of 12, much faster than the plunge feed.
        SMMove(RetractPosition, mBevelStroke, False, False, 12)
        If Stop_Button(0) Then Return False
        If SystemHalt Then
            ResetClamps()
            SystemHalt = False
        End If
        ' DUST is left on. swDustSaw is restarted so that it times from the end of this cut, which
        ' the dDustSawTime check at the start of the next cut relies on.
        TurnOffOutput(DUST_MITER)
        TurnOffOutput(DUST_BEVEL)
        TurnOffOutput(OIL_Bevel)
        TurnOffOutput(YELLOW_LIGHT)
        swDustSaw.Restart()
        Return True
JumpFromRunBevelSaw:
        Exit Function
' On error only DUST, OIL_SAW and the oilers are stopped before the message is shown, and the
' function returns False with no Resume.
ErrorHandler:
        TurnOffOutput(DUST)
        TurnOffOutput(OIL_SAW)
        StopAllOilers()
        Call SafelyDisplayError(Err.Description)
        Return False
    End Function
    Public Function GetBevelRPM() As Double
        On Error GoTo Error_

JumpFromError:


JumpFromGetBevelRpm:
        Exit Function
Error_:
        Call SafelyDisplayError(Err.Description)
        Return 0
        Resume JumpFromGetBevelRpm
    End Function
    ''' <summary>
    ''' Converts an operator angle into a bevel axis target: 180 and 360 are kept as given, other
    ''' angles above 90 get 180 added (135 becomes 315), and angles up to 90 are used unchanged. The
    ''' move runs at Vel(mBevel), and the function returns True unless the move throws.
    ''' </summary>
    Public Function SMBevelAngleMove(ByVal TargetPosition As Double) As Boolean
        On Error GoTo ErrorHandler
JumpFromError:
        Dim CurrentPosition = YasReadPosition(mBevel)
        If TargetPosition = 180 Or TargetPosition = 360 Then
            TargetPosition = TargetPosition
        ElseIf TargetPosition > 90 Then
            TargetPosition += 180
        End If

        SMVelMove(TargetPosition, mBevel, Vel(mBevel))
        Return True
JumpFromMove:
        Exit Function
ErrorHandler:
        Call SafelyDisplayError(Err.Description)
        Return False
        Resume JumpFromMove
    End Function

    Public Function TurnOnMiterSaw() As Object
        On Error GoTo ErrorHandler
JumpFromError:



JumpFromWaitForDrive:
        Exit Function
ErrorHandler:
        Call SafelyDisplayError(Err.Description)
        Resume JumpFromWaitForDrive
    End Function
    ''' <summary>
    ''' Fills dvBevelStroke with six rows for part heights 0.5 to 3 in steps of 0.5.
    ''' GetBevelStrokePos depends on the heights being ascending and 0.5 apart.
    ''' </summary>
    Public Sub BuildBevelStrokeTable()
        On Error GoTo ErrorHandler
JumpFromError:
        dvBevelStroke = CreateDataView("PartHeight,StrokeIndex90,StrokeIndex40", "D,D,D")
        With dvBevelStroke.AddNew
            .Item("PartHeight") = 0.5
            .Item("StrokeIndex90") = 5
            .Item("StrokeIndex40") = 6
            .EndEdit()
        End With
        With dvBevelStroke.AddNew
            .Item("PartHeight") = 1
            .Item("StrokeIndex90") = 4.5
            .Item("StrokeIndex40") = 5.5
            .EndEdit()
        End With
        With dvBevelStroke.AddNew
            .Item("PartHeight") = 1.5
            .Item("StrokeIndex90") = 4
            .Item("StrokeIndex40") = 4.8
            .EndEdit()
        End With
        With dvBevelStroke.AddNew
            .Item("PartHeight") = 2
            .Item("StrokeIndex90") = 3.2
            .Item("StrokeIndex40") = 3.9
            .EndEdit()
        End With
        With dvBevelStroke.AddNew
            .Item("PartHeight") = 2.5
            .Item("StrokeIndex90") = 1.9
            .Item("StrokeIndex40") = 2.4
            .EndEdit()
        End With
        With dvBevelStroke.AddNew
            .Item("PartHeight") = 3
            .Item("StrokeIndex90") = 0
            .Item("StrokeIndex40") = 0
            .EndEdit()
        End With

JumpFromBuildBevelStrokeTable:
        Exit Sub
ErrorHandler:
        Call SafelyDisplayError(Err.Description)
        Resume JumpFromBuildBevelStrokeTable
    End Sub
    ''' <summary>
    ''' Returns the bevel stroke target as ToolIndex minus an offset. The table is built on the
    ''' first call.
    ''' </summary>
    Public Function GetBevelStrokePos(ByVal Angle As Double, ByVal PartHeight As Double)
        On Error GoTo ErrorHandler
JumpFromError:
        If dvBevelStroke Is Nothing = True Then
            BuildBevelStrokeTable()
        End If
        Dim Index As Integer
        Dim Pos As Double
        Dim LowerPos As Double
        Dim LowerDiff As Double

        ' SMBevelAngleMove adds half a turn to targets above 90, so 315 is taken back to 135 first.
        ' Angles past 90 are then folded onto their mirror, so 135 is treated as 45.
        If Angle > 180 Then Angle -= 180
        If Angle > 90 Then Angle = 180 - Angle
        ' Parts 3 or taller, and angles of 40 or less after folding, get the full ToolIndex.
        If PartHeight >= 3 Then Return ToolIndex(mBevelStroke)
        If Angle <= 40 Then Return ToolIndex(mBevelStroke)

        Dim AngleDiff As Double
        ' Thin parts use a straight formula: offset = 6 - (Angle - 40)/50. At 65 degrees this
        ' gives 6 - 0.5 = 5.5, so the result is ToolIndex - 5.5.
        If PartHeight <= 0.5 Then
            AngleDiff = (Angle - 40) / 50
            Return (ToolIndex(mBevelStroke) - (6 - AngleDiff))
        End If
        ' Finds the first row whose height is at least PartHeight. Heights of 0.5 or less have
        ' already returned, so Index is at least 1 and Index - 1 is a valid row.
        For i As Integer = 0 To dvBevelStroke.Count - 1
            If PartHeight <= dvBevelStroke(i)("PartHeight") Then
                Index = i
                Exit For
            End If
        Next

        ' Interpolates linearly between the bracketing rows of the StrokeIndex90 column. For a
        ' height of 1.25: Index is 2, LowerDiff is 4.5 - 4 = 0.5, the step is (0.25/0.5) x 0.5 =
        ' 0.25, and the result is ToolIndex - 4.25.
        LowerDiff = dvBevelStroke.Item(Index - 1)("StrokeIndex90") - dvBevelStroke.Item(Index)("StrokeIndex90")

        AngleDiff = ((PartHeight - dvBevelStroke.Item(Index - 1)("PartHeight")) / 0.5) * LowerDiff
        LowerPos = dvBevelStroke.Item(Index - 1)("StrokeIndex90") - AngleDiff
        Pos = (ToolIndex(mBevelStroke) - LowerPos)


        Return Pos


JumpFromGetBevelStrokePos:
        Exit Function
ErrorHandler:
        Call SafelyDisplayError(Err.Description)
        Resume JumpFromGetBevelStrokePos
    End Function
    ''' <summary>
    ''' Unless skip_eye_check is set, it waits until the operator answers "Yes", and an answer of
    ''' "NO" sets the stop flag. If the out-eye sees material, the pusher jogs at 10 in its axis
    ''' direction until the eye clears. The function returns True only when no stop or halt is set,
    ''' and otherwise returns the default False.
    ''' </summary>
    Public Function EjectMaterial(Optional skip_eye_check As Boolean = False) As Boolean

        If skip_eye_check = False Then
            SetOptMsg("INSERT MATERIAL")
            Do While ReturnKeyStr <> "Yes"


                If ReturnKeyStr = "NO" Then
                    Stop_Button(0) = True
                    GoTo JumpFromEjectMat
                End If
                If Stop_Button(0) Then GoTo JumpFromEjectMat
                If SMStop(0) Then GoTo JumpFromEjectMat
                Wait(0.25)
            Loop
            close_frmoptmsg()
        End If

        If ReadEyeOUT() = True Then
            SetOptMsg("EJECTING MATERIAL UNDER ROLLER")
            If ReadEyeIN() = False Then
                SMJog(mPusher, 10 * AXIS_DIR(mPusher))
            Else
                SMJog(mPusher, 10 * AXIS_DIR(mPusher))
            End If

            ' Polls the out-eye every 0.05 s, and leaves on SMStop, on a stop or on a halt.
            Do While ReadEyeOUT() = True

                Wait(0.05)
                If SMStop(0) Then GoTo JumpFromEjectMat
                If Stop_Button(0) Or SystemHalt Then GoTo JumpFromEjectMat
            Loop
        End If
' Every path ends here: the prompt is closed and the pusher jog is stopped, with 0.5 s pauses on
' either side.
JumpFromEjectMat:
        close_frmoptmsg()
        Wait(0.5)
        completed = YasTriggerJog(mPusher, False)
        Wait(0.5)
        If Stop_Button(0) Or SystemHalt Then

        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Jogs the pusher at 3 until the out-eye sees material. The loop polls with no wait and leaves
    ''' on a stop or a halt. SMHalt is then always applied, and the result is True only when no stop
    ''' or halt is set.
    ''' </summary>
    Public Function LoadMaterial() As Boolean
        Dim result As Boolean = False
        If ReadEyeOUT() = False Then
            SMJog(mPusher, 3 * AXIS_DIR(mPusher))
            Do While ReadEyeOUT() = False

                If Stop_Button(0) Or SystemHalt Then Exit Do
            Loop
            completed = YasTriggerJog(mPusher, False)
        End If
        SMHalt(mPusher)

        If Stop_Button(0) Or SystemHalt Then
        Else
            result = True
        End If

        Return result

    End Function
    ''' <summary>
    ''' Pulses SAW_OUT for SawOutDelay and then waits 0.125 s. Nothing fires if SMStop, a stop or
    ''' FabCancel is set.
    ''' </summary>
    Public Sub FireSawOut()
        If SMStop(0) Then Exit Sub
        If Stop_Button(0) Then Exit Sub
        If FabCancel Then Exit Sub
        TurnOnOutput(SAW_OUT)
        Wait(SawOutDelay)
        TurnOffOutput(SAW_OUT)
        Wait(0.125)
    End Sub
    ''' <summary>
    ''' Pulses SAW_IN for SawInDelay under the same checks and settle time as FireSawOut.
    ''' </summary>
    Public Sub FireSawIn()
        If SMStop(0) Then Exit Sub
        If Stop_Button(0) Then Exit Sub
        If FabCancel Then Exit Sub
        TurnOnOutput(SAW_IN)
        Wait(SawInDelay)
        TurnOffOutput(SAW_IN)
        Wait(0.125)
    End Sub
    ''' <summary>
    ''' Pulses the notcher for NotchDelay. This routine checks only SMStop and the stop button, not
    ''' FabCancel.
    ''' </summary>
    Public Sub FireNotch()
        If SMStop(0) Then Exit Sub
        If Stop_Button(0) Then Exit Sub

        TurnOnOutput(NOTCHER_OUTPUT)
        Wait(NotchDelay)
        TurnOffOutput(NOTCHER_OUTPUT)
        Wait(0.1)
    End Sub
    ''' <summary>
    ''' Moves the pusher to Position and then pulses SAW_OUT. Because FireSawOut checks the stop
    ''' flags again, a stop raised during the move skips the pulse.
    ''' </summary>
    Public Sub READ_CUT2(ByVal Position As Single)
        If SMStop(0) Then Exit Sub
        If Stop_Button(0) Then Exit Sub
        SMMove(Position, mPusher)
        FireSawOut()
    End Sub
    ''' <summary>
    ''' Moves the pusher to Position and then pulses SAW_IN.
    ''' </summary>
    Public Sub READ_CUT1(ByVal Position As Single)
        If SMStop(0) Then Exit Sub
        If Stop_Button(0) Then Exit Sub
        SMMove(Position, mPusher)
        FireSawIn()
    End Sub
    ''' <summary>
    ''' Clears the home, jog, absolute, relative, torque and find-other-end triggers. It then writes
    ''' the motor scale ratio and the pusher encoder scale, whose numerator comes from
    ''' YasCalibration(mPusher) over 3618544. The non-Sigma7 branch writes the encoder scale to axis
    ''' 2 with the calibration negated. The Sigma7 branch uses a numerator of 140900 instead of
    ''' 140875 and also turns on pusher open-loop mode.
    ''' </summary>
    Public Sub SetNotcherCalibration(ByVal motor As Integer)
        If SMStop(0) Then Exit Sub
        If Stop_Button(0) Then Exit Sub

        If bIsSigma7 = False Then
            completed = YasControl1.xWriteMotionTriggerSetHome(motor, False)
            completed = YasTriggerJog(motor, False)
            completed = YasTriggerAbsoluteState(motor, False)
            completed = YasTriggerRelativeState(motor, False)
            completed = YasTriggerTorque(motor, False)
            completed = YasControl1.xWriteMotionTriggerFindOtherEnd(mPusher, False)
            Wait(0.25)
            completed = YasWriteScaleNumerator(motor, 140875)
            completed = YasWriteScaleDenominator(motor, 100000)
            completed = YasControl1.xWriteMotionScaleNumerator(2, -YasCalibration(mPusher))
            completed = YasControl1.xWriteMotionScaleDenominator(2, 3618544)
        Else

            completed = YasControlSigma7.xWriteMotionTriggerSetHome(motor, False)
            completed = YasTriggerJog(motor, False)
            completed = YasTriggerAbsoluteState(motor, False)
            completed = YasTriggerRelativeState(motor, False)
            completed = YasTriggerTorque(motor, False)
            completed = YasControlSigma7.xWriteMotionTriggerFindOtherEnd(mPusher, False)
            completed = YasControlSigma7.xWriteMotionSetPusherOpenLoop(mPusher, True)
            completed = YasWriteScaleNumerator(motor, 140900)
            completed = YasWriteScaleDenominator(motor, 100000)
            completed = YasControlSigma7.xWriteMotionScaleNumeratorEncoder(mPusher, YasCalibration(mPusher))
            completed = YasControlSigma7.xWriteMotionScaleDenominatorEncoder(motor, 3618544)
            Wait(0.25)

        End If
     End Sub
End Module
