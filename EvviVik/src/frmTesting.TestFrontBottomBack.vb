' Runs repeated motion tests for three groups of axes from the testing form. Each button handler
' disables the form, asks CheckForHomedMotors about its group, calls SetTempSettings, moves
' mPusher to Backup and sets all twelve listed axes to 1/8. It then cycles its own group's X, Y
' and Z axes between MinDim + 1/8 and MaxDim - 1/8, as many times as the matching quantity box
' says. After the pusher move and after every move inside the loop, the handler polls
' Stop_Button(0) and the shared SystemHalt flag; on either, it restores the button, the form and
' the main form's cursor and leaves. Any runtime error jumps to PROC_ERR, which does the same
' restore and reports Err.Description through SafelyDisplayError.
Partial Public Class frmTesting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Front cycle order per repetition: mFY to half of MaxDim, mFX to its top and bottom limits,
    ''' mFY to its top and bottom limits, then mFZ to its top and bottom limits. Every Y step is
    ''' skipped when mFY is -1.
    ''' </summary>
    Private Sub btnTestFront_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTestFront.Click
        ' Unstructured error handling: any runtime error from here on jumps to PROC_ERR, so the
        ' form is never left disabled with a red "TESTING..." button.
        On Error GoTo PROC_ERR


        Dim I As Int32

        ' The wait cursor goes on frmMain, not this form, so every exit path below resets
        ' frmMain.Cursor rather than Me.Cursor.
        frmMain.Cursor = Cursors.WaitCursor
        ' Disabling the form blocks the other test buttons and the quantity boxes while motion
        ' runs; every exit path, including the error block, sets Enabled back to True.
        Me.Enabled = False

        ' When the check fails, nothing has moved and the button caption has not been changed yet,
        ' so only the form and cursor need restoring before leaving.
        If Not CheckForHomedMotors("FRONT") Then

            Dim Msg1 As String = "UNABLE TO HOME ALL MOTORS"

            OPTMSG(Msg1, False)


            Me.Enabled = True
            frmMain.Cursor = Cursors.Default
            Exit Sub

        End If

        ' Called after the homing check and before any SMMove, so every move in this test runs
        ' after it.
        SetTempSettings()
        ' The red "TESTING..." state marks a running test; each exit path sets the caption back to
        ' "TEST FRONT" and the colour back to DimGray.
        btnTestFront.Text = "TESTING..."
        btnTestFront.BackColor = Color.Red
        ' The pusher moves first. Stop and halt are checked once here, before any other axis is
        ' driven.
        SMMove(Backup, mPusher, False, False, 0, False)

        ' Stop_Button(0) is tested before SystemHalt. If the stop button wins, this branch leaves
        ' SystemHalt untouched; only the halt branch clears it.
        If Stop_Button(0) Then
            Me.Enabled = True
            frmMain.Cursor = Cursors.Default
            btnTestFront.Text = "TEST FRONT"
            btnTestFront.BackColor = Color.DimGray
            Exit Sub
        ElseIf SystemHalt Then
            ' The shared flag is cleared as this handler consumes it, so a halt that has already
            ' been acted on does not stay set after the test ends.
            SystemHalt = False
            Me.Enabled = True
            frmMain.Cursor = Cursors.Default
            btnTestFront.Text = "TEST FRONT"
            btnTestFront.BackColor = Color.DimGray
            Exit Sub
        End If

        ' In VB, / is floating division, so 1/8 is 0.125 and not 0. All twelve listed axes are
        ' sent there in this fixed order, with no stop or halt check between these calls.
        SMMove(1 / 8, mBZ, False, False, 0, False)
        SMMove(1 / 8, mTZ, False, False, 0, False)
        SMMove(1 / 8, mFX, False, False, 0, False)
        SMMove(1 / 8, mBackX, False, False, 0, False)
        SMMove(1 / 8, mTX, False, False, 0, False)
        SMMove(1 / 8, mBX, False, False, 0, False)
        SMMove(1 / 8, mFZ, False, False, 0, False)
        SMMove(1 / 8, mBackZ, False, False, 0, False)

        SMMove(1 / 8, mTY, False, False, 0, False)
        SMMove(1 / 8, mBY, False, False, 0, False)
        SMMove(1 / 8, mFY, False, False, 0, False)
        SMMove(1 / 8, mBackY, False, False, 0, False)

        ' The repeat count comes from the quantity box through NullCheckNum and Val. For example,
        ' "3" runs three full cycles, while 0 or a negative value means the loop body never runs
        ' and the test ends at the restore code below.
        For I = 1 To Val(NullCheckNum(txtFrontQty.Text, 0))
            ' An axis index of -1 means this Y axis is skipped entirely; both the opening half
            ' move and the later full Y stroke are guarded this way.
            If mFY <> -1 Then
                ' The move target is half of the axis maximum, e.g. a MaxDim of 10 gives 5.
                SMMove(MaxDim(mFY) / 2, mFY, False, False, 0, False)
                If Stop_Button(0) Then
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestFront.Text = "TEST FRONT"
                    btnTestFront.BackColor = Color.DimGray
                    Exit Sub
                ElseIf SystemHalt Then
                    SystemHalt = False
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestFront.Text = "TEST FRONT"
                    btnTestFront.BackColor = Color.DimGray
                    Exit Sub
                End If
            End If


            ' The upper target stays 1/8 inside the maximum, e.g. a MaxDim of 24 gives 23.875.
            SMMove(MaxDim(mFX) - 1 / 8, mFX, False, False, 0, False)

            If Stop_Button(0) Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestFront.Text = "TEST FRONT"
                btnTestFront.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestFront.Text = "TEST FRONT"
                btnTestFront.BackColor = Color.DimGray
                Exit Sub
            End If

            ' The lower target stays 1/8 above the minimum, e.g. a MinDim of 0 gives 0.125,
            ' matching the 1/8 preset made before the loop.
            SMMove(MinDim(mFX) + 1 / 8, mFX, False, False, 0, False)

            If Stop_Button(0) Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestFront.Text = "TEST FRONT"
                btnTestFront.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestFront.Text = "TEST FRONT"
                btnTestFront.BackColor = Color.DimGray
                Exit Sub
            End If

            ' The same -1 guard as above, so a missing Y axis still lets the X and Z strokes run
            ' on every repetition.
            If mFY <> -1 Then
                SMMove(MaxDim(mFY) - 1 / 8, mFY, False, False, 0, False)

                If Stop_Button(0) Then
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestFront.Text = "TEST FRONT"
                    btnTestFront.BackColor = Color.DimGray
                    Exit Sub
                ElseIf SystemHalt Then
                    SystemHalt = False
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestFront.Text = "TEST FRONT"
                    btnTestFront.BackColor = Color.DimGray
                    Exit Sub
                End If


                SMMove(MinDim(mFY) + 1 / 8, mFY, False, False, 0, False)

                If Stop_Button(0) Then
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestFront.Text = "TEST FRONT"
                    btnTestFront.BackColor = Color.DimGray
                    Exit Sub
                ElseIf SystemHalt Then
                    SystemHalt = False
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestFront.Text = "TEST FRONT"
                    btnTestFront.BackColor = Color.DimGray
                    Exit Sub
                End If
            End If

            ' The Z stroke runs after X and Y on every repetition, top limit first and then bottom
            ' limit, each 1/8 inside the range.
            SMMove(MaxDim(mFZ) - 1 / 8, mFZ, False, False, 0, False)

            If Stop_Button(0) Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestFront.Text = "TEST FRONT"
                btnTestFront.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestFront.Text = "TEST FRONT"
                btnTestFront.BackColor = Color.DimGray
                Exit Sub
            End If


            SMMove(MinDim(mFZ) + 1 / 8, mFZ, False, False, 0, False)

            If Stop_Button(0) Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestFront.Text = "TEST FRONT"
                btnTestFront.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestFront.Text = "TEST FRONT"
                btnTestFront.BackColor = Color.DimGray
                Exit Sub
            End If

        Next


        ' Reached only when every repetition finishes without a stop, halt or error. It is the
        ' same restore the early exits perform.
        btnTestFront.Text = "TEST FRONT"
        btnTestFront.BackColor = Color.DimGray
        Me.Enabled = True
        frmMain.Cursor = Cursors.Default

        Exit Sub

' Restores the caption, colour, form and cursor first, and only then shows the error text. This
' way the UI is usable again while the message is displayed.
PROC_ERR:
        btnTestFront.Text = "TEST FRONT"
        btnTestFront.BackColor = Color.DimGray
        Me.Enabled = True
        frmMain.Cursor = Cursors.Default
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Bottom cycle order per repetition: mBX to its top and bottom limits, mBY to its top and
    ''' bottom limits (skipped when mBY is -1), mBX back to half of MaxDim, then mBZ to its top and
    ''' bottom limits.
    ''' </summary>
    Private Sub btnTestBottom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTestBottom.Click
        On Error GoTo PROC_ERR


        Dim I As Int32

        frmMain.Cursor = Cursors.WaitCursor
        Me.Enabled = False

        ' The same precheck as the front test, with "BOTTOM" as the group; on failure no motion
        ' starts and the caption is never changed.
        If Not CheckForHomedMotors("BOTTOM") Then

            Dim Msg1 As String = "UNABLE TO HOME ALL MOTORS"

            OPTMSG(Msg1, False)


            Me.Enabled = True
            frmMain.Cursor = Cursors.Default
            Exit Sub

        End If

        SetTempSettings()
        btnTestBottom.Text = "TESTING..."
        btnTestBottom.BackColor = Color.Red
        ' The pusher move and its single stop/halt check come before the axis presets, in the same
        ' way as in the front test.
        SMMove(Backup, mPusher, False, False, 0, False)

        If Stop_Button(0) Then
            Me.Enabled = True
            frmMain.Cursor = Cursors.Default
            btnTestBottom.Text = "TEST BOTTOM"
            btnTestBottom.BackColor = Color.DimGray
            Exit Sub
        ElseIf SystemHalt Then
            SystemHalt = False
            Me.Enabled = True
            frmMain.Cursor = Cursors.Default
            btnTestBottom.Text = "TEST BOTTOM"
            btnTestBottom.BackColor = Color.DimGray
            Exit Sub
        End If

        ' The same twelve-axis 0.125 preset as the other tests; the bottom group's own axes are
        ' included, so each stroke starts 1/8 from zero.
        SMMove(1 / 8, mBZ, False, False, 0, False)
        SMMove(1 / 8, mTZ, False, False, 0, False)
        SMMove(1 / 8, mFX, False, False, 0, False)
        SMMove(1 / 8, mBackX, False, False, 0, False)
        SMMove(1 / 8, mTX, False, False, 0, False)
        SMMove(1 / 8, mBX, False, False, 0, False)
        SMMove(1 / 8, mFZ, False, False, 0, False)
        SMMove(1 / 8, mBackZ, False, False, 0, False)

        SMMove(1 / 8, mTY, False, False, 0, False)
        SMMove(1 / 8, mBY, False, False, 0, False)
        SMMove(1 / 8, mFY, False, False, 0, False)
        SMMove(1 / 8, mBackY, False, False, 0, False)

        ' The repeat count is read from txtBottomQty. An empty or zero entry skips the loop, so
        ' the handler only performs the presets.
        For I = 1 To Val(NullCheckNum(txtBottomQty.Text, 0))
            SMMove(MaxDim(mBX) - 1 / 8, mBX, False, False, 0, False)

            If Stop_Button(0) Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestBottom.Text = "TEST BOTTOM"
                btnTestBottom.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestBottom.Text = "TEST BOTTOM"
                btnTestBottom.BackColor = Color.DimGray
                Exit Sub
            End If


            SMMove(MinDim(mBX) + 1 / 8, mBX, False, False, 0, False)

            If Stop_Button(0) Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestBottom.Text = "TEST BOTTOM"
                btnTestBottom.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestBottom.Text = "TEST BOTTOM"
                btnTestBottom.BackColor = Color.DimGray
                Exit Sub
            End If

            ' An mBY of -1 skips both Y moves and their checks, and the cycle goes straight from
            ' the X stroke to the half-way X move.
            If mBY <> -1 Then
                SMMove(MaxDim(mBY) - 1 / 8, mBY, False, False, 0, False)

                If Stop_Button(0) Then
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestBottom.Text = "TEST BOTTOM"
                    btnTestBottom.BackColor = Color.DimGray
                    Exit Sub
                ElseIf SystemHalt Then
                    SystemHalt = False
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestBottom.Text = "TEST BOTTOM"
                    btnTestBottom.BackColor = Color.DimGray
                    Exit Sub
                End If


                SMMove(MinDim(mBY) + 1 / 8, mBY, False, False, 0, False)

                If Stop_Button(0) Then
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestBottom.Text = "TEST BOTTOM"
                    btnTestBottom.BackColor = Color.DimGray
                    Exit Sub
                ElseIf SystemHalt Then
                    SystemHalt = False
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestBottom.Text = "TEST BOTTOM"
                    btnTestBottom.BackColor = Color.DimGray
                    Exit Sub
                End If
            End If

            ' Unlike the front test, the half-way move here is on the X axis and comes after the Y
            ' stroke. A MaxDim of 24 puts mBX at 12 before Z moves.
            SMMove(MaxDim(mBX) / 2, mBX, False, False, 0, False)

            If Stop_Button(0) Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestBottom.Text = "TEST BOTTOM"
                btnTestBottom.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestBottom.Text = "TEST BOTTOM"
                btnTestBottom.BackColor = Color.DimGray
                Exit Sub
            End If


            ' The Z stroke closes each bottom repetition, again staying 1/8 inside both limits.
            SMMove(MaxDim(mBZ) - 1 / 8, mBZ, False, False, 0, False)

            If Stop_Button(0) Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestBottom.Text = "TEST BOTTOM"
                btnTestBottom.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestBottom.Text = "TEST BOTTOM"
                btnTestBottom.BackColor = Color.DimGray
                Exit Sub
            End If


            SMMove(MinDim(mBZ) + 1 / 8, mBZ, False, False, 0, False)

            If Stop_Button(0) Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestBottom.Text = "TEST BOTTOM"
                btnTestBottom.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestBottom.Text = "TEST BOTTOM"
                btnTestBottom.BackColor = Color.DimGray
                Exit Sub
            End If

        Next


        ' Normal completion: the caption returns to "TEST BOTTOM", so a later click starts a fresh
        ' run.
        btnTestBottom.Text = "TEST BOTTOM"
        btnTestBottom.BackColor = Color.DimGray
        Me.Enabled = True
        frmMain.Cursor = Cursors.Default

        Exit Sub

