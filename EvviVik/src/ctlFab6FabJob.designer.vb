Partial Class ctlFab6FabJob
    Inherits BaseUC

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.C1FlexGrid1 = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.tlpExtrusion1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnChangeMillSize = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblDrop = New System.Windows.Forms.Label()
        Me.txtStockSize = New System.Windows.Forms.TextBox()
        Me.txtMinLength = New System.Windows.Forms.TextBox()
        Me.txtYield = New System.Windows.Forms.TextBox()
        Me.txtTrim = New System.Windows.Forms.TextBox()
        Me.txtDrop = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnPrevRecord = New System.Windows.Forms.Button()
        Me.btnNextRecord = New System.Windows.Forms.Button()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnNextPattern = New System.Windows.Forms.Button()
        Me.btnPrevPattern = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtCurrentPattern = New System.Windows.Forms.TextBox()
        Me.txtTotalPatterns = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.fgPatternDetails = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblCutListName = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtPusherPosition = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.txtMeasuredLength = New System.Windows.Forms.TextBox()
        Me.tlpBottomMenu = New System.Windows.Forms.TableLayoutPanel()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.TableLayoutPanel14 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnCutList = New System.Windows.Forms.Button()
        Me.btnPrintTag = New System.Windows.Forms.Button()
        Me.btnPullList = New System.Windows.Forms.Button()
        Me.TableLayoutPanel15 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.ctlMainMenuButton1 = New EvviVik.ctlMainMenuButton()
        Me.ctlBackButton1 = New EvviVik.ctlBackButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.fgRawData = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.txtUserLevel = New System.Windows.Forms.TextBox()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.picUser = New System.Windows.Forms.PictureBox()
        Me.txtFinish = New System.Windows.Forms.TextBox()
        Me.txtPartNumber = New System.Windows.Forms.TextBox()
        Me.picDie = New System.Windows.Forms.PictureBox()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.fgFabList = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tlpExtrusion3 = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpExtrusion4 = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpExtrusion2 = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpExtrusion5 = New System.Windows.Forms.TableLayoutPanel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.C1FlexGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.fgPatternDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.tlpBottomMenu.SuspendLayout()
        Me.TableLayoutPanel14.SuspendLayout()
        Me.TableLayoutPanel15.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.fgRawData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDie, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel11.SuspendLayout()
        CType(Me.fgFabList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'C1FlexGrid1
        '
        Me.C1FlexGrid1.ColumnInfo = "10,1,0,0,0,95,Columns:"
        Me.C1FlexGrid1.Location = New System.Drawing.Point(0, 0)
        Me.C1FlexGrid1.Name = "C1FlexGrid1"
        Me.C1FlexGrid1.Rows.DefaultSize = 19
        Me.C1FlexGrid1.Size = New System.Drawing.Size(240, 150)
        Me.C1FlexGrid1.TabIndex = 0
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Silver
        Me.Panel4.Controls.Add(Me.tlpExtrusion1)
        Me.Panel4.Controls.Add(Me.TableLayoutPanel3)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(3, 282)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(1016, 114)
        Me.Panel4.TabIndex = 23
        '
        'tlpExtrusion1
        '
        Me.tlpExtrusion1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpExtrusion1.ColumnCount = 1
        Me.tlpExtrusion1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpExtrusion1.Location = New System.Drawing.Point(6, 69)
        Me.tlpExtrusion1.Name = "tlpExtrusion1"
        Me.tlpExtrusion1.RowCount = 1
        Me.tlpExtrusion1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpExtrusion1.Size = New System.Drawing.Size(1003, 42)
        Me.tlpExtrusion1.TabIndex = 1
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel3.ColumnCount = 11
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 17.30001!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 11.67481!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.867534!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 11.44029!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.554288!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.45618!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.240325!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.586189!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.750503!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 6.979861!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 7.150005!))
        Me.TableLayoutPanel3.Controls.Add(Me.btnChangeMillSize, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label2, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label5, 3, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label6, 5, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label7, 7, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.lblDrop, 9, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.txtStockSize, 2, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.txtMinLength, 4, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.txtYield, 6, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.txtTrim, 8, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.txtDrop, 10, 0)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(1013, 60)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'btnChangeMillSize
        '
        Me.btnChangeMillSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChangeMillSize.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnChangeMillSize.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnChangeMillSize.FlatAppearance.BorderSize = 4
        Me.btnChangeMillSize.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChangeMillSize.ForeColor = System.Drawing.Color.White
        Me.btnChangeMillSize.Location = New System.Drawing.Point(3, 8)
        Me.btnChangeMillSize.Name = "btnChangeMillSize"
        Me.btnChangeMillSize.Size = New System.Drawing.Size(169, 43)
        Me.btnChangeMillSize.TabIndex = 55
        Me.btnChangeMillSize.TabStop = False
        Me.btnChangeMillSize.Text = "Change Stock Size"
        Me.btnChangeMillSize.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(191, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 16)
        Me.Label2.TabIndex = 35
        Me.Label2.Text = "PULL STOCK"
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(374, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 16)
        Me.Label5.TabIndex = 36
        Me.Label5.Text = "MIN LENGTH"
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(574, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(51, 16)
        Me.Label6.TabIndex = 37
        Me.Label6.Text = "YIELD"
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(739, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(45, 16)
        Me.Label7.TabIndex = 38
        Me.Label7.Text = "TRIM"
        '
        'lblDrop
        '
        Me.lblDrop.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblDrop.AutoSize = True
        Me.lblDrop.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDrop.Location = New System.Drawing.Point(881, 22)
        Me.lblDrop.Name = "lblDrop"
        Me.lblDrop.Size = New System.Drawing.Size(51, 16)
        Me.lblDrop.TabIndex = 39
        Me.lblDrop.Text = "DROP"
        '
        'txtStockSize
        '
        Me.txtStockSize.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtStockSize.BackColor = System.Drawing.Color.Yellow
        Me.txtStockSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStockSize.Location = New System.Drawing.Point(296, 16)
        Me.txtStockSize.Name = "txtStockSize"
        Me.txtStockSize.Size = New System.Drawing.Size(63, 27)
        Me.txtStockSize.TabIndex = 5
        Me.txtStockSize.Text = "0"
        Me.txtStockSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMinLength
        '
        Me.txtMinLength.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtMinLength.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinLength.Location = New System.Drawing.Point(480, 16)
        Me.txtMinLength.Name = "txtMinLength"
        Me.txtMinLength.ReadOnly = True
        Me.txtMinLength.Size = New System.Drawing.Size(64, 27)
        Me.txtMinLength.TabIndex = 6
        Me.txtMinLength.Text = "0"
        Me.txtMinLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtYield
        '
        Me.txtYield.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtYield.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtYield.Location = New System.Drawing.Point(631, 16)
        Me.txtYield.Name = "txtYield"
        Me.txtYield.ReadOnly = True
        Me.txtYield.Size = New System.Drawing.Size(64, 27)
        Me.txtYield.TabIndex = 7
        Me.txtYield.Text = "0"
        Me.txtYield.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtTrim
        '
        Me.txtTrim.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtTrim.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTrim.Location = New System.Drawing.Point(790, 16)
        Me.txtTrim.Name = "txtTrim"
        Me.txtTrim.ReadOnly = True
        Me.txtTrim.Size = New System.Drawing.Size(64, 27)
        Me.txtTrim.TabIndex = 8
        Me.txtTrim.Text = "0"
        Me.txtTrim.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDrop
        '
        Me.txtDrop.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtDrop.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDrop.Location = New System.Drawing.Point(938, 16)
        Me.txtDrop.Name = "txtDrop"
        Me.txtDrop.ReadOnly = True
        Me.txtDrop.Size = New System.Drawing.Size(68, 27)
        Me.txtDrop.TabIndex = 9
        Me.txtDrop.Text = "0"
        Me.txtDrop.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.Silver
        Me.Panel2.Controls.Add(Me.btnPrevRecord)
        Me.Panel2.Controls.Add(Me.btnNextRecord)
        Me.Panel2.Controls.Add(Me.TableLayoutPanel2)
        Me.Panel2.Controls.Add(Me.fgPatternDetails)
        Me.Panel2.Location = New System.Drawing.Point(3, 66)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1016, 210)
        Me.Panel2.TabIndex = 1
        '
        'btnPrevRecord
        '
        Me.btnPrevRecord.BackColor = System.Drawing.SystemColors.Control
        Me.btnPrevRecord.BackgroundImage = My.Resources.Resources.ButtonUp
        Me.btnPrevRecord.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnPrevRecord.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnPrevRecord.FlatAppearance.BorderSize = 4
        Me.btnPrevRecord.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrevRecord.ForeColor = System.Drawing.Color.White
        Me.btnPrevRecord.Location = New System.Drawing.Point(7, 58)
        Me.btnPrevRecord.Name = "btnPrevRecord"
        Me.btnPrevRecord.Size = New System.Drawing.Size(61, 45)
        Me.btnPrevRecord.TabIndex = 60
        Me.btnPrevRecord.TabStop = False
        Me.btnPrevRecord.UseVisualStyleBackColor = False
        '
        'btnNextRecord
        '
        Me.btnNextRecord.BackColor = System.Drawing.SystemColors.Control
        Me.btnNextRecord.BackgroundImage = My.Resources.Resources.ButtonDown
        Me.btnNextRecord.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnNextRecord.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnNextRecord.FlatAppearance.BorderSize = 4
        Me.btnNextRecord.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNextRecord.ForeColor = System.Drawing.Color.White
        Me.btnNextRecord.Location = New System.Drawing.Point(7, 110)
        Me.btnNextRecord.Name = "btnNextRecord"
        Me.btnNextRecord.Size = New System.Drawing.Size(61, 45)
        Me.btnNextRecord.TabIndex = 61
        Me.btnNextRecord.TabStop = False
        Me.btnNextRecord.UseVisualStyleBackColor = False
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.Silver
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.btnNextPattern, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.btnPrevPattern, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label12, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txtCurrentPattern, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.txtTotalPatterns, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.Label13, 0, 3)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(911, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 6
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(102, 200)
        Me.TableLayoutPanel2.TabIndex = 21
        '
        'btnNextPattern
        '
        Me.btnNextPattern.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnNextPattern.BackColor = System.Drawing.SystemColors.Control
        Me.btnNextPattern.BackgroundImage = My.Resources.Resources.ButtonRight
        Me.btnNextPattern.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnNextPattern.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnNextPattern.FlatAppearance.BorderSize = 4
        Me.btnNextPattern.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNextPattern.ForeColor = System.Drawing.Color.White
        Me.btnNextPattern.Location = New System.Drawing.Point(20, 158)
        Me.btnNextPattern.Name = "btnNextPattern"
        Me.btnNextPattern.Size = New System.Drawing.Size(61, 39)
        Me.btnNextPattern.TabIndex = 60
        Me.btnNextPattern.TabStop = False
        Me.btnNextPattern.UseVisualStyleBackColor = False
        '
        'btnPrevPattern
        '
        Me.btnPrevPattern.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnPrevPattern.BackColor = System.Drawing.SystemColors.Control
        Me.btnPrevPattern.BackgroundImage = My.Resources.Resources.ButtonLeft
        Me.btnPrevPattern.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnPrevPattern.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnPrevPattern.FlatAppearance.BorderSize = 4
        Me.btnPrevPattern.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrevPattern.ForeColor = System.Drawing.Color.White
        Me.btnPrevPattern.Location = New System.Drawing.Point(20, 28)
        Me.btnPrevPattern.Name = "btnPrevPattern"
        Me.btnPrevPattern.Size = New System.Drawing.Size(61, 39)
        Me.btnPrevPattern.TabIndex = 58
        Me.btnPrevPattern.TabStop = False
        Me.btnPrevPattern.UseVisualStyleBackColor = False
        '
        'Label12
        '
        Me.Label12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(3, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(96, 25)
        Me.Label12.TabIndex = 61
        Me.Label12.Text = "PATTERN"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtCurrentPattern
        '
        Me.txtCurrentPattern.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.txtCurrentPattern.Enabled = False
        Me.txtCurrentPattern.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCurrentPattern.Location = New System.Drawing.Point(24, 73)
        Me.txtCurrentPattern.Name = "txtCurrentPattern"
        Me.txtCurrentPattern.Size = New System.Drawing.Size(54, 24)
        Me.txtCurrentPattern.TabIndex = 3
        Me.txtCurrentPattern.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtTotalPatterns
        '
        Me.txtTotalPatterns.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.txtTotalPatterns.Enabled = False
        Me.txtTotalPatterns.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalPatterns.Location = New System.Drawing.Point(26, 128)
        Me.txtTotalPatterns.Name = "txtTotalPatterns"
        Me.txtTotalPatterns.Size = New System.Drawing.Size(50, 24)
        Me.txtTotalPatterns.TabIndex = 4
        Me.txtTotalPatterns.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(3, 100)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(96, 25)
        Me.Label13.TabIndex = 64
        Me.Label13.Text = "OF"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'fgPatternDetails
        '
        Me.fgPatternDetails.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fgPatternDetails.ColumnInfo = "10,1,0,0,0,95,Columns:"
        Me.fgPatternDetails.Location = New System.Drawing.Point(74, 12)
        Me.fgPatternDetails.Name = "fgPatternDetails"
        Me.fgPatternDetails.Rows.DefaultSize = 19
        Me.fgPatternDetails.Size = New System.Drawing.Size(831, 177)
        Me.fgPatternDetails.TabIndex = 64
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel1.Controls.Add(Me.lblCutListName)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 36)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1016, 30)
        Me.Panel1.TabIndex = 21
        '
        'lblCutListName
        '
        Me.lblCutListName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCutListName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCutListName.ForeColor = System.Drawing.Color.Black
        Me.lblCutListName.Location = New System.Drawing.Point(0, 0)
        Me.lblCutListName.Name = "lblCutListName"
        Me.lblCutListName.Size = New System.Drawing.Size(1016, 30)
        Me.lblCutListName.TabIndex = 3
        Me.lblCutListName.Text = "CUTLIST NAME"
        Me.lblCutListName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.Panel3.TabIndex = 21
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
        Me.Label3.Text = "FAB JOB"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel9
        '
        Me.Panel9.BackColor = System.Drawing.SystemColors.Control
        Me.Panel9.Controls.Add(Me.Label4)
        Me.Panel9.Controls.Add(Me.txtPusherPosition)
        Me.Panel9.Controls.Add(Me.Label1)
        Me.Panel9.Controls.Add(Me.Panel7)
        Me.Panel9.Controls.Add(Me.txtMeasuredLength)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel9.Location = New System.Drawing.Point(0, 666)
        Me.Panel9.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(1022, 40)
        Me.Panel9.TabIndex = 112
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(10, 11)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 16)
        Me.Label4.TabIndex = 122
        Me.Label4.Text = "POSITION"
        '
        'txtPusherPosition
        '
        Me.txtPusherPosition.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtPusherPosition.Enabled = False
        Me.txtPusherPosition.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPusherPosition.Location = New System.Drawing.Point(91, 5)
        Me.txtPusherPosition.Name = "txtPusherPosition"
        Me.txtPusherPosition.ReadOnly = True
        Me.txtPusherPosition.Size = New System.Drawing.Size(87, 27)
        Me.txtPusherPosition.TabIndex = 121
        Me.txtPusherPosition.Text = "0"
        Me.txtPusherPosition.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(828, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 16)
        Me.Label1.TabIndex = 116
        Me.Label1.Text = "M. LENGTH"
        '
        'Panel7
        '
        Me.Panel7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel7.BackColor = System.Drawing.Color.Yellow
        Me.Panel7.Controls.Add(Me.lblStatus)
        Me.Panel7.Location = New System.Drawing.Point(207, 4)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(613, 30)
        Me.Panel7.TabIndex = 57
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(21, 7)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(0, 16)
        Me.lblStatus.TabIndex = 4
        '
        'txtMeasuredLength
        '
        Me.txtMeasuredLength.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtMeasuredLength.Enabled = False
        Me.txtMeasuredLength.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMeasuredLength.Location = New System.Drawing.Point(923, 5)
        Me.txtMeasuredLength.Name = "txtMeasuredLength"
        Me.txtMeasuredLength.ReadOnly = True
        Me.txtMeasuredLength.Size = New System.Drawing.Size(72, 27)
        Me.txtMeasuredLength.TabIndex = 115
        Me.txtMeasuredLength.Text = "0"
        Me.txtMeasuredLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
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
        Me.tlpBottomMenu.Location = New System.Drawing.Point(3, 709)
        Me.tlpBottomMenu.Name = "tlpBottomMenu"
        Me.tlpBottomMenu.RowCount = 1
        Me.tlpBottomMenu.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpBottomMenu.Size = New System.Drawing.Size(1016, 54)
        Me.tlpBottomMenu.TabIndex = 113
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
        Me.btnExit.Location = New System.Drawing.Point(964, 5)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(43, 43)
        Me.btnExit.TabIndex = 3
        Me.btnExit.TabStop = False
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'TableLayoutPanel14
        '
        Me.TableLayoutPanel14.ColumnCount = 3
        Me.TableLayoutPanel14.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel14.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel14.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel14.Controls.Add(Me.btnCutList, 0, 0)
        Me.TableLayoutPanel14.Controls.Add(Me.btnPrintTag, 0, 0)
        Me.TableLayoutPanel14.Controls.Add(Me.btnPullList, 0, 0)
        Me.TableLayoutPanel14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel14.Location = New System.Drawing.Point(60, 0)
        Me.TableLayoutPanel14.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel14.Name = "TableLayoutPanel14"
        Me.TableLayoutPanel14.RowCount = 1
        Me.TableLayoutPanel14.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel14.Size = New System.Drawing.Size(423, 54)
        Me.TableLayoutPanel14.TabIndex = 4
        '
        'btnCutList
        '
        Me.btnCutList.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCutList.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnCutList.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnCutList.FlatAppearance.BorderSize = 4
        Me.btnCutList.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCutList.ForeColor = System.Drawing.Color.White
        Me.btnCutList.Location = New System.Drawing.Point(287, 5)
        Me.btnCutList.Name = "btnCutList"
        Me.btnCutList.Size = New System.Drawing.Size(131, 43)
        Me.btnCutList.TabIndex = 13
        Me.btnCutList.Text = "CUT LIST"
        Me.btnCutList.UseVisualStyleBackColor = False
        Me.btnCutList.Visible = False
        '
        'btnPrintTag
        '
        Me.btnPrintTag.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnPrintTag.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnPrintTag.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnPrintTag.FlatAppearance.BorderSize = 4
        Me.btnPrintTag.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrintTag.ForeColor = System.Drawing.Color.White
        Me.btnPrintTag.Location = New System.Drawing.Point(146, 5)
        Me.btnPrintTag.Name = "btnPrintTag"
        Me.btnPrintTag.Size = New System.Drawing.Size(131, 43)
        Me.btnPrintTag.TabIndex = 12
        Me.btnPrintTag.Text = "PRINT TAG"
        Me.btnPrintTag.UseVisualStyleBackColor = False
        '
        'btnPullList
        '
        Me.btnPullList.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnPullList.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnPullList.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnPullList.FlatAppearance.BorderSize = 4
        Me.btnPullList.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPullList.ForeColor = System.Drawing.Color.White
        Me.btnPullList.Location = New System.Drawing.Point(5, 5)
        Me.btnPullList.Name = "btnPullList"
        Me.btnPullList.Size = New System.Drawing.Size(131, 43)
        Me.btnPullList.TabIndex = 11
        Me.btnPullList.Text = "PULL LIST"
        Me.btnPullList.UseVisualStyleBackColor = False
        '
        'TableLayoutPanel15
        '
        Me.TableLayoutPanel15.ColumnCount = 2
        Me.TableLayoutPanel15.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel15.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel15.Controls.Add(Me.btnStop, 0, 0)
        Me.TableLayoutPanel15.Controls.Add(Me.btnStart, 1, 0)
        Me.TableLayoutPanel15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel15.Location = New System.Drawing.Point(533, 0)
        Me.TableLayoutPanel15.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel15.Name = "TableLayoutPanel15"
        Me.TableLayoutPanel15.RowCount = 1
        Me.TableLayoutPanel15.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel15.Size = New System.Drawing.Size(423, 54)
        Me.TableLayoutPanel15.TabIndex = 5
        '
        'btnStop
        '
        Me.btnStop.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnStop.BackColor = System.Drawing.Color.Red
        Me.btnStop.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnStop.FlatAppearance.BorderSize = 4
        Me.btnStop.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStop.ForeColor = System.Drawing.Color.White
        Me.btnStop.Location = New System.Drawing.Point(40, 5)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(131, 43)
        Me.btnStop.TabIndex = 14
        Me.btnStop.Text = "STOP"
        Me.btnStop.UseVisualStyleBackColor = False
        Me.btnStop.Visible = False
        '
        'btnStart
        '
        Me.btnStart.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnStart.BackColor = System.Drawing.Color.Green
        Me.btnStart.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnStart.FlatAppearance.BorderSize = 4
        Me.btnStart.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStart.ForeColor = System.Drawing.Color.White
        Me.btnStart.Location = New System.Drawing.Point(272, 5)
        Me.btnStart.Margin = New System.Windows.Forms.Padding(3, 3, 20, 3)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(131, 43)
        Me.btnStart.TabIndex = 15
        Me.btnStart.Text = "START"
        Me.btnStart.UseVisualStyleBackColor = False
        '
        'ctlMainMenuButton1
        '
        Me.ctlMainMenuButton1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ctlMainMenuButton1.FloatingPanel = Nothing
        Me.ctlMainMenuButton1.Location = New System.Drawing.Point(486, 5)
        Me.ctlMainMenuButton1.Name = "ctlMainMenuButton1"
        Me.ctlMainMenuButton1.Size = New System.Drawing.Size(43, 43)
        Me.ctlMainMenuButton1.TabIndex = 6
        Me.ctlMainMenuButton1.TabStop = False
        '
        'ctlBackButton1
        '
        Me.ctlBackButton1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ctlBackButton1.BackColor = System.Drawing.Color.Transparent
        Me.ctlBackButton1.FloatingPanel = Nothing
        Me.ctlBackButton1.Location = New System.Drawing.Point(8, 5)
        Me.ctlBackButton1.Name = "ctlBackButton1"
        Me.ctlBackButton1.Size = New System.Drawing.Size(43, 43)
        Me.ctlBackButton1.TabIndex = 7
        Me.ctlBackButton1.TabStop = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel5, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.tlpBottomMenu, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel9, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel3, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel4, 0, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 7
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 35.56!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 44.44!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 59.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1022, 766)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Panel5
        '
        Me.Panel5.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel5.BackColor = System.Drawing.Color.LightGray
        Me.Panel5.Controls.Add(Me.fgRawData)
        Me.Panel5.Controls.Add(Me.txtUserLevel)
        Me.Panel5.Controls.Add(Me.txtUserName)
        Me.Panel5.Controls.Add(Me.picUser)
        Me.Panel5.Controls.Add(Me.txtFinish)
        Me.Panel5.Controls.Add(Me.txtPartNumber)
        Me.Panel5.Controls.Add(Me.picDie)
        Me.Panel5.Controls.Add(Me.Panel11)
        Me.Panel5.Controls.Add(Me.fgFabList)
        Me.Panel5.Controls.Add(Me.Panel6)
        Me.Panel5.Controls.Add(Me.tlpExtrusion3)
        Me.Panel5.Controls.Add(Me.tlpExtrusion4)
        Me.Panel5.Controls.Add(Me.tlpExtrusion2)
        Me.Panel5.Controls.Add(Me.tlpExtrusion5)
        Me.Panel5.Location = New System.Drawing.Point(3, 402)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1016, 261)
        Me.Panel5.TabIndex = 25
        '
        'fgRawData
        '
        Me.fgRawData.ColumnInfo = "10,1,0,0,0,95,Columns:"
        Me.fgRawData.Location = New System.Drawing.Point(33, 236)
        Me.fgRawData.Name = "fgRawData"
        Me.fgRawData.Rows.DefaultSize = 19
        Me.fgRawData.Size = New System.Drawing.Size(49, 22)
        Me.fgRawData.TabIndex = 123
        Me.fgRawData.Visible = False
        '
        'txtUserLevel
        '
        Me.txtUserLevel.BackColor = System.Drawing.Color.LightGray
        Me.txtUserLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserLevel.Location = New System.Drawing.Point(830, 227)
        Me.txtUserLevel.Name = "txtUserLevel"
        Me.txtUserLevel.ReadOnly = True
        Me.txtUserLevel.Size = New System.Drawing.Size(171, 22)
        Me.txtUserLevel.TabIndex = 129
        Me.txtUserLevel.Text = "Level X"
        Me.txtUserLevel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtUserLevel.Visible = False
        '
        'txtUserName
        '
        Me.txtUserName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserName.Location = New System.Drawing.Point(830, 198)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.ReadOnly = True
        Me.txtUserName.Size = New System.Drawing.Size(171, 27)
        Me.txtUserName.TabIndex = 128
        Me.txtUserName.Text = "User Name"
        Me.txtUserName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtUserName.Visible = False
        '
        'picUser
        '
        Me.picUser.BackColor = System.Drawing.Color.White
        Me.picUser.Location = New System.Drawing.Point(837, 39)
        Me.picUser.Name = "picUser"
        Me.picUser.Size = New System.Drawing.Size(156, 156)
        Me.picUser.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picUser.TabIndex = 127
        Me.picUser.TabStop = False
        Me.picUser.Visible = False
        '
        'txtFinish
        '
        Me.txtFinish.BackColor = System.Drawing.Color.LightGray
        Me.txtFinish.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFinish.Location = New System.Drawing.Point(10, 208)
        Me.txtFinish.Name = "txtFinish"
        Me.txtFinish.ReadOnly = True
        Me.txtFinish.Size = New System.Drawing.Size(188, 22)
        Me.txtFinish.TabIndex = 113
        Me.txtFinish.Text = "CLEAR"
        Me.txtFinish.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtPartNumber
        '
        Me.txtPartNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPartNumber.Location = New System.Drawing.Point(9, 179)
        Me.txtPartNumber.Name = "txtPartNumber"
        Me.txtPartNumber.ReadOnly = True
        Me.txtPartNumber.Size = New System.Drawing.Size(188, 27)
        Me.txtPartNumber.TabIndex = 10
        Me.txtPartNumber.Text = "162001"
        Me.txtPartNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'picDie
        '
        Me.picDie.BackColor = System.Drawing.Color.White
        Me.picDie.Image = My.Resources.Resources._162001
        Me.picDie.Location = New System.Drawing.Point(9, 20)
        Me.picDie.Name = "picDie"
        Me.picDie.Size = New System.Drawing.Size(156, 156)
        Me.picDie.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picDie.TabIndex = 111
        Me.picDie.TabStop = False
        '
        'Panel11
        '
        Me.Panel11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel11.BackColor = System.Drawing.Color.Gold
        Me.Panel11.Controls.Add(Me.Label11)
        Me.Panel11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Panel11.Location = New System.Drawing.Point(166, 20)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(31, 153)
        Me.Panel11.TabIndex = 110
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label11.Location = New System.Drawing.Point(0, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(31, 170)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "F" & Global.Microsoft.VisualBasic.vbCrLf & "E" & Global.Microsoft.VisualBasic.vbCrLf & "N" & Global.Microsoft.VisualBasic.vbCrLf & "C" & Global.Microsoft.VisualBasic.vbCrLf & "E"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'fgFabList
        '
        Me.fgFabList.ColumnInfo = "10,1,0,0,0,95,Columns:"
        Me.fgFabList.Location = New System.Drawing.Point(208, 41)
        Me.fgFabList.Name = "fgFabList"
        Me.fgFabList.Rows.DefaultSize = 19
        Me.fgFabList.Size = New System.Drawing.Size(797, 200)
        Me.fgFabList.TabIndex = 114
        '
        'Panel6
        '
        Me.Panel6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel6.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel6.Controls.Add(Me.Label9)
        Me.Panel6.Location = New System.Drawing.Point(204, 3)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(801, 32)
        Me.Panel6.TabIndex = 22
        '
        'Label9
        '
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(0, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(801, 32)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "PROCESSING"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tlpExtrusion3
        '
        Me.tlpExtrusion3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpExtrusion3.ColumnCount = 1
        Me.tlpExtrusion3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpExtrusion3.Location = New System.Drawing.Point(208, 95)
        Me.tlpExtrusion3.Name = "tlpExtrusion3"
        Me.tlpExtrusion3.RowCount = 1
        Me.tlpExtrusion3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpExtrusion3.Size = New System.Drawing.Size(609, 46)
        Me.tlpExtrusion3.TabIndex = 124
        Me.tlpExtrusion3.Visible = False
        '
        'tlpExtrusion4
        '
        Me.tlpExtrusion4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpExtrusion4.ColumnCount = 1
        Me.tlpExtrusion4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpExtrusion4.Location = New System.Drawing.Point(208, 148)
        Me.tlpExtrusion4.Name = "tlpExtrusion4"
        Me.tlpExtrusion4.RowCount = 1
        Me.tlpExtrusion4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpExtrusion4.Size = New System.Drawing.Size(609, 46)
        Me.tlpExtrusion4.TabIndex = 125
        Me.tlpExtrusion4.Visible = False
        '
        'tlpExtrusion2
        '
        Me.tlpExtrusion2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpExtrusion2.ColumnCount = 1
        Me.tlpExtrusion2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpExtrusion2.Location = New System.Drawing.Point(208, 41)
        Me.tlpExtrusion2.Name = "tlpExtrusion2"
        Me.tlpExtrusion2.RowCount = 1
        Me.tlpExtrusion2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpExtrusion2.Size = New System.Drawing.Size(609, 46)
        Me.tlpExtrusion2.TabIndex = 123
        Me.tlpExtrusion2.Visible = False
        '
        'tlpExtrusion5
        '
        Me.tlpExtrusion5.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpExtrusion5.ColumnCount = 1
        Me.tlpExtrusion5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpExtrusion5.Location = New System.Drawing.Point(208, 200)
        Me.tlpExtrusion5.Name = "tlpExtrusion5"
        Me.tlpExtrusion5.RowCount = 1
        Me.tlpExtrusion5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpExtrusion5.Size = New System.Drawing.Size(609, 46)
        Me.tlpExtrusion5.TabIndex = 126
        Me.tlpExtrusion5.Visible = False
        '
        'ctlFab6FabJob
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MaximumSize = New System.Drawing.Size(1024, 768)
        Me.MinimumSize = New System.Drawing.Size(640, 480)
        Me.Name = "ctlFab6FabJob"
        Me.Size = New System.Drawing.Size(1022, 766)
        CType(Me.C1FlexGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.fgPatternDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.tlpBottomMenu.ResumeLayout(False)
        Me.TableLayoutPanel14.ResumeLayout(False)
        Me.TableLayoutPanel15.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.fgRawData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDie, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel11.ResumeLayout(False)
        CType(Me.fgFabList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
