' Exercises machine axes and the saw through four button handlers, each repeating a motion cycle
' as many times as its quantity text box asks. Each handler runs in the same order: show a wait
' cursor on frmMain and disable the form, confirm the named motor group is homed with
' CheckForHomedMotors, call SetTempSettings, mark the button red with "TESTING...", then issue
' moves through SMMove. After each checked move, Stop_Button(0) is polled first and the shared
' SystemHalt flag second, and either one ends the run early. A halt also clears SystemHalt. Normal
' completion, early exits and the PROC_ERR handler all restore the button caption and color,
' re-enable the form and reset frmMain's cursor.
Partial Public Class frmTesting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Parks twelve axes near their low end, then cycles mPusher between its two limits and finally
    ''' parks it at Backup.
    ''' </summary>
    Private Sub btnTestPusher_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTestPusher.Click
        Dim iCount As Integer

        ' Any runtime error jumps to PROC_ERR, which restores the UI and reports Err.Description.
        On Error GoTo PROC_ERR

        ' The wait cursor is set on frmMain, not on this form, so each exit resets frmMain.Cursor
        ' to match.
        frmMain.Cursor = Cursors.WaitCursor
        ' The form stays disabled for the whole run so no second test can start; each normal,
        ' stopped or halted exit re-enables it.
        Enabled = False

        ' The home check fails before the caption or settings are touched, so only Enabled and the
        ' cursor need restoring on this exit.
        If Not modFabFunctions.CheckForHomedMotors("PUSHER") Then
            OPTMSG("UNABLE TO HOME ALL MOTORS", False)
            Enabled = True
            frmMain.Cursor = Cursors.Default
            Exit Sub
        End If

        ' SetTempSettings is called once per run, after the home check passes and before the first
        ' move.
        SetTempSettings()

        ' The red "TESTING..." caption marks a run in progress. Every later exit writes back "TEST
        ' PUSHER" on DimGray.
        btnTestPusher.Text = "TESTING..."
        btnTestPusher.BackColor = Color.Red

        ' Twelve axes go to 0.125 in a fixed order: BZ and TZ first, then the four X axes, then FZ
        ' and BackZ, then the four Y axes. None of these moves is followed by a stop or halt
        ' check. The first check comes after the first pusher move.
        SMMove(0.125, mBZ, False, False, 0, False)
        SMMove(0.125, mTZ, False, False, 0, False)

        SMMove(0.125, mFX, False, False, 0, False)
        SMMove(0.125, mBackX, False, False, 0, False)
        SMMove(0.125, mTX, False, False, 0, False)
        SMMove(0.125, mBX, False, False, 0, False)

        SMMove(0.125, mFZ, False, False, 0, False)
        SMMove(0.125, mBackZ, False, False, 0, False)

        SMMove(0.125, mTY, False, False, 0, False)
        SMMove(0.125, mBY, False, False, 0, False)
        SMMove(0.125, mFY, False, False, 0, False)
        SMMove(0.125, mBackY, False, False, 0, False)

        ' The count comes from Val applied to NullCheckNum(text, 0). Non-numeric text makes Val
        ' return 0, and "3x" reads as 3. The Double is converted to the Integer loop bound with
        ' banker's rounding, so "2.5" runs 2 cycles and "3.5" runs 4. A bound of 0 or less skips
        ' the loop.
        For iCount = 1 To Val(NullCheckNum(txtPusherQty.Text, 0))
            ' The 0.125 offset keeps the pusher an eighth inside each limit. With MinDim 0 and
            ' MaxDim 100 it would travel between 0.125 and 99.875.
            SMMove(MinDim(mPusher) + 0.125, mPusher, False, False, 0, False)
            ' Stop_Button(0) is tested before SystemHalt, so if both are set the stop branch wins
            ' and SystemHalt is left set.
            If Stop_Button(0) = True Then             'stop button
                Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestPusher.Text = "TEST PUSHER"
                btnTestPusher.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt = True Then
                ' Clearing the flag here keeps this halt from also ending the next test at its
                ' first check.
                SystemHalt = False
                Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestPusher.Text = "TEST PUSHER"
                btnTestPusher.BackColor = Color.DimGray
                Exit Sub
            End If
            ' The return stroke to the high end completes one cycle. The next iteration starts
            ' again from the low end.
            SMMove(MaxDim(mPusher) - 0.125, mPusher, False, False, 0, False)
            If Stop_Button(0) = True Then             'stop button
                Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestPusher.Text = "TEST PUSHER"
                btnTestPusher.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt = True Then
                SystemHalt = False
                Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestPusher.Text = "TEST PUSHER"
                btnTestPusher.BackColor = Color.DimGray
                Exit Sub
            End If
        Next iCount

        ' After the cycles the pusher parks at Backup, the same position the stroke and top tests
        ' move it to before they begin.
        SMMove(Backup, mPusher, False, False, 0, False)
        If Stop_Button(0) = True Then             'stop button
            Enabled = True
            frmMain.Cursor = Cursors.Default
            btnTestPusher.Text = "TEST PUSHER"
            btnTestPusher.BackColor = Color.DimGray
            Exit Sub
        ElseIf SystemHalt = True Then
            SystemHalt = False
            Enabled = True
            frmMain.Cursor = Cursors.Default
            btnTestPusher.Text = "TEST PUSHER"
            btnTestPusher.BackColor = Color.DimGray
            Exit Sub
        End If

        btnTestPusher.Text = "TEST PUSHER"
        btnTestPusher.BackColor = Color.DimGray

        Enabled = True
        frmMain.Cursor = Cursors.Default

        Exit Sub

