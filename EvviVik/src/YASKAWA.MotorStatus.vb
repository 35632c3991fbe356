' Finds, initializes and disables the Yaskawa servo motors listed for the current machine in the
' MotorSettings table, and decodes single bits of each drive's status word. Both long routines
' load the motor rows for CInt(RhinoVersion) in motor-number order. They then branch on each motor
' constant to choose the scale numerator and denominator, the direction bit and the torque limit.
' The small Boolean functions each call YasReadStatus and test one bit. The find and disable
' routines use those results to decide when to cycle a servo or reset an absolute encoder. Both
' routines close frmOPTMSG before returning, in their error handlers as well.
Partial Module YASKAWA

#Region "INITIALIZATION AND BOOLEANS"

#End Region

    ''' <summary>
    ''' Turns every listed motor's servo off and, when WriteParameters is True, rewrites its scaling
    ''' and direction parameters on the way. Any runtime error jumps to ErrHandler, which closes the
    ''' message form and shows the error text, so the remaining motors in the loop are not
    ''' processed.
    ''' </summary>
    Public Sub DisableYasMotors(Optional ByVal WriteParameters As Boolean = False)
        On Error GoTo ErrHandler
        Dim MotorRows As DataView
        Dim Motor As Integer
        ' The query is built from the machine's numeric version, and ordering by motor_number
        ' fixes the order in which drives are switched off and written.
        MotorRows = GetDataView("SELECT * FROM MotorSettings WHERE MachineNumber = " & CInt(RhinoVersion) & " ORDER BY motor_number", DataDB, "", True)
        ' The v1400 branch uses 254/40 scaling for the Z and X/Y axes. The other branch uses
        ' 254/50, and it also handles absolute-encoder reset, the bevel motors and the e-stop
        ' backup position.
        If RhinoVersion = RV.v1400 Then
            For x = 0 To MotorRows.Count - 1
                Motor = MotorRows(x).Item("Motor_Number")
                frmOPTMSG.lblMessageLabel.Text = "WRITING PARAMETERS - " & GetMotorNameFromIndex(Motor)
                ' The servo is switched off before any parameter is written, so the drive is not
                ' energized while its scale and direction change.
                Completed = YasServoON(Motor, False)
                If WriteParameters Then
                    Select Case Motor
                        Case mPusher
                            ' The pusher scale here is fixed and does not depend on the
                            ' calibration value. The direction bit follows the feed direction: 1
                            ' for left-to-right and 0 otherwise.
                            Completed = YasWriteScaleNumerator(Motor, 100000)
                            Completed = YasWriteScaleDenominator(Motor, 82736)
                            If FEED_LEFT_TO_RIGHT Then
                                Completed = YasControlSigma7.xWriteMotionSetDirectionBit(Motor, 1)
                            Else
                                Completed = YasControlSigma7.xWriteMotionSetDirectionBit(Motor, 0)
                            End If
                        Case mMiter
                            Completed = YasWriteScaleNumerator(Motor, 65)
                            Completed = YasWriteScaleDenominator(Motor, 360)
                            Completed = YasControlSigma7.xWriteMotionSetDirectionBit(Motor, 1)
                        Case mStroke
                            'FOR A 60:1 gear head
                            Completed = YasWriteScaleNumerator(Motor, 254)
                            Completed = YasWriteScaleDenominator(Motor, 50)
                            Completed = YasControlSigma7.xWriteMotionSetDirectionBit(Motor, 1)
                        Case mConveyor
                            Completed = YasWriteScaleNumerator(Motor, 100000)
                            ' The conveyor ratio comes from calibration. For example,
                            ' YasCalibration(mConveyor) = 50000 gives 100000/50000, a scale of 2.
                            Completed = YasWriteScaleDenominator(Motor, YasCalibration(mConveyor))
                            Completed = YasControlSigma7.xWriteMotionSetDirectionBit(Motor, 1)
                        Case mTZ, mBZ, mFX, mBackX
                            Completed = YasWriteScaleNumerator(Motor, 254)
                            Completed = YasWriteScaleDenominator(Motor, 40)
                            Completed = YasControlSigma7.xWriteMotionSetDirectionBit(Motor, 0)
                        Case mTY, mBY, mFY, mBackY
                            ' On a 600 machine the Y axes are skipped entirely. Continue For also
                            ' bypasses the saw scale write at the end of this iteration.
                            If Is600 Then Continue For
                            Completed = YasWriteScaleNumerator(Motor, 254)
                            Completed = YasWriteScaleDenominator(Motor, 40)
                            Completed = YasControlSigma7.xWriteMotionSetDirectionBit(Motor, 1)
                        Case mTX, mBX, mFZ, mBackZ
                            Completed = YasWriteScaleNumerator(Motor, 254)
                            Completed = YasWriteScaleDenominator(Motor, 40)
                            If (RhinoVersion = RV.v1150 Or
                                RhinoVersion = RV.v950 Or
                                RhinoVersion = RV.v1350) AndAlso
                                (Motor = mTX Or
                                 Motor = mBX) Then
                                Completed = YasControlSigma7.xWriteMotionSetDirectionBit(Motor, 1)
                            Else
                                Completed = YasControlSigma7.xWriteMotionSetDirectionBit(Motor, 0)
                            End If
                        ' Drill spindles get a 1/60 scale. xWriteParametersToDrive is then called
                        ' with True, which no other motor group does here.
                        Case DRILL_TOP, DRILL_FNT, DRILL_BTM, DRILL_BACK
                            Completed = YasWriteScaleNumerator(Motor, 1)
                            Completed = YasWriteScaleDenominator(Motor, 60)
                            Completed = YasControlSigma7.xWriteParametersToDrive(Motor, True)
                    End Select
                    ' The saw scale is written as 1/1 inside the loop, so it is rewritten once for
                    ' every motor row that reaches this point.
                    Completed = YasWriteScaleNumerator(SAW_MOTOR, 1)
                    Completed = YasWriteScaleDenominator(SAW_MOTOR, 1)
                End If
            Next
        Else
            For x = 0 To MotorRows.Count - 1
                Motor = MotorRows(x).Item("Motor_Number")
                ' Only the miter and bevel motors are checked for an absolute-encoder reset. The
                ' servo must be on while the reset flag is raised, and it is switched off again
                ' just after.
                If (Motor = mMiter Or Motor = mBevel) AndAlso YasAbsEncoderResetRequired(Motor) Then
                    Completed = YasServoON(Motor, True)
                    YasResetAbsEncoder(Motor, True)
                    ' The poll has no iteration limit, so the call blocks until the drive sets
                    ' status bit 32. The reset flag is then cleared and the code waits a further
                    ' quarter second.
                    While Not YasAbsEncoderResetComplete(Motor)
                        Wait(0.25)
                    End While
                    YasResetAbsEncoder(Motor, False)
                    Wait(0.25)
                End If

                Completed = YasServoON(Motor, False)
                If WriteParameters Then
                    Select Case Motor
                        Case mPusher
                            ' With EncoderNumerator = 2 the pusher runs open-loop. It gets a fixed
                            ' motor scale of 140900/100000, plus an encoder scale whose
                            ' denominator is the pusher calibration. Any other EncoderNumerator
                            ' leaves the pusher scale untouched and only sets the direction.
                            If (EncoderNumerator = 2) Then
                                Completed = YasControlSigma7.xWriteMotionSetPusherOpenLoop(mPusher, True)
                                Completed = YasWriteScaleNumerator(Motor, 140900)
                                Completed = YasWriteScaleDenominator(Motor, 100000)
                                Completed = YasControlSigma7.xWriteMotionScaleDenominatorEncoder(mPusher, YasCalibration(mPusher))
                                Completed = YasControlSigma7.xWriteMotionScaleNumeratorEncoder(Motor, 3618544)
                            End If
                            If FEED_LEFT_TO_RIGHT Then
                                Completed = YasControlSigma7.xWriteMotionSetDirectionBit(Motor, 1)
                            Else
                                Completed = YasControlSigma7.xWriteMotionSetDirectionBit(Motor, 0)
                            End If
                        Case mMiter
                            Completed = YasWriteScaleNumerator(Motor, 65)
                            Completed = YasWriteScaleDenominator(Motor, 360)
                            Completed = YasControlSigma7.xWriteMotionSetDirectionBit(Motor, 1)
                        Case mStroke, mBevelStroke
                            Completed = YasWriteScaleNumerator(Motor, 254)
                            Completed = YasWriteScaleDenominator(Motor, 50)
                            Completed = YasControlSigma7.xWriteMotionSetDirectionBit(Motor, 1)
                        Case mConveyor
                            Completed = YasWriteScaleNumerator(Motor, 100000)
                            Completed = YasWriteScaleDenominator(Motor, YasCalibration(mConveyor))
                            ' The conveyor direction bit is 0 on v100 machines and 1 on all other
                            ' versions in this branch.
                            If RhinoVersion = RV.v100 Then
                                Completed = YasControlSigma7.xWriteMotionSetDirectionBit(Motor, 0)
                            Else
                                Completed = YasControlSigma7.xWriteMotionSetDirectionBit(Motor, 1)
                            End If
                        Case mTZ, mBZ, mFX, mBackX
                            Completed = YasWriteScaleNumerator(Motor, 254)
                            Completed = YasWriteScaleDenominator(Motor, 50)
                            Completed = YasControlSigma7.xWriteMotionSetDirectionBit(Motor, 0)
                        Case mTY, mBY, mFY, mBackY
                            If Is600 Then Continue For
                            Completed = YasWriteScaleNumerator(Motor, 254)
                            Completed = YasWriteScaleDenominator(Motor, 50)
                            ' On v1150 and v1350 the current Y motor gets direction 1. On v950,
                            ' each Y row writes three fixed motors, top and front Y to 0 and
                            ' bottom Y to 1, rather than the row's own motor. On other versions no
                            ' direction bit is written.
                            If RhinoVersion = RV.v1150 Or RhinoVersion = RV.v1350 Then
                                Completed = YasControlSigma7.xWriteMotionSetDirectionBit(Motor, 1)
                            ElseIf RhinoVersion = RV.v950 Then
                                Completed = YasControlSigma7.xWriteMotionSetDirectionBit(mTY, 0)
                                Completed = YasControlSigma7.xWriteMotionSetDirectionBit(mFY, 0)
                                Completed = YasControlSigma7.xWriteMotionSetDirectionBit(mBY, 1)
                            End If

                        Case mTX, mBX, mFZ, mBackZ
                            Completed = YasWriteScaleNumerator(Motor, 254)
                            Completed = YasWriteScaleDenominator(Motor, 50)
                            ' The top and bottom X motors get direction 1 only on v1150, v950 and
                            ' v1350. Every other motor in this group, and any other version, gets
                            ' 0.
                            If (RhinoVersion = RV.v1150 Or
                                RhinoVersion = RV.v950 Or
                                RhinoVersion = RV.v1350) AndAlso
                                (Motor = mTX Or
                                 Motor = mBX) Then
                                Completed = YasControlSigma7.xWriteMotionSetDirectionBit(Motor, 1)
                            Else
                                Completed = YasControlSigma7.xWriteMotionSetDirectionBit(Motor, 0)
                            End If
                        Case DRILL_TOP, DRILL_FNT, DRILL_BTM, DRILL_BACK
                            Completed = YasWriteScaleNumerator(Motor, 1)
                            Completed = YasWriteScaleDenominator(Motor, 60)
                            Completed = YasControlSigma7.xWriteParametersToDrive(Motor, True)
                        Case mBevelStroke
                            Completed = YasWriteScaleNumerator(Motor, 254)
                            Completed = YasWriteScaleDenominator(Motor, 50)
                            Completed = YasControlSigma7.xWriteMotionSetDirectionBit(Motor, 1)
                        Case mBevel
                            ' The bevel motor and bevel drive only have their direction set here.
                            ' Their scale is not written in this routine.
                            Completed = YasControlSigma7.xWriteMotionSetDirectionBit(Motor, 1)
                        Case mBevelDrive
                            Completed = YasControlSigma7.xWriteMotionSetDirectionBit(Motor, 0)
                    End Select

                    ' The e-stop backup position is MinDim(mBevelStroke) + 0.1 for the bevel
                    ' stroke. The stroke motor keeps whatever it already has, and every other
                    ' motor is set to 0. For example, a MinDim of 2.0 gives 2.1.
                    If Motor = mBevelStroke Then
                        Call YasWriteEstopBackupPosition(Motor, MinDim(mBevelStroke) + 0.1)
                    ElseIf Motor <> mStroke Then
                        Call YasWriteEstopBackupPosition(Motor, 0)
                    End If

                    Completed = YasWriteScaleNumerator(SAW_MOTOR, 1)
                    Completed = YasWriteScaleDenominator(SAW_MOTOR, 1)
                End If
            Next
        End If


        Exit Sub
