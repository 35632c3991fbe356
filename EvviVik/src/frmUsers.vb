''' <summary>
''' The user list: table Users (UserID, Password, ClearanceLevel and the name, e-mail and photo
''' columns), which frmLogin checks. SAVE writes the grid's changes back.
''' </summary>
Public Class frmUsers

    Private dcUsers As DataCls

    Private Sub frmUsers_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        On Error GoTo ErrHandler
        If Not Visible Then Exit Sub
        dcUsers = New DataCls("SELECT * FROM Users", DataDB, True, True, True)
        dgvUsers.DataSource = dcUsers.DT
        If dgvUsers.Columns.Contains("PKey") Then dgvUsers.Columns("PKey").Visible = False
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    ''' <summary>
    ''' Rows are added here rather than through the grid's empty last row.
    ''' </summary>
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        dcUsers.DT.Rows.Add(dcUsers.DT.NewRow)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        On Error GoTo ErrHandler
        dgvUsers.EndEdit()
        Me.BindingContext(dgvUsers.DataSource).EndCurrentEdit()
        dcUsers.UpdateTable()
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmUsers_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        dgvUsers.DataSource = Nothing
        If dcUsers IsNot Nothing Then dcUsers.Dispose()
        dcUsers = Nothing
    End Sub
End Class
