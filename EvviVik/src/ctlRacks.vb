Public Class ctlRacks

    Private dcRacks As DataCls

    Private Sub ctlRacks_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlRacks = Me
        BottomMenu = tlpBottomMenu
        Call SetupScreen()
    End Sub

    ''' <summary>
    ''' Shows the racks (RackNames) that stock and drops are stored in.
    ''' Edits, added and deleted rows stay in the grid until SAVE; showing the screen again reloads
    ''' the table.
    ''' </summary>
    Public Sub SetupScreen()
        On Error GoTo ErrHandler
        If dcRacks IsNot Nothing Then
            dcRacks.Dispose()
            dcRacks = Nothing
        End If
        dcRacks = New DataCls("SELECT * FROM RackNames", DataDB, True, True, True)
        BindGrid(dgvRacks, dcRacks.DT, "PKey", "ID")
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnAddRow_Click(sender As Object, e As EventArgs) Handles btnAddRow.Click
        AddGridRow(dcRacks.DT)
    End Sub

    Private Sub btnDeleteRow_Click(sender As Object, e As EventArgs) Handles btnDeleteRow.Click
        DeleteGridRow(dgvRacks)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        On Error GoTo ErrHandler
        CommitGridEdits(dgvRacks, dcRacks.DT)
        dcRacks.UpdateTable()
        ' Reloaded so rows just added carry the keys the table gave them.
        Call SetupScreen()
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

End Class
