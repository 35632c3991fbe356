' Holds shared machine-state flags and thread handles, plus two routines that bring a stick of
' stock into position and find its length. LoadMachine clears a pending system halt and returns
' False on stop, cancel or a servo stop. Otherwise it posts a load prompt to whichever of three
' screens is current, reads and sets the pusher home, and returns True. Its labelled sections,
' chained by GoTo, hold the autoload prompt, the load-position move, the conveyor light-curtain
' wait and the saw pre-position steps. Measure either measures the stock through the controller or
' takes the given size, then rejects short material on the fab-job screen. Both routines work
' through the global Stop_Button, FabCancel and SystemHalt flags and the status label of
' CurScreen.
Imports System.Threading

Partial Module modFabFunctions
    Public bPusherInPosition As Boolean
    Public bBackedUp As Boolean
    Public bFabRunning As Boolean
    Public bPlunged As Boolean
    Public bTopRunning As Boolean
    Public bBottomRunning As Boolean
    Public bFrontRunning As Boolean
    Public bBackRunning As Boolean
    Public TopFabStatus As String
    Public BottomFabStatus As String
    Public FrontFabStatus As String
    Public BackFabStatus As String
    ''' <summary>
    ''' The thread is created with Halt_ALL_Threads as its entry point but is not started by
    ''' anything in this module.
    ''' </summary>
    Public SystemHaltThread As New System.Threading.Thread(AddressOf Halt_ALL_Threads)
    Public bConveyorCurtainTripped As Boolean

    Private tSaw As System.Threading.Thread
    Private tPusher As System.Threading.Thread
    Private tTop As System.Threading.Thread
    Private tFront As System.Threading.Thread
    Private tBottom As System.Threading.Thread
    Private tBack As System.Threading.Thread
    Private bAskedToHome As Boolean
    Public sEstimateStatus As String

    '''''''''''' AXIS HOMING ''''''''''''''
    '''''''''''''''''''''''''''''''''''''''
    ' Create a thread list for homing routines
    Public HomeThreads As New List(Of Thread)
    ''' <summary>
    ''' Declared with upper bound 30, so it holds 31 status strings, indexed 0 to 30.
    ''' </summary>
    Public aHomeStatus(30) As String

    ''' <summary>
    ''' LoadPos and LEAVE_LOADER_ON are ByRef, so the computed load position and an operator's OK at
    ''' the autoload prompt are written back to the caller's variables.
    ''' </summary>
    Public Function LoadMachine(ByRef LoadPos As Single, ByRef StockSize As Single, Optional ByRef LEAVE_LOADER_ON As Boolean = False) As Boolean
        'Move pusher to the load position
        'Confirm proper full pushing stock length
        'Returns False if there's a problem
        'Returns True if it's successful
        Dim Response As Integer, bSuccess As Boolean
        Dim sMsg As String
        Dim BELLENO_Status As frmOPTMSG

        On Error GoTo Err_Handler

Load_Stock_Restart:

        ' A halt left over from an earlier run is cleared so this load starts fresh; it is also
        ' the target when a halt during the move restarts the sequence.
        If SystemHalt Then SystemHalt = False
        If Stop_Button(0) Or FabCancel Then Return False
        If YASKAWA.SMStop(0, False) Then Return False
        ' SystemHalt is checked again after the servo stop query; if it has been set, the sequence
        ' restarts from the top, where it is cleared.
        If SystemHalt Then GoTo Load_Stock_Restart

        Dim fLen As Single

        fLen = StockSize
        BackUpMove = 0
        ' Each status message is written to the label of whichever of the fab-job, manual-cutting
        ' or drill-calibration screens is current; on any other screen no text is shown.
        If CurScreen = ShowScreenTypes.Fab6FabJob Then
            CurctlFab6FabJob.lblStatus.Text = "LOAD MACHINE WITH " & fLen & UoMlabel & " LENGTH AND PRESS CONTINUE BUTTON!"
        ElseIf CurScreen = ShowScreenTypes.Manual Then
            CurctlManualCutting.lblStatusBar.Text = "LOAD MACHINE WITH " & fLen & UoMlabel & " LENGTH AND PRESS CONTINUE BUTTON!"
        ElseIf CurScreen = ShowScreenTypes.CalibrateDrills Then
            CurctlCalibrateDrills.lblStatus.Text = "LOAD MACHINE WITH " & fLen & UoMlabel & " LENGTH AND PRESS CONTINUE BUTTON!"
        End If


        PID_TPS.READ_HOME(mPusher)
        PID_TPS.SET_HOME()
        LoadMachine = True
        Exit Function

