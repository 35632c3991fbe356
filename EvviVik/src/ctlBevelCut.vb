Public Class ctlBevelCut

    Private Sub ctlBevelCut_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BottomMenu = tlpBottomMenu
        txtAngle.Text = "45"
        txtHeight.Text = FabRun.PartHeight.ToString
    End Sub

    Private Sub btnAngle_Click(sender As Object, e As EventArgs) Handles btnAngle.Click
        frmKeypad.sValue = txtAngle.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtAngle.Text = frmKeypad.sValue
    End Sub

    Private Sub btnHeight_Click(sender As Object, e As EventArgs) Handles btnHeight.Click
        frmKeypad.sValue = txtHeight.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtHeight.Text = frmKeypad.sValue
    End Sub

    ''' <summary>
    ''' Turns the bevel saw to the angle and makes one clamped bevel cut through a part of the
    ''' height given (the bevel saw takes its stroke from FabRun.PartHeight).
    ''' </summary>
    Private Sub btnCut_Click(sender As Object, e As EventArgs) Handles btnCut.Click
        On Error GoTo ErrHandler
        btnCut.Enabled = False
        Stop_Button(0) = False
        FabRun.PartHeight = Val(txtHeight.Text)
        lblStatusBar.Text = "ROTATING..."
        SMBevelAngleMove(Val(txtAngle.Text))
        If Stop_Button(0) Then GoTo Done
        ClampSawON()
        lblStatusBar.Text = "CUTTING..."
        RunBevelSaw(300, 20, 3000, 0.65, 0.75, True, Val(txtAngle.Text), False)
        ClampSawOff()
Done:
        lblStatusBar.Text = If(Stop_Button(0), "CUT STOPPED", "CUT COMPLETE")
        btnCut.Enabled = True
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        btnCut.Enabled = True
    End Sub

    Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click
        Stop_Button(0) = True
        HaltAllMotors()
    End Sub

End Class