' The error path mirrors the normal restore before calling SafelyDisplayError with the runtime
' error's description.
PROC_ERR:
        btnTestBottom.Text = "TEST BOTTOM"
        btnTestBottom.BackColor = Color.DimGray
        Me.Enabled = True
        frmMain.Cursor = Cursors.Default
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Back cycle order per repetition: mBackX to its top and bottom limits, mBackY to its top and
    ''' bottom limits (skipped when mBackY is -1), then mBackZ to its top and bottom limits. There
    ''' is no half-way move.
    ''' </summary>
    Private Sub btnTestBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTestBack.Click
        On Error GoTo PROC_ERR


        Dim I As Int32

        frmMain.Cursor = Cursors.WaitCursor
        Me.Enabled = False

        ' The same precheck with "BACK" as the group; on failure no motion starts and the caption
        ' is never changed.
        If Not CheckForHomedMotors("BACK") Then

            Dim Msg1 As String = "UNABLE TO HOME ALL MOTORS"

            OPTMSG(Msg1, False)


            Me.Enabled = True
            frmMain.Cursor = Cursors.Default
            Exit Sub

        End If


        SetTempSettings()
        btnTestBack.Text = "TESTING..."
        btnTestBack.BackColor = Color.Red
        ' As in the other tests, the pusher goes to Backup and stop/halt is checked once before
        ' the twelve presets.
        SMMove(Backup, mPusher, False, False, 0, False)

        If Stop_Button(0) Then
            Me.Enabled = True
            frmMain.Cursor = Cursors.Default
            btnTestBack.Text = "TEST BACK"
            btnTestBack.BackColor = Color.DimGray
            Exit Sub
        ElseIf SystemHalt Then
            SystemHalt = False
            Me.Enabled = True
            frmMain.Cursor = Cursors.Default
            btnTestBack.Text = "TEST BACK"
            btnTestBack.BackColor = Color.DimGray
            Exit Sub
        End If

        ' The twelve-axis 0.125 preset in the same order as the other tests, without stop or halt
        ' checks between moves.
        SMMove(1 / 8, mBZ, False, False, 0, False)
        SMMove(1 / 8, mTZ, False, False, 0, False)
        SMMove(1 / 8, mFX, False, False, 0, False)
        SMMove(1 / 8, mBackX, False, False, 0, False)
        SMMove(1 / 8, mTX, False, False, 0, False)
        SMMove(1 / 8, mBX, False, False, 0, False)
        SMMove(1 / 8, mFZ, False, False, 0, False)
        SMMove(1 / 8, mBackZ, False, False, 0, False)

        SMMove(1 / 8, mTY, False, False, 0, False)
        SMMove(1 / 8, mBY, False, False, 0, False)
        SMMove(1 / 8, mFY, False, False, 0, False)
        SMMove(1 / 8, mBackY, False, False, 0, False)

        ' The repeat count is read from txtBackQty, e.g. "2" runs the X, Y and Z strokes twice.
        For I = 1 To Val(NullCheckNum(txtBackQty.Text, 0))
            SMMove(MaxDim(mBackX) - 1 / 8, mBackX, False, False, 0, False)

            If Stop_Button(0) Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestBack.Text = "TEST BACK"
                btnTestBack.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestBack.Text = "TEST BACK"
                btnTestBack.BackColor = Color.DimGray
                Exit Sub
            End If


            SMMove(MinDim(mBackX) + 1 / 8, mBackX, False, False, 0, False)

            If Stop_Button(0) Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestBack.Text = "TEST BACK"
                btnTestBack.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestBack.Text = "TEST BACK"
                btnTestBack.BackColor = Color.DimGray
                Exit Sub
            End If

            ' The -1 guard lets machines without this Y axis still run the X and Z strokes on
            ' every repetition.
            If mBackY <> -1 Then
                SMMove(MaxDim(mBackY) - 1 / 8, mBackY, False, False, 0, False)

                If Stop_Button(0) Then
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestBack.Text = "TEST BACK"
                    btnTestBack.BackColor = Color.DimGray
                    Exit Sub
                ElseIf SystemHalt Then
                    SystemHalt = False
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestBack.Text = "TEST BACK"
                    btnTestBack.BackColor = Color.DimGray
                    Exit Sub
                End If


                SMMove(MinDim(mBackY) + 1 / 8, mBackY, False, False, 0, False)

                If Stop_Button(0) Then
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestBack.Text = "TEST BACK"
                    btnTestBack.BackColor = Color.DimGray
                    Exit Sub
                ElseIf SystemHalt Then
                    SystemHalt = False
                    Me.Enabled = True
                    frmMain.Cursor = Cursors.Default
                    btnTestBack.Text = "TEST BACK"
                    btnTestBack.BackColor = Color.DimGray
                    Exit Sub
                End If
            End If

            ' Each repetition ends with mBackZ moving from 1/8 below its maximum to 1/8 above its
            ' minimum.
            SMMove(MaxDim(mBackZ) - 1 / 8, mBackZ, False, False, 0, False)

            If Stop_Button(0) Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestBack.Text = "TEST BACK"
                btnTestBack.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestBack.Text = "TEST BACK"
                btnTestBack.BackColor = Color.DimGray
                Exit Sub
            End If


            SMMove(MinDim(mBackZ) + 1 / 8, mBackZ, False, False, 0, False)

            If Stop_Button(0) Then
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestBack.Text = "TEST BACK"
                btnTestBack.BackColor = Color.DimGray
                Exit Sub
            ElseIf SystemHalt Then
                SystemHalt = False
                Me.Enabled = True
                frmMain.Cursor = Cursors.Default
                btnTestBack.Text = "TEST BACK"
                btnTestBack.BackColor = Color.DimGray
                Exit Sub
            End If

        Next


        ' Normal completion restores "TEST BACK", DimGray, the enabled form and the default cursor
        ' on frmMain.
        btnTestBack.Text = "TEST BACK"
        btnTestBack.BackColor = Color.DimGray
        Me.Enabled = True
        frmMain.Cursor = Cursors.Default

        Exit Sub

' Any runtime error in the back test lands here, undoes the running state, then reports the error
' through SafelyDisplayError.
PROC_ERR:
        btnTestBack.Text = "TEST BACK"
        btnTestBack.BackColor = Color.DimGray
        Me.Enabled = True
        frmMain.Cursor = Cursors.Default
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub
End Class
