' Wraps the motion-controller calls for the machine's axes: it runs commanded moves, reads
' position, status, torque, velocity and auxiliary encoders, and writes direction, scaling, servo
' and conveyor-move settings. Each method sends its call to YasControlSigma7 when bIsSigma7 is
' set; otherwise it picks YasControl1 or YasControl2 by the group the axis constant falls in, and
' returns the type's default for an axis in neither group. Most readers share one error path: an
' error whose description contains "null" jumps back to errrestart and repeats the whole read, and
' any other error goes to SafelyDisplayError and returns the default. YasMove builds on these
' reads, using YasReadVelocity to find when the axis starts and stops and SMPosition and Tol to
' judge arrival.
Imports System.ComponentModel
Imports System.Threading
Imports System.Xml.Serialization
Imports C1.Win.C1FlexGrid
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.ServiceProcess


Partial Module YASKAWA


    ''' <summary>
    ''' Leaves without commanding anything in demo mode, on a transport stop, or when Position is
    ''' outside MinDim..MaxDim, which is reported through OPTMSG. The pusher's clamps are released
    ''' before the range checks, so an out-of-range pusher request still leaves them off.
    ''' </summary>
    Public Sub YasMove(Position As Single, Motor As Integer, Optional Relative As Boolean = False, Optional CheckTorque As Boolean = False)
        ' Position in 16000ths of an inch
        ' Accel in 16000ths per sec/sec
        ' Vel in 16000ths per sec

        On Error GoTo err

        Dim TimeOut As Single
        Dim TimeStart As Single
        Dim Retrying As Boolean
        Dim CheckingPosition As Boolean
        Dim J As Single
        Dim msg As String

        If Demo = True Then Exit Sub

        If Stop_Button(StringNotch.ST_TRANSPORT) = True Then Exit Sub
        If SMStop(StringNotch.ST_TRANSPORT) = True Then Exit Sub
        SleepThreads()

        If Motor = mPusher Then
            VerticalClampsOff()
        End If

        If Position < MinDim(Motor) Then msg = "Length is too Small! --- " & Format$(Position, UoMformat) : OPTMSG(msg, True) : Exit Sub
        If Position > MaxDim(Motor) Then msg = "Length is too Large! --- " & Format$(Position, UoMformat) : OPTMSG(msg, True) : Exit Sub
        ' TimeOut is the expected travel time in seconds, distance over velocity. For example,
        ' moving from 32000 to 48000 at Vel 8000 gives 2 s. A zero or negative Vel falls back to 2
        ' s.
        If Vel(Motor) > 0 Then TimeOut = Math.Abs(SMPosition(Motor) - Position) / Vel(Motor) Else TimeOut = 2
        ' Retrying allows one silent 0.5 s re-check at CheckPosition before the operator is asked.
        ' CheckingPosition allows one full resend when the start-of-motion wait times out.
        Retrying = True
        CheckingPosition = True
        ' Polls every 0.05 s with DoEvents, so the UI keeps running. A drive stop, the transport
        ' stop button or SystemHalt abandons the move before any new target is written.
        Do
            Application.DoEvents()
            J = 0.05
            Wait(J)

            ' check to see if drive stopped
            If SMStop(Motor) = True Then Exit Sub

            If Stop_Button(StringNotch.ST_TRANSPORT) = True Or SystemHalt = True Then Exit Sub

        Loop Until Math.Abs(YasReadVelocity(Motor)) < 0.035
        ' wait for ramp down to be done before setting new position
Restart:

        Do

            ' Each pass writes target, acceleration and velocity, then triggers. The results
            ' overwrite completed and are not checked here.
            completed = YasSetPositionAbsolute(Motor, Position)

            ' set acceleration

            completed = YasSetAccelerationAbsolute(Motor, accel(Motor))

            ' set velocity

            completed = YasSetVelocityAbsolute(Motor, Vel(Motor))

            ' start the move

            completed = YasTriggerAbsolute(Motor)

            ' wait for move to be done

            TimeStart = CSng(Microsoft.VisualBasic.DateAndTime.Timer)

            ' Waits for motion to begin by staying here while the read velocity is under 0.005.
            ' With TimeOut 2 the deadline is 3.5 s after the trigger. An axis whose velocity read
            ' always returns 0 stays here until that deadline.
            Do While Math.Abs(YasReadVelocity(Motor)) < 0.005

                ' check to see if drive stopped

                If SMStop(Motor) = True Then Exit Sub

                If Stop_Button(StringNotch.ST_TRANSPORT) = True Or SystemHalt = True Then Exit Sub

                ' Times out 1.5 s past the full TimeOut budget. On the first timeout an axis
                ' already within Tol counts as done; otherwise the whole move is sent once more,
                ' and a second timeout goes to CheckPosition.
                If Microsoft.VisualBasic.DateAndTime.Timer > TimeStart + TimeOut + 1.5 Then

                    If CheckingPosition = True Then
                        If Math.Abs(Position - SMPosition(Motor)) <= Tol(Motor) Then Exit Sub
                        ' try once more
                        CheckingPosition = False
                        ' Jumps back to the top of the outer loop and resends the whole move.
                        ' Retrying is left unchanged.
                        GoTo Restart
                    Else
                        ' A second start timeout skips the position poll and goes straight to the
                        ' arrival check.
                        GoTo CheckPosition

                    End If

                End If

            Loop

            ' final check for move to be done

            Do Until Math.Abs(Position - SMPosition(Motor)) <= Tol(Motor)

                ' check to see if drive stopped

                If SMStop(Motor) = True Then Exit Sub

                If Stop_Button(StringNotch.ST_TRANSPORT) = True Or SystemHalt = True Then Exit Sub

                ' Throttles on torque during travel. Above 220 the velocity is cut to 75%, and
                ' above 260 to 50%; both writes happen in order, so a reading of 265 ends at 50%.
                ' Above 275 the axis is stopped, moved by SMMove to 0.125 short of the target, and
                ' then the original target is resent.
                If CheckTorque = True Then
                    Dim TorqueTest As Single
                    TorqueTest = YasReadTorque(Motor)
                    If TorqueTest > 220 Then
                        completed = YasSetVelocityAbsolute(Motor, Vel(Motor) * 0.75)
                    End If
                    If TorqueTest > 260 Then
                        completed = YasSetVelocityAbsolute(Motor, Vel(Motor) * 0.5)
                    End If
                    If TorqueTest > 275 Then
                        completed = YasSetAccelerationStop(Motor, 200) ' max value found in specs

                        completed = YasMotorStop(Motor)

                        SMMove(Position - 0.125, Motor)
                        GoTo Restart
                    End If


                End If
                ' The arrival poll shares TimeStart with the start wait, so its budget is TimeOut
                ' from the trigger without the extra 1.5 s. Leaving here falls through to
                ' CheckPosition.
                If Microsoft.VisualBasic.DateAndTime.Timer > TimeStart + TimeOut Then Exit Do

            Loop

' Within Tol, Exit Do ends the outer loop and the move. On the first miss it waits 0.5 s and the
' outer loop resends the move. A later miss prompts the operator.
CheckPosition:
            ' If we are here, things did not work so well. Try to ask user what to do if we timed out...

            If Math.Abs(Position - SMPosition(Motor)) > Tol(Motor) Then
                ' Clearing Retrying makes the next miss take the prompt branch.
                If Retrying = True Then
                    Retrying = False
                    J = 0.5
                    Wait(J)
                Else
                    If Stop_Button(StringNotch.ST_TRANSPORT) = True Or SystemHalt = True Then Exit Sub
                    ' check to see if drive stopped

                    If SMStop(Motor) = True Then Exit Sub

                    ' did the move finially complete?

                    J = 0.5
                    Wait(J)

                    ' Gives the axis one last 0.5 s to settle before it is halted.
                    If Math.Abs(Position - SMPosition(Motor)) <= Tol(Motor) Then Exit Sub

                    SMHalt(Motor)
                    ' The transport stop flag is set before the prompt. On Cancel it stays set, so
                    ' later YasMove calls return at the stop-button check until something clears
                    ' it.
                    Stop_Button(StringNotch.ST_TRANSPORT) = True
                    If MsgBox(AXIS_NAME(Motor) & "DRIVE STOPPED", vbRetryCancel, "ERROR - NOT AT POSITION") = vbRetry Then
                        ' Retry re-arms the silent re-check and clears the stop flag, and the
                        ' outer loop then resends the move.
                        Retrying = True
                        Stop_Button(StringNotch.ST_TRANSPORT) = False
                    Else
                        Exit Do
                    End If

                End If
            Else
                Exit Do
            End If

        Loop
        Exit Sub
err:
        ' Any runtime error in the move is only displayed. The axis is left in whatever state the
        ' last command put it in.
        SafelyDisplayError(Err.Description)
        Exit Sub
        Resume

    End Sub

    ''' <summary>
    ''' Reads the plunger from an auxiliary encoder channel: 4 on Sigma7, 2 for the listed
    ''' RhinoVersion values and 1 for DORNER. Any other version returns 0.
    ''' </summary>
    Public Function YasReadPlunger() As Single
        On Error GoTo err

errrestart:

        If bIsSigma7 Then
            YasReadPlunger = YasControlSigma7.xReadMotionAuxEncoder(4)
        Else

            Select Case RhinoVersion

                Case RV.DTCNC_FC, RV.DTCNC_FC4, RV.DTCNC_FC4H, RV.v131, RV.v460, RV.v468, RV.v473, RV.v545
                    YasReadPlunger = YasControl1.xReadMotionAuxEncoder(2)

                Case RV.DORNER
                    YasReadPlunger = YasControl1.xReadMotionAuxEncoder(1)

            End Select
        End If

        Exit Function

err:

        ' A "null" error repeats the read from errrestart with no retry limit.
        If Err.Description.Contains("null") Then
            GoTo errrestart
        End If

        SafelyDisplayError(Err.Description)

        Exit Function

        Resume
    End Function

    ''' <summary>
    ''' Without Sigma7 the result is True only when both YasControl1 and YasControl2 report
    ''' connected.
    ''' </summary>
    Public Function YasReadConnected() As Boolean

        On Error GoTo err

errrestart:

        If bIsSigma7 Then
            YasReadConnected = YasControlSigma7.xBaseReadConnected
            Exit Function
        End If

        YasReadConnected = (YasControl1.xBaseReadConnected And YasControl2.xBaseReadConnected)

        Exit Function

err:

        If Err.Description.Contains("null") Then
            GoTo errrestart
        End If

        SafelyDisplayError(Err.Description)

        Exit Function

        Resume

    End Function

    ''' <summary>
    ''' The result has no declared type, so it comes back as Object. On Sigma7 it reads the
    ''' auxiliary encoder whatever ExtEncoder says, while the other controller returns the motor's
    ''' own position.
    ''' </summary>
    Public Function YasReadPusherMotorPosition()

        On Error GoTo err

