Imports System.Data.OleDb
Imports YaskawaControls

''' <summary>
''' Calibration torque screen. Each side button raises that axis's torque in steps of 2 until the
''' axis comes within 0.5 of MaxDim, then shows the result. The update button writes every box back
''' to MotorSettings for this machine.
''' </summary>
Public Class frmCalibrationTorque
    Dim TopTorque As Single
    Dim FrontTorque As Single
    Dim BottomTorque As Single
    Dim BackTorque As Single
    ''' <summary>
    ''' Shared by all side routines and reset to 0 at the start of each pass.
    ''' </summary>
    Dim AttemptCount As Integer
    Dim CurrentPosition As Single

    Private Sub frmCalibrationTorque_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim dv As DataView

        On Error GoTo ErrorHandler
        ' Disabling the form stops a second button from starting another axis routine mid-pass.
        ' Every exit path, including the error handler, re-enables the form and restores the
        ' cursor.
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        dv = GetDataView("SELECT PKey, Motor_Number, CalibrationTorque" & _
                         " FROM MotorSettings WHERE MachineNumber = " & RhinoVersion,
                         DataDB, "", True)
        ' DataView.Find searches the sort column, so the sort must be set to Motor_Number before
        ' any lookup by motor number.
        dv.Sort = "Motor_Number"

        Dim Find As Integer

        'SET TOP DIM TEXT BOX
        Find = dv.Find(mTZ)
        txtTopTorque.Text = NullCheckNum(dv.Item(Find).Item("CalibrationTorque"), 0)

        'SET FRONT DIM TEXT BOX
        Find = dv.Find(mFX)
        txtFrontTorque.Text = NullCheckNum(dv.Item(Find).Item("CalibrationTorque"), 0)

        'SET BOTTOM DIM TEXT BOX
        Find = dv.Find(mBZ)
        txtBottomTorque.Text = NullCheckNum(dv.Item(Find).Item("CalibrationTorque"), 0)

        'DISPLAY THE REAR DIMENSION LABEL AND TEXT BOX IF REAR MOTORS ARE USED
        If mBackX <> -1 Then
            'SET BACK DIM TEXT BOX
            Find = dv.Find(mBackX)
            txtBackTorque.Text = NullCheckNum(dv.Item(Find).Item("CalibrationTorque"), 0)

            btnSetBackTorque.Visible = True
            txtBackTorque.Visible = True
            Label5.Visible = True
        End If

        Me.Enabled = True
        Me.Cursor = Cursors.Default
        Exit Sub
ErrorHandler:
        Me.Enabled = True
        Me.Cursor = Cursors.Default
        Call SafelyDisplayError(Err.Description, "")
        ' Resume Next continues after the failing statement. One failed lookup leaves that box at
        ' its previous text, and the remaining boxes still load.
        Resume Next
    End Sub

    Private Sub btnSetTopTorque_Click(sender As Object, e As EventArgs) Handles btnSetTopTorque.Click

        On Error GoTo ErrorEnd
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        ' Set once per click, not per pass, so a "try again" pass carries on from the last shown
        ' torque. Example: a pass whose last try was 8 shows 9, and the next pass's first attempt
        ' uses 11.
        TopTorque = 2

        Dim repeatBool As Boolean = True

