' Sends motion parameters (target position, acceleration and velocity for the absolute, relative,
' home, jog, stop and torque modes) for one motor id to a motion-controller object and returns its
' Boolean result. When bIsSigma7 is set, calls go to YasControlSigma7. Otherwise a Select Case on
' the id sends it to YasControl1 or YasControl2, and an id in neither list gives False. The
' absolute position, absolute acceleration and absolute velocity setters retry a failed write; the
' other setters try once. Each function catches run-time errors, passes Err.Description to
' SafelyDisplayError and returns whatever value it held when the error occurred.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports C1.Win.C1FlexGrid

Partial Module YASKAWA


    'DEFINE THE YASKAWA MOTOR IDS BOARD 1
    'Board 1

    Function YasSetPositionAbsolute(ByVal Motor As Long,
                                    ByVal Position As Single) As Boolean

        ' Writes an absolute target position for Motor and repeats the write until the controller
        ' reports success or the retry limit is reached. Errors, including an overflow from CInt
        ' when Motor is outside the Integer range, jump to PROC_ERR.
        On Error GoTo PROC_ERR

        ' An id of -1 exits before any controller is called, so the function returns the default
        ' False.
        If Motor = -1 Then Exit Function

        ' Counts failed attempts. It is reset on every call, so the retry limit applies per call
        ' and not across calls.
        Dim IterationCount As Integer = 0

        Do

            ' With bIsSigma7 set, the id is passed to YasControlSigma7 without checking it against
            ' the id lists below, so the Sigma7 controller's own result decides success.
            If bIsSigma7 Then

                YasSetPositionAbsolute = YasControlSigma7.xWriteMotionSetAbsolutePosition(CInt(Motor), Position)

            Else

                ' The id lists choose the controller: the first list goes to YasControl1 and the
                ' second to YasControl2. A new motor id must be added to one of these lists in
                ' every function in this module, or its writes return False.
                Select Case Motor

                    Case mPusher,
                         mTZ,
                         mFX,
                         mBZ,
                         DRILL_TOP,
                         DRILL_FNT,
                         DRILL_BTM,
                         mConveyor,
                         mStroke,
                         mMiter

                        YasSetPositionAbsolute = YasControl1.xWriteMotionSetAbsolutePosition(CInt(Motor), Position)

                    Case mTX,
                         mTY,
                         mFZ,
                         mFY,
                         mBX,
                         mBY

                        YasSetPositionAbsolute = YasControl2.xWriteMotionSetAbsolutePosition(CInt(Motor), Position)

                    Case Else

                        ' An unknown id still passes through the retry loop, so it costs all four
                        ' attempts and three 50 ms sleeps before the function returns False.
                        YasSetPositionAbsolute = False

                End Select

            End If

            If YasSetPositionAbsolute = False Then

                ' Trace for a write that always fails: the counter is 0, 1 and 2 after the first
                ' three failures, and each time it sleeps and increments. At the fourth failure
                ' the counter is 3, so the function exits with False. That is four attempts and
                ' about 150 ms of waiting.
                If IterationCount > 2 Then Exit Function
                ' Blocks the calling thread. If this runs on the UI thread, the interface stalls
                ' for up to 150 ms per call.
                Threading.Thread.Sleep(50)
                IterationCount += 1

            End If

        Loop Until YasSetPositionAbsolute

        Exit Function

PROC_ERR:

        ' Resume PROC_EXIT clears the error state before the function leaves. A failure inside a
        ' retry iteration ends the whole call and is not retried.
        SafelyDisplayError(Err.Description, "")
        Resume PROC_EXIT

PROC_EXIT:
        Exit Function

    End Function


    Function YasSetPositionRelative(ByVal Motor As Long,
                                    ByVal distance As Single) As Boolean

        ' Writes a relative move distance for Motor with one attempt. A False result from the
        ' controller is returned to the caller as it is, with no retry.
        On Error GoTo PROC_ERR

        If Motor = -1 Then Exit Function

        If bIsSigma7 Then


            YasSetPositionRelative = YasControlSigma7.xWriteMotionSetRelativeDistance(CInt(Motor), distance)

            ' Leaving here is what keeps a Sigma7 call from also reaching the YasControl1 and
            ' YasControl2 Select below.
            Exit Function

        End If

        Select Case Motor

            Case mPusher,
                 mTZ,
                 mFX,
                 mBZ,
                 DRILL_TOP,
                 DRILL_FNT,
                 DRILL_BTM,
                 mConveyor,
                 mStroke,
                 mMiter

                YasSetPositionRelative = YasControl1.xWriteMotionSetRelativeDistance(CInt(Motor), distance)

            Case mTX,
                 mTY,
                 mFZ,
                 mFY,
                 mBX,
                 mBY

                YasSetPositionRelative = YasControl2.xWriteMotionSetRelativeDistance(CInt(Motor), distance)

            Case Else

                YasSetPositionRelative = False

        End Select

        Exit Function

