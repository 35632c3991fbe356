' Wraps motion-controller calls for homing, torque, interpolation settings and path queues. When
' bIsSigma7 is set it uses YasControlSigma7; otherwise it uses YasControl1 or YasControl2 by motor
' group. Path moves follow a fixed order: set interpolation velocity and acceleration, clear the
' queue, add arcs and lines, trigger the build, run the queue with True, poll status bit &H400,
' then run it with False. YasAddPathQueueLine keeps the last queued point per thread name in
' module fields so that repeated points are dropped. RoutCircle and Rout_radius_box drive that
' sequence, and RoutCircle also pulses oil and offers a retry when a circle overruns its expected
' time.
Imports C1.Win.C1FlexGrid

Partial Module YASKAWA

    ' axis mapping

    'variables

    Public Function YasTriggerSetHome(ByVal Motor As Long,
                              ByVal State As Boolean) As Boolean
        ' Any error jumps to ErrHandler, which shows the message and returns the default False;
        ' the wrapper functions below follow the same pattern.
        On Error GoTo ErrHandler
        ' A motor id of -1 returns False without contacting any controller.
        If Motor = -1 Then Exit Function
        ' Pos is only set when bHasMiter is true; otherwise it stays 0 and the miter case below
        ' sets its origin at 0.
        Dim Pos As Single
        If bHasMiter Then
            ' The miter origin is one end of its range, chosen by feed direction and RhinoVersion.
            ' Feeding left to right, v545 and v145 use MaxDim and other versions MinDim; feeding
            ' the other way swaps them.
            If FEED_LEFT_TO_RIGHT Then
                If RhinoVersion = RV.v545 Or RhinoVersion = RV.v145 Then
                    Pos = MaxDim(mMiter)
                Else
                    Pos = MinDim(mMiter)
                End If
            Else
                If RhinoVersion = RV.v545 Or RhinoVersion = RV.v145 Then
                    Pos = MinDim(mMiter)
                Else
                    Pos = MaxDim(mMiter)
                End If
            End If
        End If

        ' Sigma7 handles every listed motor through YasControlSigma7. The legacy branch splits
        ' motors between YasControl1 and YasControl2 and omits DRILL_BACK, mBackY, mBevelStroke,
        ' mBackZ and mBackX, which fall into its Case Else.
        If bIsSigma7 Then
            Select Case Motor
                Case mPusher
                    ' The pusher's origin is set to its MinDim rather than 0 before homing is
                    ' triggered. The origin write result lands in completed, while the function
                    ' returns only the trigger result.
                    completed = YasControlSigma7.xWriteMotionSetOrigin(Motor, MinDim(mPusher))
                    YasTriggerSetHome = YasControlSigma7.xWriteMotionTriggerSetOrigin(Motor, State)
                Case mTZ, mFX, mBZ, DRILL_TOP, DRILL_FNT, DRILL_BTM, DRILL_BACK, mConveyor, mStroke, mBackY, mBevelStroke
                    completed = YasControlSigma7.xWriteMotionSetOrigin(Motor, 0)
                    YasTriggerSetHome = YasControlSigma7.xWriteMotionTriggerSetHome(Motor, State)
                Case mTX, mTY, mFZ, mFY, mBX, mBY, mBackZ, mBackX
                    completed = YasControlSigma7.xWriteMotionSetOrigin(Motor, 0)
                    YasTriggerSetHome = YasControlSigma7.xWriteMotionTriggerSetHome(Motor, State)
                Case mMiter
                    ' The miter origin goes through YasSetOrigin with the Pos chosen above, so
                    ' completed is not updated on this path.
                    YasSetOrigin(mMiter, Pos)
                    YasTriggerSetHome = YasControlSigma7.xWriteMotionTriggerSetHome(Motor, State)
                ' Unlisted motors return False without any write.
                Case Else
                    YasTriggerSetHome = False
                    Exit Function
            End Select
        Else
            Select Case Motor
                Case mPusher
                    completed = YasControl1.xWriteMotionSetOrigin(Motor, MinDim(mPusher))
                    ' The legacy pusher uses xWriteMotionTriggerOrigin, not the SetHome trigger
                    ' used for the other motors.
                    YasTriggerSetHome = YasControl1.xWriteMotionTriggerOrigin(Motor, State)
                Case mTZ, mFX, mBZ, DRILL_TOP, DRILL_FNT, DRILL_BTM, mConveyor, mStroke
                    completed = YasControl1.xWriteMotionSetOrigin(Motor, 0)
                    YasTriggerSetHome = YasControl1.xWriteMotionTriggerSetHome(Motor, State)
                Case mTX, mTY, mFZ, mFY, mBX, mBY
                    completed = YasControl2.xWriteMotionSetOrigin(Motor, 0)
                    YasTriggerSetHome = YasControl2.xWriteMotionTriggerSetHome(Motor, State)
                Case mMiter
                    completed = YasControl1.xWriteMotionSetOrigin(Motor, Pos)
                    YasTriggerSetHome = YasControl1.xWriteMotionTriggerSetHome(Motor, State)
                Case Else
                    YasTriggerSetHome = False
            End Select
        End If

        Exit Function
