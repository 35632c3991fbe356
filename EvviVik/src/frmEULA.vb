''' <summary>
''' Shown at start-up until it has been answered once (MyApplication_Startup). ACCEPT records the
''' answer in bAskedEULA and bSendData and saves them with Update_defaults (SystemSettings
''' AskedEULA, SendData).
''' </summary>
Public Class frmEULA

    Private Sub frmEULA_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        chkSendData.Checked = bSendData
    End Sub

    Private Sub btnAccept_Click(sender As Object, e As EventArgs) Handles btnAccept.Click
        bAskedEULA = True
        bSendData = chkSendData.Checked
        Update_defaults()
        Me.Close()
    End Sub
End Class
