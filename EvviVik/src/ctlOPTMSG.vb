''' <summary>
''' The message of frmOPTMSG as a control on frmMain (TPSUTIL.OPTMSGctl), so the caller does not
''' wait. Its buttons set ReturnKeyStr as frmOPTMSG's do and remove the message.
''' </summary>
Public Class ctlOPTMSG

    Private Sub ctlOPTMSG_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Parent IsNot Nothing Then
            Location = New Point((Parent.ClientSize.Width - Width) \ 2, (Parent.ClientSize.Height - Height) \ 2)
        End If
    End Sub

    Private Sub btnAffirmative_Click(sender As Object, e As EventArgs) Handles btnAffirmative.Click
        ReturnKeyStr = "Yes"
        Me.Dispose()
    End Sub

    Private Sub btnNegative_Click(sender As Object, e As EventArgs) Handles btnNegative.Click
        ReturnKeyStr = "NO"
        Me.Dispose()
    End Sub
End Class