PROC_ERR:

        SafelyDisplayError(Err.Description, "")
        Resume PROC_EXIT

PROC_EXIT:
        Exit Function

    End Function

    Function YasSetAccelerationAbsolute(ByVal Motor As Long,
                                        ByVal accel As Single) As Boolean
        ' Writes the acceleration used for absolute moves. It uses the same loop as
        ' YasSetPositionAbsolute: up to four attempts, 50 ms apart, ending at the first True
        ' result.
        On Error GoTo PROC_ERR

        If Motor = -1 Then Exit Function

        Dim IterationCount As Integer = 0

        Do

            If bIsSigma7 Then
                YasSetAccelerationAbsolute = YasControlSigma7.xWriteMotionSetAccelerationsAbsolute(CInt(Motor), accel)
            Else
                Select Case Motor

                    Case mPusher,
                         mTZ,
                         mFX,
                         mBZ,
                         DRILL_TOP,
                         DRILL_FNT,
                         DRILL_BTM,
                         mConveyor,
                         mStroke,
                         mMiter

                        YasSetAccelerationAbsolute = YasControl1.xWriteMotionSetAccelerationsAbsolute(CInt(Motor), accel)

                    Case mTX,
                         mTY,
                         mFZ,
                         mFY,
                         mBX,
                         mBY

                        YasSetAccelerationAbsolute = YasControl2.xWriteMotionSetAccelerationsAbsolute(CInt(Motor), accel)

                    Case Else

                        YasSetAccelerationAbsolute = False

                End Select

            End If

            If YasSetAccelerationAbsolute = False Then

                ' Same retry limit as the position setter: the fourth consecutive failure returns
                ' False.
                If IterationCount > 2 Then Exit Function
                Threading.Thread.Sleep(50)
                IterationCount += 1

            End If

        Loop Until YasSetAccelerationAbsolute

        Exit Function

PROC_ERR:

        SafelyDisplayError(Err.Description, "")
        Resume PROC_EXIT

PROC_EXIT:
        Exit Function

    End Function


    Function YasSetAccelerationHome(ByVal Motor As Long,
                                    ByVal accel As Single) As Boolean
        ' Writes the acceleration used for homing, with a single attempt and no retry.
        On Error GoTo PROC_ERR

        If Motor = -1 Then Exit Function

        If bIsSigma7 Then

            YasSetAccelerationHome = YasControlSigma7.xWriteMotionSetAccelerationsHome(CInt(Motor), accel)
            ' Returns the Sigma7 controller's result directly for any id other than -1.
            Exit Function

        End If


        Select Case Motor

            Case mPusher,
                 mTZ,
                 mFX,
                 mBZ,
                 DRILL_TOP,
                 DRILL_FNT,
                 DRILL_BTM,
                 mConveyor,
                 mStroke,
                 mMiter


                YasSetAccelerationHome = YasControl1.xWriteMotionSetAccelerationsHome(CInt(Motor), accel)

            Case mTX,
                 mTY,
                 mFZ,
                 mFY,
                 mBX,
                 mBY

                YasSetAccelerationHome = YasControl2.xWriteMotionSetAccelerationsHome(CInt(Motor), accel)

            Case Else

                YasSetAccelerationHome = False

        End Select

        Exit Function

PROC_ERR:

        SafelyDisplayError(Err.Description, "")
        Resume PROC_EXIT