ErrHandler:  'Procedure Specific
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume 'use this for debug
    End Function

    Public Function YasTriggerTorque(ByVal Motor As Long,
                              ByVal State As Boolean) As Boolean

        On Error GoTo ErrHandler
        If Motor = -1 Then Exit Function

        ' With Sigma7, every motor id other than -1 is passed straight through, with no check
        ' against the motor lists used by the legacy branch.
        If bIsSigma7 Then
            Return YasControlSigma7.xWriteMotionTriggerTorque(Motor, State)
        End If

        ' Legacy routing sends spindle and feed motors to YasControl1 and the remaining listed
        ' axes to YasControl2; anything else returns False.
        Select Case Motor
            Case mPusher, mTZ, mFX, mBZ, DRILL_TOP, DRILL_FNT, DRILL_BTM, mConveyor, mStroke, mMiter
                YasTriggerTorque = YasControl1.xWriteMotionTriggerTorque(Motor, State)
            Case mTX, mTY, mFZ, mFY, mBX, mBY
                YasTriggerTorque = YasControl2.xWriteMotionTriggerTorque(Motor, State)
            Case Else
                YasTriggerTorque = False
        End Select

        Exit Function
ErrHandler:  'Procedure Specific
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume 'use this for debug
    End Function

    Function YasEstopMoveBackPos(ByVal Motor As Integer, ByVal Position As Single)

    End Function

    Function YasSetInterpolateAccel(ByVal motorset As Long, ByVal accel As Single) As Boolean
        On Error GoTo ErrHandler
        ' A motorset of -1 returns False; on the legacy path interpolation settings always go to
        ' YasControl2.
        If motorset = -1 Then Exit Function

        If bIsSigma7 Then
            Return YasControlSigma7.xWriteInterpolateAccel(motorset, accel)
        Else
            Return YasControl2.xWriteInterpolateAccel(motorset, accel)
        End If

        Exit Function
ErrHandler:  'Procedure Specific
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume 'use this for debug
    End Function

    Function YasSetInterpolateVelocity(ByVal motorset As Long, ByVal speed As Single) As Boolean
        On Error GoTo ErrHandler
        If motorset = -1 Then Exit Function

        If bIsSigma7 Then
            Return YasControlSigma7.xWriteInterpolateVelocity(motorset, speed)
        Else
            Return YasControl2.xWriteInterpolateVelocity(motorset, speed)
        End If

        Exit Function
ErrHandler:  'Procedure Specific
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume 'use this for debug
    End Function

    Function YasClearPathQueue(ByVal motorset As Long) As Boolean
        On Error GoTo ErrHandler
        ' In Demo mode this returns False without clearing anything.
        If Demo Then Exit Function

        If bIsSigma7 Then
            Return YasControlSigma7.xClearPathQueue(motorset)
        Else
            Return YasControl2.xClearPathQueue(motorset)
        End If

        Exit Function