errrestart:

        If bIsSigma7 Then
            YasReadPusherMotorPosition = YasControlSigma7.xReadMotionAuxEncoder(mPusher)
        Else
            YasReadPusherMotorPosition = YasControl1.xReadMotionPosition(mPusher)
        End If

        Exit Function

err:

        If Err.Description.Contains("null") Then
            GoTo errrestart
        End If

        SafelyDisplayError(Err.Description)

        Exit Function

        Resume

    End Function


    ''' <summary>
    ''' Motor values 99 and -1 return 0 without touching a controller. The return value is in
    ''' 16000ths of an inch.
    ''' </summary>
    Public Function YasReadPosition(Motor As Long, Optional ReadPusherMotorPos As Boolean = False) As Single
        ' return value in 16000ths of an inch

        On Error GoTo err

        If Motor = 99 Then Exit Function
        If Motor = -1 Then Exit Function

        YasReadPosition = 0

errrestart:

        If bIsSigma7 Then
            YasReadPosition = 0
            ' ExtEncoder picks the auxiliary encoder over the pusher's motor position.
            If ExtEncoder = False Or Motor <> mPusher Then
                YasReadPosition = YasControlSigma7.xReadMotionPosition(Motor)
            Else
                YasReadPosition = YasControlSigma7.xReadMotionAuxEncoder(mPusher)
            End If
        Else
            YasReadPosition = 0

            If ExtEncoder = False Or Motor <> mPusher Then
                ' An axis in neither list keeps the 0 set above.
                Select Case Motor
                    Case mPusher, mTZ, mFX, mBZ, DRILL_TOP, DRILL_FNT, DRILL_BTM, mConveyor, mStroke, mMiter
                        YasReadPosition = YasControl1.xReadMotionPosition(Motor)
                    Case mTX, mTY, mFZ, mFY, mBX, mBY, SAW_MOTOR
                        YasReadPosition = YasControl2.xReadMotionPosition(Motor)
                End Select
            Else
                YasReadPosition = YasControl1.xReadMotionAuxEncoder(mPusher)
            End If

        End If
        Exit Function

