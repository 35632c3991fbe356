Public Class ctlColorMenu

    Private Sub ctlColorMenu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlColorMenu = Me
        BottomMenu = tlpBottomMenu
        Call LoadScreen()
    End Sub

    ''' <summary>
    ''' Lists the colors of the color menu (ColorMenu) that still have pieces to cut in FabRun's
    ''' order, in the menu's sort order.
    ''' </summary>
    Public Sub LoadScreen()
        On Error GoTo ErrHandler
        lstColors.Items.Clear()
        Dim dv As DataView = GetParamDataView("SELECT ColorMenu.Color, MIN(ColorMenu.SortOrder) AS SortOrder FROM ColorMenu" &
                                              " WHERE EXISTS (SELECT * FROM CUTLIST WHERE CUTLIST.OrderID = @p0 AND CUTLIST.NAME = ColorMenu.PartName" &
                                              " AND CUTLIST.FINISH = ColorMenu.Finish AND CUTLIST.QTY > CUTLIST.QTY_CUT)" &
                                              " GROUP BY ColorMenu.Color ORDER BY MIN(ColorMenu.SortOrder)", FabRun.OrderID)
        For i As Integer = 0 To dv.Count - 1
            lstColors.Items.Add(NullCheckStr(dv(i)("Color")))
        Next
        dv.Dispose()
        If lstColors.Items.Count > 0 Then lstColors.SelectedIndex = 0
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    ''' <summary>
    ''' Runs the job by the selected color: part selection then lists only that color's parts.
    ''' </summary>
    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        If lstColors.SelectedIndex < 0 Then Exit Sub
        FabRun.Color = lstColors.Text
        ShowScreen(ShowScreenTypes.Fab3SelectPart, True, False, True)
    End Sub

End Class
