Public Class ctlManualnotcher

    Private Sub ctlManualnotcher_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlManualnotcher = Me
        BottomMenu = tlpBottomMenu
        txtLength.Text = Saw_Spacing.ToString
        txtQty.Text = "1"
    End Sub

    Private Sub btnLength_Click(sender As Object, e As EventArgs) Handles btnLength.Click
        frmKeypad.sValue = txtLength.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtLength.Text = frmKeypad.sValue
    End Sub

    Private Sub btnQty_Click(sender As Object, e As EventArgs) Handles btnQty.Click
        frmKeypad.sValue = txtQty.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtQty.Text = frmKeypad.sValue
    End Sub

    ''' <summary>
    ''' Loads the stock to the in-eye and sets home there (READ_HOME, SET_HOME), then cuts the
    ''' pieces one after the other, the first a cut length past the saw-out position and each
    ''' later one a cut length and a saw kerf past the cut before, and ejects the rest.
    ''' </summary>
    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        On Error GoTo ErrHandler
        If Val(txtLength.Text) <= 0 Or Val(txtQty.Text) < 1 Then Exit Sub
        btnStart.Enabled = False
        Stop_Button(0) = False
        FabCancel = False
        lblStatusBar.Text = "LOADING MATERIAL"
        READ_HOME(mPusher)
        If Stop_Button(0) Then GoTo Done
        SET_HOME()
        For i As Integer = 1 To CInt(Val(txtQty.Text))
            lblStatusBar.Text = "CUTTING PIECE " & i.ToString & " OF " & txtQty.Text
            READ_CUT2(Eye_to_SawOUT + i * CSng(Val(txtLength.Text)) + (i - 1) * Saw_Kerf)
            If Stop_Button(0) Or SystemHalt Or FabCancel Then GoTo Done
        Next
        lblStatusBar.Text = "EJECTING MATERIAL"
        EjectMaterial(True)
Done:
        lblStatusBar.Text = If(Stop_Button(0) Or SystemHalt Or FabCancel, "CUTTING STOPPED", "CUTTING COMPLETE")
        btnStart.Enabled = True
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        btnStart.Enabled = True
    End Sub

    Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click
        Stop_Button(0) = True
        HaltAllMotors()
    End Sub

End Class