SkipLoad:

        ' The four Rhino pusher and stop versions force the conveyor off, which routes to
        ' Noaltoload and clears both loader flags.
        If RhinoVersion = modTPSGlobals.RV.vRhinoPusher_1 Or RhinoVersion = modTPSGlobals.RV.vRhinoStop_1 _
            Or RhinoVersion = modTPSGlobals.RV.vRhinoPusher_2 Or RhinoVersion = modTPSGlobals.RV.vRhinoStop_2 Then CONVEYOR_ENABLED = False

        If CONVEYOR_ENABLED Then GoTo Autoload Else GoTo Noaltoload

Autoload:

        If Stop_Button(0) Or FabCancel Then Return False

        ' The autoload prompt appears only for stock at least MinAutoloadLength long, outside a
        ' test run, and only when the loader is not already on and the caller has not asked to
        ' leave it on.
        If Val(StockSize) >= MinAutoloadLength And Not bTestRun Then
            If Not LOADER_TURNED_ON And Not LEAVE_LOADER_ON Then

                If CurScreen = ShowScreenTypes.Fab6FabJob Then

                    ' On the fab-job screen the prompt returns a choice string; any string other
                    ' than the four handled below leaves the loader flags unchanged.
                    sMsg = AutoLoaderChk("LOAD AUTOLOADER AND PRESS OK")

                    If sMsg = "OK" Then
                        LOADER_TURNED_ON = True
                        AUTO_LOADER_LOADED = True
                        LEAVE_LOADER_ON = True

                    ElseIf sMsg = "SKIP" Then
                        LOADER_TURNED_ON = False
                        AUTO_LOADER_LOADED = False

                    ElseIf sMsg = "MAIN MENU" Then
                        ' Answering No jumps back to Autoload, so the operator is prompted again
                        ' rather than the load going ahead.
                        Response = MsgBox("Are you sure that you would like to go to the main menu?", vbYesNo, Nothing)
                        If Response = vbYes Then
                            ScreenStack.Clear()
                            ShowScreen(ShowScreenTypes.MainMenu, True, False, True)
                            Return False
                        Else
                            GoTo Autoload
                        End If
                    ElseIf sMsg = "SELECT NEW PART" Then
                        Response = MsgBox("Are you sure that you would like to go to the select part screen?", vbYesNo, Nothing)
                        If Response = vbYes Then
                            ScreenStack.Clear()
                            ' The stack is filled in this order so that backing out of the
                            ' select-part screen returns to the cut list, then the job screen,
                            ' then the main menu.
                            ScreenStack.Push(ShowScreenTypes.MainMenu)
                            ScreenStack.Push(ShowScreenTypes.Fab1Job)
                            ScreenStack.Push(ShowScreenTypes.Fab2CutList)
                            ShowScreen(ShowScreenTypes.Fab3SelectPart, True, False, True)
                            Return False
                        Else
                            GoTo Autoload
                        End If

                    End If
                Else
                    If AutoLoaderChkManual("LOAD AUTOLOADER AND PRESS OK") Then
                        LOADER_TURNED_ON = True
                        AUTO_LOADER_LOADED = True
                    Else
                        LOADER_TURNED_ON = False
                        AUTO_LOADER_LOADED = False
                    End If
                End If
            End If
        End If
        GoTo Move_To_Load

Noaltoload:

        LOADER_TURNED_ON = False
        AUTO_LOADER_LOADED = False