err:

        If Err.Description.Contains("null") Then
            GoTo errrestart
        End If

        SafelyDisplayError(Err.Description)

        Exit Function

        Resume
    End Function

    ''' <summary>
    ''' Returns 0 in demo mode, for -1, and for any axis in neither group. The caller gets a raw
    ''' status word from the controller.
    ''' </summary>
    Public Function YasReadStatus(Motor As Long) As Long

        On Error GoTo err

        If Demo = True Then Exit Function

        If Motor = -1 Then Exit Function

errrestart:


        If bIsSigma7 Then
            YasReadStatus = YasControlSigma7.xReadMotionStatus(Motor)
        Else
            Select Case Motor

                Case mPusher, mTZ, mFX, mBZ, DRILL_TOP, DRILL_FNT, DRILL_BTM, mConveyor
                    YasReadStatus = YasControl1.xReadMotionStatus(Motor)

                Case mStroke, mMiter
                    YasReadStatus = YasControl1.xReadMotionStatus(Motor)

                Case mTX, mTY, mFZ, mFY, mBX, mBY, SAW_MOTOR
                    YasReadStatus = YasControl2.xReadMotionStatus(Motor)

                Case Else
                    YasReadStatus = 0

            End Select
        End If

        Exit Function

err:

        If Err.Description.Contains("null") Then
            GoTo errrestart
        End If

        SafelyDisplayError(Err.Description)

        Exit Function

        Resume

    End Function

    ''' <summary>
    ''' Without Sigma7, SAW_MOTOR is in neither list and reads 0, so YasMove's torque thresholds
    ''' never fire for it.
    ''' </summary>
    Public Function YasReadTorque(Motor As Long) As Single

        On Error GoTo err

        If Motor = -1 Then Exit Function

