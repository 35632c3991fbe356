Public Class ctlMachineSetupMenu

    Private Sub ctlMachineSetupMenu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BottomMenu = tlpBottomMenu
        ' The fab test drills, and only the 1350 has the bevel saw.
        btnFabTest.Visible = bHasDrills
        btnBevelCut.Visible = (RhinoVersion = RV.v1350)
    End Sub

    Private Sub btnHomeAxis_Click(sender As Object, e As EventArgs) Handles btnHomeAxis.Click
        ShowScreen(ShowScreenTypes.HomeAxis, True, False, True)
    End Sub

    Private Sub btnJogAxis_Click(sender As Object, e As EventArgs) Handles btnJogAxis.Click
        ShowScreen(ShowScreenTypes.JogAxis, True, False, True)
    End Sub

    Private Sub btnIOTesting_Click(sender As Object, e As EventArgs) Handles btnIOTesting.Click
        ShowScreen(ShowScreenTypes.IOTesting, True, False, True)
    End Sub

    Private Sub btnAxisParameters_Click(sender As Object, e As EventArgs) Handles btnAxisParameters.Click
        ShowScreen(ShowScreenTypes.AxisParameters, True, False, True)
    End Sub

    Private Sub btnCalibration_Click(sender As Object, e As EventArgs) Handles btnCalibration.Click
        ShowScreen(ShowScreenTypes.CalibrationMenu, True, False, True)
    End Sub

    Private Sub btnFabTest_Click(sender As Object, e As EventArgs) Handles btnFabTest.Click
        ShowScreen(ShowScreenTypes.FABTest, True, False, True)
    End Sub

    Private Sub btnMachineTest_Click(sender As Object, e As EventArgs) Handles btnMachineTest.Click
        frmTesting.ShowDialog(frmMain)
    End Sub

    Private Sub btnChangeSawBlade_Click(sender As Object, e As EventArgs) Handles btnChangeSawBlade.Click
        ShowScreen(ShowScreenTypes.ChangeSawBlade, True, False, True)
    End Sub

    Private Sub btnSecurity_Click(sender As Object, e As EventArgs) Handles btnSecurity.Click
        ShowScreen(ShowScreenTypes.Security, True, False, True)
    End Sub

    Private Sub btnBevelCut_Click(sender As Object, e As EventArgs) Handles btnBevelCut.Click
        ShowScreen(ShowScreenTypes.BevelCut, True, False, True)
    End Sub

End Class
