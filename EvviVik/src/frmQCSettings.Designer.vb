<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQCSettings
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
        Me.chkQCEnabled = New System.Windows.Forms.CheckBox()
        Me.lblQCType = New System.Windows.Forms.Label()
        Me.cboQCType = New System.Windows.Forms.ComboBox()
        Me.btnQCAmount = New System.Windows.Forms.Button()
        Me.txtQCAmount = New System.Windows.Forms.TextBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'chkQCEnabled
        '
        Me.chkQCEnabled.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.chkQCEnabled.Location = New System.Drawing.Point(20, 20)
        Me.chkQCEnabled.Name = "chkQCEnabled"
        Me.chkQCEnabled.Size = New System.Drawing.Size(300, 30)
        Me.chkQCEnabled.TabIndex = 0
        Me.chkQCEnabled.Text = "QC ENABLED"
        '
        'lblQCType
        '
        Me.lblQCType.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblQCType.Location = New System.Drawing.Point(20, 68)
        Me.lblQCType.Name = "lblQCType"
        Me.lblQCType.Size = New System.Drawing.Size(150, 25)
        Me.lblQCType.TabIndex = 1
        Me.lblQCType.Text = "QC TYPE"
        '
        'cboQCType
        '
        Me.cboQCType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboQCType.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.cboQCType.Items.AddRange(New Object() {"PARTS", "CUTS", "TIME"})
        Me.cboQCType.Location = New System.Drawing.Point(190, 65)
        Me.cboQCType.Name = "cboQCType"
        Me.cboQCType.Size = New System.Drawing.Size(150, 28)
        Me.cboQCType.TabIndex = 2
        '
        'btnQCAmount
        '
        Me.btnQCAmount.BackColor = System.Drawing.Color.DimGray
        Me.btnQCAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btnQCAmount.ForeColor = System.Drawing.Color.White
        Me.btnQCAmount.Location = New System.Drawing.Point(20, 110)
        Me.btnQCAmount.Name = "btnQCAmount"
        Me.btnQCAmount.Size = New System.Drawing.Size(150, 40)
        Me.btnQCAmount.TabIndex = 3
        Me.btnQCAmount.Text = "QC AMOUNT"
        Me.btnQCAmount.UseVisualStyleBackColor = False
        '
        'txtQCAmount
        '
        Me.txtQCAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.txtQCAmount.Location = New System.Drawing.Point(190, 116)
        Me.txtQCAmount.Name = "txtQCAmount"
        Me.txtQCAmount.ReadOnly = True
        Me.txtQCAmount.Size = New System.Drawing.Size(150, 26)
        Me.txtQCAmount.TabIndex = 4
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.DimGray
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.Location = New System.Drawing.Point(20, 185)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(150, 50)
        Me.btnSave.TabIndex = 5
        Me.btnSave.Text = "SAVE"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.DimGray
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Location = New System.Drawing.Point(270, 185)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(150, 50)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "CLOSE"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'frmQCSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(440, 250)
        Me.Controls.Add(Me.chkQCEnabled)
        Me.Controls.Add(Me.lblQCType)
        Me.Controls.Add(Me.cboQCType)
        Me.Controls.Add(Me.btnQCAmount)
        Me.Controls.Add(Me.txtQCAmount)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnClose)
        Me.Name = "frmQCSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "QC SETTINGS"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents chkQCEnabled As CheckBox
    Friend WithEvents lblQCType As Label
    Friend WithEvents cboQCType As ComboBox
    Friend WithEvents btnQCAmount As Button
    Friend WithEvents txtQCAmount As TextBox
    Friend WithEvents btnSave As Button
    Friend WithEvents btnClose As Button
End Class
