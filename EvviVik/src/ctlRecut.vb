Public Class ctlRecut

    ''' <summary>
    ''' The order line window to recut, entered on the job select screen before this screen opens.
    ''' </summary>
    Public Shared OrderLineWindow As String = ""
    ''' <summary>
    ''' Row filter on the listed pieces, set by FILTER; the job select screen clears it.
    ''' </summary>
    Public sWhere As String = ""

    Private Sub ctlRecut_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlRecut = Me
        BottomMenu = tlpBottomMenu
        Call LoadScreen()
    End Sub

    ''' <summary>
    ''' Lists the cut-list pieces of every order with this order line window.
    ''' </summary>
    Public Sub LoadScreen()
        On Error GoTo ErrHandler
        lblOrderLineWindow.Text = "ORDER LINE WINDOW: " & OrderLineWindow
        Dim dv As DataView = GetParamDataView("SELECT * FROM CUTLIST WHERE OrderLineWindow = @p0 ORDER BY OrderName, NAME", OrderLineWindow)
        dv.RowFilter = sWhere
        dgvCutlist.DataSource = dv
        For Each col As DataGridViewColumn In dgvCutlist.Columns
            col.Visible = (Array.IndexOf(New String() {"ORDERNAME", "NAME", "FINISH", "QTY", "LENGTH", "BATCH", "BIN_INFO"}, col.Name.ToUpper) >= 0)
        Next
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    ''' <summary>
    ''' Narrows the list to the part names containing the text entered; an empty entry shows all.
    ''' </summary>
    Private Sub btnFilter_Click(sender As Object, e As EventArgs) Handles btnFilter.Click
        Dim sPart As String = InputBox("PART NAME: ")
        If sPart = "" Then
            sWhere = ""
        Else
            sWhere = "NAME LIKE '%" & sPart.Replace("'", "''").Replace("[", "[[]").Replace("%", "[%]").Replace("*", "[*]") & "%'"
        End If
        Call LoadScreen()
    End Sub

    ''' <summary>
    ''' Copies the selected pieces, with their fabrications, into a new order named after the
    ''' order line window, marked as a recut (the fab job deletes it when it is done), and opens
    ''' its cut list.
    ''' </summary>
    Private Sub btnRecut_Click(sender As Object, e As EventArgs) Handles btnRecut.Click
        On Error GoTo ErrHandler
        If dgvCutlist.SelectedRows.Count = 0 Then Exit Sub
        btnRecut.Enabled = False

        Dim oOrder As New DataCls("SELECT * FROM ORDERS WHERE PKey = -1", DataDB, True, True, False)
        AddHandler oOrder.DA.RowUpdated, AddressOf OnRowUpdated_PKey
        Dim drOrder As DataRow = oOrder.DT.NewRow
        drOrder("NAME") = "RECUT " & OrderLineWindow
        drOrder("LoadDate") = Now.ToString
        drOrder("IsCustom") = False
        oOrder.DT.Rows.Add(drOrder)
        oOrder.UpdateTable()
        Dim NewOrderID As Integer = NullCheckLong(oOrder.DT.Rows(0)("PKey"))
        Dim NewOrderName As String = NullCheckStr(oOrder.DT.Rows(0)("NAME"))
        oOrder.Dispose()

        Dim oCutlist As New DataCls("SELECT * FROM CUTLIST WHERE PKey = -1", DataDB, True, True, False)
        AddHandler oCutlist.DA.RowUpdated, AddressOf OnRowUpdated_PKey
        Dim oFabData As New DataCls("SELECT * FROM FabData WHERE PKey = -1", DataDB, True, True, False)

        For Each gr As DataGridViewRow In dgvCutlist.SelectedRows
            Dim drOld As DataRow = CType(gr.DataBoundItem, DataRowView).Row
            Dim drNew As DataRow = oCutlist.DT.NewRow
            For Each col As DataColumn In oCutlist.DT.Columns
                If col.ColumnName.ToUpper <> "PKEY" AndAlso drOld.Table.Columns.Contains(col.ColumnName) Then drNew(col.ColumnName) = drOld(col.ColumnName)
            Next
            drNew("OrderID") = NewOrderID
            drNew("OrderName") = NewOrderName
            drNew("QTY_CUT") = 0
            drNew("QtyUsed") = 0
            drNew("IsRecut") = True
            oCutlist.DT.Rows.Add(drNew)
            oCutlist.UpdateTable()

            Dim dvFabs As DataView = GetParamDataView("SELECT * FROM FabData WHERE CutListID = @p0", NullCheckLong(drOld("PKey")))
            For i As Integer = 0 To dvFabs.Count - 1
                Dim drFab As DataRow = oFabData.DT.NewRow
                For Each col As DataColumn In oFabData.DT.Columns
                    If col.ColumnName.ToUpper <> "PKEY" AndAlso dvFabs.Table.Columns.Contains(col.ColumnName) Then drFab(col.ColumnName) = dvFabs(i)(col.ColumnName)
                Next
                drFab("OrderID") = NewOrderID
                drFab("CutListID") = drNew("PKey")
                oFabData.DT.Rows.Add(drFab)
            Next
            dvFabs.Dispose()
        Next
        oFabData.UpdateTable()
        oCutlist.Dispose()
        oFabData.Dispose()

        FabRun.OrderID = NewOrderID
        FabRun.OrderName = NewOrderName
        FabRun.IsCustom = False
        FabRun.IsRecut = True
        btnRecut.Enabled = True
        ShowScreen(ShowScreenTypes.Fab2CutList, True, False, True)
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        btnRecut.Enabled = True
    End Sub

End Class
