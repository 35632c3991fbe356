Imports System.Threading

Partial Module YASKAWA
    '********************************************************************************************************************************************
    '*********************************************** Variables used throughout program **********************************************************
    '********************************************************************************************************************************************

    '********************************************************************************************************************************************
    '************************************************ Module code for Hardware-specific commands to motor drives ********************************
    '********************************************************************************************************************************************

    Public Function YasSetVelocityTorque(ByVal Motor As Long, ByVal speed As Single) As Boolean
        On Error GoTo Errhandler                                            ' bug out
        YasSetVelocityTorque = True

        ' -1 means no axis: nothing is sent and the function reports success.
        If Motor = -1 Then Exit Function

        ' With bIsSigma7 every axis goes to YasControlSigma7. Otherwise axes in the first list go
        ' to YasControl1 and axes in the second list go to YasControl2.
        If bIsSigma7 Then
            Select Case Motor
                Case mPusher, mTZ, mFX, mBZ, mBackX, DRILL_TOP, DRILL_FNT, DRILL_BTM, DRILL_BACK, mConveyor, mStroke, mMiter, mBevel, mBevelDrive, mBevelStroke
                    YasSetVelocityTorque = YasControlSigma7.xWriteMotionSetVelocityTorque(Motor, speed)
                Case mTX, mTY, mFZ, mFY, mBX, mBY, mBackZ, mBackY
                    YasSetVelocityTorque = YasControlSigma7.xWriteMotionSetVelocityTorque(Motor, speed)
                    ' Both writes are always sent, the torque velocity first, but only this second
                    ' result is returned. A False from the first write never reaches the caller.
                    YasSetVelocityTorque = YasControlSigma7.xWriteMotionSetVelocityAbsolute(Motor, speed)
                Case Else
                    YasSetVelocityTorque = False
            End Select
        Else
            ' mBackX, mBackY, mBackZ, DRILL_BACK and the bevel axes are not listed here, so on the
            ' older drives they fall to Case Else and return False.
            Select Case Motor
                Case mPusher, mTZ, mFX, mBZ, DRILL_TOP, DRILL_FNT, DRILL_BTM, mConveyor, mStroke, mMiter
                    YasSetVelocityTorque = YasControl1.xWriteMotionSetVelocityTorque(Motor, speed)
                Case mTX, mTY, mFZ, mFY, mBX, mBY
                    YasSetVelocityTorque = YasControl2.xWriteMotionSetVelocityTorque(Motor, speed)
                    YasSetVelocityTorque = YasControl2.xWriteMotionSetVelocityAbsolute(Motor, speed)
                Case Else
                    YasSetVelocityTorque = False
            End Select
        End If
        Exit Function

        ' Error handler. Displays an error messages and resumes from the function with its original return value
Errhandler:
        ' Reached only when a driver call throws. The function returns whatever was last assigned
        ' to its name: the True set at the start, unless an earlier write in this call had already
        ' finished. Callers therefore cannot tell a thrown error from success by the result; only
        ' the operator sees the message.
        SafelyDisplayError(Err.Description, "")
        Exit Function                                                       ' Resume the function and return the given ret_val
        Resume
    End Function
    Public Function YasSetConveyorMoveDistance(ByVal Motor As Long, ByVal distance As Single) As Boolean
        On Error GoTo Errhandler                                            ' bug out

        YasSetConveyorMoveDistance = True

        If Motor = -1 Then Exit Function
        ' On bIsSigma7 both branches send the same write, so any motor id reaches the drive. On
        ' the older drives only mConveyor does.
        If bIsSigma7 Then
            If Motor = mConveyor Then
                YasSetConveyorMoveDistance = YasControlSigma7.xWriteMotionSetConveyorMoveDistance(Motor, distance)
            Else
                YasSetConveyorMoveDistance = YasControlSigma7.xWriteMotionSetConveyorMoveDistance(Motor, distance)
            End If
        Else
            If Motor = mConveyor Then
                YasSetConveyorMoveDistance = YasControl1.xWriteMotionSetConveyorMoveDistance(Motor, distance)
            Else
                YasSetConveyorMoveDistance = False
            End If
        End If
        Exit Function

        ' Error handler. Displays an error messages and resumes from the function with its original return value
Errhandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function                                                       ' Resume the function and return the given ret_val
        Resume
    End Function

    Public Function YasSetConveyorSpeed(ByVal Motor As Long, ByVal speed As Single) As Boolean
        On Error GoTo Errhandler                                            ' bug out
        YasSetConveyorSpeed = True

        If Motor = -1 Then Exit Function
        If bIsSigma7 Then
            ' Unlike the move distance, conveyor speed is sent only for mConveyor on either drive
            ' generation.
            If Motor = mConveyor Then
                YasSetConveyorSpeed = YasControlSigma7.xWriteMotionSetConveyorSpeed(Motor, speed)
            Else
                YasSetConveyorSpeed = False
            End If
        Else
            If Motor = mConveyor Then
                YasSetConveyorSpeed = YasControl1.xWriteMotionSetConveyorSpeed(Motor, speed)
            Else
                YasSetConveyorSpeed = False
            End If
        End If
        Exit Function

        ' Error handler. Displays an error messages and resumes from the function with its original return value
Errhandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function                                                       ' Resume the function and return the given ret_val
        Resume
    End Function

    Public Function YasSetTorque(ByVal Motor As Long, ByVal percent As Single) As Boolean
        On Error GoTo Errhandler                                            ' bug out
        YasSetTorque = True

        If Motor = -1 Then Exit Function

        ' There is no motor check on bIsSigma7: any id other than -1 goes straight to the drive,
        ' and the drive's answer is the result.
        If bIsSigma7 Then
            YasSetTorque = YasControlSigma7.xWriteMotionSetTorque(Motor, percent)
        Else
            Select Case Motor
                Case mPusher, mTZ, mFX, mBZ, DRILL_TOP, DRILL_FNT, DRILL_BTM, mConveyor, mStroke, mMiter
                    YasSetTorque = YasControl1.xWriteMotionSetTorque(Motor, percent)
                Case mTX, mTY, mFZ, mFY, mBX, mBY
                    YasSetTorque = YasControl2.xWriteMotionSetTorque(Motor, percent)
                Case Else
                    YasSetTorque = False
            End Select
        End If
        Exit Function

        ' Error handler. Displays an error messages and resumes from the function with its original return value
Errhandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function                                                       ' Resume the function and return the given ret_val
        Resume
    End Function

    ''' <summary>
    ''' Homing torque goes through a separate write from YasSetTorque, with the same axis lists on
    ''' the older drives and no motor check on bIsSigma7.
    ''' </summary>
    Public Function YasSetTorqueHome(ByVal Motor As Long, ByVal percent As Single) As Boolean
        On Error GoTo Errhandler                                            ' bug out

        YasSetTorqueHome = True

        If Motor = -1 Then Exit Function
        If bIsSigma7 Then
            YasSetTorqueHome = YasControlSigma7.xWriteMotionSetHomingTorque(Motor, percent)
        Else
            Select Case Motor
                Case mPusher, mTZ, mFX, mBZ, DRILL_TOP, DRILL_FNT, DRILL_BTM, mConveyor, mStroke, mMiter
                    YasSetTorqueHome = YasControl1.xWriteMotionSetHomeTorque(Motor, percent)
                Case mTX, mTY, mFZ, mFY, mBX, mBY
                    YasSetTorqueHome = YasControl2.xWriteMotionSetHomingTorque(Motor, percent)
                Case Else
                    YasSetTorqueHome = False
            End Select
        End If

        Exit Function

        ' Error handler. Displays an error messages and resumes from the function with its original return value
Errhandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function                                                       ' Resume the function and return the given ret_val
        Resume
    End Function

    ''' <summary>
    ''' On bIsSigma7 the back and bevel axes are accepted, as in YasSetVelocityTorque.
    ''' </summary>
    Public Function YasMotorStop(ByVal Motor As Long) As Boolean
        On Error GoTo Errhandler                                            ' bug out

        YasMotorStop = True

        If Motor = -1 Then Exit Function
        If bIsSigma7 Then
            Select Case Motor
                Case mPusher, mTZ, mFX, mBZ, mBackX, DRILL_TOP, DRILL_FNT, DRILL_BTM, DRILL_BACK, mConveyor, mStroke, mMiter, mBevel, mBevelDrive, mBevelStroke
                    YasMotorStop = YasControlSigma7.xWriteMotionStop(Motor)
                Case mTX, mTY, mFZ, mFY, mBX, mBY, mBackZ, mBackY
                    YasMotorStop = YasControlSigma7.xWriteMotionStop(Motor)
                Case Else
                    YasMotorStop = False
            End Select
        Else
            Select Case Motor
                Case mPusher, mTZ, mFX, mBZ, DRILL_TOP, DRILL_FNT, DRILL_BTM, mConveyor, mStroke, mMiter
                    YasMotorStop = YasControl1.xWriteMotionStop(Motor)
                Case mTX, mTY, mFZ, mFY, mBX, mBY
                    YasMotorStop = YasControl2.xWriteMotionStop(Motor)
                Case Else
                    YasMotorStop = False
            End Select
        End If
        Exit Function

        ' Error handler. Displays an error messages and resumes from the function with its original return value
Errhandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function                                                       ' Resume the function and return the given ret_val
        Resume
    End Function

    ''' <summary>
    ''' The result starts as True so that -1 reports success. Inside the loop every attempt
    ''' overwrites it, so only the last attempt decides the outcome.
    ''' </summary>
    Public Function YasTriggerAbsolute(ByVal Motor As Long) As Boolean
        On Error GoTo Errhandler                                            ' bug out
        Dim yas_try As Integer

        yas_try = 0
        YasTriggerAbsolute = True                                           ' initialize return value to success, but backed with some caution
        If Motor = -1 Then Exit Function

        ' On bIsSigma7 any motor id is written and retried. On the older drives an unlisted id
        ' sets False in Case Else and is still retried four times before False is returned.
        Do While 1
            If bIsSigma7 Then
                YasTriggerAbsolute = YasControlSigma7.xWriteMotionTriggerAbsolute(Motor)
            Else
                Select Case Motor
                    Case mPusher, mTZ, mFX, mBZ, DRILL_TOP, DRILL_FNT, DRILL_BTM, mConveyor, mStroke, mMiter
                        YasTriggerAbsolute = YasControl1.xWriteMotionTriggerAbsolute(Motor)
                    Case mTX, mTY, mFZ, mFY, mBX, mBY
                        YasTriggerAbsolute = YasControl2.xWriteMotionTriggerAbsolute(Motor)
                    Case Else
                        YasTriggerAbsolute = False
                End Select
            End If

            If Not YasTriggerAbsolute Then
                ' The counter starts at 0 and is checked after each failed write, so the trigger
                ' is tried four times with three 50 ms sleeps between them. That blocks the
                ' calling thread for about 150 ms before False is returned.
                If yas_try > 2 Then Exit Function                           ' return failure and punt
                Thread.Sleep(50)                                            ' sleep 50 milliseconds, then try again
                yas_try = yas_try + 1                                       ' increment the counter
            Else
                Exit Do
            End If
        Loop

        Exit Function

        ' Error handler. Displays an error messages and resumes from the function with its original return value
Errhandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function                                                       ' Resume the function and return the given ret_val
        Resume
    End Function

    ''' <summary>
    ''' Same routing as YasTriggerAbsolute, but with an explicit trigger state and a single attempt
    ''' with no retry.
    ''' </summary>
    Public Function YasTriggerAbsoluteState(ByVal Motor As Long, ByVal Trigger_State As Boolean) As Boolean
        On Error GoTo Errhandler                                            ' bug out

        YasTriggerAbsoluteState = True
        If Motor = -1 Then Exit Function
        If bIsSigma7 Then
            YasTriggerAbsoluteState = YasControlSigma7.xWriteMotionTriggerAbsolute(Motor, Trigger_State)
        Else
            Select Case Motor
                Case mPusher, mTZ, mFX, mBZ, DRILL_TOP, DRILL_FNT, DRILL_BTM, mConveyor, mStroke, mMiter
                    YasTriggerAbsoluteState = YasControl1.xWriteMotionTriggerAbsolute(Motor, Trigger_State)
                Case mTX, mTY, mFZ, mFY, mBX, mBY
                    YasTriggerAbsoluteState = YasControl2.xWriteMotionTriggerAbsolute(Motor, Trigger_State)
                Case Else
                    YasTriggerAbsoluteState = False
            End Select
        End If
        Exit Function

        ' Error handler. Displays an error messages and resumes from the function with its original return value
Errhandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function                                                       ' Resume the function and return the given ret_val
        Resume
    End Function

    Public Function YasTriggerConveyorContinue(ByVal Motor As Long) As Boolean
        On Error GoTo Errhandler                                            ' bug out

        YasTriggerConveyorContinue = True
        If Motor = -1 Then Exit Function
        If bIsSigma7 Then
            YasTriggerConveyorContinue = YasControlSigma7.xWriteMotionTriggerConveyorContinue(Motor)
        Else
            Select Case Motor
                Case mPusher, mTZ, mFX, mBZ, DRILL_TOP, DRILL_FNT, DRILL_BTM, mConveyor, mStroke, mMiter
                    YasTriggerConveyorContinue = YasControl1.xWriteMotionTriggerConveyorContinue(Motor)
                ' Nothing is sent for these axes, yet the function returns the True set at the
                ' start.
                Case mTX, mTY, mFZ, mFY, mBX, mBY
                    ' currently no way to trigger conveyor continue on CJ;  however, only used for Conveyor right now
                Case Else
                    YasTriggerConveyorContinue = False
            End Select
        End If
        Exit Function

        ' Error handler. Displays an error messages and resumes from the function with its original return value
Errhandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function                                                       ' Resume the function and return the given ret_val
        Resume
    End Function

    Public Function YasTriggerHome(ByVal Motor As Long) As Boolean
        On Error GoTo Errhandler
        ' The return value is not set to True before this check, so unlike the other functions a
        ' Motor of -1 returns the Boolean default, False.
        If Motor = -1 Then Exit Function
        If bIsSigma7 Then

            YasTriggerHome = YasControlSigma7.xWriteMotionTriggerHome(Motor)
        Else
            Select Case Motor
                ' The drill axes are not listed, so homing them on the older drives returns False,
                ' while jog and the other triggers accept them.
                Case mPusher, mTZ, mFX, mBZ, mConveyor, mStroke, mMiter
                    YasTriggerHome = YasControl1.xWriteMotionTriggerHome(Motor)
                Case mTX, mTY, mFZ, mFY, mBX, mBY
                    YasTriggerHome = YasControl2.xWriteMotionTriggerHome(Motor)
                Case Else
                    YasTriggerHome = False
            End Select
        End If
        Exit Function

        ' Error handler. Displays an error messages and resumes from the function with its original return value
Errhandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function                                                       ' Resume the function and return the given ret_val
        Resume
    End Function
    ''' <summary>
    ''' State is passed through on both generations. The drill axes are accepted here on the older
    ''' drives, although YasTriggerHome rejects them there.
    ''' </summary>
    Public Function YasTriggerJog(ByVal Motor As Long, ByVal State As Boolean) As Boolean
        On Error GoTo Errhandler                                            ' bug out

        YasTriggerJog = True
        If Motor = -1 Then Exit Function
        If bIsSigma7 Then
            YasTriggerJog = YasControlSigma7.xWriteMotionTriggerJog(Motor, State)
        Else
            Select Case Motor
                Case mPusher, mTZ, mFX, mBZ, mConveyor, DRILL_TOP, DRILL_FNT, DRILL_BTM, mStroke, mMiter
                    YasTriggerJog = YasControl1.xWriteMotionTriggerJog(Motor, State)
                Case mTX, mTY, mFZ, mFY, mBX, mBY
                    YasTriggerJog = YasControl2.xWriteMotionTriggerJog(Motor, State)
                Case Else
                    YasTriggerJog = False
            End Select
        End If
        Exit Function

        ' Error handler. Displays an error messages and resumes from the function with its original return value
Errhandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function                                                       ' Resume the function and return the given ret_val
        Resume
    End Function

    ''' <summary>
    ''' Single attempt; unlike YasTriggerAbsolute, a failed write is returned at once.
    ''' </summary>
    Public Function YasTriggerRelative(ByVal Motor As Long) As Boolean
        On Error GoTo Errhandler                                            ' bug out

        YasTriggerRelative = True
        If Motor = -1 Then Exit Function
        If bIsSigma7 Then
            YasTriggerRelative = YasControlSigma7.xWriteMotionTriggerRelative(Motor)
        Else
            Select Case Motor
                Case mPusher, mTZ, mFX, mBZ, DRILL_TOP, DRILL_FNT, DRILL_BTM, mConveyor, mStroke, mMiter
                    YasTriggerRelative = YasControl1.xWriteMotionTriggerRelative(Motor)
                Case mTX, mTY, mFZ, mFY, mBX, mBY
                    YasTriggerRelative = YasControl2.xWriteMotionTriggerRelative(Motor)
                Case Else
                    YasTriggerRelative = False
            End Select
        End If
        Exit Function

        ' Error handler. Displays an error messages and resumes from the function with its original return value
Errhandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function                                                       ' Resume the function and return the given ret_val
        Resume
    End Function

    ''' <summary>
    ''' Relative counterpart of YasTriggerAbsoluteState: one attempt, with the trigger state passed
    ''' through.
    ''' </summary>
    Public Function YasTriggerRelativeState(ByVal Motor As Long, ByVal Trigger_State As Boolean) As Boolean
        On Error GoTo Errhandler                                            ' bug out

        YasTriggerRelativeState = True

        If Motor = -1 Then Exit Function
        If bIsSigma7 Then
            YasTriggerRelativeState = YasControlSigma7.xWriteMotionTriggerRelative(Motor, Trigger_State)
        Else
            Select Case Motor
                Case mPusher, mTZ, mFX, mBZ, DRILL_TOP, DRILL_FNT, DRILL_BTM, mConveyor, mStroke, mMiter
                    YasTriggerRelativeState = YasControl1.xWriteMotionTriggerRelative(Motor, Trigger_State)
                Case mTX, mTY, mFZ, mFY, mBX, mBY
                    YasTriggerRelativeState = YasControl2.xWriteMotionTriggerRelative(Motor, Trigger_State)
                Case Else
                    YasTriggerRelativeState = False
            End Select
        End If
        Exit Function

        ' Error handler. Displays an error messages and resumes from the function with its original return value
Errhandler:
        SafelyDisplayError(Err.Description, "")
        Exit Function                                                       ' Resume the function and return the given ret_val
        Resume
    End Function
End Module