LoopBack:
        While repeatBool
            ' Try to find part with moving Z (top) axis down and X,Y moved to center

            If SystemHalt Then
                SystemHalt = False
            End If

            'Ensure Z axis at bottom before moving X-Y axes to part center
            Call SMMove(MinDim(mTZ) + 0.125, mTZ, False, False, 0, False)
            ' Half of MaxDim centres the axis over the part. A MaxDim of 48 moves the axis to 24.
            Call SMMove(MaxDim(mTX) / 2, mTX, False, False, 0, False)
            If mTY <> -1 Then
                Call SMMove(MaxDim(mTY) / 2, mTY, False, False, 0, False)
            End If

            If Stop_Button(0) Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            If SystemHalt Then
                GoTo LoopBack
            End If

            ' Set to bottom of Z Axis Move MIN DIM + 1/8"
            CurrentPosition = SMPosition(mTZ, False)
            AttemptCount = 0

            ' This loop ends early only if SMFindPart changes CurrentPosition through its
            ' argument; otherwise it runs all 21 attempts. If the axis already starts within 0.5
            ' of MaxDim, no attempt is made and the torque only gets the +1 below.
            Do While Math.Abs(CurrentPosition - MaxDim(mTZ)) > 0.5

                TopTorque = TopTorque + 2
                Call SMFindPart(mTZ, 0.5, CurrentPosition, TopTorque)

                If Stop_Button(0) Then
                    Me.Enabled = True
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If

                If SystemHalt Then
                    ' Undo this step's increase so the restarted pass retries the same torque.
                    ' Example: halted while trying 10, the torque drops to 8 and the next attempt
                    ' is 10 again.
                    TopTorque = TopTorque - 2
                    GoTo LoopBack
                End If

                AttemptCount = AttemptCount + 1
                ' Caps a pass at 21 attempts. From a start of 2 with no retries, the last try is
                ' 44 and 45 is shown.
                If AttemptCount > 20 Then Exit Do
            Loop

            ' Need to add one here to make sure we get a good reading on top part
            TopTorque = TopTorque + 1
            ' The shown value is the last torque tried plus 1. Attempts at 4, 6 and 8 display 9.
            txtTopTorque.Text = TopTorque

            ' Yes repeats the whole pass, including the re-centring moves, and keeps the torque
            ' reached in this pass.
            If OptYesNo("TRY AGAIN? (YES IF TOP Z AXIS IS NOT AT THE END OF THE SLIDE)", False) Then
                repeatBool = True
            Else
                repeatBool = False
            End If
        End While

        'Ensure Z axis is reset to the bottom before completion (7/11/18)
        Call SMMove(MinDim(mTZ) + 0.125, mTZ, False, False, 0, False)
        If Stop_Button(0) Then
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        If SystemHalt Then
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        Me.Enabled = True
        Me.Cursor = Cursors.Default
        Exit Sub

ErrorEnd:
        Me.Enabled = True
        Me.Cursor = Cursors.Default
        Call SafelyDisplayError(Err.Description, "")
        Resume Next

    End Sub

    Private Sub btnSetBottomTorque_Click(sender As Object, e As EventArgs) Handles btnSetBottomTorque.Click

        On Error GoTo ErrorEnd
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        BottomTorque = 2

        Dim repeatBool As Boolean = True

LoopBack:
        While repeatBool
            ' Try to find part with moving Z (bottom) axis and X,Y moved to center

            If SystemHalt Then
                SystemHalt = False
            End If

            'Ensure bottom Z axis is brought to the bottom before moving X-Y axes to part center
            Call SMMove(MinDim(mBZ) + 0.125, mBZ, False, False, 0, False)
            Call SMMove(MaxDim(mBX) / 2, mBX, False, False, 0, False)
            If mBY <> -1 Then
                Call SMMove(MaxDim(mBY) / 2, mBY, False, False, 0, False)
            End If

            If Stop_Button(0) Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            If SystemHalt Then
                GoTo LoopBack
            End If

            ' Set to bottom of Bottom Z Axis Move MIN DIM + 1/8"
            CurrentPosition = SMPosition(mBZ, False)
            AttemptCount = 0

            Do While Math.Abs(CurrentPosition - MaxDim(mBZ)) > 0.5

                BottomTorque = BottomTorque + 2
                Call SMFindPart(mBZ, 0.5, CurrentPosition, BottomTorque)

                If Stop_Button(0) Then
                    Me.Enabled = True
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If

                If SystemHalt Then
                    BottomTorque = BottomTorque - 2
                    GoTo LoopBack
                End If
                AttemptCount = AttemptCount + 1
                If AttemptCount > 20 Then
                    Exit Do
                End If
            Loop

            ' Need to add one here to make sure we get a good reading on bottom part
            BottomTorque = BottomTorque + 1
            txtBottomTorque.Text = BottomTorque

            If OptYesNo("TRY AGAIN? (YES IF Bottom Z AXIS IS NOT AT THE END OF THE SLIDE)", False) Then
                repeatBool = True
            Else
                repeatBool = False
            End If
        End While
        'Ensure bottom Z axis is reset to the bottom before completion (7/11/18)
        Call SMMove(MinDim(mBZ) + 0.125, mBZ, False, False, 0, False)
        If Stop_Button(0) Then
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        If SystemHalt Then
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        Me.Enabled = True
        Me.Cursor = Cursors.Default
        Exit Sub

