Partial Class frmTesting
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnHomePusher = New System.Windows.Forms.Button()
        Me.btnHomeDrills = New System.Windows.Forms.Button()
        Me.btnHomeSaw = New System.Windows.Forms.Button()
        Me.btnTestPusher = New System.Windows.Forms.Button()
        Me.txtPusherQty = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtStrokeQty = New System.Windows.Forms.TextBox()
        Me.btnTestStroke = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtTopQty = New System.Windows.Forms.TextBox()
        Me.btnTestTop = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtAngleQty = New System.Windows.Forms.TextBox()
        Me.btnTestAngle = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtFrontQty = New System.Windows.Forms.TextBox()
        Me.btnTestFront = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtBottomQty = New System.Windows.Forms.TextBox()
        Me.btnTestBottom = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtBackQty = New System.Windows.Forms.TextBox()
        Me.btnTestBack = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtDrillsQty = New System.Windows.Forms.TextBox()
        Me.btnTestAllDrills = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtPlungerQty = New System.Windows.Forms.TextBox()
        Me.btnPlunger = New System.Windows.Forms.Button()
        Me.tsTestRun = New JCS.ToggleSwitch()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtTestRunQty = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtSawOilerQty = New System.Windows.Forms.TextBox()
        Me.btnSawOiler = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtFabOilerQty = New System.Windows.Forms.TextBox()
        Me.btnFabOilers = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtTopOilerQty = New System.Windows.Forms.TextBox()
        Me.btnTopOiler = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtFrontOilerQty = New System.Windows.Forms.TextBox()
        Me.btnFrontOiler = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtBottomOilerQty = New System.Windows.Forms.TextBox()
        Me.btnBottomOiler = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtBackOilerQty = New System.Windows.Forms.TextBox()
        Me.btnBackOiler = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtAngleAcc = New System.Windows.Forms.TextBox()
        Me.btnAngleAcc = New System.Windows.Forms.Button()
        Me.txtAngleVel = New System.Windows.Forms.TextBox()
        Me.btnAngleVel = New System.Windows.Forms.Button()
        Me.txtStrokeAcc = New System.Windows.Forms.TextBox()
        Me.btnStrokeAcc = New System.Windows.Forms.Button()
        Me.txtStrokeVel = New System.Windows.Forms.TextBox()
        Me.btnStrokeVel = New System.Windows.Forms.Button()
        Me.txtZAcc = New System.Windows.Forms.TextBox()
        Me.btnZAcc = New System.Windows.Forms.Button()
        Me.txtZVel = New System.Windows.Forms.TextBox()
        Me.btnZVel = New System.Windows.Forms.Button()
        Me.txtXYAcc = New System.Windows.Forms.TextBox()
        Me.btnXYAcc = New System.Windows.Forms.Button()
        Me.txtXYVel = New System.Windows.Forms.TextBox()
        Me.btnXYVel = New System.Windows.Forms.Button()
        Me.txtPusherAcc = New System.Windows.Forms.TextBox()
        Me.btnPusherAcc = New System.Windows.Forms.Button()
        Me.txtPusherVel = New System.Windows.Forms.TextBox()
        Me.btnPusherVel = New System.Windows.Forms.Button()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblBackRPM = New System.Windows.Forms.Label()
        Me.btnBackDrill = New System.Windows.Forms.Button()
        Me.txtBackDrill = New System.Windows.Forms.TextBox()
        Me.btnTopDrill = New System.Windows.Forms.Button()
        Me.btnFrontDrill = New System.Windows.Forms.Button()
        Me.btnBottomDrill = New System.Windows.Forms.Button()
        Me.txtTopDrill = New System.Windows.Forms.TextBox()
        Me.lblTopRPM = New System.Windows.Forms.Label()
        Me.lblFrontRPM = New System.Windows.Forms.Label()
        Me.txtFrontDrill = New System.Windows.Forms.TextBox()
        Me.lblBottomRPM = New System.Windows.Forms.Label()
        Me.txtBottomDrill = New System.Windows.Forms.TextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtConveyorQty = New System.Windows.Forms.TextBox()
        Me.btnTestConveyor = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtVClampQty = New System.Windows.Forms.TextBox()
        Me.btnTestVClamps = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtHClampsQty = New System.Windows.Forms.TextBox()
        Me.btnTestHClamps = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnHomePusher
        '
        Me.btnHomePusher.BackColor = System.Drawing.Color.DimGray
        Me.btnHomePusher.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHomePusher.ForeColor = System.Drawing.Color.White
        Me.btnHomePusher.Location = New System.Drawing.Point(369, 106)
        Me.btnHomePusher.Name = "btnHomePusher"
        Me.btnHomePusher.Size = New System.Drawing.Size(141, 38)
        Me.btnHomePusher.TabIndex = 59
        Me.btnHomePusher.TabStop = False
        Me.btnHomePusher.Text = "HOME PUSHER"
        Me.btnHomePusher.UseVisualStyleBackColor = False
        '
        'btnHomeDrills
        '
        Me.btnHomeDrills.BackColor = System.Drawing.Color.DimGray
        Me.btnHomeDrills.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHomeDrills.ForeColor = System.Drawing.Color.White
        Me.btnHomeDrills.Location = New System.Drawing.Point(369, 342)
        Me.btnHomeDrills.Name = "btnHomeDrills"
        Me.btnHomeDrills.Size = New System.Drawing.Size(141, 43)
        Me.btnHomeDrills.TabIndex = 60
        Me.btnHomeDrills.Text = "HOME DRILLS"
        Me.btnHomeDrills.UseVisualStyleBackColor = False
        '
        'btnHomeSaw
        '
        Me.btnHomeSaw.BackColor = System.Drawing.Color.DimGray
        Me.btnHomeSaw.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHomeSaw.ForeColor = System.Drawing.Color.White
        Me.btnHomeSaw.Location = New System.Drawing.Point(369, 179)
        Me.btnHomeSaw.Name = "btnHomeSaw"
        Me.btnHomeSaw.Size = New System.Drawing.Size(141, 43)
        Me.btnHomeSaw.TabIndex = 61
        Me.btnHomeSaw.Text = "HOME SAW"
        Me.btnHomeSaw.UseVisualStyleBackColor = False
        '
        'btnTestPusher
        '
        Me.btnTestPusher.BackColor = System.Drawing.Color.DimGray
        Me.btnTestPusher.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestPusher.ForeColor = System.Drawing.Color.White
        Me.btnTestPusher.Location = New System.Drawing.Point(32, 104)
        Me.btnTestPusher.Name = "btnTestPusher"
        Me.btnTestPusher.Size = New System.Drawing.Size(141, 38)
        Me.btnTestPusher.TabIndex = 62
        Me.btnTestPusher.TabStop = False
        Me.btnTestPusher.Text = "TEST PUSHER"
        Me.btnTestPusher.UseVisualStyleBackColor = False
        '
        'txtPusherQty
        '
        Me.txtPusherQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPusherQty.Location = New System.Drawing.Point(179, 107)
        Me.txtPusherQty.Name = "txtPusherQty"
        Me.txtPusherQty.Size = New System.Drawing.Size(100, 29)
        Me.txtPusherQty.TabIndex = 63
        Me.txtPusherQty.Text = "1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(285, 110)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 24)
        Me.Label1.TabIndex = 64
        Me.Label1.Text = "Times"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(285, 166)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 24)
        Me.Label2.TabIndex = 67
        Me.Label2.Text = "Times"
        '
        'txtStrokeQty
        '
        Me.txtStrokeQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStrokeQty.Location = New System.Drawing.Point(179, 161)
        Me.txtStrokeQty.Name = "txtStrokeQty"
        Me.txtStrokeQty.Size = New System.Drawing.Size(100, 29)
        Me.txtStrokeQty.TabIndex = 66
        Me.txtStrokeQty.Text = "1"
        '
        'btnTestStroke
        '
        Me.btnTestStroke.BackColor = System.Drawing.Color.DimGray
        Me.btnTestStroke.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestStroke.ForeColor = System.Drawing.Color.White
        Me.btnTestStroke.Location = New System.Drawing.Point(32, 158)
        Me.btnTestStroke.Name = "btnTestStroke"
        Me.btnTestStroke.Size = New System.Drawing.Size(141, 38)
        Me.btnTestStroke.TabIndex = 65
        Me.btnTestStroke.TabStop = False
        Me.btnTestStroke.Text = "TEST STROKE"
        Me.btnTestStroke.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(285, 267)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 24)
        Me.Label3.TabIndex = 70
        Me.Label3.Text = "Times"
        '
        'txtTopQty
        '
        Me.txtTopQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTopQty.Location = New System.Drawing.Point(179, 262)
        Me.txtTopQty.Name = "txtTopQty"
        Me.txtTopQty.Size = New System.Drawing.Size(100, 29)
        Me.txtTopQty.TabIndex = 69
        Me.txtTopQty.Text = "1"
        '
        'btnTestTop
        '
        Me.btnTestTop.BackColor = System.Drawing.Color.DimGray
        Me.btnTestTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestTop.ForeColor = System.Drawing.Color.White
        Me.btnTestTop.Location = New System.Drawing.Point(32, 259)
        Me.btnTestTop.Name = "btnTestTop"
        Me.btnTestTop.Size = New System.Drawing.Size(141, 38)
        Me.btnTestTop.TabIndex = 68
        Me.btnTestTop.TabStop = False
        Me.btnTestTop.Text = "TEST TOP"
        Me.btnTestTop.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(285, 210)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 24)
        Me.Label4.TabIndex = 73
        Me.Label4.Text = "Times"
        '
        'txtAngleQty
        '
        Me.txtAngleQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAngleQty.Location = New System.Drawing.Point(179, 207)
        Me.txtAngleQty.Name = "txtAngleQty"
        Me.txtAngleQty.Size = New System.Drawing.Size(100, 29)
        Me.txtAngleQty.TabIndex = 72
        Me.txtAngleQty.Text = "1"
        '
        'btnTestAngle
        '
        Me.btnTestAngle.BackColor = System.Drawing.Color.DimGray
        Me.btnTestAngle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestAngle.ForeColor = System.Drawing.Color.White
        Me.btnTestAngle.Location = New System.Drawing.Point(32, 202)
        Me.btnTestAngle.Name = "btnTestAngle"
        Me.btnTestAngle.Size = New System.Drawing.Size(141, 38)
        Me.btnTestAngle.TabIndex = 71
        Me.btnTestAngle.TabStop = False
        Me.btnTestAngle.Text = "TEST ANGLE"
        Me.btnTestAngle.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(285, 311)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(62, 24)
        Me.Label5.TabIndex = 76
        Me.Label5.Text = "Times"
        '
        'txtFrontQty
        '
        Me.txtFrontQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrontQty.Location = New System.Drawing.Point(179, 306)
        Me.txtFrontQty.Name = "txtFrontQty"
        Me.txtFrontQty.Size = New System.Drawing.Size(100, 29)
        Me.txtFrontQty.TabIndex = 75
        Me.txtFrontQty.Text = "1"
        '
        'btnTestFront
        '
        Me.btnTestFront.BackColor = System.Drawing.Color.DimGray
        Me.btnTestFront.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestFront.ForeColor = System.Drawing.Color.White
        Me.btnTestFront.Location = New System.Drawing.Point(32, 303)
        Me.btnTestFront.Name = "btnTestFront"
        Me.btnTestFront.Size = New System.Drawing.Size(141, 38)
        Me.btnTestFront.TabIndex = 74
        Me.btnTestFront.TabStop = False
        Me.btnTestFront.Text = "TEST FRONT"
        Me.btnTestFront.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(285, 355)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(62, 24)
        Me.Label6.TabIndex = 79
        Me.Label6.Text = "Times"
        '
        'txtBottomQty
        '
        Me.txtBottomQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBottomQty.Location = New System.Drawing.Point(179, 350)
        Me.txtBottomQty.Name = "txtBottomQty"
        Me.txtBottomQty.Size = New System.Drawing.Size(100, 29)
        Me.txtBottomQty.TabIndex = 78
        Me.txtBottomQty.Text = "1"
        '
        'btnTestBottom
        '
        Me.btnTestBottom.BackColor = System.Drawing.Color.DimGray
        Me.btnTestBottom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestBottom.ForeColor = System.Drawing.Color.White
        Me.btnTestBottom.Location = New System.Drawing.Point(32, 347)
        Me.btnTestBottom.Name = "btnTestBottom"
        Me.btnTestBottom.Size = New System.Drawing.Size(141, 38)
        Me.btnTestBottom.TabIndex = 77
        Me.btnTestBottom.TabStop = False
        Me.btnTestBottom.Text = "TEST BOTTOM"
        Me.btnTestBottom.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(285, 399)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(62, 24)
        Me.Label7.TabIndex = 82
        Me.Label7.Text = "Times"
        '
        'txtBackQty
        '
        Me.txtBackQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBackQty.Location = New System.Drawing.Point(179, 394)
        Me.txtBackQty.Name = "txtBackQty"
        Me.txtBackQty.Size = New System.Drawing.Size(100, 29)
        Me.txtBackQty.TabIndex = 81
        Me.txtBackQty.Text = "1"
        '
        'btnTestBack
        '
        Me.btnTestBack.BackColor = System.Drawing.Color.DimGray
        Me.btnTestBack.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestBack.ForeColor = System.Drawing.Color.White
        Me.btnTestBack.Location = New System.Drawing.Point(32, 391)
        Me.btnTestBack.Name = "btnTestBack"
        Me.btnTestBack.Size = New System.Drawing.Size(141, 38)
        Me.btnTestBack.TabIndex = 80
        Me.btnTestBack.TabStop = False
        Me.btnTestBack.Text = "TEST BACK"
        Me.btnTestBack.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(285, 443)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(62, 24)
        Me.Label8.TabIndex = 85
        Me.Label8.Text = "Times"
        '
        'txtDrillsQty
        '
        Me.txtDrillsQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDrillsQty.Location = New System.Drawing.Point(179, 438)
        Me.txtDrillsQty.Name = "txtDrillsQty"
        Me.txtDrillsQty.Size = New System.Drawing.Size(100, 29)
        Me.txtDrillsQty.TabIndex = 84
        Me.txtDrillsQty.Text = "1"
        '
        'btnTestAllDrills
        '
        Me.btnTestAllDrills.BackColor = System.Drawing.Color.DimGray
        Me.btnTestAllDrills.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestAllDrills.ForeColor = System.Drawing.Color.White
        Me.btnTestAllDrills.Location = New System.Drawing.Point(32, 435)
        Me.btnTestAllDrills.Name = "btnTestAllDrills"
        Me.btnTestAllDrills.Size = New System.Drawing.Size(141, 38)
        Me.btnTestAllDrills.TabIndex = 83
        Me.btnTestAllDrills.TabStop = False
        Me.btnTestAllDrills.Text = "TEST ALL DRILLS"
        Me.btnTestAllDrills.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(924, 112)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(62, 24)
        Me.Label9.TabIndex = 88
        Me.Label9.Text = "Times"
        '
        'txtPlungerQty
        '
        Me.txtPlungerQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPlungerQty.Location = New System.Drawing.Point(818, 109)
        Me.txtPlungerQty.Name = "txtPlungerQty"
        Me.txtPlungerQty.Size = New System.Drawing.Size(100, 29)
        Me.txtPlungerQty.TabIndex = 87
        Me.txtPlungerQty.Text = "1"
        '
        'btnPlunger
        '
        Me.btnPlunger.BackColor = System.Drawing.Color.DimGray
        Me.btnPlunger.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPlunger.ForeColor = System.Drawing.Color.White
        Me.btnPlunger.Location = New System.Drawing.Point(671, 104)
        Me.btnPlunger.Name = "btnPlunger"
        Me.btnPlunger.Size = New System.Drawing.Size(141, 38)
        Me.btnPlunger.TabIndex = 86
        Me.btnPlunger.TabStop = False
        Me.btnPlunger.Text = "TEST PLUNGER"
        Me.btnPlunger.UseVisualStyleBackColor = False
        '
        'tsTestRun
        '
        Me.tsTestRun.Location = New System.Drawing.Point(547, 533)
        Me.tsTestRun.Name = "tsTestRun"
        Me.tsTestRun.OffFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsTestRun.OnFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsTestRun.Size = New System.Drawing.Size(50, 19)
        Me.tsTestRun.TabIndex = 90
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(445, 507)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(76, 18)
        Me.Label21.TabIndex = 89
        Me.Label21.Text = "Test Run"
        '
        'txtTestRunQty
        '
        Me.txtTestRunQty.Enabled = False
        Me.txtTestRunQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTestRunQty.Location = New System.Drawing.Point(441, 528)
        Me.txtTestRunQty.Name = "txtTestRunQty"
        Me.txtTestRunQty.Size = New System.Drawing.Size(100, 29)
        Me.txtTestRunQty.TabIndex = 91
        Me.txtTestRunQty.Text = "1"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(924, 384)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(62, 24)
        Me.Label11.TabIndex = 100
        Me.Label11.Text = "Times"
        '
        'txtSawOilerQty
        '
        Me.txtSawOilerQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSawOilerQty.Location = New System.Drawing.Point(818, 381)
        Me.txtSawOilerQty.Name = "txtSawOilerQty"
        Me.txtSawOilerQty.Size = New System.Drawing.Size(100, 29)
        Me.txtSawOilerQty.TabIndex = 99
        Me.txtSawOilerQty.Text = "1"
        '
        'btnSawOiler
        '
        Me.btnSawOiler.BackColor = System.Drawing.Color.DimGray
        Me.btnSawOiler.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSawOiler.ForeColor = System.Drawing.Color.White
        Me.btnSawOiler.Location = New System.Drawing.Point(671, 378)
        Me.btnSawOiler.Name = "btnSawOiler"
        Me.btnSawOiler.Size = New System.Drawing.Size(141, 38)
        Me.btnSawOiler.TabIndex = 98
        Me.btnSawOiler.TabStop = False
        Me.btnSawOiler.Text = "TEST SAW OILER"
        Me.btnSawOiler.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(924, 342)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(62, 24)
        Me.Label10.TabIndex = 97
        Me.Label10.Text = "Times"
        '
        'txtFabOilerQty
        '
        Me.txtFabOilerQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFabOilerQty.Location = New System.Drawing.Point(818, 339)
        Me.txtFabOilerQty.Name = "txtFabOilerQty"
        Me.txtFabOilerQty.Size = New System.Drawing.Size(100, 29)
        Me.txtFabOilerQty.TabIndex = 96
        Me.txtFabOilerQty.Text = "1"
        '
        'btnFabOilers
        '
        Me.btnFabOilers.BackColor = System.Drawing.Color.DimGray
        Me.btnFabOilers.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFabOilers.ForeColor = System.Drawing.Color.White
        Me.btnFabOilers.Location = New System.Drawing.Point(671, 334)
        Me.btnFabOilers.Name = "btnFabOilers"
        Me.btnFabOilers.Size = New System.Drawing.Size(141, 38)
        Me.btnFabOilers.TabIndex = 95
        Me.btnFabOilers.TabStop = False
        Me.btnFabOilers.Text = "TEST FAB OILERS"
        Me.btnFabOilers.UseVisualStyleBackColor = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(924, 161)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(62, 24)
        Me.Label12.TabIndex = 103
        Me.Label12.Text = "Times"
        '
        'txtTopOilerQty
        '
        Me.txtTopOilerQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTopOilerQty.Location = New System.Drawing.Point(818, 163)
        Me.txtTopOilerQty.Name = "txtTopOilerQty"
        Me.txtTopOilerQty.Size = New System.Drawing.Size(100, 29)
        Me.txtTopOilerQty.TabIndex = 102
        Me.txtTopOilerQty.Text = "1"
        '
        'btnTopOiler
        '
        Me.btnTopOiler.BackColor = System.Drawing.Color.DimGray
        Me.btnTopOiler.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTopOiler.ForeColor = System.Drawing.Color.White
        Me.btnTopOiler.Location = New System.Drawing.Point(671, 158)
        Me.btnTopOiler.Name = "btnTopOiler"
        Me.btnTopOiler.Size = New System.Drawing.Size(141, 38)
        Me.btnTopOiler.TabIndex = 101
        Me.btnTopOiler.TabStop = False
        Me.btnTopOiler.Text = "TEST TOP OILER"
        Me.btnTopOiler.UseVisualStyleBackColor = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(924, 210)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(62, 24)
        Me.Label13.TabIndex = 106
        Me.Label13.Text = "Times"
        '
        'txtFrontOilerQty
        '
        Me.txtFrontOilerQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrontOilerQty.Location = New System.Drawing.Point(818, 207)
        Me.txtFrontOilerQty.Name = "txtFrontOilerQty"
        Me.txtFrontOilerQty.Size = New System.Drawing.Size(100, 29)
        Me.txtFrontOilerQty.TabIndex = 105
        Me.txtFrontOilerQty.Text = "1"
        '
        'btnFrontOiler
        '
        Me.btnFrontOiler.BackColor = System.Drawing.Color.DimGray
        Me.btnFrontOiler.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFrontOiler.ForeColor = System.Drawing.Color.White
        Me.btnFrontOiler.Location = New System.Drawing.Point(671, 202)
        Me.btnFrontOiler.Name = "btnFrontOiler"
        Me.btnFrontOiler.Size = New System.Drawing.Size(141, 38)
        Me.btnFrontOiler.TabIndex = 104
        Me.btnFrontOiler.TabStop = False
        Me.btnFrontOiler.Text = "TEST FRONT OILER"
        Me.btnFrontOiler.UseVisualStyleBackColor = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(924, 254)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(62, 24)
        Me.Label14.TabIndex = 109
        Me.Label14.Text = "Times"
        '
        'txtBottomOilerQty
        '
        Me.txtBottomOilerQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBottomOilerQty.Location = New System.Drawing.Point(818, 251)
        Me.txtBottomOilerQty.Name = "txtBottomOilerQty"
        Me.txtBottomOilerQty.Size = New System.Drawing.Size(100, 29)
        Me.txtBottomOilerQty.TabIndex = 108
        Me.txtBottomOilerQty.Text = "1"
        '
        'btnBottomOiler
        '
        Me.btnBottomOiler.BackColor = System.Drawing.Color.DimGray
        Me.btnBottomOiler.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBottomOiler.ForeColor = System.Drawing.Color.White
        Me.btnBottomOiler.Location = New System.Drawing.Point(671, 246)
        Me.btnBottomOiler.Name = "btnBottomOiler"
        Me.btnBottomOiler.Size = New System.Drawing.Size(141, 38)
        Me.btnBottomOiler.TabIndex = 107
        Me.btnBottomOiler.TabStop = False
        Me.btnBottomOiler.Text = "TEST BOT OILER"
        Me.btnBottomOiler.UseVisualStyleBackColor = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(924, 298)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(62, 24)
        Me.Label15.TabIndex = 112
        Me.Label15.Text = "Times"
        '
        'txtBackOilerQty
        '
        Me.txtBackOilerQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBackOilerQty.Location = New System.Drawing.Point(818, 295)
        Me.txtBackOilerQty.Name = "txtBackOilerQty"
        Me.txtBackOilerQty.Size = New System.Drawing.Size(100, 29)
        Me.txtBackOilerQty.TabIndex = 111
        Me.txtBackOilerQty.Text = "1"
        '
        'btnBackOiler
        '
        Me.btnBackOiler.BackColor = System.Drawing.Color.DimGray
        Me.btnBackOiler.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackOiler.ForeColor = System.Drawing.Color.White
        Me.btnBackOiler.Location = New System.Drawing.Point(671, 290)
        Me.btnBackOiler.Name = "btnBackOiler"
        Me.btnBackOiler.Size = New System.Drawing.Size(141, 38)
        Me.btnBackOiler.TabIndex = 110
        Me.btnBackOiler.TabStop = False
        Me.btnBackOiler.Text = "TEST BACK OILER"
        Me.btnBackOiler.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.GroupBox1.Controls.Add(Me.txtAngleAcc)
        Me.GroupBox1.Controls.Add(Me.btnAngleAcc)
        Me.GroupBox1.Controls.Add(Me.txtAngleVel)
        Me.GroupBox1.Controls.Add(Me.btnAngleVel)
        Me.GroupBox1.Controls.Add(Me.txtStrokeAcc)
        Me.GroupBox1.Controls.Add(Me.btnStrokeAcc)
        Me.GroupBox1.Controls.Add(Me.txtStrokeVel)
        Me.GroupBox1.Controls.Add(Me.btnStrokeVel)
        Me.GroupBox1.Controls.Add(Me.txtZAcc)
        Me.GroupBox1.Controls.Add(Me.btnZAcc)
        Me.GroupBox1.Controls.Add(Me.txtZVel)
        Me.GroupBox1.Controls.Add(Me.btnZVel)
        Me.GroupBox1.Controls.Add(Me.txtXYAcc)
        Me.GroupBox1.Controls.Add(Me.btnXYAcc)
        Me.GroupBox1.Controls.Add(Me.txtXYVel)
        Me.GroupBox1.Controls.Add(Me.btnXYVel)
        Me.GroupBox1.Controls.Add(Me.txtPusherAcc)
        Me.GroupBox1.Controls.Add(Me.btnPusherAcc)
        Me.GroupBox1.Controls.Add(Me.txtPusherVel)
        Me.GroupBox1.Controls.Add(Me.btnPusherVel)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(985, 100)
        Me.GroupBox1.TabIndex = 113
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Settings"
        '
        'txtAngleAcc
        '
        Me.txtAngleAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAngleAcc.Location = New System.Drawing.Point(826, 61)
        Me.txtAngleAcc.Name = "txtAngleAcc"
        Me.txtAngleAcc.Size = New System.Drawing.Size(62, 29)
        Me.txtAngleAcc.TabIndex = 83
        Me.txtAngleAcc.Text = "1"
        '
        'btnAngleAcc
        '
        Me.btnAngleAcc.BackColor = System.Drawing.Color.DimGray
        Me.btnAngleAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAngleAcc.ForeColor = System.Drawing.Color.White
        Me.btnAngleAcc.Location = New System.Drawing.Point(713, 58)
        Me.btnAngleAcc.Name = "btnAngleAcc"
        Me.btnAngleAcc.Size = New System.Drawing.Size(102, 38)
        Me.btnAngleAcc.TabIndex = 82
        Me.btnAngleAcc.TabStop = False
        Me.btnAngleAcc.Text = "ANGLE ACC"
        Me.btnAngleAcc.UseVisualStyleBackColor = False
        '
        'txtAngleVel
        '
        Me.txtAngleVel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAngleVel.Location = New System.Drawing.Point(826, 17)
        Me.txtAngleVel.Name = "txtAngleVel"
        Me.txtAngleVel.Size = New System.Drawing.Size(62, 29)
        Me.txtAngleVel.TabIndex = 81
        Me.txtAngleVel.Text = "1"
        '
        'btnAngleVel
        '
        Me.btnAngleVel.BackColor = System.Drawing.Color.DimGray
        Me.btnAngleVel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAngleVel.ForeColor = System.Drawing.Color.White
        Me.btnAngleVel.Location = New System.Drawing.Point(713, 14)
        Me.btnAngleVel.Name = "btnAngleVel"
        Me.btnAngleVel.Size = New System.Drawing.Size(102, 38)
        Me.btnAngleVel.TabIndex = 80
        Me.btnAngleVel.TabStop = False
        Me.btnAngleVel.Text = "ANGLE VEL"
        Me.btnAngleVel.UseVisualStyleBackColor = False
        '
        'txtStrokeAcc
        '
        Me.txtStrokeAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStrokeAcc.Location = New System.Drawing.Point(646, 61)
        Me.txtStrokeAcc.Name = "txtStrokeAcc"
        Me.txtStrokeAcc.Size = New System.Drawing.Size(52, 29)
        Me.txtStrokeAcc.TabIndex = 79
        Me.txtStrokeAcc.Text = "1"
        '
        'btnStrokeAcc
        '
        Me.btnStrokeAcc.BackColor = System.Drawing.Color.DimGray
        Me.btnStrokeAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStrokeAcc.ForeColor = System.Drawing.Color.White
        Me.btnStrokeAcc.Location = New System.Drawing.Point(538, 58)
        Me.btnStrokeAcc.Name = "btnStrokeAcc"
        Me.btnStrokeAcc.Size = New System.Drawing.Size(102, 38)
        Me.btnStrokeAcc.TabIndex = 78
        Me.btnStrokeAcc.TabStop = False
        Me.btnStrokeAcc.Text = "STROKE ACC"
        Me.btnStrokeAcc.UseVisualStyleBackColor = False
        '
        'txtStrokeVel
        '
        Me.txtStrokeVel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStrokeVel.Location = New System.Drawing.Point(646, 17)
        Me.txtStrokeVel.Name = "txtStrokeVel"
        Me.txtStrokeVel.Size = New System.Drawing.Size(52, 29)
        Me.txtStrokeVel.TabIndex = 77
        Me.txtStrokeVel.Text = "1"
        '
        'btnStrokeVel
        '
        Me.btnStrokeVel.BackColor = System.Drawing.Color.DimGray
        Me.btnStrokeVel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStrokeVel.ForeColor = System.Drawing.Color.White
        Me.btnStrokeVel.Location = New System.Drawing.Point(538, 14)
        Me.btnStrokeVel.Name = "btnStrokeVel"
        Me.btnStrokeVel.Size = New System.Drawing.Size(102, 38)
        Me.btnStrokeVel.TabIndex = 76
        Me.btnStrokeVel.TabStop = False
        Me.btnStrokeVel.Text = "STROKE VEL"
        Me.btnStrokeVel.UseVisualStyleBackColor = False
        '
        'txtZAcc
        '
        Me.txtZAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZAcc.Location = New System.Drawing.Point(477, 61)
        Me.txtZAcc.Name = "txtZAcc"
        Me.txtZAcc.Size = New System.Drawing.Size(52, 29)
        Me.txtZAcc.TabIndex = 75
        Me.txtZAcc.Text = "1"
        '
        'btnZAcc
        '
        Me.btnZAcc.BackColor = System.Drawing.Color.DimGray
        Me.btnZAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnZAcc.ForeColor = System.Drawing.Color.White
        Me.btnZAcc.Location = New System.Drawing.Point(370, 58)
        Me.btnZAcc.Name = "btnZAcc"
        Me.btnZAcc.Size = New System.Drawing.Size(101, 38)
        Me.btnZAcc.TabIndex = 74
        Me.btnZAcc.TabStop = False
        Me.btnZAcc.Text = "Z ACC"
        Me.btnZAcc.UseVisualStyleBackColor = False
        '
        'txtZVel
        '
        Me.txtZVel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZVel.Location = New System.Drawing.Point(477, 17)
        Me.txtZVel.Name = "txtZVel"
        Me.txtZVel.Size = New System.Drawing.Size(52, 29)
        Me.txtZVel.TabIndex = 73
        Me.txtZVel.Text = "1"
        '
        'btnZVel
        '
        Me.btnZVel.BackColor = System.Drawing.Color.DimGray
        Me.btnZVel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnZVel.ForeColor = System.Drawing.Color.White
        Me.btnZVel.Location = New System.Drawing.Point(370, 14)
        Me.btnZVel.Name = "btnZVel"
        Me.btnZVel.Size = New System.Drawing.Size(101, 38)
        Me.btnZVel.TabIndex = 72
        Me.btnZVel.TabStop = False
        Me.btnZVel.Text = "Z VEL"
        Me.btnZVel.UseVisualStyleBackColor = False
        '
        'txtXYAcc
        '
        Me.txtXYAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtXYAcc.Location = New System.Drawing.Point(312, 61)
        Me.txtXYAcc.Name = "txtXYAcc"
        Me.txtXYAcc.Size = New System.Drawing.Size(52, 29)
        Me.txtXYAcc.TabIndex = 71
        Me.txtXYAcc.Text = "1"
        '
        'btnXYAcc
        '
        Me.btnXYAcc.BackColor = System.Drawing.Color.DimGray
        Me.btnXYAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXYAcc.ForeColor = System.Drawing.Color.White
        Me.btnXYAcc.Location = New System.Drawing.Point(181, 58)
        Me.btnXYAcc.Name = "btnXYAcc"
        Me.btnXYAcc.Size = New System.Drawing.Size(125, 38)
        Me.btnXYAcc.TabIndex = 70
        Me.btnXYAcc.TabStop = False
        Me.btnXYAcc.Text = "X AND Y ACC"
        Me.btnXYAcc.UseVisualStyleBackColor = False
        '
        'txtXYVel
        '
        Me.txtXYVel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtXYVel.Location = New System.Drawing.Point(312, 17)
        Me.txtXYVel.Name = "txtXYVel"
        Me.txtXYVel.Size = New System.Drawing.Size(52, 29)
        Me.txtXYVel.TabIndex = 69
        Me.txtXYVel.Text = "1"
        '
        'btnXYVel
        '
        Me.btnXYVel.BackColor = System.Drawing.Color.DimGray
        Me.btnXYVel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXYVel.ForeColor = System.Drawing.Color.White
        Me.btnXYVel.Location = New System.Drawing.Point(181, 14)
        Me.btnXYVel.Name = "btnXYVel"
        Me.btnXYVel.Size = New System.Drawing.Size(125, 38)
        Me.btnXYVel.TabIndex = 68
        Me.btnXYVel.TabStop = False
        Me.btnXYVel.Text = "X AND Y VEL"
        Me.btnXYVel.UseVisualStyleBackColor = False
        '
        'txtPusherAcc
        '
        Me.txtPusherAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPusherAcc.Location = New System.Drawing.Point(123, 61)
        Me.txtPusherAcc.Name = "txtPusherAcc"
        Me.txtPusherAcc.Size = New System.Drawing.Size(52, 29)
        Me.txtPusherAcc.TabIndex = 67
        Me.txtPusherAcc.Text = "1"
        '
        'btnPusherAcc
        '
        Me.btnPusherAcc.BackColor = System.Drawing.Color.DimGray
        Me.btnPusherAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPusherAcc.ForeColor = System.Drawing.Color.White
        Me.btnPusherAcc.Location = New System.Drawing.Point(9, 58)
        Me.btnPusherAcc.Name = "btnPusherAcc"
        Me.btnPusherAcc.Size = New System.Drawing.Size(108, 38)
        Me.btnPusherAcc.TabIndex = 66
        Me.btnPusherAcc.TabStop = False
        Me.btnPusherAcc.Text = "PUSHER ACC"
        Me.btnPusherAcc.UseVisualStyleBackColor = False
        '
        'txtPusherVel
        '
        Me.txtPusherVel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPusherVel.Location = New System.Drawing.Point(123, 17)
        Me.txtPusherVel.Name = "txtPusherVel"
        Me.txtPusherVel.Size = New System.Drawing.Size(52, 29)
        Me.txtPusherVel.TabIndex = 65
        Me.txtPusherVel.Text = "1"
        '
        'btnPusherVel
        '
        Me.btnPusherVel.BackColor = System.Drawing.Color.DimGray
        Me.btnPusherVel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPusherVel.ForeColor = System.Drawing.Color.White
        Me.btnPusherVel.Location = New System.Drawing.Point(9, 14)
        Me.btnPusherVel.Name = "btnPusherVel"
        Me.btnPusherVel.Size = New System.Drawing.Size(108, 38)
        Me.btnPusherVel.TabIndex = 64
        Me.btnPusherVel.TabStop = False
        Me.btnPusherVel.Text = "PUSHER VEL"
        Me.btnPusherVel.UseVisualStyleBackColor = False
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel5.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TableLayoutPanel5.ColumnCount = 12
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333555!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333555!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333555!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333555!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333555!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333555!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333555!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333555!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.333555!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.332723!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.332723!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.33257!))
        Me.TableLayoutPanel5.Controls.Add(Me.lblBackRPM, 11, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.btnBackDrill, 9, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.txtBackDrill, 10, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.btnTopDrill, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.btnFrontDrill, 3, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.btnBottomDrill, 6, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.txtTopDrill, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.lblTopRPM, 2, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.lblFrontRPM, 5, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.txtFrontDrill, 4, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.lblBottomRPM, 8, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.txtBottomDrill, 7, 0)
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(3, 572)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 1
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(985, 51)
        Me.TableLayoutPanel5.TabIndex = 116
        '
        'lblBackRPM
        '
        Me.lblBackRPM.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblBackRPM.AutoSize = True
        Me.lblBackRPM.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBackRPM.Location = New System.Drawing.Point(905, 16)
        Me.lblBackRPM.Name = "lblBackRPM"
        Me.lblBackRPM.Size = New System.Drawing.Size(18, 18)
        Me.lblBackRPM.TabIndex = 117
        Me.lblBackRPM.Text = "0"
        '
        'btnBackDrill
        '
        Me.btnBackDrill.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBackDrill.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnBackDrill.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnBackDrill.FlatAppearance.BorderSize = 4
        Me.btnBackDrill.Font = New System.Drawing.Font("Arial Rounded MT Bold", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackDrill.ForeColor = System.Drawing.Color.White
        Me.btnBackDrill.Location = New System.Drawing.Point(742, 3)
        Me.btnBackDrill.Name = "btnBackDrill"
        Me.btnBackDrill.Size = New System.Drawing.Size(73, 45)
        Me.btnBackDrill.TabIndex = 115
        Me.btnBackDrill.TabStop = False
        Me.btnBackDrill.Text = "BACK"
        Me.btnBackDrill.UseVisualStyleBackColor = False
        '
        'txtBackDrill
        '
        Me.txtBackDrill.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtBackDrill.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBackDrill.Location = New System.Drawing.Point(823, 12)
        Me.txtBackDrill.Name = "txtBackDrill"
        Me.txtBackDrill.Size = New System.Drawing.Size(73, 26)
        Me.txtBackDrill.TabIndex = 116
        Me.txtBackDrill.Text = "0"
        Me.txtBackDrill.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnTopDrill
        '
        Me.btnTopDrill.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnTopDrill.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnTopDrill.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnTopDrill.FlatAppearance.BorderSize = 4
        Me.btnTopDrill.Font = New System.Drawing.Font("Arial Rounded MT Bold", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTopDrill.ForeColor = System.Drawing.Color.White
        Me.btnTopDrill.Location = New System.Drawing.Point(3, 3)
        Me.btnTopDrill.Name = "btnTopDrill"
        Me.btnTopDrill.Size = New System.Drawing.Size(76, 45)
        Me.btnTopDrill.TabIndex = 51
        Me.btnTopDrill.TabStop = False
        Me.btnTopDrill.Text = "TOP"
        Me.btnTopDrill.UseVisualStyleBackColor = False
        '
        'btnFrontDrill
        '
        Me.btnFrontDrill.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFrontDrill.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnFrontDrill.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnFrontDrill.FlatAppearance.BorderSize = 4
        Me.btnFrontDrill.Font = New System.Drawing.Font("Arial Rounded MT Bold", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFrontDrill.ForeColor = System.Drawing.Color.White
        Me.btnFrontDrill.Location = New System.Drawing.Point(249, 3)
        Me.btnFrontDrill.Name = "btnFrontDrill"
        Me.btnFrontDrill.Size = New System.Drawing.Size(76, 45)
        Me.btnFrontDrill.TabIndex = 47
        Me.btnFrontDrill.TabStop = False
        Me.btnFrontDrill.Text = "FRONT"
        Me.btnFrontDrill.UseVisualStyleBackColor = False
        '
        'btnBottomDrill
        '
        Me.btnBottomDrill.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBottomDrill.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnBottomDrill.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnBottomDrill.FlatAppearance.BorderSize = 4
        Me.btnBottomDrill.Font = New System.Drawing.Font("Arial Rounded MT Bold", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBottomDrill.ForeColor = System.Drawing.Color.White
        Me.btnBottomDrill.Location = New System.Drawing.Point(495, 3)
        Me.btnBottomDrill.Name = "btnBottomDrill"
        Me.btnBottomDrill.Size = New System.Drawing.Size(76, 45)
        Me.btnBottomDrill.TabIndex = 43
        Me.btnBottomDrill.TabStop = False
        Me.btnBottomDrill.Text = "BOTTOM"
        Me.btnBottomDrill.UseVisualStyleBackColor = False
        '
        'txtTopDrill
        '
        Me.txtTopDrill.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtTopDrill.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTopDrill.Location = New System.Drawing.Point(85, 12)
        Me.txtTopDrill.Name = "txtTopDrill"
        Me.txtTopDrill.Size = New System.Drawing.Size(76, 26)
        Me.txtTopDrill.TabIndex = 53
        Me.txtTopDrill.Text = "0"
        Me.txtTopDrill.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblTopRPM
        '
        Me.lblTopRPM.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblTopRPM.AutoSize = True
        Me.lblTopRPM.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTopRPM.Location = New System.Drawing.Point(167, 16)
        Me.lblTopRPM.Name = "lblTopRPM"
        Me.lblTopRPM.Size = New System.Drawing.Size(18, 18)
        Me.lblTopRPM.TabIndex = 56
        Me.lblTopRPM.Text = "0"
        '
        'lblFrontRPM
        '
        Me.lblFrontRPM.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblFrontRPM.AutoSize = True
        Me.lblFrontRPM.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrontRPM.Location = New System.Drawing.Point(413, 16)
        Me.lblFrontRPM.Name = "lblFrontRPM"
        Me.lblFrontRPM.Size = New System.Drawing.Size(18, 18)
        Me.lblFrontRPM.TabIndex = 57
        Me.lblFrontRPM.Text = "0"
        '
        'txtFrontDrill
        '
        Me.txtFrontDrill.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtFrontDrill.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrontDrill.Location = New System.Drawing.Point(331, 12)
        Me.txtFrontDrill.Name = "txtFrontDrill"
        Me.txtFrontDrill.Size = New System.Drawing.Size(76, 26)
        Me.txtFrontDrill.TabIndex = 54
        Me.txtFrontDrill.Text = "0"
        Me.txtFrontDrill.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblBottomRPM
        '
        Me.lblBottomRPM.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblBottomRPM.AutoSize = True
        Me.lblBottomRPM.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBottomRPM.Location = New System.Drawing.Point(659, 16)
        Me.lblBottomRPM.Name = "lblBottomRPM"
        Me.lblBottomRPM.Size = New System.Drawing.Size(18, 18)
        Me.lblBottomRPM.TabIndex = 58
        Me.lblBottomRPM.Text = "0"
        '
        'txtBottomDrill
        '
        Me.txtBottomDrill.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtBottomDrill.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBottomDrill.Location = New System.Drawing.Point(577, 12)
        Me.txtBottomDrill.Name = "txtBottomDrill"
        Me.txtBottomDrill.Size = New System.Drawing.Size(76, 26)
        Me.txtBottomDrill.TabIndex = 55
        Me.txtBottomDrill.Text = "0"
        Me.txtBottomDrill.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(924, 439)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(62, 24)
        Me.Label16.TabIndex = 119
        Me.Label16.Text = "Times"
        '
        'txtConveyorQty
        '
        Me.txtConveyorQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtConveyorQty.Location = New System.Drawing.Point(818, 436)
        Me.txtConveyorQty.Name = "txtConveyorQty"
        Me.txtConveyorQty.Size = New System.Drawing.Size(100, 29)
        Me.txtConveyorQty.TabIndex = 118
        Me.txtConveyorQty.Text = "1"
        '
        'btnTestConveyor
        '
        Me.btnTestConveyor.BackColor = System.Drawing.Color.DimGray
        Me.btnTestConveyor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestConveyor.ForeColor = System.Drawing.Color.White
        Me.btnTestConveyor.Location = New System.Drawing.Point(671, 431)
        Me.btnTestConveyor.Name = "btnTestConveyor"
        Me.btnTestConveyor.Size = New System.Drawing.Size(141, 38)
        Me.btnTestConveyor.TabIndex = 117
        Me.btnTestConveyor.TabStop = False
        Me.btnTestConveyor.Text = "TEST CONVEYOR LIFT"
        Me.btnTestConveyor.UseVisualStyleBackColor = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(924, 536)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(62, 24)
        Me.Label17.TabIndex = 125
        Me.Label17.Text = "Times"
        '
        'txtVClampQty
        '
        Me.txtVClampQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVClampQty.Location = New System.Drawing.Point(818, 531)
        Me.txtVClampQty.Name = "txtVClampQty"
        Me.txtVClampQty.Size = New System.Drawing.Size(100, 29)
        Me.txtVClampQty.TabIndex = 124
        Me.txtVClampQty.Text = "1"
        '
        'btnTestVClamps
        '
        Me.btnTestVClamps.BackColor = System.Drawing.Color.DimGray
        Me.btnTestVClamps.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestVClamps.ForeColor = System.Drawing.Color.White
        Me.btnTestVClamps.Location = New System.Drawing.Point(671, 528)
        Me.btnTestVClamps.Name = "btnTestVClamps"
        Me.btnTestVClamps.Size = New System.Drawing.Size(141, 38)
        Me.btnTestVClamps.TabIndex = 123
        Me.btnTestVClamps.TabStop = False
        Me.btnTestVClamps.Text = "TEST V CLAMPS"
        Me.btnTestVClamps.UseVisualStyleBackColor = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(924, 492)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(62, 24)
        Me.Label18.TabIndex = 122
        Me.Label18.Text = "Times"
        '
        'txtHClampsQty
        '
        Me.txtHClampsQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHClampsQty.Location = New System.Drawing.Point(818, 487)
        Me.txtHClampsQty.Name = "txtHClampsQty"
        Me.txtHClampsQty.Size = New System.Drawing.Size(100, 29)
        Me.txtHClampsQty.TabIndex = 121
        Me.txtHClampsQty.Text = "1"
        '
        'btnTestHClamps
        '
        Me.btnTestHClamps.BackColor = System.Drawing.Color.DimGray
        Me.btnTestHClamps.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestHClamps.ForeColor = System.Drawing.Color.White
        Me.btnTestHClamps.Location = New System.Drawing.Point(671, 484)
        Me.btnTestHClamps.Name = "btnTestHClamps"
        Me.btnTestHClamps.Size = New System.Drawing.Size(141, 38)
        Me.btnTestHClamps.TabIndex = 120
        Me.btnTestHClamps.TabStop = False
        Me.btnTestHClamps.Text = "TEST H CLAMPS"
        Me.btnTestHClamps.UseVisualStyleBackColor = False
        '
        'frmTesting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(990, 625)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.txtVClampQty)
        Me.Controls.Add(Me.btnTestVClamps)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.txtHClampsQty)
        Me.Controls.Add(Me.btnTestHClamps)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.txtConveyorQty)
        Me.Controls.Add(Me.btnTestConveyor)
        Me.Controls.Add(Me.TableLayoutPanel5)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.txtBackOilerQty)
        Me.Controls.Add(Me.btnBackOiler)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.txtBottomOilerQty)
        Me.Controls.Add(Me.btnBottomOiler)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtFrontOilerQty)
        Me.Controls.Add(Me.btnFrontOiler)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtTopOilerQty)
        Me.Controls.Add(Me.btnTopOiler)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtSawOilerQty)
        Me.Controls.Add(Me.btnSawOiler)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtFabOilerQty)
        Me.Controls.Add(Me.btnFabOilers)
        Me.Controls.Add(Me.txtTestRunQty)
        Me.Controls.Add(Me.tsTestRun)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtPlungerQty)
        Me.Controls.Add(Me.btnPlunger)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtDrillsQty)
        Me.Controls.Add(Me.btnTestAllDrills)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtBackQty)
        Me.Controls.Add(Me.btnTestBack)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtBottomQty)
        Me.Controls.Add(Me.btnTestBottom)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtFrontQty)
        Me.Controls.Add(Me.btnTestFront)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtAngleQty)
        Me.Controls.Add(Me.btnTestAngle)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtTopQty)
        Me.Controls.Add(Me.btnTestTop)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtStrokeQty)
        Me.Controls.Add(Me.btnTestStroke)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtPusherQty)
        Me.Controls.Add(Me.btnTestPusher)
        Me.Controls.Add(Me.btnHomeDrills)
        Me.Controls.Add(Me.btnHomeSaw)
        Me.Controls.Add(Me.btnHomePusher)
        Me.Name = "frmTesting"
        Me.Text = "frmTestingScreen"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