Move_To_Load:

        If Stop_Button(0) Or FabCancel Then Return False
        Stop_Button(0) = False

        ' The pusher must travel the full stock length plus the backup allowance; for example, 240
        ' stock with a backup of 6 gives 246, which is refused below if MaxDim(mPusher) is 244.
        LoadPos = Val(StockSize) + Backup

        If LoadPos > MaxDim(mPusher) Then
            MsgBox("Unable to Load " & StockSize & " Stick with " & Backup & " back up length!", vbOKOnly, "Maximum Load Length: " & MaxDim(0))
            Stop_Button(0) = True
            Return False
        Else

        End If

        If CurScreen = ShowScreenTypes.Fab6FabJob Then
            CurctlFab6FabJob.lblStatus.Text = "MOVING TO LOAD POSITION:  " & LoadPos
        ElseIf CurScreen = ShowScreenTypes.Manual Then
            CurctlManualCutting.lblStatusBar.Text = "MOVING TO LOAD POSITION:  " & LoadPos
        ElseIf CurScreen = ShowScreenTypes.CalibrateDrills Then
            CurctlCalibrateDrills.lblStatus.Text = "MOVING TO LOAD POSITION:  " & LoadPos
        End If
        'Turn the conveyor on.
        YASKAWA.ConveyorProgramRUN(mConveyor, -1, False)

        If AUTO_LOADER_LOADED Or LEAVE_LOADER_ON Then
            'Need to make sure we check the conveyor light curtain.
            If Mfg.ToUpper().Contains("BRIVATIA") Then
                Read_Inputs()
                BELLENO_Status = New frmOPTMSG
                If Input_Array(CONVEYOR_CURTAIN) Then
                    BELLENO_Status.lblMessageLabel.Text = "CLEAR CONVEYOR LIGHT CURTAIN"
                    BELLENO_Status.lblMessageLabel.BackColor = Color.Blue
                    BELLENO_Status.lblMessageLabel.ForeColor = Color.White
                    BELLENO_Status.Show()
                End If
                ' Inputs are polled until the curtain clears; while waiting, the message form is
                ' found among the open forms by name and brought forward.
                Do While Input_Array(CONVEYOR_CURTAIN)
                    If BELLENO_Status.IsHandleCreated Then
                    Else
                        'Find the open form
                        Dim OpenForms As FormCollection = Application.OpenForms
                        For i As Short = 0 To OpenForms.Count - 1
                            If OpenForms(i).Name = BELLENO_Status.Name Then
                                BELLENO_Status.lblMessageLabel.Text = "CLEAR CONVEYOR LIGHT CURTAIN"
                                OpenForms(i).Activate()
                            End If
                        Next i
                    End If
                    Read_Inputs()
                Loop
                If Not BELLENO_Status Is Nothing And BELLENO_Status.IsHandleCreated Then
                    BELLENO_Status.Close()
                End If
            End If
            ' bSuccess is set only here, so on the jog path below it stays False and the later
            ' continue prompt is shown.
            PID_TPS.LOAD_MACHINE(LoadPos, 0, bSuccess)
            If FabCancel Then Return False
            ' On a failed autoload the loader flags are cleared and control returns to Autoload,
            ' so a long enough stock outside a test run makes the operator see the loader prompt
            ' again.
            If Not bSuccess Then
                If LOADER_TURNED_ON Then
                    LOADER_TURNED_ON = False
                End If

                LEAVE_LOADER_ON = False
                GoTo Autoload
            End If
        Else
            MASTER_POSITION(0) = LoadPos
            'Check size of the material


            If MASTER_POSITION(0) < 10 Then MASTER_POSITION(0) = SAFE_ZONE + 15
            If MASTER_POSITION(0) > MaxDim(mPusher) Then MASTER_POSITION(0) = MaxDim(mPusher) - 0.5
            'Jog to load position.  Need to get pusher up to speed before we send it.

            YASKAWA.SMMove(MASTER_POSITION(0), mPusher, False, False, Vel(mPusher) * 1.75, False)
        End If

        Wait(0.5)

        If Stop_Button(0) Or FabCancel Then
            If CurScreen = ShowScreenTypes.Fab6FabJob Then
                CurctlFab6FabJob.lblStatus.Text = "PATTERN STOPPED."
            ElseIf CurScreen = ShowScreenTypes.Manual Then
                CurctlManualCutting.lblStatusBar.Text = "PATTERN STOPPED."
            ElseIf CurScreen = ShowScreenTypes.CalibrateDrills Then
                CurctlCalibrateDrills.lblStatus.Text = "PATTERN STOPPED."
            End If
            Return False
        End If

        If YASKAWA.SMStop(0, False) Then Return False

        ' A halt raised during the move restarts the whole load sequence from Load_Stock_Restart.
        If SystemHalt Then GoTo Load_Stock_Restart

        fLen = StockSize

        BackUpMove = 0