ErrHandler:  'Procedure Specific
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume 'use this for debug
    End Function

    Function YasAddPathQueueLine(ByVal motorset As Long, ByVal Xpos As Single, ByVal Ypos As Single) As Boolean
        On Error GoTo ErrHandler

        'change any value less than 0.003 to zero
        ' This was causing homing to miss one of the positioning sensors
        If Math.Abs(Xpos) < 0.003 Then Xpos = 0
        If Math.Abs(Ypos) < 0.003 Then Ypos = 0

        ' dDistance is the straight-line distance from the previously queued point on the same
        ' thread; the Sigma7 branch uses it to choose the pause option.
        Dim dDistance As Double = 0
        ' Threads named TOP, FRONT, BOTTOM and BACK (compared case-insensitively) each have their
        ' own last-point fields. Any other or unnamed thread shares LastXZPathQueue and
        ' LastYPathQueue, so the named heads do not drop each other's points.
        If Threading.Thread.CurrentThread.Name IsNot Nothing Then
            Select Case Threading.Thread.CurrentThread.Name.ToUpper
                Case "TOP"
                    ' A point within 0.003 of the last one on both axes counts as a duplicate: it
                    ' returns True without queueing and leaves the stored point unchanged. For
                    ' example, last (1.000, 2.000) and new (1.002, 2.001) is skipped, while new
                    ' (1.0, 2.5) gives dDistance 0.5 and is queued.
                    If Math.Abs(LastXZPathQueueTop - Xpos) < 0.003 And Math.Abs(LastYPathQueueTop - Ypos) < 0.003 Then
                        Return True
                    End If

                    dDistance = Math.Sqrt((Xpos - LastXZPathQueueTop) ^ 2 + (Ypos - LastYPathQueueTop) ^ 2)
                    ' The stored point is updated only after the duplicate check passes. Nothing
                    ' in this file resets it, so it carries over across YasClearPathQueue calls
                    ' and arcs.
                    LastXZPathQueueTop = Xpos
                    LastYPathQueueTop = Ypos
                Case "FRONT"
                    If Math.Abs(LastXZPathQueueFront - Xpos) < 0.003 And Math.Abs(LastYPathQueueFront - Ypos) < 0.003 Then
                        Return True
                    End If
                    dDistance = Math.Sqrt((Xpos - LastXZPathQueueFront) ^ 2 + (Ypos - LastYPathQueueFront) ^ 2)
                    LastXZPathQueueFront = Xpos
                    LastYPathQueueFront = Ypos
                Case "BOTTOM"
                    If Math.Abs(LastXZPathQueueBottom - Xpos) < 0.003 And Math.Abs(LastYPathQueueBottom - Ypos) < 0.003 Then
                        Return True
                    End If
                    dDistance = Math.Sqrt((Xpos - LastXZPathQueueBottom) ^ 2 + (Ypos - LastYPathQueueBottom) ^ 2)
                    LastXZPathQueueBottom = Xpos
                    LastYPathQueueBottom = Ypos
                Case "BACK"
                    If Math.Abs(LastXZPathQueueBack - Xpos) < 0.003 And Math.Abs(LastYPathQueueBack - Ypos) < 0.003 Then
                        Return True
                    End If
                    dDistance = Math.Sqrt((Xpos - LastXZPathQueueBack) ^ 2 + (Ypos - LastYPathQueueBack) ^ 2)
                    LastXZPathQueueBack = Xpos
                    LastYPathQueueBack = Ypos
                Case Else
                    If Math.Abs(LastXZPathQueue - Xpos) < 0.003 And Math.Abs(LastYPathQueue - Ypos) < 0.003 Then
                        Return True
                    End If
                    dDistance = Math.Sqrt((Xpos - LastXZPathQueue) ^ 2 + (Ypos - LastYPathQueue) ^ 2)
                    LastXZPathQueue = Xpos
                    LastYPathQueue = Ypos
            End Select
        Else
            If Math.Abs(LastXZPathQueue - Xpos) < 0.003 And Math.Abs(LastYPathQueue - Ypos) < 0.003 Then
                Return True
            End If
            dDistance = Math.Sqrt((Xpos - LastXZPathQueue) ^ 2 + (Ypos - LastYPathQueue) ^ 2)
            LastXZPathQueue = Xpos
            LastYPathQueue = Ypos
        End If

        ' On Sigma7 a move shorter than 0.1 is added with pause option False and a longer one with
        ' True; in the example above, 0.5 selects True. The legacy path ignores dDistance.
        If bIsSigma7 Then
            If dDistance < 0.1 Then
                Return YasControlSigma7.xAddPathQueueLinePauseOption(motorset, Xpos, Ypos, False)
            Else
                Return YasControlSigma7.xAddPathQueueLinePauseOption(motorset, Xpos, Ypos, True)
            End If

        Else
            Return YasControl2.xAddPathQueueLine(motorset, Xpos, Ypos)
        End If

        Exit Function
