Public Class ctlChuckLibrary

    Private dcChucks As DataCls

    Private Sub ctlChuckLibrary_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlChuckLibrary = Me
        BottomMenu = tlpBottomMenu
        Call BindData()
    End Sub

    ''' <summary>
    ''' Shows the chuck library (ChuckLibrary2); IsDefault marks the chuck the drill calibration
    ''' starts with. Edits, added and deleted rows stay in the grid until SAVE; showing the screen
    ''' again reloads the table.
    ''' </summary>
    Public Sub BindData()
        On Error GoTo ErrHandler
        If dcChucks IsNot Nothing Then
            dcChucks.Dispose()
            dcChucks = Nothing
        End If
        dcChucks = New DataCls("SELECT * FROM ChuckLibrary2", DataDB, True, True, True)
        BindGrid(dgvChucks, dcChucks.DT, "PKey", "ID")
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnAddRow_Click(sender As Object, e As EventArgs) Handles btnAddRow.Click
        AddGridRow(dcChucks.DT)
    End Sub

    Private Sub btnDeleteRow_Click(sender As Object, e As EventArgs) Handles btnDeleteRow.Click
        DeleteGridRow(dgvChucks)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        On Error GoTo ErrHandler
        CommitGridEdits(dgvChucks, dcChucks.DT)
        dcChucks.UpdateTable()
        ' Reloaded so rows just added carry the keys the table gave them.
        Call BindData()
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

End Class
