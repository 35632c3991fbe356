''' <summary>
''' Splash screen (My/MyApplication.Designer.vb); shown while MyApplication_Startup runs.
''' </summary>
Public Class frmStartup

    Private Sub frmStartup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblVersion.Text = "Version " & My.Application.Info.Version.ToString
    End Sub
End Class
