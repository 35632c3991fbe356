''' <summary>
''' DataCls against the SQL Server stand-in, on the machine the fixture started.
''' </summary>
<Collection("Machine")>
Public Class DataClsTests

    Public Sub New(ByVal Machine As MachineFixture)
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

        dc.Dispose()

        ' Edits and deletes go through a table loaded afresh, as the screens load theirs.
        dc = New EvviVik.DataCls("SELECT * FROM ORDERS WHERE PKey >= " & CInt(dr("PKey")), EvviVik.modAlnoviaUtils.DataDB, True, True, True)
        dc.DT.Rows(0)("REMARKS") = "EDITED"
        dc.DT.Rows(1).Delete()
        dc.UpdateTable()
        dc.Dispose()

        Assert.Equal("EDITED", OrderRows("PKey = " & CInt(dr("PKey"))).Rows(0)("REMARKS"))
        Assert.Equal(0, OrderRows("NAME = 'SECOND'").Rows.Count)
    End Sub

    ''' <summary>
    ''' GetDataRow on a table read from the database: the row of the NAME asked for, or a new
    ''' empty row of the table when no row has it.
    ''' </summary>
    <Fact>
    Public Sub Data_row_is_read_from_its_table_by_name()
        Dim dc As New EvviVik.DataCls("SELECT * FROM ORDERS WHERE PKey = -1", EvviVik.modAlnoviaUtils.DataDB, True, True, False)
        Dim dr As DataRow = dc.DT.NewRow
        dr("NAME") = "O'NEILL"
        dr("REMARKS") = "LOOKED UP"
        dc.AddRow(dr)
        dc.Dispose()

        Assert.Equal("LOOKED UP", EvviVik.modAlnoviaUtils.GetDataRow("ORDERS", "O'NEILL", EvviVik.modAlnoviaUtils.DataDB)("REMARKS"))
        Assert.Equal(DataRowState.Detached, EvviVik.modAlnoviaUtils.GetDataRow("ORDERS", "NO SUCH ORDER", EvviVik.modAlnoviaUtils.DataDB).RowState)
    End Sub
End Class