errrestart:

        If bIsSigma7 Then
            YasReadTorque = YasControlSigma7.xReadMotionTorque(Motor)
        Else

            Select Case Motor

                Case mPusher, mTZ, mFX, mBZ, DRILL_TOP, DRILL_FNT, DRILL_BTM, mConveyor
                    YasReadTorque = YasControl1.xReadMotionTorque(Motor)

                Case mStroke, mMiter
                    YasReadTorque = YasControl1.xReadMotionTorque(Motor)

                Case mTX, mTY, mFZ, mFY, mBX, mBY
                    YasReadTorque = YasControl2.xReadMotionTorque(Motor)

                Case Else
                    YasReadTorque = 0.0
            End Select
        End If

        Exit Function

err:

        If Err.Description.Contains("null") Then
            GoTo errrestart
        End If

        SafelyDisplayError(Err.Description)

        Exit Function

        Resume

    End Function

    ''' <summary>
    ''' Returns 0 for -1 and for unlisted axes. For gantry axes on v545, and also v145 without
    ''' Sigma7, it returns 0 without reading.
    ''' </summary>
    Public Function YasReadVelocity(Motor As Long) As Single

        On Error GoTo err

        If Motor = -1 Then Exit Function
        Dim FirstTime As Boolean
        ' FirstTime is set before errrestart, so "null" retries do not re-arm the single -1 retry.
        FirstTime = True
