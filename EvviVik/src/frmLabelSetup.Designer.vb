<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLabelSetup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblLabels = New System.Windows.Forms.Label()
        Me.btnAddLabel = New System.Windows.Forms.Button()
        Me.dgvLabels = New System.Windows.Forms.DataGridView()
        Me.lblDetails = New System.Windows.Forms.Label()
        Me.btnAddDetail = New System.Windows.Forms.Button()
        Me.dgvDetails = New System.Windows.Forms.DataGridView()
        Me.lblFields = New System.Windows.Forms.Label()
        Me.btnAddField = New System.Windows.Forms.Button()
        Me.dgvFields = New System.Windows.Forms.DataGridView()
        Me.lblBarcodes = New System.Windows.Forms.Label()
        Me.btnAddBarcode = New System.Windows.Forms.Button()
        Me.dgvBarcodes = New System.Windows.Forms.DataGridView()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.dgvLabels, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvFields, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvBarcodes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblLabels
        '
        Me.lblLabels.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblLabels.Location = New System.Drawing.Point(12, 9)
        Me.lblLabels.Name = "lblLabels"
        Me.lblLabels.Size = New System.Drawing.Size(200, 22)
        Me.lblLabels.TabIndex = 0
        Me.lblLabels.Text = "LABELS"
        '
        'btnAddLabel
        '
        Me.btnAddLabel.BackColor = System.Drawing.Color.DimGray
        Me.btnAddLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnAddLabel.ForeColor = System.Drawing.Color.White
        Me.btnAddLabel.Location = New System.Drawing.Point(232, 6)
        Me.btnAddLabel.Name = "btnAddLabel"
        Me.btnAddLabel.Size = New System.Drawing.Size(80, 24)
        Me.btnAddLabel.TabIndex = 1
        Me.btnAddLabel.Text = "ADD"
        Me.btnAddLabel.UseVisualStyleBackColor = False
        '
        'dgvLabels
        '
        Me.dgvLabels.AllowUserToAddRows = False
        Me.dgvLabels.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLabels.Location = New System.Drawing.Point(12, 32)
        Me.dgvLabels.Name = "dgvLabels"
        Me.dgvLabels.Size = New System.Drawing.Size(300, 200)
        Me.dgvLabels.TabIndex = 2
        '
        'lblDetails
        '
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblDetails.Location = New System.Drawing.Point(324, 9)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(200, 22)
        Me.lblDetails.TabIndex = 3
        Me.lblDetails.Text = "LABEL DETAILS"
        '
        'btnAddDetail
        '
        Me.btnAddDetail.BackColor = System.Drawing.Color.DimGray
        Me.btnAddDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnAddDetail.ForeColor = System.Drawing.Color.White
        Me.btnAddDetail.Location = New System.Drawing.Point(908, 6)
        Me.btnAddDetail.Name = "btnAddDetail"
        Me.btnAddDetail.Size = New System.Drawing.Size(80, 24)
        Me.btnAddDetail.TabIndex = 4
        Me.btnAddDetail.Text = "ADD"
        Me.btnAddDetail.UseVisualStyleBackColor = False
        '
        'dgvDetails
        '
        Me.dgvDetails.AllowUserToAddRows = False
        Me.dgvDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetails.Location = New System.Drawing.Point(324, 32)
        Me.dgvDetails.Name = "dgvDetails"
        Me.dgvDetails.Size = New System.Drawing.Size(664, 200)
        Me.dgvDetails.TabIndex = 5
        '
        'lblFields
        '
        Me.lblFields.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblFields.Location = New System.Drawing.Point(12, 240)
        Me.lblFields.Name = "lblFields"
        Me.lblFields.Size = New System.Drawing.Size(200, 22)
        Me.lblFields.TabIndex = 6
        Me.lblFields.Text = "FIELDS"
        '
        'btnAddField
        '
        Me.btnAddField.BackColor = System.Drawing.Color.DimGray
        Me.btnAddField.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnAddField.ForeColor = System.Drawing.Color.White
        Me.btnAddField.Location = New System.Drawing.Point(908, 237)
        Me.btnAddField.Name = "btnAddField"
        Me.btnAddField.Size = New System.Drawing.Size(80, 24)
        Me.btnAddField.TabIndex = 7
        Me.btnAddField.Text = "ADD"
        Me.btnAddField.UseVisualStyleBackColor = False
        '
        'dgvFields
        '
        Me.dgvFields.AllowUserToAddRows = False
        Me.dgvFields.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFields.Location = New System.Drawing.Point(12, 263)
        Me.dgvFields.Name = "dgvFields"
        Me.dgvFields.Size = New System.Drawing.Size(976, 200)
        Me.dgvFields.TabIndex = 8
        '
        'lblBarcodes
        '
        Me.lblBarcodes.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblBarcodes.Location = New System.Drawing.Point(12, 470)
        Me.lblBarcodes.Name = "lblBarcodes"
        Me.lblBarcodes.Size = New System.Drawing.Size(200, 22)
        Me.lblBarcodes.TabIndex = 9
        Me.lblBarcodes.Text = "BARCODES"
        '
        'btnAddBarcode
        '
        Me.btnAddBarcode.BackColor = System.Drawing.Color.DimGray
        Me.btnAddBarcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnAddBarcode.ForeColor = System.Drawing.Color.White
        Me.btnAddBarcode.Location = New System.Drawing.Point(908, 467)
        Me.btnAddBarcode.Name = "btnAddBarcode"
        Me.btnAddBarcode.Size = New System.Drawing.Size(80, 24)
        Me.btnAddBarcode.TabIndex = 10
        Me.btnAddBarcode.Text = "ADD"
        Me.btnAddBarcode.UseVisualStyleBackColor = False
        '
        'dgvBarcodes
        '
        Me.dgvBarcodes.AllowUserToAddRows = False
        Me.dgvBarcodes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvBarcodes.Location = New System.Drawing.Point(12, 493)
        Me.dgvBarcodes.Name = "dgvBarcodes"
        Me.dgvBarcodes.Size = New System.Drawing.Size(976, 140)
        Me.dgvBarcodes.TabIndex = 11
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.DimGray
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.Location = New System.Drawing.Point(12, 640)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(150, 50)
        Me.btnSave.TabIndex = 12
        Me.btnSave.Text = "SAVE"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.DimGray
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Location = New System.Drawing.Point(838, 640)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(150, 50)
        Me.btnClose.TabIndex = 13
        Me.btnClose.Text = "CLOSE"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'frmLabelSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.lblLabels)
        Me.Controls.Add(Me.btnAddLabel)
        Me.Controls.Add(Me.dgvLabels)
        Me.Controls.Add(Me.lblDetails)
        Me.Controls.Add(Me.btnAddDetail)
        Me.Controls.Add(Me.dgvDetails)
        Me.Controls.Add(Me.lblFields)
        Me.Controls.Add(Me.btnAddField)
        Me.Controls.Add(Me.dgvFields)
        Me.Controls.Add(Me.lblBarcodes)
        Me.Controls.Add(Me.btnAddBarcode)
        Me.Controls.Add(Me.dgvBarcodes)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnClose)
        Me.Name = "frmLabelSetup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LABEL SETUP"
        CType(Me.dgvLabels, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvFields, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvBarcodes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblLabels As Label
    Friend WithEvents btnAddLabel As Button
    Friend WithEvents dgvLabels As DataGridView
    Friend WithEvents lblDetails As Label
    Friend WithEvents btnAddDetail As Button
    Friend WithEvents dgvDetails As DataGridView
    Friend WithEvents lblFields As Label
    Friend WithEvents btnAddField As Button
    Friend WithEvents dgvFields As DataGridView
    Friend WithEvents lblBarcodes As Label
    Friend WithEvents btnAddBarcode As Button
    Friend WithEvents dgvBarcodes As DataGridView
    Friend WithEvents btnSave As Button
    Friend WithEvents btnClose As Button
End Class
