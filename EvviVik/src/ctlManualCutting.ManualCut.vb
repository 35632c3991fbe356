' ManualCut runs one manual cutting job: it loads and measures a stick, clamps it, and builds a
' pattern of identical parts from the form's text boxes. CalculateFabRun turns that pattern into
' fabrication rows, which are then rewritten as a flat cut list with one row per pusher position
' and operation. The cut list is executed in order: move the pusher, cut or trim, then handle the
' part or offcut at that stick end. A SystemHalt inside a Do loop jumps to its label and repeats
' that step, while the stop button or FabCancel ends the sub. GoToEstop is the shared abort path;
' it shuts outputs off and returns to the main screen.
Partial Public Class ctlManualCutting
    Inherits BaseUC

    Private Sub ManualCut()
        Dim dv As DataView
        Dim LastPos As Single
        On Error GoTo Err_Handler
        If RhinoVersion = RV.v950 Then
            ' Slow approach speed is a fraction of the pusher's home velocity: with a home
            ' velocity of 30 it is 6 on v950 and 10 on other versions.
            SlowMoveVelocity = Math.Round(Home_Velocity(mPusher) / 5, 2)
        Else
            SlowMoveVelocity = Math.Round(Home_Velocity(mPusher) / 3, 2)
        End If
        ' A SystemHalt jumps to SkipLoad, so loading, measuring and clamping all start over from
        ' the top.
        Do
            If SystemHalt Then SystemHalt = 0 And Not FabCancel
            ' The load target is the typed stock length plus Backup, e.g. 240 + 2 = 242.
            Dim MasterPosition As Single = Val(txtStkLen.Text) + Backup
            If Stop_Button(0) Or FabCancel Then
                Halt_ALL_Runs()
                Enabled = True
                Exit Sub
            End If
            If SystemHalt Then GoTo SkipLoad
            Dim StockLength As Single = Val(txtStkLen.Text)
            LoadMachine(MasterPosition, StockLength, False)
            If Stop_Button(0) Or FabCancel Then
                Halt_ALL_Runs()
                Enabled = True
                Exit Sub
            End If
            If SystemHalt Then GoTo SkipLoad
            Dim PusherCurrentPosition As Single = SMPosition(mPusher, False)
            MeasuredLength = Measure(PusherCurrentPosition, txtStkLen.Text)
            ' A result of -1 means measuring failed. The run is halted unless SystemHalt is set,
            ' and in that case the load is retried.
            If MeasuredLength = -1 Then
                If Stop_Button(0) Or FabCancel Then
                    Halt_ALL_Runs()
                    Enabled = True
                    Exit Sub
                End If
                If SystemHalt Then GoTo SkipLoad
                Halt_ALL_Runs()
                Enabled = True
                Exit Sub
            End If
            FabRun.CurrentPartLength = MeasuredLength
            txtMeasuredLength.Text = MeasuredLength
            ' A failed clamp without stop, cancel or SystemHalt re-enables the control and leaves
            ' without calling Halt_ALL_Runs.
            If InfeedClampPart(PusherCurrentPosition, MeasuredLength) = False Then
                If Stop_Button(0) Or FabCancel Then
                    Halt_ALL_Runs()
                    Enabled = True
                    Exit Sub
                End If
                If SystemHalt Then GoTo SkipLoad
                Enabled = True
                Exit Sub
            End If
            ' Reached only after load, measure and clamp have all succeeded.
            Exit Do
