Imports System.Data.SqlClient

''' <summary>
''' One query's rows held for editing. New loads sQuery into DT at once; a query that matches no
''' row, such as WHERE PKey = -1, loads an empty table that still has every column, ready for new
''' rows. UpdateTable writes DT's changes back to the table through DA with commands built by a
''' SqlCommandBuilder, so the query must read one table that has a primary key.
'''
''' AllowEdit, AllowNew and AllowDelete set what DT.DefaultView lets a bound grid or a DataRowView do;
''' changes made on DT.Rows are not limited by them. AddRow adds a row to DT and, unless WriteOnAdd
''' is False, writes that row to the table at once, so a RowUpdated handler added to DA
''' (OnRowUpdated_PKey, OnRowUpdated_ID) has put the new key into the row when AddRow returns.
''' </summary>
Public Class DataCls
    Implements IDisposable

    Public DT As DataTable
    Public DA As SqlDataAdapter

    Private CB As SqlCommandBuilder
    Private bWriteOnAdd As Boolean

    Public Sub New(ByVal sQuery As String, ByVal DBase As SqlConnection, ByVal AllowEdit As Boolean, ByVal AllowNew As Boolean, Optional ByVal AllowDelete As Boolean = True, Optional ByVal WriteOnAdd As Boolean = True)
        DA = New SqlDataAdapter(sQuery, DBase)
        CB = New SqlCommandBuilder(DA)
        DT = New DataTable
        DT.Locale = System.Globalization.CultureInfo.InvariantCulture
        DA.Fill(DT)

        DT.DefaultView.AllowEdit = AllowEdit
        DT.DefaultView.AllowNew = AllowNew
        DT.DefaultView.AllowDelete = AllowDelete
        bWriteOnAdd = WriteOnAdd
    End Sub

    Public Sub AddRow(ByVal dr As DataRow)
        DT.Rows.Add(dr)
        If bWriteOnAdd Then DA.Update(New DataRow() {dr})
    End Sub

    ''' <summary>
    ''' Inserts, updates and deletes the rows changed since the load or the last write. Each row
    ''' written is accepted, so a second call writes only later changes.
    ''' </summary>
    Public Sub UpdateTable()
        DA.Update(DT)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CB.Dispose()
        DA.Dispose()
        DT.Dispose()
    End Sub
End Class
