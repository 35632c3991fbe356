Public Class ctlAcceptableParts

    Private dcItems As DataCls

    Private Sub ctlAcceptableParts_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlAcceptableParts = Me
        BottomMenu = tlpBottomMenu
        Call LoadItems()
    End Sub

    ''' <summary>
    ''' Shows which parts and finishes each rack accepts (AcceptRackItems).
    ''' Edits, added and deleted rows stay in the grid until SAVE; showing the screen again reloads
    ''' the table.
    ''' </summary>
    Private Sub LoadItems()
        On Error GoTo ErrHandler
        If dcItems IsNot Nothing Then
            dcItems.Dispose()
            dcItems = Nothing
        End If
        dcItems = New DataCls("SELECT * FROM AcceptRackItems", DataDB, True, True, True)
        BindGrid(dgvAcceptItems, dcItems.DT, "PKey", "ID")
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnAddRow_Click(sender As Object, e As EventArgs) Handles btnAddRow.Click
        AddGridRow(dcItems.DT)
    End Sub

    Private Sub btnDeleteRow_Click(sender As Object, e As EventArgs) Handles btnDeleteRow.Click
        DeleteGridRow(dgvAcceptItems)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        On Error GoTo ErrHandler
        CommitGridEdits(dgvAcceptItems, dcItems.DT)
        dcItems.UpdateTable()
        ' Reloaded so rows just added carry the keys the table gave them.
        Call LoadItems()
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

End Class
