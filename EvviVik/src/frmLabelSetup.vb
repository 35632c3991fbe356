''' <summary>
''' Label layouts for the label printer: the tables Labels, LabelDetails, LabelFields and
''' LabelBarcodes, which label printing reads; the rows of a label carry its ID in LabelID. SAVE
''' writes all four tables back.
''' </summary>
Public Class frmLabelSetup

    Private dcLabels, dcDetails, dcFields, dcBarcodes As DataCls

    Private Sub frmLabelSetup_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        On Error GoTo ErrHandler
        If Not Visible Then Exit Sub
        dcLabels = New DataCls("SELECT * FROM Labels", DataDB, True, True, True)
        ' A new label shows its ID once saved, so its rows can name it.
        AddHandler dcLabels.DA.RowUpdated, AddressOf OnRowUpdated_ID
        dcDetails = New DataCls("SELECT * FROM LabelDetails", DataDB, True, True, True)
        dcFields = New DataCls("SELECT * FROM LabelFields", DataDB, True, True, True)
        dcBarcodes = New DataCls("SELECT * FROM LabelBarcodes", DataDB, True, True, True)
        dgvLabels.DataSource = dcLabels.DT
        dgvDetails.DataSource = dcDetails.DT
        dgvFields.DataSource = dcFields.DT
        dgvBarcodes.DataSource = dcBarcodes.DT
        For Each dgv As DataGridView In {dgvDetails, dgvFields, dgvBarcodes}
            If dgv.Columns.Contains("ID") Then dgv.Columns("ID").Visible = False
        Next
        If dgvLabels.Columns.Contains("ID") Then dgvLabels.Columns("ID").ReadOnly = True
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    ''' <summary>
    ''' Rows are added here rather than through the grids' empty last row.
    ''' </summary>
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAddLabel.Click, btnAddDetail.Click, btnAddField.Click, btnAddBarcode.Click
        Dim dc As DataCls
        If sender Is btnAddLabel Then
            dc = dcLabels
        ElseIf sender Is btnAddDetail Then
            dc = dcDetails
        ElseIf sender Is btnAddField Then
            dc = dcFields
        Else
            dc = dcBarcodes
        End If
        dc.DT.Rows.Add(dc.DT.NewRow)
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
