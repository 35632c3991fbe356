''' <summary>
''' PrideLix settings: whether the PrideLix database is on a server (bRSNetwork) and which server
''' (sPrideLixServer), as ConnectToPrideLix uses them. SAVE stores them with Update_defaults.
''' </summary>
Public Class frmRSLogin

    Private Sub frmRSLogin_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Not Visible Then Exit Sub
        chkRSNetwork.Checked = bRSNetwork
        txtServer.Text = sPrideLixServer
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        bRSNetwork = chkRSNetwork.Checked
        sPrideLixServer = txtServer.Text.Trim
        Update_defaults()
        Me.Close()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