CheckPusherPosition:
        CheckPusherPosition()
        If CurScreen = ShowScreenTypes.Fab6FabJob Then
            CurctlFab6FabJob.lblStatus.Text = "LOAD MACHINE WITH " & fLen & UoMlabel & " LENGTH AND PRESS CONTINUE BUTTON!"
        ElseIf CurScreen = ShowScreenTypes.Manual Then
            CurctlManualCutting.lblStatusBar.Text = "LOAD MACHINE WITH " & fLen & UoMlabel & " LENGTH AND PRESS CONTINUE BUTTON!"
        ElseIf CurScreen = ShowScreenTypes.CalibrateDrills Then
            CurctlCalibrateDrills.lblStatus.Text = "LOAD MACHINE WITH " & fLen & UoMlabel & " LENGTH AND PRESS CONTINUE BUTTON!"
        End If

        'Turn the conveyor on.
        YASKAWA.ConveyorProgramRUN(mConveyor, -1, False)

        If bHasMiter Then
            'The non-miter saw doesn't free up the pusher until the saw returns to full home.
            'Bring the saw down to it's pre-cut position.
            If PartHeight < PusherArmHt Then
                ' The saw is pre-positioned above the taller of the part and the pusher arm; for
                ' example, ToolIndex 30, SawDia 20, arm 4, part 3 and offset 1 give 30 - 10 - 4 -
                ' 1 = 15.
                PreMiterPosition = ToolIndex(mStroke) - SawDia / 2 - PusherArmHt - PreSawOffset
            Else
                PreMiterPosition = ToolIndex(mStroke) - SawDia / 2 - PartHeight - PreSawOffset
            End If

            ' Both pre-positions are floored at 0.65, so a large part or saw cannot push the
            ' target below that value.
            If PreMiterPosition < 0.65 Then PreMiterPosition = 0.65
            If PreBevelPosition < 0.65 Then PreBevelPosition = 0.65
        End If

        'Start all axis.
        TestTopAxis = True
        TestBottomAxis = True
        TestFrontAxis = True

        ' When the load did not go through the autoloader, the operator is told to load by hand
        ' and FindContinue waits for the continue button before the stop and cancel flags are
        ' checked.
        If Not bSuccess And Not bTestRun Then
            Dim sProfile As String = "", sProfile1 As String = ""
            If CurScreen = ShowScreenTypes.Fab6FabJob Then
                CurctlFab6FabJob.lblStatus.Text = "LOAD " & StockSize & UoMlabel & " " & sProfile & " - " & sProfile1 & "   THEN PRESS CONTINUE BUTTON!"
            ElseIf CurScreen = ShowScreenTypes.Manual Then
                CurctlManualCutting.lblStatusBar.Text = "LOAD " & StockSize & UoMlabel & " " & sProfile & " - " & sProfile1 & "   THEN PRESS CONTINUE BUTTON!"
            ElseIf CurScreen = ShowScreenTypes.CalibrateDrills Then
                CurctlCalibrateDrills.lblStatus.Text = "LOAD " & StockSize & UoMlabel & " " & sProfile & " - " & sProfile1 & "   THEN PRESS CONTINUE BUTTON!"
            End If
            FindContinue()
            If Stop_Button(0) Or FabCancel Then
                If CurScreen = ShowScreenTypes.Fab6FabJob Then
                    CurctlFab6FabJob.lblStatus.Text = "PATTERN STOPPED."
                ElseIf CurScreen = ShowScreenTypes.Manual Then
                    CurctlManualCutting.lblStatusBar.Text = "PATTERN STOPPED."
                ElseIf CurScreen = ShowScreenTypes.CalibrateDrills Then
                    CurctlCalibrateDrills.lblStatus.Text = "PATTERN STOPPED."
                End If
                Return False
            End If
        Else

        End If

        LoadMachine = True

        Exit Function

