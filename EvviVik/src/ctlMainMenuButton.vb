''' <summary>
''' The MAIN MENU button of a screen's bottom bar. A click raises MouseClickCustom first; unless
''' the handler sets CancelMouseClick (reset here), the main menu is then shown.
''' </summary>
Public Class ctlMainMenuButton

    Public FloatingPanel As Control
    Public CancelMouseClick As Boolean
    Public Event MouseClickCustom(ByVal sender As Object, ByVal e As EventArgs)

    Private Sub btnMainMenu_Click(sender As Object, e As EventArgs) Handles btnMainMenu.Click
        RaiseEvent MouseClickCustom(Me, e)
        If CancelMouseClick Then
            CancelMouseClick = False
            Exit Sub
        End If
        ShowScreen(ShowScreenTypes.MainMenu)
    End Sub
End Class
