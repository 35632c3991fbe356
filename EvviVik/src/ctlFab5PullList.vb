Public Class ctlFab5PullList

    Private Sub ctlFab5PullList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurCtlFab5PullList = Me
        BottomMenu = tlpBottomMenu
        Call LoadPullList()
    End Sub

    ''' <summary>
    ''' Optimises FabRun's part, finish and batch (RunOptimization writes Patterns, PatternDetails
    ''' and PullList) and lists the stock and drops to pull from the racks. Opened from the fab job
    ''' screen (CurScreen is still the screen being left) it only shows the list, so the patterns
    ''' of a running job stay as they are.
    ''' </summary>
    Public Sub LoadPullList()
        On Error GoTo ErrHandler
        lblPart.Text = "PART: " & FabRun.PartName & "   FINISH: " & FabRun.Finish & "   BATCH: " & FabRun.Batch

        If CurScreen <> ShowScreenTypes.Fab6FabJob Then
            frmMain.Cursor = Cursors.WaitCursor
            RunOptimization()
            frmMain.Cursor = Cursors.Default
        End If

        dgvPullList.DataSource = GetParamDataView("SELECT * FROM PullList WHERE OrderID = @p0", FabRun.OrderID)
        If dgvPullList.Columns.Contains("PKey") Then dgvPullList.Columns("PKey").Visible = False
        Exit Sub
ErrHandler:
        frmMain.Cursor = Cursors.Default
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        ShowScreen(ShowScreenTypes.Fab6FabJob, True, False, True)
    End Sub

End Class
