Public Class ctlCalibrationMenu

    Private Sub ctlCalibrationMenu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BottomMenu = tlpBottomMenu
        ' The saw calibration sets the saw stroke, and the drill calibrations only apply to
        ' machines with drill heads.
        btnCalibrateSaw.Visible = (mStroke <> -1)
        btnCalibrateDrills.Visible = bHasDrills
        btnCalibrationTorque.Visible = bHasDrills
    End Sub

    Private Sub btnCalibratePusher_Click(sender As Object, e As EventArgs) Handles btnCalibratePusher.Click
        ShowScreen(ShowScreenTypes.CalibratePusher, True, False, True)
    End Sub

    Private Sub btnCalibrateDrills_Click(sender As Object, e As EventArgs) Handles btnCalibrateDrills.Click
        ShowScreen(ShowScreenTypes.CalibrateDrills, True, False, True)
    End Sub

    Private Sub btnCalibrateSaw_Click(sender As Object, e As EventArgs) Handles btnCalibrateSaw.Click
        ShowScreen(ShowScreenTypes.CalibrateSaw, True, False, True)
    End Sub

    Private Sub btnCalibratePlunger_Click(sender As Object, e As EventArgs) Handles btnCalibratePlunger.Click
        ShowScreen(ShowScreenTypes.CalibratePlunger, True, False, True)
    End Sub

    Private Sub btnCalibrationTorque_Click(sender As Object, e As EventArgs) Handles btnCalibrationTorque.Click
        ' The torques it saves are read by the drill calibration screen.
        frmCalibrationTorque.ShowDialog(frmMain)
    End Sub

End Class
