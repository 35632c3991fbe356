' Bench-tests the machine's hardware. Loading drives the axes to start positions, hides controls
' for hardware the machine lacks, and fills the motion boxes from the shared Vel and accel tables.
' Buttons pulse the oilers, conveyor lift, clamps and plunger a typed number of times, toggle each
' drill, and edit motion values through frmKeypad, while Timer1 shows live drill speeds.
' SetTempSettings layers the edited boxes over Load_Defaults. Closing calls Load_Defaults again
' but keeps the test-run switch and count in bTestRun and iTestRunQty for the next load.
Partial Public Class frmTesting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Load_Defaults runs first, so the Vel and accel tables go back to their defaults whatever
    ''' SetTempSettings wrote while the form was open.
    ''' </summary>
    Private Sub frmTesting_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'reload the pid for return to operational settings
        Load_Defaults()

        'save any changes to the test run data 
        If Me.tsTestRun.Checked = True Then
            bTestRun = True
            ' The count is read only while the switch is on, and Val gives 0 for a blank or
            ' non-numeric box. When the switch is off, the count resets to 1 rather than keeping
            ' the typed value, so the next Load shows 1.
            iTestRunQty = Val(Me.txtTestRunQty.Text)
        Else
            bTestRun = False
            iTestRunQty = 1
        End If

    End Sub

    Private Sub frmTesting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'start the timer
        Timer1.Start()

        'return the axes to home positions
        If SMPosition(mPusher, False) < Backup Then SMMove(Backup, mPusher, False, False, 0.0F, False)

        ' Every other axis is sent to 0.125 with the same flags and zero argument, one call after
        ' another in this fixed order.
        SMMove(0.125F, mBZ, False, False, 0.0F, False)
        SMMove(0.125F, mTZ, False, False, 0.0F, False)
        SMMove(0.125F, mFX, False, False, 0.0F, False)
        SMMove(0.125F, mBackX, False, False, 0.0F, False)
        SMMove(0.125F, mTX, False, False, 0.0F, False)
        SMMove(0.125F, mBX, False, False, 0.0F, False)
        SMMove(0.125F, mFZ, False, False, 0.0F, False)
        SMMove(0.125F, mBackZ, False, False, 0.0F, False)
        SMMove(0.125F, mTY, False, False, 0.0F, False)
        SMMove(0.125F, mBY, False, False, 0.0F, False)
        SMMove(0.125F, mFY, False, False, 0.0F, False)
        SMMove(0.125F, mBackY, False, False, 0.0F, False)

        'if no back x or back z, do not show the drill
        If mBackX = 99 Or mBackX = -1 Then
            Me.btnTestBack.Visible = False
            Me.txtBackQty.Visible = False
            Me.Label7.Visible = False
            Me.btnBackDrill.Visible = False
            Me.txtBackDrill.Visible = False
            Me.lblBackRPM.Visible = False
        End If

        'if rhino 9 hide the saw and miter
        If RhinoVersion = RV.v900_2_5 Or RhinoVersion = RV.v900_2 Or RhinoVersion = RV.v900_3 Or RhinoVersion = RV.v950 Or RhinoVersion = RV.v600_1 Or RhinoVersion = RV.v600_2 Or RhinoVersion = RV.v600_3 Then
            Me.Label2.Visible = False
            Me.btnSawOiler.Visible = False
            Me.txtSawOilerQty.Visible = False

            Me.btnStrokeVel.Visible = False
            Me.btnStrokeAcc.Visible = False
            Me.btnAngleVel.Visible = False
            Me.btnAngleAcc.Visible = False
            Me.txtStrokeVel.Visible = False
            Me.txtStrokeAcc.Visible = False
            Me.txtAngleVel.Visible = False
            Me.txtAngleAcc.Visible = False
            Me.btnTestAngle.Visible = False
            Me.txtAngleQty.Visible = False
            Me.Label4.Visible = False
        End If


        'set up the test run information
        Me.tsTestRun.Checked = bTestRun
        ' Restores the switch and count kept by FormClosing. When this assignment changes Checked,
        ' CheckedChanged enables or disables the count box to match.
        Me.txtTestRunQty.Text = iTestRunQty

        'setting up the screens
        Me.txtPusherVel.Text = Vel(mPusher)
        Me.txtPusherAcc.Text = accel(mPusher)

        'set up the drill values
        If bHasDrills Then
            ' The drill boxes show only mTX for XY and mTZ for Z, as the values for each group
            ' that SetTempSettings later writes to all heads.
            Me.txtXYVel.Text = Vel(mTX)
            Me.txtXYAcc.Text = accel(mTX)
            Me.txtZVel.Text = Vel(mTZ)
            Me.txtZAcc.Text = accel(mTZ)

        End If

        'set up the miter/saw values
        If mMiter <> -1 Then
            Me.txtStrokeVel.Text = Vel(mStroke)
            Me.txtStrokeAcc.Text = accel(mStroke)
            Me.txtAngleVel.Text = Vel(mMiter)
            Me.txtAngleAcc.Text = accel(mMiter)

        End If

    End Sub

    Private Sub btnPlunger_Click(sender As Object, e As EventArgs) Handles btnPlunger.Click
        ' Val of the box sets the pass count. A blank or zero box runs no passes, and a fractional
        ' entry becomes a whole Integer bound. Each pass calls SetPlungerOffset and then waits 1.
        For i As Integer = 1 To Val(Me.txtPlungerQty.Text)

            SetPlungerOffset()
            Wait(1.0!)

        Next

    End Sub

    Private Sub tsTestRun_CheckedChanged(sender As Object, e As EventArgs) Handles tsTestRun.CheckedChanged
        ' Keeps the count box editable only while test run is on, matching FormClosing, which
        ' ignores the box when the switch is off.
        If Me.tsTestRun.Checked = True Then
            Me.txtTestRunQty.Enabled = True
        Else
            Me.txtTestRunQty.Enabled = False
        End If

    End Sub

    Private Sub btnOilers_Click(sender As Object, e As EventArgs) Handles btnFabOilers.Click
        ' Each pass opens the top, front and bottom oilers together, plus the back oiler on v1400
        ' only. They stay open for 0.125 and then pause 0.25, so 4 passes wait 4 × 0.375 = 1.5 in
        ' total.
        For i As Integer = 1 To Val(Me.txtFabOilerQty.Text)
            TurnOnOutput(OIL_TOP)
            TurnOnOutput(OIL_FNT)
            TurnOnOutput(OIL_BTM)
            If RhinoVersion = modTPSGlobals.RV.v1400 Then TurnOnOutput(OIL_BACK)
            Wait(0.125)
            TurnOffOutput(OIL_TOP)
            TurnOffOutput(OIL_FNT)
            TurnOffOutput(OIL_BTM)
            If RhinoVersion = modTPSGlobals.RV.v1400 Then TurnOffOutput(OIL_BACK)
            Wait(0.25)

        Next

    End Sub

    Private Sub btnSawOiler_Click(sender As Object, e As EventArgs) Handles btnSawOiler.Click
        ' Each pulse is 0.125 on and 0.875 off, a cycle of 1, so 3 passes wait 3 in total.
        For i As Integer = 1 To Val(Me.txtSawOilerQty.Text)
            TurnOnOutput(OIL_SAW)
            Wait(0.125!)
            TurnOffOutput(OIL_SAW)
            Wait(0.875!)

        Next

    End Sub

    Private Sub btnPusherVel_Click(sender As Object, e As EventArgs) Handles btnPusherVel.Click
        ' Pattern shared by every keypad button below. The box text goes into frmKeypad.sValue
        ' before ShowDialog so the keypad opens with it, and bPassCode False is set for each call.
        ' The modal dialog blocks until it closes, then sValue is copied back. A runtime error
        ' jumps to ErrHandler and is shown through SafelyDisplayError rather than leaving the
        ' click handler.
        On Error GoTo ErrHandler
        frmKeypad.sValue = Me.txtPusherVel.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        ' Whatever the keypad left in sValue replaces the box text. The value reaches the motion
        ' tables only through SetTempSettings.
        Me.txtPusherVel.Text = frmKeypad.sValue
        Exit Sub