ErrHandler:  'Procedure Specific
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume 'use this for debug
    End Function

    Function YasAddPathQueueArc(ByVal motorset As Long, ByVal Radius As Single, ByVal StartAngle As Single, ByVal TraverseAngle As Single) As Boolean
        On Error GoTo ErrHandler

        ' The radius is logged before queueing. Arcs do not touch the last-point fields used by
        ' YasAddPathQueueLine, so a line after an arc is compared with the last queued line point,
        ' not with the arc's end.
        MotionLogDataView(-999, Radius, False)

        If bIsSigma7 Then
            ' Sigma7 arcs are always added with pause option False.
            Return YasControlSigma7.xAddPathQueueArcPauseOption(motorset, Radius, StartAngle, TraverseAngle, False)
        Else
            Return YasControl2.xAddPathQueueArc(motorset, Radius, StartAngle, TraverseAngle)
        End If

        Exit Function
ErrHandler:  'Procedure Specific
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume 'use this for debug
    End Function

    Function YasRunPathQueue(ByVal motorset As Long, ByVal trigger As Boolean) As Boolean
        On Error GoTo ErrHandler

        ' Callers pass True to start the queued path and False once it has finished or before a
        ' retry.
        If bIsSigma7 Then
            Return YasControlSigma7.xRunPathQueue(motorset, trigger)
        Else
            Return YasControl2.xRunPathQueue(motorset, trigger)
        End If

        Exit Function
ErrHandler:  'Procedure Specific
        SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume 'use this for debug
    End Function

    Function YasBaseUpdateAxisMapping(ByVal id1 As Integer, ByVal id2 As Integer) As Boolean
    End Function

    Sub RoutCircle(ByVal motorset As Long, ByVal Radius As Single, Optional ByVal FeedRate As Single = 0.075!, Optional ByVal arcAngle As Single = -360.0!)
        ' Demo, SystemHalt, a pressed stop button or a True SMStop result skips the circle
        ' entirely, before any logging.
        If Demo Then Exit Sub
        If SystemHalt Then Exit Sub
        If Stop_Button(0) = True Then Exit Sub
        If SMStop(0, False) = True Then Exit Sub

        Dim TopOilNotTripped As Boolean
        Dim delta As Single
        Dim OiledThisPass As Boolean
        Dim OilingSpindle As Integer
        Dim OilingDrill As Integer
        Dim RoutWatch As New Stopwatch
        Dim CircleWatch As New Stopwatch
        ' TopOilNotTripped forces one oil pulse at the first status poll, whatever the spindle;
        ' after that, pulses wait for that spindle's interval.
        TopOilNotTripped = True
        ' delta is the circumference, used for the timeout. For Radius 0.5 and the default
        ' FeedRate 0.075, delta is about 3.1416 and the limit is 3.1416 / 0.075 + 2, about 43.9
        ' seconds.
        delta = 2 * Radius * Math.PI

        On Error GoTo ErrHandler
        ' The default arcAngle of -360 is a full circle; when the head's Clockwise flag is False,
        ' the sign flips to +360.
        Dim nArcAngle As Single = arcAngle
        ' Motorsets other than mTX, mBX, mFZ and mBackZ leave OilingSpindle at 0 and are skipped
        ' by the If below, so only the start line is logged.
        Select Case motorset
            Case mTX
                OilingSpindle = DRILL_TOP
                OilingDrill = mTY
                If ClockwiseTop = False Then
                    nArcAngle = arcAngle * -1
                End If
            Case mBX
                If ClockwiseBottom = False Then
                    nArcAngle = arcAngle * -1
                End If
                OilingSpindle = DRILL_BTM
                OilingDrill = mBY
            Case mFZ
                If ClockwiseFront = False Then
                    nArcAngle = arcAngle * -1
                End If
                OilingSpindle = DRILL_FNT
                OilingDrill = mFY
            Case mBackZ
                If ClockwiseBack = False Then
                    nArcAngle = arcAngle * -1
                End If
                OilingSpindle = DRILL_BACK
                OilingDrill = mBackY
        End Select

        sbPathQueueLog.Append("RoutCircle Started - " & Now.ToString & ":" & Now.Millisecond).AppendLine()