SkipLoad:
        Loop
        ' The previous pattern view is disposed so that a repeated run starts from an empty
        ' pattern.
        If dvManualPattern IsNot Nothing Then dvManualPattern.Dispose() : dvManualPattern = Nothing
        dvManualPattern = CreateDataView("CutListID, Length, LeadAngle, TrailAngle, LeadAngleType, TrailAngleType", "I,D,D,D,S,S")
        ' One pattern row is added per repeat. Val gives 0 for blank or non-numeric text, so no
        ' rows are added then. The IDs are negative, so CalculateFabRun finds no cut list's FabData
        ' for these parts.
        For x As Integer = 1 To Val(txtRepeat.Text)
            Dim drv As DataRowView = dvManualPattern.AddNew
            drv.Item("CutlistID") = -x
            drv.Item("Length") = Val(txtCutLength.Text)
            drv.Item("LeadAngle") = Val(txtLAngle.Text)
            drv.Item("TrailAngle") = Val(txtTAngle.Text)
            drv.Item("LeadAngleType") = cboLeadType.Text
            drv.Item("TrailAngleType") = cboTrailType.Text
            drv.EndEdit()
        Next
        'set trim values
        FabRun.LeadTrim = Val(txtLTrim.Text)
        FabRun.TrailTrim = Val(txtTTrim.Text)

        Calculate_Fab_Run_New(MeasuredLength, Val(txtLAngle.Text), Val(txtDepth.Text), dv)

        Dim Fabrun_dv As New DataView()
        Fabrun_dv = CalculateFabRun(dvManualPattern, MeasuredLength, "")

        Dim cutdv As DataView = CreateDataView("Pusher Position, Type, Location, Angle, StickEnd", "D,S,S,D,S")
        ' Starting at 1 means fab-run row 0 never becomes a cut row. When there is no lead trim,
        ' row 1 is skipped as well.
        For i = 1 To Fabrun_dv.Count - 1
            Dim fabstr As String
            Dim cmd As String
            Dim angle As String
            If i = 1 And FabRun.LeadTrim = 0 Then Continue For
            ' LENGTH is put in front of FAB, so TEXTRACT positions on fabstr sit one field later
            ' than the matching field of FAB. Split(",")(2) reads FAB itself.
            fabstr = Fabrun_dv(i)("LENGTH") & "," & Fabrun_dv(i)("FAB") & ",0," & Fabrun_dv(i)("StickEnd") & ","
            Dim drv As DataRowView = cutdv.AddNew
            drv("Pusher Position") = Math.Round(Val(Fabrun_dv(i)("LENGTH")), 3)
            ' A SAW row becomes two cut rows at the same position, with angle text such as "45|90"
            ' split on the pipe. The TRAIL row gets 45, ending the current part, and the LEAD row
            ' gets 90, starting the next one.
            If TEXTRACT(fabstr, 2, ",") = "SAW" Then
                drv("Type") = "CUT"
                drv("Location") = Fabrun_dv(i)("fab").ToString().Split(","c)(2).ToUpper()
                cmd = fabstr & ","
                angle = TEXTRACT(cmd, 3, ",")
                drv("Angle") = Val(TEXTRACT(angle & "|", 1, "|"))
                drv("StickEnd") = "TRAIL"
                drv.EndEdit()

                drv = cutdv.AddNew
                drv("Pusher Position") = Math.Round(Val(Fabrun_dv(i)("LENGTH")), 3)
                drv("Type") = "CUT"
                drv("Location") = Fabrun_dv(i)("fab").ToString().Split(","c)(2).ToUpper()
                drv("Angle") = Val(TEXTRACT(angle & "|", 2, "|"))
                drv("StickEnd") = "LEAD"
                drv.EndEdit()
            Else
                ' Non-saw rows, such as TRIM, keep their type text and take StickEnd from the fab
                ' run.
                drv("Type") = TEXTRACT(fabstr, 2, ",")
                drv("Location") = Fabrun_dv(i)("fab").ToString().Split(","c)(2).ToUpper()
                drv("Angle") = Val(TEXTRACT(fabstr & ",", 3, ","))
                drv("StickEnd") = NullCheckStr(Fabrun_dv(i)("StickEnd"))
                drv.EndEdit()
            End If
        Next
        For x = 0 To cutdv.Count - 1
            Do
                If SystemHalt Then SystemHalt = 0 And Not FabCancel
                MASTER_POSITION(0) = Math.Round(Val(cutdv(x)("Pusher Position")), 3)
                ' The pusher moves only when the target differs from the last position by more
                ' than 0.001. The paired TRAIL and LEAD rows therefore share a single move.
                If Math.Abs(LastPos - MASTER_POSITION(0)) > 0.001 Then
                    ' BackUpMove is cleared before SafeZoneCheckNew. If it comes back nonzero, a
                    ' second move to that value follows the main move.
                    BackUpMove = 0
                    SafeZoneCheckNew(MASTER_POSITION(0))
                    If Stop_Button(0) Then GoToEstop() : Exit Sub
                    If SystemHalt Then GoTo SkipMove
                    If NEXT_MOVE_SLOW = True Then
                        ' The slow approach covers at most 8.5 units. At 85 with a target of 80,
                        ' the gap is 5, so the slow move goes all the way. At 100 with a target of
                        ' 80, the slow move goes to 91.5 and the normal move finishes the travel.
                        If SMPosition(mPusher, False) - MASTER_POSITION(0) < 8.5 Then
                            SMVelMove(MASTER_POSITION(0), mPusher, SlowMoveVelocity, False, False, -1)
                        Else
                            SMVelMove(SMPosition(mPusher, False) - 8.5, mPusher, SlowMoveVelocity, False, False, -1)
                        End If
                        NEXT_MOVE_SLOW = False
                    End If
                    SMMove(MASTER_POSITION(0), mPusher, False, False, 0, False)
                    If Stop_Button(0) Then GoToEstop() : Exit Sub
                    If SystemHalt Then GoTo SkipMove
                    If BackUpMove <> 0 Then
                        SMMove(BackUpMove, mPusher, False, False, 0, False)
                        If Stop_Button(0) Then GoToEstop() : Exit Sub
                        If SystemHalt Then GoTo SkipMove
                    End If
                    LastPos = MASTER_POSITION(0)
                End If
                Exit Do
