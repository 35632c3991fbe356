<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlBevelCut
    Inherits EvviVik.BaseUC

    'UserControl overrides dispose to clean up the component list.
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.tlpBottomMenu = New System.Windows.Forms.TableLayoutPanel()
        Me.ctlBackButton1 = New EvviVik.ctlBackButton()
        Me.ctlMainMenuButton1 = New EvviVik.ctlMainMenuButton()
        Me.btnAngle = New System.Windows.Forms.Button()
        Me.txtAngle = New System.Windows.Forms.TextBox()
        Me.btnHeight = New System.Windows.Forms.Button()
        Me.txtHeight = New System.Windows.Forms.TextBox()
        Me.btnCut = New System.Windows.Forms.Button()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.lblStatusBar = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.tlpBottomMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel3, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1022, 766)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1022, 33)
        Me.Panel3.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(1022, 33)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "BEVEL CUT"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Silver
        Me.Panel1.Controls.Add(Me.btnAngle)
        Me.Panel1.Controls.Add(Me.txtAngle)
        Me.Panel1.Controls.Add(Me.btnHeight)
        Me.Panel1.Controls.Add(Me.txtHeight)
        Me.Panel1.Controls.Add(Me.btnCut)
        Me.Panel1.Controls.Add(Me.btnStop)
        Me.Panel1.Controls.Add(Me.lblStatusBar)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 36)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1016, 667)
        Me.Panel1.TabIndex = 1
        '
        'btnAngle
        '
        Me.btnAngle.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnAngle.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAngle.ForeColor = System.Drawing.Color.White
        Me.btnAngle.Location = New System.Drawing.Point(300, 40)
        Me.btnAngle.Name = "btnAngle"
        Me.btnAngle.Size = New System.Drawing.Size(220, 50)
        Me.btnAngle.TabIndex = 1
        Me.btnAngle.Text = "BEVEL ANGLE"
        Me.btnAngle.UseVisualStyleBackColor = False
        '
        'txtAngle
        '
        Me.txtAngle.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAngle.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtAngle.Location = New System.Drawing.Point(535, 48)
        Me.txtAngle.Name = "txtAngle"
        Me.txtAngle.Size = New System.Drawing.Size(160, 29)
        Me.txtAngle.TabIndex = 2
        '
        'btnHeight
        '
        Me.btnHeight.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnHeight.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHeight.ForeColor = System.Drawing.Color.White
        Me.btnHeight.Location = New System.Drawing.Point(300, 110)
        Me.btnHeight.Name = "btnHeight"
        Me.btnHeight.Size = New System.Drawing.Size(220, 50)
        Me.btnHeight.TabIndex = 3
        Me.btnHeight.Text = "PART HEIGHT"
        Me.btnHeight.UseVisualStyleBackColor = False
        '
        'txtHeight
        '
        Me.txtHeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtHeight.Location = New System.Drawing.Point(535, 118)
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.Size = New System.Drawing.Size(160, 29)
        Me.txtHeight.TabIndex = 4
        '
        'btnCut
        '
        Me.btnCut.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnCut.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCut.ForeColor = System.Drawing.Color.White
        Me.btnCut.Location = New System.Drawing.Point(300, 200)
        Me.btnCut.Name = "btnCut"
        Me.btnCut.Size = New System.Drawing.Size(220, 70)
        Me.btnCut.TabIndex = 5
        Me.btnCut.Text = "CUT"
        Me.btnCut.UseVisualStyleBackColor = False
        '
        'btnStop
        '
        Me.btnStop.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnStop.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStop.ForeColor = System.Drawing.Color.White
        Me.btnStop.Location = New System.Drawing.Point(535, 200)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(160, 70)
        Me.btnStop.TabIndex = 6
        Me.btnStop.Text = "STOP"
        Me.btnStop.UseVisualStyleBackColor = False
        '
        'lblStatusBar
        '
        Me.lblStatusBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStatusBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatusBar.BackColor = System.Drawing.Color.White
        Me.lblStatusBar.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatusBar.Location = New System.Drawing.Point(10, 620)
        Me.lblStatusBar.Name = "lblStatusBar"
        Me.lblStatusBar.Size = New System.Drawing.Size(996, 35)
        Me.lblStatusBar.TabIndex = 7
        Me.lblStatusBar.Text = ""
        Me.lblStatusBar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.Controls.Add(Me.tlpBottomMenu)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 706)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1022, 60)
        Me.Panel2.TabIndex = 2
        '
        'tlpBottomMenu
        '
        Me.tlpBottomMenu.ColumnCount = 5
        Me.tlpBottomMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpBottomMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpBottomMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.tlpBottomMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpBottomMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpBottomMenu.Controls.Add(Me.ctlMainMenuButton1, 2, 0)
        Me.tlpBottomMenu.Controls.Add(Me.ctlBackButton1, 0, 0)
        Me.tlpBottomMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpBottomMenu.Location = New System.Drawing.Point(0, 0)
        Me.tlpBottomMenu.Name = "tlpBottomMenu"
        Me.tlpBottomMenu.RowCount = 1
        Me.tlpBottomMenu.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpBottomMenu.Size = New System.Drawing.Size(1022, 60)
        Me.tlpBottomMenu.TabIndex = 0
        '
        'ctlMainMenuButton1
        '
        Me.ctlMainMenuButton1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ctlMainMenuButton1.FloatingPanel = Nothing
        Me.ctlMainMenuButton1.Location = New System.Drawing.Point(489, 8)
        Me.ctlMainMenuButton1.Name = "ctlMainMenuButton1"
        Me.ctlMainMenuButton1.Size = New System.Drawing.Size(43, 43)
        Me.ctlMainMenuButton1.TabIndex = 1
        Me.ctlMainMenuButton1.TabStop = False
        '
        'ctlBackButton1
        '
        Me.ctlBackButton1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ctlBackButton1.BackColor = System.Drawing.Color.Transparent
        Me.ctlBackButton1.FloatingPanel = Nothing
        Me.ctlBackButton1.Location = New System.Drawing.Point(8, 8)
        Me.ctlBackButton1.Name = "ctlBackButton1"
        Me.ctlBackButton1.Size = New System.Drawing.Size(43, 43)
        Me.ctlBackButton1.TabIndex = 0
        Me.ctlBackButton1.TabStop = False
        '
        'ctlBevelCut
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ctlBevelCut"
        Me.Size = New System.Drawing.Size(1022, 766)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.tlpBottomMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Label3 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents tlpBottomMenu As TableLayoutPanel
    Friend WithEvents ctlBackButton1 As ctlBackButton
    Friend WithEvents ctlMainMenuButton1 As ctlMainMenuButton
    Friend WithEvents btnAngle As Button
    Friend WithEvents txtAngle As TextBox
    Friend WithEvents btnHeight As Button
    Friend WithEvents txtHeight As TextBox
    Friend WithEvents btnCut As Button
    Friend WithEvents btnStop As Button
    Friend WithEvents lblStatusBar As Label
End Class
