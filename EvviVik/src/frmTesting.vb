' Home machine axes from a testing form: one handler for the pusher, one for the saw and one for
' the drills. Each handler disables its button or the whole form and sets a wait cursor on
' frmMain. It then runs a fixed series of YASKAWA moves or homes, checking Stop_Button after each
' step, and restores the controls on every exit path, including its error handler. The pusher and
' drill handlers return early in Demo mode or when SMStop(0, False) returns True. All three share
' the global SystemHalt flag, which the drill handler also uses to restart its whole sequence.
Partial Public Class frmTesting
    Inherits System.Windows.Forms.Form

    Private Sub btnHomePusher_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles btnHomePusher.Click
        ' Any runtime error jumps to ErrHandler, which shows the message and re-enables the button
        ' so the form is not left locked.
        On Error GoTo ErrHandler

        ' The button is disabled before the Demo check, so a second click cannot start another
        ' sequence. In Demo mode the handler returns without touching hardware.
        btnHomePusher.Enabled = False
        If Demo Then btnHomePusher.Enabled = True : Exit Sub

        ' If SMStop(0, False) returns True, the handler gives up before any axis moves.
        If YASKAWA.SMStop(0, False) Then btnHomePusher.Enabled = True : Exit Sub

        ' Cleared here so that a halt left over from an earlier operation does not carry into the
        ' moves below.
        SystemHalt = False
        frmMain.Cursor = Cursors.WaitCursor

        ' Each listed axis is moved to 1 * 0.125 = 0.125, the two Z axes first, before any output
        ' is switched off or the pusher homes.
        YASKAWA.SMMove(1 * 0.125!, YASKAWA.mBZ, False, False, 0!, False) 'MOVE Z AXIS TO SAFTEY
        YASKAWA.SMMove(1 * 0.125!, YASKAWA.mTZ, False, False, 0!, False) 'MOVE Z AXIS TO SAFTEY

        YASKAWA.SMMove(1 * 0.125!, YASKAWA.mFX, False, False, 0!, False) 'MOVE X AXIS TO SAFTEY
        YASKAWA.SMMove(1 * 0.125!, YASKAWA.mBackX, False, False, 0!, False) 'MOVE X AXIS TO SAFTEY
        YASKAWA.SMMove(1 * 0.125!, YASKAWA.mTX, False, False, 0!, False) 'MOVE X AXIS TO SAFTEY
        YASKAWA.SMMove(1 * 0.125!, YASKAWA.mBX, False, False, 0!, False) 'MOVE X AXIS TO SAFTEY

        YASKAWA.SMMove(1 * 0.125!, YASKAWA.mFZ, False, False, 0!, False) 'MOVE Z AXIS TO SAFTEY
        YASKAWA.SMMove(1 * 0.125!, YASKAWA.mBackZ, False, False, 0!, False) 'MOVE Z AXIS TO SAFTEY

        ' The stroke axis moves to 2 * 0.125 = 0.25, but only when mStroke is not -1.
        If Not YASKAWA.mStroke = -1 Then
            YASKAWA.SMMove(2 * 0.125!, YASKAWA.mStroke, False, False, 0!, False)
        End If

        ' Oil, dust, plunger, clamps, lights, rollers, conveyor, drills and clamps are all
        ' switched off. The half-second wait then comes before the pusher moves.
        YASKAWA.TurnOffOutput(YASKAWA.OIL_FNT)
        YASKAWA.TurnOffOutput(YASKAWA.OIL_TOP)
        YASKAWA.TurnOffOutput(YASKAWA.OIL_BTM)
        YASKAWA.TurnOffOutput(YASKAWA.DUST)
        YASKAWA.TurnOffOutput(YASKAWA.PLUNGER)

        YASKAWA.TurnOffOutput(YASKAWA.OIL_SAW)
        YASKAWA.TurnOffOutput(YASKAWA.CLAMP_F_IN)
        YASKAWA.TurnOffOutput(YASKAWA.CLAMP_F_OUT)
        YASKAWA.TurnOffOutput(YASKAWA.CLAMP_SAW)

        YASKAWA.TurnOffOutput(YASKAWA.YELLOW_LIGHT)
        YASKAWA.TurnOffOutput(YASKAWA.GREEN_LIGHT)

        YASKAWA.TurnOffOutput(YASKAWA.ROLL_F_IN)
        YASKAWA.TurnOffOutput(YASKAWA.ROLL_S_OUT)

        ConveyorOFF()
        Call AllDrillsOff()
        Call AllClampsOff()

        Wait(0.5!)

        ' The pusher homes and then backs off by 0.125 + Backup; with Backup at 0.5 the target is
        ' 0.625. Stop_Button is checked after each step, and a True result restores the button and
        ' cursor and ends the handler.
        YASKAWA.SMHome(YASKAWA.mPusher, False)
        If Stop_Button(0) Then btnHomePusher.Enabled = True : frmMain.Cursor = Cursors.Default : Exit Sub
        YASKAWA.SMMove(CSng(0.125 + Backup), YASKAWA.mPusher, False, False, 0!, False)
        If Stop_Button(0) Then btnHomePusher.Enabled = True : frmMain.Cursor = Cursors.Default : Exit Sub
        btnHomePusher.Enabled = True : frmMain.Cursor = Cursors.Default : Exit Sub

