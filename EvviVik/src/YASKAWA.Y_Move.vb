' Moves one servo axis to a target, either absolute or relative, through the Yaskawa drive calls,
' then watches position and velocity until motion ends and, for absolute moves, checks the result
' against the axis tolerance. Control passes through guard checks (stop, halt, demo, miter
' limits), a servo off/on cycle when the drive looks faulted, a zone adjustment of the target, and
' the Retry_move label where the triggers, position, acceleration and velocity are programmed.
' Stop_Button(0), SystemHalt, FabCancel and completed are shared flags that this routine both
' reads and writes.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input
Imports System.Runtime.InteropServices

Partial Module YASKAWA
#Region "y commands move"
    ''' <summary>
    ''' Motor -1 returns at once; a new_feed_rate of 0 means the axis default Vel(Motor) is used,
    ''' and unattend returns right after triggering, skipping monitoring and the final trigger
    ''' disable.
    ''' </summary>
    Public Sub Y_Move(ByVal Position As Single, ByVal Motor As Integer, Optional ByVal Relative As Boolean = False, Optional ByVal new_feed_rate As Single = 0.0F, Optional ByVal unattend As Boolean = False)
        'local viarables
        Dim drive_error As Boolean
        Dim reading As Single
        Dim old_reading As Single
        Dim retries As Short
        Dim Alarm_num As Integer
        Dim stopped As Boolean
        Dim Timed_Out As Boolean
        Dim Start_Time As Object
        Dim Time_Out As Object
        Dim distance_moved As Single
        Dim zone_offset As Single
        Dim pusher_pos As Single
        Dim start_clock As Single
        Dim Motor_Standing As Integer
        Dim HighLimit, LowLimit As Single
        Dim Offset As Single

        On Error GoTo Error_Handler
        If Motor = -1 Then
            Exit Sub
        End If
        drive_error = False
        ' If the stop flag is set but the pusher does not report stopped, the flag is cleared
        ' below so the guard checks that follow do not abort this move.
        If (Stop_Button(0) = True AndAlso SMStop(mPusher, False) = False) Then
            Motor_Standing = 1
        Else
            Motor_Standing = 0
        End If

        If Motor_Standing Then
            Stop_Button(0) = False
        End If

        If (Demo = True) Then
            Exit Sub
        End If

        If Stop_Button(0) = True Then Exit Sub
        If SMStop(0, False) Then Exit Sub
        If SystemHalt = True Then Exit Sub

        Offset = 0.0
        ' Offset comes from the target before zone adjustment and is subtracted only for absolute
        ' moves, e.g. Position 50 gives 0.41 - 0.002 = 0.408.
        Offset = 0.0082 * Position - 0.002
        If Motor = mMiter Then
            ' Only targets between the smaller and the larger limit pass.
            If MinDim(Motor) > MaxDim(Motor) Then
                LowLimit = MaxDim(Motor)
                HighLimit = MinDim(Motor)
            Else
                LowLimit = MinDim(Motor)
                HighLimit = MaxDim(Motor)
            End If
            If Position < LowLimit Then Call OPTMSG(GetMotorName(AXIS_NAME(Motor)) & " Position is too Small! --- " & Format(Position, UoMformat) & "Must be greater than " & LowLimit, True) : Exit Sub
            If Position > HighLimit Then Call OPTMSG(GetMotorName(AXIS_NAME(Motor)) & " Position is too Large! --- " & Format(Position, UoMformat) & "Must be less than " & HighLimit, True) : Exit Sub
        End If

        ' A target already within tolerance returns without programming the drive.
        If Math.Abs(Position - SMPosition(Motor, False)) < Tol(Motor) Then StopAllOilers() : Exit Sub

        If Motor = mPusher Then VerticalClampsOff()

        ' The conveyor is decelerated to a stop before it is given a new move.
        If Motor = mConveyor Then completed = YasSetAccelerationStop(mConveyor, 205.0F) 'stop the cont if it is moving

        ' Starting True makes the first failed absolute check take the silent correction retry
        ' instead of the operator prompt.
        drive_error = True
        ' A status of 0 triggers a servo off/on cycle with 0.125 s settles, the same reset used
        ' for a flagged drive error below.
        If YasReadStatus(Motor) = 0 Then
            completed = YasServoON(Motor, False) '? disable servo
            Call Wait(0.125)
            completed = YasServoON(Motor, True) '?enable servo
            Call Wait(0.125)
        End If
        If motor_drive_error(Motor) = True Then
            completed = YasServoON(Motor, False) '? disable servo
            Call Wait(0.125)
            completed = YasServoON(Motor, True) '?enable servo
            Call Wait(0.125)
        End If
        zone_offset = 0
        ' Baseline for detecting that the axis has started moving in the first wait loop.
        old_reading = SMPosition(Motor, False)

        'adjust the target for its zone, the one the target is in before any adjustment
        If Position < 16 Then
            Position = Position + Zone1Adjust
        ElseIf Position >= 16 And Position < 32 Then
            Position = Position + Zone2Adjust
        ElseIf Position >= 32 And Position < 48 Then
            Position = Position + Zone3Adjust
        ElseIf Position >= 48 And Position < 60 Then
            Position = Position + Zone4Adjust
        ElseIf Position >= 60 And Position < 72 Then
            Position = Position + Zone5Adjust
        ElseIf Position >= 72 And Position < 96 Then
            Position = Position + Zone6Adjust
        ElseIf Position >= 96 Then
            ' Targets of 96 and above use Zone6Adjust, the same as the 72 to 96 band; this
            ' adjustment applies to relative moves as well.
            Position = Position + Zone6Adjust
        End If

' On a retry zone_offset holds the remaining error, so the absolute target is corrected and the
' move runs at half acceleration and Home_Velocity unless a feed rate was given.
Retry_move:
        ' Both triggers are disabled before reprogramming so the drive does not start on a
        ' half-set move.
        completed = YasTriggerAbsoluteState(Motor, False) 'disable trigger
        completed = YasTriggerRelativeState(Motor, False) 'disable trigger
        start_clock = DateAndTime.Timer
        Call Wait(0.05)
        If Stop_Button(0) = True Then StopAllOilers() : Exit Sub
        If SMStop(0, False) Then StopAllOilers() : Exit Sub
        If SystemHalt = True Then StopAllOilers() : Exit Sub
        sbDiagnosticLog.Append("Start Y Move - " & GetMotorNameFromIndex(Motor) & " - " & Now.ToString() & ":" & Now.Millisecond).AppendLine()
        If Not Relative Then
            ' With Position 50 and a zero zone adjustment and zone_offset, the drive is sent 50 -
            ' 0.408 = 49.592.
            completed = YasSetPositionAbsolute(Motor, Position + zone_offset - Offset) ' - number of degrees position will be + we want the slide away from motor
            If zone_offset = 0 Then
                completed = YasSetAccelerationAbsolute(Motor, accel(Motor))
            Else
                completed = YasSetAccelerationAbsolute(Motor, accel(Motor) / 2)
            End If
            If new_feed_rate <> 0.0F Then
                completed = YasSetVelocityAbsolute(Motor, new_feed_rate) ' - speed it goes
            Else
                If zone_offset = 0 Then
                    completed = YasSetVelocityAbsolute(Motor, Vel(Motor)) ' - speed it goes
                Else
                    completed = YasSetVelocityAbsolute(Motor, Home_Velocity(Motor))
                End If
            End If
            sbDiagnosticLog.Append("About To Trigger Y Move - " & GetMotorNameFromIndex(Motor) & " - " & Now.ToString() & ":" & Now.Millisecond).AppendLine()
            completed = YasTriggerAbsoluteState(Motor, True) 'enable trigger
            sbDiagnosticLog.Append("Y Move Triggered - " & GetMotorNameFromIndex(Motor) & " - " & Now.ToString() & ":" & Now.Millisecond).AppendLine()
        Else
            ' Relative moves ignore zone_offset and Offset and always use full acceleration.
            completed = YasSetPositionRelative(Motor, Position) ' - number of degrees position will be + we want the slide away from motor
            completed = YasSetAccelerationRelative(Motor, accel(Motor))
            If new_feed_rate <> 0.0F Then
                completed = YasSetVelocityRelative(Motor, new_feed_rate) ' - speed it goes
            Else
                completed = YasSetVelocityRelative(Motor, Vel(Motor)) ' - speed it goes
            End If
            completed = YasTriggerRelativeState(Motor, True) 'enable trigger
        End If
        If unattend Then Exit Sub 'here if unattended

        retries = 0
        distance_moved = -999
        pusher_pos = SMPosition(mPusher, True)
        Start_Time = DateAndTime.Timer
        start_clock = DateAndTime.Timer
        ' Each change of more than 0.01 resets the 0.75 s clock and the stall count; the loop ends
        ' after 0.75 s without motion, or after 11 still polls for the pusher and 2 for other
        ' axes.
        While Math.Abs(DateAndTime.Timer - start_clock) < 0.75 'if the move did NOT happen then stop retry, this loop waiting for detectable move
            reading = YasReadPosition(Motor, False)
            If SMStop(0, False) Or Stop_Button(0) Then StopAllOilers() : Exit Sub
            If SystemHalt = True Then StopAllOilers() : Exit Sub
            If Math.Abs(reading - old_reading) > 0.01 Then
                old_reading = reading
                start_clock = DateAndTime.Timer
                stopped = False
                retries = 0
            Else
                stopped = True
                retries = retries + 1
            End If
            Call Wait(0.05)
            If Motor = mPusher Then
                If retries > 10 Then
                    Exit While
                End If
            Else
                If retries > 1 Then
                    Exit While
                End If
            End If
        End While

        Time_Out = DateAndTime.Timer
        Alarm_num = 0

        ' Polls every 0.05 s until speed falls to 0.035 or below, giving up after 500 polls.
        While Math.Abs(YasReadVelocity(Motor)) > 0.035 'slow or stop when really close
            Call Wait(0.05)
            Alarm_num = Alarm_num + 1
            If Alarm_num > 500 Then Exit While
        End While
        If Stop_Button(0) = True Then StopAllOilers() : Exit Sub
        If SMStop(0, False) Then StopAllOilers() : Exit Sub
        If SystemHalt = True Then StopAllOilers() : Exit Sub

        If Not Relative Then
            reading = YasReadPosition(Motor, False)
            ' One extra 0.125 s settle is allowed before the position is reread for the final
            ' check.
            If Math.Abs(Position - reading) > Tol(Motor) Then Call Wait(0.125)
            reading = YasReadPosition(Motor, False)
            If Math.Abs(Position - reading) > Tol(Motor) Then
                ' First failure: the error is measured, drive_error is cleared so a second failure
                ' reaches the prompt, and the move is halted and retried with the correction.
                If drive_error = True Then
                    zone_offset = Position - SMPosition(Motor, False)
                    drive_error = False
                    ' Accepts errors up to Tol + 0.01; with Tol 0.02 an error of 0.025 gives 0.005
                    ' and returns.
                    If Math.Abs(zone_offset) - Tol(Motor) < 0.01 Then
                        Exit Sub
                    End If
                    SMHalt(Motor, False)
                    GoTo Retry_move
                Else
                    zone_offset = Position - SMPosition(Motor, False)
                    ' The second check is tighter, accepting errors only up to Tol + 0.005.
                    If Math.Abs(zone_offset) - Tol(Motor) < 0.005 Then
                        Exit Sub
                    Else
                        If SMStop(0, False) Then StopAllOilers() : Exit Sub
                        If SystemHalt = True Then
                            SystemHalt = False 'this is tripped if force option is used
                            GoTo Retry_move
                        End If
                        ' A negative error means the axis is past the target; overshoot smaller
                        ' than 0.03125 is accepted.
                        If zone_offset < 0 And Math.Abs(zone_offset) < 0.03125 Then
                            Exit Sub
                        End If
                        SMHalt(Motor, False)
                        ' Retry re-arms drive_error so the next failure gets one more silent
                        ' correction; Cancel falls through and sets Stop_Button(0) and FabCancel.
                        If MsgBox(AXIS_NAME(Motor) & " DRIVE MOTOR STOPPED - CHECK RAIL - TARGET POSITION: " & Position & " ACTUAL POSITION: " & YasReadPosition(Motor, False), MsgBoxStyle.RetryCancel, "ERROR - NOT AT POSITION") = MsgBoxResult.Retry Then 'retry
                            drive_error = True
                            Stop_Button(0) = False
                            If YasReadStatus(Motor) = 0 Then
                                completed = YasServoON(Motor, True) '?enable servo
                                Call Wait(0.125)
                            End If
                            If motor_drive_error(Motor) = True Then
                                completed = YasServoON(Motor, False) '? disable servo
                                Call Wait(0.125)
                                completed = YasServoON(Motor, True) '?enable servo
                                Call Wait(0.125)
                            End If
                            ' With the pusher near zero the operator is prompted and zone_offset
                            ' is reset, so the retry goes to the plain target.
                            If SMPosition(mPusher, False) < Tol(mPusher) Then
                                EstopRetry(" MATERIAL NOT INSERTED FAR ENOUGH PUSH MATERIAL IN")
                                zone_offset = 0
                            End If
                            GoTo Retry_move
                        End If
                        Stop_Button(0) = True
                        FabCancel = True
                    End If
                End If
            End If
        End If
        ' Only paths that reach here disable the triggers; the early returns leave them as they
        ' are.
        completed = YasTriggerAbsoluteState(Motor, False) 'disable trigger
        completed = YasTriggerRelativeState(Motor, False) 'disable trigger
        Exit Sub
        'errhand
Error_Handler:
        ' Any runtime error shows its description and leaves the move without disabling the
        ' triggers.
        Call SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

#End Region
End Module
