<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.C1TabCenter = New C1.Win.C1Command.C1DockingTab()
        Me.C1DockingTabPage2 = New C1.Win.C1Command.C1DockingTabPage()
        Me.ctlMainMenu1 = New EvviVik.ctlMainMenu()
        Me.C1TabCenter.SuspendLayout()
        Me.C1DockingTabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'C1TabCenter
        '
        Me.C1TabCenter.Controls.Add(Me.C1DockingTabPage2)
        Me.C1TabCenter.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.C1TabCenter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1TabCenter.ItemSize = New System.Drawing.Size(0, 1)
        Me.C1TabCenter.Location = New System.Drawing.Point(0, 0)
        Me.C1TabCenter.Name = "C1TabCenter"
        Me.C1TabCenter.Size = New System.Drawing.Size(1024, 768)
        Me.C1TabCenter.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.C1TabCenter.TabIndex = 0
        '
        'C1DockingTabPage2
        '
        Me.C1DockingTabPage2.Controls.Add(Me.ctlMainMenu1)
        Me.C1DockingTabPage2.Location = New System.Drawing.Point(0, 0)
        Me.C1DockingTabPage2.Name = "C1DockingTabPage2"
        Me.C1DockingTabPage2.Size = New System.Drawing.Size(1024, 768)
        Me.C1DockingTabPage2.TabIndex = 0
        Me.C1DockingTabPage2.Text = "MAIN MENU"
        '
        'ctlMainMenu1
        '
        Me.ctlMainMenu1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlMainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.ctlMainMenu1.Name = "ctlMainMenu1"
        Me.ctlMainMenu1.Size = New System.Drawing.Size(1024, 768)
        Me.ctlMainMenu1.TabIndex = 0
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 768)
        Me.Controls.Add(Me.C1TabCenter)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "EvviVik"
        Me.C1TabCenter.ResumeLayout(False)
        Me.C1DockingTabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents C1TabCenter As C1.Win.C1Command.C1DockingTab
    Friend WithEvents C1DockingTabPage2 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents ctlMainMenu1 As ctlMainMenu
End Class