PROC_EXIT:
        Exit Function

    End Function


    Function YasSetAccelerationJog(ByVal Motor As Long,
                                   ByVal accel As Single) As Boolean
        ' Writes the acceleration used for jog motion, with a single attempt. The routing is the
        ' same as in the other setters.
        On Error GoTo PROC_ERR

        If Motor = -1 Then Exit Function

        If bIsSigma7 Then

            YasSetAccelerationJog = YasControlSigma7.xWriteMotionSetAccelerationsJog(CInt(Motor), accel)
            Exit Function

        End If


        Select Case Motor

            Case mPusher,
                 mTZ,
                 mFX,
                 mBZ,
                 DRILL_TOP,
                 DRILL_FNT,
                 DRILL_BTM,
                 mConveyor,
                 mStroke,
                 mMiter


                YasSetAccelerationJog = YasControl1.xWriteMotionSetAccelerationsJog(CInt(Motor), accel)

            Case mTX,
                 mTY,
                 mFZ,
                 mFY,
                 mBX,
                 mBY

                YasSetAccelerationJog = YasControl2.xWriteMotionSetAccelerationsJog(CInt(Motor), accel)

            Case Else

                YasSetAccelerationJog = False

        End Select

        Exit Function

PROC_ERR:

        SafelyDisplayError(Err.Description, "")
        Resume PROC_EXIT

PROC_EXIT:
        Exit Function

    End Function


    Function YasSetAccelerationRelative(ByVal Motor As Long,
                                        ByVal accel As Single) As Boolean

        ' Writes the acceleration used for relative moves, with a single attempt and no retry.
        On Error GoTo PROC_ERR

        If Motor = -1 Then Exit Function

        If bIsSigma7 Then

            YasSetAccelerationRelative = YasControlSigma7.xWriteMotionSetAccelerationsRelative(CInt(Motor), accel)
            Exit Function

        End If

        Select Case Motor

            Case mPusher,
                 mTZ,
                 mFX,
                 mBZ,
                 DRILL_TOP,
                 DRILL_FNT,
                 DRILL_BTM,
                 mConveyor,
                 mStroke,
                 mMiter


                YasSetAccelerationRelative = YasControl1.xWriteMotionSetAccelerationsRelative(CInt(Motor), accel)

            Case mTX,
                 mTY,
                 mFZ,
                 mFY,
                 mBX,
                 mBY

                YasSetAccelerationRelative = YasControl2.xWriteMotionSetAccelerationsRelative(CInt(Motor), accel)

            Case Else

                YasSetAccelerationRelative = False

        End Select

        Exit Function

PROC_ERR:

        SafelyDisplayError(Err.Description, "")
        Resume PROC_EXIT

PROC_EXIT:
        Exit Function

    End Function

    Function YasSetAccelerationStop(ByVal Motor As Long,
                                    ByVal accel As Single) As Boolean
        ' Writes the stop (deceleration) value for Motor, with a single attempt.
        On Error GoTo PROC_ERR

        If Motor = -1 Then Exit Function

        If bIsSigma7 Then

            YasSetAccelerationStop = YasControlSigma7.xWriteMotionSetAccelerationStop(CInt(Motor), accel)
            Exit Function

        End If

        Select Case Motor

            Case mPusher,
                 mTZ,
                 mFX,
                 mBZ,
                 DRILL_TOP,
                 DRILL_FNT,
                 DRILL_BTM,
                 mConveyor,
                 mStroke,
                 mMiter


                ' YasControl1 exposes this write under a differently spelled member name than
                ' YasControl2 and YasControlSigma7. Any rename of the member must keep both
                ' spellings in step with the controller classes.
                YasSetAccelerationStop = YasControl1.xWriteMotionSetAcelerationStop(CInt(Motor), accel)

            Case mTX,
                 mTY,
                 mFZ,
                 mFY,
                 mBX,
                 mBY

                YasSetAccelerationStop = YasControl2.xWriteMotionSetAccelerationStop(CInt(Motor), accel)

            Case Else

                YasSetAccelerationStop = False

        End Select

        Exit Function

PROC_ERR:

        SafelyDisplayError(Err.Description, "")
        Resume PROC_EXIT

