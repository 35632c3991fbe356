Public Class ctlColorMenuSettings

    Private dcColorMenu As DataCls

    Private Sub ctlColorMenuSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlColorMenuSettings = Me
        BottomMenu = tlpBottomMenu
        Call LoadScreen()
    End Sub

    ''' <summary>
    ''' Shows the color menu (ColorMenu): the color and caption each part and finish is run under.
    ''' Edits, added and deleted rows stay in the grid until SAVE; showing the screen again reloads
    ''' the table.
    ''' </summary>
    Public Sub LoadScreen()
        On Error GoTo ErrHandler
        If dcColorMenu IsNot Nothing Then
            dcColorMenu.Dispose()
            dcColorMenu = Nothing
        End If
        dcColorMenu = New DataCls("SELECT * FROM ColorMenu", DataDB, True, True, True)
        BindGrid(dgvColorMenu, dcColorMenu.DT, "PKey", "ID")
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnAddRow_Click(sender As Object, e As EventArgs) Handles btnAddRow.Click
        AddGridRow(dcColorMenu.DT)
    End Sub

    Private Sub btnDeleteRow_Click(sender As Object, e As EventArgs) Handles btnDeleteRow.Click
        DeleteGridRow(dgvColorMenu)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        On Error GoTo ErrHandler
        CommitGridEdits(dgvColorMenu, dcColorMenu.DT)
        dcColorMenu.UpdateTable()
        ' Reloaded so rows just added carry the keys the table gave them.
        Call LoadScreen()
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

End Class