ErrorEnd:
        Me.Enabled = True
        Me.Cursor = Cursors.Default
        Call SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    Private Sub btnSetBackTorque_Click(sender As Object, e As EventArgs) Handles btnSetBackTorque.Click
        On Error GoTo ErrorEnd
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        BackTorque = 2

        Dim repeatBool As Boolean = True

LoopBack:
        While repeatBool
            ' Try to find part with moving X (back) axis and Y,Z moved to center

            If SystemHalt Then
                SystemHalt = False
            End If

            'Ensure back X axis is brought to the bottom before moving the other axes to part center
            Call SMMove(MinDim(mBackX) + 0.125, mBackX, False, False, 0, False)
            Call SMMove(MaxDim(mBackZ) / 2, mBackZ, False, False, 0, False)
            If mBackY <> -1 Then
                Call SMMove(MaxDim(mBackY) / 2, mBackY, False, False, 0, False)
            End If

            If Stop_Button(0) Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            If SystemHalt Then
                GoTo LoopBack
            End If

            ' Set to bottom of Back X Axis Move MIN DIM + 1/8"
            CurrentPosition = SMPosition(mBackX, False)
            AttemptCount = 0

            Do While Math.Abs(CurrentPosition - MaxDim(mBackX)) > 0.5

                BackTorque = BackTorque + 2
                Call SMFindPart(mBackX, 0.5, CurrentPosition, BackTorque)

                If Stop_Button(0) Then
                    Me.Enabled = True
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If

                If SystemHalt Then
                    BackTorque = BackTorque - 2
                    GoTo LoopBack
                End If

                AttemptCount = AttemptCount + 1
                If AttemptCount > 20 Then
                    Exit Do
                End If
            Loop

            ' Need to add one here to make sure we get a good reading on back part
            BackTorque = BackTorque + 1
            txtBackTorque.Text = BackTorque

            If OptYesNo("TRY AGAIN? (YES IF Back Z AXIS IS NOT AT THE END OF THE SLIDE)", False) Then
                repeatBool = True
            Else
                repeatBool = False
            End If
        End While

        'Ensure back X axis is reset to the bottom before completion (7/11/18)
        Call SMMove(MinDim(mBackX) + 0.125, mBackX, False, False, 0, False)
        If Stop_Button(0) Then
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        If SystemHalt Then
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        Me.Enabled = True
        Me.Cursor = Cursors.Default
        Exit Sub

ErrorEnd:
        Me.Enabled = True
        Me.Cursor = Cursors.Default
        Call SafelyDisplayError(Err.Description, "")
        Resume Next

    End Sub

    Private Sub btnSetFrontTorque_Click(sender As Object, e As EventArgs) Handles btnSetFrontTorque.Click
        On Error GoTo ErrorEnd
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        FrontTorque = 2

        Dim repeatBool As Boolean = True

