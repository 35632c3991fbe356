Public Class ctlDropInventory

    Private dcDrops As DataCls

    Private Sub ctlDropInventory_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlDropInventory = Me
        BottomMenu = tlpBottomMenu
        Call SetupScreen()
    End Sub

    ''' <summary>
    ''' Shows the stored drops (Drops) that the optimiser uses before new stock.
    ''' Edits, added and deleted rows stay in the grid until SAVE; showing the screen again reloads
    ''' the table.
    ''' </summary>
    Public Sub SetupScreen()
        On Error GoTo ErrHandler
        If dcDrops IsNot Nothing Then
            dcDrops.Dispose()
            dcDrops = Nothing
        End If
        dcDrops = New DataCls("SELECT * FROM Drops", DataDB, True, True, True)
        BindGrid(dgvDrops, dcDrops.DT, "PKey", "ID")
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnAddRow_Click(sender As Object, e As EventArgs) Handles btnAddRow.Click
        AddGridRow(dcDrops.DT)
    End Sub

    Private Sub btnDeleteRow_Click(sender As Object, e As EventArgs) Handles btnDeleteRow.Click
        DeleteGridRow(dgvDrops)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        On Error GoTo ErrHandler
        CommitGridEdits(dgvDrops, dcDrops.DT)
        dcDrops.UpdateTable()
        ' Reloaded so rows just added carry the keys the table gave them.
        Call SetupScreen()
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

End Class
