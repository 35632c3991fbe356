' Connects the program to its servo controllers and brings every configured motor into a known
' state before machining. InitializeYaskawa creates the controller objects and connects them by IP
' address, switching to Demo mode whenever a controller cannot be reached or an error occurs. It
' then hands off to FindYasMotors on Sigma7 machines or to FindYasMotorsSigma5 otherwise.
' FindYasMotors reads this machine's motor list from the MotorSettings table, resets and checks
' each drive, and lets the operator retry while motors are missing. On startup it also writes
' per-axis triggers, scaling and torque limits. Shared module fields hold the controller objects
' and the motor and I/O index numbers that the Select Case matches against.
Imports System.ServiceModel.Channels
Imports EvviVik.modAlnoviaUtils
Imports EvviVik.TPSUTIL
Imports Google.Apis.Auth

Partial Module YASKAWA
    ''' <summary>
    ''' Set only in FindYasMotors during startup, to the number of motors that answered with a
    ''' positive status.
    ''' </summary>
    Private MotorCount As Int16
    Private ErCode As Int16
    Private curr_vel As Single
    Private curr_vel2 As Single
    ''' <summary>
    ''' Scratch result shared by every controller call in the module; each call overwrites it.
    ''' InitializeYaskawa tests it right after xBaseReadConnected to decide on Demo mode.
    ''' </summary>
    Private completed As Boolean
    Public DigitalOutputBCD As Long
    ''' <summary>
    ''' Used by the two-controller layout: controller 1 always, controller 2 only on machines with
    ''' drills.
    ''' </summary>
    Public YasControl1 As DorreNo.iInterface
    Public YasControl2 As DorreNo.iInterface
    ''' <summary>
    ''' Single controller object for Sigma7 machines; FindYasMotors makes its per-axis and VFD calls
    ''' through it directly.
    ''' </summary>
    Public YasControlSigma7 As DorreNo.YaskawaControlsClass
    ' Controller addresses; MachineSettings.ini's Controller1IP and Controller2IP replace them.
    Public Controller1IP As String = "192.168.42.1"
    Public Controller2IP As String = "192.168.42.2"
    Private iBadPlungerCount As Integer

    Public CONTINU As Integer
    Public ADVANCE As Integer
    Public CONVEYOR As Integer

    Public OIL_LOW As Integer
    Public EYE_FAB_IN As Integer
    Public EYE_FAB_OUT As Integer
    Public EYE_SAW_IN As Integer
    Public EYE_SAW_OUT As Integer

    Public SAW_DOWN As Integer
    Public SAW_LOW As Integer
    Public SAW_MID As Integer
    Public SAW_UP As Integer
    Public SAW_AT_SPEED As Integer
    Public MOTOR_ON As Integer

    Public NotchOffset As Single
    Public Eye_to_SawOUT As Single
    Public Saw_Spacing As Single
    Public Notch_Width As Single
    Public Grid_Width As Single
    Public NotchDelay As Single
    Public SawInDelay As Single
    Public SawOutDelay As Single
    Public NOT_OPT_LIST() As String
    Public DONT_NOTCH_OPT As Boolean
    Public FishMouth As Boolean
    Public EqualLength As Boolean
    Public Notch_to_SawOut As Single
    Public EYE_IN As Integer
    Public EYE_OUT As Integer

    Public Zone1Adjust As Single
    Public Zone2Adjust As Single
    Public Zone3Adjust As Single
    Public Zone4Adjust As Single
    Public Zone5Adjust As Single
    Public Zone6Adjust As Single
    Public ExtEncoder As Boolean
    ''' <summary>
    ''' Motor and I/O index numbers all start at -1. The motor numbers read from MotorSettings are
    ''' compared against them in FindYasMotors, where Select Case runs only the first Case that
    ''' matches.
    ''' </summary>
    Public mTX As Integer = -1
    Public mTY As Integer = -1
    Public mTZ As Integer = -1
    Public mFX As Integer = -1
    Public mFY As Integer = -1
    Public mFZ As Integer = -1
    Public mBX As Integer = -1
    Public mBY As Integer = -1
    Public mBZ As Integer = -1
    Public mBackY As Integer = -1
    Public mBackX As Integer = -1
    Public mBackZ As Integer = -1
    Public mPusher As Integer = -1
    Public mConveyor As Integer = -1
    Public DRILL_TOP As Integer = -1
    Public DRILL_FNT As Integer = -1
    Public DRILL_BTM As Integer = -1
    Public SAW_MOTOR As Integer = -1
    Public DRILL_BACK As Integer = -1
    Public mStroke As Integer = -1
    Public mMiter As Integer = -1
    Public mBevelStroke As Integer = -1
    Public mBevel As Integer = -1
    Public mBevelDrive As Integer = -1
    Public CONVEYOR_CURTAIN As Integer = -1
    Public SAW_EXTEND As Integer = -1
    Public CLAMP_F_IN As Integer = -1
    Public CLAMP_F_OUT As Integer = -1
    Public CLAMP_SAW As Integer = -1
    Public CLAMP_SAW_IN As Integer = -1
    Public CLAMP_SAW_OUT As Integer = -1
    Public ROLL_F_IN As Integer = -1
    Public ROLL_F_OUT As Integer = -1
    Public ROLL_S_IN As Integer = -1
    Public ROLL_S_OUT As Integer = -1
    Public DUST As Integer = -1
    Public DUST_FAB As Integer = -1
    Public DUST_MITER As Integer = -1
    Public DUST_BEVEL As Integer = -1
    Public OIL_SAW As Integer = -1
    Public OIL_Bevel As Integer = -1
    Public OIL_TOP As Integer = -1
    Public OIL_FNT As Integer = -1
    Public OIL_BTM As Integer = -1
    Public OIL_BACK As Integer = -1

    Public PLUNGER As Integer = -1
    Public CONV_LIFT As Integer = -1
    Public YELLOW_LIGHT As Integer = -1
    Public GREEN_LIGHT As Integer = -1
    Public TENSION_ROLLER_IN As Integer = -1
    Public TENSION_ROLLER_OUT As Integer = -1
    Public TRAP_DOOR As Integer = -1
    Public SAW_MOTOR_OUTPUT As Integer = -1
    Public NOTCHER_OUTPUT As Integer = -1
    Public SAW_OUT As Integer = -1
    Public SAW_IN As Integer = -1

    ''' <summary>
    ''' Ends in exactly one of three states: Demo mode set, connected with motors found, or error
    ''' shown with Demo set.
    ''' </summary>
    Public Sub InitializeYaskawa() 'heres where we find out what computer we are running
        ' Any runtime error below jumps to SkipYas, which sets Demo and shows the error text.
        On Error GoTo SkipYas
        ' On the listed development computers, only a failed ping to controller 1 is handled here.
        ' Controller objects are still created so later calls have an object to use, and the
        ' machine runs in Demo. If the ping succeeds, execution falls through to the normal
        ' connection below.
        If My.Computer.Name.ToUpper = "DEV-PC1" Or My.Computer.Name.ToUpper = "DEV-PC2" Or My.Computer.Name.ToUpper = "DEV-PC3" _
                Or My.Computer.Name.ToUpper = "DEV-PC4" Or My.Computer.Name.ToUpper = "DEV-PC5" _
                 Or My.Computer.Name = "Dev-Laptop1" Or My.Computer.Name.ToUpper = "DEV-PC6" Or My.Computer.Name.ToUpper = "DEV-PC7" _
                 Or My.Computer.Name.ToUpper = "DEV-PC8" Then
            If Not My.Computer.Network.Ping(Controller1IP) Then
                If bIsSigma7 Then
                    YasControlSigma7 = New DorreNo.YaskawaControlsClass
                Else
                    YasControl1 = New DorreNo.YaskawaControlsClass
                    YasControl2 = New DorreNo.YaskawaControlsClass
                End If

                Demo = True
                Exit Sub
            End If
        End If

        ' Outside that check no ping is sent; connection is judged by xBaseReadConnected after the
        ' IP address is set.
        If bIsSigma7 Then
            YasControlSigma7 = New DorreNo.YaskawaControlsClass
            YasControlSigma7.xWriteSetIPAddress(Controller1IP)
            completed = YasControlSigma7.xBaseReadConnected
            If Not completed Then
                Demo = True
                Exit Sub
            Else
                Wait(1)
            End If
        Else
            YasControl1 = New DorreNo.YaskawaControlsClass
            YasControl1.xWriteSetIPAddress(Controller1IP)
            completed = YasControl1.xBaseReadConnected

            If Not completed Then
                Demo = True
                Exit Sub
            Else
                Wait(1)

                ' The second controller is connected only when bHasDrills is set. If it fails,
                ' Demo is set even though controller 1 is connected.
                If bHasDrills Then
                    YasControl2 = New DorreNo.YaskawaControlsClass
                    YasControl2.xWriteSetIPAddress(Controller2IP)
                    completed = YasControl2.xBaseReadConnected
                    If Not completed Then
                        Demo = True
                        Exit Sub
                    Else
                        Wait(1)
                    End If
                End If
            End If
        End If

        ' Only machine version v1100 gets this axis remapping, with the pairs (16, 3) and (17, 4).
        ' Both results are overwritten and not checked.
        If RhinoVersion = RV.v1100 Then
            completed = YasBaseUpdateAxisMapping(16, 3)
            completed = YasBaseUpdateAxisMapping(17, 4)

        End If

        ' InStartup is True here so the per-axis initialization section of the finder runs.
        If bIsSigma7 Then
            FindYasMotors(True)
        Else
            FindYasMotorsSigma5(True)
        End If
        Exit Sub

' Error path: Demo is set before the message so the program continues without hardware after a
' failed connection.
SkipYas:
        Demo = True
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

#Region "READY AND SETUP"

    ''' <summary>
    ''' Called with InStartup False, it runs only the reset-and-find pass and the VFD quantity
    ''' write. True adds per-axis setup of every motor in the table.
    ''' </summary>
    Public Sub FindYasMotors(Optional ByVal InStartup As Boolean = False) 'this is a highly used sub
        'if are errors are detected, we set up flags to make sure the script isnt running or
        'the operator isnt running a cut while we are writing parameters to the motor.  if the flags
        'in the program are set when we are going into writeparameters, we clear those flags and re do
        'our readymotor.
        On Error GoTo Err_FindYasMotors
        Dim obRs As DataView
        Dim iID As Integer
        Dim mName As String
        Dim mFound As Integer
        Dim iRs As Integer
        Dim lStatus As Long
        Dim X As Integer

        ' Buttons are hidden so the form is a status display only; DoEvents lets it paint before
        ' the blocking controller calls.
        frmOPTMSG.lblMessageLabel.Text = "FINDING MOTORS " 'This Is a form load message
        frmOPTMSG.btnAffirmative.Visible = False
        frmOPTMSG.btnNegative.Visible = False
        frmOPTMSG.Show()
        frmOPTMSG.TopMost = True
        If InStartup Then
            frmOPTMSG.TopMost = True
        End If
        System.Windows.Forms.Application.DoEvents()

        ' An absolute-encoder reset on the miter or bevel forces a parameter write.
        ' bWriteParameters then makes the motors get disabled before the search begins.
        If YasAbsEncoderResetRequired(mMiter) Or YasAbsEncoderResetRequired(mBevel) Then
            bWriteParameters = True
            OPTMSG("ABSOLUTE ENCODER ERROR, PARAMETERS MUST BE WRITTEN", False)
        End If

        If bWriteParameters Then DisableYasMotors(True)

' Retry target for EstopRetry. The found count and name list are cleared here so a repeated pass
' does not add to the previous one.
Top_Motor_Loop:
        'Yes in my Finding of motors routine 
        ' it should turn the servos on & off for HOMING. 
        'Do Not test the servos
        mFound = 0
        mName = ""

        ' Re-queried on every pass. Rows are ordered by motor_number, and this same DataView feeds
        ' the startup loop further down.
        obRs = GetDataView("SELECT * FROM MotorSettings WHERE MachineNumber = " & CStr(RhinoVersion) & " ORDER BY motor_number", DataDB, "", True)
        For iRs = 0 To obRs.Count - 1
            iID = obRs(iRs)("Motor_Number")
            ' The saw's jog trigger is cleared before its servo is switched, so the check does not
            ' start a jog.
            If iID = SAW_MOTOR Then YasTriggerJog(SAW_MOTOR, False)

            ' A motor reporting a drive error gets its servo cycled off then on, with a
            ' quarter-second pause each way, before the normal check.
            If motor_drive_error(iID) Then ' IF DEFINATELY HAS A DRIVE ERROR, RESET IT ON ALL MOTORS
                completed = YasServoON(iID, False)
                Wait(0.25)
                completed = YasServoON(iID, True)
                Wait(0.25)
            End If
            ' Each motor gets its stop acceleration set to 200, servo on, a stop command and a
            ' status read. Any status above zero counts as found, even when the drive is in error.
            completed = YasSetAccelerationStop(iID, 200.0)
            completed = YasServoON(iID, True)
            Wait(0.25)
            completed = YasMotorStop(iID)
            lStatus = YasReadStatus(iID)
            If lStatus > 0 Then ' FOUND AXIS NAME ' If in error this will pass.
                mFound = mFound + 1
                mName = mName + "*\"
                System.Windows.Forms.Application.DoEvents()
            Else
                ' SEE IF CAN MOVE MOTOR
                lStatus = YasReadStatus(iID)
                ' Second attempt uses a slower servo off/on cycle (0.5 pauses). The lStatus values
                ' read here are not used; the decision rests on the fresh read in the If below.
                lStatus = YasReadStatus(iID)
                completed = YasServoON(iID, False)
                Wait(0.5)

                completed = YasServoON(iID, True)
                Wait(0.5)
                completed = YasMotorStop(iID)

                If YasReadStatus(iID) > 0 Then ' If in error this will pass.
                    mFound = mFound + 1 'This is the good side.
                    mName = mName + "*\" ' This means We found the motor.
                Else
                    ' mName gets "*" for a found motor and the axis name for a missing one, each
                    ' followed by "\". Example: three motors with the second missing give "*\" &
                    ' AXIS_NAME(id) & "\*\", which is shown in the retry prompt.
                    mName = mName + AXIS_NAME(iID) + "\" ' Doesn't find the motor. This is where the sub Is supposed To fail.
                End If

            End If
            ' On v1350 the saw motor's servo is switched back off after its check.
            If RhinoVersion = RV.v1350 Then
                If iID = SAW_MOTOR Then
                    Call YasServoON(SAW_MOTOR, False)

                End If
            End If

        Next iRs


        ' Every machine version except v545 and v145 gets a connection read here; the result is
        ' overwritten without being checked.
        If Not (RhinoVersion = RV.v545 Or RhinoVersion = RV.v145) Then
            completed = YasReadConnected()
        End If

        ' The status form is disposed before the EstopRetry prompt. A True answer repeats the
        ' whole pass, including the table query. A False answer continues with only some motors
        ' found.
        If mFound < obRs.Count Then
            If My.Forms.m_frmOPTMSG IsNot Nothing Then
                frmOPTMSG.Dispose()
                frmOPTMSG = Nothing
            End If
            If EstopRetry("NOT ALL MOTORS WERE FOUND! " & mName) Then
                GoTo Top_Motor_Loop
            End If
        End If

        ' Runs only at startup and only when at least one motor answered. The loop covers every
        ' row in the table, found or not.
        If InStartup Then
            If mFound > 0 Then
                MotorCount = mFound
                For X = 0 To obRs.Count - 1
                    iID = obRs(X)("Motor_Number")
                    frmOPTMSG.lblMessageLabel.Text = "INITIALIZING MOTORS " & GetMotorNameFromIndex(iID)
                    System.Windows.Forms.Application.DoEvents()
                    Select Case iID
                        ' The pusher alone gets open-loop mode, find-other-end cleared, and two
                        ' scale pairs. The motion scale is 140900/100000, a ratio of 1.409. The
                        ' encoder scale is YasCalibration(mPusher)/3618544.
                        Case mPusher
                            completed = YasControlSigma7.xWriteMotionTriggerSetHome(iID, False)
                            completed = YasTriggerJog(iID, False)
                            completed = YasTriggerAbsoluteState(iID, False)
                            completed = YasTriggerRelativeState(iID, False)
                            completed = YasTriggerTorque(iID, False)
                            completed = YasControlSigma7.xWriteMotionTriggerFindOtherEnd(mPusher, False)
                            completed = YasControlSigma7.xWriteMotionSetPusherOpenLoop(mPusher, True)
                            completed = YasWriteScaleNumerator(iID, 140900)
                            completed = YasWriteScaleDenominator(iID, 100000)
                            completed = YasControlSigma7.xWriteMotionScaleNumeratorEncoder(mPusher, YasCalibration(mPusher))
                            completed = YasControlSigma7.xWriteMotionScaleDenominatorEncoder(iID, 3618544)
                            Wait(0.25)
                            completed = YasControlSigma7.xWriteMotionSetTorqueLimit(iID, CLng(Move_Strength(mPusher)))
                            completed = YasServoON(iID, True)
                            Wait(0.125)
                        ' Most axes follow one pattern: clear the set-home, jog, absolute,
                        ' relative and torque triggers, pause, write the torque limit from
                        ' Move_Strength, then servo on.
                        Case mMiter
                            completed = YasControlSigma7.xWriteMotionTriggerSetHome(iID, False)
                            completed = YasTriggerJog(iID, False)
                            completed = YasTriggerAbsoluteState(iID, False)
                            completed = YasTriggerRelativeState(iID, False)
                            completed = YasTriggerTorque(iID, False)
                            Wait(0.25)
                            completed = YasControlSigma7.xWriteMotionSetTorqueLimit(iID, Move_Strength(iID))
                            completed = YasServoON(iID, True)
                            Wait(0.125)
                        Case mStroke
                            completed = YasControlSigma7.xWriteMotionTriggerSetHome(iID, False)
                            completed = YasTriggerJog(iID, False)
                            completed = YasTriggerAbsoluteState(iID, False)
                            completed = YasTriggerRelativeState(iID, False)
                            completed = YasTriggerTorque(iID, False)
                            Wait(0.25)
                            completed = YasControlSigma7.xWriteMotionSetTorqueLimit(iID, Move_Strength(iID))
                            completed = YasServoON(iID, True)
                            Wait(0.125)
                        Case mConveyor
                            completed = YasControlSigma7.xWriteMotionTriggerSetHome(iID, False)
                            completed = YasTriggerJog(iID, False)
                            completed = YasTriggerAbsoluteState(iID, False)
                            completed = YasTriggerRelativeState(iID, False)
                            completed = YasTriggerTorque(iID, False)
                            ' Conveyor moves are disabled before the torque limit and servo-on,
                            ' and re-enabled only after the servo is on.
                            completed = YasEnableConveyorMove(mConveyor, False)
                            Wait(0.25)

                            completed = YasControlSigma7.xWriteMotionSetTorqueLimit(iID, Move_Strength(mConveyor))
                            completed = YasServoON(iID, True)
                            Wait(0.125)
                            completed = YasEnableConveyorMove(iID, True)
                        Case mTZ, mBZ, mFX, mBackX
                            completed = YasControlSigma7.xWriteMotionTriggerSetHome(iID, False)
                            completed = YasTriggerJog(iID, False)
                            completed = YasTriggerAbsoluteState(iID, False)
                            completed = YasTriggerRelativeState(iID, False)
                            completed = YasTriggerTorque(iID, False)
                            Wait(0.25)
                            completed = YasControlSigma7.xWriteMotionSetTorqueLimit(iID, Move_Strength(iID))
                            completed = YasServoON(iID, True)
                            Wait(0.125)

                        Case mTY, mBY, mFY, mBackY
                            ' When Is600 is set, the Y axes get no initialization in this pass.
                            If Is600 Then
                            Else
                                completed = YasControlSigma7.xWriteMotionTriggerSetHome(iID, False)
                                completed = YasTriggerJog(iID, False)
                                completed = YasTriggerAbsoluteState(iID, False)
                                completed = YasTriggerRelativeState(iID, False)
                                completed = YasTriggerTorque(iID, False)
                                completed = YasControlSigma7.xWriteMotionSetTorqueLimit(iID, Move_Strength(iID))
                                completed = YasServoON(iID, True)
                                Wait(0.125)
                            End If

                        ' Same sequence as the Z group but without the quarter-second pause before
                        ' the torque limit.
                        Case mTX, mBX, mFZ, mBackZ
                            completed = YasControlSigma7.xWriteMotionTriggerSetHome(iID, False)
                            completed = YasTriggerJog(iID, False)
                            completed = YasTriggerAbsoluteState(iID, False)
                            completed = YasTriggerRelativeState(iID, False)
                            completed = YasTriggerTorque(iID, False)
                            completed = YasControlSigma7.xWriteMotionSetTorqueLimit(iID, Move_Strength(iID))
                            completed = YasServoON(iID, True)
                            Wait(0.125)
                        ' Drills skip the set-home clear and the torque limit. Their scale is
                        ' written as 1/60 before the servo is switched on.
                        Case DRILL_TOP, DRILL_FNT, DRILL_BTM, DRILL_BACK
                            completed = YasTriggerJog(iID, False)
                            completed = YasTriggerAbsoluteState(iID, False)
                            completed = YasTriggerRelativeState(iID, False)
                            completed = YasTriggerTorque(iID, False)

                            completed = YasWriteScaleNumerator(iID, 1)
                            completed = YasWriteScaleDenominator(iID, 60)
                            completed = YasServoON(iID, True)
                            Wait(0.125)
                        ' The saw gets a 1/1 scale and no servo-on here. On v1350 a zero
                        ' acceleration is replaced with 30 before it is jogged at 0 and its jog
                        ' trigger is cleared.
                        Case SAW_MOTOR
                            completed = YasWriteScaleNumerator(iID, 1)
                            completed = YasWriteScaleDenominator(iID, 1)

                            If RhinoVersion = RV.v1350 Then
                                If accel(iID) = 0 Then
                                    accel(iID) = 30
                                End If

                                SMJog(iID, 0)
                                YasTriggerJog(iID, False)
                            End If
                        Case mBevel, mBevelStroke, mBevelDrive
                            completed = YasControlSigma7.xWriteMotionTriggerSetHome(iID, False)
                            completed = YasTriggerJog(iID, False)
                            completed = YasTriggerAbsoluteState(iID, False)
                            completed = YasTriggerRelativeState(iID, False)
                            completed = YasTriggerTorque(iID, False)
                            Wait(0.25)
                            completed = YasControlSigma7.xWriteMotionSetTorqueLimit(iID, Move_Strength(iID))
                            completed = YasServoON(iID, True)
                            Wait(0.125)
                    End Select

                Next
            End If
        End If
        ' Written on every call, not just at startup: 5 VFDs for v1400, 4 for every other version.
        If RhinoVersion = RV.v1400 Then
            YasControlSigma7.xWriteVFDQuantity(5)
        Else
            YasControlSigma7.xWriteVFDQuantity(4)
        End If

        ' The form is disposed only if the default form instance exists, so the normal exit does
        ' not create one just to close it.
        If My.Forms.m_frmOPTMSG IsNot Nothing Then
            frmOPTMSG.Dispose()
            frmOPTMSG = Nothing
        End If
        Exit Sub

' The form is set TopMost, so it is disposed before the message box; otherwise it could cover the
' error.
Err_FindYasMotors:

        If My.Forms.m_frmOPTMSG IsNot Nothing Then
            frmOPTMSG.Dispose()
            frmOPTMSG = Nothing
        End If
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "Yaskawa Find Motor Error!")
        Exit Sub
        Resume
    End Sub
#End Region

End Module
