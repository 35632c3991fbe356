''' <summary>
''' The touch keypad inside frmKeypad. The display starts with the caller's value; the first key
''' replaces it, later keys add to it. ENTER raises KeyEnter with the shown value, CANCEL raises
''' KeyCancel. The hardware keyboard types into it the same way.
''' </summary>
Public Class ctlKeypad2

    ''' <summary>
    ''' Order and order-line entry: any character may be typed, not only a number.
    ''' </summary>
    Public bIsOrder As Boolean

    Public Event KeyEnter(ByVal sValue As String)
    Public Event KeyCancel()

    Private bReplace As Boolean

    Public Sub SetValue(ByVal sValue As String, ByVal bPassCode As Boolean)
        If bPassCode Then txtValue.PasswordChar = "*"c Else txtValue.PasswordChar = ControlChars.NullChar
        txtValue.Text = sValue
        bReplace = True
        txtValue.Focus()
    End Sub

    Private Sub AddKey(ByVal sKey As String)
        If bReplace Then txtValue.Text = ""
        bReplace = False
        txtValue.Text &= sKey
    End Sub

    Private Sub btnKey_Click(sender As Object, e As EventArgs) Handles btn0.Click, btn1.Click, btn2.Click, btn3.Click, btn4.Click, btn5.Click, btn6.Click, btn7.Click, btn8.Click, btn9.Click, btnDot.Click, btnMinus.Click
        AddKey(CType(sender, Button).Text)
        txtValue.Focus()
    End Sub

    Private Sub BackKey()
        bReplace = False
        If txtValue.Text.Length > 0 Then txtValue.Text = txtValue.Text.Substring(0, txtValue.Text.Length - 1)
    End Sub

    Private Sub btnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click
        BackKey()
        txtValue.Focus()
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        bReplace = False
        txtValue.Text = ""
        txtValue.Focus()
    End Sub

    Private Sub btnEnter_Click(sender As Object, e As EventArgs) Handles btnEnter.Click
        RaiseEvent KeyEnter(txtValue.Text)
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        RaiseEvent KeyCancel()
    End Sub

    Private Sub txtValue_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtValue.KeyPress
        e.Handled = True
        If e.KeyChar = ControlChars.Back Then
            BackKey()
        ElseIf Not Char.IsControl(e.KeyChar) Then
            If bIsOrder OrElse Char.IsDigit(e.KeyChar) OrElse e.KeyChar = "."c OrElse e.KeyChar = "-"c Then AddKey(e.KeyChar)
        End If
    End Sub

    Private Sub txtValue_KeyDown(sender As Object, e As KeyEventArgs) Handles txtValue.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            RaiseEvent KeyEnter(txtValue.Text)
        ElseIf e.KeyCode = Keys.Escape Then
            e.Handled = True
            RaiseEvent KeyCancel()
        End If
    End Sub
End Class