LoopBack:
        While repeatBool
            ' Try to find part with moving X (front) axis and Y,Z moved to center

            If SystemHalt Then
                SystemHalt = False
            End If

            'Ensure Front X axis is brought to the bottom before moving the other axes to part center
            Call SMMove(MinDim(mFX) + 0.125, mFX, False, False, 0, False)
            Call SMMove(MaxDim(mFZ) / 2, mFZ, False, False, 0, False)
            If mBackY <> -1 Then
                Call SMMove(MaxDim(mFY) / 2, mFY, False, False, 0, False)
            End If

            If Stop_Button(0) Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            If SystemHalt Then
                GoTo LoopBack
            End If

            ' Set to bottom of Front X Axis Move MIN DIM + 1/8"
            CurrentPosition = SMPosition(mFX, False)
            AttemptCount = 0

            Do While Math.Abs(CurrentPosition - MaxDim(mFX)) > 0.5

                FrontTorque = FrontTorque + 2
                Call SMFindPart(mFX, 0.5, CurrentPosition, FrontTorque)

                If Stop_Button(0) Then
                    Me.Enabled = True
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If

                If SystemHalt Then
                    FrontTorque = FrontTorque - 2
                    GoTo LoopBack
                End If

                AttemptCount = AttemptCount + 1
                If AttemptCount > 20 Then
                    Exit Do
                End If
            Loop

            ' Need to add one here to make sure we get a good reading on front part
            FrontTorque = FrontTorque + 1
            txtFrontTorque.Text = FrontTorque

            If OptYesNo("TRY AGAIN? (YES IF Front Z AXIS IS NOT AT THE END OF THE SLIDE)", False) Then
                repeatBool = True
            Else
                repeatBool = False
            End If
        End While

        'Ensure Front X axis is reset to the bottom before completion (7/11/18)
        Call SMMove(MinDim(mFX) + 0.125, mFX, False, False, 0, False)
        If Stop_Button(0) Then
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        If SystemHalt Then
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        Me.Enabled = True
        Me.Cursor = Cursors.Default
        Exit Sub

ErrorEnd:
        Me.Enabled = True
        Me.Cursor = Cursors.Default
        Call SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    Private Sub btnUpdateTorques_Click(sender As Object, e As EventArgs) Handles btnUpdateTorques.Click
        Dim dc As DataCls

        On Error GoTo ErrorEnd

        dc = New DataCls("SELECT PKey, Motor_Number, CalibrationTorque" & _
                         " FROM MotorSettings WHERE MachineNumber = " & RhinoVersion,
                         DataDB, True, True, True)

        ' As on load, Find matches on the sort key, so the sort must be set before the lookups.
        dc.DT.DefaultView.Sort = "Motor_Number"

        'SET TOP TORQUE
        Dim Find = dc.DT.DefaultView.Find(mTZ)
        ' The text boxes are saved, not the torque fields. A value typed by hand is saved too, and
        ' a side not run on this visit keeps the value loaded from the table.
        dc.DT.DefaultView.Item(Find).Item("CalibrationTorque") = txtTopTorque.Text

        'SET FRONT TORQUE
        Find = dc.DT.DefaultView.Find(mFX)
        dc.DT.DefaultView.Item(Find).Item("CalibrationTorque") = txtFrontTorque.Text

        'SET BOTTOM TORQUE
        Find = dc.DT.DefaultView.Find(mBZ)
        dc.DT.DefaultView.Item(Find).Item("CalibrationTorque") = txtBottomTorque.Text

        'SET THE REAR TORQUE IF REAR MOTORS ARE USED
        If mBackX <> -1 Then
            'SET BACK TORQUE
            Find = dc.DT.DefaultView.Find(mBackX)
            dc.DT.DefaultView.Item(Find).Item("CalibrationTorque") = txtBackTorque.Text
        End If

        dc.UpdateTable()
        dc.Dispose()
        dc = Nothing

        Me.Close()

        Exit Sub

ErrorEnd:
        Call SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub
End Class
