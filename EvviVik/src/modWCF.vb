''' <summary>
''' Holds a certificate validation callback that accepts a server certificate only when the TLS
''' checks report no errors; SendFabData returns Nothing to its caller as its first statement.
''' </summary>
Module modWCF

    ''' <summary>
    ''' Returns True only when sslPolicyErrors is None, so a name mismatch, a chain error or a
    ''' missing remote certificate makes validation fail, whatever the function's name suggests.
    ''' </summary>
    Public Function AcceptAllCertifications(ByVal sender As Object, ByVal certification As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function

    Public Function SendFabData(ByVal UMID As String)
        Return Nothing

        System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf AcceptAllCertifications

        Dim client As New ServiceReference1.Service1Client()
        Dim dv As DataView
        dv = modAlnoviaUtils.GetDataView("SELECT * FROM FabLog WHERE Sent = 0", modAlnoviaUtils.DataDB, "", True)
        dv.Table.TableName = "FabLog"
        client.SaveFabData(UMID, dv.Table)

        Dim s = client.State

        modAlnoviaUtils.ExecuteSQL("UPDATE FabLog Set Sent = 1 WHERE Sent = 0", modAlnoviaUtils.DataDB)
        Exit Function

    Err:
        modAlnoviaUtils.SafelyDisplayError(Err.Description, "")
        Exit Function
        Resume
    End Function

End Module