PROC_EXIT:
        Exit Function

    End Function

    Function YasSetAccelerationTorque(ByVal Motor As Long,
                                      ByVal accel As Single) As Boolean

        ' Writes the torque-mode acceleration. For the ids in the second list, it also copies the
        ' same value into the absolute-move acceleration.
        On Error GoTo PROC_ERR

        If Motor = -1 Then Exit Function

        If bIsSigma7 Then

            ' Unlike the other setters, the Sigma7 branch here checks the id and accepts a longer
            ' list of ids. Any other id returns False even when the Sigma7 controller could
            ' address it.
            Select Case Motor

                Case mPusher,
                     mTZ,
                     mFX,
                     mBZ,
                     mBackX,
                     DRILL_TOP,
                     DRILL_FNT,
                     DRILL_BTM,
                     DRILL_BACK,
                     mConveyor,
                     mStroke,
                     mMiter,
                     mBevel,
                     mBevelDrive,
                     mBevelStroke

                    YasSetAccelerationTorque = YasControlSigma7.xWriteMotionSetAccelerationsTorque(CInt(Motor), accel)
                    ' Ids in the first Sigma7 list get only the torque acceleration, and the
                    ' function returns that write's result.
                    Exit Function

                Case mTX,
                     mTY,
                     mFZ,
                     mFY,
                     mBX,
                     mBY,
                     mBackZ,
                     mBackY

                    YasSetAccelerationTorque = YasControlSigma7.xWriteMotionSetAccelerationsTorque(CInt(Motor), accel)
                    ' The second assignment replaces the first, so the return value shows only
                    ' whether the absolute acceleration write succeeded. A failed torque write is
                    ' not reported when the absolute write succeeds.
                    YasSetAccelerationTorque = YasControlSigma7.xWriteMotionSetAccelerationsAbsolute(CInt(Motor), accel)

                Case Else

                    ' Ids outside both Sigma7 lists return False without any controller call.
                    YasSetAccelerationTorque = False

            End Select

        Else

            Select Case Motor

                Case mPusher,
                     mTZ,
                     mFX,
                     mBZ,
                     DRILL_TOP,
                     DRILL_FNT,
                     DRILL_BTM,
                     mConveyor,
                     mStroke,
                     mMiter

                    ' On YasControl1 only the torque acceleration is written, matching the first
                    ' Sigma7 list.
                    YasSetAccelerationTorque = YasControl1.xWriteMotionSetAccelerationsTorque(CInt(Motor), accel)

                Case mTX,
                     mTY,
                     mFZ,
                     mFY,
                     mBX,
                     mBY

                    YasSetAccelerationTorque = YasControl2.xWriteMotionSetAccelerationsTorque(CInt(Motor), accel)
                    ' As in the Sigma7 branch, the YasControl2 ids also get their absolute
                    ' acceleration set to the torque value. Only this second write's result is
                    ' returned.
                    YasSetAccelerationTorque = YasControl2.xWriteMotionSetAccelerationsAbsolute(CInt(Motor), accel)


                Case Else

                    YasSetAccelerationTorque = False

            End Select

        End If

        Exit Function

PROC_ERR:

        SafelyDisplayError(Err.Description, "")
        Resume PROC_EXIT

PROC_EXIT:
        Exit Function

    End Function
    Function YasSetVelocityAbsolute(ByVal Motor As Long,
                                    ByVal speed As Single) As Boolean
        ' Writes the velocity used for absolute moves, retrying up to four times, 50 ms apart,
        ' until a write reports True.
        On Error GoTo PROC_ERR

        If Motor = -1 Then Exit Function
        ' The counter starts at 0 for each call, so a failed call does not shorten the retries of
        ' the next call.
        Dim IterationCount As Integer = 0

        Do

            If bIsSigma7 Then

                YasSetVelocityAbsolute = YasControlSigma7.xWriteMotionSetVelocityAbsolute(CInt(Motor), speed)

            Else
                Select Case Motor

                    Case mPusher,
                         mTZ,
                         mFX,
                         mBZ,
                         DRILL_TOP,
                         DRILL_FNT,
                         DRILL_BTM,
                         mConveyor,
                         mStroke,
                         mMiter

                        YasSetVelocityAbsolute = YasControl1.xWriteMotionSetVelocityAbsolute(CInt(Motor), speed)

                    Case mTX,
                         mTY,
                         mFZ,
                         mFY,
                         mBX,
                         mBY

                        YasSetVelocityAbsolute = YasControl2.xWriteMotionSetVelocityAbsolute(CInt(Motor), speed)

                    Case Else

                        YasSetVelocityAbsolute = False

                End Select

            End If

            If YasSetVelocityAbsolute = False Then

                ' Exits with False at the fourth consecutive failure. This includes an unknown id
                ' on the non-Sigma7 path, which can never succeed.
                If IterationCount > 2 Then Exit Function
                Threading.Thread.Sleep(50)
                IterationCount += 1

            End If

        Loop Until YasSetVelocityAbsolute

        Exit Function

