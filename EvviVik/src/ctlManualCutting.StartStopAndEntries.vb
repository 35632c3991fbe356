' Holds the manual cutting screen's button, timer and field-exit handlers. Each field's Leave
' handler checks its value against a range. A rejected value sets bCancelStart, puts the last
' accepted value (kept in a dPrev* field) back in the box and returns focus there; an accepted
' value is saved as the new dPrev* value. Start reads those fields into shared globals such as
' Langle, Tangle, MDR(0) and EngineProcess(0). It either prepares a stop-based run or runs
' ManualCut directly. Stop and Return_to_main both halt motors and switch outputs off, and
' Return_to_main then leaves for the main menu.
Option Explicit On
Partial Public Class ctlManualCutting
    Inherits EvviVik.BaseUC

    Private Sub btnTrailAngle_Click(sender As Object, e As EventArgs) Handles btnTrailAngle.Click


        On Error GoTo errorhandler
        ' frmKeypad passes the value both ways through sValue: the current text goes in, and
        ' whatever the operator keys in is read back after the modal ShowDialog returns.
        frmKeypad.sValue = txtTAngle.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()

        txtTAngle.Text = frmKeypad.sValue
        txtTAngle.Focus()

        ' A value entered on the keypad never leaves the text box by itself, so the Leave handler
        ' is called directly to apply the same trailing-angle range check and image update.
        txtTAngle_leave(Nothing, Nothing)

        Exit Sub
