''' <summary>
''' Shows the running totals kept in TotalsLog by the fab job and manual cutting screens.
''' </summary>
Public Class frmTotals

    Private Sub frmTotals_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        On Error GoTo ErrHandler
        If Not Visible Then Exit Sub
        dgvTotals.DataSource = GetDataView("SELECT PatternsCompleted, TotalYield, CutsCompleted, PartsCreated, ManualCuts FROM TotalsLog", DataDB, "", False)
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