' Resume Next returns to the statement after the one that raised the error, so execution carries
' on from there once the message is shown.
PROC_ERR:
        btnTestPusher.Text = "TEST PUSHER"
        btnTestPusher.BackColor = Color.DimGray

        Enabled = True
        frmMain.Cursor = Cursors.Default

        SafelyDisplayError(Err.Description, "")
        Resume Next

    End Sub

    ''' <summary>
    ''' Clamps the saw and strokes it the requested number of times. A miter machine drives the
    ''' mStroke axis; otherwise the SAW_EXTEND output is switched and position sensors are polled.
    ''' </summary>
    Private Sub btnTestStroke_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestStroke.Click
        Dim iCount As Integer

        On Error GoTo PROC_ERR

        frmMain.Cursor = Cursors.WaitCursor
        Enabled = False

        ' This test and the angle test both check the "SAW" motor group.
        If Not modFabFunctions.CheckForHomedMotors("SAW") Then
            OPTMSG("UNABLE TO HOME ALL MOTORS", False)
            Enabled = True
            frmMain.Cursor = Cursors.Default
            Exit Sub
        End If

        SetTempSettings()

        btnTestStroke.Text = "TESTING..."
        btnTestStroke.BackColor = Color.Red

        ' The pusher backs off to Backup and the saw clamp engages before any stroke. The stop
        ' check covers both steps together.
        SMMove(Backup, mPusher, False, False, 0, False)
        ClampSawON()
        If Stop_Button(0) = True Then             'stop button
            Enabled = True
            frmMain.Cursor = Cursors.Default
            btnTestStroke.Text = "TEST STROKE"
            btnTestStroke.BackColor = Color.DimGray
            Exit Sub
        ElseIf SystemHalt = True Then
            SystemHalt = False
            Enabled = True
            frmMain.Cursor = Cursors.Default
            btnTestStroke.Text = "TEST STROKE"
            btnTestStroke.BackColor = Color.DimGray
            Exit Sub
        End If

        ' bHasMiter chooses between a servo-driven stroke and an on/off output with sensor
        ' feedback. The loop count is parsed the same way in both branches.
        If bHasMiter Then
            For iCount = 1 To Val(NullCheckNum(txtStrokeQty.Text, 0))
                ' This cycle starts at the high limit and returns to the low one, the reverse of
                ' the pusher test's order. Both ends keep the 0.125 margin.
                SMMove(MaxDim(mStroke) - 0.125, mStroke, False, False, 0, False)
                If Stop_Button(0) = True Then             'stop button
                    Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestStroke.Text = "TEST STROKE"
                    btnTestStroke.BackColor = Color.DimGray
                    Exit Sub
                ElseIf SystemHalt = True Then
                    SystemHalt = False
                    Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestStroke.Text = "TEST STROKE"
                    btnTestStroke.BackColor = Color.DimGray
                    Exit Sub
                End If
                SMMove(MinDim(mStroke) + 0.125, mStroke, False, False, 0, False)
                If Stop_Button(0) = True Then             'stop button
                    Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestStroke.Text = "TEST STROKE"
                    btnTestStroke.BackColor = Color.DimGray
                    Exit Sub
                ElseIf SystemHalt = True Then
                    SystemHalt = False
                    Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestStroke.Text = "TEST STROKE"
                    btnTestStroke.BackColor = Color.DimGray
                    Exit Sub
                End If
            Next iCount
        Else
            For iCount = 1 To Val(NullCheckNum(txtStrokeQty.Text, 0))
                ' Turning the output on starts the extend. Completion is known only from the
                ' SAW_IS_HIGH sensor, not from a timed wait.
                TurnOnOutput(SAW_EXTEND)
                ' The loop spins until the high sensor reports, or until a stop or halt ends the
                ' whole handler.
                While Not SAW_IS_HIGH()
                    If Stop_Button(0) = True Then         'stop button
                        Enabled = True
                        frmMain.Cursor = Cursors.Default
                        btnTestStroke.Text = "TEST STROKE"
                        btnTestStroke.BackColor = Color.DimGray
                        Exit Sub
                    ElseIf SystemHalt = True Then
                        SystemHalt = False
                        Enabled = True
                        frmMain.Cursor = Cursors.Default
                        btnTestStroke.Text = "TEST STROKE"
                        btnTestStroke.BackColor = Color.DimGray
                        Exit Sub
                    End If
                End While
                ' The saw is held at the top for Wait(1) before the output is released.
                Wait(1)
                ' Releasing SAW_EXTEND is what makes the saw travel down, and the next loop waits
                ' for SAW_IS_DOWN to confirm it.
                TurnOffOutput(SAW_EXTEND)
                While Not SAW_IS_DOWN()
                    If Stop_Button(0) = True Then         'stop button
                        Enabled = True
                        frmMain.Cursor = Cursors.Default
                        btnTestStroke.Text = "TEST STROKE"
                        btnTestStroke.BackColor = Color.DimGray
                        Exit Sub
                    ElseIf SystemHalt = True Then
                        SystemHalt = False
                        Enabled = True
                        frmMain.Cursor = Cursors.Default
                        btnTestStroke.Text = "TEST STROKE"
                        btnTestStroke.BackColor = Color.DimGray
                        Exit Sub
                    End If
                End While
                ' A second pause at the bottom separates this cycle from the next extend.
                Wait(1)
            Next iCount
        End If

        ' The clamp is released only here, after all cycles complete. The stop, halt and error
        ' paths above leave the method before this call.
        ClampSawOff()

        btnTestStroke.Text = "TEST STROKE"
        btnTestStroke.BackColor = Color.DimGray

        Enabled = True
        frmMain.Cursor = Cursors.Default

        Exit Sub

