<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlDatabaseMenu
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
        Me.btnPartsLibrary = New System.Windows.Forms.Button()
        Me.btnStockInventory = New System.Windows.Forms.Button()
        Me.btnDropInventory = New System.Windows.Forms.Button()
        Me.btnRacks = New System.Windows.Forms.Button()
        Me.btnAcceptableParts = New System.Windows.Forms.Button()
        Me.btnColorMenuSettings = New System.Windows.Forms.Button()
        Me.btnReports = New System.Windows.Forms.Button()
        Me.btnToolLibrary = New System.Windows.Forms.Button()
        Me.btnChuckLibrary = New System.Windows.Forms.Button()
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
        Me.Label3.Text = "DATABASES"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Silver
        Me.Panel1.Controls.Add(Me.btnPartsLibrary)
        Me.Panel1.Controls.Add(Me.btnStockInventory)
        Me.Panel1.Controls.Add(Me.btnDropInventory)
        Me.Panel1.Controls.Add(Me.btnRacks)
        Me.Panel1.Controls.Add(Me.btnAcceptableParts)
        Me.Panel1.Controls.Add(Me.btnColorMenuSettings)
        Me.Panel1.Controls.Add(Me.btnReports)
        Me.Panel1.Controls.Add(Me.btnToolLibrary)
        Me.Panel1.Controls.Add(Me.btnChuckLibrary)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 36)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1016, 667)
        Me.Panel1.TabIndex = 1
        '
        'btnPartsLibrary
        '
        Me.btnPartsLibrary.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnPartsLibrary.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPartsLibrary.ForeColor = System.Drawing.Color.White
        Me.btnPartsLibrary.Location = New System.Drawing.Point(198, 90)
        Me.btnPartsLibrary.Name = "btnPartsLibrary"
        Me.btnPartsLibrary.Size = New System.Drawing.Size(190, 96)
        Me.btnPartsLibrary.TabIndex = 1
        Me.btnPartsLibrary.Text = "PARTS LIBRARY"
        Me.btnPartsLibrary.UseVisualStyleBackColor = False
        '
        'btnStockInventory
        '
        Me.btnStockInventory.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnStockInventory.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStockInventory.ForeColor = System.Drawing.Color.White
        Me.btnStockInventory.Location = New System.Drawing.Point(413, 90)
        Me.btnStockInventory.Name = "btnStockInventory"
        Me.btnStockInventory.Size = New System.Drawing.Size(190, 96)
        Me.btnStockInventory.TabIndex = 2
        Me.btnStockInventory.Text = "STOCK INVENTORY"
        Me.btnStockInventory.UseVisualStyleBackColor = False
        '
        'btnDropInventory
        '
        Me.btnDropInventory.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnDropInventory.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDropInventory.ForeColor = System.Drawing.Color.White
        Me.btnDropInventory.Location = New System.Drawing.Point(628, 90)
        Me.btnDropInventory.Name = "btnDropInventory"
        Me.btnDropInventory.Size = New System.Drawing.Size(190, 96)
        Me.btnDropInventory.TabIndex = 3
        Me.btnDropInventory.Text = "DROP INVENTORY"
        Me.btnDropInventory.UseVisualStyleBackColor = False
        '
        'btnRacks
        '
        Me.btnRacks.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnRacks.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRacks.ForeColor = System.Drawing.Color.White
        Me.btnRacks.Location = New System.Drawing.Point(198, 211)
        Me.btnRacks.Name = "btnRacks"
        Me.btnRacks.Size = New System.Drawing.Size(190, 96)
        Me.btnRacks.TabIndex = 4
        Me.btnRacks.Text = "RACKS"
        Me.btnRacks.UseVisualStyleBackColor = False
        '
        'btnAcceptableParts
        '
        Me.btnAcceptableParts.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnAcceptableParts.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAcceptableParts.ForeColor = System.Drawing.Color.White
        Me.btnAcceptableParts.Location = New System.Drawing.Point(413, 211)
        Me.btnAcceptableParts.Name = "btnAcceptableParts"
        Me.btnAcceptableParts.Size = New System.Drawing.Size(190, 96)
        Me.btnAcceptableParts.TabIndex = 5
        Me.btnAcceptableParts.Text = "ACCEPTABLE PARTS"
        Me.btnAcceptableParts.UseVisualStyleBackColor = False
        '
        'btnColorMenuSettings
        '
        Me.btnColorMenuSettings.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnColorMenuSettings.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnColorMenuSettings.ForeColor = System.Drawing.Color.White
        Me.btnColorMenuSettings.Location = New System.Drawing.Point(628, 211)
        Me.btnColorMenuSettings.Name = "btnColorMenuSettings"
        Me.btnColorMenuSettings.Size = New System.Drawing.Size(190, 96)
        Me.btnColorMenuSettings.TabIndex = 6
        Me.btnColorMenuSettings.Text = "COLOR MENU"
        Me.btnColorMenuSettings.UseVisualStyleBackColor = False
        '
        'btnReports
        '
        Me.btnReports.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnReports.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReports.ForeColor = System.Drawing.Color.White
        Me.btnReports.Location = New System.Drawing.Point(198, 332)
        Me.btnReports.Name = "btnReports"
        Me.btnReports.Size = New System.Drawing.Size(190, 96)
        Me.btnReports.TabIndex = 7
        Me.btnReports.Text = "REPORTS"
        Me.btnReports.UseVisualStyleBackColor = False
        '
        'btnToolLibrary
        '
        Me.btnToolLibrary.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnToolLibrary.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnToolLibrary.ForeColor = System.Drawing.Color.White
        Me.btnToolLibrary.Location = New System.Drawing.Point(413, 332)
        Me.btnToolLibrary.Name = "btnToolLibrary"
        Me.btnToolLibrary.Size = New System.Drawing.Size(190, 96)
        Me.btnToolLibrary.TabIndex = 8
        Me.btnToolLibrary.Text = "TOOL LIBRARY"
        Me.btnToolLibrary.UseVisualStyleBackColor = False
        '
        'btnChuckLibrary
        '
        Me.btnChuckLibrary.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnChuckLibrary.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChuckLibrary.ForeColor = System.Drawing.Color.White
        Me.btnChuckLibrary.Location = New System.Drawing.Point(628, 332)
        Me.btnChuckLibrary.Name = "btnChuckLibrary"
        Me.btnChuckLibrary.Size = New System.Drawing.Size(190, 96)
        Me.btnChuckLibrary.TabIndex = 9
        Me.btnChuckLibrary.Text = "CHUCK LIBRARY"
        Me.btnChuckLibrary.UseVisualStyleBackColor = False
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
        'ctlDatabaseMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ctlDatabaseMenu"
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
    Friend WithEvents btnPartsLibrary As Button
    Friend WithEvents btnStockInventory As Button
    Friend WithEvents btnDropInventory As Button
    Friend WithEvents btnRacks As Button
    Friend WithEvents btnAcceptableParts As Button
    Friend WithEvents btnColorMenuSettings As Button
    Friend WithEvents btnReports As Button
    Friend WithEvents btnToolLibrary As Button
    Friend WithEvents btnChuckLibrary As Button
End Class
