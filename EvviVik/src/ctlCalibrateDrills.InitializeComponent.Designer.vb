Partial Class ctlCalibrateDrills
    Inherits BaseUC

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtMeasuredLength = New System.Windows.Forms.TextBox()
        Me.btnEnterValues = New System.Windows.Forms.Button()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtBackDimpleDepth = New System.Windows.Forms.TextBox()
        Me.txtBottomDimpleDepth = New System.Windows.Forms.TextBox()
        Me.txtFrontDimpleDepth = New System.Windows.Forms.TextBox()
        Me.txtTopDimpleDepth = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txtBackMeasuredY = New System.Windows.Forms.TextBox()
        Me.txtBottomMeasuredY = New System.Windows.Forms.TextBox()
        Me.txtFrontMeasuredY = New System.Windows.Forms.TextBox()
        Me.txtTopMeasuredY = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.txtBackMeasuredZ = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.txtTopMeasuredX = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.txtFrontMeasuredZ = New System.Windows.Forms.TextBox()
        Me.txtBottomMeasuredX = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel9 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtQty = New System.Windows.Forms.TextBox()
        Me.btnQty = New System.Windows.Forms.Button()
        Me.btnBackIPlane = New System.Windows.Forms.Button()
        Me.btnHeight = New System.Windows.Forms.Button()
        Me.txtTrim = New System.Windows.Forms.TextBox()
        Me.btnTrim = New System.Windows.Forms.Button()
        Me.txtHeight = New System.Windows.Forms.TextBox()
        Me.btnDepth = New System.Windows.Forms.Button()
        Me.txtDepth = New System.Windows.Forms.TextBox()
        Me.btnTopIPlane = New System.Windows.Forms.Button()
        Me.txtTopIPlane = New System.Windows.Forms.TextBox()
        Me.btnFrontIPlane = New System.Windows.Forms.Button()
        Me.txtFrontIPlane = New System.Windows.Forms.TextBox()
        Me.btnBottomIPlane = New System.Windows.Forms.Button()
        Me.txtBottomIPlane = New System.Windows.Forms.TextBox()
        Me.txtBackIPlane = New System.Windows.Forms.TextBox()
        Me.btnPartLength = New System.Windows.Forms.Button()
        Me.txtStockSize = New System.Windows.Forms.TextBox()
        Me.btnCutLength = New System.Windows.Forms.Button()
        Me.txtCutLength = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtTopCollet = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtBackX = New System.Windows.Forms.TextBox()
        Me.txtBottomZ = New System.Windows.Forms.TextBox()
        Me.txtFrontX = New System.Windows.Forms.TextBox()
        Me.tsBackTap = New JCS.ToggleSwitch()
        Me.tsBottomTap = New JCS.ToggleSwitch()
        Me.tsFrontTap = New JCS.ToggleSwitch()
        Me.tsTopTap = New JCS.ToggleSwitch()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.btnLoadBack = New System.Windows.Forms.Button()
        Me.tsBackON = New JCS.ToggleSwitch()
        Me.tsBottomON = New JCS.ToggleSwitch()
        Me.tsFrontON = New JCS.ToggleSwitch()
        Me.tsTopON = New JCS.ToggleSwitch()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.btnLoadTop = New System.Windows.Forms.Button()
        Me.btnLoadFront = New System.Windows.Forms.Button()
        Me.btnLoadBottom = New System.Windows.Forms.Button()
        Me.cboToolNameTOP = New System.Windows.Forms.ComboBox()
        Me.cboToolNameFront = New System.Windows.Forms.ComboBox()
        Me.cboToolNameBottom = New System.Windows.Forms.ComboBox()
        Me.cboToolNameBack = New System.Windows.Forms.ComboBox()
        Me.txtTopDia = New System.Windows.Forms.TextBox()
        Me.txtFrontDia = New System.Windows.Forms.TextBox()
        Me.txtBottomDia = New System.Windows.Forms.TextBox()
        Me.txtBackDia = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboHSKChuckTOP = New System.Windows.Forms.ComboBox()
        Me.cboHSKChuckFront = New System.Windows.Forms.ComboBox()
        Me.cboHSKChuckBottom = New System.Windows.Forms.ComboBox()
        Me.cboHSKChuckBack = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtTopDepth = New System.Windows.Forms.TextBox()
        Me.txtFrontDepth = New System.Windows.Forms.TextBox()
        Me.txtBottomDepth = New System.Windows.Forms.TextBox()
        Me.txtBackDepth = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtTopX = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtBottomX = New System.Windows.Forms.TextBox()
        Me.txtTopY = New System.Windows.Forms.TextBox()
        Me.txtFrontY = New System.Windows.Forms.TextBox()
        Me.txtBottomY = New System.Windows.Forms.TextBox()
        Me.txtBackY = New System.Windows.Forms.TextBox()
        Me.txtBackZ = New System.Windows.Forms.TextBox()
        Me.txtFrontZ = New System.Windows.Forms.TextBox()
        Me.txtTopZ = New System.Windows.Forms.TextBox()
        Me.txtFrontCollet = New System.Windows.Forms.TextBox()
        Me.txtBottomCollet = New System.Windows.Forms.TextBox()
        Me.txtBackCollet = New System.Windows.Forms.TextBox()
        Me.pnlStatusBar = New System.Windows.Forms.Panel()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnSelectPart = New System.Windows.Forms.Button()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.tlpBottomMenu = New System.Windows.Forms.TableLayoutPanel()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtSawSetting = New System.Windows.Forms.TextBox()
        Me.btnSawSetting = New System.Windows.Forms.Button()
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
        Me.ctlMainMenuButton2 = New EvviVik.ctlMainMenuButton()
        Me.ctlBackButton2 = New EvviVik.ctlBackButton()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel9.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.pnlStatusBar.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.tlpBottomMenu.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(1022, 33)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "CALIBRATE DRILLS"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Silver
        Me.Panel1.Controls.Add(Me.btnReset)
        Me.Panel1.Controls.Add(Me.Label32)
        Me.Panel1.Controls.Add(Me.btnSave)
        Me.Panel1.Controls.Add(Me.Label33)
        Me.Panel1.Controls.Add(Me.txtMeasuredLength)
        Me.Panel1.Controls.Add(Me.btnEnterValues)
        Me.Panel1.Controls.Add(Me.TableLayoutPanel3)
        Me.Panel1.Controls.Add(Me.TableLayoutPanel9)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.TableLayoutPanel2)
        Me.Panel1.Controls.Add(Me.pnlStatusBar)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.btnSelectPart)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 36)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1016, 667)
        Me.Panel1.TabIndex = 65
        '
        'btnReset
        '
        Me.btnReset.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnReset.BackColor = System.Drawing.Color.DimGray
        Me.btnReset.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnReset.FlatAppearance.BorderSize = 4
        Me.btnReset.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReset.ForeColor = System.Drawing.Color.White
        Me.btnReset.Location = New System.Drawing.Point(8, 375)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(170, 53)
        Me.btnReset.TabIndex = 122
        Me.btnReset.TabStop = False
        Me.btnReset.Text = "RESET TO DEFAULTS"
        Me.btnReset.UseVisualStyleBackColor = False
        '
        'Label32
        '
        Me.Label32.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(439, 415)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(169, 18)
        Me.Label32.TabIndex = 121
        Me.Label32.Text = "MEASURED VALUES"
        '
        'btnSave
        '
        Me.btnSave.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnSave.BackColor = System.Drawing.Color.Green
        Me.btnSave.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnSave.FlatAppearance.BorderSize = 4
        Me.btnSave.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.Location = New System.Drawing.Point(837, 375)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(170, 53)
        Me.btnSave.TabIndex = 120
        Me.btnSave.TabStop = False
        Me.btnSave.Text = "SAVE AS DEFAULT VALUES"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'Label33
        '
        Me.Label33.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(851, 634)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(89, 16)
        Me.Label33.TabIndex = 118
        Me.Label33.Text = "M. LENGTH"
        '
        'txtMeasuredLength
        '
        Me.txtMeasuredLength.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtMeasuredLength.Enabled = False
        Me.txtMeasuredLength.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMeasuredLength.Location = New System.Drawing.Point(942, 628)
        Me.txtMeasuredLength.Name = "txtMeasuredLength"
        Me.txtMeasuredLength.ReadOnly = True
        Me.txtMeasuredLength.Size = New System.Drawing.Size(72, 27)
        Me.txtMeasuredLength.TabIndex = 117
        Me.txtMeasuredLength.Text = "0"
        Me.txtMeasuredLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnEnterValues
        '
        Me.btnEnterValues.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnEnterValues.BackColor = System.Drawing.Color.Green
        Me.btnEnterValues.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnEnterValues.FlatAppearance.BorderSize = 4
        Me.btnEnterValues.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEnterValues.ForeColor = System.Drawing.Color.White
        Me.btnEnterValues.Location = New System.Drawing.Point(785, 484)
        Me.btnEnterValues.Name = "btnEnterValues"
        Me.btnEnterValues.Size = New System.Drawing.Size(142, 55)
        Me.btnEnterValues.TabIndex = 97
        Me.btnEnterValues.TabStop = False
        Me.btnEnterValues.Text = "UPDATE SETTINGS"
        Me.btnEnterValues.UseVisualStyleBackColor = False
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel3.ColumnCount = 7
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 86.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 83.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 86.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 79.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 85.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.txtBackDimpleDepth, 6, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.txtBottomDimpleDepth, 6, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.txtFrontDimpleDepth, 6, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.txtTopDimpleDepth, 6, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label11, 5, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.Label10, 5, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Label9, 5, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label6, 5, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label28, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.Label29, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Label30, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label31, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.txtBackMeasuredY, 4, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.txtBottomMeasuredY, 4, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.txtFrontMeasuredY, 4, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.txtTopMeasuredY, 4, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label36, 3, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.Label37, 3, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Label38, 3, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label39, 3, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.txtBackMeasuredZ, 2, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.Label48, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.txtTopMeasuredX, 2, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label49, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label50, 1, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Label51, 1, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.txtFrontMeasuredZ, 2, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.txtBottomMeasuredX, 2, 2)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(271, 436)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 4
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(466, 179)
        Me.TableLayoutPanel3.TabIndex = 95
        '
        'txtBackDimpleDepth
        '
        Me.txtBackDimpleDepth.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtBackDimpleDepth.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBackDimpleDepth.Location = New System.Drawing.Point(384, 141)
        Me.txtBackDimpleDepth.Name = "txtBackDimpleDepth"
        Me.txtBackDimpleDepth.Size = New System.Drawing.Size(75, 29)
        Me.txtBackDimpleDepth.TabIndex = 122
        Me.txtBackDimpleDepth.Text = ".02"
        Me.txtBackDimpleDepth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBottomDimpleDepth
        '
        Me.txtBottomDimpleDepth.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtBottomDimpleDepth.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBottomDimpleDepth.Location = New System.Drawing.Point(384, 95)
        Me.txtBottomDimpleDepth.Name = "txtBottomDimpleDepth"
        Me.txtBottomDimpleDepth.Size = New System.Drawing.Size(75, 29)
        Me.txtBottomDimpleDepth.TabIndex = 122
        Me.txtBottomDimpleDepth.Text = ".02"
        Me.txtBottomDimpleDepth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtFrontDimpleDepth
        '
        Me.txtFrontDimpleDepth.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtFrontDimpleDepth.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrontDimpleDepth.Location = New System.Drawing.Point(384, 51)
        Me.txtFrontDimpleDepth.Name = "txtFrontDimpleDepth"
        Me.txtFrontDimpleDepth.Size = New System.Drawing.Size(75, 29)
        Me.txtFrontDimpleDepth.TabIndex = 122
        Me.txtFrontDimpleDepth.Text = ".02"
        Me.txtFrontDimpleDepth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtTopDimpleDepth
        '
        Me.txtTopDimpleDepth.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtTopDimpleDepth.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTopDimpleDepth.Location = New System.Drawing.Point(384, 7)
        Me.txtTopDimpleDepth.Name = "txtTopDimpleDepth"
        Me.txtTopDimpleDepth.Size = New System.Drawing.Size(75, 29)
        Me.txtTopDimpleDepth.TabIndex = 122
        Me.txtTopDimpleDepth.Text = ".02"
        Me.txtTopDimpleDepth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(307, 137)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(69, 36)
        Me.Label11.TabIndex = 123
        Me.Label11.Text = "DIMPLE DEPTH"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(307, 92)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(69, 36)
        Me.Label10.TabIndex = 123
        Me.Label10.Text = "DIMPLE DEPTH"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(307, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(69, 36)
        Me.Label9.TabIndex = 123
        Me.Label9.Text = "DIMPLE DEPTH"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(307, 4)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(69, 36)
        Me.Label6.TabIndex = 122
        Me.Label6.Text = "DIMPLE DEPTH"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label28
        '
        Me.Label28.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(31, 146)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(52, 18)
        Me.Label28.TabIndex = 92
        Me.Label28.Text = "BACK"
        '
        'Label29
        '
        Me.Label29.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(4, 101)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(79, 18)
        Me.Label29.TabIndex = 91
        Me.Label29.Text = "BOTTOM"
        '
        'Label30
        '
        Me.Label30.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(18, 57)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(65, 18)
        Me.Label30.TabIndex = 90
        Me.Label30.Text = "FRONT"
        '
        'Label31
        '
        Me.Label31.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(41, 13)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(42, 18)
        Me.Label31.TabIndex = 89
        Me.Label31.Text = "TOP"
        '
        'txtBackMeasuredY
        '
        Me.txtBackMeasuredY.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtBackMeasuredY.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBackMeasuredY.Location = New System.Drawing.Point(219, 141)
        Me.txtBackMeasuredY.Name = "txtBackMeasuredY"
        Me.txtBackMeasuredY.Size = New System.Drawing.Size(75, 29)
        Me.txtBackMeasuredY.TabIndex = 93
        Me.txtBackMeasuredY.Text = "1"
        Me.txtBackMeasuredY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBottomMeasuredY
        '
        Me.txtBottomMeasuredY.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtBottomMeasuredY.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBottomMeasuredY.Location = New System.Drawing.Point(219, 95)
        Me.txtBottomMeasuredY.Name = "txtBottomMeasuredY"
        Me.txtBottomMeasuredY.Size = New System.Drawing.Size(75, 29)
        Me.txtBottomMeasuredY.TabIndex = 93
        Me.txtBottomMeasuredY.Text = "1"
        Me.txtBottomMeasuredY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtFrontMeasuredY
        '
        Me.txtFrontMeasuredY.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtFrontMeasuredY.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrontMeasuredY.Location = New System.Drawing.Point(219, 51)
        Me.txtFrontMeasuredY.Name = "txtFrontMeasuredY"
        Me.txtFrontMeasuredY.Size = New System.Drawing.Size(75, 29)
        Me.txtFrontMeasuredY.TabIndex = 93
        Me.txtFrontMeasuredY.Text = "1"
        Me.txtFrontMeasuredY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtTopMeasuredY
        '
        Me.txtTopMeasuredY.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtTopMeasuredY.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTopMeasuredY.Location = New System.Drawing.Point(219, 7)
        Me.txtTopMeasuredY.Name = "txtTopMeasuredY"
        Me.txtTopMeasuredY.Size = New System.Drawing.Size(75, 29)
        Me.txtTopMeasuredY.TabIndex = 92
        Me.txtTopMeasuredY.Text = "1"
        Me.txtTopMeasuredY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label36
        '
        Me.Label36.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(198, 146)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(15, 18)
        Me.Label36.TabIndex = 92
        Me.Label36.Text = "Y"
        '
        'Label37
        '
        Me.Label37.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(198, 101)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(15, 18)
        Me.Label37.TabIndex = 92
        Me.Label37.Text = "Y"
        '
        'Label38
        '
        Me.Label38.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(198, 57)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(15, 18)
        Me.Label38.TabIndex = 92
        Me.Label38.Text = "Y"
        '
        'Label39
        '
        Me.Label39.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(198, 13)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(15, 18)
        Me.Label39.TabIndex = 91
        Me.Label39.Text = "Y"
        '
        'txtBackMeasuredZ
        '
        Me.txtBackMeasuredZ.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtBackMeasuredZ.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBackMeasuredZ.Location = New System.Drawing.Point(115, 141)
        Me.txtBackMeasuredZ.Name = "txtBackMeasuredZ"
        Me.txtBackMeasuredZ.Size = New System.Drawing.Size(75, 29)
        Me.txtBackMeasuredZ.TabIndex = 96
        Me.txtBackMeasuredZ.Text = "1"
        Me.txtBackMeasuredZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label48
        '
        Me.Label48.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label48.AutoSize = True
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(90, 13)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(19, 18)
        Me.Label48.TabIndex = 90
        Me.Label48.Text = "X"
        '
        'txtTopMeasuredX
        '
        Me.txtTopMeasuredX.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtTopMeasuredX.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTopMeasuredX.Location = New System.Drawing.Point(115, 7)
        Me.txtTopMeasuredX.Name = "txtTopMeasuredX"
        Me.txtTopMeasuredX.Size = New System.Drawing.Size(75, 29)
        Me.txtTopMeasuredX.TabIndex = 91
        Me.txtTopMeasuredX.Text = "1"
        Me.txtTopMeasuredX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label49
        '
        Me.Label49.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label49.AutoSize = True
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(91, 57)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(18, 18)
        Me.Label49.TabIndex = 92
        Me.Label49.Text = "Z"
        '
        'Label50
        '
        Me.Label50.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label50.AutoSize = True
        Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.Location = New System.Drawing.Point(90, 101)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(19, 18)
        Me.Label50.TabIndex = 93
        Me.Label50.Text = "X"
        '
        'Label51
        '
        Me.Label51.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label51.AutoSize = True
        Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.Location = New System.Drawing.Point(91, 146)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(18, 18)
        Me.Label51.TabIndex = 94
        Me.Label51.Text = "Z"
        '
        'txtFrontMeasuredZ
        '
        Me.txtFrontMeasuredZ.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtFrontMeasuredZ.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrontMeasuredZ.Location = New System.Drawing.Point(115, 51)
        Me.txtFrontMeasuredZ.Name = "txtFrontMeasuredZ"
        Me.txtFrontMeasuredZ.Size = New System.Drawing.Size(75, 29)
        Me.txtFrontMeasuredZ.TabIndex = 95
        Me.txtFrontMeasuredZ.Text = "1"
        Me.txtFrontMeasuredZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBottomMeasuredX
        '
        Me.txtBottomMeasuredX.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtBottomMeasuredX.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBottomMeasuredX.Location = New System.Drawing.Point(115, 95)
        Me.txtBottomMeasuredX.Name = "txtBottomMeasuredX"
        Me.txtBottomMeasuredX.Size = New System.Drawing.Size(75, 29)
        Me.txtBottomMeasuredX.TabIndex = 96
        Me.txtBottomMeasuredX.Text = "1"
        Me.txtBottomMeasuredX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TableLayoutPanel9
        '
        Me.TableLayoutPanel9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel9.ColumnCount = 10
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 97.0!))
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 86.0!))
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel9.Controls.Add(Me.txtQty, 2, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.btnQty, 2, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.btnBackIPlane, 9, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.btnHeight, 4, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.txtTrim, 3, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.btnTrim, 3, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.txtHeight, 4, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.btnDepth, 5, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.txtDepth, 5, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.btnTopIPlane, 6, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.txtTopIPlane, 6, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.btnFrontIPlane, 7, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.txtFrontIPlane, 7, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.btnBottomIPlane, 8, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.txtBottomIPlane, 8, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.txtBackIPlane, 9, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.btnPartLength, 0, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.txtStockSize, 0, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.btnCutLength, 1, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.txtCutLength, 1, 1)
        Me.TableLayoutPanel9.Location = New System.Drawing.Point(5, 256)
        Me.TableLayoutPanel9.Name = "TableLayoutPanel9"
        Me.TableLayoutPanel9.RowCount = 2
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 51.0!))
        Me.TableLayoutPanel9.Size = New System.Drawing.Size(1005, 118)
        Me.TableLayoutPanel9.TabIndex = 93
        '
        'txtQty
        '
        Me.txtQty.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQty.Location = New System.Drawing.Point(194, 78)
        Me.txtQty.Name = "txtQty"
        Me.txtQty.Size = New System.Drawing.Size(80, 29)
        Me.txtQty.TabIndex = 124
        Me.txtQty.Text = "1"
        Me.txtQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnQty
        '
        Me.btnQty.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnQty.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnQty.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnQty.FlatAppearance.BorderSize = 4
        Me.btnQty.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnQty.ForeColor = System.Drawing.Color.White
        Me.btnQty.Location = New System.Drawing.Point(194, 7)
        Me.btnQty.Name = "btnQty"
        Me.btnQty.Size = New System.Drawing.Size(80, 53)
        Me.btnQty.TabIndex = 124
        Me.btnQty.TabStop = False
        Me.btnQty.Text = "QTY"
        Me.btnQty.UseVisualStyleBackColor = False
        '
        'btnBackIPlane
        '
        Me.btnBackIPlane.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBackIPlane.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnBackIPlane.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnBackIPlane.FlatAppearance.BorderSize = 4
        Me.btnBackIPlane.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackIPlane.ForeColor = System.Drawing.Color.White
        Me.btnBackIPlane.Location = New System.Drawing.Point(900, 7)
        Me.btnBackIPlane.Name = "btnBackIPlane"
        Me.btnBackIPlane.Size = New System.Drawing.Size(102, 53)
        Me.btnBackIPlane.TabIndex = 124
        Me.btnBackIPlane.TabStop = False
        Me.btnBackIPlane.Text = "BACK IPLANE"
        Me.btnBackIPlane.UseVisualStyleBackColor = False
        '
        'btnHeight
        '
        Me.btnHeight.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnHeight.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnHeight.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnHeight.FlatAppearance.BorderSize = 4
        Me.btnHeight.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHeight.ForeColor = System.Drawing.Color.White
        Me.btnHeight.Location = New System.Drawing.Point(390, 7)
        Me.btnHeight.Name = "btnHeight"
        Me.btnHeight.Size = New System.Drawing.Size(95, 53)
        Me.btnHeight.TabIndex = 51
        Me.btnHeight.TabStop = False
        Me.btnHeight.Text = "PART HEIGHT"
        Me.btnHeight.UseVisualStyleBackColor = False
        '
        'txtTrim
        '
        Me.txtTrim.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtTrim.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTrim.Location = New System.Drawing.Point(294, 78)
        Me.txtTrim.Name = "txtTrim"
        Me.txtTrim.Size = New System.Drawing.Size(84, 29)
        Me.txtTrim.TabIndex = 124
        Me.txtTrim.Text = "0.5"
        Me.txtTrim.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnTrim
        '
        Me.btnTrim.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnTrim.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnTrim.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnTrim.FlatAppearance.BorderSize = 4
        Me.btnTrim.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTrim.ForeColor = System.Drawing.Color.White
        Me.btnTrim.Location = New System.Drawing.Point(293, 7)
        Me.btnTrim.Name = "btnTrim"
        Me.btnTrim.Size = New System.Drawing.Size(86, 53)
        Me.btnTrim.TabIndex = 123
        Me.btnTrim.TabStop = False
        Me.btnTrim.Text = "TRIM"
        Me.btnTrim.UseVisualStyleBackColor = False
        '
        'txtHeight
        '
        Me.txtHeight.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtHeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHeight.Location = New System.Drawing.Point(396, 78)
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.Size = New System.Drawing.Size(84, 29)
        Me.txtHeight.TabIndex = 1
        Me.txtHeight.Text = "5"
        Me.txtHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnDepth
        '
        Me.btnDepth.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnDepth.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnDepth.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnDepth.FlatAppearance.BorderSize = 4
        Me.btnDepth.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDepth.ForeColor = System.Drawing.Color.White
        Me.btnDepth.Location = New System.Drawing.Point(492, 7)
        Me.btnDepth.Name = "btnDepth"
        Me.btnDepth.Size = New System.Drawing.Size(95, 53)
        Me.btnDepth.TabIndex = 52
        Me.btnDepth.TabStop = False
        Me.btnDepth.Text = "PART DEPTH"
        Me.btnDepth.UseVisualStyleBackColor = False
        '
        'txtDepth
        '
        Me.txtDepth.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtDepth.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDepth.Location = New System.Drawing.Point(498, 78)
        Me.txtDepth.Name = "txtDepth"
        Me.txtDepth.Size = New System.Drawing.Size(84, 29)
        Me.txtDepth.TabIndex = 60
        Me.txtDepth.Text = "10"
        Me.txtDepth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnTopIPlane
        '
        Me.btnTopIPlane.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnTopIPlane.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnTopIPlane.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnTopIPlane.FlatAppearance.BorderSize = 4
        Me.btnTopIPlane.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTopIPlane.ForeColor = System.Drawing.Color.White
        Me.btnTopIPlane.Location = New System.Drawing.Point(594, 7)
        Me.btnTopIPlane.Name = "btnTopIPlane"
        Me.btnTopIPlane.Size = New System.Drawing.Size(95, 53)
        Me.btnTopIPlane.TabIndex = 119
        Me.btnTopIPlane.TabStop = False
        Me.btnTopIPlane.Text = "TOP IPLANE"
        Me.btnTopIPlane.UseVisualStyleBackColor = False
        '
        'txtTopIPlane
        '
        Me.txtTopIPlane.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtTopIPlane.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTopIPlane.Location = New System.Drawing.Point(600, 78)
        Me.txtTopIPlane.Name = "txtTopIPlane"
        Me.txtTopIPlane.Size = New System.Drawing.Size(84, 29)
        Me.txtTopIPlane.TabIndex = 120
        Me.txtTopIPlane.Text = "0"
        Me.txtTopIPlane.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnFrontIPlane
        '
        Me.btnFrontIPlane.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFrontIPlane.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnFrontIPlane.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnFrontIPlane.FlatAppearance.BorderSize = 4
        Me.btnFrontIPlane.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFrontIPlane.ForeColor = System.Drawing.Color.White
        Me.btnFrontIPlane.Location = New System.Drawing.Point(696, 7)
        Me.btnFrontIPlane.Name = "btnFrontIPlane"
        Me.btnFrontIPlane.Size = New System.Drawing.Size(95, 53)
        Me.btnFrontIPlane.TabIndex = 121
        Me.btnFrontIPlane.TabStop = False
        Me.btnFrontIPlane.Text = "FRONT IPLANE"
        Me.btnFrontIPlane.UseVisualStyleBackColor = False
        '
        'txtFrontIPlane
        '
        Me.txtFrontIPlane.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtFrontIPlane.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrontIPlane.Location = New System.Drawing.Point(702, 78)
        Me.txtFrontIPlane.Name = "txtFrontIPlane"
        Me.txtFrontIPlane.Size = New System.Drawing.Size(84, 29)
        Me.txtFrontIPlane.TabIndex = 122
        Me.txtFrontIPlane.Text = "0"
        Me.txtFrontIPlane.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnBottomIPlane
        '
        Me.btnBottomIPlane.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBottomIPlane.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnBottomIPlane.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnBottomIPlane.FlatAppearance.BorderSize = 4
        Me.btnBottomIPlane.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBottomIPlane.ForeColor = System.Drawing.Color.White
        Me.btnBottomIPlane.Location = New System.Drawing.Point(798, 7)
        Me.btnBottomIPlane.Name = "btnBottomIPlane"
        Me.btnBottomIPlane.Size = New System.Drawing.Size(95, 53)
        Me.btnBottomIPlane.TabIndex = 123
        Me.btnBottomIPlane.TabStop = False
        Me.btnBottomIPlane.Text = "BOTTOM IPLANE"
        Me.btnBottomIPlane.UseVisualStyleBackColor = False
        '
        'txtBottomIPlane
        '
        Me.txtBottomIPlane.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtBottomIPlane.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBottomIPlane.Location = New System.Drawing.Point(804, 78)
        Me.txtBottomIPlane.Name = "txtBottomIPlane"
        Me.txtBottomIPlane.Size = New System.Drawing.Size(84, 29)
        Me.txtBottomIPlane.TabIndex = 124
        Me.txtBottomIPlane.Text = "0"
        Me.txtBottomIPlane.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBackIPlane
        '
        Me.txtBackIPlane.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtBackIPlane.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBackIPlane.Location = New System.Drawing.Point(909, 78)
        Me.txtBackIPlane.Name = "txtBackIPlane"
        Me.txtBackIPlane.Size = New System.Drawing.Size(84, 29)
        Me.txtBackIPlane.TabIndex = 125
        Me.txtBackIPlane.Text = "0"
        Me.txtBackIPlane.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnPartLength
        '
        Me.btnPartLength.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnPartLength.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnPartLength.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnPartLength.FlatAppearance.BorderSize = 4
        Me.btnPartLength.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPartLength.ForeColor = System.Drawing.Color.White
        Me.btnPartLength.Location = New System.Drawing.Point(3, 7)
        Me.btnPartLength.Name = "btnPartLength"
        Me.btnPartLength.Size = New System.Drawing.Size(91, 53)
        Me.btnPartLength.TabIndex = 61
        Me.btnPartLength.TabStop = False
        Me.btnPartLength.Text = "STOCK LENGTH"
        Me.btnPartLength.UseVisualStyleBackColor = False
        '
        'txtStockSize
        '
        Me.txtStockSize.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtStockSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStockSize.Location = New System.Drawing.Point(6, 78)
        Me.txtStockSize.Name = "txtStockSize"
        Me.txtStockSize.Size = New System.Drawing.Size(84, 29)
        Me.txtStockSize.TabIndex = 88
        Me.txtStockSize.Text = "289"
        Me.txtStockSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnCutLength
        '
        Me.btnCutLength.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCutLength.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnCutLength.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnCutLength.FlatAppearance.BorderSize = 4
        Me.btnCutLength.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCutLength.ForeColor = System.Drawing.Color.White
        Me.btnCutLength.Location = New System.Drawing.Point(100, 7)
        Me.btnCutLength.Name = "btnCutLength"
        Me.btnCutLength.Size = New System.Drawing.Size(80, 53)
        Me.btnCutLength.TabIndex = 123
        Me.btnCutLength.TabStop = False
        Me.btnCutLength.Text = "CUT LENGTH"
        Me.btnCutLength.UseVisualStyleBackColor = False
        '
        'txtCutLength
        '
        Me.txtCutLength.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtCutLength.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCutLength.Location = New System.Drawing.Point(100, 78)
        Me.txtCutLength.Name = "txtCutLength"
        Me.txtCutLength.Size = New System.Drawing.Size(80, 29)
        Me.txtCutLength.TabIndex = 123
        Me.txtCutLength.Text = "6"
        Me.txtCutLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(5, 34)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(1005, 30)
        Me.Label12.TabIndex = 88
        Me.Label12.Text = "**Ensure that part has a flat surface at the location you are calibrating**"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 12
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 77.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 85.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 39.87915!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 91.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 36.55589!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 103.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 23.71215!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 76.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 66.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 72.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 113.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.txtTopCollet, 4, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label13, 4, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txtBackX, 8, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.txtBottomZ, 10, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.txtFrontX, 8, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.tsBackTap, 7, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.tsBottomTap, 7, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.tsFrontTap, 7, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.tsTopTap, 7, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label4, 7, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label1, 5, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label34, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnLoadBack, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.tsBackON, 2, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.tsBottomON, 2, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.tsFrontON, 2, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.tsTopON, 2, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label27, 1, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.Label26, 1, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Label25, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label24, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.btnLoadTop, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.btnLoadFront, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.btnLoadBottom, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.cboToolNameTOP, 3, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.cboToolNameFront, 3, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.cboToolNameBottom, 3, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.cboToolNameBack, 3, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.txtTopDia, 5, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.txtFrontDia, 5, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.txtBottomDia, 5, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.txtBackDia, 5, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.Label7, 6, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cboHSKChuckTOP, 6, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.cboHSKChuckFront, 6, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.cboHSKChuckBottom, 6, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.cboHSKChuckBack, 6, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.Label20, 11, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txtTopDepth, 11, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.txtFrontDepth, 11, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.txtBottomDepth, 11, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.txtBackDepth, 11, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.Label2, 8, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label15, 9, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txtTopX, 8, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label5, 10, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txtBottomX, 8, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.txtTopY, 9, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.txtFrontY, 9, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.txtBottomY, 9, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.txtBackY, 9, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.txtBackZ, 10, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.txtFrontZ, 10, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.txtTopZ, 10, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.txtFrontCollet, 4, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.txtBottomCollet, 4, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.txtBackCollet, 4, 4)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(5, 70)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 5
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 22.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 22.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 22.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 22.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(1005, 183)
        Me.TableLayoutPanel2.TabIndex = 87
        '
        'txtTopCollet
        '
        Me.txtTopCollet.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtTopCollet.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTopCollet.Location = New System.Drawing.Point(340, 28)
        Me.txtTopCollet.Name = "txtTopCollet"
        Me.txtTopCollet.Size = New System.Drawing.Size(63, 26)
        Me.txtTopCollet.TabIndex = 123
        Me.txtTopCollet.Text = "0"
        Me.txtTopCollet.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(335, 1)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(72, 18)
        Me.Label13.TabIndex = 123
        Me.Label13.Text = "COLLET"
        '
        'txtBackX
        '
        Me.txtBackX.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtBackX.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBackX.Location = New System.Drawing.Point(688, 149)
        Me.txtBackX.Name = "txtBackX"
        Me.txtBackX.Size = New System.Drawing.Size(53, 26)
        Me.txtBackX.TabIndex = 120
        Me.txtBackX.Text = "0"
        Me.txtBackX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBottomZ
        '
        Me.txtBottomZ.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtBottomZ.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBottomZ.Location = New System.Drawing.Point(828, 108)
        Me.txtBottomZ.Name = "txtBottomZ"
        Me.txtBottomZ.Size = New System.Drawing.Size(53, 26)
        Me.txtBottomZ.TabIndex = 120
        Me.txtBottomZ.Text = "0"
        Me.txtBottomZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtFrontX
        '
        Me.txtFrontX.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtFrontX.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrontX.Location = New System.Drawing.Point(688, 68)
        Me.txtFrontX.Name = "txtFrontX"
        Me.txtFrontX.Size = New System.Drawing.Size(53, 26)
        Me.txtFrontX.TabIndex = 120
        Me.txtFrontX.Text = "1"
        Me.txtFrontX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tsBackTap
        '
        Me.tsBackTap.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.tsBackTap.Location = New System.Drawing.Point(621, 152)
        Me.tsBackTap.Name = "tsBackTap"
        Me.tsBackTap.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBackTap.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBackTap.Size = New System.Drawing.Size(50, 19)
        Me.tsBackTap.TabIndex = 119
        '
        'tsBottomTap
        '
        Me.tsBottomTap.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.tsBottomTap.Location = New System.Drawing.Point(621, 111)
        Me.tsBottomTap.Name = "tsBottomTap"
        Me.tsBottomTap.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBottomTap.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBottomTap.Size = New System.Drawing.Size(50, 19)
        Me.tsBottomTap.TabIndex = 120
        '
        'tsFrontTap
        '
        Me.tsFrontTap.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.tsFrontTap.Location = New System.Drawing.Point(621, 71)
        Me.tsFrontTap.Name = "tsFrontTap"
        Me.tsFrontTap.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsFrontTap.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsFrontTap.Size = New System.Drawing.Size(50, 19)
        Me.tsFrontTap.TabIndex = 121
        '
        'tsTopTap
        '
        Me.tsTopTap.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.tsTopTap.Location = New System.Drawing.Point(621, 31)
        Me.tsTopTap.Name = "tsTopTap"
        Me.tsTopTap.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsTopTap.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsTopTap.Size = New System.Drawing.Size(50, 19)
        Me.tsTopTap.TabIndex = 122
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(626, 1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 18)
        Me.Label4.TabIndex = 119
        Me.Label4.Text = "TAP"
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(447, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 18)
        Me.Label1.TabIndex = 120
        Me.Label1.Text = "DIA"
        '
        'Label34
        '
        Me.Label34.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(247, 1)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(53, 18)
        Me.Label34.TabIndex = 119
        Me.Label34.Text = "TOOL"
        '
        'btnLoadBack
        '
        Me.btnLoadBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLoadBack.BackColor = System.Drawing.Color.DimGray
        Me.btnLoadBack.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLoadBack.ForeColor = System.Drawing.Color.White
        Me.btnLoadBack.Location = New System.Drawing.Point(3, 144)
        Me.btnLoadBack.Name = "btnLoadBack"
        Me.btnLoadBack.Size = New System.Drawing.Size(71, 36)
        Me.btnLoadBack.TabIndex = 106
        Me.btnLoadBack.Text = "LOAD"
        Me.btnLoadBack.UseVisualStyleBackColor = False
        '
        'tsBackON
        '
        Me.tsBackON.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tsBackON.Location = New System.Drawing.Point(169, 152)
        Me.tsBackON.Name = "tsBackON"
        Me.tsBackON.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBackON.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBackON.Size = New System.Drawing.Size(50, 19)
        Me.tsBackON.TabIndex = 89
        '
        'tsBottomON
        '
        Me.tsBottomON.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tsBottomON.Location = New System.Drawing.Point(169, 111)
        Me.tsBottomON.Name = "tsBottomON"
        Me.tsBottomON.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBottomON.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBottomON.Size = New System.Drawing.Size(50, 19)
        Me.tsBottomON.TabIndex = 89
        '
        'tsFrontON
        '
        Me.tsFrontON.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tsFrontON.Location = New System.Drawing.Point(169, 71)
        Me.tsFrontON.Name = "tsFrontON"
        Me.tsFrontON.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsFrontON.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsFrontON.Size = New System.Drawing.Size(50, 19)
        Me.tsFrontON.TabIndex = 89
        '
        'tsTopON
        '
        Me.tsTopON.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.tsTopON.Location = New System.Drawing.Point(169, 31)
        Me.tsTopON.Name = "tsTopON"
        Me.tsTopON.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsTopON.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsTopON.Size = New System.Drawing.Size(50, 19)
        Me.tsTopON.TabIndex = 89
        '
        'Label27
        '
        Me.Label27.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(107, 153)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(52, 18)
        Me.Label27.TabIndex = 92
        Me.Label27.Text = "BACK"
        '
        'Label26
        '
        Me.Label26.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(80, 112)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(79, 18)
        Me.Label26.TabIndex = 91
        Me.Label26.Text = "BOTTOM"
        '
        'Label25
        '
        Me.Label25.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(94, 72)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(65, 18)
        Me.Label25.TabIndex = 90
        Me.Label25.Text = "FRONT"
        '
        'Label24
        '
        Me.Label24.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(117, 32)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(42, 18)
        Me.Label24.TabIndex = 89
        Me.Label24.Text = "TOP"
        '
        'btnLoadTop
        '
        Me.btnLoadTop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLoadTop.BackColor = System.Drawing.Color.DimGray
        Me.btnLoadTop.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLoadTop.ForeColor = System.Drawing.Color.White
        Me.btnLoadTop.Location = New System.Drawing.Point(3, 24)
        Me.btnLoadTop.Name = "btnLoadTop"
        Me.btnLoadTop.Size = New System.Drawing.Size(71, 34)
        Me.btnLoadTop.TabIndex = 99
        Me.btnLoadTop.Text = "LOAD"
        Me.btnLoadTop.UseVisualStyleBackColor = False
        '
        'btnLoadFront
        '
        Me.btnLoadFront.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLoadFront.BackColor = System.Drawing.Color.DimGray
        Me.btnLoadFront.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLoadFront.ForeColor = System.Drawing.Color.White
        Me.btnLoadFront.Location = New System.Drawing.Point(3, 64)
        Me.btnLoadFront.Name = "btnLoadFront"
        Me.btnLoadFront.Size = New System.Drawing.Size(71, 34)
        Me.btnLoadFront.TabIndex = 104
        Me.btnLoadFront.Text = "LOAD"
        Me.btnLoadFront.UseVisualStyleBackColor = False
        '
        'btnLoadBottom
        '
        Me.btnLoadBottom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLoadBottom.BackColor = System.Drawing.Color.DimGray
        Me.btnLoadBottom.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLoadBottom.ForeColor = System.Drawing.Color.White
        Me.btnLoadBottom.Location = New System.Drawing.Point(3, 104)
        Me.btnLoadBottom.Name = "btnLoadBottom"
        Me.btnLoadBottom.Size = New System.Drawing.Size(71, 34)
        Me.btnLoadBottom.TabIndex = 105
        Me.btnLoadBottom.Text = "LOAD"
        Me.btnLoadBottom.UseVisualStyleBackColor = False
        '
        'cboToolNameTOP
        '
        Me.cboToolNameTOP.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cboToolNameTOP.BackColor = System.Drawing.Color.LimeGreen
        Me.cboToolNameTOP.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboToolNameTOP.FormattingEnabled = True
        Me.cboToolNameTOP.Location = New System.Drawing.Point(225, 27)
        Me.cboToolNameTOP.Name = "cboToolNameTOP"
        Me.cboToolNameTOP.Size = New System.Drawing.Size(98, 28)
        Me.cboToolNameTOP.Sorted = True
        Me.cboToolNameTOP.TabIndex = 17
        '
        'cboToolNameFront
        '
        Me.cboToolNameFront.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cboToolNameFront.BackColor = System.Drawing.Color.LimeGreen
        Me.cboToolNameFront.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboToolNameFront.FormattingEnabled = True
        Me.cboToolNameFront.Location = New System.Drawing.Point(225, 67)
        Me.cboToolNameFront.Name = "cboToolNameFront"
        Me.cboToolNameFront.Size = New System.Drawing.Size(98, 28)
        Me.cboToolNameFront.Sorted = True
        Me.cboToolNameFront.TabIndex = 19
        '
        'cboToolNameBottom
        '
        Me.cboToolNameBottom.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cboToolNameBottom.BackColor = System.Drawing.Color.LimeGreen
        Me.cboToolNameBottom.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboToolNameBottom.FormattingEnabled = True
        Me.cboToolNameBottom.Location = New System.Drawing.Point(225, 107)
        Me.cboToolNameBottom.Name = "cboToolNameBottom"
        Me.cboToolNameBottom.Size = New System.Drawing.Size(98, 28)
        Me.cboToolNameBottom.Sorted = True
        Me.cboToolNameBottom.TabIndex = 21
        '
        'cboToolNameBack
        '
        Me.cboToolNameBack.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cboToolNameBack.BackColor = System.Drawing.Color.LimeGreen
        Me.cboToolNameBack.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboToolNameBack.FormattingEnabled = True
        Me.cboToolNameBack.Location = New System.Drawing.Point(225, 148)
        Me.cboToolNameBack.Name = "cboToolNameBack"
        Me.cboToolNameBack.Size = New System.Drawing.Size(98, 28)
        Me.cboToolNameBack.Sorted = True
        Me.cboToolNameBack.TabIndex = 23
        '
        'txtTopDia
        '
        Me.txtTopDia.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtTopDia.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTopDia.Location = New System.Drawing.Point(433, 28)
        Me.txtTopDia.Name = "txtTopDia"
        Me.txtTopDia.Size = New System.Drawing.Size(63, 26)
        Me.txtTopDia.TabIndex = 100
        Me.txtTopDia.Text = "0"
        Me.txtTopDia.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtFrontDia
        '
        Me.txtFrontDia.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtFrontDia.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrontDia.Location = New System.Drawing.Point(433, 68)
        Me.txtFrontDia.Name = "txtFrontDia"
        Me.txtFrontDia.Size = New System.Drawing.Size(63, 26)
        Me.txtFrontDia.TabIndex = 101
        Me.txtFrontDia.Text = "0"
        Me.txtFrontDia.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBottomDia
        '
        Me.txtBottomDia.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtBottomDia.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBottomDia.Location = New System.Drawing.Point(433, 108)
        Me.txtBottomDia.Name = "txtBottomDia"
        Me.txtBottomDia.Size = New System.Drawing.Size(63, 26)
        Me.txtBottomDia.TabIndex = 102
        Me.txtBottomDia.Text = "0"
        Me.txtBottomDia.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBackDia
        '
        Me.txtBackDia.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtBackDia.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBackDia.Location = New System.Drawing.Point(433, 149)
        Me.txtBackDia.Name = "txtBackDia"
        Me.txtBackDia.Size = New System.Drawing.Size(63, 26)
        Me.txtBackDia.TabIndex = 103
        Me.txtBackDia.Text = "0"
        Me.txtBackDia.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(530, 1)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(67, 18)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "CHUCK"
        '
        'cboHSKChuckTOP
        '
        Me.cboHSKChuckTOP.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cboHSKChuckTOP.BackColor = System.Drawing.Color.LimeGreen
        Me.cboHSKChuckTOP.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboHSKChuckTOP.FormattingEnabled = True
        Me.cboHSKChuckTOP.Location = New System.Drawing.Point(515, 27)
        Me.cboHSKChuckTOP.Name = "cboHSKChuckTOP"
        Me.cboHSKChuckTOP.Size = New System.Drawing.Size(97, 28)
        Me.cboHSKChuckTOP.Sorted = True
        Me.cboHSKChuckTOP.TabIndex = 28
        '
        'cboHSKChuckFront
        '
        Me.cboHSKChuckFront.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cboHSKChuckFront.BackColor = System.Drawing.Color.LimeGreen
        Me.cboHSKChuckFront.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboHSKChuckFront.FormattingEnabled = True
        Me.cboHSKChuckFront.Location = New System.Drawing.Point(515, 67)
        Me.cboHSKChuckFront.Name = "cboHSKChuckFront"
        Me.cboHSKChuckFront.Size = New System.Drawing.Size(97, 28)
        Me.cboHSKChuckFront.Sorted = True
        Me.cboHSKChuckFront.TabIndex = 29
        '
        'cboHSKChuckBottom
        '
        Me.cboHSKChuckBottom.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cboHSKChuckBottom.BackColor = System.Drawing.Color.LimeGreen
        Me.cboHSKChuckBottom.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboHSKChuckBottom.FormattingEnabled = True
        Me.cboHSKChuckBottom.Location = New System.Drawing.Point(515, 107)
        Me.cboHSKChuckBottom.Name = "cboHSKChuckBottom"
        Me.cboHSKChuckBottom.Size = New System.Drawing.Size(97, 28)
        Me.cboHSKChuckBottom.Sorted = True
        Me.cboHSKChuckBottom.TabIndex = 89
        '
        'cboHSKChuckBack
        '
        Me.cboHSKChuckBack.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cboHSKChuckBack.BackColor = System.Drawing.Color.LimeGreen
        Me.cboHSKChuckBack.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboHSKChuckBack.FormattingEnabled = True
        Me.cboHSKChuckBack.Location = New System.Drawing.Point(515, 148)
        Me.cboHSKChuckBack.Name = "cboHSKChuckBack"
        Me.cboHSKChuckBack.Size = New System.Drawing.Size(97, 28)
        Me.cboHSKChuckBack.Sorted = True
        Me.cboHSKChuckBack.TabIndex = 89
        '
        'Label20
        '
        Me.Label20.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(916, 1)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(64, 18)
        Me.Label20.TabIndex = 92
        Me.Label20.Text = "DEPTH"
        '
        'txtTopDepth
        '
        Me.txtTopDepth.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtTopDepth.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTopDepth.Location = New System.Drawing.Point(921, 28)
        Me.txtTopDepth.Name = "txtTopDepth"
        Me.txtTopDepth.Size = New System.Drawing.Size(53, 26)
        Me.txtTopDepth.TabIndex = 93
        Me.txtTopDepth.Text = ".375"
        Me.txtTopDepth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtFrontDepth
        '
        Me.txtFrontDepth.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtFrontDepth.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrontDepth.Location = New System.Drawing.Point(921, 68)
        Me.txtFrontDepth.Name = "txtFrontDepth"
        Me.txtFrontDepth.Size = New System.Drawing.Size(53, 26)
        Me.txtFrontDepth.TabIndex = 94
        Me.txtFrontDepth.Text = ".375"
        Me.txtFrontDepth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBottomDepth
        '
        Me.txtBottomDepth.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtBottomDepth.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBottomDepth.Location = New System.Drawing.Point(921, 108)
        Me.txtBottomDepth.Name = "txtBottomDepth"
        Me.txtBottomDepth.Size = New System.Drawing.Size(53, 26)
        Me.txtBottomDepth.TabIndex = 97
        Me.txtBottomDepth.Text = ".375"
        Me.txtBottomDepth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBackDepth
        '
        Me.txtBackDepth.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtBackDepth.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBackDepth.Location = New System.Drawing.Point(921, 149)
        Me.txtBackDepth.Name = "txtBackDepth"
        Me.txtBackDepth.Size = New System.Drawing.Size(53, 26)
        Me.txtBackDepth.TabIndex = 98
        Me.txtBackDepth.Text = ".375"
        Me.txtBackDepth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(705, 1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(19, 18)
        Me.Label2.TabIndex = 90
        Me.Label2.Text = "X"
        '
        'Label15
        '
        Me.Label15.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(777, 1)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(18, 18)
        Me.Label15.TabIndex = 91
        Me.Label15.Text = "Y"
        '
        'txtTopX
        '
        Me.txtTopX.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtTopX.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTopX.Location = New System.Drawing.Point(688, 28)
        Me.txtTopX.Name = "txtTopX"
        Me.txtTopX.Size = New System.Drawing.Size(53, 26)
        Me.txtTopX.TabIndex = 91
        Me.txtTopX.Text = "1"
        Me.txtTopX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(846, 1)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(18, 18)
        Me.Label5.TabIndex = 92
        Me.Label5.Text = "Z"
        '
        'txtBottomX
        '
        Me.txtBottomX.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtBottomX.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBottomX.Location = New System.Drawing.Point(688, 108)
        Me.txtBottomX.Name = "txtBottomX"
        Me.txtBottomX.Size = New System.Drawing.Size(53, 26)
        Me.txtBottomX.TabIndex = 96
        Me.txtBottomX.Text = "1"
        Me.txtBottomX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtTopY
        '
        Me.txtTopY.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtTopY.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTopY.Location = New System.Drawing.Point(759, 28)
        Me.txtTopY.Name = "txtTopY"
        Me.txtTopY.Size = New System.Drawing.Size(53, 26)
        Me.txtTopY.TabIndex = 92
        Me.txtTopY.Text = "1"
        Me.txtTopY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtFrontY
        '
        Me.txtFrontY.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtFrontY.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrontY.Location = New System.Drawing.Point(759, 68)
        Me.txtFrontY.Name = "txtFrontY"
        Me.txtFrontY.Size = New System.Drawing.Size(53, 26)
        Me.txtFrontY.TabIndex = 93
        Me.txtFrontY.Text = "1"
        Me.txtFrontY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBottomY
        '
        Me.txtBottomY.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtBottomY.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBottomY.Location = New System.Drawing.Point(759, 108)
        Me.txtBottomY.Name = "txtBottomY"
        Me.txtBottomY.Size = New System.Drawing.Size(53, 26)
        Me.txtBottomY.TabIndex = 93
        Me.txtBottomY.Text = "1"
        Me.txtBottomY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBackY
        '
        Me.txtBackY.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtBackY.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBackY.Location = New System.Drawing.Point(759, 149)
        Me.txtBackY.Name = "txtBackY"
        Me.txtBackY.Size = New System.Drawing.Size(53, 26)
        Me.txtBackY.TabIndex = 93
        Me.txtBackY.Text = "1"
        Me.txtBackY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBackZ
        '
        Me.txtBackZ.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtBackZ.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBackZ.Location = New System.Drawing.Point(828, 149)
        Me.txtBackZ.Name = "txtBackZ"
        Me.txtBackZ.Size = New System.Drawing.Size(53, 26)
        Me.txtBackZ.TabIndex = 96
        Me.txtBackZ.Text = "1"
        Me.txtBackZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtFrontZ
        '
        Me.txtFrontZ.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtFrontZ.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrontZ.Location = New System.Drawing.Point(828, 68)
        Me.txtFrontZ.Name = "txtFrontZ"
        Me.txtFrontZ.Size = New System.Drawing.Size(53, 26)
        Me.txtFrontZ.TabIndex = 95
        Me.txtFrontZ.Text = "1"
        Me.txtFrontZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtTopZ
        '
        Me.txtTopZ.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtTopZ.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTopZ.Location = New System.Drawing.Point(828, 28)
        Me.txtTopZ.Name = "txtTopZ"
        Me.txtTopZ.Size = New System.Drawing.Size(53, 26)
        Me.txtTopZ.TabIndex = 123
        Me.txtTopZ.Text = "1"
        Me.txtTopZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtFrontCollet
        '
        Me.txtFrontCollet.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtFrontCollet.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrontCollet.Location = New System.Drawing.Point(340, 68)
        Me.txtFrontCollet.Name = "txtFrontCollet"
        Me.txtFrontCollet.Size = New System.Drawing.Size(63, 26)
        Me.txtFrontCollet.TabIndex = 124
        Me.txtFrontCollet.Text = "0"
        Me.txtFrontCollet.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBottomCollet
        '
        Me.txtBottomCollet.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtBottomCollet.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBottomCollet.Location = New System.Drawing.Point(340, 108)
        Me.txtBottomCollet.Name = "txtBottomCollet"
        Me.txtBottomCollet.Size = New System.Drawing.Size(63, 26)
        Me.txtBottomCollet.TabIndex = 125
        Me.txtBottomCollet.Text = "0"
        Me.txtBottomCollet.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBackCollet
        '
        Me.txtBackCollet.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtBackCollet.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBackCollet.Location = New System.Drawing.Point(340, 149)
        Me.txtBackCollet.Name = "txtBackCollet"
        Me.txtBackCollet.Size = New System.Drawing.Size(63, 26)
        Me.txtBackCollet.TabIndex = 126
        Me.txtBackCollet.Text = "0"
        Me.txtBackCollet.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'pnlStatusBar
        '
        Me.pnlStatusBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlStatusBar.BackColor = System.Drawing.Color.Yellow
        Me.pnlStatusBar.Controls.Add(Me.lblStatus)
        Me.pnlStatusBar.Location = New System.Drawing.Point(142, 623)
        Me.pnlStatusBar.Name = "pnlStatusBar"
        Me.pnlStatusBar.Size = New System.Drawing.Size(705, 34)
        Me.pnlStatusBar.TabIndex = 86
        '
        'lblStatus
        '
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.Color.Black
        Me.lblStatus.Location = New System.Drawing.Point(23, 8)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(679, 20)
        Me.lblStatus.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label8.BackColor = System.Drawing.Color.DarkGray
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(1, 2)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(1015, 30)
        Me.Label8.TabIndex = 74
        Me.Label8.Text = "CALIBRATE TOOL INDEX"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSelectPart
        '
        Me.btnSelectPart.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnSelectPart.BackColor = System.Drawing.Color.Green
        Me.btnSelectPart.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnSelectPart.FlatAppearance.BorderSize = 4
        Me.btnSelectPart.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelectPart.ForeColor = System.Drawing.Color.White
        Me.btnSelectPart.Location = New System.Drawing.Point(292, 375)
        Me.btnSelectPart.Name = "btnSelectPart"
        Me.btnSelectPart.Size = New System.Drawing.Size(135, 53)
        Me.btnSelectPart.TabIndex = 91
        Me.btnSelectPart.TabStop = False
        Me.btnSelectPart.Text = "SELECT PART"
        Me.btnSelectPart.UseVisualStyleBackColor = False
        '
        'btnStart
        '
        Me.btnStart.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnStart.BackColor = System.Drawing.Color.Green
        Me.btnStart.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnStart.FlatAppearance.BorderSize = 4
        Me.btnStart.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStart.ForeColor = System.Drawing.Color.White
        Me.btnStart.Location = New System.Drawing.Point(253, 9)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(170, 41)
        Me.btnStart.TabIndex = 96
        Me.btnStart.TabStop = False
        Me.btnStart.Text = "START"
        Me.btnStart.UseVisualStyleBackColor = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel3, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1022, 766)
        Me.TableLayoutPanel1.TabIndex = 2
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
        Me.Panel2.TabIndex = 116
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
        Me.tlpBottomMenu.Controls.Add(Me.TableLayoutPanel6, 1, 0)
        Me.tlpBottomMenu.Controls.Add(Me.TableLayoutPanel7, 3, 0)
        Me.tlpBottomMenu.Controls.Add(Me.ctlMainMenuButton2, 2, 0)
        Me.tlpBottomMenu.Controls.Add(Me.ctlBackButton2, 0, 0)
        Me.tlpBottomMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpBottomMenu.Location = New System.Drawing.Point(0, 0)
        Me.tlpBottomMenu.Name = "tlpBottomMenu"
        Me.tlpBottomMenu.RowCount = 1
        Me.tlpBottomMenu.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpBottomMenu.Size = New System.Drawing.Size(1022, 60)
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
        Me.btnExit.Location = New System.Drawing.Point(970, 8)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(43, 43)
        Me.btnExit.TabIndex = 3
        Me.btnExit.TabStop = False
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.ColumnCount = 2
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.txtSawSetting, 1, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.btnSawSetting, 0, 0)
        Me.TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(60, 0)
        Me.TableLayoutPanel6.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 1
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(426, 60)
        Me.TableLayoutPanel6.TabIndex = 4
        '
        'txtSawSetting
        '
        Me.txtSawSetting.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtSawSetting.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSawSetting.Location = New System.Drawing.Point(216, 11)
        Me.txtSawSetting.Multiline = True
        Me.txtSawSetting.Name = "txtSawSetting"
        Me.txtSawSetting.Size = New System.Drawing.Size(48, 37)
        Me.txtSawSetting.TabIndex = 124
        Me.txtSawSetting.Text = "3"
        Me.txtSawSetting.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnSawSetting
        '
        Me.btnSawSetting.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnSawSetting.BackColor = System.Drawing.Color.DimGray
        Me.btnSawSetting.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSawSetting.ForeColor = System.Drawing.Color.White
        Me.btnSawSetting.Location = New System.Drawing.Point(79, 8)
        Me.btnSawSetting.Name = "btnSawSetting"
        Me.btnSawSetting.Size = New System.Drawing.Size(131, 43)
        Me.btnSawSetting.TabIndex = 123
        Me.btnSawSetting.Text = "SAW FEED"
        Me.btnSawSetting.UseVisualStyleBackColor = False
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.ColumnCount = 2
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel7.Controls.Add(Me.btnStart, 1, 0)
        Me.TableLayoutPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(536, 0)
        Me.TableLayoutPanel7.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 1
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(426, 60)
        Me.TableLayoutPanel7.TabIndex = 5
        '
        'ctlMainMenuButton2
        '
        Me.ctlMainMenuButton2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ctlMainMenuButton2.FloatingPanel = Nothing
        Me.ctlMainMenuButton2.Location = New System.Drawing.Point(489, 8)
        Me.ctlMainMenuButton2.Name = "ctlMainMenuButton2"
        Me.ctlMainMenuButton2.Size = New System.Drawing.Size(43, 43)
        Me.ctlMainMenuButton2.TabIndex = 6
        Me.ctlMainMenuButton2.TabStop = False
        '
        'ctlBackButton2
        '
        Me.ctlBackButton2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ctlBackButton2.BackColor = System.Drawing.Color.Transparent
        Me.ctlBackButton2.FloatingPanel = Nothing
        Me.ctlBackButton2.Location = New System.Drawing.Point(8, 8)
        Me.ctlBackButton2.Name = "ctlBackButton2"
        Me.ctlBackButton2.Size = New System.Drawing.Size(43, 43)
        Me.ctlBackButton2.TabIndex = 7
        Me.ctlBackButton2.TabStop = False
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
        Me.Panel3.TabIndex = 64
        '
        'ctlCalibrateDrills
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ctlCalibrateDrills"
        Me.Size = New System.Drawing.Size(1022, 766)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TableLayoutPanel9.ResumeLayout(False)
        Me.TableLayoutPanel9.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.pnlStatusBar.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.tlpBottomMenu.ResumeLayout(False)
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TableLayoutPanel6.PerformLayout()
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