ErrHandler:
        ' Shows the error text, then restores the button and cursor the same way the normal exit
        ' does.
        SafelyDisplayError(Err.Description, "")
        btnHomePusher.Enabled = True
        frmMain.Cursor = Cursors.Default
        Exit Sub
        Resume
    End Sub

    Private Sub btnHomeSaw_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles btnHomeSaw.Click
        On Error GoTo ErrHandler

        btnHomeSaw.Enabled = False
        ' The whole form is locked for the duration, so every exit below must set Me.Enabled back
        ' to True.
        Me.Enabled = False
        frmMain.Cursor = Cursors.WaitCursor

        ' Clears any pending halt. Unlike the other two handlers, this one has no Demo or SMStop
        ' check.
        If SystemHalt Then SystemHalt = False

        ' Stroke homes before miter. A Stop_Button result between the two leaves the miter axis
        ' unhomed.
        YASKAWA.SMHome(YASKAWA.mStroke, False)
        If Stop_Button(0) Then Me.Enabled = True : btnHomeSaw.Enabled = True : frmMain.Cursor = Cursors.Default : Exit Sub
        YASKAWA.SMHome(YASKAWA.mMiter, False)
        If Stop_Button(0) Then Me.Enabled = True : btnHomeSaw.Enabled = True : frmMain.Cursor = Cursors.Default : Exit Sub
        Me.Enabled = True
        btnHomeSaw.Enabled = True
        frmMain.Cursor = Cursors.Default
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Me.Enabled = True
        btnHomeSaw.Enabled = True
        frmMain.Cursor = Cursors.Default
        Exit Sub
        Resume
    End Sub


    Private Sub btnHomeDrills_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles btnHomeDrills.Click
        On Error GoTo ErrHandler

        ' The whole form is disabled here, so the early returns for Demo and SMStop must re-enable
        ' it.
        Me.Enabled = False

        If Demo Then Me.Enabled = True : Exit Sub

        If YASKAWA.SMStop(0, False) Then Me.Enabled = True : Exit Sub

        frmMain.Cursor = Cursors.WaitCursor
        SystemHalt = False


        ' If SystemHalt is found set after any home, the flag is cleared and control jumps to
        ' reloop. The whole pass then repeats: outputs off, the wait, and homing from the first
        ' axis again. Exit Do is reached only after every home finishes with no halt.
        Do
            YASKAWA.TurnOffOutput(YASKAWA.OIL_FNT)
            YASKAWA.TurnOffOutput(YASKAWA.OIL_TOP)
            YASKAWA.TurnOffOutput(YASKAWA.OIL_BTM)
            YASKAWA.TurnOffOutput(YASKAWA.DUST)
            YASKAWA.TurnOffOutput(YASKAWA.PLUNGER)

            YASKAWA.TurnOffOutput(YASKAWA.OIL_SAW)
            YASKAWA.TurnOffOutput(YASKAWA.CLAMP_F_IN)
            YASKAWA.TurnOffOutput(YASKAWA.CLAMP_F_OUT)
            YASKAWA.TurnOffOutput(YASKAWA.CLAMP_SAW)

            YASKAWA.TurnOffOutput(YASKAWA.YELLOW_LIGHT)
            YASKAWA.TurnOffOutput(YASKAWA.GREEN_LIGHT)

            YASKAWA.TurnOffOutput(YASKAWA.ROLL_F_IN)
            YASKAWA.TurnOffOutput(YASKAWA.ROLL_S_OUT)

            ConveyorOFF()
            Call AllDrillsOff()
            Call AllClampsOff()

            Wait(0.5!)

            'BACK DRILL Z GOES UP FIRST (call 1400)
            If RhinoVersion = RV.v1400 Then
                ' On RV.v1400 the back drill homes Z, then X, then Y, before any other group.
                YASKAWA.SMHome(YASKAWA.mBackZ, False)
                If Stop_Button(0) Then Me.Enabled = True : frmMain.Cursor = Cursors.Default : Exit Sub
                If SystemHalt Then SystemHalt = False : GoTo reloop
                YASKAWA.SMHome(YASKAWA.mBackX, False)
                If Stop_Button(0) Then Me.Enabled = True : frmMain.Cursor = Cursors.Default : Exit Sub
                If SystemHalt Then SystemHalt = False : GoTo reloop
                YASKAWA.SMHome(YASKAWA.mBackY, False)
                If Stop_Button(0) Then Me.Enabled = True : frmMain.Cursor = Cursors.Default : Exit Sub
                If SystemHalt Then SystemHalt = False : GoTo reloop
            End If

            ' The top and bottom groups each home in Z, X, Y order. The front group that follows
            ' goes X, Z, Y.
            YASKAWA.SMHome(YASKAWA.mTZ, False)
            If Stop_Button(0) Then Me.Enabled = True : frmMain.Cursor = Cursors.Default : Exit Sub
            If SystemHalt Then SystemHalt = False : GoTo reloop
            YASKAWA.SMHome(YASKAWA.mTX, False)
            If Stop_Button(0) Then Me.Enabled = True : frmMain.Cursor = Cursors.Default : Exit Sub
            If SystemHalt Then SystemHalt = False : GoTo reloop
            YASKAWA.SMHome(YASKAWA.mTY, False)
            If Stop_Button(0) Then Me.Enabled = True : frmMain.Cursor = Cursors.Default : Exit Sub
            If SystemHalt Then SystemHalt = False : GoTo reloop
            YASKAWA.SMHome(YASKAWA.mBZ, False)
            If Stop_Button(0) Then Me.Enabled = True : frmMain.Cursor = Cursors.Default : Exit Sub
            If SystemHalt Then SystemHalt = False : GoTo reloop
            YASKAWA.SMHome(YASKAWA.mBX, False)
            If Stop_Button(0) Then Me.Enabled = True : frmMain.Cursor = Cursors.Default : Exit Sub
            If SystemHalt Then SystemHalt = False : GoTo reloop
            YASKAWA.SMHome(YASKAWA.mBY, False)
            If Stop_Button(0) Then Me.Enabled = True : frmMain.Cursor = Cursors.Default : Exit Sub
            If SystemHalt Then SystemHalt = False : GoTo reloop
            YASKAWA.SMHome(YASKAWA.mFX, False)
            If Stop_Button(0) Then Me.Enabled = True : frmMain.Cursor = Cursors.Default : Exit Sub
            If SystemHalt Then SystemHalt = False : GoTo reloop
            YASKAWA.SMHome(YASKAWA.mFZ, False)
            If Stop_Button(0) Then Me.Enabled = True : frmMain.Cursor = Cursors.Default : Exit Sub
            If SystemHalt Then SystemHalt = False : GoTo reloop
            YASKAWA.SMHome(YASKAWA.mFY, False)
            If Stop_Button(0) Then Me.Enabled = True : frmMain.Cursor = Cursors.Default : Exit Sub
            If SystemHalt Then SystemHalt = False : GoTo reloop
            If Stop_Button(0) Then Me.Enabled = True : frmMain.Cursor = Cursors.Default : Exit Sub
            If SystemHalt Then SystemHalt = False : GoTo reloop
            Exit Do
reloop:
        Loop
        ' The conveyor program starts only after a full homing pass without a halt. A Stop_Button
        ' exit skips it.
        YASKAWA.ConveyorProgramRUN(YASKAWA.mConveyor, -1, False)
        Me.Enabled = True : frmMain.Cursor = Cursors.Default : Exit Sub
ErrHandler:
        ' Restores the form and cursor after showing the error text, so a failure partway through
        ' homing does not leave the form disabled.
        SafelyDisplayError(Err.Description, "")
        Me.Enabled = True
        frmMain.Cursor = Cursors.Default
        Exit Sub
        Resume
    End Sub

End Class
