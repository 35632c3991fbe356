Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' DataCls against the SQL Server stand-in (stubs/SqlServer, built first with dotnet build), on a
''' fresh database made from 001_EvviVik/src/Database/Schema.sql.
''' </summary>
Public Class DataClsTests
    Implements IDisposable

    Private ReadOnly Server As Process
    Private ReadOnly Folder As String

    Public Sub New()
        Dim Root As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(Root, "stubs", "SqlServer"))
            Root = Path.GetDirectoryName(Root.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim Host As String = "127.0.0." & New Random().Next(100, 250)
        Dim Listener As New TcpListener(IPAddress.Parse(Host), 0)
        Listener.Start()
        Dim Port As Integer = CType(Listener.LocalEndpoint, IPEndPoint).Port
        Listener.Stop()

        Folder = Path.Combine(Path.GetTempPath(), "DataClsTests-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Folder)
        Server = Process.Start(New ProcessStartInfo("dotnet", String.Join(" ",
            Path.Combine(Root, "stubs", "SqlServer", "bin", "Debug", "net10.0", "SqlServer.dll"),
            "--db", Path.Combine(Folder, "EvviVik.sqlite"), "--fresh",
            "--init", Path.Combine(Root, "001_EvviVik", "src", "Database", "Schema.sql"),
            "--host", Host, "--port", Port.ToString)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' The stand-in prints its ready line once it listens.
        Server.StandardOutput.ReadLine()

        EvviVik.modAlnoviaUtils.OpenDatabase(EvviVik.modAlnoviaUtils.DataDB, "Data Source=" & Host & "," & Port & ";Initial Catalog=EvviVik;User ID=Rhino;Password=test")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        EvviVik.modAlnoviaUtils.DataDB.Close()
        Server.Kill()
        Server.WaitForExit()
        Directory.Delete(Folder, True)
    End Sub

    Private Shared Function OrderRows(ByVal sWhere As String) As DataTable
        Dim dc As New EvviVik.DataCls("SELECT * FROM ORDERS WHERE " & sWhere, EvviVik.modAlnoviaUtils.DataDB, False, False, False)
        OrderRows = dc.DT
    End Function

    ''' <summary>
    ''' The order import's way of saving (ctlFab1JobSelect): an empty PKey = -1 table, rows added
    ''' with the RowUpdated handler reading back the identity, edited and deleted through
    ''' UpdateTable.
    ''' </summary>
    <Fact>
    Public Sub Rows_are_written_back_with_their_new_key()
        Dim dc As New EvviVik.DataCls("SELECT * FROM ORDERS WHERE PKey = -1", EvviVik.modAlnoviaUtils.DataDB, True, True, False)
        Dim dr As DataRow
        Dim dr2 As DataRow

        Assert.Equal(0, dc.DT.Rows.Count)
        Assert.True(dc.DT.Columns.Contains("REMARKS"))
        AddHandler dc.DA.RowUpdated, AddressOf EvviVik.modAlnoviaUtils.OnRowUpdated_PKey

        ' AddRow writes at once, so the key is there before UpdateTable; UpdateTable after it must
        ' not write the row a second time.
        dr = dc.DT.NewRow
        dr("NAME") = "FIRST"
        dc.AddRow(dr)
        Assert.False(IsDBNull(dr("PKey")))
        dc.UpdateTable()

        dr2 = dc.DT.NewRow
        dr2("NAME") = "SECOND"
        dc.DT.Rows.Add(dr2)
        dc.UpdateTable()
        Assert.Equal(CInt(dr("PKey")) + 1, CInt(dr2("PKey")))
        Assert.Equal(1, OrderRows("NAME = 'FIRST'").Rows.Count)

        dr("REMARKS") = "EDITED"
        dr2.Delete()
        dc.UpdateTable()
        dc.Dispose()

        Assert.Equal("EDITED", OrderRows("PKey = " & CInt(dr("PKey"))).Rows(0)("REMARKS"))
        Assert.Equal(0, OrderRows("NAME = 'SECOND'").Rows.Count)
    End Sub
End Class
