Public Class ctlReportsNew

    Private Sub ctlReportsNew_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlReports = Me
        BottomMenu = tlpBottomMenu
        cboReport.Items.AddRange(New Object() {"FabLog", "JobTimeLog", "TotalsLog", "QCLog"})
        cboReport.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Shows the log table picked in the list, read only.
    ''' </summary>
    Public Sub LoadScreen()
        On Error GoTo ErrHandler
        If cboReport.Text = "" Then Exit Sub
        dgvReport.DataSource = GetDataView("SELECT * FROM " & cboReport.Text, DataDB, "", False)
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub cboReport_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboReport.SelectedIndexChanged
        Call LoadScreen()
    End Sub

End Class
