''' <summary>
''' The numeric entry the screens open: the caller puts the current value in sValue, calls
''' ShowDialog and reads sValue back. ENTER leaves the keyed value in sValue; CANCEL leaves it
''' as the caller set it. bPassCode hides the digits.
''' </summary>
Public Class frmKeypad

    Public sValue As String
    Public bPassCode As Boolean

    Private Sub frmKeypad_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Visible Then
            ActiveControl = ctlKeypad21.txtValue
            ctlKeypad21.SetValue(sValue, bPassCode)
        End If
    End Sub

    Private Sub ctlKeypad21_KeyEnter(sValue As String) Handles ctlKeypad21.KeyEnter
        Me.sValue = sValue
        Me.Close()
    End Sub

    Private Sub ctlKeypad21_KeyCancel() Handles ctlKeypad21.KeyCancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Callers set ctlKeypad21.bIsOrder for one order entry only.
    ''' </summary>
    Private Sub frmKeypad_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ctlKeypad21.bIsOrder = False
    End Sub
End Class