ErrHandler:
        ' The error text is shown, and the click ends without updating the box.
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume

    End Sub

    Private Sub btnPusherAcc_Click(sender As Object, e As EventArgs) Handles btnPusherAcc.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = Me.txtPusherAcc.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        Me.txtPusherAcc.Text = frmKeypad.sValue
        Exit Sub

ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume

    End Sub

    Private Sub btnXYVel_Click(sender As Object, e As EventArgs) Handles btnXYVel.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = Me.txtXYVel.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        Me.txtXYVel.Text = frmKeypad.sValue
        Exit Sub

ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume

    End Sub

    Private Sub btnXYAcc_Click(sender As Object, e As EventArgs) Handles btnXYAcc.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = Me.txtXYAcc.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        Me.txtXYAcc.Text = frmKeypad.sValue
        Exit Sub

ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume

    End Sub

    Private Sub btnZVel_Click(sender As Object, e As EventArgs) Handles btnZVel.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = Me.txtZVel.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        Me.txtZVel.Text = frmKeypad.sValue
        Exit Sub

ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume

    End Sub

    Private Sub btnZAcc_Click(sender As Object, e As EventArgs) Handles btnZAcc.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = Me.txtZAcc.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        Me.txtZAcc.Text = frmKeypad.sValue
        Exit Sub

ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume

    End Sub

    Private Sub btnStrokeVel_Click(sender As Object, e As EventArgs) Handles btnStrokeVel.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = Me.txtStrokeVel.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        Me.txtStrokeVel.Text = frmKeypad.sValue
        Exit Sub

ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume

    End Sub

    Private Sub btnStrokeAcc_Click(sender As Object, e As EventArgs) Handles btnStrokeAcc.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = Me.txtStrokeAcc.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        Me.txtStrokeAcc.Text = frmKeypad.sValue
        Exit Sub

ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume

    End Sub

    Private Sub btnAngleVel_Click(sender As Object, e As EventArgs) Handles btnAngleVel.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = Me.txtAngleVel.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        Me.txtAngleVel.Text = frmKeypad.sValue
        Exit Sub

ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume

    End Sub

    Private Sub btnAngleAcc_Click(sender As Object, e As EventArgs) Handles btnAngleAcc.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = Me.txtAngleAcc.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        Me.txtAngleAcc.Text = frmKeypad.sValue
        Exit Sub

ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume

    End Sub

    ''' <summary>
    ''' Starts from Load_Defaults, so only boxes holding a nonzero value replace a default. A blank
    ''' or zero box leaves that axis at its default, and so do the drill boxes on a machine without
    ''' drills, which Load leaves unfilled.
    ''' </summary>
    Private Sub SetTempSettings()
        'they want to save settings
        Load_Defaults()

        ' Example: a box reading "12" sets Vel(mPusher) to 12, while "" or "0" gives Val 0 and the
        ' default from Load_Defaults stays.
        If Val(Me.txtPusherVel.Text) <> 0 Then Vel(mPusher) = Val(Me.txtPusherVel.Text)
        If Val(Me.txtPusherAcc.Text) <> 0 Then accel(mPusher) = Val(Me.txtPusherAcc.Text)

        ' One XY velocity is written to the X axes of all three heads (mTX, mFX, mBX). It reaches
        ' the Y axes only when mTY is not -1, and the back axes only when mBackX is not -1, with
        ' mBackY checked only inside that test.
        If bHasDrills And Val(Me.txtXYVel.Text) <> 0 Then
            Vel(mTX) = Val(Me.txtXYVel.Text)
            Vel(mFX) = Val(Me.txtXYVel.Text)
            Vel(mBX) = Val(Me.txtXYVel.Text)
            If mTY <> -1 Then
                Vel(mTY) = Val(Me.txtXYVel.Text)
                Vel(mFY) = Val(Me.txtXYVel.Text)
                Vel(mBY) = Val(Me.txtXYVel.Text)
            End If
            If mBackX <> -1 Then
                Vel(mBackX) = Val(Me.txtXYVel.Text)
                If mBackY <> -1 Then
                    Vel(mBackY) = Val(Me.txtXYVel.Text)
                End If
            End If
        End If

        ' Acceleration uses the same axis grouping and -1 checks as the XY velocity block above.
        If bHasDrills And Val(Me.txtXYAcc.Text) <> 0 Then
            accel(mTX) = Val(Me.txtXYAcc.Text)
            accel(mFX) = Val(Me.txtXYAcc.Text)
            accel(mBX) = Val(Me.txtXYAcc.Text)
            If mTY <> -1 Then
                accel(mTY) = Val(Me.txtXYAcc.Text)
                accel(mFY) = Val(Me.txtXYAcc.Text)
                accel(mBY) = Val(Me.txtXYAcc.Text)
            End If
            If mBackX <> -1 Then
                accel(mBackX) = Val(Me.txtXYAcc.Text)
                If mBackY <> -1 Then
                    accel(mBackY) = Val(Me.txtXYAcc.Text)
                End If
            End If
        End If

        ' The Z value goes to the three Z axes, and to mBackZ only when mBackZ is not -1. This
        ' does not depend on mBackX.
        If bHasDrills And Val(Me.txtZVel.Text) <> 0 Then
            Vel(mTZ) = Val(Me.txtZVel.Text)
            Vel(mFZ) = Val(Me.txtZVel.Text)
            Vel(mBZ) = Val(Me.txtZVel.Text)
            If mBackZ <> -1 Then
                Vel(mBackZ) = Val(Me.txtZVel.Text)
            End If
        End If

        If bHasDrills And Val(Me.txtZAcc.Text) <> 0 Then
            accel(mTZ) = Val(Me.txtZAcc.Text)
            accel(mFZ) = Val(Me.txtZAcc.Text)
            accel(mBZ) = Val(Me.txtZAcc.Text)
            If mBackZ <> -1 Then
                accel(mBackZ) = Val(Me.txtZAcc.Text)
            End If
        End If

        ' The stroke and angle values are gated together by mMiter, and each box is still skipped
        ' when its value is zero.
        If mMiter <> -1 Then
            If Val(Me.txtStrokeVel.Text) <> 0 Then Vel(mStroke) = Val(Me.txtStrokeVel.Text)
            If Val(Me.txtStrokeAcc.Text) <> 0 Then accel(mStroke) = Val(Me.txtStrokeAcc.Text)
            If Val(Me.txtAngleVel.Text) <> 0 Then Vel(mMiter) = Val(Me.txtAngleVel.Text)
            If Val(Me.txtAngleAcc.Text) <> 0 Then accel(mMiter) = Val(Me.txtAngleAcc.Text)
        End If

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' All four drill speeds are polled on every tick, including the back drill even when its
        ' controls are hidden. The reading is shown as text as returned.
        Me.lblTopRPM.Text = YasReadVelocity(DRILL_TOP)
        Me.lblFrontRPM.Text = YasReadVelocity(DRILL_FNT)
        Me.lblBottomRPM.Text = YasReadVelocity(DRILL_BTM)
        Me.lblBackRPM.Text = YasReadVelocity(DRILL_BACK)

    End Sub

    Private Sub btnTopDrill_Click(sender As Object, e As EventArgs) Handles btnTopDrill.Click
        ' A reading above 1 counts as running, so the click stops drill 1. At 1 or below, the
        ' click starts it at the speed typed in txtTopDrill. Example: a reading of 0 with box
        ' "3000" calls Drill_ON(1, 3000).
        If YasReadVelocity(DRILL_TOP) > 1 Then
            Drill_OFF(1)
        Else
            Drill_ON(1, Val(Me.txtTopDrill.Text))
        End If

    End Sub

    Private Sub btnFrontDrill_Click(sender As Object, e As EventArgs) Handles btnFrontDrill.Click
        ' Same toggle for drill 2, using the front reading and box.
        If YasReadVelocity(DRILL_FNT) > 1 Then
            Drill_OFF(2)
        Else
            Drill_ON(2, Val(Me.txtFrontDrill.Text))
        End If

    End Sub

    Private Sub btnBottomDrill_Click(sender As Object, e As EventArgs) Handles btnBottomDrill.Click
        ' Same toggle for drill 3, using the bottom reading and box.
        If YasReadVelocity(DRILL_BTM) > 1 Then
            Drill_OFF(3)
        Else
            Drill_ON(3, Val(Me.txtBottomDrill.Text))
        End If

    End Sub

    Private Sub btnBackDrill_Click(sender As Object, e As EventArgs) Handles btnBackDrill.Click
        ' Same toggle for drill 4. Its button is hidden when mBackX is 99 or -1.
        If YasReadVelocity(DRILL_BACK) > 1 Then
            Drill_OFF(4)
        Else
            Drill_ON(4, Val(Me.txtBackDrill.Text))
        End If

    End Sub

    Private Sub btnTopOiler_Click(sender As Object, e As EventArgs) Handles btnTopOiler.Click
        ' Single-oiler passes use the same 0.125 on and 0.25 off timing as the combined oiler
        ' button.
        For i As Integer = 1 To Val(Me.txtTopOilerQty.Text)
            TurnOnOutput(OIL_TOP)
            Wait(0.125)
            TurnOffOutput(OIL_TOP)
            Wait(0.25)

        Next

    End Sub

    Private Sub btnFrontOiler_Click(sender As Object, e As EventArgs) Handles btnFrontOiler.Click
        For i As Integer = 1 To Val(Me.txtFrontOilerQty.Text)
            TurnOnOutput(OIL_FNT)
            Wait(0.125)
            TurnOffOutput(OIL_FNT)
            Wait(0.25)

        Next

    End Sub

    Private Sub btnBottomOiler_Click(sender As Object, e As EventArgs) Handles btnBottomOiler.Click
        For i As Integer = 1 To Val(Me.txtBottomOilerQty.Text)
            TurnOnOutput(OIL_BTM)
            Wait(0.125)
            TurnOffOutput(OIL_BTM)
            Wait(0.25)

        Next

    End Sub

    Private Sub btnBackOiler_Click(sender As Object, e As EventArgs) Handles btnBackOiler.Click
        For i As Integer = 1 To Val(Me.txtBackOilerQty.Text)
            TurnOnOutput(OIL_BACK)
            Wait(0.125)
            TurnOffOutput(OIL_BACK)
            Wait(0.25)

        Next

    End Sub

    Private Sub btnTestConveyor_Click(sender As Object, e As EventArgs) Handles btnTestConveyor.Click
        ' Each pass holds the conveyor lift output on for 2 and off for 2, so each pass waits 4 in
        ' total.
        For i As Integer = 1 To Val(Me.txtConveyorQty.Text)
            TurnOnOutput(CONV_LIFT)
            Wait(2)
            TurnOffOutput(CONV_LIFT)
            Wait(2)

        Next

    End Sub

    Private Sub btnTestHClamps_Click(sender As Object, e As EventArgs) Handles btnTestHClamps.Click
        ' Each pass clamps for 0.5 and releases for 0.5, so each count waits 1 in total.
        For i As Integer = 1 To Val(Me.txtHClampsQty.Text)
            HorizontalClampsOn()
            Wait(0.5)
            HorizontalClampsOff()
            Wait(0.5)

        Next

    End Sub

    Private Sub btnTestVClamps_Click(sender As Object, e As EventArgs) Handles btnTestVClamps.Click
        ' The vertical clamps follow the same 0.5 on, 0.5 off cycle as the horizontal ones.
        For i As Integer = 1 To Val(Me.txtVClampQty.Text)
            VerticalClampsOn()
            Wait(0.5)
            VerticalClampsOff()
            Wait(0.5)

        Next

    End Sub


End Class