SkipMove:
            Loop
            Do
                If SystemHalt Then SystemHalt = 0 And Not FabCancel
                If cutdv(x)("Type") = "TRIM" Then
                    If bHasMiter = False Then
                        ' On a machine without a miter, a trim makes the next pusher move slow.
                        NEXT_MOVE_SLOW = True
                    End If
                    ' If the cut fails and the stop button is not pressed, the loop runs the cut
                    ' again.
                    If ExecuteCutOrTrim(cutdv(x)("Angle"), LastAngle, True, False, cutdv(x)("Location"), 0) = False Then
                        If Stop_Button(0) Then GoToEstop() : Exit Sub
                        GoTo SkipCut
                    End If
                    ' On miter machines, a trim angle under 90 when feeding right to left, or over
                    ' 90 when feeding left to right, moves the stroke axis to MinDim + 0.125. The
                    ' operator is then asked to remove the small part while the green light is on.
                    If bHasMiter = True And FEED_LEFT_TO_RIGHT = False And cutdv(x)("Angle") - 90 < -0.001 Then
                        SMMove(MinDim(mStroke) + 0.125, mStroke, False, False, 0, False)
                        TurnOnOutput(GREEN_LIGHT)
                        OPTMSG("REMOVE SMALL PART", False)
                        TurnOffOutput(GREEN_LIGHT)
                    ElseIf bHasMiter = True And FEED_LEFT_TO_RIGHT = True And cutdv(x)("Angle") - 90 > 0.001 Then
                        SMMove(MinDim(mStroke) + 0.125, mStroke, False, False, 0, False)
                        TurnOnOutput(GREEN_LIGHT)
                        OPTMSG("REMOVE SMALL PART", False)
                        TurnOffOutput(GREEN_LIGHT)
                    End If
                Else
                    If ExecuteCutOrTrim(cutdv(x)("Angle"), LastAngle, False, False, cutdv(x)("Location"), 0) = False Then
                        If Stop_Button(0) Then GoToEstop() : Exit Sub
                        GoTo SkipCut
                    End If
                End If
                Exit Do
