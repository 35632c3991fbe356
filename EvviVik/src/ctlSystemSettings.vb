' Button handlers on this settings control open the merge file format screen or show the users
' form modally.
Partial Public Class ctlSystemSettings
    Inherits EvviVik.BaseUC

    Private Sub btnMergeFormat_Click(sender As Object, e As EventArgs) Handles btnMergeFormat.Click
        ShowScreen(ShowScreenTypes.MergeFileFormat, True, False, True)
    End Sub
    Private Sub btnUserList_Click(sender As Object, e As EventArgs) Handles btnUserList.Click
        ' ShowDialog blocks this handler until the users form closes.
        frmUsers.ShowDialog()
    End Sub
End Class
