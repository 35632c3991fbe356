''' <summary>
''' The BACK button of a screen's bottom bar. A click raises MouseClickCustom first; unless the
''' handler sets CancelMouseClick (reset here), the previous screen is then shown.
''' </summary>
Public Class ctlBackButton

    Public FloatingPanel As Control
    Public CancelMouseClick As Boolean
    Public Event MouseClickCustom(ByVal sender As Object, ByVal e As EventArgs)

    Private Sub btnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click
        RaiseEvent MouseClickCustom(Me, e)
        If CancelMouseClick Then
            CancelMouseClick = False
            Exit Sub
        End If
        ShowScreen(ShowScreenTypes.Back)
    End Sub
End Class
