''' <summary>
''' Log in against table Users: a matching UserID and Password sets CurrentUserID and
''' CurrentClearanceLevel, which the screens' permission rules read.
''' </summary>
Public Class frmLogin

    Private Sub frmLogin_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Not Visible Then Exit Sub
        txtUserID.Text = ""
        txtPassword.Text = ""
        ActiveControl = txtUserID
    End Sub

    Private Sub btnLogin_Click(sender As Object, e As EventArgs) Handles btnLogin.Click
        On Error GoTo ErrHandler
        Dim cmd As New SqlClient.SqlCommand("SELECT ClearanceLevel FROM Users WHERE UserID = @UserID AND Password = @Password", DataDB)
        cmd.Parameters.AddWithValue("@UserID", txtUserID.Text)
        cmd.Parameters.AddWithValue("@Password", txtPassword.Text)
        Dim oLevel As Object = cmd.ExecuteScalar()
        cmd.Dispose()
        If oLevel Is Nothing Then
            OPTMSG("USER ID OR PASSWORD IS NOT CORRECT", False)
            Exit Sub
        End If
        CurrentUserID = txtUserID.Text
        CurrentClearanceLevel = NullCheckStr(oLevel)
        Me.Close()
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
