Public Class ctlFab4LoadToolsNew

    Private Sub ctlFab4LoadToolsNew_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlFab4LoadToolsNew = Me
        BottomMenu = tlpBottomMenu
        Call LoadScreen()
    End Sub

    ''' <summary>
    ''' Lists the tool each drill head needs for FabRun's part, finish and batch, and loads each
    ''' into tool(1 to 4) (TOP, FRONT, BOTTOM, BACK) from the drill library for the fab job.
    ''' </summary>
    Public Sub LoadScreen()
        On Error GoTo ErrHandler
        lblPart.Text = "PART: " & FabRun.PartName & "   FINISH: " & FabRun.Finish & "   BATCH: " & FabRun.Batch

        Dim dvTools As DataView = GetParamDataView("SELECT DISTINCT FabData.FabLocation, FabData.Tool FROM FabData" &
                                                   " INNER JOIN CUTLIST ON FabData.CutListID = CUTLIST.PKey" &
                                                   " WHERE FabData.OrderID = @p0 AND CUTLIST.NAME = @p1 AND CUTLIST.FINISH = @p2 AND CUTLIST.BATCH = @p3" &
                                                   " ORDER BY FabData.FabLocation",
                                                   FabRun.OrderID, FabRun.PartName, FabRun.Finish, FabRun.Batch)
        Call ClearToolInfo()
        For i As Integer = 0 To dvTools.Count - 1
            Select Case NullCheckStr(dvTools(i)("FabLocation"))
                Case "TOP"
                    GetFabData(NullCheckStr(dvTools(i)("Tool")), 1)
                Case "FRONT"
                    GetFabData(NullCheckStr(dvTools(i)("Tool")), 2)
                Case "BOTTOM"
                    GetFabData(NullCheckStr(dvTools(i)("Tool")), 3)
                Case "BACK"
                    GetFabData(NullCheckStr(dvTools(i)("Tool")), 4)
            End Select
        Next
        dgvTools.DataSource = dvTools
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    ''' <summary>
    ''' Brings the drill head of the selected row to its tool-load position.
    ''' </summary>
    Private Sub btnLoadTools_Click(sender As Object, e As EventArgs) Handles btnLoadTools.Click
        On Error GoTo ErrHandler
        If dgvTools.CurrentRow Is Nothing Then Exit Sub
        Me.Enabled = False
        frmMain.Cursor = Cursors.WaitCursor
        LoadTools(NullCheckStr(dgvTools.CurrentRow.Cells("FabLocation").Value))
        frmMain.Cursor = Cursors.Default
        Me.Enabled = True
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        frmMain.Cursor = Cursors.Default
        Me.Enabled = True
    End Sub

    Private Sub btnParkDrills_Click(sender As Object, e As EventArgs) Handles btnParkDrills.Click
        On Error GoTo ErrHandler
        Me.Enabled = False
        frmMain.Cursor = Cursors.WaitCursor
        ParkDrills("")
        frmMain.Cursor = Cursors.Default
        Me.Enabled = True
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        frmMain.Cursor = Cursors.Default
        Me.Enabled = True
    End Sub

    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        ShowScreen(ShowScreenTypes.Fab5PullList, True, False, True)
    End Sub

End Class
