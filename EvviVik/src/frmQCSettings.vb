''' <summary>
''' Quality-check settings: bQCEnabled, QCType (PARTS, CUTS or TIME, as the fab job compares it)
''' and QCAmount (parts, cuts or minutes). SAVE stores them with Update_defaults.
''' </summary>
Public Class frmQCSettings

    Private Sub frmQCSettings_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Not Visible Then Exit Sub
        chkQCEnabled.Checked = bQCEnabled
        cboQCType.SelectedIndex = cboQCType.Items.IndexOf(NullCheckStr(QCType).ToUpper)
        txtQCAmount.Text = QCAmount.ToString
    End Sub

    Private Sub btnQCAmount_Click(sender As Object, e As EventArgs) Handles btnQCAmount.Click
        frmKeypad.sValue = txtQCAmount.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        If frmKeypad.sValue <> "" Then txtQCAmount.Text = frmKeypad.sValue
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        bQCEnabled = chkQCEnabled.Checked
        QCType = cboQCType.Text
        QCAmount = Val(txtQCAmount.Text)
        Update_defaults()
        Me.Close()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