errorhandler:

        SafelyDisplayError(Err.Description, "")

    End Sub
    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click

        On Error GoTo errorhandler
        Dim tmpStkLen As Single
        Dim tmpLenReq As Single
        Dim tmpReps As Integer
        Dim tmpCutLength As Single
        Dim Depth As Single
        Dim msg As String

        ' AndAlso binds tighter than Or, so the homing check runs for a v1350 machine with a BEVEL
        ' lead, or for a BEVEL trail on any version.
        If RhinoVersion = RV.v1350 AndAlso cboLeadType.Text = "BEVEL" _
        Or cboTrailType.Text = "BEVEL" Then
            ' Bevel must be homed.
            If Demo = False AndAlso home_complete(mBevel) = False Then
                msg = "YOU MUST SET AN ORIGIN FOR THE BEVEL BEFORE USING IT." & vbNewLine &
                    "Machine Setup > Calibrate > Calibrate Saw"
                OPTMSG(msg, False)
                Exit Sub
            End If
        End If

        ' The same text box holds a feed rate on machines with a miter and a saw height on
        ' machines without one.
        If bHasMiter Then
            Sawfeed = Val(txtSawFeed.Text)
        Else
            SawHeight = Val(txtSawFeed.Text)
        End If

        ' This block runs only when mBevelStroke is not -1. It first stops any jog on the bevel
        ' drive, then lowers the bevel stroke and swings the bevel to 180.
        If mBevelStroke <> -1 Then
            BevelFeed = Val(Me.txtBevelFeed.Text)
            YASKAWA.SMJog(mBevelDrive, 0)
            'move bevel down to cutting position
            SMMove(0.125!, mBevelStroke, False, False, 0, False)
            'Move bevel to set angle (fixed)
            Y_UnattendedMove(mBevel, 180, 0)
        End If
        FabRun.PartDepth = Val(txtDepth.Text)
        FabRun.PartHeight = Val(txtHeight.Text)
        ' The two stop-based versions take the validation and setup path below; every other
        ' version goes to the ManualCut branch at the end.
        If RhinoVersion = RV.vRhinoStop_2 Or RhinoVersion = RV.vRhinoStop_1 Then
            FabRun.CurrentPartLength = 0
            If Not CheckForHomedMotors("PUSHER, SAW") Then
                msg = ("HOMING ROUTINE FAILED")
                OPTMSG(msg, False)
                ' Enabled is set back to True on each early exit so that a failed start never
                ' leaves the control disabled.
                Enabled = True
                Exit Sub
            End If
            EngineProcess(0) = 1
            If ValidAllFields() = False Then
                Enabled = True
                Exit Sub
            End If
            frmMain.Cursor = Cursors.WaitCursor
            If toggleOil.Checked = True Then Oil = True
            SawHeight = Val(txtSawFeed.Text)
            If bHasMiter = False Then
                ' Without a miter, a saw height outside the range 0 to 3 is forced to 3. For
                ' example, 0 or 4 both become 3, while 2 is kept.
                If SawHeight > 3 Or SawHeight <= 0 Then SawHeight = 3
            End If
            Stop_Button(0) = False
            Langle = Math.Round(Val(txtLAngle.Text), 3)
            Tangle = Math.Round(Val(txtTAngle.Text), 3)
            Depth = Val(txtDepth.Text)
            StrokeSpeed(0) = Val(txtSawFeed.Text)
            LeadTrim = Val(txtLTrim.Text)
            TrailTrim = Val(txtTTrim.Text)
            MDR(0) = True
            'always check for large material before large blade!!!!!!!!!!!
            If BevelCut = True And Val(txtDepth.Text) > 5 Then
                If Langle < 65 Or Langle > 115 Or Tangle < 65 Or Tangle > 115 Then
                    If Val(txtHeight.Text) > 2.5 Then
                        MsgBox("Material too Deep to Bevel Cut", MsgBoxStyle.Critical)
                        Enabled = True
                        frmMain.Cursor = Cursors.Default
                        Exit Sub
                    Else
                        If SawDia < 21 Then
                            MsgBox("Saw Blade too Small to Bevel Cut", MsgBoxStyle.Critical)
                            Enabled = True
                            frmMain.Cursor = Cursors.Default
                            Exit Sub
                        End If
                    End If
                End If
            End If
            ' AngleCutAdd below is given Depth, so a lead above 90 or a trail below 90 with zero
            ' depth is refused here before any length is worked out.
            If (Langle > 90 Or Tangle < 90) And Depth = 0 Then
                msg = "MATERIAL DEPTH IS REQUIRED!"
                OptOK(msg, False)
                Enabled = True
                frmMain.Cursor = Cursors.Default
                Exit Sub
            End If
            If Val(txtCutLength.Text) > 0.0# And Val(txtRepeat.Text) > 0.0# Then
                tmpCutLength = Val(txtCutLength.Text)
                tmpStkLen = Val(txtStkLen.Text)
                ' The repeat text is converted to Integer implicitly. Text that cannot be
                ' converted raises an error, which the errorhandler shows.
                tmpReps = txtRepeat.Text
                LeadAdd = 0
                TrailAdd = 0
                tmpLenReq = tmpCutLength
                MKerf = Saw_Kerf

                ' Which lead angle needs extra length depends on feed direction: above 90 when
                ' feeding left to right, below 90 otherwise. The trailing side below mirrors this.
                If FEED_LEFT_TO_RIGHT Then
                    If Langle > 90 Then
                        LeadAdd = AngleCutAdd(Langle, Depth, False)
                        MKerf = AngleKerf(Langle, -1)
                    End If
                Else
                    If Langle < 90 Then
                        LeadAdd = AngleCutAdd(Langle, Depth, False)
                        MKerf = AngleKerf(Langle, -1)
                    End If
                End If

                ' When both ends are angled, the trailing assignment runs last, so MKerf ends up
                ' as the kerf for Tangle.
                If FEED_LEFT_TO_RIGHT Then
                    If Tangle < 90 Then
                        TrailAdd = AngleCutAdd(Tangle, Depth, False)
                        MKerf = AngleKerf(Tangle, -1)
                    End If
                Else
                    If Tangle > 90 Then
                        TrailAdd = AngleCutAdd(Tangle, Depth, False)
                        MKerf = AngleKerf(Tangle, -1)
                    End If
                End If

                ' The pre-miter clearance uses the larger of the part height and PusherArmHt. For
                ' example, with SawIndex 30, SawDia 20, PusherArmHt 2, height 1 and PreSawOffset
                ' 0.5, the result is 30 - 10 - 2 - 0.5 = 17.5.
                If Val(txtHeight.Text) < PusherArmHt Then
                    PreMiterPosition = SawIndex - SawDia / 2 - PusherArmHt - PreSawOffset
                Else
                    PreMiterPosition = SawIndex - SawDia / 2 - Val(txtHeight.Text) - PreSawOffset
                End If
                If bHasMiter Then
                    ' The stroke is pulled back only when it is currently beyond the clearance
                    ' position; otherwise it is left where it is.
                    If SMPosition(mStroke, False) > PreMiterPosition Then SMMove(PreMiterPosition, mStroke, False, False, 0, False)
                End If
                If BlockCut = False Then
                    ' Within this branch RhinoVersion is already one of the two stop versions, so
                    ' ManualStop is the call made here.
                    If RhinoVersion = RV.vRhinoStop_1 Or RhinoVersion = RV.vRhinoStop_2 Then
                        ManualStop()
                    Else
                        ReqLen = (tmpLenReq + MKerf) * tmpReps + STrim
                        If tmpStkLen < ReqLen Then
                            msg = "NOT ENOUGH STOCK! " & "REQUIRED LENGTH: " & ReqLen
                            OPTMSG(msg, False)
                            LastStkLen = 0
                            Enabled = True
                            frmMain.Cursor = Cursors.Default
                            Exit Sub
                        Else
                            LastStkLen = tmpStkLen
                            EngineProcess(0) = 1
                            If Stop_Button(0) = True Then
                                MDR(0) = False
                            Else
                                MDR(0) = True
                            End If
                        End If
                    End If
                Else
                End If
            End If
            frmMain.Cursor = Cursors.Default
        Else
            ' The control stays disabled while ManualCut runs. Afterwards the saw and bevel-drive
            ' jogs are switched off before the control is enabled again.
            Enabled = False
            ManualCut()
            YasTriggerJog(SAW_MOTOR, False)
            YasTriggerJog(mBevelDrive, False)
            Enabled = True
        End If

        Exit Sub