' A retry jumps back here and repeats the whole setup, from velocity through the queue build,
' before running again.
RetryCircle:
        ' The outer Do body runs once and always ends at the Exit Do after the If; retries
        ' re-enter through the label, not through this loop.
        Do
            If motorset = mTX Or motorset = mBX Or motorset = mFZ Or motorset = mBackZ Then
                completed = YasSetInterpolateVelocity(motorset, FeedRate)
                ' 09/08/2011 - changed to get round error 5J2(0) problem on small radius parts
                Select Case Radius
                    ' Radii under 0.25 use a fixed acceleration of 8.0 instead of the motorset's
                    ' accel value.
                    Case Is < 0.25
                        completed = YasSetInterpolateAccel(motorset, 8.0!)
                    Case Else
                        completed = YasSetInterpolateAccel(motorset, accel(motorset))
                End Select

                ' The queue is cleared after the interpolation settings, and cleared once more
                ' after a short wait if the first attempt returns False.
                completed = YasClearPathQueue(motorset)
                Wait(0.05!)

                If completed = False Then
                    completed = YasClearPathQueue(motorset)
                    Wait(0.05!)
                End If

                sbPathQueueLog.Append("Acceleration Set, Queue Cleared - " & Now.ToString & ":" & Now.Millisecond).AppendLine()

                ' The arc starts at 90 degrees and traverses nArcAngle. A False result from
                ' adding, building or running breaks into an attached debugger, but the sequence
                ' continues.
                completed = YasAddPathQueueArc(motorset, Radius, 90, nArcAngle)
                If completed = False Then
                    Debugger.Break()
                End If

                sbPathQueueLog.Append("Added to Queue - " & Now.ToString & ":" & Now.Millisecond).AppendLine()

                ' The queue build is triggered on the controller matching bIsSigma7, after the arc
                ' is added and before the run trigger.
                If bIsSigma7 Then
                    completed = YasControlSigma7.xWriteMotionTriggerBuildQueue(motorset)
                Else
                    completed = YasControl2.xWriteMotionTriggerBuildQueue(motorset)
                End If

                If completed = False Then
                    Debugger.Break()
                End If

                sbPathQueueLog.Append("Queue Built - " & Now.ToString & ":" & Now.Millisecond).AppendLine()

                ' RoutWatch times the oil interval and is restarted by each oil pulse; CircleWatch
                ' times the circle for its timeout.
                RoutWatch.Start()
                ' On a retry, RoutWatch was reset at the timeout, so the Start above begins the
                ' oil interval from zero again.
                CircleWatch.Restart()

                completed = YasRunPathQueue(motorset, True)

                sbPathQueueLog.Append("Queue Triggered - " & Now.ToString & ":" & Now.Millisecond).AppendLine()

                If completed = False Then
                    Debugger.Break()
                End If

                OiledThisPass = False
                If bIsSigma7 Then
                    ' Sigma7 waits 0.25 s after triggering before polling status.
                    Wait(0.25!)
                    ' The loop runs while status bit &H400 (1024) is clear; masking and dividing
                    ' by 1024 gives 0 before the bit is set and 1 once it is.
                    Do While (YasControlSigma7.xReadMotionStatus(motorset) And &H400L) / 1024 = 0
                        ' A stop, halt or Demo ends the wait early, after which the code still
                        ' logs completion and runs the queue with False.
                        If SMStop(0, False) = True Then Exit Do
                        If Demo Or SystemHalt Then Exit Do
                        If Stop_Button(0) = True Then Exit Do

                        OiledThisPass = False
                        ' Each poll pulses the spindle's oil when the first-pulse flag is set or
                        ' its interval in seconds has elapsed, then restarts RoutWatch. For
                        ' example, with TopOilInterval 5, top pulses come about every 5 s.
                        Select Case OilingSpindle
                            Case DRILL_TOP
                                If TopOilNotTripped = True OrElse RoutWatch.ElapsedMilliseconds >= TopOilInterval * 1000.0! Then
                                    TopOilNotTripped = False
                                    PulseTopOil()
                                    RoutWatch.Restart()
                                    OiledThisPass = True
                                End If

                            Case DRILL_BTM
                                If TopOilNotTripped = True OrElse RoutWatch.ElapsedMilliseconds >= BottomOilInterval * 1000.0! Then
                                    TopOilNotTripped = False
                                    PulseBottomOIl()
                                    RoutWatch.Restart()
                                    OiledThisPass = True
                                End If

                            Case DRILL_FNT
                                If TopOilNotTripped = True OrElse RoutWatch.ElapsedMilliseconds >= FrontOilInterval * 1000.0! Then
                                    TopOilNotTripped = False
                                    PulseFrontOil()
                                    RoutWatch.Restart()
                                    OiledThisPass = True
                                End If

                            Case DRILL_BACK
                                If TopOilNotTripped = True OrElse RoutWatch.ElapsedMilliseconds >= BackOilInterval * 1000.0! Then
                                    TopOilNotTripped = False
                                    PulseBackOil()
                                    RoutWatch.Restart()
                                    OiledThisPass = True
                                End If

                        End Select
                        ' The 0.07 s poll delay is skipped on a pass that pulsed oil.
                        If OiledThisPass = False Then
                            Wait(0.07!)
                        End If
                        ' Past the circumference-based limit, the operator is asked to retry or
                        ' skip. Retry stops the queue with False and restarts at RetryCircle; skip
                        ' leaves the wait loop and falls into the normal completion steps.
                        If CircleWatch.Elapsed.TotalSeconds > ((delta / FeedRate) + 2) Then
                            RoutWatch.Reset()

                            If OptRetry("CIRCLE FAILED. SKIP, OR RETRY?", True) Then
                                completed = YasRunPathQueue(motorset, False)
                                GoTo RetryCircle
                            Else
                                Exit Do
                            End If


                        End If
                    Loop
                Else
                    ' The legacy branch repeats the same wait, oiling and timeout logic against
                    ' YasControl2, without the initial 0.25 s delay.
                    Do While (YasControl2.xReadMotionStatus(motorset) And &H400L) / 1024 = 0
                        If SMStop(0, False) = True Then Exit Do
                        If Demo Or SystemHalt Then Exit Do
                        If Stop_Button(0) = True Then Exit Do

                        OiledThisPass = False
                        Select Case OilingSpindle
                            Case DRILL_TOP
                                If TopOilNotTripped = True OrElse RoutWatch.ElapsedMilliseconds >= TopOilInterval * 1000.0! Then
                                    TopOilNotTripped = False
                                    PulseTopOil()
                                    RoutWatch.Restart()
                                    OiledThisPass = True
                                End If

                            Case DRILL_BTM
                                If TopOilNotTripped = True OrElse RoutWatch.ElapsedMilliseconds >= BottomOilInterval * 1000.0! Then
                                    TopOilNotTripped = False
                                    PulseBottomOIl()
                                    RoutWatch.Restart()
                                    OiledThisPass = True
                                End If

                            Case DRILL_FNT
                                If TopOilNotTripped = True OrElse RoutWatch.ElapsedMilliseconds >= FrontOilInterval * 1000.0! Then
                                    TopOilNotTripped = False
                                    PulseFrontOil()
                                    RoutWatch.Restart()
                                    OiledThisPass = True
                                End If

                            Case DRILL_BACK
                                If TopOilNotTripped = True OrElse RoutWatch.ElapsedMilliseconds >= BackOilInterval * 1000.0! Then
                                    TopOilNotTripped = False
                                    PulseBackOil()
                                    RoutWatch.Restart()
                                    OiledThisPass = True
                                End If

                        End Select
                        If OiledThisPass = False Then
                            Wait(0.07!)
                        End If
                        If CircleWatch.Elapsed.TotalSeconds > ((delta / FeedRate) + 2) Then
                            RoutWatch.Reset()

                            If OptRetry("CIRCLE FAILED. SKIP, OR RETRY?", True) Then
                                completed = YasRunPathQueue(motorset, False)
                                GoTo RetryCircle
                            Else
                                Exit Do
                            End If
                        End If
                    Loop

                End If

                sbPathQueueLog.Append("Queue Completed - " & Now.ToString & ":" & Now.Millisecond).AppendLine()
                ' The run trigger is released with False after completion, a skip or an early
                ' stop.
                completed = YasRunPathQueue(motorset, False)
            End If

            Exit Do
        Loop

        RoutWatch.Stop()

        Exit Sub
