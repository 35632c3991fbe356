Public Class ctlAcceptableParts

    Private dcItems As DataCls

    Private Sub ctlAcceptableParts_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlAcceptableParts = Me
        BottomMenu = tlpBottomMenu
        Call LoadItems()
    End Sub

    ''' <summary>
    ''' Shows which parts and finishes each rack accepts (AcceptRackItems).
    ''' Edits stay in the grid until SAVE; showing the screen again reloads the table.
    ''' </summary>
    Private Sub LoadItems()
        On Error GoTo ErrHandler
        If dcItems IsNot Nothing Then
            dcItems.Dispose()
            dcItems = Nothing
        End If
        dcItems = New DataCls("SELECT * FROM AcceptRackItems", DataDB, True, True, True)
        dgvAcceptItems.DataSource = dcItems.DT
        If dgvAcceptItems.Columns.Contains("PKey") Then dgvAcceptItems.Columns("PKey").Visible = False
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        On Error GoTo ErrHandler
        dgvAcceptItems.EndEdit()
        dcItems.UpdateTable()
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

End Class