' This handler is shared by every step above. Its message box title is the same one
' FindYasMotorsSigma5 uses.
ErrHandler:
        If My.Forms.m_frmOPTMSG IsNot Nothing Then
            frmOPTMSG.Dispose()
            frmOPTMSG = Nothing
        End If
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "Yaskawa Find Motor Error!")
        Exit Sub
        Resume
    End Sub


    ''' <summary>
    ''' Repeats a discovery pass until every motor listed for the machine reports a nonzero status,
    ''' or the operator declines to retry. It then initializes each motor's triggers, scale, torque
    ''' limit and servo state, and finally clamps the saw RPM.
    ''' </summary>
    Public Sub FindYasMotorsSigma5(Optional ByVal InStartup As Boolean = False)
        On Error GoTo ErrHandler
        Dim Motor As Integer
        Dim MotorRows As DataView
        Dim count As Integer
        Dim foundMotors As String

        ' The message form is shown with both buttons hidden and is pumped with DoEvents, so it
        ' paints during the long blocking calls that follow.
        frmOPTMSG.lblMessageLabel.Text = "FINDING MOTORS "
        frmOPTMSG.btnAffirmative.Visible = False
        frmOPTMSG.btnNegative.Visible = False
        frmOPTMSG.Show()
        frmOPTMSG.TopMost = True
        If InStartup Then
            frmOPTMSG.TopMost = True
        End If
        Application.DoEvents()

        Do While True
            count = 0
            foundMotors = ""

            ' RhinoVersion is compared numerically here, so only enum values above 19 clear the
            ' pusher's inverted direction when feeding left to right.
            If (FEED_LEFT_TO_RIGHT And RhinoVersion > 19) Then
                Completed = YasInvertDirection(mPusher, False)
            End If

            If bHasMiter Then
                'move the saw forward for the crash check during find motors
                Completed = YasInvertDirection(mStroke, True)
                Completed = YasInvertDirection(mMiter, True)
                ' The stroke's e-stop back-off is set to 0.625 in the same units the drive is
                ' scaled in. It is set together with the stroke and miter direction inversions
                ' before the motors are probed.
                Completed = YasEstopMoveBackPos(mStroke, 0.625)
            End If

            ' The rows are reloaded on every retry. MotorRows.Count is the target that count must
            ' reach before the loop can exit.
            MotorRows = GetDataView("SELECT * FROM MotorSettings WHERE MachineNumber = " & CInt(RhinoVersion) & " ORDER BY motor_number", DataDB, "", True)
            For x = 0 To MotorRows.Count - 1
                Motor = MotorRows(x).Item("Motor_Number")
                'flush out the error on a motor to see which one is next
                If motor_drive_error(Motor) Then
                    Completed = YasServoON(Motor, False)
                    Wait(0.25)
                    Completed = YasServoON(Motor, True)
                    Wait(0.25)
                End If

                'Clear the acceleration so it is not estopped on a drive error
                Completed = YasSetAccelerationStop(Motor, 200)

                Completed = YasServoON(Motor, True)
                Wait(0.25)
                Completed = YasMotorStop(Motor)
                Dim Motor_Status As Long = YasReadStatus(Motor)
                ' Any nonzero status word counts as the motor being present. foundMotors gets "*\"
                ' for each found motor and the motor's axis name plus "\" for each missing one.
                ' For example, three motors with the second missing give "*\" + that axis name +
                ' "\*\".
                If Motor_Status > 0 Then
                    count = count + 1
                    foundMotors = foundMotors & "*\"
                    Application.DoEvents()
                Else 'RE-READ THE STATUS
                    ' These two reads are discarded. The servo is then cycled with longer
                    ' half-second waits before one last status read decides whether the motor is
                    ' found.
                    Motor_Status = YasReadStatus(Motor)
                    Motor_Status = YasReadStatus(Motor)
                    Completed = YasServoON(Motor, False)
                    Wait(0.5)
                    Completed = YasServoON(Motor, True)
                    Wait(0.5)
                    Completed = YasMotorStop(Motor)
                    If YasReadStatus(Motor) > 0 Then
                        count = count + 1
                        foundMotors = foundMotors & "*\"
                    Else
                        foundMotors = foundMotors & AXIS_NAME(Motor) & "\"
                    End If
                End If
            Next

            If bHasDrills Then
                ' With drills fitted, YasReadConnected is called once after the per-motor probe.
                ' Its result only overwrites Completed.
                Completed = YasReadConnected()
            End If


            'Step 2  - Answer the question.  Did we find them all?
            If count < MotorRows.Count Then
                ' The message form is disposed before EstopRetry prompts the operator. If the
                ' operator declines, End terminates the whole application instead of returning.
                If My.Forms.m_frmOPTMSG IsNot Nothing Then
                    frmOPTMSG.Dispose()
                    frmOPTMSG = Nothing
                End If
                If Not EstopRetry("NOT ALL MOTORS WERE FOUND! " & foundMotors) Then
                    End
                End If
            Else
                Exit Do
            End If
        Loop


        'Step 3.  Assuming we found -any- "some" motors, do inits.
        If count > 0 Then
            MotorCount = count
            For x = 0 To MotorRows.Count - 1
                Motor = MotorRows(x).Item("Motor_Number")
                frmOPTMSG.lblMessageLabel.Text = "INITIALIZING MOTORS " & Motor
                Application.DoEvents()
                Select Case Motor 'Start of initialization procedure
                    Case mPusher
                        Completed = YasControl1.xWriteMotionTriggerSetHome(Motor, False)
                        Completed = YasTriggerJog(Motor, False)
                        Completed = YasTriggerAbsoluteState(Motor, False)
                        Completed = YasTriggerRelativeState(Motor, False)
                        Completed = YasTriggerTorque(Motor, False)
                        Completed = YasControl1.xWriteMotionTriggerFindOtherEnd(mPusher, False)
                        Wait(0.25)
                        ' Pusher scaling depends on version and encoder mode. The three listed
                        ' versions use 100000/calibration. Otherwise mode 0 uses 1:1, and mode 1
                        ' without an external encoder uses calibration/100000. Mode 1 with an
                        ' external encoder, or mode 2, uses 140875/100000 plus a second scale pair
                        ' written to axis index 2. That second pair has the negated calibration as
                        ' its numerator.
                        If Not (RhinoVersion = RV.v900_2 Or RhinoVersion = RV.vRhinoPusher_1 Or RhinoVersion = RV.vRhinoStop_1) Then
                            Select Case EncoderNumerator
                                Case 0
                                    Completed = YasWriteScaleNumerator(Motor, 100000)
                                    Completed = YasWriteScaleDenominator(Motor, 100000)
                                Case 1
                                    If Not ExtEncoder Then
                                        ' For example, YasCalibration(mPusher) = 98000 gives
                                        ' 98000/100000, a motor scale of 0.98.
                                        Completed = YasWriteScaleNumerator(Motor, YasCalibration(mPusher))
                                        Completed = YasWriteScaleDenominator(Motor, 100000)
                                    Else
                                        Completed = YasWriteScaleNumerator(Motor, 140875)
                                        Completed = YasWriteScaleDenominator(Motor, 100000)
                                        Completed = YasControl1.xWriteMotionScaleNumerator(2, -YasCalibration(mPusher))
                                        Completed = YasControl1.xWriteMotionScaleDenominator(2, 3618544)
                                    End If
                                Case 2
                                    Completed = YasWriteScaleNumerator(Motor, 140875)
                                    Completed = YasWriteScaleDenominator(Motor, 100000)
                                    Completed = YasControl1.xWriteMotionScaleNumerator(2, -YasCalibration(mPusher))
                                    Completed = YasControl1.xWriteMotionScaleDenominator(2, 3618544)
                            End Select
                        Else
                            Completed = YasWriteScaleNumerator(Motor, 100000)
                            Completed = YasWriteScaleDenominator(Motor, YasCalibration(mPusher))
                        End If
                        ' The torque limit is the pusher's Move_Strength, truncated to an integer,
                        ' and it is set before the servo is re-enabled.
                        Completed = YasControl1.xWriteMotionSetTorqueLimit(Motor, CInt(Move_Strength(mPusher)))
                        Completed = YasServoON(Motor, True)
                        Wait(0.125)
                    Case mMiter
                        Completed = YasControl1.xWriteMotionTriggerSetHome(Motor, False)
                        Completed = YasTriggerJog(Motor, False)
                        Completed = YasTriggerAbsoluteState(Motor, False)
                        Completed = YasTriggerRelativeState(Motor, False)
                        Completed = YasTriggerTorque(Motor, False)
                        Wait(0.25)
                        ' The miter scale is 40/360 on v145 and 65/360 on every other version.
                        If RhinoVersion = RV.v145 Then
                            Completed = YasWriteScaleNumerator(Motor, 40)
                            Completed = YasWriteScaleDenominator(Motor, 360)
                        Else
                            Completed = YasWriteScaleNumerator(Motor, 65)
                            Completed = YasWriteScaleDenominator(Motor, 360)
                        End If
                        Completed = YasControl1.xWriteMotionSetTorqueLimit(Motor, CInt(Move_Strength(Motor)))
                        Completed = YasServoON(Motor, True)
                        Wait(0.125)
                    Case mStroke
                        Completed = YasControl1.xWriteMotionTriggerSetHome(Motor, False)
                        Completed = YasTriggerJog(Motor, False)
                        Completed = YasTriggerAbsoluteState(Motor, False)
                        Completed = YasTriggerRelativeState(Motor, False)
                        Completed = YasTriggerTorque(Motor, False)
                        Wait(0.25)
                        Completed = YasWriteScaleNumerator(Motor, 254)
                        Completed = YasWriteScaleDenominator(Motor, 50)

                        Completed = YasControl1.xWriteMotionSetTorqueLimit(Motor, CInt(Move_Strength(Motor)))
                        Completed = YasServoON(Motor, True)
                        Wait(0.125)
                    Case mConveyor
                        Completed = YasControl1.xWriteMotionTriggerSetHome(Motor, False)
                        Completed = YasTriggerJog(Motor, False)
                        Completed = YasTriggerAbsoluteState(Motor, False)
                        Completed = YasTriggerRelativeState(Motor, False)
                        Completed = YasTriggerTorque(Motor, False)
                        ' Conveyor moves are disabled while the scale and servo state change. They
                        ' are re-enabled only after the direction inversion is applied, so the
                        ' conveyor cannot move with half-written settings.
                        Completed = YasEnableConveyorMove(mConveyor, False)
                        Wait(0.25)
                        Completed = YasWriteScaleNumerator(Motor, 100000)
                        Completed = YasWriteScaleDenominator(Motor, YasCalibration(mConveyor))
                        Completed = YasControl1.xWriteMotionSetTorqueLimit(Motor, CInt(Move_Strength(mConveyor)))
                        Completed = YasServoON(Motor, True)
                        Wait(0.125)
                        Completed = YasInvertDirection(Motor, True)
                        Completed = YasEnableConveyorMove(Motor, True)
                    Case mTZ, mBZ, mFX, mBackX
                        Completed = YasControl1.xWriteMotionTriggerSetHome(Motor, False)
                        Completed = YasTriggerJog(Motor, False)
                        Completed = YasTriggerAbsoluteState(Motor, False)
                        Completed = YasTriggerRelativeState(Motor, False)
                        Completed = YasTriggerTorque(Motor, False)
                        Wait(0.25)
                        Completed = YasWriteScaleNumerator(Motor, 254)
                        Completed = YasWriteScaleDenominator(Motor, 40)
                        Completed = YasControl1.xWriteMotionSetTorqueLimit(Motor, CInt(Move_Strength(Motor)))
                        Completed = YasServoON(Motor, True)
                        Wait(0.125)
                    Case mTY, mBY, mFY, mBackY
                        ' The Y group and the X/FZ group below are set up through YasControl2
                        ' instead of YasControl1, and no scale is written for them in this
                        ' routine. On a 600 machine the Y motors are skipped.
                        If Is600 Then Continue For
                        Completed = YasControl2.xWriteMotionTriggerSetHome(Motor, False)
                        Completed = YasTriggerJog(Motor, False)
                        Completed = YasTriggerAbsoluteState(Motor, False)
                        Completed = YasTriggerRelativeState(Motor, False)
                        Completed = YasTriggerTorque(Motor, False)
                        Completed = YasControl2.xWriteMotionSetTorqueLimit(Motor, CInt(Move_Strength(Motor)))
                        Completed = YasServoON(Motor, True)
                        Wait(0.125)
                    Case mTX, mBX, mFZ, mBackZ
                        Completed = YasControl2.xWriteMotionTriggerSetHome(Motor, False)
                        Completed = YasTriggerJog(Motor, False)
                        Completed = YasTriggerAbsoluteState(Motor, False)
                        Completed = YasTriggerRelativeState(Motor, False)
                        Completed = YasTriggerTorque(Motor, False)
                        Completed = YasControl2.xWriteMotionSetTorqueLimit(Motor, CInt(Move_Strength(Motor)))
                        Completed = YasServoON(Motor, True)
                        Wait(0.125)
                    ' Drills get no home trigger and no torque limit, only the 1/60 scale and
                    ' servo on.
                    Case DRILL_TOP, DRILL_FNT, DRILL_BTM, DRILL_BACK
                        Completed = YasTriggerJog(Motor, False)
                        Completed = YasTriggerAbsoluteState(Motor, False)
                        Completed = YasTriggerRelativeState(Motor, False)
                        Completed = YasTriggerTorque(Motor, False)
                        Completed = YasWriteScaleNumerator(Motor, 1)
                        Completed = YasWriteScaleDenominator(Motor, 60)
                        Completed = YasServoON(Motor, True)
                        Wait(0.125)
                End Select
            Next
        End If

        ' Any saw speed outside 2550 to 3000 is reset to 3000. For example, 2500 becomes 3000,
        ' while 2800 is kept.
        If SawRPM < 2550 Or SawRPM > 3000 Then
            SawRPM = 3000
        End If
        If My.Forms.m_frmOPTMSG IsNot Nothing Then
            frmOPTMSG.Dispose()
            frmOPTMSG = Nothing
        End If

        Exit Sub
ErrHandler:
        If My.Forms.m_frmOPTMSG IsNot Nothing Then
            frmOPTMSG.Dispose()
            frmOPTMSG = Nothing
        End If
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "Yaskawa Find Motor Error!")
        Exit Sub
        Resume
    End Sub




    ''' <summary>
    ''' Each status helper masks one bit of the drive's status word, divides by the same mask to get
    ''' 0 or 1, and compares the result to 1. For example, a status of 3 gives (3 And 1) / 1 = 1, so
    ''' this returns True.
    ''' </summary>
    Public Function motor_enabled(ByVal Motor As Integer) As Boolean
        Return ((YasReadStatus(Motor) And 1) / 1) = 1
    End Function

    Public Function is_moving(ByVal Motor As Integer) As Boolean
        ' Bit 2 of the status word. A status of 1 gives (1 And 2) / 2 = 0, so the motor is
        ' reported as not moving.
        Return ((YasReadStatus(Motor) And 2) / 2) = 1
    End Function

    ''' <summary>
    ''' Bit 16 of the status word. DisableYasMotors starts an encoder reset only for the miter and
    ''' bevel motors when this is set.
    ''' </summary>
    Public Function YasAbsEncoderResetRequired(ByVal Motor As Integer) As Boolean
        Return ((YasReadStatus(Motor) And 16) / 16) = 1
    End Function
    Public Function YasAbsEncoderResetComplete(ByVal Motor As Integer) As Boolean
        ' Bit 32 of the status word, which DisableYasMotors polls every quarter second after
        ' starting an encoder reset. A status of 48 sets both this bit and bit 16.
        Return ((YasReadStatus(Motor) And 32) / 32) = 1
    End Function
    Public Function homing_busy(ByVal Motor As Integer) As Boolean
        Return ((YasReadStatus(Motor) And 8) / 8) = 1
    End Function

    ''' <summary>
    ''' The e-stop bit (64) is always read from the pusher drive's status word, whatever Motor is
    ''' passed.
    ''' </summary>
    Public Function YAS_ESTOP(ByVal Motor As Integer) As Boolean
        Return ((YasReadStatus(mPusher) And 64) / 64) = 1
    End Function
    Public Function motor_drive_error(ByVal Motor As Integer) As Boolean
        ' Bit 128 of the status word. FindYasMotorsSigma5 cycles the servo off and on when this is
        ' set.
        Return ((YasReadStatus(Motor) And 128) / 128) = 1
    End Function
    Public Function home_complete(ByVal Motor As Integer) As Boolean
        ' Bit 256 of the status word. For example, a status of 257 gives (257 And 256) / 256 = 1,
        ' so this returns True.
        Return ((YasReadStatus(Motor) And 256) / 256) = 1
    End Function
End Module