ErrHandler:  'Procedure Specific
        ' An error here only stops RoutWatch; no message is shown and the queue is not released.
        RoutWatch.Stop()
    End Sub

    ''' <summary>
    ''' Routes a rounded slot for mTX, mBX or mFZ only: a half arc from 0 to 180, a line to (StartX2
    ''' - BoxWidth, StartY1), then a half arc from 180 to 360. Other motorsets do nothing.
    ''' </summary>
    Sub Rout_radius_box(ByVal StartX1 As Single, StartY1 As Single, StartX2 As Single, ByVal BoxWidth As Single, ByVal BoxHeight As Single, ByVal motorset As Long, ByVal Radius As Single, Optional ByVal FeedRate As Single = 0.075!)
        ' bDone carries each step's result; any False breaks into an attached debugger, but the
        ' steps continue.
        Dim bDone As Boolean
        Dim OilingSpindle As Integer
        ' Unlike RoutCircle, this does not accept mBackZ.
        If motorset = mTX Or motorset = mBX Or motorset = mFZ Then
            bDone = YasSetInterpolateVelocity(motorset, FeedRate)

            If Not bDone Then Debugger.Break()
            ' This uses accel(motorset) for every radius, without RoutCircle's small-radius
            ' override.
            bDone = YasSetInterpolateAccel(motorset, accel(motorset))
            If Not bDone Then Debugger.Break()
            bDone = YasClearPathQueue(motorset)
            If Not bDone Then Debugger.Break()

            ' The arc angles here are fixed (start 0, then 180, each traversing 180) and are not
            ' flipped by the Clockwise flags.
            bDone = YasAddPathQueueArc(motorset, Radius, 0, 180)
            If Not bDone Then Debugger.Break()
            ' Because this goes through YasAddPathQueueLine, the endpoint is snapped and checked
            ' against the calling thread's last point; a duplicate returns True without being
            ' queued.
            bDone = YasAddPathQueueLine(motorset, StartX2 - BoxWidth, StartY1)
            If Not bDone Then Debugger.Break()
            bDone = YasAddPathQueueArc(motorset, Radius, 180, 180)
            If Not bDone Then Debugger.Break()

            ' Building and status polling call YasControl2 directly, whereas the other steps go
            ' through the wrappers that choose a controller by bIsSigma7.
            bDone = YasControl2.xWriteMotionTriggerBuildQueue(motorset)
            If Not bDone Then Debugger.Break()

            ' A one-second wait separates the build from the run trigger.
            Wait(1.0!)
            bDone = YasRunPathQueue(motorset, True)
            If Not bDone Then Debugger.Break()
            Select Case motorset
                Case mTX
                    OilingSpindle = DRILL_TOP
                Case mBX
                    OilingSpindle = DRILL_BTM
                Case mFZ
                    OilingSpindle = DRILL_FNT
            End Select

            ' This waits for status bit &H400; a stop, halt or Demo also ends it.
            Do While (YasControl2.xReadMotionStatus(motorset) And &H400L) / 1024 = 0
                If SMStop(0, False) = True Then Exit Do
                If Demo Or SystemHalt Then Exit Do
                If Stop_Button(0) = True Then Exit Do
                Wait(0.07!)
            Loop
            ' The queue is released with False once the status bit is set or the wait is cut
            ' short.
            bDone = YasRunPathQueue(motorset, False)
            If Not bDone Then Debugger.Break()
        End If
    End Sub

End Module

'---------------------------------------------------------------------------------
'---- NOTE::
'---- THIS "SECTION" IS MEANT FOR IMPORTED SUBROUTINES AND FUNCTIONS ONLY
'---- FROM NON-YASKAWA MODULES.  IF A SUBROUTINE USES ANY YASKAWA FUNCTION/ROUTINE,
'---- PLEASE PLACE THIS SUBROUTINE IN THIS YASKAWA MODULE FILE ONLY
'---------------------------------------------------------------------------------


Partial Module YASKAWA

End Module
