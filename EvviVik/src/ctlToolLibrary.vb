Public Class ctlToolLibrary

    Private dcTools As DataCls

    Private Sub ctlToolLibrary_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlToolLibrary = Me
        BottomMenu = tlpBottomMenu
        Call SetupScreen()
    End Sub

    ''' <summary>
    ''' Shows the drill library (DrillLib) that the fab runs and the drill calibration read their
    ''' tools from. Edits, added and deleted rows stay in the grid until SAVE; showing the screen
    ''' again reloads the table.
    ''' </summary>
    Public Sub SetupScreen()
        On Error GoTo ErrHandler
        If dcTools IsNot Nothing Then
            dcTools.Dispose()
            dcTools = Nothing
        End If
        dcTools = New DataCls("SELECT * FROM DrillLib", DataDB, True, True, True)
        BindGrid(dgvTools, dcTools.DT, "PKey", "ID")
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnAddRow_Click(sender As Object, e As EventArgs) Handles btnAddRow.Click
        AddGridRow(dcTools.DT)
    End Sub

    Private Sub btnDeleteRow_Click(sender As Object, e As EventArgs) Handles btnDeleteRow.Click
        DeleteGridRow(dgvTools)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        On Error GoTo ErrHandler
        CommitGridEdits(dgvTools, dcTools.DT)
        dcTools.UpdateTable()
        ' Reloaded so rows just added carry the keys the table gave them.
        Call SetupScreen()
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

End Class
