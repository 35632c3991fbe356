Public Class ctlRacks

    Private dcRacks As DataCls

    Private Sub ctlRacks_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlRacks = Me
        BottomMenu = tlpBottomMenu
        Call SetupScreen()
    End Sub

    ''' <summary>
    ''' Shows the racks (RackNames) that stock and drops are stored in.
    ''' Edits stay in the grid until SAVE; showing the screen again reloads the table.
    ''' </summary>
    Public Sub SetupScreen()
        On Error GoTo ErrHandler
        If dcRacks IsNot Nothing Then
            dcRacks.Dispose()
            dcRacks = Nothing
        End If
        dcRacks = New DataCls("SELECT * FROM RackNames", DataDB, True, True, True)
        dgvRacks.DataSource = dcRacks.DT
        If dgvRacks.Columns.Contains("PKey") Then dgvRacks.Columns("PKey").Visible = False
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        On Error GoTo ErrHandler
        dgvRacks.EndEdit()
        dcRacks.UpdateTable()
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

End Class
