Public Class ctlChangeSawBlade

    Private Sub ctlChangeSawBlade_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BottomMenu = tlpBottomMenu
        txtSawDia.Text = SawDia.ToString
    End Sub

    ''' <summary>
    ''' Runs the saw stroke out to its far end, where the blade can be reached (saws without a
    ''' stroke axis have no such move).
    ''' </summary>
    Private Sub btnChangePosition_Click(sender As Object, e As EventArgs) Handles btnChangePosition.Click
        If mStroke = -1 Then Exit Sub
        Me.Enabled = False
        Stop_Button(0) = False
        SMMove(MaxDim(mStroke) - 0.125, mStroke)
        Me.Enabled = True
    End Sub

    Private Sub btnSawDia_Click(sender As Object, e As EventArgs) Handles btnSawDia.Click
        frmKeypad.sValue = txtSawDia.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        If Val(frmKeypad.sValue) > 0 Then txtSawDia.Text = frmKeypad.sValue
    End Sub

    ''' <summary>
    ''' Saves the new blade's diameter, which the saw stroke length is worked out from, and parks
    ''' the stroke.
    ''' </summary>
    Private Sub btnDone_Click(sender As Object, e As EventArgs) Handles btnDone.Click
        Me.Enabled = False
        SawDia = Val(txtSawDia.Text)
        Update_defaults()
        If mStroke <> -1 Then SMMove(0.25, mStroke)
        Me.Enabled = True
    End Sub

End Class
