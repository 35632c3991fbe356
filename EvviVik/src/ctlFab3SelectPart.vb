Public Class ctlFab3SelectPart

    Private Sub ctlFab3SelectPart_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlFab3SelectPart = Me
        BottomMenu = tlpBottomMenu
        Call LoadParts()
    End Sub

    ''' <summary>
    ''' Lists the part, finish and batch groups of FabRun's order that still have pieces to cut.
    ''' Coming from the color menu (ColorMenu is on ScreenStack) only the groups of FabRun.Color
    ''' are listed; otherwise the color is cleared so the fab job does not run by color.
    ''' </summary>
    Public Sub LoadParts()
        On Error GoTo ErrHandler
        If Not ScreenStack.Contains(ShowScreenTypes.ColorMenu) Then FabRun.Color = ""
        If FabRun.Color Is Nothing Then FabRun.Color = ""

        lblOrder.Text = "ORDER: " & FabRun.OrderName
        If FabRun.Color <> "" Then lblOrder.Text &= "   COLOR: " & FabRun.Color

        dgvParts.DataSource = GetParamDataView("SELECT NAME, FINISH, BATCH, SUM(QTY - QTY_CUT) AS REMAINING FROM CUTLIST" &
                                               " WHERE OrderID = @p0 AND (@p1 = '' OR EXISTS (SELECT * FROM ColorMenu" &
                                               " WHERE ColorMenu.PartName = CUTLIST.NAME AND ColorMenu.Finish = CUTLIST.FINISH AND ColorMenu.Color = @p1))" &
                                               " GROUP BY NAME, FINISH, BATCH HAVING SUM(QTY - QTY_CUT) > 0 ORDER BY BATCH, NAME, FINISH",
                                               FabRun.OrderID, FabRun.Color)
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    ''' <summary>
    ''' Makes the selected group FabRun's part, with its dimensions, trims and oil from the parts
    ''' library (the system trims where the library has none), then goes on to load the tools, or
    ''' straight to the pull list on machines without drills.
    ''' </summary>
    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        On Error GoTo ErrHandler
        If dgvParts.CurrentRow Is Nothing Then Exit Sub

        With dgvParts.CurrentRow
            FabRun.PartName = NullCheckStr(.Cells("NAME").Value)
            FabRun.Finish = NullCheckStr(.Cells("FINISH").Value)
            FabRun.Batch = NullCheckStr(.Cells("BATCH").Value)
            FabRun.Quantity = NullCheckNum(.Cells("REMAINING").Value)
        End With
        FabRun.UseDrops = True
        FabRun.DepleteDrops = bDepleteDrops_Cannibalize
        FabRun.EstopResume = False

        FabRun.LeadTrim = LeadTrim
        FabRun.TrailTrim = TrailTrim
        Dim dvPart As DataView = GetParamDataView("SELECT * FROM EXTRUSION WHERE PART_NAME = @p0", FabRun.PartName)
        If dvPart.Count > 0 Then
            FabRun.PartHeight = NullCheckSingle(dvPart(0)("HEIGHT"))
            FabRun.PartDepth = NullCheckSingle(dvPart(0)("DEPTH"))
            FabRun.Oil = NullCheckBool(dvPart(0)("OIL"))
            If NullCheckSingle(dvPart(0)("LeadTrim")) <> 0 Then FabRun.LeadTrim = NullCheckSingle(dvPart(0)("LeadTrim"))
            If NullCheckSingle(dvPart(0)("TrailTrim")) <> 0 Then FabRun.TrailTrim = NullCheckSingle(dvPart(0)("TrailTrim"))
        End If
        dvPart.Dispose()

        If bHasDrills Then
            ShowScreen(ShowScreenTypes.Fab4LoadTools, True, False, True)
        Else
            ShowScreen(ShowScreenTypes.Fab5PullList, True, False, True)
        End If
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

End Class