PROC_ERR:
        btnTestStroke.Text = "TEST STROKE"
        btnTestStroke.BackColor = Color.DimGray

        Enabled = True
        frmMain.Cursor = Cursors.Default

        SafelyDisplayError(Err.Description, "")
        Resume Next

    End Sub

    ''' <summary>
    ''' Moves mStroke to 0.125, then swings mMiter between 45 and 135 for each cycle, and finishes
    ''' at 90. With a quantity of 2, the miter visits 45, 135, 45, 135, then 90.
    ''' </summary>
    Private Sub btnTestAngle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestAngle.Click
        Dim iCount As Integer

        On Error GoTo PROC_ERR

        frmMain.Cursor = Cursors.WaitCursor
        Enabled = False

        If Not modFabFunctions.CheckForHomedMotors("SAW") Then
            OPTMSG("UNABLE TO HOME ALL MOTORS", False)
            Enabled = True
            frmMain.Cursor = Cursors.Default
            Exit Sub
        End If

        SetTempSettings()

        btnTestAngle.Text = "TESTING..."
        btnTestAngle.BackColor = Color.Red

        ' Unlike the stroke test, the stroke axis is moved here whether or not bHasMiter is set.
        SMMove(0.125, mStroke, False, False, 0, False)
        If Stop_Button(0) = True Then             'stop button
            Enabled = True
            frmMain.Cursor = Cursors.Default
            btnTestAngle.Text = "TEST ANGLE"
            btnTestAngle.BackColor = Color.DimGray
            Exit Sub
        ElseIf SystemHalt = True Then
            SystemHalt = False
            Enabled = True
            frmMain.Cursor = Cursors.Default
            btnTestAngle.Text = "TEST ANGLE"
            btnTestAngle.BackColor = Color.DimGray
            Exit Sub
        End If


        For iCount = 1 To Val(NullCheckNum(txtAngleQty.Text, 0))
            ' 45 and 135 sit symmetrically 45 on either side of the 90 rest position.
            SMMove(45, mMiter, False, False, 0, False)
            If Stop_Button(0) = True Then         'stop button
                Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAngle.Text = "TEST ANGLE"
                btnTestAngle.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt = True Then
                SystemHalt = False
                Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAngle.Text = "TEST ANGLE"
                btnTestAngle.BackColor = Color.DimGray
                Exit Sub
            End If
            SMMove(135, mMiter, False, False, 0, False)
            If Stop_Button(0) = True Then         'stop button
                Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAngle.Text = "TEST ANGLE"
                btnTestAngle.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt = True Then
                SystemHalt = False
                Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAngle.Text = "TEST ANGLE"
                btnTestAngle.BackColor = Color.DimGray
                Exit Sub
            End If
        Next iCount

        ' Ending at 90, midway between the two test angles, leaves the miter centered whatever the
        ' cycle count was.
        SMMove(90, mMiter, False, False, 0, False)
        If Stop_Button(0) = True Then             'stop button
            Enabled = True
            frmMain.Cursor = Cursors.Default
            btnTestAngle.Text = "TEST ANGLE"
            btnTestAngle.BackColor = Color.DimGray
            Exit Sub
        ElseIf SystemHalt = True Then
            SystemHalt = False
            Enabled = True
            frmMain.Cursor = Cursors.Default
            btnTestAngle.Text = "TEST ANGLE"
            btnTestAngle.BackColor = Color.DimGray
            Exit Sub
        End If

        btnTestAngle.Text = "TEST ANGLE"
        btnTestAngle.BackColor = Color.DimGray

        Enabled = True
        frmMain.Cursor = Cursors.Default

        Exit Sub

