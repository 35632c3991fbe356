<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEnterWindow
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
        Me.ctlKeypad21 = New EvviVik.ctlKeypad2()
        Me.SuspendLayout()
        '
        'ctlKeypad21
        '
        Me.ctlKeypad21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlKeypad21.Location = New System.Drawing.Point(0, 0)
        Me.ctlKeypad21.Name = "ctlKeypad21"
        Me.ctlKeypad21.Size = New System.Drawing.Size(300, 380)
        Me.ctlKeypad21.TabIndex = 0
        '
        'frmEnterWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 380)
        Me.ControlBox = False
        Me.Controls.Add(Me.ctlKeypad21)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmEnterWindow"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ENTER WINDOW"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ctlKeypad21 As ctlKeypad2
End Class
