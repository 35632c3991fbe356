''' <summary>
''' The autoloader prompt (TPSUTIL.AutoLoaderChk). The pressed button's text is left in returnStr:
''' "OK", "SKIP", "MAIN MENU" or "SELECT NEW PART", the replies LoadMachine handles.
''' </summary>
Public Class frmConveyorMSG

    Public returnStr As String

    Private Sub btnReply_Click(sender As Object, e As EventArgs) Handles btnOK.Click, btnSkip.Click, btnMainMenu.Click, btnSelectNewPart.Click
        returnStr = CType(sender, Button).Text
        Me.Close()
    End Sub
End Class