errorhandler:

        ' The cursor and Enabled are reset here because the error may occur after the wait cursor
        ' was set or the control was disabled.
        SafelyDisplayError(Err.Description, "")
        frmMain.Cursor = Cursors.Default
        Enabled = True

    End Sub

    ''' <summary>
    ''' This Public method has no Handles clause, so it only runs when called from elsewhere. It
    ''' shuts off drills, rollers, clamps and oil, clears the skip flags and loader flags, halts
    ''' motors, and finally shows the main menu.
    ''' </summary>
    Public Sub Return_to_main_Click()

        On Error GoTo errorhandler

        ' DoEvents lets pending UI messages run before the outputs are switched off, and again
        ' before the drills are pulled out and the motors halted.
        My.Application.DoEvents()
        AllDrillsOff()
        TurnOffOutput(ROLL_S_IN)
        TurnOffOutput(ROLL_S_OUT)
        SkipTopFab1 = False
        SkipBottomFab1 = False
        SkipFrontFab1 = False
        AllClampsOff()
        OilPulseOff(OIL_TOP)
        OilPulseOff(OIL_FNT)
        OilPulseOff(OIL_BTM)
        OilPulseOff(OIL_BACK)
        My.Application.DoEvents()
        Stop_Button(0) = False
        pull_drills_out()
        HaltAllMotors()
        ' On machines with a miter, the saw stroke is sent to 0.25 after the halt. Stop does the
        ' same.
        If bHasMiter Then SMMove(0.25!, mStroke, False, False, 0, False)
        LOADER_TURNED_ON = False
        AUTO_LOADER_LOADED = False
        Wait(0.1)
        ShowScreen(ShowScreenTypes.MainMenu, True, True, True)

        Exit Sub
errorhandler:

        SafelyDisplayError(Err.Description, "")

    End Sub

    Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click

        On Error GoTo errorhandler
        Dim Cntr As Integer

        ' SystemHalt, MDR(0) = False and EngineProcess(0) = 0 are set before the motors are
        ' halted, clearing the run flags that Start sets.
        Enabled = False
        AXIS = 0
        SystemHalt = True
        LastStkLen = 0
        MDR(0) = False
        EngineProcess(0) = 0
        ' The loop halts every axis index from mPusher to mMiter inclusive, so it depends on the
        ' other axes' constants lying between those two values.
        For Cntr = mPusher To mMiter 'New for TPS II
            SMHalt(Cntr, True)
        Next
        If bHasMiter Then SMMove(0.25!, mStroke, False, False, 0, False)
        TurnOffOutput(OIL_FNT)
        TurnOffOutput(OIL_TOP)
        TurnOffOutput(OIL_BTM)
        TurnOffOutput(OIL_BACK)
        TurnOffOutput(DUST)
        TurnOffOutput(PLUNGER)
        TurnOffOutput(OIL_SAW)
        TurnOffOutput(CLAMP_F_IN)
        TurnOffOutput(CLAMP_F_OUT)
        TurnOffOutput(CLAMP_SAW)
        TurnOffOutput(YELLOW_LIGHT)
        TurnOffOutput(GREEN_LIGHT)
        TurnOffOutput(ROLL_F_IN)
        TurnOffOutput(ROLL_S_OUT)
        ConveyorOFF()
        ' BlockCut, New_Stock and the previous trailing add and kerf are reset so that the next
        ' start begins from fresh stock state.
        BlockCut = False
        New_Stock = True
        LastStkLen = 0
        PrevTAdd = 0
        PrevTKerf = 0
        lblStatusBar.Text = "PATTERN STOPPED"
        Enabled = True

        Exit Sub
errorhandler:

        SafelyDisplayError(Err.Description, "")
        Enabled = True

    End Sub

    Private Sub txtLAngle_leave(sender As Object, e As EventArgs) Handles txtLAngle.Leave

        On Error GoTo errorhandler
        If bLoading Then Exit Sub
        ' Select Case True runs the first case that is true. With a BEVEL lead, a value under 45
        ' or over 135 matches no case. It is then accepted into dPrevLAngle without an image
        ' change; for example, 30 is kept as it is.
        Select Case True
            Case Val(txtLAngle.Text) < 45 And cboLeadType.Text <> "BEVEL"
                bCancelStart = True
                OptOK("LEADING ANGLE IS TOO SMALL!", False)
                txtLAngle.Text = dPrevLAngle
                txtLAngle.Focus()
                Exit Sub
            ' The lead pictures swap with feed direction. The trailing handler uses the opposite
            ' picture for the same direction, so the two ends appear mirrored.
            Case Val(txtLAngle.Text) >= 45 And Val(txtLAngle.Text) < 90
                If FEED_LEFT_TO_RIGHT Then
                    picLead.Image = My.Resources.Resources.T45
                Else
                    picLead.Image = My.Resources.Resources.L45
                End If
            Case Val(txtLAngle.Text) = 90
                picLead.Image = My.Resources.Resources.A90
            Case Val(txtLAngle.Text) > 90 And Val(txtLAngle.Text) <= 135
                If FEED_LEFT_TO_RIGHT Then
                    picLead.Image = My.Resources.Resources.T135
                Else
                    picLead.Image = My.Resources.Resources.L135
                End If
            Case Val(txtLAngle.Text) > 135 And cboLeadType.Text <> "BEVEL"
                bCancelStart = True
                OptOK("ANGLE IS TOO LARGE!", False)
                txtLAngle.Text = dPrevLAngle
                txtLAngle.Focus()
                Exit Sub
        End Select
        dPrevLAngle = Val(txtLAngle.Text)

        Exit Sub
errorhandler:

        SafelyDisplayError(Err.Description, "")

    End Sub
    Private Sub txtTAngle_leave(sender As Object, e As EventArgs) Handles txtTAngle.Leave

        On Error GoTo errorhandler
        ' This handler has no bLoading check, so it validates whenever it runs, including the
        ' direct call from the keypad button.
        Select Case True
            Case Val(txtTAngle.Text) < 45 And cboTrailType.Text <> "BEVEL"
                bCancelStart = True
                OptOK("TRAILING ANGLE IS TOO SMALL!" & vbNewLine & vbNewLine &
                    "CANNOT BE LESS THAN 45", False)
                txtTAngle.Text = dPrevTAngle
                txtTAngle.Focus()
                Exit Sub
            Case Val(txtTAngle.Text) >= 45 And Val(txtTAngle.Text) < 90
                If FEED_LEFT_TO_RIGHT Then
                    picTrail.Image = My.Resources.Resources.L45
                Else
                    picTrail.Image = My.Resources.Resources.T45
                End If
            Case Val(txtTAngle.Text) = 90
                picTrail.Image = My.Resources.Resources.A90
            Case Val(txtTAngle.Text) > 90 And Val(txtTAngle.Text) <= 135
                If FEED_LEFT_TO_RIGHT Then
                    picTrail.Image = My.Resources.Resources.L135
                Else
                    picTrail.Image = My.Resources.Resources.T135
                End If
            Case Val(txtTAngle.Text) > 135 And cboTrailType.Text <> "BEVEL"
                bCancelStart = True
                OptOK("TRAILING ANGLE IS TOO LARGE!" & vbNewLine & vbNewLine &
                    "CANNOT BE GREATER THAN 135", True)
                txtTAngle.Text = dPrevTAngle
                txtTAngle.Focus()
                Exit Sub
        End Select
        ' The text is stored as it stands rather than through Val, unlike the other handlers'
        ' dPrev values.
        dPrevTAngle = txtTAngle.Text

        Exit Sub
errorhandler:

        SafelyDisplayError(Err.Description, "")

    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        ' On each tick, the live miter angle and pusher position are copied into the display
        ' boxes.
        txtAngle.Text = SMPosition(mMiter, False)
        txtPosition.Text = SMPosition(mPusher, False)

    End Sub

    Private Sub txtHeight_leave(sender As Object, e As EventArgs) Handles txtHeight.Leave

        On Error GoTo errorhandler
        If bLoading Then Exit Sub
        ' Heights above 0 and up to 5 are accepted. For example, 0 and 5.1 are both rejected and
        ' the previous height is restored.
        Select Case True
            Case Val(txtHeight.Text) <= 0
                bCancelStart = True
                OptOK("PART HEIGHT IS TOO SMALL!" & vbNewLine & vbNewLine &
                    "MUST BE AT LEAST 0", False)
                txtHeight.Text = dPrevHeight
                txtHeight.Focus()
                Exit Sub
            Case Val(txtHeight.Text) > 5
                bCancelStart = True
                OptOK("PART HEIGHT IS TOO LARGE!" & vbNewLine & vbNewLine &
                    "CANNOT BE LARGER THAN 5", False)
                txtHeight.Text = dPrevHeight
                txtHeight.Focus()
                Exit Sub
        End Select
        dPrevHeight = Val(txtHeight.Text)

        Exit Sub
errorhandler:

        SafelyDisplayError(Err.Description, "")

    End Sub

    Private Sub txtDepth_leave(sender As Object, e As EventArgs) Handles txtDepth.Leave

        On Error GoTo errorhandler
        If bLoading Then Exit Sub
        ' Depths above 0 and up to 10 are accepted. Start relies on a non-zero depth when working
        ' out angle additions.
        Select Case True
            Case Val(txtDepth.Text) <= 0
                bCancelStart = True
                OptOK("PART DEPTH IS TOO SMALL!" & vbNewLine & vbNewLine &
                    "MUST BE AT LEAST 0", False)
                txtDepth.Text = dPrevDepth
                txtDepth.Focus()
                Exit Sub
            Case Val(txtDepth.Text) > 10
                bCancelStart = True
                OptOK("PART DEPTH IS TOO LARGE!" & vbNewLine & vbNewLine &
                    "MUST BE LESS THAN 10", False)
                txtDepth.Text = dPrevDepth
                txtDepth.Focus()
                Exit Sub
        End Select
        dPrevDepth = Val(txtDepth.Text)

        Exit Sub
errorhandler:

        SafelyDisplayError(Err.Description, "")

    End Sub

    Private Sub txtSawFeed_leave(sender As Object, e As EventArgs) Handles txtSawFeed.Leave

        On Error GoTo errorhandler
        If bLoading Then Exit Sub
        ' With a miter, the feed must be above 0 and no higher than Vel(mStroke). Without one, the
        ' value must be above 0 and no higher than 3, and fractions such as 2.5 pass this check.
        If bHasMiter Then
            Select Case True
                Case Val(txtSawFeed.Text) <= 0
                    bCancelStart = True
                    OptOK("SAW FEED IS TOO SLOW!" & vbNewLine & vbNewLine &
                        "MUST BE GREATER THAN 0", False)
                    txtSawFeed.Text = dPrevSawFeed
                    txtSawFeed.Focus()
                    Exit Sub
                Case Val(txtSawFeed.Text) > Vel(mStroke)
                    bCancelStart = True
                    OptOK("SAW FEED IS TOO HIGH!" & vbNewLine & vbNewLine &
                        "MUST BE LESS THAN " & Vel(mStroke), False)
                    txtSawFeed.Text = dPrevSawFeed
                    txtSawFeed.Focus()
                    Exit Sub
            End Select
        Else
            If Val(txtSawFeed.Text) <= 0 Or Val(txtSawFeed.Text) > 3 Then
                bCancelStart = True
                OptOK("INVALID SAW HEIGHT!" & vbNewLine & vbNewLine &
                        "SAW HEIGHT MUST BE 1, 2 or 3!", False)
                txtSawFeed.Text = dPrevSawFeed
                txtSawFeed.Focus()
                Exit Sub
            End If

        End If
        dPrevSawFeed = Val(txtSawFeed.Text)

        Exit Sub
errorhandler:

        SafelyDisplayError(Err.Description, "")

    End Sub

    Private Sub txtStkLen_leave(sender As Object, e As EventArgs) Handles txtStkLen.Leave

        On Error GoTo errorhandler
        If bLoading Then Exit Sub
        ' Stock must be positive and strictly longer than the cut length. For example, stock 48
        ' with cut 48 is rejected.
        If Val(txtStkLen.Text) <= 0 Then
            bCancelStart = True
            OptOK("STOCK LENGTH IS TOO SMALL!" & vbNewLine & vbNewLine &
                "MUST BE AT LEAST 0", False)
            txtStkLen.Text = dPrevStockLen
            txtStkLen.Focus()
            Exit Sub
        ElseIf Val(txtStkLen.Text) <= Val(txtCutLength.Text) Then
            bCancelStart = True
            OptOK("STOCK LENGTH IS TOO SMALL!" & vbNewLine & vbNewLine &
                "MUST BE GREATER THAN CUT LENGTH", False)
            txtStkLen.Text = dPrevStockLen
            txtStkLen.Focus()
            Exit Sub
        End If
        dPrevStockLen = Val(txtStkLen.Text)

        Exit Sub
errorhandler:

        SafelyDisplayError(Err.Description, "")

    End Sub

    Private Sub txtRepeat_leave(sender As Object, e As EventArgs) Handles txtRepeat.Leave

        On Error GoTo errorhandler
        If bLoading Then Exit Sub
        ' bCancelStart is set True before the check, so it is True after any leave of this field
        ' that happens outside loading, whether or not the value is valid.
        bCancelStart = True
        If Val(txtRepeat.Text) <= 0 Then
            bCancelStart = True
            OptOK("INVALID INPUT" & vbNewLine & vbNewLine & "MUST BE AT LEAST 0", False)
            txtRepeat.Text = dPrevRepeat
            txtRepeat.Focus()
            Exit Sub
        End If
        dPrevRepeat = Val(txtRepeat.Text)

        Exit Sub
errorhandler:

        SafelyDisplayError(Err.Description, "")

    End Sub

    Private Sub txtCutLength_leave(sender As Object, e As EventArgs) Handles txtCutLength.Leave

        On Error GoTo errorhandler
        If bLoading Then Exit Sub
        bCancelStart = True
        ' The cut length is compared with stock length only on versions that are not stop-based.
        ' On the two stop versions, any cut length is accepted here.
        If RhinoVersion <> RV.vRhinoStop_1 And RhinoVersion <> RV.vRhinoStop_2 Then
            If Val(txtCutLength.Text) >= Val(txtStkLen.Text) Then
                bCancelStart = True
                OptOK("CUT LENGTH CANNOT EXCEED STOCK LENGTH!", False)
                txtCutLength.Text = dPrevCutLen
                txtCutLength.Focus()
                Exit Sub
            End If
        End If
        dPrevCutLen = Val(txtCutLength.Text)

        Exit Sub
errorhandler:

        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        ' SelectPartBool is set before the parts library screen is shown, marking that the library
        ' was opened to select a part.
        SelectPartBool = True
        ShowScreen(ShowScreenTypes.PartsLibrary, True, False, True)
    End Sub
End Class