SkipCut:
            Loop
            ' The part length is updated to the pusher position after the cut.
            FabRun.CurrentPartLength = SMPosition(mPusher, False)
            If cutdv(x)("StickEnd") = "LEAD" Then
                If bHasMiter = True Then
                    ' x > 0 guards the read of the previous row. Feeding left to right with a
                    ' previous angle of 45 and a current one of 90 gives -45 < 0.001, so the
                    ' operator is prompted.
                    If x > 0 Then
                        If FEED_LEFT_TO_RIGHT Then
                            If Val(cutdv(x - 1)("Angle")) - Val(cutdv(x)("Angle")) < 0.001 Then
                                SMMove(MinDim(mStroke) + 0.125, mStroke, False, False, 0, False)
                                TurnOnOutput(GREEN_LIGHT)
                                OPTMSG("REMOVE SMALL PART", False)
                                TurnOffOutput(GREEN_LIGHT)
                            End If
                        Else
                            If Val(cutdv(x - 1)("Angle")) - Val(cutdv(x)("Angle")) > 0.001 Then
                                SMMove(MinDim(mStroke) + 0.125, mStroke, False, False, 0, False)
                                TurnOnOutput(GREEN_LIGHT)
                                OPTMSG("REMOVE SMALL PART", False)
                                TurnOffOutput(GREEN_LIGHT)
                            End If
                        End If
                    End If
                End If
            Else
                ' RemovePart is retried until it succeeds. SystemHalt is cleared before each
                ' retry, and only the stop button breaks out.
                Do
                    Dim New_MasterPosition As Single = 0
                    If RemovePart(New_MasterPosition) = False Then
                        If Stop_Button(0) Then GoToEstop() : Exit Sub
                        SystemHalt = False
                    Else
                        Exit Do
                    End If
                Loop

                ' Only after the last row is the drop handled, using that row's angle and
                ' location, with the same retry rule.
                If x = cutdv.Count - 1 Then
                    Do
                        If ManageDrop(False, True, 0, cutdv(x)("Angle"), cutdv(x)("Location")) = False Then
                            If Stop_Button(0) Then GoToEstop() : Exit Sub
                            SystemHalt = False
                        Else
                            Exit Do
                        End If
                    Loop
                End If
            End If

            ' Pusher models wait for the operator before the next position.
            If RhinoVersion = RV.vRhinoPusher_2 Or RhinoVersion = RV.vRhinoPusher_1 Then
                lblStatusBar.Text = "PRESS CONTINUE TO MOVE TO NEXT POSITION"
                FindContinue()
            End If
        Next

        lblStatusBar.Text = "CUTS COMPLETE -- EMPTY MACHINE"
        ' Once all rows are done, the pusher returns to stock length plus Backup at 1.75 times its
        ' normal velocity.
        SMMove(Val(txtStkLen.Text) + Backup, mPusher, False, False, Vel(mPusher) * 1.75, False)
        TurnOffOutput(YELLOW_LIGHT)

        ' Loader flags are cleared and the saw and bevel drive jogs are stopped, so the next run
        ' starts unloaded.
        LOADER_TURNED_ON = False
        AUTO_LOADER_LOADED = False
        YasTriggerJog(SAW_MOTOR, False)
        YasTriggerJog(mBevelDrive, False)
        ' A stop press outside demo mode ends in an emergency stop. Otherwise control is handed
        ' back to the operator.
        If Stop_Button(0) And Not Demo Then
            HALT_ALL_RUNS()
            GoToEstop()
        Else ' RELEASE CONTROL
            Enabled = True
        End If
        Exit Sub
Err_Handler:
        ' Any runtime error in ManualCut lands here, re-enables the control and shows the error
        ' text.
        Enabled = True
        SafelyDisplayError(Err.Description, "")
        Enabled = True
        Exit Sub
        Resume
    End Sub


    ''' <summary>
    ''' Stops the saw and bevel jogs, the yellow light and dust output, and clears the running flag.
    ''' The motion log is saved when logging is on.
    ''' </summary>
    Public Sub GoToEstop()
        MDR(0) = False
        YasTriggerJog(SAW_MOTOR, False)
        YasTriggerJog(mBevelDrive, False)
        TurnOffOutput(YELLOW_LIGHT)
        bFabRunning = False
        If bMotionLog Then SaveMotionLog()
        ' After these two lines, AUTO_LOADER_LOADED equals LOADER_TURNED_ON.
        AUTO_LOADER_LOADED = False
        If LOADER_TURNED_ON Then AUTO_LOADER_LOADED = True

        TurnOffOutput(DUST)
        Return_to_main_Click()
    End Sub

End Class