PROC_ERR:
        btnTestAngle.Text = "TEST ANGLE"
        btnTestAngle.BackColor = Color.DimGray

        Enabled = True
        frmMain.Cursor = Cursors.Default

        SafelyDisplayError(Err.Description, "")
        Resume Next

    End Sub

    ''' <summary>
    ''' Backs the pusher off, parks the same twelve axes as the pusher test, then in each cycle
    ''' sweeps TX, optionally TY, centers TX and sweeps TZ.
    ''' </summary>
    Private Sub btnTestTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestTop.Click
        Dim iCount As Integer

        On Error GoTo PROC_ERR

        frmMain.Cursor = Cursors.WaitCursor
        Enabled = False

        ' "TOP" selects the motor group checked here, which differs from the "PUSHER" and "SAW"
        ' groups used above.
        If Not modFabFunctions.CheckForHomedMotors("TOP") Then
            OPTMSG("UNABLE TO HOME ALL MOTORS", False)
            Enabled = True
            frmMain.Cursor = Cursors.Default
            Exit Sub
        End If

        SetTempSettings()
        btnTestTop.Text = "TESTING..."
        btnTestTop.BackColor = Color.Red

        ' The pusher is moved to Backup first and checked for stop or halt before the other axes
        ' move.
        SMMove(Backup, mPusher, False, False, 0, False)
        If Stop_Button(0) = True Then             'stop button
            Enabled = True
            frmMain.Cursor = Cursors.Default
            btnTestTop.Text = "TEST TOP"
            btnTestTop.BackColor = Color.DimGray
            Exit Sub
        ElseIf SystemHalt = True Then
            SystemHalt = False
            Enabled = True
            frmMain.Cursor = Cursors.Default
            btnTestTop.Text = "TEST TOP"
            btnTestTop.BackColor = Color.DimGray
            Exit Sub
        End If

        ' This is the same twelve-axis order as the pusher test, again with no stop or halt checks
        ' between moves.
        SMMove(0.125, mBZ, False, False, 0, False)
        SMMove(0.125, mTZ, False, False, 0, False)

        SMMove(0.125, mFX, False, False, 0, False)
        SMMove(0.125, mBackX, False, False, 0, False)
        SMMove(0.125, mTX, False, False, 0, False)
        SMMove(0.125, mBX, False, False, 0, False)

        SMMove(0.125, mFZ, False, False, 0, False)
        SMMove(0.125, mBackZ, False, False, 0, False)

        SMMove(0.125, mTY, False, False, 0, False)
        SMMove(0.125, mBY, False, False, 0, False)
        SMMove(0.125, mFY, False, False, 0, False)
        SMMove(0.125, mBackY, False, False, 0, False)

        For iCount = 1 To Val(NullCheckNum(txtTopQty.Text, 0))

            ' TX travels high then low within the 0.125 margins, ending near its low limit before
            ' TY is exercised.
            SMMove(MaxDim(mTX) - 0.125, mTX, False, False, 0, False)
            If Stop_Button(0) = True Then         'stop button
                Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestTop.Text = "TEST TOP"
                btnTestTop.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt = True Then
                SystemHalt = False
                Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestTop.Text = "TEST TOP"
                btnTestTop.BackColor = Color.DimGray
                Exit Sub
            End If
            SMMove(MinDim(mTX) + 0.125, mTX, False, False, 0, False)
            If Stop_Button(0) = True Then         'stop button
                Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestTop.Text = "TEST TOP"
                btnTestTop.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt = True Then
                SystemHalt = False
                Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestTop.Text = "TEST TOP"
                btnTestTop.BackColor = Color.DimGray
                Exit Sub
            End If

            ' A value of -1 in mTY skips both TY moves, and the cycle continues with TX.
            If mTY <> -1 Then
                SMMove(MaxDim(mTY) - 0.125, mTY, False, False, 0, False)
                If Stop_Button(0) = True Then     'stop button
                    Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestTop.Text = "TEST TOP"
                    btnTestTop.BackColor = Color.DimGray
                    Exit Sub
                ElseIf SystemHalt = True Then
                    SystemHalt = False
                    Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestTop.Text = "TEST TOP"
                    btnTestTop.BackColor = Color.DimGray
                    Exit Sub
                End If
                ' TY ends near its low limit, 0.125 above MinDim, and stays there for the rest of
                ' the cycle.
                SMMove(MinDim(mTY) + 0.125, mTY, False, False, 0, False)
                If Stop_Button(0) = True Then     'stop button
                    Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestTop.Text = "TEST TOP"
                    btnTestTop.BackColor = Color.DimGray
                    Exit Sub
                ElseIf SystemHalt = True Then
                    SystemHalt = False
                    Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestTop.Text = "TEST TOP"
                    btnTestTop.BackColor = Color.DimGray
                    Exit Sub
                End If
            End If

            ' TX moves to half of MaxDim. This is the travel midpoint only when MinDim is 0. With
            ' MaxDim 60 the target is 30, whatever the minimum.
            SMMove(MaxDim(mTX) / 2, mTX, False, False, 0, False)
            If Stop_Button(0) = True Then         'stop button
                Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestTop.Text = "TEST TOP"
                btnTestTop.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt = True Then
                SystemHalt = False
                Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestTop.Text = "TEST TOP"
                btnTestTop.BackColor = Color.DimGray
                Exit Sub
            End If

            ' TZ is swept high then low only after TX has reached that half position.
            SMMove(MaxDim(mTZ) - 0.125, mTZ, False, False, 0, False)
            If Stop_Button(0) = True Then         'stop button
                Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestTop.Text = "TEST TOP"
                btnTestTop.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt = True Then
                SystemHalt = False
                Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestTop.Text = "TEST TOP"
                btnTestTop.BackColor = Color.DimGray
                Exit Sub
            End If
            SMMove(MinDim(mTZ) + 0.125, mTZ, False, False, 0, False)
            If Stop_Button(0) = True Then         'stop button
                Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestTop.Text = "TEST TOP"
                btnTestTop.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt = True Then
                SystemHalt = False
                Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestTop.Text = "TEST TOP"
                btnTestTop.BackColor = Color.DimGray
                Exit Sub
            End If

        Next iCount

        btnTestTop.Text = "TEST TOP"
        btnTestTop.BackColor = Color.DimGray

        Enabled = True
        frmMain.Cursor = Cursors.Default

        Exit Sub

' As in the other handlers, the error path restores the button and form, then resumes after the
' statement that failed.
PROC_ERR:
        btnTestTop.Text = "TEST TOP"
        btnTestTop.BackColor = Color.DimGray

        Enabled = True
        frmMain.Cursor = Cursors.Default

        SafelyDisplayError(Err.Description, "")
        Resume Next

    End Sub

End Class
