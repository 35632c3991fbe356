<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOPTMSG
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblMessageLabel = New System.Windows.Forms.Label()
        Me.btnAffirmative = New System.Windows.Forms.Button()
        Me.btnNegative = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Silver
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblMessageLabel)
        Me.Panel1.Controls.Add(Me.btnAffirmative)
        Me.Panel1.Controls.Add(Me.btnNegative)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(400, 250)
        Me.Panel1.TabIndex = 0
        '
        'lblMessageLabel
        '
        Me.lblMessageLabel.BackColor = System.Drawing.Color.Blue
        Me.lblMessageLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold)
        Me.lblMessageLabel.ForeColor = System.Drawing.Color.White
        Me.lblMessageLabel.Location = New System.Drawing.Point(10, 10)
        Me.lblMessageLabel.Name = "lblMessageLabel"
        Me.lblMessageLabel.Size = New System.Drawing.Size(378, 160)
        Me.lblMessageLabel.TabIndex = 0
        Me.lblMessageLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnAffirmative
        '
        Me.btnAffirmative.BackColor = System.Drawing.Color.DimGray
        Me.btnAffirmative.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btnAffirmative.ForeColor = System.Drawing.Color.White
        Me.btnAffirmative.Location = New System.Drawing.Point(50, 185)
        Me.btnAffirmative.Name = "btnAffirmative"
        Me.btnAffirmative.Size = New System.Drawing.Size(100, 50)
        Me.btnAffirmative.TabIndex = 1
        Me.btnAffirmative.Text = "OK"
        Me.btnAffirmative.UseVisualStyleBackColor = False
        '
        'btnNegative
        '
        Me.btnNegative.BackColor = System.Drawing.Color.DimGray
        Me.btnNegative.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btnNegative.ForeColor = System.Drawing.Color.White
        Me.btnNegative.Location = New System.Drawing.Point(250, 185)
        Me.btnNegative.Name = "btnNegative"
        Me.btnNegative.Size = New System.Drawing.Size(100, 50)
        Me.btnNegative.TabIndex = 2
        Me.btnNegative.Text = "NO"
        Me.btnNegative.UseVisualStyleBackColor = False
        '
        'frmOPTMSG
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(400, 250)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmOPTMSG"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MESSAGE"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents lblMessageLabel As Label
    Friend WithEvents btnAffirmative As Button
    Friend WithEvents btnNegative As Button
End Class