errrestart:

        If bIsSigma7 Then

            Select Case Motor

                Case mPusher, mTZ, mFX, mBZ, mBackX, mConveyor, DRILL_TOP, DRILL_FNT, DRILL_BTM, DRILL_BACK, mStroke, mMiter, mBevel, mBevelDrive, mBevelStroke
                    YasReadVelocity = YasControlSigma7.xReadMotionVelocity(Motor)
                    Exit Function

                Case mTX, mTY, mFZ, mFY, mBX, mBY, mBackZ, mBackY, SAW_MOTOR
                    If RhinoVersion = RV.v545 Then
                        Exit Function
                    Else
                        YasReadVelocity = YasControlSigma7.xReadMotionVelocity(Motor)
                    End If
                Case Else
                    YasReadVelocity = 0

            End Select
        Else

            Select Case Motor

                Case mPusher, mTZ, mFX, mBZ, mConveyor, DRILL_TOP, DRILL_FNT, DRILL_BTM, mStroke, mMiter
                    YasReadVelocity = YasControl1.xReadMotionVelocity(Motor)

                Case mTX, mTY, mFZ, mFY, mBX, mBY, SAW_MOTOR
                    If (RhinoVersion = RV.v545) Or (RhinoVersion = RV.v145) Then
                        Exit Function
                    Else
                        YasReadVelocity = YasControl2.xReadMotionVelocity(Motor)
                        ' A -1 read is tried once more. A second -1 shows a message and returns 0,
                        ' which YasMove treats as stopped.
                        If YasReadVelocity = -1 Then
                            If FirstTime Then
                                FirstTime = False ' sometimes the controller reports a -1 velocity, so retry the read once
                                GoTo errrestart
                            Else
                                MsgBox("FOUND -1 VELOCITY ON " & AXIS_NAME(Motor))
                                YasReadVelocity = 0
                            End If
                        End If
                    End If

                Case Else
                    YasReadVelocity = 0

            End Select
        End If


        Exit Function

