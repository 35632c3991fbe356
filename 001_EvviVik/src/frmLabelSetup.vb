''' <summary>
''' Label layouts for the label printer: the labels (table Labels) and, for the label picked in
''' the top grid, its LabelDetails, LabelFields and LabelBarcodes rows, which label printing reads
''' by LabelID. SAVE writes all four tables back.
''' </summary>
Public Class frmLabelSetup

    Private dcLabels, dcDetails, dcFields, dcBarcodes As DataCls
    Private CurLabelID As Integer = -1

    Private Sub frmLabelSetup_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        On Error GoTo ErrHandler
        If Not Visible Then Exit Sub
        dcLabels = New DataCls("SELECT * FROM Labels", DataDB, True, True, True)
        ' New labels get their ID back on save, so their fields can be added next.
        AddHandler dcLabels.DA.RowUpdated, AddressOf OnRowUpdated_ID
        dcDetails = New DataCls("SELECT * FROM LabelDetails", DataDB, True, True, True)
        dcFields = New DataCls("SELECT * FROM LabelFields", DataDB, True, True, True)
        dcBarcodes = New DataCls("SELECT * FROM LabelBarcodes", DataDB, True, True, True)
        AddHandler dcDetails.DT.TableNewRow, AddressOf LabelRow_New
        AddHandler dcFields.DT.TableNewRow, AddressOf LabelRow_New
        AddHandler dcBarcodes.DT.TableNewRow, AddressOf LabelRow_New

        dgvLabels.DataSource = dcLabels.DT
        dgvDetails.DataSource = dcDetails.DT.DefaultView
        dgvFields.DataSource = dcFields.DT.DefaultView
        dgvBarcodes.DataSource = dcBarcodes.DT.DefaultView
        For Each dgv As DataGridView In {dgvLabels, dgvDetails, dgvFields, dgvBarcodes}
            If dgv.Columns.Contains("ID") Then dgv.Columns("ID").Visible = False
            If dgv.Columns.Contains("LabelID") Then dgv.Columns("LabelID").Visible = False
        Next
        ShowLabel()
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    ''' <summary>
    ''' Shows the rows of the label in the current row of the top grid; an unsaved label has none.
    ''' </summary>
    Private Sub ShowLabel()
        If dcLabels Is Nothing Then Exit Sub
        CurLabelID = -1
        If dgvLabels.CurrentRow IsNot Nothing AndAlso dgvLabels.CurrentRow.DataBoundItem IsNot Nothing Then
            CurLabelID = NullCheckLong(CType(dgvLabels.CurrentRow.DataBoundItem, DataRowView)("ID"))
            If CurLabelID = 0 Then CurLabelID = -1
        End If
        dcDetails.DT.DefaultView.RowFilter = "LabelID = " & CurLabelID
        dcFields.DT.DefaultView.RowFilter = "LabelID = " & CurLabelID
        dcBarcodes.DT.DefaultView.RowFilter = "LabelID = " & CurLabelID
    End Sub

    Private Sub LabelRow_New(sender As Object, e As DataTableNewRowEventArgs)
        e.Row("LabelID") = CurLabelID
    End Sub

    Private Sub dgvLabels_CurrentCellChanged(sender As Object, e As EventArgs) Handles dgvLabels.CurrentCellChanged
        ShowLabel()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        On Error GoTo ErrHandler
        For Each dgv As DataGridView In {dgvLabels, dgvDetails, dgvFields, dgvBarcodes}
            dgv.EndEdit()
            Me.BindingContext(dgv.DataSource).EndCurrentEdit()
        Next
        dcLabels.UpdateTable()
        dcDetails.UpdateTable()
        dcFields.UpdateTable()
        dcBarcodes.UpdateTable()
        ShowLabel()
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmLabelSetup_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        For Each dgv As DataGridView In {dgvLabels, dgvDetails, dgvFields, dgvBarcodes}
            dgv.DataSource = Nothing
        Next
        For Each dc As DataCls In {dcLabels, dcDetails, dcFields, dcBarcodes}
            If dc IsNot Nothing Then dc.Dispose()
        Next
        dcLabels = Nothing
        dcDetails = Nothing
        dcFields = Nothing
        dcBarcodes = Nothing
    End Sub
End Class
