Partial Class ctlNotcherSettings
    Inherits BaseUC

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.tlpBottomMenu = New System.Windows.Forms.TableLayoutPanel()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.TableLayoutPanel14 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel15 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.ctlMainMenuButton1 = New EvviVik.ctlMainMenuButton()
        Me.ctlBackButton1 = New EvviVik.ctlBackButton()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnLabelSetup = New System.Windows.Forms.Button()
        Me.btnViewTotals = New System.Windows.Forms.Button()
        Me.btnMergeFormat = New System.Windows.Forms.Button()
        Me.btnUserList = New System.Windows.Forms.Button()
        Me.btnClampPositions = New System.Windows.Forms.Button()
        Me.btnQCSettings = New System.Windows.Forms.Button()
        Me.TableLayoutPanel8 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtMaxDrop = New System.Windows.Forms.TextBox()
        Me.txtMinYield = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.tsFabOnlyLabels = New JCS.ToggleSwitch()
        Me.tsTurnOffDrills = New JCS.ToggleSwitch()
        Me.tsMeasureStock = New JCS.ToggleSwitch()
        Me.tsMotionLog = New JCS.ToggleSwitch()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.tsCheckForUpdate = New JCS.ToggleSwitch()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.tsPrintMiterLabel = New JCS.ToggleSwitch()
        Me.tsDepleteDrops = New JCS.ToggleSwitch()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.tsPrintLabels = New JCS.ToggleSwitch()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.tsDoubleLabels = New JCS.ToggleSwitch()
        Me.tsDropTracking = New JCS.ToggleSwitch()
        Me.tsCutDropsFirst = New JCS.ToggleSwitch()
        Me.tsFishMouth = New JCS.ToggleSwitch()
        Me.tsOptimize = New JCS.ToggleSwitch()
        Me.tsExtEncoder = New JCS.ToggleSwitch()
        Me.tsRemoveEachPart = New JCS.ToggleSwitch()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.tsUnlimitedStock = New JCS.ToggleSwitch()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.tsMultithreading = New JCS.ToggleSwitch()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.tsSendData = New JCS.ToggleSwitch()
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtCompanyName = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtMergePath = New System.Windows.Forms.TextBox()
        Me.txtMachineID = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel9 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtDefaultStockLength = New System.Windows.Forms.TextBox()
        Me.TxtZone5Adjust = New System.Windows.Forms.TextBox()
        Me.btnDefaultStockLength = New System.Windows.Forms.Button()
        Me.BtnZone5Adjust = New System.Windows.Forms.Button()
        Me.TxtZone6Adjust = New System.Windows.Forms.TextBox()
        Me.BtnZone6Adjust = New System.Windows.Forms.Button()
        Me.TxtZone3Adjust = New System.Windows.Forms.TextBox()
        Me.BtnZone3Adjust = New System.Windows.Forms.Button()
        Me.TxtZone4Adjust = New System.Windows.Forms.TextBox()
        Me.BtnZone4Adjust = New System.Windows.Forms.Button()
        Me.TxtZone1Adjust = New System.Windows.Forms.TextBox()
        Me.BtnZone1Adjust = New System.Windows.Forms.Button()
        Me.TxtZone2Adjust = New System.Windows.Forms.TextBox()
        Me.BtnZone2Adjust = New System.Windows.Forms.Button()
        Me.txtSawOutDelay = New System.Windows.Forms.TextBox()
        Me.btnSawOutDelay = New System.Windows.Forms.Button()
        Me.txtSawInDelay = New System.Windows.Forms.TextBox()
        Me.btnSawInDelay = New System.Windows.Forms.Button()
        Me.txtNotchDelay = New System.Windows.Forms.TextBox()
        Me.btnNotchDelay = New System.Windows.Forms.Button()
        Me.txtSawSpacing = New System.Windows.Forms.TextBox()
        Me.txtNotchWidth = New System.Windows.Forms.TextBox()
        Me.btnNotchWidth = New System.Windows.Forms.Button()
        Me.txtNotchOffset = New System.Windows.Forms.TextBox()
        Me.txtNotchToSawOut = New System.Windows.Forms.TextBox()
        Me.btnEyeToSawOut = New System.Windows.Forms.Button()
        Me.txtEyeToSawOut = New System.Windows.Forms.TextBox()
        Me.btnNotchToSawOut = New System.Windows.Forms.Button()
        Me.btnNotchOffset = New System.Windows.Forms.Button()
        Me.btnSawSpacing = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.tlpBottomMenu.SuspendLayout()
        Me.TableLayoutPanel15.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.TableLayoutPanel8.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel9.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel9, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel7, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(2, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1018, 761)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'Panel9
        '
        Me.Panel9.BackColor = System.Drawing.SystemColors.Control
        Me.Panel9.Controls.Add(Me.tlpBottomMenu)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel9.Location = New System.Drawing.Point(0, 701)
        Me.Panel9.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(1018, 60)
        Me.Panel9.TabIndex = 108
        '
        'tlpBottomMenu
        '
        Me.tlpBottomMenu.ColumnCount = 5
        Me.tlpBottomMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpBottomMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpBottomMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.tlpBottomMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpBottomMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpBottomMenu.Controls.Add(Me.btnExit, 4, 0)
        Me.tlpBottomMenu.Controls.Add(Me.TableLayoutPanel14, 1, 0)
        Me.tlpBottomMenu.Controls.Add(Me.TableLayoutPanel15, 3, 0)
        Me.tlpBottomMenu.Controls.Add(Me.ctlMainMenuButton1, 2, 0)
        Me.tlpBottomMenu.Controls.Add(Me.ctlBackButton1, 0, 0)
        Me.tlpBottomMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpBottomMenu.Location = New System.Drawing.Point(0, 0)
        Me.tlpBottomMenu.Name = "tlpBottomMenu"
        Me.tlpBottomMenu.RowCount = 1
        Me.tlpBottomMenu.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpBottomMenu.Size = New System.Drawing.Size(1018, 60)
        Me.tlpBottomMenu.TabIndex = 105
        '
        'btnExit
        '
        Me.btnExit.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnExit.BackColor = System.Drawing.Color.Transparent
        Me.btnExit.BackgroundImage = My.Resources.Resources.Exit1
        Me.btnExit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnExit.FlatAppearance.BorderSize = 0
        Me.btnExit.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.btnExit.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightGray
        Me.btnExit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExit.Location = New System.Drawing.Point(966, 8)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(43, 43)
        Me.btnExit.TabIndex = 3
        Me.btnExit.TabStop = False
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'TableLayoutPanel14
        '
        Me.TableLayoutPanel14.ColumnCount = 2
        Me.TableLayoutPanel14.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TableLayoutPanel14.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel14.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel14.Location = New System.Drawing.Point(60, 0)
        Me.TableLayoutPanel14.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel14.Name = "TableLayoutPanel14"
        Me.TableLayoutPanel14.RowCount = 1
        Me.TableLayoutPanel14.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel14.Size = New System.Drawing.Size(424, 60)
        Me.TableLayoutPanel14.TabIndex = 4
        '
        'TableLayoutPanel15
        '
        Me.TableLayoutPanel15.ColumnCount = 1
        Me.TableLayoutPanel15.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel15.Controls.Add(Me.btnUpdate, 0, 0)
        Me.TableLayoutPanel15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel15.Location = New System.Drawing.Point(534, 0)
        Me.TableLayoutPanel15.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel15.Name = "TableLayoutPanel15"
        Me.TableLayoutPanel15.RowCount = 1
        Me.TableLayoutPanel15.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel15.Size = New System.Drawing.Size(424, 60)
        Me.TableLayoutPanel15.TabIndex = 5
        '
        'btnUpdate
        '
        Me.btnUpdate.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnUpdate.BackColor = System.Drawing.Color.Green
        Me.btnUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUpdate.ForeColor = System.Drawing.Color.White
        Me.btnUpdate.Location = New System.Drawing.Point(273, 4)
        Me.btnUpdate.Margin = New System.Windows.Forms.Padding(3, 3, 20, 3)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(131, 52)
        Me.btnUpdate.TabIndex = 53
        Me.btnUpdate.Text = "UPDATE"
        Me.btnUpdate.UseVisualStyleBackColor = False
        '
        'ctlMainMenuButton1
        '
        Me.ctlMainMenuButton1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ctlMainMenuButton1.Enabled = False
        Me.ctlMainMenuButton1.FloatingPanel = Nothing
        Me.ctlMainMenuButton1.Location = New System.Drawing.Point(488, 8)
        Me.ctlMainMenuButton1.Margin = New System.Windows.Forms.Padding(4)
        Me.ctlMainMenuButton1.Name = "ctlMainMenuButton1"
        Me.ctlMainMenuButton1.Size = New System.Drawing.Size(42, 43)
        Me.ctlMainMenuButton1.TabIndex = 6
        Me.ctlMainMenuButton1.TabStop = False
        Me.ctlMainMenuButton1.Visible = False
        '
        'ctlBackButton1
        '
        Me.ctlBackButton1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ctlBackButton1.BackColor = System.Drawing.Color.Transparent
        Me.ctlBackButton1.Enabled = False
        Me.ctlBackButton1.FloatingPanel = Nothing
        Me.ctlBackButton1.Location = New System.Drawing.Point(8, 8)
        Me.ctlBackButton1.Margin = New System.Windows.Forms.Padding(4)
        Me.ctlBackButton1.Name = "ctlBackButton1"
        Me.ctlBackButton1.Size = New System.Drawing.Size(43, 43)
        Me.ctlBackButton1.TabIndex = 7
        Me.ctlBackButton1.TabStop = False
        Me.ctlBackButton1.Visible = False
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Gray
        Me.Panel7.Controls.Add(Me.Label3)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(0, 0)
        Me.Panel7.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(1018, 33)
        Me.Panel7.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(1018, 33)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "SYSTEM SETTINGS"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.TableLayoutPanel2)
        Me.Panel1.Location = New System.Drawing.Point(3, 36)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1012, 662)
        Me.Panel1.TabIndex = 10
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 52.47036!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 47.52964!))
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel4, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel3, 0, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(1012, 662)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.BackColor = System.Drawing.Color.Silver
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel5, 0, 4)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel8, 0, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.Panel5, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel6, 0, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel7, 0, 1)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(534, 3)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 5
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 19.6042!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 13.17328!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 67.22252!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 123.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(475, 656)
        Me.TableLayoutPanel4.TabIndex = 8
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 2
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.btnLabelSetup, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.btnViewTotals, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.btnMergeFormat, 1, 2)
        Me.TableLayoutPanel5.Controls.Add(Me.btnUserList, 0, 2)
        Me.TableLayoutPanel5.Controls.Add(Me.btnClampPositions, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.btnQCSettings, 1, 1)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(3, 534)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 3
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(469, 119)
        Me.TableLayoutPanel5.TabIndex = 9
        '
        'btnLabelSetup
        '
        Me.btnLabelSetup.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnLabelSetup.BackColor = System.Drawing.Color.DimGray
        Me.btnLabelSetup.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnLabelSetup.FlatAppearance.BorderSize = 4
        Me.btnLabelSetup.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLabelSetup.ForeColor = System.Drawing.Color.White
        Me.btnLabelSetup.Location = New System.Drawing.Point(15, 3)
        Me.btnLabelSetup.Name = "btnLabelSetup"
        Me.btnLabelSetup.Size = New System.Drawing.Size(203, 33)
        Me.btnLabelSetup.TabIndex = 113
        Me.btnLabelSetup.TabStop = False
        Me.btnLabelSetup.Text = "CUSTOM LABEL SETUP"
        Me.btnLabelSetup.UseVisualStyleBackColor = False
        '
        'btnViewTotals
        '
        Me.btnViewTotals.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnViewTotals.BackColor = System.Drawing.Color.DimGray
        Me.btnViewTotals.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnViewTotals.FlatAppearance.BorderSize = 4
        Me.btnViewTotals.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewTotals.ForeColor = System.Drawing.Color.White
        Me.btnViewTotals.Location = New System.Drawing.Point(250, 3)
        Me.btnViewTotals.Name = "btnViewTotals"
        Me.btnViewTotals.Size = New System.Drawing.Size(203, 33)
        Me.btnViewTotals.TabIndex = 112
        Me.btnViewTotals.TabStop = False
        Me.btnViewTotals.Text = "VIEW TOTALS"
        Me.btnViewTotals.UseVisualStyleBackColor = False
        '
        'btnMergeFormat
        '
        Me.btnMergeFormat.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnMergeFormat.BackColor = System.Drawing.Color.DimGray
        Me.btnMergeFormat.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnMergeFormat.FlatAppearance.BorderSize = 4
        Me.btnMergeFormat.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMergeFormat.ForeColor = System.Drawing.Color.White
        Me.btnMergeFormat.Location = New System.Drawing.Point(250, 82)
        Me.btnMergeFormat.Name = "btnMergeFormat"
        Me.btnMergeFormat.Size = New System.Drawing.Size(203, 34)
        Me.btnMergeFormat.TabIndex = 110
        Me.btnMergeFormat.TabStop = False
        Me.btnMergeFormat.Text = "MERGE FORMAT"
        Me.btnMergeFormat.UseVisualStyleBackColor = False
        '
        'btnUserList
        '
        Me.btnUserList.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnUserList.BackColor = System.Drawing.Color.DimGray
        Me.btnUserList.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnUserList.FlatAppearance.BorderSize = 4
        Me.btnUserList.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUserList.ForeColor = System.Drawing.Color.White
        Me.btnUserList.Location = New System.Drawing.Point(15, 82)
        Me.btnUserList.Name = "btnUserList"
        Me.btnUserList.Size = New System.Drawing.Size(203, 34)
        Me.btnUserList.TabIndex = 109
        Me.btnUserList.TabStop = False
        Me.btnUserList.Text = "VIEW/EDIT USERS"
        Me.btnUserList.UseVisualStyleBackColor = False
        Me.btnUserList.Visible = False
        '
        'btnClampPositions
        '
        Me.btnClampPositions.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnClampPositions.BackColor = System.Drawing.Color.DimGray
        Me.btnClampPositions.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnClampPositions.FlatAppearance.BorderSize = 4
        Me.btnClampPositions.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClampPositions.ForeColor = System.Drawing.Color.White
        Me.btnClampPositions.Location = New System.Drawing.Point(15, 42)
        Me.btnClampPositions.Name = "btnClampPositions"
        Me.btnClampPositions.Size = New System.Drawing.Size(203, 33)
        Me.btnClampPositions.TabIndex = 111
        Me.btnClampPositions.TabStop = False
        Me.btnClampPositions.Text = "SET CLAMP POSITIONS"
        Me.btnClampPositions.UseVisualStyleBackColor = False
        '
        'btnQCSettings
        '
        Me.btnQCSettings.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnQCSettings.BackColor = System.Drawing.Color.DimGray
        Me.btnQCSettings.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnQCSettings.FlatAppearance.BorderSize = 4
        Me.btnQCSettings.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnQCSettings.ForeColor = System.Drawing.Color.White
        Me.btnQCSettings.Location = New System.Drawing.Point(250, 42)
        Me.btnQCSettings.Name = "btnQCSettings"
        Me.btnQCSettings.Size = New System.Drawing.Size(203, 33)
        Me.btnQCSettings.TabIndex = 112
        Me.btnQCSettings.TabStop = False
        Me.btnQCSettings.Text = "QUALITY CONTROL"
        Me.btnQCSettings.UseVisualStyleBackColor = False
        '
        'TableLayoutPanel8
        '
        Me.TableLayoutPanel8.ColumnCount = 2
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 75.0!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel8.Controls.Add(Me.Label7, 0, 1)
        Me.TableLayoutPanel8.Controls.Add(Me.txtMaxDrop, 1, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.txtMinYield, 1, 1)
        Me.TableLayoutPanel8.Controls.Add(Me.Label6, 0, 0)
        Me.TableLayoutPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel8.Location = New System.Drawing.Point(3, 127)
        Me.TableLayoutPanel8.Name = "TableLayoutPanel8"
        Me.TableLayoutPanel8.RowCount = 2
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 51.13636!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 48.86364!))
        Me.TableLayoutPanel8.Size = New System.Drawing.Size(469, 60)
        Me.TableLayoutPanel8.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(7, 36)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(341, 18)
        Me.Label7.TabIndex = 42
        Me.Label7.Text = "Deplete Drops: Minimum Acceptable Yield %"
        '
        'txtMaxDrop
        '
        Me.txtMaxDrop.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtMaxDrop.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxDrop.Location = New System.Drawing.Point(354, 3)
        Me.txtMaxDrop.Name = "txtMaxDrop"
        Me.txtMaxDrop.Size = New System.Drawing.Size(112, 24)
        Me.txtMaxDrop.TabIndex = 39
        '
        'txtMinYield
        '
        Me.txtMinYield.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtMinYield.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinYield.Location = New System.Drawing.Point(354, 33)
        Me.txtMinYield.Name = "txtMinYield"
        Me.txtMinYield.Size = New System.Drawing.Size(112, 24)
        Me.txtMinYield.TabIndex = 40
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(95, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(253, 18)
        Me.Label6.TabIndex = 41
        Me.Label6.Text = "Deplete Drops: Maximum Length"
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.DimGray
        Me.Panel5.Controls.Add(Me.Label2)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(475, 22)
        Me.Panel5.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(475, 22)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "OPTIONS"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel6.BackColor = System.Drawing.Color.Silver
        Me.TableLayoutPanel6.ColumnCount = 4
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 32.19616!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 17.69723!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 32.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.Label26, 3, 8)
        Me.TableLayoutPanel6.Controls.Add(Me.tsFabOnlyLabels, 0, 8)
        Me.TableLayoutPanel6.Controls.Add(Me.tsTurnOffDrills, 0, 7)
        Me.TableLayoutPanel6.Controls.Add(Me.tsMeasureStock, 0, 4)
        Me.TableLayoutPanel6.Controls.Add(Me.tsMotionLog, 2, 5)
        Me.TableLayoutPanel6.Controls.Add(Me.Label17, 3, 5)
        Me.TableLayoutPanel6.Controls.Add(Me.tsCheckForUpdate, 0, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.Label8, 1, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.tsPrintMiterLabel, 2, 3)
        Me.TableLayoutPanel6.Controls.Add(Me.tsDepleteDrops, 2, 4)
        Me.TableLayoutPanel6.Controls.Add(Me.Label15, 3, 4)
        Me.TableLayoutPanel6.Controls.Add(Me.Label19, 3, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.Label16, 1, 5)
        Me.TableLayoutPanel6.Controls.Add(Me.Label13, 3, 3)
        Me.TableLayoutPanel6.Controls.Add(Me.Label9, 1, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.Label11, 3, 2)
        Me.TableLayoutPanel6.Controls.Add(Me.Label18, 3, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.Label14, 1, 4)
        Me.TableLayoutPanel6.Controls.Add(Me.Label10, 1, 2)
        Me.TableLayoutPanel6.Controls.Add(Me.tsPrintLabels, 0, 3)
        Me.TableLayoutPanel6.Controls.Add(Me.Label12, 1, 3)
        Me.TableLayoutPanel6.Controls.Add(Me.tsDoubleLabels, 2, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.tsDropTracking, 2, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.tsCutDropsFirst, 2, 2)
        Me.TableLayoutPanel6.Controls.Add(Me.tsFishMouth, 0, 5)
        Me.TableLayoutPanel6.Controls.Add(Me.tsOptimize, 0, 2)
        Me.TableLayoutPanel6.Controls.Add(Me.tsExtEncoder, 0, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.tsRemoveEachPart, 2, 6)
        Me.TableLayoutPanel6.Controls.Add(Me.Label21, 3, 6)
        Me.TableLayoutPanel6.Controls.Add(Me.Label24, 3, 7)
        Me.TableLayoutPanel6.Controls.Add(Me.Label23, 1, 7)
        Me.TableLayoutPanel6.Controls.Add(Me.tsUnlimitedStock, 2, 7)
        Me.TableLayoutPanel6.Controls.Add(Me.Label22, 1, 6)
        Me.TableLayoutPanel6.Controls.Add(Me.tsMultithreading, 0, 6)
        Me.TableLayoutPanel6.Controls.Add(Me.Label25, 1, 8)
        Me.TableLayoutPanel6.Controls.Add(Me.tsSendData, 2, 8)
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(3, 193)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 9
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.10872!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.10872!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.11072!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.11072!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.11072!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.11072!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.11227!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.1137!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.1137!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(469, 335)
        Me.TableLayoutPanel6.TabIndex = 1
        '
        'Label26
        '
        Me.Label26.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(321, 306)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(130, 18)
        Me.Label26.TabIndex = 63
        Me.Label26.Text = "Send DMG Data"
        Me.Label26.Visible = False
        '
        'tsFabOnlyLabels
        '
        Me.tsFabOnlyLabels.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tsFabOnlyLabels.Location = New System.Drawing.Point(31, 306)
        Me.tsFabOnlyLabels.Name = "tsFabOnlyLabels"
        Me.tsFabOnlyLabels.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsFabOnlyLabels.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsFabOnlyLabels.Size = New System.Drawing.Size(50, 19)
        Me.tsFabOnlyLabels.TabIndex = 61
        Me.tsFabOnlyLabels.Visible = False
        '
        'tsTurnOffDrills
        '
        Me.tsTurnOffDrills.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tsTurnOffDrills.Location = New System.Drawing.Point(31, 268)
        Me.tsTurnOffDrills.Name = "tsTurnOffDrills"
        Me.tsTurnOffDrills.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsTurnOffDrills.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsTurnOffDrills.Size = New System.Drawing.Size(50, 19)
        Me.tsTurnOffDrills.TabIndex = 57
        Me.tsTurnOffDrills.Visible = False
        '
        'tsMeasureStock
        '
        Me.tsMeasureStock.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tsMeasureStock.Location = New System.Drawing.Point(31, 157)
        Me.tsMeasureStock.Name = "tsMeasureStock"
        Me.tsMeasureStock.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsMeasureStock.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsMeasureStock.Size = New System.Drawing.Size(50, 19)
        Me.tsMeasureStock.TabIndex = 45
        Me.tsMeasureStock.Visible = False
        '
        'tsMotionLog
        '
        Me.tsMotionLog.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tsMotionLog.Location = New System.Drawing.Point(265, 194)
        Me.tsMotionLog.Name = "tsMotionLog"
        Me.tsMotionLog.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsMotionLog.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsMotionLog.Size = New System.Drawing.Size(50, 19)
        Me.tsMotionLog.TabIndex = 52
        Me.tsMotionLog.Visible = False
        '
        'Label17
        '
        Me.Label17.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(321, 194)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(93, 18)
        Me.Label17.TabIndex = 31
        Me.Label17.Text = "Motion Log"
        Me.Label17.Visible = False
        '
        'tsCheckForUpdate
        '
        Me.tsCheckForUpdate.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tsCheckForUpdate.Location = New System.Drawing.Point(31, 9)
        Me.tsCheckForUpdate.Name = "tsCheckForUpdate"
        Me.tsCheckForUpdate.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsCheckForUpdate.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsCheckForUpdate.Size = New System.Drawing.Size(50, 19)
        Me.tsCheckForUpdate.TabIndex = 41
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(87, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(92, 36)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "Check For Updates"
        '
        'tsPrintMiterLabel
        '
        Me.tsPrintMiterLabel.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tsPrintMiterLabel.Location = New System.Drawing.Point(265, 120)
        Me.tsPrintMiterLabel.Name = "tsPrintMiterLabel"
        Me.tsPrintMiterLabel.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsPrintMiterLabel.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsPrintMiterLabel.Size = New System.Drawing.Size(50, 19)
        Me.tsPrintMiterLabel.TabIndex = 50
        Me.tsPrintMiterLabel.Visible = False
        '
        'tsDepleteDrops
        '
        Me.tsDepleteDrops.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tsDepleteDrops.Location = New System.Drawing.Point(265, 157)
        Me.tsDepleteDrops.Name = "tsDepleteDrops"
        Me.tsDepleteDrops.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsDepleteDrops.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsDepleteDrops.Size = New System.Drawing.Size(50, 19)
        Me.tsDepleteDrops.TabIndex = 51
        Me.tsDepleteDrops.Visible = False
        '
        'Label15
        '
        Me.Label15.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(321, 157)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(116, 18)
        Me.Label15.TabIndex = 29
        Me.Label15.Text = "Deplete Drops"
        Me.Label15.Visible = False
        '
        'Label19
        '
        Me.Label19.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(321, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(106, 36)
        Me.Label19.TabIndex = 23
        Me.Label19.Text = "Print Double Labels"
        Me.Label19.Visible = False
        '
        'Label16
        '
        Me.Label16.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(87, 194)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(92, 18)
        Me.Label16.TabIndex = 19
        Me.Label16.Text = "Fish Mouth"
        '
        'Label13
        '
        Me.Label13.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(321, 120)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(131, 18)
        Me.Label13.TabIndex = 27
        Me.Label13.Text = "Print Miter Label"
        Me.Label13.Visible = False
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(87, 46)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(137, 18)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "External Encoder"
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(321, 83)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(124, 18)
        Me.Label11.TabIndex = 25
        Me.Label11.Text = "Cut Drops First"
        Me.Label11.Visible = False
        '
        'Label18
        '
        Me.Label18.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(321, 46)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(115, 18)
        Me.Label18.TabIndex = 26
        Me.Label18.Text = "Drop Tracking" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label18.Visible = False
        '
        'Label14
        '
        Me.Label14.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(87, 157)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(122, 18)
        Me.Label14.TabIndex = 17
        Me.Label14.Text = "Measure Stock"
        Me.Label14.Visible = False
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(87, 83)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(75, 18)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "Optimize"
        '
        'tsPrintLabels
        '
        Me.tsPrintLabels.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tsPrintLabels.Location = New System.Drawing.Point(31, 120)
        Me.tsPrintLabels.Name = "tsPrintLabels"
        Me.tsPrintLabels.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsPrintLabels.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsPrintLabels.Size = New System.Drawing.Size(50, 19)
        Me.tsPrintLabels.TabIndex = 44
        Me.tsPrintLabels.Visible = False
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(87, 120)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(97, 18)
        Me.Label12.TabIndex = 15
        Me.Label12.Text = "Print Labels"
        Me.Label12.Visible = False
        '
        'tsDoubleLabels
        '
        Me.tsDoubleLabels.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tsDoubleLabels.Location = New System.Drawing.Point(265, 9)
        Me.tsDoubleLabels.Name = "tsDoubleLabels"
        Me.tsDoubleLabels.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsDoubleLabels.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsDoubleLabels.Size = New System.Drawing.Size(50, 19)
        Me.tsDoubleLabels.TabIndex = 47
        Me.tsDoubleLabels.Visible = False
        '
        'tsDropTracking
        '
        Me.tsDropTracking.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tsDropTracking.Location = New System.Drawing.Point(265, 46)
        Me.tsDropTracking.Name = "tsDropTracking"
        Me.tsDropTracking.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsDropTracking.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsDropTracking.Size = New System.Drawing.Size(50, 19)
        Me.tsDropTracking.TabIndex = 48
        Me.tsDropTracking.Visible = False
        '
        'tsCutDropsFirst
        '
        Me.tsCutDropsFirst.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tsCutDropsFirst.Location = New System.Drawing.Point(265, 83)
        Me.tsCutDropsFirst.Name = "tsCutDropsFirst"
        Me.tsCutDropsFirst.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsCutDropsFirst.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsCutDropsFirst.Size = New System.Drawing.Size(50, 19)
        Me.tsCutDropsFirst.TabIndex = 49
        Me.tsCutDropsFirst.Visible = False
        '
        'tsFishMouth
        '
        Me.tsFishMouth.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tsFishMouth.Location = New System.Drawing.Point(31, 194)
        Me.tsFishMouth.Name = "tsFishMouth"
        Me.tsFishMouth.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsFishMouth.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsFishMouth.Size = New System.Drawing.Size(50, 19)
        Me.tsFishMouth.TabIndex = 46
        '
        'tsOptimize
        '
        Me.tsOptimize.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tsOptimize.Location = New System.Drawing.Point(31, 83)
        Me.tsOptimize.Name = "tsOptimize"
        Me.tsOptimize.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsOptimize.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsOptimize.Size = New System.Drawing.Size(50, 19)
        Me.tsOptimize.TabIndex = 43
        '
        'tsExtEncoder
        '
        Me.tsExtEncoder.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tsExtEncoder.Location = New System.Drawing.Point(31, 46)
        Me.tsExtEncoder.Name = "tsExtEncoder"
        Me.tsExtEncoder.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsExtEncoder.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsExtEncoder.Size = New System.Drawing.Size(50, 19)
        Me.tsExtEncoder.TabIndex = 42
        '
        'tsRemoveEachPart
        '
        Me.tsRemoveEachPart.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tsRemoveEachPart.Location = New System.Drawing.Point(265, 231)
        Me.tsRemoveEachPart.Name = "tsRemoveEachPart"
        Me.tsRemoveEachPart.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsRemoveEachPart.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsRemoveEachPart.Size = New System.Drawing.Size(50, 19)
        Me.tsRemoveEachPart.TabIndex = 55
        Me.tsRemoveEachPart.Visible = False
        '
        'Label21
        '
        Me.Label21.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(321, 222)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(117, 36)
        Me.Label21.TabIndex = 53
        Me.Label21.Text = "Remove Part After Each Cut"
        Me.Label21.Visible = False
        '
        'Label24
        '
        Me.Label24.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(321, 268)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(127, 18)
        Me.Label24.TabIndex = 60
        Me.Label24.Text = "Unlimited Stock"
        Me.Label24.Visible = False
        '
        'Label23
        '
        Me.Label23.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(87, 259)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(119, 36)
        Me.Label23.TabIndex = 58
        Me.Label23.Text = "Turn Off Drills When Cutting"
        Me.Label23.Visible = False
        '
        'tsUnlimitedStock
        '
        Me.tsUnlimitedStock.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tsUnlimitedStock.Location = New System.Drawing.Point(265, 268)
        Me.tsUnlimitedStock.Name = "tsUnlimitedStock"
        Me.tsUnlimitedStock.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsUnlimitedStock.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsUnlimitedStock.Size = New System.Drawing.Size(50, 19)
        Me.tsUnlimitedStock.TabIndex = 59
        Me.tsUnlimitedStock.Visible = False
        '
        'Label22
        '
        Me.Label22.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(87, 231)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(123, 18)
        Me.Label22.TabIndex = 56
        Me.Label22.Text = "Multi Threading"
        Me.Label22.Visible = False
        '
        'tsMultithreading
        '
        Me.tsMultithreading.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tsMultithreading.Location = New System.Drawing.Point(31, 231)
        Me.tsMultithreading.Name = "tsMultithreading"
        Me.tsMultithreading.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsMultithreading.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsMultithreading.Size = New System.Drawing.Size(50, 19)
        Me.tsMultithreading.TabIndex = 54
        Me.tsMultithreading.Visible = False
        '
        'Label25
        '
        Me.Label25.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(87, 297)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(120, 36)
        Me.Label25.TabIndex = 62
        Me.Label25.Text = "Print Fab Only Labels"
        Me.Label25.Visible = False
        '
        'tsSendData
        '
        Me.tsSendData.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tsSendData.Location = New System.Drawing.Point(265, 306)
        Me.tsSendData.Name = "tsSendData"
        Me.tsSendData.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsSendData.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsSendData.Size = New System.Drawing.Size(50, 19)
        Me.tsSendData.TabIndex = 63
        Me.tsSendData.Visible = False
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.ColumnCount = 2
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.6887!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 66.3113!))
        Me.TableLayoutPanel7.Controls.Add(Me.Label4, 0, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.Label20, 0, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.txtCompanyName, 1, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.Label5, 0, 2)
        Me.TableLayoutPanel7.Controls.Add(Me.txtMergePath, 1, 2)
        Me.TableLayoutPanel7.Controls.Add(Me.txtMachineID, 1, 1)
        Me.TableLayoutPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(3, 28)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 3
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(469, 93)
        Me.TableLayoutPanel7.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(27, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(128, 18)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Company Name"
        '
        'Label20
        '
        Me.Label20.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(15, 37)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(140, 18)
        Me.Label20.TabIndex = 110
        Me.Label20.Text = "Machine Identifier"
        '
        'txtCompanyName
        '
        Me.txtCompanyName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCompanyName.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCompanyName.Location = New System.Drawing.Point(161, 3)
        Me.txtCompanyName.Name = "txtCompanyName"
        Me.txtCompanyName.Size = New System.Drawing.Size(305, 24)
        Me.txtCompanyName.TabIndex = 37
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(30, 68)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(125, 18)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Merge Location"
        '
        'txtMergePath
        '
        Me.txtMergePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMergePath.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMergePath.Location = New System.Drawing.Point(161, 65)
        Me.txtMergePath.Name = "txtMergePath"
        Me.txtMergePath.Size = New System.Drawing.Size(305, 24)
        Me.txtMergePath.TabIndex = 38
        '
        'txtMachineID
        '
        Me.txtMachineID.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMachineID.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMachineID.Location = New System.Drawing.Point(161, 34)
        Me.txtMachineID.Name = "txtMachineID"
        Me.txtMachineID.Size = New System.Drawing.Size(305, 24)
        Me.txtMachineID.TabIndex = 40
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.BackColor = System.Drawing.Color.Silver
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel9, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Panel3, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(525, 656)
        Me.TableLayoutPanel3.TabIndex = 9
        '
        'TableLayoutPanel9
        '
        Me.TableLayoutPanel9.BackColor = System.Drawing.Color.Silver
        Me.TableLayoutPanel9.ColumnCount = 4
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 34.0!))
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.0!))
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 34.0!))
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.0!))
        Me.TableLayoutPanel9.Controls.Add(Me.txtDefaultStockLength, 1, 7)
        Me.TableLayoutPanel9.Controls.Add(Me.TxtZone5Adjust, 0, 6)
        Me.TableLayoutPanel9.Controls.Add(Me.btnDefaultStockLength, 0, 7)
        Me.TableLayoutPanel9.Controls.Add(Me.BtnZone5Adjust, 0, 6)
        Me.TableLayoutPanel9.Controls.Add(Me.TxtZone6Adjust, 0, 6)
        Me.TableLayoutPanel9.Controls.Add(Me.BtnZone6Adjust, 0, 6)
        Me.TableLayoutPanel9.Controls.Add(Me.TxtZone3Adjust, 0, 5)
        Me.TableLayoutPanel9.Controls.Add(Me.BtnZone3Adjust, 0, 5)
        Me.TableLayoutPanel9.Controls.Add(Me.TxtZone4Adjust, 0, 5)
        Me.TableLayoutPanel9.Controls.Add(Me.BtnZone4Adjust, 0, 5)
        Me.TableLayoutPanel9.Controls.Add(Me.TxtZone1Adjust, 0, 4)
        Me.TableLayoutPanel9.Controls.Add(Me.BtnZone1Adjust, 0, 4)
        Me.TableLayoutPanel9.Controls.Add(Me.TxtZone2Adjust, 0, 4)
        Me.TableLayoutPanel9.Controls.Add(Me.BtnZone2Adjust, 0, 4)
        Me.TableLayoutPanel9.Controls.Add(Me.txtSawOutDelay, 3, 3)
        Me.TableLayoutPanel9.Controls.Add(Me.btnSawOutDelay, 2, 3)
        Me.TableLayoutPanel9.Controls.Add(Me.txtSawInDelay, 1, 3)
        Me.TableLayoutPanel9.Controls.Add(Me.btnSawInDelay, 0, 3)
        Me.TableLayoutPanel9.Controls.Add(Me.txtNotchDelay, 3, 2)
        Me.TableLayoutPanel9.Controls.Add(Me.btnNotchDelay, 2, 2)
        Me.TableLayoutPanel9.Controls.Add(Me.txtSawSpacing, 1, 2)
        Me.TableLayoutPanel9.Controls.Add(Me.txtNotchWidth, 3, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.btnNotchWidth, 2, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.txtNotchOffset, 1, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.txtNotchToSawOut, 3, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.btnEyeToSawOut, 0, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.txtEyeToSawOut, 1, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.btnNotchToSawOut, 2, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.btnNotchOffset, 0, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.btnSawSpacing, 0, 2)
        Me.TableLayoutPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel9.Location = New System.Drawing.Point(3, 26)
        Me.TableLayoutPanel9.Name = "TableLayoutPanel9"
        Me.TableLayoutPanel9.RowCount = 8
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel9.Size = New System.Drawing.Size(519, 627)
        Me.TableLayoutPanel9.TabIndex = 2
        '
        'txtDefaultStockLength
        '
        Me.txtDefaultStockLength.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtDefaultStockLength.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDefaultStockLength.Location = New System.Drawing.Point(179, 572)
        Me.txtDefaultStockLength.Name = "txtDefaultStockLength"
        Me.txtDefaultStockLength.Size = New System.Drawing.Size(76, 29)
        Me.txtDefaultStockLength.TabIndex = 90
        Me.txtDefaultStockLength.Text = "0"
        Me.txtDefaultStockLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtZone5Adjust
        '
        Me.TxtZone5Adjust.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.TxtZone5Adjust.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtZone5Adjust.Location = New System.Drawing.Point(179, 492)
        Me.TxtZone5Adjust.Name = "TxtZone5Adjust"
        Me.TxtZone5Adjust.Size = New System.Drawing.Size(76, 29)
        Me.TxtZone5Adjust.TabIndex = 86
        Me.TxtZone5Adjust.Text = "0"
        Me.TxtZone5Adjust.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnDefaultStockLength
        '
        Me.btnDefaultStockLength.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnDefaultStockLength.BackColor = System.Drawing.Color.DimGray
        Me.btnDefaultStockLength.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnDefaultStockLength.FlatAppearance.BorderSize = 4
        Me.btnDefaultStockLength.Font = New System.Drawing.Font("Arial Rounded MT Bold", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDefaultStockLength.ForeColor = System.Drawing.Color.White
        Me.btnDefaultStockLength.Location = New System.Drawing.Point(6, 553)
        Me.btnDefaultStockLength.Name = "btnDefaultStockLength"
        Me.btnDefaultStockLength.Size = New System.Drawing.Size(164, 66)
        Me.btnDefaultStockLength.TabIndex = 89
        Me.btnDefaultStockLength.TabStop = False
        Me.btnDefaultStockLength.Text = "Default Stock Length"
        Me.btnDefaultStockLength.UseVisualStyleBackColor = False
        '
        'BtnZone5Adjust
        '
        Me.BtnZone5Adjust.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnZone5Adjust.BackColor = System.Drawing.Color.DimGray
        Me.BtnZone5Adjust.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.BtnZone5Adjust.FlatAppearance.BorderSize = 4
        Me.BtnZone5Adjust.Font = New System.Drawing.Font("Arial Rounded MT Bold", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnZone5Adjust.ForeColor = System.Drawing.Color.White
        Me.BtnZone5Adjust.Location = New System.Drawing.Point(6, 474)
        Me.BtnZone5Adjust.Name = "BtnZone5Adjust"
        Me.BtnZone5Adjust.Size = New System.Drawing.Size(164, 66)
        Me.BtnZone5Adjust.TabIndex = 88
        Me.BtnZone5Adjust.TabStop = False
        Me.BtnZone5Adjust.Text = "Zone 5 Adjust" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "60-72"
        Me.BtnZone5Adjust.UseVisualStyleBackColor = False
        '
        'TxtZone6Adjust
        '
        Me.TxtZone6Adjust.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.TxtZone6Adjust.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtZone6Adjust.Location = New System.Drawing.Point(438, 492)
        Me.TxtZone6Adjust.Name = "TxtZone6Adjust"
        Me.TxtZone6Adjust.Size = New System.Drawing.Size(74, 29)
        Me.TxtZone6Adjust.TabIndex = 85
        Me.TxtZone6Adjust.Text = "0"
        Me.TxtZone6Adjust.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BtnZone6Adjust
        '
        Me.BtnZone6Adjust.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnZone6Adjust.BackColor = System.Drawing.Color.DimGray
        Me.BtnZone6Adjust.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.BtnZone6Adjust.FlatAppearance.BorderSize = 4
        Me.BtnZone6Adjust.Font = New System.Drawing.Font("Arial Rounded MT Bold", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnZone6Adjust.ForeColor = System.Drawing.Color.White
        Me.BtnZone6Adjust.Location = New System.Drawing.Point(265, 477)
        Me.BtnZone6Adjust.Name = "BtnZone6Adjust"
        Me.BtnZone6Adjust.Size = New System.Drawing.Size(164, 59)
        Me.BtnZone6Adjust.TabIndex = 87
        Me.BtnZone6Adjust.TabStop = False
        Me.BtnZone6Adjust.Text = "Zone 6 Adjust" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "72-120"
        Me.BtnZone6Adjust.UseVisualStyleBackColor = False
        '
        'TxtZone3Adjust
        '
        Me.TxtZone3Adjust.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.TxtZone3Adjust.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtZone3Adjust.Location = New System.Drawing.Point(179, 414)
        Me.TxtZone3Adjust.Name = "TxtZone3Adjust"
        Me.TxtZone3Adjust.Size = New System.Drawing.Size(76, 29)
        Me.TxtZone3Adjust.TabIndex = 82
        Me.TxtZone3Adjust.Text = "0"
        Me.TxtZone3Adjust.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BtnZone3Adjust
        '
        Me.BtnZone3Adjust.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnZone3Adjust.BackColor = System.Drawing.Color.DimGray
        Me.BtnZone3Adjust.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.BtnZone3Adjust.FlatAppearance.BorderSize = 4
        Me.BtnZone3Adjust.Font = New System.Drawing.Font("Arial Rounded MT Bold", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnZone3Adjust.ForeColor = System.Drawing.Color.White
        Me.BtnZone3Adjust.Location = New System.Drawing.Point(6, 399)
        Me.BtnZone3Adjust.Name = "BtnZone3Adjust"
        Me.BtnZone3Adjust.Size = New System.Drawing.Size(164, 60)
        Me.BtnZone3Adjust.TabIndex = 84
        Me.BtnZone3Adjust.TabStop = False
        Me.BtnZone3Adjust.Text = "Zone 3 Adjust" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "32-48"
        Me.BtnZone3Adjust.UseVisualStyleBackColor = False
        '
        'TxtZone4Adjust
        '
        Me.TxtZone4Adjust.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.TxtZone4Adjust.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtZone4Adjust.Location = New System.Drawing.Point(438, 414)
        Me.TxtZone4Adjust.Name = "TxtZone4Adjust"
        Me.TxtZone4Adjust.Size = New System.Drawing.Size(74, 29)
        Me.TxtZone4Adjust.TabIndex = 81
        Me.TxtZone4Adjust.Text = "0"
        Me.TxtZone4Adjust.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BtnZone4Adjust
        '
        Me.BtnZone4Adjust.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnZone4Adjust.BackColor = System.Drawing.Color.DimGray
        Me.BtnZone4Adjust.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.BtnZone4Adjust.FlatAppearance.BorderSize = 4
        Me.BtnZone4Adjust.Font = New System.Drawing.Font("Arial Rounded MT Bold", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnZone4Adjust.ForeColor = System.Drawing.Color.White
        Me.BtnZone4Adjust.Location = New System.Drawing.Point(265, 398)
        Me.BtnZone4Adjust.Name = "BtnZone4Adjust"
        Me.BtnZone4Adjust.Size = New System.Drawing.Size(164, 61)
        Me.BtnZone4Adjust.TabIndex = 83
        Me.BtnZone4Adjust.TabStop = False
        Me.BtnZone4Adjust.Text = "Zone 4 Adjust" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "48-60"
        Me.BtnZone4Adjust.UseVisualStyleBackColor = False
        '
        'TxtZone1Adjust
        '
        Me.TxtZone1Adjust.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.TxtZone1Adjust.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtZone1Adjust.Location = New System.Drawing.Point(179, 336)
        Me.TxtZone1Adjust.Name = "TxtZone1Adjust"
        Me.TxtZone1Adjust.Size = New System.Drawing.Size(76, 29)
        Me.TxtZone1Adjust.TabIndex = 78
        Me.TxtZone1Adjust.Text = "0"
        Me.TxtZone1Adjust.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BtnZone1Adjust
        '
        Me.BtnZone1Adjust.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnZone1Adjust.BackColor = System.Drawing.Color.DimGray
        Me.BtnZone1Adjust.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.BtnZone1Adjust.FlatAppearance.BorderSize = 4
        Me.BtnZone1Adjust.Font = New System.Drawing.Font("Arial Rounded MT Bold", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnZone1Adjust.ForeColor = System.Drawing.Color.White
        Me.BtnZone1Adjust.Location = New System.Drawing.Point(6, 317)
        Me.BtnZone1Adjust.Name = "BtnZone1Adjust"
        Me.BtnZone1Adjust.Size = New System.Drawing.Size(164, 67)
        Me.BtnZone1Adjust.TabIndex = 80
        Me.BtnZone1Adjust.TabStop = False
        Me.BtnZone1Adjust.Text = "Zone 1 Adjust" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " 0 - 16"
        Me.BtnZone1Adjust.UseVisualStyleBackColor = False
        '
        'TxtZone2Adjust
        '
        Me.TxtZone2Adjust.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.TxtZone2Adjust.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtZone2Adjust.Location = New System.Drawing.Point(438, 336)
        Me.TxtZone2Adjust.Name = "TxtZone2Adjust"
        Me.TxtZone2Adjust.Size = New System.Drawing.Size(74, 29)
        Me.TxtZone2Adjust.TabIndex = 77
        Me.TxtZone2Adjust.Text = "0"
        Me.TxtZone2Adjust.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BtnZone2Adjust
        '
        Me.BtnZone2Adjust.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BtnZone2Adjust.BackColor = System.Drawing.Color.DimGray
        Me.BtnZone2Adjust.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.BtnZone2Adjust.FlatAppearance.BorderSize = 4
        Me.BtnZone2Adjust.Font = New System.Drawing.Font("Arial Rounded MT Bold", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnZone2Adjust.ForeColor = System.Drawing.Color.White
        Me.BtnZone2Adjust.Location = New System.Drawing.Point(265, 320)
        Me.BtnZone2Adjust.Name = "BtnZone2Adjust"
        Me.BtnZone2Adjust.Size = New System.Drawing.Size(164, 61)
        Me.BtnZone2Adjust.TabIndex = 79
        Me.BtnZone2Adjust.TabStop = False
        Me.BtnZone2Adjust.Text = "Zone 2 Adjust" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "16-32"
        Me.BtnZone2Adjust.UseVisualStyleBackColor = False
        '
        'txtSawOutDelay
        '
        Me.txtSawOutDelay.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtSawOutDelay.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSawOutDelay.Location = New System.Drawing.Point(438, 258)
        Me.txtSawOutDelay.Name = "txtSawOutDelay"
        Me.txtSawOutDelay.Size = New System.Drawing.Size(76, 29)
        Me.txtSawOutDelay.TabIndex = 28
        Me.txtSawOutDelay.Text = "1"
        Me.txtSawOutDelay.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnSawOutDelay
        '
        Me.btnSawOutDelay.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSawOutDelay.BackColor = System.Drawing.Color.DimGray
        Me.btnSawOutDelay.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnSawOutDelay.FlatAppearance.BorderSize = 4
        Me.btnSawOutDelay.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSawOutDelay.ForeColor = System.Drawing.Color.White
        Me.btnSawOutDelay.Location = New System.Drawing.Point(265, 241)
        Me.btnSawOutDelay.Name = "btnSawOutDelay"
        Me.btnSawOutDelay.Size = New System.Drawing.Size(164, 64)
        Me.btnSawOutDelay.TabIndex = 76
        Me.btnSawOutDelay.TabStop = False
        Me.btnSawOutDelay.Text = "SAW OUT DELAY"
        Me.btnSawOutDelay.UseVisualStyleBackColor = False
        '
        'txtSawInDelay
        '
        Me.txtSawInDelay.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtSawInDelay.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSawInDelay.Location = New System.Drawing.Point(179, 258)
        Me.txtSawInDelay.Name = "txtSawInDelay"
        Me.txtSawInDelay.Size = New System.Drawing.Size(74, 29)
        Me.txtSawInDelay.TabIndex = 4
        Me.txtSawInDelay.Text = "1"
        Me.txtSawInDelay.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnSawInDelay
        '
        Me.btnSawInDelay.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSawInDelay.BackColor = System.Drawing.Color.DimGray
        Me.btnSawInDelay.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnSawInDelay.FlatAppearance.BorderSize = 4
        Me.btnSawInDelay.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSawInDelay.ForeColor = System.Drawing.Color.White
        Me.btnSawInDelay.Location = New System.Drawing.Point(6, 242)
        Me.btnSawInDelay.Name = "btnSawInDelay"
        Me.btnSawInDelay.Size = New System.Drawing.Size(164, 62)
        Me.btnSawInDelay.TabIndex = 74
        Me.btnSawInDelay.TabStop = False
        Me.btnSawInDelay.Text = "SAW IN DELAY"
        Me.btnSawInDelay.UseVisualStyleBackColor = False
        '
        'txtNotchDelay
        '
        Me.txtNotchDelay.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtNotchDelay.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNotchDelay.Location = New System.Drawing.Point(438, 180)
        Me.txtNotchDelay.Name = "txtNotchDelay"
        Me.txtNotchDelay.Size = New System.Drawing.Size(76, 29)
        Me.txtNotchDelay.TabIndex = 27
        Me.txtNotchDelay.Text = "1"
        Me.txtNotchDelay.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnNotchDelay
        '
        Me.btnNotchDelay.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnNotchDelay.BackColor = System.Drawing.Color.DimGray
        Me.btnNotchDelay.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnNotchDelay.FlatAppearance.BorderSize = 4
        Me.btnNotchDelay.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNotchDelay.ForeColor = System.Drawing.Color.White
        Me.btnNotchDelay.Location = New System.Drawing.Point(265, 166)
        Me.btnNotchDelay.Name = "btnNotchDelay"
        Me.btnNotchDelay.Size = New System.Drawing.Size(164, 57)
        Me.btnNotchDelay.TabIndex = 72
        Me.btnNotchDelay.TabStop = False
        Me.btnNotchDelay.Text = "NOTCH DELAY"
        Me.btnNotchDelay.UseVisualStyleBackColor = False
        '
        'txtSawSpacing
        '
        Me.txtSawSpacing.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtSawSpacing.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSawSpacing.Location = New System.Drawing.Point(179, 180)
        Me.txtSawSpacing.Name = "txtSawSpacing"
        Me.txtSawSpacing.Size = New System.Drawing.Size(74, 29)
        Me.txtSawSpacing.TabIndex = 3
        Me.txtSawSpacing.Text = "9.675"
        Me.txtSawSpacing.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtNotchWidth
        '
        Me.txtNotchWidth.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtNotchWidth.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNotchWidth.Location = New System.Drawing.Point(438, 102)
        Me.txtNotchWidth.Name = "txtNotchWidth"
        Me.txtNotchWidth.Size = New System.Drawing.Size(76, 29)
        Me.txtNotchWidth.TabIndex = 26
        Me.txtNotchWidth.Text = ".675"
        Me.txtNotchWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnNotchWidth
        '
        Me.btnNotchWidth.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnNotchWidth.BackColor = System.Drawing.Color.DimGray
        Me.btnNotchWidth.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnNotchWidth.FlatAppearance.BorderSize = 4
        Me.btnNotchWidth.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNotchWidth.ForeColor = System.Drawing.Color.White
        Me.btnNotchWidth.Location = New System.Drawing.Point(265, 88)
        Me.btnNotchWidth.Name = "btnNotchWidth"
        Me.btnNotchWidth.Size = New System.Drawing.Size(164, 57)
        Me.btnNotchWidth.TabIndex = 29
        Me.btnNotchWidth.TabStop = False
        Me.btnNotchWidth.Text = "NOTCH WIDTH"
        Me.btnNotchWidth.UseVisualStyleBackColor = False
        '
        'txtNotchOffset
        '
        Me.txtNotchOffset.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtNotchOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNotchOffset.Location = New System.Drawing.Point(179, 102)
        Me.txtNotchOffset.Name = "txtNotchOffset"
        Me.txtNotchOffset.Size = New System.Drawing.Size(74, 29)
        Me.txtNotchOffset.TabIndex = 2
        Me.txtNotchOffset.Text = "2.375"
        Me.txtNotchOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtNotchToSawOut
        '
        Me.txtNotchToSawOut.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtNotchToSawOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNotchToSawOut.Location = New System.Drawing.Point(438, 24)
        Me.txtNotchToSawOut.Name = "txtNotchToSawOut"
        Me.txtNotchToSawOut.Size = New System.Drawing.Size(76, 29)
        Me.txtNotchToSawOut.TabIndex = 25
        Me.txtNotchToSawOut.Text = "2.432"
        Me.txtNotchToSawOut.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnEyeToSawOut
        '
        Me.btnEyeToSawOut.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnEyeToSawOut.BackColor = System.Drawing.Color.DimGray
        Me.btnEyeToSawOut.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnEyeToSawOut.FlatAppearance.BorderSize = 4
        Me.btnEyeToSawOut.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEyeToSawOut.ForeColor = System.Drawing.Color.White
        Me.btnEyeToSawOut.Location = New System.Drawing.Point(6, 9)
        Me.btnEyeToSawOut.Name = "btnEyeToSawOut"
        Me.btnEyeToSawOut.Size = New System.Drawing.Size(164, 60)
        Me.btnEyeToSawOut.TabIndex = 22
        Me.btnEyeToSawOut.TabStop = False
        Me.btnEyeToSawOut.Text = "EYE TO SAW OUT"
        Me.btnEyeToSawOut.UseVisualStyleBackColor = False
        '
        'txtEyeToSawOut
        '
        Me.txtEyeToSawOut.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtEyeToSawOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEyeToSawOut.Location = New System.Drawing.Point(179, 24)
        Me.txtEyeToSawOut.Name = "txtEyeToSawOut"
        Me.txtEyeToSawOut.Size = New System.Drawing.Size(74, 29)
        Me.txtEyeToSawOut.TabIndex = 1
        Me.txtEyeToSawOut.Text = "4.806"
        Me.txtEyeToSawOut.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnNotchToSawOut
        '
        Me.btnNotchToSawOut.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnNotchToSawOut.BackColor = System.Drawing.Color.DimGray
        Me.btnNotchToSawOut.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnNotchToSawOut.FlatAppearance.BorderSize = 4
        Me.btnNotchToSawOut.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNotchToSawOut.ForeColor = System.Drawing.Color.White
        Me.btnNotchToSawOut.Location = New System.Drawing.Point(265, 9)
        Me.btnNotchToSawOut.Name = "btnNotchToSawOut"
        Me.btnNotchToSawOut.Size = New System.Drawing.Size(164, 60)
        Me.btnNotchToSawOut.TabIndex = 24
        Me.btnNotchToSawOut.TabStop = False
        Me.btnNotchToSawOut.Text = "NOTCH TO SAW OUT"
        Me.btnNotchToSawOut.UseVisualStyleBackColor = False
        '
        'btnNotchOffset
        '
        Me.btnNotchOffset.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnNotchOffset.BackColor = System.Drawing.Color.DimGray
        Me.btnNotchOffset.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnNotchOffset.FlatAppearance.BorderSize = 4
        Me.btnNotchOffset.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNotchOffset.ForeColor = System.Drawing.Color.White
        Me.btnNotchOffset.Location = New System.Drawing.Point(6, 85)
        Me.btnNotchOffset.Name = "btnNotchOffset"
        Me.btnNotchOffset.Size = New System.Drawing.Size(164, 64)
        Me.btnNotchOffset.TabIndex = 27
        Me.btnNotchOffset.TabStop = False
        Me.btnNotchOffset.Text = "NOTCH OFFSET"
        Me.btnNotchOffset.UseVisualStyleBackColor = False
        '
        'btnSawSpacing
        '
        Me.btnSawSpacing.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSawSpacing.BackColor = System.Drawing.Color.DimGray
        Me.btnSawSpacing.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnSawSpacing.FlatAppearance.BorderSize = 4
        Me.btnSawSpacing.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSawSpacing.ForeColor = System.Drawing.Color.White
        Me.btnSawSpacing.Location = New System.Drawing.Point(6, 162)
        Me.btnSawSpacing.Name = "btnSawSpacing"
        Me.btnSawSpacing.Size = New System.Drawing.Size(164, 66)
        Me.btnSawSpacing.TabIndex = 70
        Me.btnSawSpacing.TabStop = False
        Me.btnSawSpacing.Text = "SAW SPACING"
        Me.btnSawSpacing.UseVisualStyleBackColor = False
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BackColor = System.Drawing.Color.DimGray
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(525, 23)
        Me.Panel3.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(525, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "MACHINE DIMENSIONS"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ctlNotcherSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ctlNotcherSettings"
        Me.Size = New System.Drawing.Size(1022, 766)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.tlpBottomMenu.ResumeLayout(False)
        Me.TableLayoutPanel15.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel8.ResumeLayout(False)
        Me.TableLayoutPanel8.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TableLayoutPanel6.PerformLayout()
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.TableLayoutPanel7.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel9.ResumeLayout(False)
        Me.TableLayoutPanel9.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
