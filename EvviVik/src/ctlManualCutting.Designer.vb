Imports JCS

Partial Class ctlManualCutting
    Inherits BaseUC

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Timer1 = New Timer(components)
        TableLayoutPanel1 = New TableLayoutPanel()
        Panel11 = New Panel()
        tlpBottomMenu = New TableLayoutPanel()
        btnExit = New Button()
        TableLayoutPanel14 = New TableLayoutPanel()
        btnUpdateLibrary = New Button()
        TableLayoutPanel15 = New TableLayoutPanel()
        btnStop = New Button()
        btnStart = New Button()
        ctlMainMenuButton1 = New ctlMainMenuButton()
        ctlBackButton1 = New ctlBackButton()
        Panel3 = New Panel()
        Label3 = New Label()
        Panel1 = New Panel()
        Label1 = New Label()
        Panel4 = New Panel()
        TableLayoutPanelTrail = New TableLayoutPanel()
        txtTAngle = New TextBox()
        btnTrailAngle = New Button()
        TableLayoutPanel11 = New TableLayoutPanel()
        Label12 = New Label()
        cboTrailType = New ComboBox()
        TableLayoutPanelLTrim = New TableLayoutPanel()
        btnLTrim = New Button()
        txtLTrim = New TextBox()
        TableLayoutPanelTTrim = New TableLayoutPanel()
        txtTTrim = New TextBox()
        btnTTrim = New Button()
        picTrail = New PictureBox()
        picLead = New PictureBox()
        TableLayoutPanelLead = New TableLayoutPanel()
        btnLeadAngle = New Button()
        txtLAngle = New TextBox()
        TableLayoutPanel2 = New TableLayoutPanel()
        Label10 = New Label()
        cboLeadType = New ComboBox()
        TableLayoutPanel4 = New TableLayoutPanel()
        Panel5 = New Panel()
        TableLayoutPanel7 = New TableLayoutPanel()
        btnCutLen = New Button()
        txtCutLength = New TextBox()
        TableLayoutPanel6 = New TableLayoutPanel()
        btnRepeat = New Button()
        txtRepeat = New TextBox()
        TableLayoutPanel5 = New TableLayoutPanel()
        btnStkLen = New Button()
        txtStkLen = New TextBox()
        Panel6 = New Panel()
        TableLayoutPanel10 = New TableLayoutPanel()
        Label6 = New Label()
        txtAngle = New TextBox()
        txtPosition = New TextBox()
        Label7 = New Label()
        TableLayoutPanel8 = New TableLayoutPanel()
        Panel8 = New Panel()
        txtBarcode = New TextBox()
        btnClear = New Button()
        GroupBox1 = New GroupBox()
        optBevel = New RadioButton()
        optMiter = New RadioButton()
        Panel12 = New Panel()
        Label11 = New Label()
        pic = New PictureBox()
        Panel10 = New Panel()
        Label5 = New Label()
        Panel7 = New Panel()
        txtPart = New TextBox()
        PictureBox1 = New PictureBox()
        Panel13 = New Panel()
        Label8 = New Label()
        Panel9 = New Panel()
        Label4 = New Label()
        btnSelect = New Button()
        TableLayoutPanel9 = New TableLayoutPanel()
        txtBevelFeed = New TextBox()
        btnBevelFeed = New Button()
        btnHeight = New Button()
        btnDepth = New Button()
        btnSawFeed = New Button()
        txtHeight = New TextBox()
        txtDepth = New TextBox()
        txtSawFeed = New TextBox()
        Label9 = New Label()
        toggleOil = New ToggleSwitch()
        Panel2 = New Panel()
        Label2 = New Label()
        txtMeasuredLength = New TextBox()
        pnlStatusBar = New Panel()
        lblStatusBar = New Label()
        TableLayoutPanel1.SuspendLayout()
        Panel11.SuspendLayout()
        tlpBottomMenu.SuspendLayout()
        TableLayoutPanel14.SuspendLayout()
        TableLayoutPanel15.SuspendLayout()
        Panel3.SuspendLayout()
        Panel1.SuspendLayout()
        Panel4.SuspendLayout()
        TableLayoutPanelTrail.SuspendLayout()
        TableLayoutPanel11.SuspendLayout()
        TableLayoutPanelLTrim.SuspendLayout()
        TableLayoutPanelTTrim.SuspendLayout()
        CType(picTrail, ComponentModel.ISupportInitialize).BeginInit()
        CType(picLead, ComponentModel.ISupportInitialize).BeginInit()
        TableLayoutPanelLead.SuspendLayout()
        TableLayoutPanel2.SuspendLayout()
        TableLayoutPanel4.SuspendLayout()
        Panel5.SuspendLayout()
        TableLayoutPanel7.SuspendLayout()
        TableLayoutPanel6.SuspendLayout()
        TableLayoutPanel5.SuspendLayout()
        Panel6.SuspendLayout()
        TableLayoutPanel10.SuspendLayout()
        TableLayoutPanel8.SuspendLayout()
        Panel8.SuspendLayout()
        GroupBox1.SuspendLayout()
        Panel12.SuspendLayout()
        CType(pic, ComponentModel.ISupportInitialize).BeginInit()
        Panel10.SuspendLayout()
        Panel7.SuspendLayout()
        CType(PictureBox1, ComponentModel.ISupportInitialize).BeginInit()
        Panel13.SuspendLayout()
        Panel9.SuspendLayout()
        TableLayoutPanel9.SuspendLayout()
        Panel2.SuspendLayout()
        pnlStatusBar.SuspendLayout()
        SuspendLayout()
        ' 
        ' Timer1
        ' 
        Timer1.Interval = 500
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.ColumnCount = 1
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        TableLayoutPanel1.Controls.Add(Panel11, 0, 6)
        TableLayoutPanel1.Controls.Add(Panel3, 0, 0)
        TableLayoutPanel1.Controls.Add(Panel1, 0, 3)
        TableLayoutPanel1.Controls.Add(Panel4, 0, 4)
        TableLayoutPanel1.Controls.Add(TableLayoutPanel4, 0, 2)
        TableLayoutPanel1.Controls.Add(TableLayoutPanel8, 0, 1)
        TableLayoutPanel1.Controls.Add(Panel2, 0, 5)
        TableLayoutPanel1.Dock = DockStyle.Fill
        TableLayoutPanel1.Location = New Point(0, 0)
        TableLayoutPanel1.MaximumSize = New Size(1024, 768)
        TableLayoutPanel1.MinimumSize = New Size(640, 480)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 7
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Absolute, 33F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 48.81757F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 24.15541F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Absolute, 43F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 27F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Absolute, 40F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Absolute, 60F))
        TableLayoutPanel1.Size = New Size(1022, 766)
        TableLayoutPanel1.TabIndex = 0
        ' 
        ' Panel11
        ' 
        Panel11.BackColor = SystemColors.Control
        Panel11.Controls.Add(tlpBottomMenu)
        Panel11.Dock = DockStyle.Fill
        Panel11.Location = New Point(0, 705)
        Panel11.Margin = New Padding(0)
        Panel11.Name = "Panel11"
        Panel11.Size = New Size(1022, 61)
        Panel11.TabIndex = 113
        ' 
        ' tlpBottomMenu
        ' 
        tlpBottomMenu.ColumnCount = 5
        tlpBottomMenu.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 60F))
        tlpBottomMenu.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        tlpBottomMenu.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 50F))
        tlpBottomMenu.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        tlpBottomMenu.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 60F))
        tlpBottomMenu.Controls.Add(btnExit, 4, 0)
        tlpBottomMenu.Controls.Add(TableLayoutPanel14, 1, 0)
        tlpBottomMenu.Controls.Add(TableLayoutPanel15, 3, 0)
        tlpBottomMenu.Controls.Add(ctlMainMenuButton1, 2, 0)
        tlpBottomMenu.Controls.Add(ctlBackButton1, 0, 0)
        tlpBottomMenu.Dock = DockStyle.Fill
        tlpBottomMenu.Location = New Point(0, 0)
        tlpBottomMenu.Name = "tlpBottomMenu"
        tlpBottomMenu.RowCount = 1
        tlpBottomMenu.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        tlpBottomMenu.Size = New Size(1022, 61)
        tlpBottomMenu.TabIndex = 105
        ' 
        ' btnExit
        ' 
        btnExit.Anchor = AnchorStyles.None
        btnExit.BackColor = Color.Transparent
        btnExit.BackgroundImageLayout = ImageLayout.Zoom
        btnExit.FlatAppearance.BorderSize = 0
        btnExit.FlatAppearance.MouseDownBackColor = Color.Gray
        btnExit.FlatAppearance.MouseOverBackColor = Color.LightGray
        btnExit.FlatStyle = FlatStyle.Flat
        btnExit.Location = New Point(970, 9)
        btnExit.Name = "btnExit"
        btnExit.Size = New Size(43, 43)
        btnExit.TabIndex = 3
        btnExit.TabStop = False
        btnExit.UseVisualStyleBackColor = False
        ' 
        ' TableLayoutPanel14
        ' 
        TableLayoutPanel14.ColumnCount = 2
        TableLayoutPanel14.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.33333F))
        TableLayoutPanel14.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.33333F))
        TableLayoutPanel14.Controls.Add(btnUpdateLibrary, 1, 0)
        TableLayoutPanel14.Dock = DockStyle.Fill
        TableLayoutPanel14.Location = New Point(60, 0)
        TableLayoutPanel14.Margin = New Padding(0)
        TableLayoutPanel14.Name = "TableLayoutPanel14"
        TableLayoutPanel14.RowCount = 1
        TableLayoutPanel14.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        TableLayoutPanel14.Size = New Size(426, 61)
        TableLayoutPanel14.TabIndex = 4
        ' 
        ' btnUpdateLibrary
        ' 
        btnUpdateLibrary.Anchor = AnchorStyles.None
        btnUpdateLibrary.BackColor = SystemColors.ControlDarkDark
        btnUpdateLibrary.FlatAppearance.BorderColor = Color.Blue
        btnUpdateLibrary.FlatAppearance.BorderSize = 4
        btnUpdateLibrary.Font = New Font("Arial Rounded MT Bold", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        btnUpdateLibrary.ForeColor = Color.White
        btnUpdateLibrary.Location = New Point(230, 9)
        btnUpdateLibrary.Name = "btnUpdateLibrary"
        btnUpdateLibrary.Size = New Size(178, 43)
        btnUpdateLibrary.TabIndex = 70
        btnUpdateLibrary.Text = "UPDATE LIBRARY"
        btnUpdateLibrary.UseVisualStyleBackColor = False
        btnUpdateLibrary.Visible = False
        ' 
        ' TableLayoutPanel15
        ' 
        TableLayoutPanel15.ColumnCount = 2
        TableLayoutPanel15.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel15.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel15.Controls.Add(btnStop, 0, 0)
        TableLayoutPanel15.Controls.Add(btnStart, 1, 0)
        TableLayoutPanel15.Dock = DockStyle.Fill
        TableLayoutPanel15.Location = New Point(536, 0)
        TableLayoutPanel15.Margin = New Padding(0)
        TableLayoutPanel15.Name = "TableLayoutPanel15"
        TableLayoutPanel15.RowCount = 1
        TableLayoutPanel15.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        TableLayoutPanel15.Size = New Size(426, 61)
        TableLayoutPanel15.TabIndex = 5
        ' 
        ' btnStop
        ' 
        btnStop.Anchor = AnchorStyles.None
        btnStop.BackColor = Color.Red
        btnStop.FlatAppearance.BorderColor = Color.Blue
        btnStop.FlatAppearance.BorderSize = 4
        btnStop.Font = New Font("Arial Rounded MT Bold", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        btnStop.ForeColor = Color.White
        btnStop.Location = New Point(41, 9)
        btnStop.Name = "btnStop"
        btnStop.Size = New Size(131, 43)
        btnStop.TabIndex = 71
        btnStop.Text = "STOP"
        btnStop.UseVisualStyleBackColor = False
        btnStop.Visible = False
        ' 
        ' btnStart
        ' 
        btnStart.Anchor = AnchorStyles.None
        btnStart.BackColor = Color.Green
        btnStart.FlatAppearance.BorderColor = Color.Blue
        btnStart.FlatAppearance.BorderSize = 4
        btnStart.Font = New Font("Arial Rounded MT Bold", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        btnStart.ForeColor = Color.White
        btnStart.Location = New Point(254, 9)
        btnStart.Name = "btnStart"
        btnStart.Size = New Size(131, 43)
        btnStart.TabIndex = 72
        btnStart.Text = "START"
        btnStart.UseVisualStyleBackColor = False
        ' 
        ' ctlMainMenuButton1
        ' 
        ctlMainMenuButton1.Anchor = AnchorStyles.None
        ctlMainMenuButton1.FloatingPanel = Nothing
        ctlMainMenuButton1.Location = New Point(489, 9)
        ctlMainMenuButton1.Name = "ctlMainMenuButton1"
        ctlMainMenuButton1.Size = New Size(43, 43)
        ctlMainMenuButton1.TabIndex = 6
        ctlMainMenuButton1.TabStop = False
        ' 
        ' ctlBackButton1
        ' 
        ctlBackButton1.Anchor = AnchorStyles.None
        ctlBackButton1.BackColor = Color.Transparent
        ctlBackButton1.FloatingPanel = Nothing
        ctlBackButton1.Location = New Point(8, 9)
        ctlBackButton1.Name = "ctlBackButton1"
        ctlBackButton1.Size = New Size(43, 43)
        ctlBackButton1.TabIndex = 7
        ctlBackButton1.TabStop = False
        ' 
        ' Panel3
        ' 
        Panel3.BackColor = SystemColors.ControlDarkDark
        Panel3.Controls.Add(Label3)
        Panel3.Dock = DockStyle.Fill
        Panel3.Location = New Point(0, 0)
        Panel3.Margin = New Padding(0)
        Panel3.Name = "Panel3"
        Panel3.Size = New Size(1022, 33)
        Panel3.TabIndex = 18
        ' 
        ' Label3
        ' 
        Label3.Dock = DockStyle.Fill
        Label3.Font = New Font("Microsoft Sans Serif", 14.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label3.ForeColor = Color.White
        Label3.Location = New Point(0, 0)
        Label3.Name = "Label3"
        Label3.Size = New Size(1022, 33)
        Label3.TabIndex = 2
        Label3.Text = "MANUAL CUTTING"
        Label3.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' Panel1
        ' 
        Panel1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Panel1.BackColor = Color.DarkOrange
        Panel1.Controls.Add(Label1)
        Panel1.Location = New Point(3, 466)
        Panel1.Name = "Panel1"
        Panel1.Size = New Size(1016, 34)
        Panel1.TabIndex = 19
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Font = New Font("Microsoft Sans Serif", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label1.ForeColor = Color.Black
        Label1.Location = New Point(384, 9)
        Label1.Name = "Label1"
        Label1.Size = New Size(221, 20)
        Label1.TabIndex = 2
        Label1.Text = "BACK FENCE - TOP VIEW"
        ' 
        ' Panel4
        ' 
        Panel4.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Panel4.BackColor = Color.Silver
        Panel4.Controls.Add(TableLayoutPanelTrail)
        Panel4.Controls.Add(TableLayoutPanelLTrim)
        Panel4.Controls.Add(TableLayoutPanelTTrim)
        Panel4.Controls.Add(picTrail)
        Panel4.Controls.Add(picLead)
        Panel4.Controls.Add(TableLayoutPanelLead)
        Panel4.Location = New Point(3, 509)
        Panel4.Name = "Panel4"
        Panel4.Size = New Size(1016, 153)
        Panel4.TabIndex = 21
        ' 
        ' TableLayoutPanelTrail
        ' 
        TableLayoutPanelTrail.ColumnCount = 1
        TableLayoutPanelTrail.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        TableLayoutPanelTrail.Controls.Add(txtTAngle, 0, 2)
        TableLayoutPanelTrail.Controls.Add(btnTrailAngle, 0, 0)
        TableLayoutPanelTrail.Controls.Add(TableLayoutPanel11, 0, 1)
        TableLayoutPanelTrail.Location = New Point(833, 0)
        TableLayoutPanelTrail.Name = "TableLayoutPanelTrail"
        TableLayoutPanelTrail.RowCount = 3
        TableLayoutPanelTrail.RowStyles.Add(New RowStyle(SizeType.Percent, 56.09756F))
        TableLayoutPanelTrail.RowStyles.Add(New RowStyle(SizeType.Absolute, 33F))
        TableLayoutPanelTrail.RowStyles.Add(New RowStyle(SizeType.Percent, 43.90244F))
        TableLayoutPanelTrail.Size = New Size(148, 109)
        TableLayoutPanelTrail.TabIndex = 72
        ' 
        ' txtTAngle
        ' 
        txtTAngle.Anchor = AnchorStyles.Top
        txtTAngle.Font = New Font("Microsoft Sans Serif", 14.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtTAngle.Location = New Point(11, 78)
        txtTAngle.Name = "txtTAngle"
        txtTAngle.Size = New Size(126, 29)
        txtTAngle.TabIndex = 69
        txtTAngle.Text = "45"
        txtTAngle.TextAlign = HorizontalAlignment.Center
        ' 
        ' btnTrailAngle
        ' 
        btnTrailAngle.Anchor = AnchorStyles.None
        btnTrailAngle.BackColor = SystemColors.ControlDarkDark
        btnTrailAngle.FlatAppearance.BorderColor = Color.Blue
        btnTrailAngle.FlatAppearance.BorderSize = 4
        btnTrailAngle.Font = New Font("Arial Rounded MT Bold", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        btnTrailAngle.ForeColor = Color.White
        btnTrailAngle.Location = New Point(6, 4)
        btnTrailAngle.Name = "btnTrailAngle"
        btnTrailAngle.Size = New Size(136, 34)
        btnTrailAngle.TabIndex = 50
        btnTrailAngle.TabStop = False
        btnTrailAngle.Text = "TRAIL ANGLE"
        btnTrailAngle.UseVisualStyleBackColor = False
        ' 
        ' TableLayoutPanel11
        ' 
        TableLayoutPanel11.ColumnCount = 2
        TableLayoutPanel11.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 28.16901F))
        TableLayoutPanel11.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 71.83099F))
        TableLayoutPanel11.Controls.Add(Label12, 0, 0)
        TableLayoutPanel11.Controls.Add(cboTrailType, 1, 0)
        TableLayoutPanel11.Dock = DockStyle.Fill
        TableLayoutPanel11.Location = New Point(3, 45)
        TableLayoutPanel11.Name = "TableLayoutPanel11"
        TableLayoutPanel11.RowCount = 1
        TableLayoutPanel11.RowStyles.Add(New RowStyle(SizeType.Percent, 50F))
        TableLayoutPanel11.Size = New Size(142, 27)
        TableLayoutPanel11.TabIndex = 69
        ' 
        ' Label12
        ' 
        Label12.Anchor = AnchorStyles.Right
        Label12.AutoSize = True
        Label12.Location = New Point(5, 7)
        Label12.Name = "Label12"
        Label12.Size = New Size(31, 13)
        Label12.TabIndex = 0
        Label12.Text = "Type"
        Label12.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' cboTrailType
        ' 
        cboTrailType.Font = New Font("Microsoft Sans Serif", 11.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        cboTrailType.FormattingEnabled = True
        cboTrailType.Location = New Point(42, 3)
        cboTrailType.Name = "cboTrailType"
        cboTrailType.Size = New Size(97, 26)
        cboTrailType.TabIndex = 1
        ' 
        ' TableLayoutPanelLTrim
        ' 
        TableLayoutPanelLTrim.ColumnCount = 2
        TableLayoutPanelLTrim.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanelLTrim.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanelLTrim.Controls.Add(btnLTrim, 0, 0)
        TableLayoutPanelLTrim.Controls.Add(txtLTrim, 1, 0)
        TableLayoutPanelLTrim.Location = New Point(27, 108)
        TableLayoutPanelLTrim.Name = "TableLayoutPanelLTrim"
        TableLayoutPanelLTrim.RowCount = 1
        TableLayoutPanelLTrim.RowStyles.Add(New RowStyle(SizeType.Percent, 50F))
        TableLayoutPanelLTrim.Size = New Size(148, 44)
        TableLayoutPanelLTrim.TabIndex = 71
        ' 
        ' btnLTrim
        ' 
        btnLTrim.Anchor = AnchorStyles.Right
        btnLTrim.BackColor = SystemColors.ControlDarkDark
        btnLTrim.FlatAppearance.BorderColor = Color.Blue
        btnLTrim.FlatAppearance.BorderSize = 4
        btnLTrim.Font = New Font("Arial Rounded MT Bold", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        btnLTrim.ForeColor = Color.White
        btnLTrim.Location = New Point(3, 3)
        btnLTrim.Name = "btnLTrim"
        btnLTrim.Size = New Size(68, 38)
        btnLTrim.TabIndex = 52
        btnLTrim.TabStop = False
        btnLTrim.Text = "TRIM"
        btnLTrim.UseVisualStyleBackColor = False
        ' 
        ' txtLTrim
        ' 
        txtLTrim.Anchor = AnchorStyles.Left
        txtLTrim.Font = New Font("Microsoft Sans Serif", 14.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtLTrim.Location = New Point(77, 7)
        txtLTrim.Name = "txtLTrim"
        txtLTrim.Size = New Size(60, 29)
        txtLTrim.TabIndex = 70
        txtLTrim.Text = "0.5"
        txtLTrim.TextAlign = HorizontalAlignment.Center
        ' 
        ' TableLayoutPanelTTrim
        ' 
        TableLayoutPanelTTrim.ColumnCount = 2
        TableLayoutPanelTTrim.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanelTTrim.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanelTTrim.Controls.Add(txtTTrim, 1, 0)
        TableLayoutPanelTTrim.Controls.Add(btnTTrim, 0, 0)
        TableLayoutPanelTTrim.Location = New Point(833, 108)
        TableLayoutPanelTTrim.Name = "TableLayoutPanelTTrim"
        TableLayoutPanelTTrim.RowCount = 1
        TableLayoutPanelTTrim.RowStyles.Add(New RowStyle(SizeType.Percent, 50F))
        TableLayoutPanelTTrim.Size = New Size(148, 44)
        TableLayoutPanelTTrim.TabIndex = 70
        ' 
        ' txtTTrim
        ' 
        txtTTrim.Anchor = AnchorStyles.Right
        txtTTrim.Font = New Font("Microsoft Sans Serif", 14.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtTTrim.Location = New Point(85, 7)
        txtTTrim.Name = "txtTTrim"
        txtTTrim.Size = New Size(60, 29)
        txtTTrim.TabIndex = 70
        txtTTrim.Text = "0.5"
        txtTTrim.TextAlign = HorizontalAlignment.Center
        ' 
        ' btnTTrim
        ' 
        btnTTrim.Anchor = AnchorStyles.Left
        btnTTrim.BackColor = SystemColors.ControlDarkDark
        btnTTrim.FlatAppearance.BorderColor = Color.Blue
        btnTTrim.FlatAppearance.BorderSize = 4
        btnTTrim.Font = New Font("Arial Rounded MT Bold", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        btnTTrim.ForeColor = Color.White
        btnTTrim.Location = New Point(3, 3)
        btnTTrim.Name = "btnTTrim"
        btnTTrim.Size = New Size(68, 38)
        btnTTrim.TabIndex = 52
        btnTTrim.TabStop = False
        btnTTrim.Text = "TRIM"
        btnTTrim.UseVisualStyleBackColor = False
        ' 
        ' picTrail
        ' 
        picTrail.Image = My.Resources.Resources.A90
        picTrail.Location = New Point(503, 26)
        picTrail.Name = "picTrail"
        picTrail.Size = New Size(310, 100)
        picTrail.SizeMode = PictureBoxSizeMode.StretchImage
        picTrail.TabIndex = 5
        picTrail.TabStop = False
        ' 
        ' picLead
        ' 
        picLead.Anchor = AnchorStyles.None
        picLead.Image = My.Resources.Resources.A90
        picLead.Location = New Point(193, 26)
        picLead.Name = "picLead"
        picLead.Size = New Size(310, 100)
        picLead.SizeMode = PictureBoxSizeMode.StretchImage
        picLead.TabIndex = 4
        picLead.TabStop = False
        ' 
        ' TableLayoutPanelLead
        ' 
        TableLayoutPanelLead.ColumnCount = 1
        TableLayoutPanelLead.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        TableLayoutPanelLead.Controls.Add(btnLeadAngle, 0, 0)
        TableLayoutPanelLead.Controls.Add(txtLAngle, 0, 2)
        TableLayoutPanelLead.Controls.Add(TableLayoutPanel2, 0, 1)
        TableLayoutPanelLead.Location = New Point(27, 0)
        TableLayoutPanelLead.Name = "TableLayoutPanelLead"
        TableLayoutPanelLead.RowCount = 3
        TableLayoutPanelLead.RowStyles.Add(New RowStyle(SizeType.Percent, 56.09756F))
        TableLayoutPanelLead.RowStyles.Add(New RowStyle(SizeType.Absolute, 33F))
        TableLayoutPanelLead.RowStyles.Add(New RowStyle(SizeType.Percent, 43.90244F))
        TableLayoutPanelLead.Size = New Size(148, 109)
        TableLayoutPanelLead.TabIndex = 2
        ' 
        ' btnLeadAngle
        ' 
        btnLeadAngle.Anchor = AnchorStyles.None
        btnLeadAngle.BackColor = SystemColors.ControlDarkDark
        btnLeadAngle.FlatAppearance.BorderColor = Color.Blue
        btnLeadAngle.FlatAppearance.BorderSize = 4
        btnLeadAngle.Font = New Font("Arial Rounded MT Bold", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        btnLeadAngle.ForeColor = Color.White
        btnLeadAngle.Location = New Point(6, 4)
        btnLeadAngle.Name = "btnLeadAngle"
        btnLeadAngle.Size = New Size(136, 34)
        btnLeadAngle.TabIndex = 50
        btnLeadAngle.TabStop = False
        btnLeadAngle.Text = "LEAD ANGLE"
        btnLeadAngle.UseVisualStyleBackColor = False
        ' 
        ' txtLAngle
        ' 
        txtLAngle.Anchor = AnchorStyles.Top
        txtLAngle.Font = New Font("Microsoft Sans Serif", 14.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtLAngle.Location = New Point(11, 78)
        txtLAngle.Name = "txtLAngle"
        txtLAngle.Size = New Size(126, 29)
        txtLAngle.TabIndex = 68
        txtLAngle.Text = "45"
        txtLAngle.TextAlign = HorizontalAlignment.Center
        ' 
        ' TableLayoutPanel2
        ' 
        TableLayoutPanel2.ColumnCount = 2
        TableLayoutPanel2.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 28.16901F))
        TableLayoutPanel2.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 71.83099F))
        TableLayoutPanel2.Controls.Add(Label10, 0, 0)
        TableLayoutPanel2.Controls.Add(cboLeadType, 1, 0)
        TableLayoutPanel2.Dock = DockStyle.Fill
        TableLayoutPanel2.Location = New Point(3, 45)
        TableLayoutPanel2.Name = "TableLayoutPanel2"
        TableLayoutPanel2.RowCount = 1
        TableLayoutPanel2.RowStyles.Add(New RowStyle(SizeType.Percent, 50F))
        TableLayoutPanel2.Size = New Size(142, 27)
        TableLayoutPanel2.TabIndex = 69
        ' 
        ' Label10
        ' 
        Label10.Anchor = AnchorStyles.Right
        Label10.AutoSize = True
        Label10.Location = New Point(5, 7)
        Label10.Name = "Label10"
        Label10.Size = New Size(31, 13)
        Label10.TabIndex = 0
        Label10.Text = "Type"
        Label10.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' cboLeadType
        ' 
        cboLeadType.Font = New Font("Microsoft Sans Serif", 11.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        cboLeadType.FormattingEnabled = True
        cboLeadType.Location = New Point(42, 3)
        cboLeadType.Name = "cboLeadType"
        cboLeadType.Size = New Size(97, 26)
        cboLeadType.TabIndex = 1
        ' 
        ' TableLayoutPanel4
        ' 
        TableLayoutPanel4.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        TableLayoutPanel4.ColumnCount = 2
        TableLayoutPanel4.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 74.55796F))
        TableLayoutPanel4.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25.44204F))
        TableLayoutPanel4.Controls.Add(Panel5, 0, 0)
        TableLayoutPanel4.Controls.Add(Panel6, 1, 0)
        TableLayoutPanel4.Location = New Point(3, 324)
        TableLayoutPanel4.Name = "TableLayoutPanel4"
        TableLayoutPanel4.RowCount = 1
        TableLayoutPanel4.RowStyles.Add(New RowStyle(SizeType.Percent, 50F))
        TableLayoutPanel4.Size = New Size(1016, 136)
        TableLayoutPanel4.TabIndex = 22
        ' 
        ' Panel5
        ' 
        Panel5.BackColor = Color.Silver
        Panel5.Controls.Add(TableLayoutPanel7)
        Panel5.Controls.Add(TableLayoutPanel6)
        Panel5.Controls.Add(TableLayoutPanel5)
        Panel5.Dock = DockStyle.Fill
        Panel5.Location = New Point(3, 3)
        Panel5.Name = "Panel5"
        Panel5.Size = New Size(751, 130)
        Panel5.TabIndex = 0
        ' 
        ' TableLayoutPanel7
        ' 
        TableLayoutPanel7.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        TableLayoutPanel7.ColumnCount = 1
        TableLayoutPanel7.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel7.Controls.Add(btnCutLen, 0, 0)
        TableLayoutPanel7.Controls.Add(txtCutLength, 0, 1)
        TableLayoutPanel7.Location = New Point(571, 12)
        TableLayoutPanel7.Name = "TableLayoutPanel7"
        TableLayoutPanel7.RowCount = 2
        TableLayoutPanel7.RowStyles.Add(New RowStyle(SizeType.Percent, 56.09756F))
        TableLayoutPanel7.RowStyles.Add(New RowStyle(SizeType.Percent, 43.90244F))
        TableLayoutPanel7.Size = New Size(160, 100)
        TableLayoutPanel7.TabIndex = 5
        ' 
        ' btnCutLen
        ' 
        btnCutLen.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        btnCutLen.BackColor = SystemColors.ControlDarkDark
        btnCutLen.FlatAppearance.BorderColor = Color.Blue
        btnCutLen.FlatAppearance.BorderSize = 4
        btnCutLen.Font = New Font("Arial Rounded MT Bold", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        btnCutLen.ForeColor = Color.White
        btnCutLen.Location = New Point(3, 6)
        btnCutLen.Name = "btnCutLen"
        btnCutLen.Size = New Size(154, 44)
        btnCutLen.TabIndex = 50
        btnCutLen.TabStop = False
        btnCutLen.Text = "CUT LENGTH"
        btnCutLen.UseVisualStyleBackColor = False
        ' 
        ' txtCutLength
        ' 
        txtCutLength.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        txtCutLength.Font = New Font("Microsoft Sans Serif", 14.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtCutLength.Location = New Point(3, 63)
        txtCutLength.Name = "txtCutLength"
        txtCutLength.Size = New Size(154, 29)
        txtCutLength.TabIndex = 65
        txtCutLength.Text = "40"
        txtCutLength.TextAlign = HorizontalAlignment.Center
        ' 
        ' TableLayoutPanel6
        ' 
        TableLayoutPanel6.Anchor = AnchorStyles.Top
        TableLayoutPanel6.ColumnCount = 1
        TableLayoutPanel6.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel6.Controls.Add(btnRepeat, 0, 0)
        TableLayoutPanel6.Controls.Add(txtRepeat, 0, 1)
        TableLayoutPanel6.Location = New Point(304, 12)
        TableLayoutPanel6.Name = "TableLayoutPanel6"
        TableLayoutPanel6.RowCount = 2
        TableLayoutPanel6.RowStyles.Add(New RowStyle(SizeType.Percent, 56.09756F))
        TableLayoutPanel6.RowStyles.Add(New RowStyle(SizeType.Percent, 43.90244F))
        TableLayoutPanel6.RowStyles.Add(New RowStyle(SizeType.Absolute, 20F))
        TableLayoutPanel6.Size = New Size(160, 100)
        TableLayoutPanel6.TabIndex = 4
        ' 
        ' btnRepeat
        ' 
        btnRepeat.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        btnRepeat.BackColor = SystemColors.ControlDarkDark
        btnRepeat.FlatAppearance.BorderColor = Color.Blue
        btnRepeat.FlatAppearance.BorderSize = 4
        btnRepeat.Font = New Font("Arial Rounded MT Bold", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        btnRepeat.ForeColor = Color.White
        btnRepeat.Location = New Point(3, 6)
        btnRepeat.Name = "btnRepeat"
        btnRepeat.Size = New Size(154, 44)
        btnRepeat.TabIndex = 50
        btnRepeat.TabStop = False
        btnRepeat.Text = "REPEAT"
        btnRepeat.UseVisualStyleBackColor = False
        ' 
        ' txtRepeat
        ' 
        txtRepeat.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        txtRepeat.Font = New Font("Microsoft Sans Serif", 14.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtRepeat.Location = New Point(3, 63)
        txtRepeat.Name = "txtRepeat"
        txtRepeat.Size = New Size(154, 29)
        txtRepeat.TabIndex = 64
        txtRepeat.Text = "1"
        txtRepeat.TextAlign = HorizontalAlignment.Center
        ' 
        ' TableLayoutPanel5
        ' 
        TableLayoutPanel5.ColumnCount = 1
        TableLayoutPanel5.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel5.Controls.Add(btnStkLen, 0, 0)
        TableLayoutPanel5.Controls.Add(txtStkLen, 0, 1)
        TableLayoutPanel5.Location = New Point(24, 12)
        TableLayoutPanel5.Name = "TableLayoutPanel5"
        TableLayoutPanel5.RowCount = 2
        TableLayoutPanel5.RowStyles.Add(New RowStyle(SizeType.Percent, 56.09756F))
        TableLayoutPanel5.RowStyles.Add(New RowStyle(SizeType.Percent, 43.90244F))
        TableLayoutPanel5.Size = New Size(160, 100)
        TableLayoutPanel5.TabIndex = 3
        ' 
        ' btnStkLen
        ' 
        btnStkLen.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        btnStkLen.BackColor = SystemColors.ControlDarkDark
        btnStkLen.FlatAppearance.BorderColor = Color.Blue
        btnStkLen.FlatAppearance.BorderSize = 4
        btnStkLen.Font = New Font("Arial Rounded MT Bold", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        btnStkLen.ForeColor = Color.White
        btnStkLen.Location = New Point(3, 6)
        btnStkLen.Name = "btnStkLen"
        btnStkLen.Size = New Size(154, 44)
        btnStkLen.TabIndex = 50
        btnStkLen.TabStop = False
        btnStkLen.Text = "STOCK LENGTH"
        btnStkLen.UseVisualStyleBackColor = False
        ' 
        ' txtStkLen
        ' 
        txtStkLen.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        txtStkLen.Font = New Font("Microsoft Sans Serif", 14.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtStkLen.Location = New Point(3, 63)
        txtStkLen.Name = "txtStkLen"
        txtStkLen.Size = New Size(154, 29)
        txtStkLen.TabIndex = 63
        txtStkLen.Text = "100"
        txtStkLen.TextAlign = HorizontalAlignment.Center
        ' 
        ' Panel6
        ' 
        Panel6.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Panel6.BackColor = Color.Silver
        Panel6.Controls.Add(TableLayoutPanel10)
        Panel6.Location = New Point(760, 3)
        Panel6.Name = "Panel6"
        Panel6.Size = New Size(253, 130)
        Panel6.TabIndex = 1
        ' 
        ' TableLayoutPanel10
        ' 
        TableLayoutPanel10.ColumnCount = 1
        TableLayoutPanel10.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel10.Controls.Add(Label6, 0, 0)
        TableLayoutPanel10.Controls.Add(txtAngle, 0, 1)
        TableLayoutPanel10.Controls.Add(txtPosition, 0, 3)
        TableLayoutPanel10.Controls.Add(Label7, 0, 2)
        TableLayoutPanel10.Location = New Point(21, 5)
        TableLayoutPanel10.Name = "TableLayoutPanel10"
        TableLayoutPanel10.RowCount = 4
        TableLayoutPanel10.RowStyles.Add(New RowStyle(SizeType.Percent, 35F))
        TableLayoutPanel10.RowStyles.Add(New RowStyle(SizeType.Percent, 65F))
        TableLayoutPanel10.RowStyles.Add(New RowStyle(SizeType.Absolute, 21F))
        TableLayoutPanel10.RowStyles.Add(New RowStyle(SizeType.Absolute, 46F))
        TableLayoutPanel10.RowStyles.Add(New RowStyle(SizeType.Absolute, 20F))
        TableLayoutPanel10.Size = New Size(189, 123)
        TableLayoutPanel10.TabIndex = 0
        ' 
        ' Label6
        ' 
        Label6.Anchor = AnchorStyles.Bottom
        Label6.AutoSize = True
        Label6.Font = New Font("Microsoft Sans Serif", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label6.Location = New Point(63, 1)
        Label6.Name = "Label6"
        Label6.Size = New Size(63, 18)
        Label6.TabIndex = 3
        Label6.Text = "ANGLE"
        ' 
        ' txtAngle
        ' 
        txtAngle.Anchor = AnchorStyles.Top
        txtAngle.Font = New Font("Microsoft Sans Serif", 14.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtAngle.Location = New Point(31, 22)
        txtAngle.Name = "txtAngle"
        txtAngle.ReadOnly = True
        txtAngle.Size = New Size(126, 29)
        txtAngle.TabIndex = 66
        txtAngle.Text = "45"
        txtAngle.TextAlign = HorizontalAlignment.Center
        ' 
        ' txtPosition
        ' 
        txtPosition.Anchor = AnchorStyles.Top
        txtPosition.Font = New Font("Microsoft Sans Serif", 14.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtPosition.Location = New Point(31, 79)
        txtPosition.Name = "txtPosition"
        txtPosition.ReadOnly = True
        txtPosition.Size = New Size(126, 29)
        txtPosition.TabIndex = 67
        txtPosition.Text = "45"
        txtPosition.TextAlign = HorizontalAlignment.Center
        ' 
        ' Label7
        ' 
        Label7.Anchor = AnchorStyles.Bottom
        Label7.AutoSize = True
        Label7.Font = New Font("Microsoft Sans Serif", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label7.Location = New Point(51, 58)
        Label7.Name = "Label7"
        Label7.Size = New Size(86, 18)
        Label7.TabIndex = 61
        Label7.Text = "POSITION"
        ' 
        ' TableLayoutPanel8
        ' 
        TableLayoutPanel8.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        TableLayoutPanel8.ColumnCount = 2
        TableLayoutPanel8.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 58.05501F))
        TableLayoutPanel8.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 41.94499F))
        TableLayoutPanel8.Controls.Add(Panel8, 1, 0)
        TableLayoutPanel8.Controls.Add(Panel7, 0, 0)
        TableLayoutPanel8.Location = New Point(3, 36)
        TableLayoutPanel8.Name = "TableLayoutPanel8"
        TableLayoutPanel8.RowCount = 1
        TableLayoutPanel8.RowStyles.Add(New RowStyle(SizeType.Percent, 50F))
        TableLayoutPanel8.Size = New Size(1016, 282)
        TableLayoutPanel8.TabIndex = 23
        ' 
        ' Panel8
        ' 
        Panel8.BackColor = Color.Silver
        Panel8.Controls.Add(txtBarcode)
        Panel8.Controls.Add(btnClear)
        Panel8.Controls.Add(GroupBox1)
        Panel8.Controls.Add(Panel10)
        Panel8.Dock = DockStyle.Fill
        Panel8.Location = New Point(592, 3)
        Panel8.Name = "Panel8"
        Panel8.Size = New Size(421, 276)
        Panel8.TabIndex = 1
        ' 
        ' txtBarcode
        ' 
        txtBarcode.Font = New Font("Microsoft Sans Serif", 14.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtBarcode.Location = New Point(160, 235)
        txtBarcode.Name = "txtBarcode"
        txtBarcode.Size = New Size(238, 29)
        txtBarcode.TabIndex = 124
        txtBarcode.Visible = False
        ' 
        ' btnClear
        ' 
        btnClear.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        btnClear.BackColor = SystemColors.ControlDarkDark
        btnClear.FlatAppearance.BorderColor = Color.Blue
        btnClear.FlatAppearance.BorderSize = 4
        btnClear.Font = New Font("Arial Rounded MT Bold", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        btnClear.ForeColor = Color.White
        btnClear.Location = New Point(44, 233)
        btnClear.Name = "btnClear"
        btnClear.Size = New Size(111, 37)
        btnClear.TabIndex = 123
        btnClear.Text = "CLEAR"
        btnClear.UseVisualStyleBackColor = False
        btnClear.Visible = False
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Controls.Add(optBevel)
        GroupBox1.Controls.Add(optMiter)
        GroupBox1.Controls.Add(Panel12)
        GroupBox1.Controls.Add(pic)
        GroupBox1.Location = New Point(13, 43)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New Size(395, 181)
        GroupBox1.TabIndex = 122
        GroupBox1.TabStop = False
        ' 
        ' optBevel
        ' 
        optBevel.BackColor = SystemColors.ControlDarkDark
        optBevel.Font = New Font("Arial Rounded MT Bold", 12F)
        optBevel.ForeColor = Color.White
        optBevel.Location = New Point(31, 24)
        optBevel.Name = "optBevel"
        optBevel.Size = New Size(136, 44)
        optBevel.TabIndex = 120
        optBevel.Text = "BEVEL"
        optBevel.TextAlign = ContentAlignment.MiddleCenter
        optBevel.UseVisualStyleBackColor = False
        ' 
        ' optMiter
        ' 
        optMiter.BackColor = SystemColors.ControlDarkDark
        optMiter.Font = New Font("Arial Rounded MT Bold", 12F)
        optMiter.ForeColor = Color.White
        optMiter.Location = New Point(31, 107)
        optMiter.Name = "optMiter"
        optMiter.Size = New Size(136, 44)
        optMiter.TabIndex = 121
        optMiter.Text = "MITER"
        optMiter.TextAlign = ContentAlignment.MiddleCenter
        optMiter.UseVisualStyleBackColor = False
        ' 
        ' Panel12
        ' 
        Panel12.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        Panel12.BackColor = Color.Gold
        Panel12.Controls.Add(Label11)
        Panel12.ForeColor = SystemColors.ControlText
        Panel12.Location = New Point(355, 13)
        Panel12.Name = "Panel12"
        Panel12.Size = New Size(31, 157)
        Panel12.TabIndex = 117
        ' 
        ' Label11
        ' 
        Label11.Dock = DockStyle.Fill
        Label11.Font = New Font("Microsoft Sans Serif", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label11.ForeColor = SystemColors.WindowText
        Label11.Location = New Point(0, 0)
        Label11.Name = "Label11"
        Label11.Size = New Size(31, 157)
        Label11.TabIndex = 1
        Label11.Text = "F" & vbCrLf & "E" & vbCrLf & "N" & vbCrLf & "C" & vbCrLf & "E"
        Label11.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' pic
        ' 
        pic.BackColor = Color.White
        pic.Image = My.Resources.Resources._162001
        pic.Location = New Point(198, 14)
        pic.Name = "pic"
        pic.Size = New Size(156, 156)
        pic.SizeMode = PictureBoxSizeMode.Zoom
        pic.TabIndex = 118
        pic.TabStop = False
        ' 
        ' Panel10
        ' 
        Panel10.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Panel10.BackColor = SystemColors.ControlDarkDark
        Panel10.Controls.Add(Label5)
        Panel10.Location = New Point(3, 3)
        Panel10.Name = "Panel10"
        Panel10.Size = New Size(416, 34)
        Panel10.TabIndex = 20
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.Font = New Font("Microsoft Sans Serif", 14.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label5.ForeColor = Color.White
        Label5.Location = New Point(114, 5)
        Label5.Name = "Label5"
        Label5.Size = New Size(210, 24)
        Label5.TabIndex = 2
        Label5.Text = "PART ORIENTATION"
        ' 
        ' Panel7
        ' 
        Panel7.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Panel7.BackColor = Color.Silver
        Panel7.Controls.Add(txtPart)
        Panel7.Controls.Add(PictureBox1)
        Panel7.Controls.Add(Panel13)
        Panel7.Controls.Add(Panel9)
        Panel7.Controls.Add(btnSelect)
        Panel7.Controls.Add(TableLayoutPanel9)
        Panel7.Location = New Point(3, 3)
        Panel7.Name = "Panel7"
        Panel7.Size = New Size(583, 276)
        Panel7.TabIndex = 0
        ' 
        ' txtPart
        ' 
        txtPart.Font = New Font("Microsoft Sans Serif", 14.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        txtPart.Location = New Point(329, 198)
        txtPart.Name = "txtPart"
        txtPart.ReadOnly = True
        txtPart.Size = New Size(187, 29)
        txtPart.TabIndex = 119
        txtPart.Text = "1/4X5/8"
        txtPart.TextAlign = HorizontalAlignment.Center
        ' 
        ' PictureBox1
        ' 
        PictureBox1.BackColor = Color.White
        PictureBox1.Image = My.Resources.Resources._14X38
        PictureBox1.Location = New Point(329, 42)
        PictureBox1.Name = "PictureBox1"
        PictureBox1.Size = New Size(156, 156)
        PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
        PictureBox1.TabIndex = 118
        PictureBox1.TabStop = False
        ' 
        ' Panel13
        ' 
        Panel13.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        Panel13.BackColor = Color.Gold
        Panel13.Controls.Add(Label8)
        Panel13.ForeColor = SystemColors.ControlText
        Panel13.Location = New Point(485, 42)
        Panel13.Name = "Panel13"
        Panel13.Size = New Size(31, 163)
        Panel13.TabIndex = 117
        ' 
        ' Label8
        ' 
        Label8.Dock = DockStyle.Fill
        Label8.Font = New Font("Microsoft Sans Serif", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label8.ForeColor = SystemColors.WindowText
        Label8.Location = New Point(0, 0)
        Label8.Name = "Label8"
        Label8.Size = New Size(31, 163)
        Label8.TabIndex = 1
        Label8.Text = "F" & vbCrLf & "E" & vbCrLf & "N" & vbCrLf & "C" & vbCrLf & "E"
        Label8.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' Panel9
        ' 
        Panel9.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Panel9.BackColor = SystemColors.ControlDarkDark
        Panel9.Controls.Add(Label4)
        Panel9.Location = New Point(3, 3)
        Panel9.Name = "Panel9"
        Panel9.Size = New Size(576, 34)
        Panel9.TabIndex = 19
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Font = New Font("Microsoft Sans Serif", 14.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label4.ForeColor = Color.White
        Label4.Location = New Point(252, 5)
        Label4.Name = "Label4"
        Label4.Size = New Size(64, 24)
        Label4.TabIndex = 2
        Label4.Text = "PART"
        ' 
        ' btnSelect
        ' 
        btnSelect.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        btnSelect.BackColor = SystemColors.ControlDarkDark
        btnSelect.FlatAppearance.BorderColor = Color.Blue
        btnSelect.FlatAppearance.BorderSize = 4
        btnSelect.Font = New Font("Arial Rounded MT Bold", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        btnSelect.ForeColor = Color.White
        btnSelect.Location = New Point(356, 229)
        btnSelect.Name = "btnSelect"
        btnSelect.Size = New Size(129, 44)
        btnSelect.TabIndex = 54
        btnSelect.TabStop = False
        btnSelect.Text = "SELECT"
        btnSelect.UseVisualStyleBackColor = False
        ' 
        ' TableLayoutPanel9
        ' 
        TableLayoutPanel9.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        TableLayoutPanel9.ColumnCount = 2
        TableLayoutPanel9.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 59.09091F))
        TableLayoutPanel9.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 40.90909F))
        TableLayoutPanel9.Controls.Add(txtBevelFeed, 1, 3)
        TableLayoutPanel9.Controls.Add(btnBevelFeed, 0, 3)
        TableLayoutPanel9.Controls.Add(btnHeight, 0, 0)
        TableLayoutPanel9.Controls.Add(btnDepth, 0, 1)
        TableLayoutPanel9.Controls.Add(btnSawFeed, 0, 2)
        TableLayoutPanel9.Controls.Add(txtHeight, 1, 0)
        TableLayoutPanel9.Controls.Add(txtDepth, 1, 1)
        TableLayoutPanel9.Controls.Add(txtSawFeed, 1, 2)
        TableLayoutPanel9.Controls.Add(Label9, 0, 4)
        TableLayoutPanel9.Controls.Add(toggleOil, 1, 4)
        TableLayoutPanel9.Location = New Point(12, 43)
        TableLayoutPanel9.Name = "TableLayoutPanel9"
        TableLayoutPanel9.RowCount = 5
        TableLayoutPanel9.RowStyles.Add(New RowStyle(SizeType.Percent, 22F))
        TableLayoutPanel9.RowStyles.Add(New RowStyle(SizeType.Percent, 22F))
        TableLayoutPanel9.RowStyles.Add(New RowStyle(SizeType.Percent, 22F))
        TableLayoutPanel9.RowStyles.Add(New RowStyle(SizeType.Percent, 22F))
        TableLayoutPanel9.RowStyles.Add(New RowStyle(SizeType.Percent, 12F))
        TableLayoutPanel9.Size = New Size(242, 230)
        TableLayoutPanel9.TabIndex = 0
        ' 
        ' txtBevelFeed
        ' 
        txtBevelFeed.Anchor = AnchorStyles.Left
        txtBevelFeed.Font = New Font("Microsoft Sans Serif", 14.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtBevelFeed.Location = New Point(146, 160)
        txtBevelFeed.Name = "txtBevelFeed"
        txtBevelFeed.Size = New Size(84, 29)
        txtBevelFeed.TabIndex = 120
        txtBevelFeed.Text = "1"
        txtBevelFeed.TextAlign = HorizontalAlignment.Center
        txtBevelFeed.Visible = False
        ' 
        ' btnBevelFeed
        ' 
        btnBevelFeed.Anchor = AnchorStyles.Right
        btnBevelFeed.BackColor = SystemColors.ControlDarkDark
        btnBevelFeed.FlatAppearance.BorderColor = Color.Blue
        btnBevelFeed.FlatAppearance.BorderSize = 4
        btnBevelFeed.Font = New Font("Arial Rounded MT Bold", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        btnBevelFeed.ForeColor = Color.White
        btnBevelFeed.Location = New Point(4, 153)
        btnBevelFeed.Name = "btnBevelFeed"
        btnBevelFeed.Size = New Size(136, 43)
        btnBevelFeed.TabIndex = 120
        btnBevelFeed.TabStop = False
        btnBevelFeed.Text = "BEVEL FEED"
        btnBevelFeed.UseVisualStyleBackColor = False
        btnBevelFeed.Visible = False
        ' 
        ' btnHeight
        ' 
        btnHeight.Anchor = AnchorStyles.Right
        btnHeight.BackColor = SystemColors.ControlDarkDark
        btnHeight.FlatAppearance.BorderColor = Color.Blue
        btnHeight.FlatAppearance.BorderSize = 4
        btnHeight.Font = New Font("Arial Rounded MT Bold", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        btnHeight.ForeColor = Color.White
        btnHeight.Location = New Point(4, 3)
        btnHeight.Name = "btnHeight"
        btnHeight.Size = New Size(136, 43)
        btnHeight.TabIndex = 51
        btnHeight.TabStop = False
        btnHeight.Text = "PART HEIGHT"
        btnHeight.UseVisualStyleBackColor = False
        ' 
        ' btnDepth
        ' 
        btnDepth.Anchor = AnchorStyles.Right
        btnDepth.BackColor = SystemColors.ControlDarkDark
        btnDepth.FlatAppearance.BorderColor = Color.Blue
        btnDepth.FlatAppearance.BorderSize = 4
        btnDepth.Font = New Font("Arial Rounded MT Bold", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        btnDepth.ForeColor = Color.White
        btnDepth.Location = New Point(4, 53)
        btnDepth.Name = "btnDepth"
        btnDepth.Size = New Size(136, 43)
        btnDepth.TabIndex = 52
        btnDepth.TabStop = False
        btnDepth.Text = "PART DEPTH"
        btnDepth.UseVisualStyleBackColor = False
        ' 
        ' btnSawFeed
        ' 
        btnSawFeed.Anchor = AnchorStyles.Right
        btnSawFeed.BackColor = SystemColors.ControlDarkDark
        btnSawFeed.FlatAppearance.BorderColor = Color.Blue
        btnSawFeed.FlatAppearance.BorderSize = 4
        btnSawFeed.Font = New Font("Arial Rounded MT Bold", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        btnSawFeed.ForeColor = Color.White
        btnSawFeed.Location = New Point(4, 103)
        btnSawFeed.Name = "btnSawFeed"
        btnSawFeed.Size = New Size(136, 43)
        btnSawFeed.TabIndex = 53
        btnSawFeed.TabStop = False
        btnSawFeed.Text = "MITER FEED"
        btnSawFeed.UseVisualStyleBackColor = False
        ' 
        ' txtHeight
        ' 
        txtHeight.Anchor = AnchorStyles.Left
        txtHeight.Font = New Font("Microsoft Sans Serif", 14.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtHeight.Location = New Point(146, 10)
        txtHeight.Name = "txtHeight"
        txtHeight.Size = New Size(84, 29)
        txtHeight.TabIndex = 1
        txtHeight.Text = "5"
        txtHeight.TextAlign = HorizontalAlignment.Center
        ' 
        ' txtDepth
        ' 
        txtDepth.Anchor = AnchorStyles.Left
        txtDepth.Font = New Font("Microsoft Sans Serif", 14.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtDepth.Location = New Point(146, 60)
        txtDepth.Name = "txtDepth"
        txtDepth.Size = New Size(84, 29)
        txtDepth.TabIndex = 60
        txtDepth.Text = "10"
        txtDepth.TextAlign = HorizontalAlignment.Center
        ' 
        ' txtSawFeed
        ' 
        txtSawFeed.Anchor = AnchorStyles.Left
        txtSawFeed.Font = New Font("Microsoft Sans Serif", 14.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtSawFeed.Location = New Point(146, 110)
        txtSawFeed.Name = "txtSawFeed"
        txtSawFeed.Size = New Size(84, 29)
        txtSawFeed.TabIndex = 61
        txtSawFeed.Text = "1"
        txtSawFeed.TextAlign = HorizontalAlignment.Center
        ' 
        ' Label9
        ' 
        Label9.Anchor = AnchorStyles.Right
        Label9.AutoSize = True
        Label9.Font = New Font("Microsoft Sans Serif", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label9.Location = New Point(102, 205)
        Label9.Name = "Label9"
        Label9.Size = New Size(38, 20)
        Label9.TabIndex = 63
        Label9.Text = "OIL"
        ' 
        ' toggleOil
        ' 
        toggleOil.Anchor = AnchorStyles.Left
        toggleOil.Location = New Point(146, 205)
        toggleOil.Name = "toggleOil"
        toggleOil.OffFont = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        toggleOil.OnFont = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        toggleOil.Size = New Size(50, 19)
        toggleOil.TabIndex = 62
        ' 
        ' Panel2
        ' 
        Panel2.Controls.Add(Label2)
        Panel2.Controls.Add(txtMeasuredLength)
        Panel2.Controls.Add(pnlStatusBar)
        Panel2.Location = New Point(3, 668)
        Panel2.Name = "Panel2"
        Panel2.Size = New Size(1016, 34)
        Panel2.TabIndex = 114
        ' 
        ' Label2
        ' 
        Label2.Anchor = AnchorStyles.Right
        Label2.AutoSize = True
        Label2.Font = New Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label2.Location = New Point(823, 9)
        Label2.Name = "Label2"
        Label2.Size = New Size(89, 16)
        Label2.TabIndex = 118
        Label2.Text = "M. LENGTH"
        ' 
        ' txtMeasuredLength
        ' 
        txtMeasuredLength.Anchor = AnchorStyles.Left
        txtMeasuredLength.Enabled = False
        txtMeasuredLength.Font = New Font("Microsoft Sans Serif", 12.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        txtMeasuredLength.Location = New Point(918, 3)
        txtMeasuredLength.Name = "txtMeasuredLength"
        txtMeasuredLength.ReadOnly = True
        txtMeasuredLength.Size = New Size(72, 27)
        txtMeasuredLength.TabIndex = 117
        txtMeasuredLength.Text = "0"
        txtMeasuredLength.TextAlign = HorizontalAlignment.Center
        ' 
        ' pnlStatusBar
        ' 
        pnlStatusBar.BackColor = Color.Yellow
        pnlStatusBar.Controls.Add(lblStatusBar)
        pnlStatusBar.Location = New Point(1, 0)
        pnlStatusBar.Name = "pnlStatusBar"
        pnlStatusBar.Size = New Size(815, 31)
        pnlStatusBar.TabIndex = 21
        ' 
        ' lblStatusBar
        ' 
        lblStatusBar.Font = New Font("Microsoft Sans Serif", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblStatusBar.ForeColor = Color.Black
        lblStatusBar.Location = New Point(23, 8)
        lblStatusBar.Name = "lblStatusBar"
        lblStatusBar.Size = New Size(750, 20)
        lblStatusBar.TabIndex = 2
        lblStatusBar.Text = "Load Stock Length 64.0 inch and press START"
        ' 
        ' ctlManualCutting
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.LightGray
        BorderStyle = BorderStyle.FixedSingle
        Controls.Add(TableLayoutPanel1)
        MaximumSize = New Size(1024, 768)
        MinimumSize = New Size(640, 480)
        Name = "ctlManualCutting"
        Size = New Size(1022, 766)
        TableLayoutPanel1.ResumeLayout(False)
        Panel11.ResumeLayout(False)
        tlpBottomMenu.ResumeLayout(False)
        TableLayoutPanel14.ResumeLayout(False)
        TableLayoutPanel15.ResumeLayout(False)
        Panel3.ResumeLayout(False)
        Panel1.ResumeLayout(False)
        Panel1.PerformLayout()
        Panel4.ResumeLayout(False)
        TableLayoutPanelTrail.ResumeLayout(False)
        TableLayoutPanelTrail.PerformLayout()
        TableLayoutPanel11.ResumeLayout(False)
        TableLayoutPanel11.PerformLayout()
        TableLayoutPanelLTrim.ResumeLayout(False)
        TableLayoutPanelLTrim.PerformLayout()
        TableLayoutPanelTTrim.ResumeLayout(False)
        TableLayoutPanelTTrim.PerformLayout()
        CType(picTrail, ComponentModel.ISupportInitialize).EndInit()
        CType(picLead, ComponentModel.ISupportInitialize).EndInit()
        TableLayoutPanelLead.ResumeLayout(False)
        TableLayoutPanelLead.PerformLayout()
        TableLayoutPanel2.ResumeLayout(False)
        TableLayoutPanel2.PerformLayout()
        TableLayoutPanel4.ResumeLayout(False)
        Panel5.ResumeLayout(False)
        TableLayoutPanel7.ResumeLayout(False)
        TableLayoutPanel7.PerformLayout()
        TableLayoutPanel6.ResumeLayout(False)
        TableLayoutPanel6.PerformLayout()
        TableLayoutPanel5.ResumeLayout(False)
        TableLayoutPanel5.PerformLayout()
        Panel6.ResumeLayout(False)
        TableLayoutPanel10.ResumeLayout(False)
        TableLayoutPanel10.PerformLayout()
        TableLayoutPanel8.ResumeLayout(False)
        Panel8.ResumeLayout(False)
        Panel8.PerformLayout()
        GroupBox1.ResumeLayout(False)
        Panel12.ResumeLayout(False)
        CType(pic, ComponentModel.ISupportInitialize).EndInit()
        Panel10.ResumeLayout(False)
        Panel10.PerformLayout()
        Panel7.ResumeLayout(False)
        Panel7.PerformLayout()
        CType(PictureBox1, ComponentModel.ISupportInitialize).EndInit()
        Panel13.ResumeLayout(False)
        Panel9.ResumeLayout(False)
        Panel9.PerformLayout()
        TableLayoutPanel9.ResumeLayout(False)
        TableLayoutPanel9.PerformLayout()
        Panel2.ResumeLayout(False)
        Panel2.PerformLayout()
        pnlStatusBar.ResumeLayout(False)
        ResumeLayout(False)
    End Sub


End Class
