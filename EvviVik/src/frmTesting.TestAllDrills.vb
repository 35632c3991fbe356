' Runs a repeated motion exercise over the drill axes and shows its progress on the button while
' the form is locked. The handler first checks that the named motors are homed, applies
' SetTempSettings, and backs mPusher off. It then parks twelve axes at 0.125 and runs the number
' of passes entered in txtDrillsQty. Each pass sweeps each present axis to 0.125 inside its MaxDim
' and MinDim values, sometimes paired with its mate through SMDualMove. After every move,
' Stop_Button(0) and the shared SystemHalt flag are checked, and a raised one ends the run. Every
' exit, including the error handler, puts back the button text and colour, the form's enabled
' state and frmMain's cursor.
Imports C1.Win.C1FlexGrid
Partial Public Class frmTesting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Drives the whole test from one click and returns only when all passes finish, a stop or halt
    ''' is seen, or a runtime error occurs.
    ''' </summary>
    Private Sub btnTestAllDrills_Click(sender As Object, e As EventArgs) Handles btnTestAllDrills.Click
        ' Any runtime error in the handler jumps to Err_hand, which restores the UI before it
        ' reports the error, so a failing motion call cannot leave the form disabled.
        On Error GoTo Err_hand

        frmMain.Cursor = Cursors.WaitCursor
        ' Disabling the form blocks a second click while the test runs, and each exit path below
        ' turns it back on.
        Me.Enabled = False

        Dim c As Integer
        Dim m As String
        ' Homing is confirmed before any motion is commanded. On failure, only the form and cursor
        ' need restoring, because the button text and colour have not been changed yet.
        If CheckForHomedMotors("TOP, FRONT, BOTTOM, BACK") = False Then
            m = "UNABLE TO HOME ALL MOTORS"
            ' The message goes through TPSUTIL.OPTMSG, and the handler then leaves without calling
            ' SetTempSettings or moving anything.
            TPSUTIL.OPTMSG(m, False)
            Me.Enabled = True
            frmMain.Cursor = Cursors.Default
            Exit Sub
        End If

        ' SetTempSettings is applied only after the homing check passes and before the first
        ' motion command.
        SetTempSettings()

        ' Red "TESTING..." marks a run in progress. Every later exit sets the text back to "TEST
        ' ALL DRILLS" and the colour back to DimGray.
        btnTestAllDrills.Text = "TESTING..."
        btnTestAllDrills.BackColor = Color.Red

        ' mPusher goes to Backup before any drill axis moves. The stop and halt check right after
        ' it lets the operator abort before the drill sweeps begin.
        SMMove(Backup, mPusher, False, False, 0, False)
        If Stop_Button(0) = True Then
            Me.Enabled = True
            frmMain.Cursor = Cursors.Default
            btnTestAllDrills.Text = "TEST ALL DRILLS"
            btnTestAllDrills.BackColor = Color.DimGray
            Exit Sub
        ElseIf SystemHalt = True Then
            SystemHalt = False
            Me.Enabled = True
            frmMain.Cursor = Cursors.Default
            btnTestAllDrills.Text = "TEST ALL DRILLS"
            btnTestAllDrills.BackColor = Color.DimGray
            Exit Sub
        End If

        ' Twelve axes are parked at 0.125 in turn, with no stop or halt check between these calls.
        ' The first check comes after the first dual move inside the loop.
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

        ' The pass count is the text of txtDrillsQty passed through NullCheckNum with default 0,
        ' then through Val. Text that gives 0 or less skips the loop and goes straight to the
        ' normal UI restore. The upper bound is evaluated once, before the first pass.
        For c = 1 To Val(NullCheckNum(txtDrillsQty.Text, 0))

            ' Top and bottom X travel together to 0.125 short of their own MaxDim values. For
            ' example, a MaxDim of 24 for mTX gives a target of 23.875.
            SMDualMove(mTX, MaxDim(mTX) - 0.125, mBX, MaxDim(mBX) - 0.125, False)
            If Stop_Button(0) = True Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAllDrills.Text = "TEST ALL DRILLS"
                btnTestAllDrills.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt = True Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAllDrills.Text = "TEST ALL DRILLS"
                btnTestAllDrills.BackColor = Color.DimGray
                Exit Sub
            End If

            ' The return sweep sends both X axes to 0.125 above their MinDim values. A MinDim of 0
            ' gives 0.125, the same spot the parking moves used.
            SMDualMove(mTX, MinDim(mTX) + 0.125, mBX, MinDim(mBX) + 0.125, False)
            If Stop_Button(0) = True Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAllDrills.Text = "TEST ALL DRILLS"
                btnTestAllDrills.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt = True Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAllDrills.Text = "TEST ALL DRILLS"
                btnTestAllDrills.BackColor = Color.DimGray
                Exit Sub
            End If

            ' The top/bottom Y sweep runs only when mTY is not -1. Only mTY is tested, yet mBY is
            ' moved alongside it in the same dual calls.
            If mTY <> -1 Then
                ' Both Y axes go to 0.125 under MaxDim, as the X pair did, and the stop and halt
                ' check follows before the return move.
                SMDualMove(mTY, MaxDim(mTY) - 0.125, mBY, MaxDim(mBY) - 0.125, False)
                If Stop_Button(0) = True Then
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestAllDrills.Text = "TEST ALL DRILLS"
                    btnTestAllDrills.BackColor = Color.DimGray
                    Exit Sub
                ElseIf SystemHalt = True Then
                    SystemHalt = False
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestAllDrills.Text = "TEST ALL DRILLS"
                    btnTestAllDrills.BackColor = Color.DimGray
                    Exit Sub
                End If

                ' This returns both Y axes to 0.125 above MinDim, ending the Y sweep before the
                ' top axes are worked one at a time.
                SMDualMove(mTY, MinDim(mTY) + 0.125, mBY, MinDim(mBY) + 0.125, False)
                If Stop_Button(0) = True Then
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestAllDrills.Text = "TEST ALL DRILLS"
                    btnTestAllDrills.BackColor = Color.DimGray
                    Exit Sub
                ElseIf SystemHalt = True Then
                    SystemHalt = False
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestAllDrills.Text = "TEST ALL DRILLS"
                    btnTestAllDrills.BackColor = Color.DimGray
                    Exit Sub
                End If
            End If


            ' mTX is moved to half its MaxDim value, not to the average of MinDim and MaxDim. A
            ' MaxDim of 20 gives 10 whatever MinDim is, and this position is held while mTZ
            ' sweeps.
            SMMove(MaxDim(mTX) / 2, mTX, False, False, 0, False)
            If Stop_Button(0) = True Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAllDrills.Text = "TEST ALL DRILLS"
                btnTestAllDrills.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt = True Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAllDrills.Text = "TEST ALL DRILLS"
                btnTestAllDrills.BackColor = Color.DimGray
                Exit Sub
            End If

            ' mTZ travels alone from 0.125 under its MaxDim down to 0.125 above its MinDim, with a
            ' check after each end.
            SMMove(MaxDim(mTZ) - 0.125, mTZ, False, False, 0, False)
            If Stop_Button(0) = True Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAllDrills.Text = "TEST ALL DRILLS"
                btnTestAllDrills.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt = True Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAllDrills.Text = "TEST ALL DRILLS"
                btnTestAllDrills.BackColor = Color.DimGray
                Exit Sub
            End If

            SMMove(MinDim(mTZ) + 0.125, mTZ, False, False, 0, False)
            If Stop_Button(0) = True Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAllDrills.Text = "TEST ALL DRILLS"
                btnTestAllDrills.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt = True Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAllDrills.Text = "TEST ALL DRILLS"
                btnTestAllDrills.BackColor = Color.DimGray
                Exit Sub
            End If

            ' mTX goes back to 0.125 above MinDim once the Z sweep is done, the same spot the
            ' earlier dual X return used.
            SMMove(MinDim(mTX) + 0.125, mTX, False, False, 0, False)
            If Stop_Button(0) = True Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAllDrills.Text = "TEST ALL DRILLS"
                btnTestAllDrills.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt = True Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAllDrills.Text = "TEST ALL DRILLS"
                btnTestAllDrills.BackColor = Color.DimGray
                Exit Sub
            End If

            ' The bottom axes repeat the top pattern: mBX to half its MaxDim, mBZ swept max then
            ' min, then mBX back to its low position.
            SMMove(MaxDim(mBX) / 2, mBX, False, False, 0, False)
            If Stop_Button(0) = True Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAllDrills.Text = "TEST ALL DRILLS"
                btnTestAllDrills.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt = True Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAllDrills.Text = "TEST ALL DRILLS"
                btnTestAllDrills.BackColor = Color.DimGray
                Exit Sub
            End If

            ' The stop and halt check after each single move is identical to the one after the
            ' dual moves, so the run can be aborted between any two motions.
            SMMove(MaxDim(mBZ) - 0.125, mBZ, False, False, 0, False)
            If Stop_Button(0) = True Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAllDrills.Text = "TEST ALL DRILLS"
                btnTestAllDrills.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt = True Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAllDrills.Text = "TEST ALL DRILLS"
                btnTestAllDrills.BackColor = Color.DimGray
                Exit Sub
            End If

            SMMove(MinDim(mBZ) + 0.125, mBZ, False, False, 0, False)
            If Stop_Button(0) = True Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAllDrills.Text = "TEST ALL DRILLS"
                btnTestAllDrills.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt = True Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAllDrills.Text = "TEST ALL DRILLS"
                btnTestAllDrills.BackColor = Color.DimGray
                Exit Sub
            End If

            ' This low-end return of mBX ends the bottom group, and the front axes are handled
            ' next.
            SMMove(MinDim(mBX) + 0.125, mBX, False, False, 0, False)
            If Stop_Button(0) = True Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAllDrills.Text = "TEST ALL DRILLS"
                btnTestAllDrills.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt = True Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAllDrills.Text = "TEST ALL DRILLS"
                btnTestAllDrills.BackColor = Color.DimGray
                Exit Sub
            End If

            ' The front Z/Y handling depends on mBackX. When it is 99 or -1, the front axes move
            ' alone with SMMove. Any other value pairs each front axis with its back counterpart
            ' through SMDualMove.
            If (mBackX = 99 Or mBackX = -1) Then

                ' In the single-axis branch, mFZ sweeps max then min, and mFY follows only when
                ' mFY is not -1.
                SMMove(MaxDim(mFZ) - 0.125, mFZ, False, False, 0, False)
                If Stop_Button(0) = True Then
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestAllDrills.Text = "TEST ALL DRILLS"
                    btnTestAllDrills.BackColor = Color.DimGray
                    Exit Sub
                ElseIf SystemHalt = True Then
                    SystemHalt = False
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestAllDrills.Text = "TEST ALL DRILLS"
                    btnTestAllDrills.BackColor = Color.DimGray
                    Exit Sub
                End If

                SMMove(MinDim(mFZ) + 0.125, mFZ, False, False, 0, False)
                If Stop_Button(0) = True Then
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestAllDrills.Text = "TEST ALL DRILLS"
                    btnTestAllDrills.BackColor = Color.DimGray
                    Exit Sub
                ElseIf SystemHalt = True Then
                    SystemHalt = False
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestAllDrills.Text = "TEST ALL DRILLS"
                    btnTestAllDrills.BackColor = Color.DimGray
                    Exit Sub
                End If

                ' Skipping on -1 uses the same check as mTY above. Here it leaves the front Y
                ' sweep out of the single-axis branch.
                If mFY <> -1 Then

                    SMMove(MaxDim(mFY) - 0.125, mFY, False, False, 0, False)
                    If Stop_Button(0) = True Then
                        Me.Enabled = True
                        frmMain.Cursor = Cursors.Default
                        btnTestAllDrills.Text = "TEST ALL DRILLS"
                        btnTestAllDrills.BackColor = Color.DimGray
                        Exit Sub
                    ElseIf SystemHalt = True Then
                        SystemHalt = False
                        Me.Enabled = True
                        frmMain.Cursor = Cursors.Default
                        btnTestAllDrills.Text = "TEST ALL DRILLS"
                        btnTestAllDrills.BackColor = Color.DimGray
                        Exit Sub
                    End If

                    SMMove(MinDim(mFY) + 0.125, mFY, False, False, 0, False)
                    If Stop_Button(0) = True Then
                        Me.Enabled = True
                        frmMain.Cursor = Cursors.Default
                        btnTestAllDrills.Text = "TEST ALL DRILLS"
                        btnTestAllDrills.BackColor = Color.DimGray
                        Exit Sub
                    ElseIf SystemHalt = True Then
                        SystemHalt = False
                        Me.Enabled = True
                        frmMain.Cursor = Cursors.Default
                        btnTestAllDrills.Text = "TEST ALL DRILLS"
                        btnTestAllDrills.BackColor = Color.DimGray
                        Exit Sub
                    End If
                End If

            Else
                ' In the paired branch, mFZ and mBackZ move together to 0.125 under their own
                ' MaxDim values, and then together to 0.125 above their MinDim values.
                SMDualMove(mFZ, MaxDim(mFZ) - 0.125, mBackZ, MaxDim(mBackZ) - 0.125, False)
                If Stop_Button(0) = True Then
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestAllDrills.Text = "TEST ALL DRILLS"
                    btnTestAllDrills.BackColor = Color.DimGray
                    Exit Sub
                ElseIf SystemHalt = True Then
                    SystemHalt = False
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestAllDrills.Text = "TEST ALL DRILLS"
                    btnTestAllDrills.BackColor = Color.DimGray
                    Exit Sub
                End If

                SMDualMove(mFZ, MinDim(mFZ) + 0.125, mBackZ, MinDim(mBackZ) + 0.125, False)
                If Stop_Button(0) = True Then
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestAllDrills.Text = "TEST ALL DRILLS"
                    btnTestAllDrills.BackColor = Color.DimGray
                    Exit Sub
                ElseIf SystemHalt = True Then
                    SystemHalt = False
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestAllDrills.Text = "TEST ALL DRILLS"
                    btnTestAllDrills.BackColor = Color.DimGray
                    Exit Sub
                End If

                ' Only mFY is tested here, yet mBackY also moves in both dual calls whenever mFY
                ' is not -1.
                If mFY <> -1 Then
                    SMDualMove(mFY, MaxDim(mFY) - 0.125, mBackY, MaxDim(mBackY) - 0.125, False)
                    If Stop_Button(0) = True Then
                        Me.Enabled = True
                        frmMain.Cursor = Cursors.Default
                        btnTestAllDrills.Text = "TEST ALL DRILLS"
                        btnTestAllDrills.BackColor = Color.DimGray
                        Exit Sub
                    ElseIf SystemHalt = True Then
                        SystemHalt = False
                        Me.Enabled = True
                        frmMain.Cursor = Cursors.Default
                        btnTestAllDrills.Text = "TEST ALL DRILLS"
                        btnTestAllDrills.BackColor = Color.DimGray
                        Exit Sub
                    End If

                    SMDualMove(mFY, MinDim(mFY) + 0.125, mBackY, MinDim(mBackY) + 0.125, False)
                    If Stop_Button(0) = True Then
                        Me.Enabled = True
                        frmMain.Cursor = Cursors.Default
                        btnTestAllDrills.Text = "TEST ALL DRILLS"
                        btnTestAllDrills.BackColor = Color.DimGray
                        Exit Sub
                    ElseIf SystemHalt = True Then
                        SystemHalt = False
                        Me.Enabled = True
                        frmMain.Cursor = Cursors.Default
                        btnTestAllDrills.Text = "TEST ALL DRILLS"
                        btnTestAllDrills.BackColor = Color.DimGray
                        Exit Sub
                    End If
                End If
            End If

            ' After either branch, mFY is set to half its MaxDim value when present. The front X
            ' sweep then runs with Y held at that spot.
            If mFY <> -1 Then
                SMMove(MaxDim(mFY) / 2, mFY, False, False, 0, False)
                If Stop_Button(0) = True Then
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestAllDrills.Text = "TEST ALL DRILLS"
                    btnTestAllDrills.BackColor = Color.DimGray
                    Exit Sub
                ElseIf SystemHalt = True Then
                    SystemHalt = False
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestAllDrills.Text = "TEST ALL DRILLS"
                    btnTestAllDrills.BackColor = Color.DimGray
                    Exit Sub
                End If
            End If

            ' mFX sweeps from 0.125 under MaxDim to 0.125 above MinDim. This runs on every pass
            ' regardless of mBackX.
            SMMove(MaxDim(mFX) - 0.125, mFX, False, False, 0, False)
            If Stop_Button(0) = True Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAllDrills.Text = "TEST ALL DRILLS"
                btnTestAllDrills.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt = True Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAllDrills.Text = "TEST ALL DRILLS"
                btnTestAllDrills.BackColor = Color.DimGray
                Exit Sub
            End If

            SMMove(MinDim(mFX) + 0.125, mFX, False, False, 0, False)
            If Stop_Button(0) = True Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAllDrills.Text = "TEST ALL DRILLS"
                btnTestAllDrills.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt = True Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestAllDrills.Text = "TEST ALL DRILLS"
                btnTestAllDrills.BackColor = Color.DimGray
                Exit Sub
            End If

            ' This condition is the exact opposite of the one at the front Z/Y branch. The back X
            ' sweep therefore runs only on passes where the front and back Z/Y axes were moved as
            ' pairs.
            If (mBackX <> 99) And (mBackX <> -1) Then

                ' mBackY is moved to half its MaxDim value only when mBackY is not -1, which is
                ' tested separately from mFY.
                If mBackY <> -1 Then
                    SMMove(MaxDim(mBackY) / 2, mBackY, False, False, 0, False)
                    If Stop_Button(0) = True Then
                        Me.Enabled = True
                        frmMain.Cursor = Cursors.Default
                        btnTestAllDrills.Text = "TEST ALL DRILLS"
                        btnTestAllDrills.BackColor = Color.DimGray
                        Exit Sub
                    ElseIf SystemHalt = True Then
                        SystemHalt = False
                        Me.Enabled = True
                        frmMain.Cursor = Cursors.Default
                        btnTestAllDrills.Text = "TEST ALL DRILLS"
                        btnTestAllDrills.BackColor = Color.DimGray
                        Exit Sub
                    End If
                End If

                ' mBackX sweeps max then min, and its low-end position is the last move of the
                ' pass before the next value of c.
                SMMove(MaxDim(mBackX) - 0.125, mBackX, False, False, 0, False)
                If Stop_Button(0) = True Then
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestAllDrills.Text = "TEST ALL DRILLS"
                    btnTestAllDrills.BackColor = Color.DimGray
                    Exit Sub
                ElseIf SystemHalt = True Then
                    SystemHalt = False
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestAllDrills.Text = "TEST ALL DRILLS"
                    btnTestAllDrills.BackColor = Color.DimGray
                    Exit Sub
                End If

                SMMove(MinDim(mBackX) + 0.125, mBackX, False, False, 0, False)
                If Stop_Button(0) = True Then
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestAllDrills.Text = "TEST ALL DRILLS"
                    btnTestAllDrills.BackColor = Color.DimGray
                    Exit Sub
                ElseIf SystemHalt = True Then
                    SystemHalt = False
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestAllDrills.Text = "TEST ALL DRILLS"
                    btnTestAllDrills.BackColor = Color.DimGray
                    Exit Sub
                End If
            End If

        Next c

        ' Normal completion after the final pass restores the button, the form and the cursor, the
        ' same as the early exits.
        btnTestAllDrills.Text = "TEST ALL DRILLS"
        btnTestAllDrills.BackColor = Color.DimGray
        Me.Enabled = True
        frmMain.Cursor = Cursors.Default

        ' Exit Sub here keeps a successful run from falling into the error handler.
        Exit Sub
' Control reaches this label only through On Error. The UI is restored before the message, so the
' form is usable while the error is shown.
Err_hand:
        btnTestAllDrills.Text = "TEST ALL DRILLS"
        btnTestAllDrills.BackColor = Color.DimGray
        Me.Enabled = True
        frmMain.Cursor = Cursors.Default
        ' The error text comes from Err.Description and is passed to SafelyDisplayError with an
        ' empty second argument, after which the handler returns.
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume

    End Sub

End Class
