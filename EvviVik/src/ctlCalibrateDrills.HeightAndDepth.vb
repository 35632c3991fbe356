' Lets the operator enter drill height and depth through the shared keypad form: each button seeds
' the keypad with its text box value, shows it modally, then copies the keypad value back and
' refocuses the box.
Partial Public Class ctlCalibrateDrills
    Inherits BaseUC

    Private Sub btnHeight_Click(sender As Object, e As EventArgs) Handles btnHeight.Click
        On Error GoTo ErrorHandler

        frmKeypad.sValue = txtHeight.Text
        frmKeypad.ShowDialog()
        txtHeight.Text = frmKeypad.sValue
        txtHeight.Focus()

        Exit Sub
ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    Private Sub btnDepth_Click(sender As Object, e As EventArgs) Handles btnDepth.Click
        On Error GoTo ErrorHandler

        frmKeypad.sValue = txtDepth.Text
        ' Only the depth handler clears bPassCode; the height handler leaves whatever value the
        ' keypad last held.
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtDepth.Text = frmKeypad.sValue
        txtDepth.Focus()

        Exit Sub
ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

End Class