PROC_ERR:

        SafelyDisplayError(Err.Description, "")
        Resume PROC_EXIT

PROC_EXIT:
        Exit Function

    End Function


    Function YasSetVelocityHome(ByVal Motor As Long,
                                ByVal speed As Single) As Boolean
        ' Writes the velocity used for homing, with a single attempt.
        On Error GoTo PROC_ERR

        If Motor = -1 Then Exit Function

        If bIsSigma7 Then

            ' For Sigma7 the id is not checked here. Any id other than -1 reaches the controller.
            YasSetVelocityHome = YasControlSigma7.xWriteMotionSetVelocityHome(CInt(Motor), speed)
            Exit Function

        End If


        Select Case Motor

            Case mPusher,
                 mTZ,
                 mFX,
                 mBZ,
                 DRILL_TOP,
                 DRILL_FNT,
                 DRILL_BTM,
                 mConveyor,
                 mStroke,
                 mMiter

                YasSetVelocityHome = YasControl1.xWriteMotionSetVelocityHome(CInt(Motor), speed)

            Case mTX,
                 mTY,
                 mFZ,
                 mFY,
                 mBX,
                 mBY

                YasSetVelocityHome = YasControl2.xWriteMotionSetVelocityHome(CInt(Motor), speed)

            Case Else

                YasSetVelocityHome = False

        End Select

        Exit Function

PROC_ERR:

        SafelyDisplayError(Err.Description, "")
        Resume PROC_EXIT

PROC_EXIT:
        Exit Function

    End Function


    Function YasSetVelocityJog(ByVal Motor As Long,
                               ByVal speed As Single) As Boolean
        ' Writes the jog velocity, with a single attempt. The routing is the same as in the other
        ' velocity setters.
        On Error GoTo PROC_ERR

        If Motor = -1 Then Exit Function

        If bIsSigma7 Then

            YasSetVelocityJog = YasControlSigma7.xWriteMotionSetVelocityJog(CInt(Motor), speed)
            Exit Function

        End If


        Select Case Motor

            Case mPusher,
                 mTZ,
                 mFX,
                 mBZ,
                 DRILL_TOP,
                 DRILL_FNT,
                 DRILL_BTM,
                 mConveyor,
                 mStroke,
                 mMiter

                YasSetVelocityJog = YasControl1.xWriteMotionSetVelocityJog(CInt(Motor), speed)

            Case mTX,
                 mTY,
                 mFZ,
                 mFY,
                 mBX,
                 mBY

                YasSetVelocityJog = YasControl2.xWriteMotionSetVelocityJog(CInt(Motor), speed)

            Case Else

                YasSetVelocityJog = False

        End Select

        Exit Function

PROC_ERR:

        SafelyDisplayError(Err.Description, "")
        Resume PROC_EXIT

PROC_EXIT:
        Exit Function

    End Function


    Function YasSetVelocityRelative(ByVal Motor As Long,
                                    ByVal speed As Single) As Boolean
        ' Writes the velocity used for relative moves, with a single attempt. Together with
        ' YasSetPositionRelative and YasSetAccelerationRelative, it covers the parameters of a
        ' relative move.
        On Error GoTo PROC_ERR

        If Motor = -1 Then Exit Function

        If bIsSigma7 Then

            YasSetVelocityRelative = YasControlSigma7.xWriteMotionSetVelocityRelative(CInt(Motor), speed)
            Exit Function

        End If

        Select Case Motor

            Case mPusher,
                 mTZ,
                 mFX,
                 mBZ,
                 DRILL_TOP,
                 DRILL_FNT,
                 DRILL_BTM,
                 mConveyor,
                 mStroke,
                 mMiter

                YasSetVelocityRelative = YasControl1.xWriteMotionSetVelocityRelative(CInt(Motor), speed)

            Case mTX,
                 mTY,
                 mFZ,
                 mFY,
                 mBX,
                 mBY

                YasSetVelocityRelative = YasControl2.xWriteMotionSetVelocityRelative(CInt(Motor), speed)

            Case Else

                ' An id in neither list returns False at once, with no retry and no error display.
                YasSetVelocityRelative = False

        End Select

        Exit Function

PROC_ERR:

        SafelyDisplayError(Err.Description, "")
        Resume PROC_EXIT

PROC_EXIT:
        Exit Function

    End Function

End Module
