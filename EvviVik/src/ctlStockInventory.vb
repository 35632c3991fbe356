Public Class ctlStockInventory

    Private dcStock As DataCls

    Private Sub ctlStockInventory_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlStockinventory = Me
        BottomMenu = tlpBottomMenu
        Call SetupScreen()
    End Sub

    ''' <summary>
    ''' Shows the stock lengths in the racks (Stock) that the optimiser cuts from.
    ''' Edits, added and deleted rows stay in the grid until SAVE; showing the screen again reloads
    ''' the table.
    ''' </summary>
    Public Sub SetupScreen()
        On Error GoTo ErrHandler
        If dcStock IsNot Nothing Then
            dcStock.Dispose()
            dcStock = Nothing
        End If
        dcStock = New DataCls("SELECT * FROM Stock", DataDB, True, True, True)
        BindGrid(dgvStock, dcStock.DT, "PKey", "ID")
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnAddRow_Click(sender As Object, e As EventArgs) Handles btnAddRow.Click
        AddGridRow(dcStock.DT)
    End Sub

    Private Sub btnDeleteRow_Click(sender As Object, e As EventArgs) Handles btnDeleteRow.Click
        DeleteGridRow(dgvStock)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        On Error GoTo ErrHandler
        CommitGridEdits(dgvStock, dcStock.DT)
        dcStock.UpdateTable()
        ' Reloaded so rows just added carry the keys the table gave them.
        Call SetupScreen()
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

End Class
