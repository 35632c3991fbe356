Public Class ctlAxisParameter1

    Private dcMotors As DataCls

    Private Sub ctlAxisParameter1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BottomMenu = tlpBottomMenu
        Call LoadMotors()
    End Sub

    ''' <summary>
    ''' Shows this machine's rows of MotorSettings (limits, velocities, torques, tool index and
    ''' direction of each axis). The motors are fixed, so rows are neither added nor deleted.
    ''' </summary>
    Private Sub LoadMotors()
        On Error GoTo ErrHandler
        If dcMotors IsNot Nothing Then
            dcMotors.Dispose()
            dcMotors = Nothing
        End If
        dcMotors = New DataCls("SELECT * FROM MotorSettings ORDER BY motor_number", DataDB, True, True, True)
        dcMotors.DT.DefaultView.RowFilter = "MachineNumber = " & CInt(RhinoVersion).ToString
        dgvMotors.AllowUserToAddRows = False
        dgvMotors.AllowUserToDeleteRows = False
        BindGrid(dgvMotors, dcMotors.DT, "PKey", "MachineNumber")
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    ''' <summary>
    ''' Saves the rows, then reloads the settings so the axes use the new values at once.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        On Error GoTo ErrHandler
        CommitGridEdits(dgvMotors, dcMotors.DT)
        dcMotors.UpdateTable()
        Load_Defaults()
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

End Class
