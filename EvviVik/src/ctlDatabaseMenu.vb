Public Class ctlDatabaseMenu

    Private Sub ctlDatabaseMenu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlDatabaseMenu = Me
        BottomMenu = tlpBottomMenu
        Call LoadScreen()
    End Sub

    ''' <summary>
    ''' The tool and chuck libraries only matter on machines with drills.
    ''' </summary>
    Public Sub LoadScreen()
        Me.Enabled = True
        btnToolLibrary.Visible = bHasDrills
        btnChuckLibrary.Visible = bHasDrills
    End Sub

    Private Sub btnPartsLibrary_Click(sender As Object, e As EventArgs) Handles btnPartsLibrary.Click
        ' Opened from here the library edits parts; only the screens that pick a part set this.
        SelectPartBool = False
        ShowScreen(ShowScreenTypes.PartsLibrary, True, False, True)
    End Sub

    Private Sub btnStockInventory_Click(sender As Object, e As EventArgs) Handles btnStockInventory.Click
        ShowScreen(ShowScreenTypes.StockInventory, True, False, True)
    End Sub

    Private Sub btnDropInventory_Click(sender As Object, e As EventArgs) Handles btnDropInventory.Click
        ShowScreen(ShowScreenTypes.DropInventory, True, False, True)
    End Sub

    Private Sub btnRacks_Click(sender As Object, e As EventArgs) Handles btnRacks.Click
        ShowScreen(ShowScreenTypes.Racks, True, False, True)
    End Sub

    Private Sub btnAcceptableParts_Click(sender As Object, e As EventArgs) Handles btnAcceptableParts.Click
        ShowScreen(ShowScreenTypes.AcceptableParts, True, False, True)
    End Sub

    Private Sub btnColorMenuSettings_Click(sender As Object, e As EventArgs) Handles btnColorMenuSettings.Click
        ShowScreen(ShowScreenTypes.ColorMenuSettings, True, False, True)
    End Sub

    Private Sub btnToolLibrary_Click(sender As Object, e As EventArgs) Handles btnToolLibrary.Click
        ShowScreen(ShowScreenTypes.ToolLibrary, True, False, True)
    End Sub

    Private Sub btnChuckLibrary_Click(sender As Object, e As EventArgs) Handles btnChuckLibrary.Click
        ShowScreen(ShowScreenTypes.ChuckLibrary, True, False, True)
    End Sub

    Private Sub btnReports_Click(sender As Object, e As EventArgs) Handles btnReports.Click
        ShowScreen(ShowScreenTypes.Reports, True, False, True)
    End Sub

End Class
