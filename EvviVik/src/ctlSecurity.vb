Public Class ctlSecurity

    Private dcUsers As DataCls

    Private Sub ctlSecurity_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BottomMenu = tlpBottomMenu
        Call LoadUsers()
    End Sub

    ''' <summary>
    ''' Shows the users (Users) with their passwords and clearance levels.
    ''' Edits, added and deleted rows stay in the grid until SAVE; showing the screen again reloads
    ''' the table.
    ''' </summary>
    Private Sub LoadUsers()
        On Error GoTo ErrHandler
        If dcUsers IsNot Nothing Then
            dcUsers.Dispose()
            dcUsers = Nothing
        End If
        dcUsers = New DataCls("SELECT * FROM Users", DataDB, True, True, True)
        BindGrid(dgvUsers, dcUsers.DT, "PKey", "ID")
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnAddRow_Click(sender As Object, e As EventArgs) Handles btnAddRow.Click
        AddGridRow(dcUsers.DT)
    End Sub

    Private Sub btnDeleteRow_Click(sender As Object, e As EventArgs) Handles btnDeleteRow.Click
        DeleteGridRow(dgvUsers)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        On Error GoTo ErrHandler
        CommitGridEdits(dgvUsers, dcUsers.DT)
        dcUsers.UpdateTable()
        ' Reloaded so rows just added carry the keys the table gave them.
        Call LoadUsers()
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

End Class