Err_Handler:
        SafelyDisplayError(Err.Description, "")
        Return False
        Resume

    End Function



    ''' <summary>
    ''' Returns the stock length, or -1 when stopped, cancelled, halted or short; CurrentPos
    ''' receives the pusher position after measuring, or an estimated position when no measurement
    ''' is taken.
    ''' </summary>
    Public Function Measure(ByRef CurrentPos As Single, ByRef StockSize As Single) As Single
        '****************************************************************************************
        '*
        '*  Measure stock
        '*

        Dim Response As Single

Measure_Again:
        ' A physical measurement is taken only when stock measuring is on and the run is not
        ' fab-only, demo or a test run; otherwise the given size is trusted.
        If bMeasureStock And Not FabOnly And Not Demo And Not bTestRun Then
            If CurScreen = ShowScreenTypes.Fab6FabJob Then
                CurctlFab6FabJob.lblStatus.Text = "MEASURING PART LENGTH..."
            ElseIf CurScreen = ShowScreenTypes.Manual Then
                CurctlManualCutting.lblStatusBar.Text = "MEASURING PART LENGTH..."
            ElseIf CurScreen = ShowScreenTypes.CalibrateDrills Then
                CurctlCalibrateDrills.lblStatus.Text = "MEASURING PART LENGTH..."
            End If

            Response = PID_TPS.MeasureStock()
            If Stop_Button(0) Or FabCancel Then
                ' Stop, cancel and servo stop also halt all runs before returning -1, but a system
                ' halt returns -1 without doing so.
                Halt_ALL_Runs()
                Return -1
            End If
            If YASKAWA.SMStop(0, False) Then
                Halt_ALL_Runs()
                Return -1
            End If
            If SystemHalt Then
                Return -1
            End If

            If CurScreen = ShowScreenTypes.Fab6FabJob Then
                CurctlFab6FabJob.lblStatus.Text = "MEASURED LENGTH =" & Response
            ElseIf CurScreen = ShowScreenTypes.Manual Then
                CurctlManualCutting.lblStatusBar.Text = "MEASURED LENGTH =" & Response
            ElseIf CurScreen = ShowScreenTypes.CalibrateDrills Then
                CurctlCalibrateDrills.lblStatus.Text = "MEASURED LENGTH =" & Response
            End If

            ' New_Stock is set only after a successful measurement, not on the trusted-size path.
            New_Stock = True

            CurrentPos = YASKAWA.SMPosition(mPusher, False)
            If Stop_Button(0) Or FabCancel Then
                Halt_ALL_Runs()
                Return -1
            End If

            Stop_Button(0) = False

        Else
            Response = NullCheckSingle(StockSize)

            ' Without a measurement, the position is estimated as the stock size plus the
            ' photo-eye-to-saw distance; for example, 240 + 12 gives 252.
            CurrentPos = Response + PhotoEYE_to_SAW
        End If

        If CurScreen = ShowScreenTypes.Fab6FabJob Then
            If Not FabOnly Then
                ' The 0.005 tolerance lets a near miss pass: against a minimum of 120, a reading
                ' of 119.996 gives 120.001 and is accepted, while 119.99 gives 119.995 and is
                ' rejected. The -1 sentinel is excluded.
                If (Response + 0.005) < Val(CurctlFab6FabJob.txtMinLength.Text) And Response <> -1 Then
                    MsgBox("NOT ENOUGH MATERIAL!" & vbCrLf & CurctlFab6FabJob.txtMinLength.Text & " REQUIRED." & Response & " MEASURED.", vbOKOnly, "SHORT MATERIAL")
                    ' The roller input output is turned off: ROLL_S_IN on the v545 machine and
                    ' ROLL_F_IN on all others.
                    If Not RhinoVersion = modTPSGlobals.RV.v545 Then YASKAWA.TurnOffOutput(YASKAWA.ROLL_F_IN) Else YASKAWA.TurnOffOutput(YASKAWA.ROLL_S_IN)
                    If Stop_Button(0) Or FabCancel Then
                        Halt_ALL_Runs()
                        Return -1
                    Else
                        ' After a short-material warning, a system halt that is still set sends
                        ' control back to measure again; otherwise the call fails with -1.
                        If SystemHalt Then
                            GoTo Measure_Again
                        Else
                            Return -1

                        End If

                    End If
                End If
            End If
        End If

        Measure = Response

        Exit Function
Err_Handler:
        SafelyDisplayError(Err.Description, "")
        Return -1
        Resume
    End Function


End Module
