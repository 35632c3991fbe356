Public Class ctlCalibratePlunger

    Private Sub ctlCalibratePlunger_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BottomMenu = tlpBottomMenu
        lblPlungerOffset.Text = Format(PlungerOffset, UoMformat)
    End Sub

    ''' <summary>
    ''' Measures the plunger travel on the clamped part (SetPlungerOffset, which saves it) and
    ''' shows the new offset.
    ''' </summary>
    Private Sub btnCalibrate_Click(sender As Object, e As EventArgs) Handles btnCalibrate.Click
        Me.Enabled = False
        frmMain.Cursor = Cursors.WaitCursor
        SetPlungerOffset()
        lblPlungerOffset.Text = Format(PlungerOffset, UoMformat)
        frmMain.Cursor = Cursors.Default
        Me.Enabled = True
    End Sub

End Class
