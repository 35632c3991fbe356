Partial Class ctlSystemSettings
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
        Me.btnRSSettings = New System.Windows.Forms.Button()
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
        Me.tsPrintBarcode = New JCS.ToggleSwitch()
        Me.tsConveyor = New JCS.ToggleSwitch()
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
        Me.txtAccountNumber = New System.Windows.Forms.TextBox()
        Me.btnAccountNumber = New System.Windows.Forms.Button()
        Me.txtDustFabTime = New System.Windows.Forms.TextBox()
        Me.btnDustFabTime = New System.Windows.Forms.Button()
        Me.txtDustSawTime = New System.Windows.Forms.TextBox()
        Me.btnDustSawTime = New System.Windows.Forms.Button()
        Me.txtMeasureVelocity = New System.Windows.Forms.TextBox()
        Me.btnMeasureVelocity = New System.Windows.Forms.Button()
        Me.txtJigTool = New System.Windows.Forms.TextBox()
        Me.btnJigTool = New System.Windows.Forms.Button()
        Me.txtOutfeedTableLength = New System.Windows.Forms.TextBox()
        Me.btnOutfeedTable = New System.Windows.Forms.Button()
        Me.txtFirstPassDeduction = New System.Windows.Forms.TextBox()
        Me.btnFirstPassDeduction = New System.Windows.Forms.Button()
        Me.txtBevelKerf = New System.Windows.Forms.TextBox()
        Me.btnBevelKerf = New System.Windows.Forms.Button()
        Me.txtMinAutoload = New System.Windows.Forms.TextBox()
        Me.btnMinAutoload = New System.Windows.Forms.Button()
        Me.txtSawToEyeIn = New System.Windows.Forms.TextBox()
        Me.btnSawToEyeIn = New System.Windows.Forms.Button()
        Me.txtSawToDrill = New System.Windows.Forms.TextBox()
        Me.btnSawToDrill = New System.Windows.Forms.Button()
        Me.txtBevelZOffset = New System.Windows.Forms.TextBox()
        Me.btnBevelZOffset = New System.Windows.Forms.Button()
        Me.txtPreDrillOffset = New System.Windows.Forms.TextBox()
        Me.btnPreDrillOffset = New System.Windows.Forms.Button()
        Me.txtSawBladeDia = New System.Windows.Forms.TextBox()
        Me.btnSawBladeDia = New System.Windows.Forms.Button()
        Me.txtBevelRPM = New System.Windows.Forms.TextBox()
        Me.btnBevelRPM = New System.Windows.Forms.Button()
        Me.txtSawRPM = New System.Windows.Forms.TextBox()
        Me.btnSawRPM = New System.Windows.Forms.Button()
        Me.txtDefaultStockLength = New System.Windows.Forms.TextBox()
        Me.btnDefaultStockLength = New System.Windows.Forms.Button()
        Me.txtSawKerf = New System.Windows.Forms.TextBox()
        Me.btnBackupDistance = New System.Windows.Forms.Button()
        Me.txtBackupDistance = New System.Windows.Forms.TextBox()
        Me.btnSawKerf = New System.Windows.Forms.Button()
        Me.btnBackupVelocity = New System.Windows.Forms.Button()
        Me.txtBackupVelocity = New System.Windows.Forms.TextBox()
        Me.btnSawXOffset = New System.Windows.Forms.Button()
        Me.txtSawXOffset = New System.Windows.Forms.TextBox()
        Me.btnSawXTend = New System.Windows.Forms.Button()
        Me.txtSawExtend = New System.Windows.Forms.TextBox()
        Me.btnPreSawOffset = New System.Windows.Forms.Button()
        Me.btnFrontYOffset = New System.Windows.Forms.Button()
        Me.txtPreSawOffset = New System.Windows.Forms.TextBox()
        Me.txtFrontYOffset = New System.Windows.Forms.TextBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.tlpBottomMenu.SuspendLayout()
        Me.TableLayoutPanel14.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1018, 761)
        Me.TableLayoutPanel1.TabIndex = 0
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
        Me.TableLayoutPanel14.Controls.Add(Me.btnRSSettings, 1, 0)
        Me.TableLayoutPanel14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel14.Location = New System.Drawing.Point(60, 0)
        Me.TableLayoutPanel14.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel14.Name = "TableLayoutPanel14"
        Me.TableLayoutPanel14.RowCount = 1
        Me.TableLayoutPanel14.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel14.Size = New System.Drawing.Size(424, 60)
        Me.TableLayoutPanel14.TabIndex = 4
        '
        'btnRSSettings
        '
        Me.btnRSSettings.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnRSSettings.BackColor = System.Drawing.Color.DimGray
        Me.btnRSSettings.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnRSSettings.FlatAppearance.BorderSize = 4
        Me.btnRSSettings.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRSSettings.ForeColor = System.Drawing.Color.White
        Me.btnRSSettings.Location = New System.Drawing.Point(230, 6)
        Me.btnRSSettings.Name = "btnRSSettings"
        Me.btnRSSettings.Size = New System.Drawing.Size(164, 48)
        Me.btnRSSettings.TabIndex = 109
        Me.btnRSSettings.TabStop = False
        Me.btnRSSettings.Text = "PRIDELIX SETTINGS"
        Me.btnRSSettings.UseVisualStyleBackColor = False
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
        Me.btnViewTotals.Visible = False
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
        Me.btnMergeFormat.Visible = False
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
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 32.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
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
        Me.TableLayoutPanel6.Controls.Add(Me.tsPrintBarcode, 0, 2)
        Me.TableLayoutPanel6.Controls.Add(Me.tsConveyor, 0, 1)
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
        '
        'Label16
        '
        Me.Label16.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(87, 194)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(100, 18)
        Me.Label16.TabIndex = 19
        Me.Label16.Text = "Use Plunger"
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
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(87, 46)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 18)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "Conveyor"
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
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(87, 83)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(111, 18)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "Print Barcode"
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
        'tsPrintBarcode
        '
        Me.tsPrintBarcode.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tsPrintBarcode.Location = New System.Drawing.Point(31, 83)
        Me.tsPrintBarcode.Name = "tsPrintBarcode"
        Me.tsPrintBarcode.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsPrintBarcode.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsPrintBarcode.Size = New System.Drawing.Size(50, 19)
        Me.tsPrintBarcode.TabIndex = 43
        '
        'tsConveyor
        '
        Me.tsConveyor.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tsConveyor.Location = New System.Drawing.Point(31, 46)
        Me.tsConveyor.Name = "tsConveyor"
        Me.tsConveyor.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsConveyor.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsConveyor.Size = New System.Drawing.Size(50, 19)
        Me.tsConveyor.TabIndex = 42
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
        Me.TableLayoutPanel9.Controls.Add(Me.txtAccountNumber, 3, 11)
        Me.TableLayoutPanel9.Controls.Add(Me.btnAccountNumber, 2, 11)
        Me.TableLayoutPanel9.Controls.Add(Me.txtDustFabTime, 1, 11)
        Me.TableLayoutPanel9.Controls.Add(Me.btnDustFabTime, 0, 11)
        Me.TableLayoutPanel9.Controls.Add(Me.txtDustSawTime, 1, 10)
        Me.TableLayoutPanel9.Controls.Add(Me.btnDustSawTime, 0, 10)
        Me.TableLayoutPanel9.Controls.Add(Me.txtMeasureVelocity, 1, 9)
        Me.TableLayoutPanel9.Controls.Add(Me.btnMeasureVelocity, 0, 9)
        Me.TableLayoutPanel9.Controls.Add(Me.txtJigTool, 1, 8)
        Me.TableLayoutPanel9.Controls.Add(Me.btnJigTool, 0, 8)
        Me.TableLayoutPanel9.Controls.Add(Me.txtOutfeedTableLength, 1, 7)
        Me.TableLayoutPanel9.Controls.Add(Me.btnOutfeedTable, 0, 7)
        Me.TableLayoutPanel9.Controls.Add(Me.txtFirstPassDeduction, 1, 6)
        Me.TableLayoutPanel9.Controls.Add(Me.btnFirstPassDeduction, 0, 6)
        Me.TableLayoutPanel9.Controls.Add(Me.txtBevelKerf, 3, 5)
        Me.TableLayoutPanel9.Controls.Add(Me.btnBevelKerf, 2, 5)
        Me.TableLayoutPanel9.Controls.Add(Me.txtMinAutoload, 1, 5)
        Me.TableLayoutPanel9.Controls.Add(Me.btnMinAutoload, 0, 5)
        Me.TableLayoutPanel9.Controls.Add(Me.txtSawToEyeIn, 3, 4)
        Me.TableLayoutPanel9.Controls.Add(Me.btnSawToEyeIn, 2, 4)
        Me.TableLayoutPanel9.Controls.Add(Me.txtSawToDrill, 1, 4)
        Me.TableLayoutPanel9.Controls.Add(Me.btnSawToDrill, 0, 4)
        Me.TableLayoutPanel9.Controls.Add(Me.txtBevelZOffset, 3, 3)
        Me.TableLayoutPanel9.Controls.Add(Me.btnBevelZOffset, 2, 3)
        Me.TableLayoutPanel9.Controls.Add(Me.txtPreDrillOffset, 1, 3)
        Me.TableLayoutPanel9.Controls.Add(Me.btnPreDrillOffset, 0, 3)
        Me.TableLayoutPanel9.Controls.Add(Me.txtSawBladeDia, 3, 2)
        Me.TableLayoutPanel9.Controls.Add(Me.btnSawBladeDia, 2, 2)
        Me.TableLayoutPanel9.Controls.Add(Me.txtBevelRPM, 1, 2)
        Me.TableLayoutPanel9.Controls.Add(Me.btnBevelRPM, 0, 2)
        Me.TableLayoutPanel9.Controls.Add(Me.txtSawRPM, 3, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.btnSawRPM, 2, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.txtDefaultStockLength, 1, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.btnDefaultStockLength, 0, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.txtSawKerf, 3, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.btnBackupDistance, 0, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.txtBackupDistance, 1, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.btnSawKerf, 2, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.btnBackupVelocity, 2, 10)
        Me.TableLayoutPanel9.Controls.Add(Me.txtBackupVelocity, 3, 10)
        Me.TableLayoutPanel9.Controls.Add(Me.btnSawXOffset, 2, 6)
        Me.TableLayoutPanel9.Controls.Add(Me.txtSawXOffset, 3, 6)
        Me.TableLayoutPanel9.Controls.Add(Me.btnSawXTend, 2, 9)
        Me.TableLayoutPanel9.Controls.Add(Me.txtSawExtend, 3, 9)
        Me.TableLayoutPanel9.Controls.Add(Me.btnPreSawOffset, 2, 7)
        Me.TableLayoutPanel9.Controls.Add(Me.btnFrontYOffset, 2, 8)
        Me.TableLayoutPanel9.Controls.Add(Me.txtPreSawOffset, 3, 7)
        Me.TableLayoutPanel9.Controls.Add(Me.txtFrontYOffset, 3, 8)
        Me.TableLayoutPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel9.Location = New System.Drawing.Point(3, 26)
        Me.TableLayoutPanel9.Name = "TableLayoutPanel9"
        Me.TableLayoutPanel9.RowCount = 12
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.333333!))
        Me.TableLayoutPanel9.Size = New System.Drawing.Size(519, 627)
        Me.TableLayoutPanel9.TabIndex = 2
        '
        'txtAccountNumber
        '
        Me.txtAccountNumber.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtAccountNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAccountNumber.Location = New System.Drawing.Point(438, 585)
        Me.txtAccountNumber.Name = "txtAccountNumber"
        Me.txtAccountNumber.Size = New System.Drawing.Size(76, 29)
        Me.txtAccountNumber.TabIndex = 36
        Me.txtAccountNumber.Text = "0"
        Me.txtAccountNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnAccountNumber
        '
        Me.btnAccountNumber.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAccountNumber.BackColor = System.Drawing.Color.DimGray
        Me.btnAccountNumber.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnAccountNumber.FlatAppearance.BorderSize = 4
        Me.btnAccountNumber.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAccountNumber.ForeColor = System.Drawing.Color.White
        Me.btnAccountNumber.Location = New System.Drawing.Point(265, 578)
        Me.btnAccountNumber.Name = "btnAccountNumber"
        Me.btnAccountNumber.Size = New System.Drawing.Size(164, 43)
        Me.btnAccountNumber.TabIndex = 108
        Me.btnAccountNumber.TabStop = False
        Me.btnAccountNumber.Text = "ACCOUNT NUMBER"
        Me.btnAccountNumber.UseVisualStyleBackColor = False
        '
        'txtDustFabTime
        '
        Me.txtDustFabTime.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtDustFabTime.Enabled = False
        Me.txtDustFabTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDustFabTime.Location = New System.Drawing.Point(179, 585)
        Me.txtDustFabTime.Name = "txtDustFabTime"
        Me.txtDustFabTime.Size = New System.Drawing.Size(74, 29)
        Me.txtDustFabTime.TabIndex = 12
        Me.txtDustFabTime.Text = "0"
        Me.txtDustFabTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnDustFabTime
        '
        Me.btnDustFabTime.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnDustFabTime.BackColor = System.Drawing.Color.DimGray
        Me.btnDustFabTime.Enabled = False
        Me.btnDustFabTime.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnDustFabTime.FlatAppearance.BorderSize = 4
        Me.btnDustFabTime.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDustFabTime.ForeColor = System.Drawing.Color.White
        Me.btnDustFabTime.Location = New System.Drawing.Point(6, 578)
        Me.btnDustFabTime.Name = "btnDustFabTime"
        Me.btnDustFabTime.Size = New System.Drawing.Size(164, 43)
        Me.btnDustFabTime.TabIndex = 106
        Me.btnDustFabTime.TabStop = False
        Me.btnDustFabTime.Text = "DUST FAB TIMER"
        Me.btnDustFabTime.UseVisualStyleBackColor = False
        '
        'txtDustSawTime
        '
        Me.txtDustSawTime.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtDustSawTime.Enabled = False
        Me.txtDustSawTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDustSawTime.Location = New System.Drawing.Point(179, 531)
        Me.txtDustSawTime.Name = "txtDustSawTime"
        Me.txtDustSawTime.Size = New System.Drawing.Size(74, 29)
        Me.txtDustSawTime.TabIndex = 11
        Me.txtDustSawTime.Text = "0"
        Me.txtDustSawTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnDustSawTime
        '
        Me.btnDustSawTime.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnDustSawTime.BackColor = System.Drawing.Color.DimGray
        Me.btnDustSawTime.Enabled = False
        Me.btnDustSawTime.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnDustSawTime.FlatAppearance.BorderSize = 4
        Me.btnDustSawTime.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDustSawTime.ForeColor = System.Drawing.Color.White
        Me.btnDustSawTime.Location = New System.Drawing.Point(6, 525)
        Me.btnDustSawTime.Name = "btnDustSawTime"
        Me.btnDustSawTime.Size = New System.Drawing.Size(164, 41)
        Me.btnDustSawTime.TabIndex = 102
        Me.btnDustSawTime.TabStop = False
        Me.btnDustSawTime.Text = "DUST SAW TIMER"
        Me.btnDustSawTime.UseVisualStyleBackColor = False
        '
        'txtMeasureVelocity
        '
        Me.txtMeasureVelocity.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtMeasureVelocity.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMeasureVelocity.Location = New System.Drawing.Point(179, 479)
        Me.txtMeasureVelocity.Name = "txtMeasureVelocity"
        Me.txtMeasureVelocity.Size = New System.Drawing.Size(74, 29)
        Me.txtMeasureVelocity.TabIndex = 10
        Me.txtMeasureVelocity.Text = "2"
        Me.txtMeasureVelocity.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnMeasureVelocity
        '
        Me.btnMeasureVelocity.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnMeasureVelocity.BackColor = System.Drawing.Color.DimGray
        Me.btnMeasureVelocity.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnMeasureVelocity.FlatAppearance.BorderSize = 4
        Me.btnMeasureVelocity.Font = New System.Drawing.Font("Arial Rounded MT Bold", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMeasureVelocity.ForeColor = System.Drawing.Color.White
        Me.btnMeasureVelocity.Location = New System.Drawing.Point(6, 473)
        Me.btnMeasureVelocity.Name = "btnMeasureVelocity"
        Me.btnMeasureVelocity.Size = New System.Drawing.Size(164, 41)
        Me.btnMeasureVelocity.TabIndex = 98
        Me.btnMeasureVelocity.TabStop = False
        Me.btnMeasureVelocity.Text = "MEASURE VELOCITY"
        Me.btnMeasureVelocity.UseVisualStyleBackColor = False
        '
        'txtJigTool
        '
        Me.txtJigTool.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtJigTool.Enabled = False
        Me.txtJigTool.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtJigTool.Location = New System.Drawing.Point(179, 427)
        Me.txtJigTool.Name = "txtJigTool"
        Me.txtJigTool.Size = New System.Drawing.Size(74, 29)
        Me.txtJigTool.TabIndex = 95
        Me.txtJigTool.Text = "0"
        Me.txtJigTool.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnJigTool
        '
        Me.btnJigTool.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnJigTool.BackColor = System.Drawing.Color.DimGray
        Me.btnJigTool.Enabled = False
        Me.btnJigTool.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnJigTool.FlatAppearance.BorderSize = 4
        Me.btnJigTool.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnJigTool.ForeColor = System.Drawing.Color.White
        Me.btnJigTool.Location = New System.Drawing.Point(6, 421)
        Me.btnJigTool.Name = "btnJigTool"
        Me.btnJigTool.Size = New System.Drawing.Size(164, 41)
        Me.btnJigTool.TabIndex = 94
        Me.btnJigTool.Text = "JIG TOOL"
        Me.btnJigTool.UseVisualStyleBackColor = False
        '
        'txtOutfeedTableLength
        '
        Me.txtOutfeedTableLength.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtOutfeedTableLength.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOutfeedTableLength.Location = New System.Drawing.Point(179, 375)
        Me.txtOutfeedTableLength.Name = "txtOutfeedTableLength"
        Me.txtOutfeedTableLength.Size = New System.Drawing.Size(74, 29)
        Me.txtOutfeedTableLength.TabIndex = 91
        Me.txtOutfeedTableLength.Text = "0"
        Me.txtOutfeedTableLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnOutfeedTable
        '
        Me.btnOutfeedTable.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnOutfeedTable.BackColor = System.Drawing.Color.DimGray
        Me.btnOutfeedTable.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnOutfeedTable.FlatAppearance.BorderSize = 4
        Me.btnOutfeedTable.Font = New System.Drawing.Font("Arial Rounded MT Bold", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOutfeedTable.ForeColor = System.Drawing.Color.White
        Me.btnOutfeedTable.Location = New System.Drawing.Point(6, 369)
        Me.btnOutfeedTable.Name = "btnOutfeedTable"
        Me.btnOutfeedTable.Size = New System.Drawing.Size(164, 41)
        Me.btnOutfeedTable.TabIndex = 90
        Me.btnOutfeedTable.TabStop = False
        Me.btnOutfeedTable.Text = "OUTFEED TABLE LEN"
        Me.btnOutfeedTable.UseVisualStyleBackColor = False
        '
        'txtFirstPassDeduction
        '
        Me.txtFirstPassDeduction.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtFirstPassDeduction.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFirstPassDeduction.Location = New System.Drawing.Point(179, 323)
        Me.txtFirstPassDeduction.Name = "txtFirstPassDeduction"
        Me.txtFirstPassDeduction.Size = New System.Drawing.Size(74, 29)
        Me.txtFirstPassDeduction.TabIndex = 7
        Me.txtFirstPassDeduction.Text = "0"
        Me.txtFirstPassDeduction.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnFirstPassDeduction
        '
        Me.btnFirstPassDeduction.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFirstPassDeduction.BackColor = System.Drawing.Color.DimGray
        Me.btnFirstPassDeduction.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnFirstPassDeduction.FlatAppearance.BorderSize = 4
        Me.btnFirstPassDeduction.Font = New System.Drawing.Font("Arial Rounded MT Bold", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFirstPassDeduction.ForeColor = System.Drawing.Color.White
        Me.btnFirstPassDeduction.Location = New System.Drawing.Point(6, 317)
        Me.btnFirstPassDeduction.Name = "btnFirstPassDeduction"
        Me.btnFirstPassDeduction.Size = New System.Drawing.Size(164, 41)
        Me.btnFirstPassDeduction.TabIndex = 86
        Me.btnFirstPassDeduction.TabStop = False
        Me.btnFirstPassDeduction.Text = "FIRST PASS DEDUCTION"
        Me.btnFirstPassDeduction.UseVisualStyleBackColor = False
        '
        'txtBevelKerf
        '
        Me.txtBevelKerf.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtBevelKerf.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBevelKerf.Location = New System.Drawing.Point(438, 271)
        Me.txtBevelKerf.Name = "txtBevelKerf"
        Me.txtBevelKerf.Size = New System.Drawing.Size(76, 29)
        Me.txtBevelKerf.TabIndex = 30
        Me.txtBevelKerf.Text = "25.865"
        Me.txtBevelKerf.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnBevelKerf
        '
        Me.btnBevelKerf.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBevelKerf.BackColor = System.Drawing.Color.DimGray
        Me.btnBevelKerf.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnBevelKerf.FlatAppearance.BorderSize = 4
        Me.btnBevelKerf.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBevelKerf.ForeColor = System.Drawing.Color.White
        Me.btnBevelKerf.Location = New System.Drawing.Point(265, 265)
        Me.btnBevelKerf.Name = "btnBevelKerf"
        Me.btnBevelKerf.Size = New System.Drawing.Size(164, 41)
        Me.btnBevelKerf.TabIndex = 84
        Me.btnBevelKerf.TabStop = False
        Me.btnBevelKerf.Text = "BEVEl KERF"
        Me.btnBevelKerf.UseVisualStyleBackColor = False
        '
        'txtMinAutoload
        '
        Me.txtMinAutoload.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtMinAutoload.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinAutoload.Location = New System.Drawing.Point(179, 271)
        Me.txtMinAutoload.Name = "txtMinAutoload"
        Me.txtMinAutoload.Size = New System.Drawing.Size(74, 29)
        Me.txtMinAutoload.TabIndex = 6
        Me.txtMinAutoload.Text = "0"
        Me.txtMinAutoload.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnMinAutoload
        '
        Me.btnMinAutoload.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnMinAutoload.BackColor = System.Drawing.Color.DimGray
        Me.btnMinAutoload.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnMinAutoload.FlatAppearance.BorderSize = 4
        Me.btnMinAutoload.Font = New System.Drawing.Font("Arial Rounded MT Bold", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMinAutoload.ForeColor = System.Drawing.Color.White
        Me.btnMinAutoload.Location = New System.Drawing.Point(6, 265)
        Me.btnMinAutoload.Name = "btnMinAutoload"
        Me.btnMinAutoload.Size = New System.Drawing.Size(164, 41)
        Me.btnMinAutoload.TabIndex = 82
        Me.btnMinAutoload.TabStop = False
        Me.btnMinAutoload.Text = "MIN AUTOLOAD LEN"
        Me.btnMinAutoload.UseVisualStyleBackColor = False
        '
        'txtSawToEyeIn
        '
        Me.txtSawToEyeIn.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtSawToEyeIn.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSawToEyeIn.Location = New System.Drawing.Point(438, 219)
        Me.txtSawToEyeIn.Name = "txtSawToEyeIn"
        Me.txtSawToEyeIn.Size = New System.Drawing.Size(76, 29)
        Me.txtSawToEyeIn.TabIndex = 29
        Me.txtSawToEyeIn.Text = "25.865"
        Me.txtSawToEyeIn.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnSawToEyeIn
        '
        Me.btnSawToEyeIn.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSawToEyeIn.BackColor = System.Drawing.Color.DimGray
        Me.btnSawToEyeIn.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnSawToEyeIn.FlatAppearance.BorderSize = 4
        Me.btnSawToEyeIn.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSawToEyeIn.ForeColor = System.Drawing.Color.White
        Me.btnSawToEyeIn.Location = New System.Drawing.Point(265, 213)
        Me.btnSawToEyeIn.Name = "btnSawToEyeIn"
        Me.btnSawToEyeIn.Size = New System.Drawing.Size(164, 41)
        Me.btnSawToEyeIn.TabIndex = 80
        Me.btnSawToEyeIn.TabStop = False
        Me.btnSawToEyeIn.Text = "SAW TO EYE IN"
        Me.btnSawToEyeIn.UseVisualStyleBackColor = False
        '
        'txtSawToDrill
        '
        Me.txtSawToDrill.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtSawToDrill.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSawToDrill.Location = New System.Drawing.Point(179, 219)
        Me.txtSawToDrill.Name = "txtSawToDrill"
        Me.txtSawToDrill.Size = New System.Drawing.Size(74, 29)
        Me.txtSawToDrill.TabIndex = 5
        Me.txtSawToDrill.Text = "0"
        Me.txtSawToDrill.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnSawToDrill
        '
        Me.btnSawToDrill.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSawToDrill.BackColor = System.Drawing.Color.DimGray
        Me.btnSawToDrill.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnSawToDrill.FlatAppearance.BorderSize = 4
        Me.btnSawToDrill.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSawToDrill.ForeColor = System.Drawing.Color.White
        Me.btnSawToDrill.Location = New System.Drawing.Point(6, 213)
        Me.btnSawToDrill.Name = "btnSawToDrill"
        Me.btnSawToDrill.Size = New System.Drawing.Size(164, 41)
        Me.btnSawToDrill.TabIndex = 78
        Me.btnSawToDrill.TabStop = False
        Me.btnSawToDrill.Text = "SAW TO DRILL"
        Me.btnSawToDrill.UseVisualStyleBackColor = False
        '
        'txtBevelZOffset
        '
        Me.txtBevelZOffset.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtBevelZOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBevelZOffset.Location = New System.Drawing.Point(438, 167)
        Me.txtBevelZOffset.Name = "txtBevelZOffset"
        Me.txtBevelZOffset.Size = New System.Drawing.Size(76, 29)
        Me.txtBevelZOffset.TabIndex = 28
        Me.txtBevelZOffset.Text = "0"
        Me.txtBevelZOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnBevelZOffset
        '
        Me.btnBevelZOffset.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBevelZOffset.BackColor = System.Drawing.Color.DimGray
        Me.btnBevelZOffset.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnBevelZOffset.FlatAppearance.BorderSize = 4
        Me.btnBevelZOffset.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBevelZOffset.ForeColor = System.Drawing.Color.White
        Me.btnBevelZOffset.Location = New System.Drawing.Point(265, 161)
        Me.btnBevelZOffset.Name = "btnBevelZOffset"
        Me.btnBevelZOffset.Size = New System.Drawing.Size(164, 41)
        Me.btnBevelZOffset.TabIndex = 76
        Me.btnBevelZOffset.TabStop = False
        Me.btnBevelZOffset.Text = "BEVEL Z-OFFSET"
        Me.btnBevelZOffset.UseVisualStyleBackColor = False
        '
        'txtPreDrillOffset
        '
        Me.txtPreDrillOffset.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtPreDrillOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPreDrillOffset.Location = New System.Drawing.Point(179, 167)
        Me.txtPreDrillOffset.Name = "txtPreDrillOffset"
        Me.txtPreDrillOffset.Size = New System.Drawing.Size(74, 29)
        Me.txtPreDrillOffset.TabIndex = 4
        Me.txtPreDrillOffset.Text = "25.865"
        Me.txtPreDrillOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnPreDrillOffset
        '
        Me.btnPreDrillOffset.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnPreDrillOffset.BackColor = System.Drawing.Color.DimGray
        Me.btnPreDrillOffset.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnPreDrillOffset.FlatAppearance.BorderSize = 4
        Me.btnPreDrillOffset.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPreDrillOffset.ForeColor = System.Drawing.Color.White
        Me.btnPreDrillOffset.Location = New System.Drawing.Point(6, 161)
        Me.btnPreDrillOffset.Name = "btnPreDrillOffset"
        Me.btnPreDrillOffset.Size = New System.Drawing.Size(164, 41)
        Me.btnPreDrillOffset.TabIndex = 74
        Me.btnPreDrillOffset.TabStop = False
        Me.btnPreDrillOffset.Text = "PRE DRILL OFFSET"
        Me.btnPreDrillOffset.UseVisualStyleBackColor = False
        '
        'txtSawBladeDia
        '
        Me.txtSawBladeDia.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtSawBladeDia.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSawBladeDia.Location = New System.Drawing.Point(438, 115)
        Me.txtSawBladeDia.Name = "txtSawBladeDia"
        Me.txtSawBladeDia.Size = New System.Drawing.Size(76, 29)
        Me.txtSawBladeDia.TabIndex = 27
        Me.txtSawBladeDia.Text = "25.865"
        Me.txtSawBladeDia.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnSawBladeDia
        '
        Me.btnSawBladeDia.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSawBladeDia.BackColor = System.Drawing.Color.DimGray
        Me.btnSawBladeDia.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnSawBladeDia.FlatAppearance.BorderSize = 4
        Me.btnSawBladeDia.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSawBladeDia.ForeColor = System.Drawing.Color.White
        Me.btnSawBladeDia.Location = New System.Drawing.Point(265, 109)
        Me.btnSawBladeDia.Name = "btnSawBladeDia"
        Me.btnSawBladeDia.Size = New System.Drawing.Size(164, 41)
        Me.btnSawBladeDia.TabIndex = 72
        Me.btnSawBladeDia.TabStop = False
        Me.btnSawBladeDia.Text = "SAW BLADE DIA"
        Me.btnSawBladeDia.UseVisualStyleBackColor = False
        '
        'txtBevelRPM
        '
        Me.txtBevelRPM.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtBevelRPM.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBevelRPM.Location = New System.Drawing.Point(179, 115)
        Me.txtBevelRPM.Name = "txtBevelRPM"
        Me.txtBevelRPM.Size = New System.Drawing.Size(74, 29)
        Me.txtBevelRPM.TabIndex = 3
        Me.txtBevelRPM.Text = "0"
        Me.txtBevelRPM.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnBevelRPM
        '
        Me.btnBevelRPM.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBevelRPM.BackColor = System.Drawing.Color.DimGray
        Me.btnBevelRPM.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnBevelRPM.FlatAppearance.BorderSize = 4
        Me.btnBevelRPM.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBevelRPM.ForeColor = System.Drawing.Color.White
        Me.btnBevelRPM.Location = New System.Drawing.Point(6, 109)
        Me.btnBevelRPM.Name = "btnBevelRPM"
        Me.btnBevelRPM.Size = New System.Drawing.Size(164, 41)
        Me.btnBevelRPM.TabIndex = 70
        Me.btnBevelRPM.TabStop = False
        Me.btnBevelRPM.Text = "BEVEL RPM"
        Me.btnBevelRPM.UseVisualStyleBackColor = False
        '
        'txtSawRPM
        '
        Me.txtSawRPM.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtSawRPM.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSawRPM.Location = New System.Drawing.Point(438, 63)
        Me.txtSawRPM.Name = "txtSawRPM"
        Me.txtSawRPM.Size = New System.Drawing.Size(76, 29)
        Me.txtSawRPM.TabIndex = 26
        Me.txtSawRPM.Text = "25.865"
        Me.txtSawRPM.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnSawRPM
        '
        Me.btnSawRPM.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSawRPM.BackColor = System.Drawing.Color.DimGray
        Me.btnSawRPM.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnSawRPM.FlatAppearance.BorderSize = 4
        Me.btnSawRPM.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSawRPM.ForeColor = System.Drawing.Color.White
        Me.btnSawRPM.Location = New System.Drawing.Point(265, 57)
        Me.btnSawRPM.Name = "btnSawRPM"
        Me.btnSawRPM.Size = New System.Drawing.Size(164, 41)
        Me.btnSawRPM.TabIndex = 29
        Me.btnSawRPM.TabStop = False
        Me.btnSawRPM.Text = "SAW RPM"
        Me.btnSawRPM.UseVisualStyleBackColor = False
        '
        'txtDefaultStockLength
        '
        Me.txtDefaultStockLength.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtDefaultStockLength.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDefaultStockLength.Location = New System.Drawing.Point(179, 63)
        Me.txtDefaultStockLength.Name = "txtDefaultStockLength"
        Me.txtDefaultStockLength.Size = New System.Drawing.Size(74, 29)
        Me.txtDefaultStockLength.TabIndex = 2
        Me.txtDefaultStockLength.Text = "289"
        Me.txtDefaultStockLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnDefaultStockLength
        '
        Me.btnDefaultStockLength.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnDefaultStockLength.BackColor = System.Drawing.Color.DimGray
        Me.btnDefaultStockLength.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnDefaultStockLength.FlatAppearance.BorderSize = 4
        Me.btnDefaultStockLength.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDefaultStockLength.ForeColor = System.Drawing.Color.White
        Me.btnDefaultStockLength.Location = New System.Drawing.Point(6, 57)
        Me.btnDefaultStockLength.Name = "btnDefaultStockLength"
        Me.btnDefaultStockLength.Size = New System.Drawing.Size(164, 41)
        Me.btnDefaultStockLength.TabIndex = 27
        Me.btnDefaultStockLength.TabStop = False
        Me.btnDefaultStockLength.Text = "STOCK LENGTH"
        Me.btnDefaultStockLength.UseVisualStyleBackColor = False
        '
        'txtSawKerf
        '
        Me.txtSawKerf.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtSawKerf.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSawKerf.Location = New System.Drawing.Point(438, 11)
        Me.txtSawKerf.Name = "txtSawKerf"
        Me.txtSawKerf.Size = New System.Drawing.Size(76, 29)
        Me.txtSawKerf.TabIndex = 25
        Me.txtSawKerf.Text = "25.865"
        Me.txtSawKerf.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnBackupDistance
        '
        Me.btnBackupDistance.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBackupDistance.BackColor = System.Drawing.Color.DimGray
        Me.btnBackupDistance.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnBackupDistance.FlatAppearance.BorderSize = 4
        Me.btnBackupDistance.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackupDistance.ForeColor = System.Drawing.Color.White
        Me.btnBackupDistance.Location = New System.Drawing.Point(6, 5)
        Me.btnBackupDistance.Name = "btnBackupDistance"
        Me.btnBackupDistance.Size = New System.Drawing.Size(164, 41)
        Me.btnBackupDistance.TabIndex = 22
        Me.btnBackupDistance.TabStop = False
        Me.btnBackupDistance.Text = "BACKUP DISTANCE"
        Me.btnBackupDistance.UseVisualStyleBackColor = False
        '
        'txtBackupDistance
        '
        Me.txtBackupDistance.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtBackupDistance.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBackupDistance.Location = New System.Drawing.Point(179, 11)
        Me.txtBackupDistance.Name = "txtBackupDistance"
        Me.txtBackupDistance.Size = New System.Drawing.Size(74, 29)
        Me.txtBackupDistance.TabIndex = 1
        Me.txtBackupDistance.Text = "25.8655"
        Me.txtBackupDistance.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnSawKerf
        '
        Me.btnSawKerf.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSawKerf.BackColor = System.Drawing.Color.DimGray
        Me.btnSawKerf.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnSawKerf.FlatAppearance.BorderSize = 4
        Me.btnSawKerf.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSawKerf.ForeColor = System.Drawing.Color.White
        Me.btnSawKerf.Location = New System.Drawing.Point(265, 5)
        Me.btnSawKerf.Name = "btnSawKerf"
        Me.btnSawKerf.Size = New System.Drawing.Size(164, 41)
        Me.btnSawKerf.TabIndex = 24
        Me.btnSawKerf.TabStop = False
        Me.btnSawKerf.Text = "SAW KERF"
        Me.btnSawKerf.UseVisualStyleBackColor = False
        '
        'btnBackupVelocity
        '
        Me.btnBackupVelocity.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBackupVelocity.BackColor = System.Drawing.Color.DimGray
        Me.btnBackupVelocity.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnBackupVelocity.FlatAppearance.BorderSize = 4
        Me.btnBackupVelocity.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackupVelocity.ForeColor = System.Drawing.Color.White
        Me.btnBackupVelocity.Location = New System.Drawing.Point(265, 525)
        Me.btnBackupVelocity.Name = "btnBackupVelocity"
        Me.btnBackupVelocity.Size = New System.Drawing.Size(164, 41)
        Me.btnBackupVelocity.TabIndex = 88
        Me.btnBackupVelocity.Text = "BACKUP VELOCITY"
        Me.btnBackupVelocity.UseVisualStyleBackColor = False
        '
        'txtBackupVelocity
        '
        Me.txtBackupVelocity.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtBackupVelocity.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBackupVelocity.Location = New System.Drawing.Point(438, 531)
        Me.txtBackupVelocity.Name = "txtBackupVelocity"
        Me.txtBackupVelocity.Size = New System.Drawing.Size(76, 29)
        Me.txtBackupVelocity.TabIndex = 89
        Me.txtBackupVelocity.Text = "0"
        Me.txtBackupVelocity.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnSawXOffset
        '
        Me.btnSawXOffset.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSawXOffset.BackColor = System.Drawing.Color.DimGray
        Me.btnSawXOffset.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnSawXOffset.FlatAppearance.BorderSize = 4
        Me.btnSawXOffset.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSawXOffset.ForeColor = System.Drawing.Color.White
        Me.btnSawXOffset.Location = New System.Drawing.Point(265, 317)
        Me.btnSawXOffset.Name = "btnSawXOffset"
        Me.btnSawXOffset.Size = New System.Drawing.Size(164, 41)
        Me.btnSawXOffset.TabIndex = 92
        Me.btnSawXOffset.Text = "SAW X-OFFSET"
        Me.btnSawXOffset.UseVisualStyleBackColor = False
        '
        'txtSawXOffset
        '
        Me.txtSawXOffset.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtSawXOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSawXOffset.Location = New System.Drawing.Point(438, 323)
        Me.txtSawXOffset.Name = "txtSawXOffset"
        Me.txtSawXOffset.Size = New System.Drawing.Size(76, 29)
        Me.txtSawXOffset.TabIndex = 93
        Me.txtSawXOffset.Text = "25.865"
        Me.txtSawXOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnSawXTend
        '
        Me.btnSawXTend.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSawXTend.BackColor = System.Drawing.Color.DimGray
        Me.btnSawXTend.Enabled = False
        Me.btnSawXTend.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnSawXTend.FlatAppearance.BorderSize = 4
        Me.btnSawXTend.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSawXTend.ForeColor = System.Drawing.Color.White
        Me.btnSawXTend.Location = New System.Drawing.Point(265, 473)
        Me.btnSawXTend.Name = "btnSawXTend"
        Me.btnSawXTend.Size = New System.Drawing.Size(164, 41)
        Me.btnSawXTend.TabIndex = 104
        Me.btnSawXTend.Text = "SAW X-EXTEND"
        Me.btnSawXTend.UseVisualStyleBackColor = False
        '
        'txtSawExtend
        '
        Me.txtSawExtend.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtSawExtend.Enabled = False
        Me.txtSawExtend.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSawExtend.Location = New System.Drawing.Point(438, 479)
        Me.txtSawExtend.Name = "txtSawExtend"
        Me.txtSawExtend.Size = New System.Drawing.Size(76, 29)
        Me.txtSawExtend.TabIndex = 105
        Me.txtSawExtend.Text = "0"
        Me.txtSawExtend.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnPreSawOffset
        '
        Me.btnPreSawOffset.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnPreSawOffset.BackColor = System.Drawing.Color.DimGray
        Me.btnPreSawOffset.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnPreSawOffset.FlatAppearance.BorderSize = 4
        Me.btnPreSawOffset.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPreSawOffset.ForeColor = System.Drawing.Color.White
        Me.btnPreSawOffset.Location = New System.Drawing.Point(265, 369)
        Me.btnPreSawOffset.Name = "btnPreSawOffset"
        Me.btnPreSawOffset.Size = New System.Drawing.Size(164, 41)
        Me.btnPreSawOffset.TabIndex = 100
        Me.btnPreSawOffset.Text = "PRE SAW OFFSET"
        Me.btnPreSawOffset.UseVisualStyleBackColor = False
        '
        'btnFrontYOffset
        '
        Me.btnFrontYOffset.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFrontYOffset.BackColor = System.Drawing.Color.DimGray
        Me.btnFrontYOffset.Enabled = False
        Me.btnFrontYOffset.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnFrontYOffset.FlatAppearance.BorderSize = 4
        Me.btnFrontYOffset.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFrontYOffset.ForeColor = System.Drawing.Color.White
        Me.btnFrontYOffset.Location = New System.Drawing.Point(265, 421)
        Me.btnFrontYOffset.Name = "btnFrontYOffset"
        Me.btnFrontYOffset.Size = New System.Drawing.Size(164, 41)
        Me.btnFrontYOffset.TabIndex = 96
        Me.btnFrontYOffset.Text = "SAW Y-OFFSET"
        Me.btnFrontYOffset.UseVisualStyleBackColor = False
        '
        'txtPreSawOffset
        '
        Me.txtPreSawOffset.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtPreSawOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPreSawOffset.Location = New System.Drawing.Point(438, 375)
        Me.txtPreSawOffset.Name = "txtPreSawOffset"
        Me.txtPreSawOffset.Size = New System.Drawing.Size(76, 29)
        Me.txtPreSawOffset.TabIndex = 101
        Me.txtPreSawOffset.Text = "25.865"
        Me.txtPreSawOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtFrontYOffset
        '
        Me.txtFrontYOffset.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtFrontYOffset.Enabled = False
        Me.txtFrontYOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrontYOffset.Location = New System.Drawing.Point(438, 427)
        Me.txtFrontYOffset.Name = "txtFrontYOffset"
        Me.txtFrontYOffset.Size = New System.Drawing.Size(76, 29)
        Me.txtFrontYOffset.TabIndex = 97
        Me.txtFrontYOffset.Text = "0"
        Me.txtFrontYOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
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
        'ctlSystemSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MaximumSize = New System.Drawing.Size(1024, 768)
        Me.MinimumSize = New System.Drawing.Size(640, 480)
        Me.Name = "ctlSystemSettings"
        Me.Size = New System.Drawing.Size(1022, 765)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.tlpBottomMenu.ResumeLayout(False)
        Me.TableLayoutPanel14.ResumeLayout(False)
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