err:

        If Err.Description.Contains("null") Then
            GoTo errrestart
        End If

        SafelyDisplayError(Err.Description)

        Exit Function
        Resume


    End Function

    ''' <summary>
    ''' Only mConveyor reaches a controller. Any other axis returns False with no call.
    ''' </summary>
    Public Function YasEnableConveyorMove(Motor As Long, State As Boolean) As Boolean

        On Error GoTo err

        If Motor = mConveyor Then
            If bIsSigma7 Then
                YasEnableConveyorMove = YasControlSigma7.xWriteMotionEnableConveyorMove(mConveyor, State)
                Exit Function
            Else
                YasEnableConveyorMove = YasControl1.xWriteMotionEnableConveyorMove(mConveyor, State)
            End If
        Else
            YasEnableConveyorMove = False
        End If

        Exit Function

err:

        SafelyDisplayError(Err.Description)

        Exit Function

        Resume

    End Function


    ''' <summary>
    ''' Status starts False, so -1, unlisted axes and errors all return False. Only a listed axis
    ''' takes the controller's result.
    ''' </summary>
    Public Function YasInvertDirection(Motor As Long, State As Boolean) As Boolean
        ' return False if there is an error

        On Error GoTo err

        Dim Status As Boolean

        Status = False

        If Motor = -1 Then Exit Function

        If bIsSigma7 Then

            Select Case Motor

                Case mPusher, mTZ, mFX, mBZ, mBackX, DRILL_TOP, DRILL_FNT, DRILL_BTM, DRILL_BACK, mConveyor, mStroke, mMiter
                    Status = YasControlSigma7.xWriteMotionInvertDirection(Motor, State)

                Case mTX, mTY, mFZ, mFY, mBX, mBY, mBackZ, mBackY, SAW_MOTOR
                    Status = YasControlSigma7.xWriteMotionInvertDirection(Motor, State)
                Case Else
                    YasInvertDirection = False
            End Select

        Else

            Select Case Motor

                Case mPusher, mTZ, mFX, mBZ, DRILL_TOP, DRILL_FNT, DRILL_BTM, mConveyor, mStroke, mMiter
                    Status = YasControl1.xWriteMotionInvertDirection(Motor, State)

                Case mTX, mTY, mFZ, mFY, mBX, mBY, SAW_MOTOR
                    Status = YasControl2.xWriteMotionInvertDirection(Motor, State)

                Case Else
                    YasInvertDirection = False

            End Select
        End If

        YasInvertDirection = Status

        Exit Function

err:

        SafelyDisplayError(Err.Description)

        Exit Function

        Resume

    End Function

    ''' <summary>
    ''' On Sigma7 both values go through CInt. A Long outside the Integer range raises an overflow,
    ''' which the error path reports before returning False.
    ''' </summary>
    Public Function YasWriteScaleDenominator(Motor As Long, denominator As Long) As Boolean
        ' return False if there is an error

        On Error GoTo err

        Dim Status As Boolean

        Status = False

        If Motor = -1 Then Exit Function

        If bIsSigma7 Then
            Status = YasControlSigma7.xWriteMotionScaleDenominator(CInt(Motor), CInt(denominator))
        Else
            Select Case Motor

                ' Without Sigma7, SAW_MOTOR and other unlisted axes return False without a call.
                Case mPusher, mTZ, mFX, mBZ, DRILL_TOP, DRILL_FNT, DRILL_BTM, mConveyor, mStroke, mMiter
                    Status = YasControl1.xWriteMotionScaleDenominator(Motor, denominator)

                Case mTX, mTY, mFZ, mFY, mBX, mBY
                    Status = YasControl2.xWriteMotionScaleDenominator(Motor, denominator)

                Case Else
                    YasWriteScaleDenominator = False

            End Select
        End If

        YasWriteScaleDenominator = Status

        Exit Function

err:

        SafelyDisplayError(Err.Description)

        Exit Function

        Resume

    End Function

    ''' <summary>
    ''' Mirrors the denominator write, with the same CInt narrowing on Sigma7 and the same axis
    ''' groups otherwise.
    ''' </summary>
    Public Function YasWriteScaleNumerator(Motor As Long, numerator As Long) As Boolean
        ' return False if there is an error

        On Error GoTo err

        Dim Status As Boolean

        Status = False

        If Motor = -1 Then Exit Function

        If bIsSigma7 Then
            Status = YasControlSigma7.xWriteMotionScaleNumerator(CInt(Motor), CInt(numerator))
        Else
            Select Case Motor

                Case mPusher, mTZ, mFX, mBZ, DRILL_TOP, DRILL_FNT, DRILL_BTM, mConveyor, mStroke, mMiter
                    Status = YasControl1.xWriteMotionScaleNumerator(Motor, numerator)

                Case mTX, mTY, mFZ, mFY, mBX, mBY
                    Status = YasControl2.xWriteMotionScaleNumerator(Motor, numerator)

                Case Else
                    YasWriteScaleNumerator = False

            End Select
        End If

        YasWriteScaleNumerator = Status

        Exit Function

err:

        SafelyDisplayError(Err.Description)

        Exit Function

        Resume


    End Function

    ''' <summary>
    ''' On Sigma7 the controller's result is returned directly for any Motor other than -1.
    ''' Otherwise unlisted axes return False.
    ''' </summary>
    Public Function YasServoON(Motor As Long, State As Boolean) As Boolean
        ' return False if there is an error

        On Error GoTo err

        Dim Status As Boolean

        Status = False

        If Motor = -1 Then Exit Function

        If bIsSigma7 Then
            YasServoON = YasControlSigma7.xWriteMotionServoOn(Motor, State)

            Exit Function

        End If

        Select Case Motor

            Case mPusher, mTZ, mFX, mBZ, DRILL_TOP, DRILL_FNT, DRILL_BTM, mConveyor, mStroke, mMiter
                Status = YasControl1.xWriteMotionServoOn(Motor, State)

            Case mTX, mTY, mFZ, mFY, mBX, mBY, SAW_MOTOR
                Status = YasControl2.xWriteMotionServoOn(Motor, State)

            Case Else
                YasServoON = False

        End Select


        YasServoON = Status

        Exit Function

err:

        SafelyDisplayError(Err.Description)

        Exit Function

        Resume

    End Function

End Module
