Public Class ctlMergeFormat

    Private dcMergeInfo As DataCls

    Private Sub ctlMergeFormat_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlMergeFormat = Me
        BottomMenu = tlpBottomMenu
        Call LoadScreen()
    End Sub

    ''' <summary>
    ''' Shows the merge formats (MergeInfo): for each file extension, the delimiter and the field
    ''' number of each cut-list column. Edits, added and deleted rows stay in the grid until SAVE;
    ''' showing the screen again reloads the table.
    ''' </summary>
    Public Sub LoadScreen()
        On Error GoTo ErrHandler
        If dcMergeInfo IsNot Nothing Then
            dcMergeInfo.Dispose()
            dcMergeInfo = Nothing
        End If
        dcMergeInfo = New DataCls("SELECT * FROM MergeInfo", DataDB, True, True, True)
        BindGrid(dgvMergeInfo, dcMergeInfo.DT, "PKey", "ID")
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnAddRow_Click(sender As Object, e As EventArgs) Handles btnAddRow.Click
        AddGridRow(dcMergeInfo.DT)
    End Sub

    Private Sub btnDeleteRow_Click(sender As Object, e As EventArgs) Handles btnDeleteRow.Click
        DeleteGridRow(dgvMergeInfo)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        On Error GoTo ErrHandler
        CommitGridEdits(dgvMergeInfo, dcMergeInfo.DT)
        dcMergeInfo.UpdateTable()
        ' Reloaded so rows just added carry the keys the table gave them.
        Call LoadScreen()
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

End Class
