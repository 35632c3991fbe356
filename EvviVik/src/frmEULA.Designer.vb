<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEULA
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
        Me.txtEULA = New System.Windows.Forms.TextBox()
        Me.pnlAccept = New System.Windows.Forms.Panel()
        Me.chkSendData = New System.Windows.Forms.CheckBox()
        Me.btnAccept = New System.Windows.Forms.Button()
        Me.pnlAccept.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtEULA
        '
        Me.txtEULA.BackColor = System.Drawing.Color.White
        Me.txtEULA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtEULA.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.txtEULA.Multiline = True
        Me.txtEULA.Name = "txtEULA"
        Me.txtEULA.ReadOnly = True
        Me.txtEULA.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtEULA.Size = New System.Drawing.Size(600, 330)
        Me.txtEULA.TabIndex = 0
        Me.txtEULA.TabStop = False
        Me.txtEULA.Text = "END USER LICENSE AGREEMENT" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "This software is licensed for use with the machine it was supplied with. It controls moving " & _
            "machinery: use it only as the machine's manual describes, with every guard and emergency stop in place." & _
            Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "With the box below ticked, the software sends diagnostic data (error messages, the software version and " & _
            "the machine type) to the supplier. This can be changed later under SYSTEM SETTINGS, Send DMG Data."
        '
        'pnlAccept
        '
        Me.pnlAccept.Controls.Add(Me.chkSendData)
        Me.pnlAccept.Controls.Add(Me.btnAccept)
        Me.pnlAccept.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlAccept.Name = "pnlAccept"
        Me.pnlAccept.Size = New System.Drawing.Size(600, 100)
        Me.pnlAccept.TabIndex = 1
        '
        'chkSendData
        '
        Me.chkSendData.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.chkSendData.Location = New System.Drawing.Point(12, 8)
        Me.chkSendData.Name = "chkSendData"
        Me.chkSendData.Size = New System.Drawing.Size(576, 30)
        Me.chkSendData.TabIndex = 2
        Me.chkSendData.Text = "SEND DIAGNOSTIC DATA"
        Me.chkSendData.UseVisualStyleBackColor = True
        '
        'btnAccept
        '
        Me.btnAccept.BackColor = System.Drawing.Color.DimGray
        Me.btnAccept.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btnAccept.ForeColor = System.Drawing.Color.White
        Me.btnAccept.Location = New System.Drawing.Point(225, 44)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(150, 50)
        Me.btnAccept.TabIndex = 3
        Me.btnAccept.Text = "ACCEPT"
        Me.btnAccept.UseVisualStyleBackColor = False
        '
        'frmEULA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(600, 430)
        Me.Controls.Add(Me.txtEULA)
        Me.Controls.Add(Me.pnlAccept)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmEULA"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LICENSE AGREEMENT"
        Me.pnlAccept.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtEULA As TextBox
    Friend WithEvents pnlAccept As Panel
    Friend WithEvents chkSendData As CheckBox
    Friend WithEvents btnAccept As Button
End Class
