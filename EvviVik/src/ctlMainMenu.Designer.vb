<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlMainMenu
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
        Me.components = New System.ComponentModel.Container()
        Me.SSPanel4 = New System.Windows.Forms.Panel()
        Me.txtCalibrationValue = New System.Windows.Forms.TextBox()
        Me.btnCalibrationValue = New System.Windows.Forms.Button()
        Me.btnAutoUpdate = New System.Windows.Forms.Button()
        Me.btnCheckForUpdate = New System.Windows.Forms.Button()
        Me.btnReadMe = New System.Windows.Forms.Button()
        Me.btnDownload = New System.Windows.Forms.Button()
        Me.btnVersionNotes = New System.Windows.Forms.Button()
        Me.lblUpdate = New System.Windows.Forms.Label()
        Me.fgRawData = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.btnLogOff = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.btnHomeAxis = New System.Windows.Forms.Button()
        Me.btnMachineSetup = New System.Windows.Forms.Button()
        Me.btnManualCutting = New System.Windows.Forms.Button()
        Me.btnDatabases = New System.Windows.Forms.Button()
        Me.btnFabJob = New System.Windows.Forms.Button()
        Me.btnSystemSettings = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tmrDownload = New System.Windows.Forms.Timer(Me.components)
        Me.SSPanel4.SuspendLayout()
        CType(Me.fgRawData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SSPanel4
        '
        Me.SSPanel4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.SSPanel4.BackColor = System.Drawing.Color.Silver
        Me.SSPanel4.Controls.Add(Me.txtCalibrationValue)
        Me.SSPanel4.Controls.Add(Me.btnCalibrationValue)
        Me.SSPanel4.Controls.Add(Me.btnAutoUpdate)
        Me.SSPanel4.Controls.Add(Me.btnCheckForUpdate)
        Me.SSPanel4.Controls.Add(Me.btnReadMe)
        Me.SSPanel4.Controls.Add(Me.btnDownload)
        Me.SSPanel4.Controls.Add(Me.btnVersionNotes)
        Me.SSPanel4.Controls.Add(Me.lblUpdate)
        Me.SSPanel4.Controls.Add(Me.fgRawData)
        Me.SSPanel4.Controls.Add(Me.btnLogOff)
        Me.SSPanel4.Controls.Add(Me.PictureBox1)
        Me.SSPanel4.Controls.Add(Me.btnExit)
        Me.SSPanel4.Controls.Add(Me.btnHomeAxis)
        Me.SSPanel4.Controls.Add(Me.btnMachineSetup)
        Me.SSPanel4.Controls.Add(Me.btnManualCutting)
        Me.SSPanel4.Controls.Add(Me.btnDatabases)
        Me.SSPanel4.Controls.Add(Me.btnFabJob)
        Me.SSPanel4.Controls.Add(Me.btnSystemSettings)
        Me.SSPanel4.Location = New System.Drawing.Point(-1, -1)
        Me.SSPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.SSPanel4.Name = "SSPanel4"
        Me.SSPanel4.Size = New System.Drawing.Size(1024, 767)
        Me.SSPanel4.TabIndex = 58
        '
        'txtCalibrationValue
        '
        Me.txtCalibrationValue.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtCalibrationValue.Enabled = False
        Me.txtCalibrationValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCalibrationValue.Location = New System.Drawing.Point(217, 593)
        Me.txtCalibrationValue.Name = "txtCalibrationValue"
        Me.txtCalibrationValue.Size = New System.Drawing.Size(76, 29)
        Me.txtCalibrationValue.TabIndex = 77
        Me.txtCalibrationValue.Text = "0"
        Me.txtCalibrationValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnCalibrationValue
        '
        Me.btnCalibrationValue.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCalibrationValue.BackColor = System.Drawing.Color.DimGray
        Me.btnCalibrationValue.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnCalibrationValue.FlatAppearance.BorderSize = 4
        Me.btnCalibrationValue.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCalibrationValue.ForeColor = System.Drawing.Color.White
        Me.btnCalibrationValue.Location = New System.Drawing.Point(44, 581)
        Me.btnCalibrationValue.Name = "btnCalibrationValue"
        Me.btnCalibrationValue.Size = New System.Drawing.Size(164, 53)
        Me.btnCalibrationValue.TabIndex = 78
        Me.btnCalibrationValue.TabStop = False
        Me.btnCalibrationValue.Text = "CALIBRATION VALUE"
        Me.btnCalibrationValue.UseVisualStyleBackColor = False
        '
        'btnAutoUpdate
        '
        Me.btnAutoUpdate.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAutoUpdate.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnAutoUpdate.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnAutoUpdate.FlatAppearance.BorderSize = 4
        Me.btnAutoUpdate.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAutoUpdate.ForeColor = System.Drawing.Color.White
        Me.btnAutoUpdate.Location = New System.Drawing.Point(707, 55)
        Me.btnAutoUpdate.Name = "btnAutoUpdate"
        Me.btnAutoUpdate.Size = New System.Drawing.Size(164, 29)
        Me.btnAutoUpdate.TabIndex = 40
        Me.btnAutoUpdate.Text = "Automatic Update"
        Me.btnAutoUpdate.UseVisualStyleBackColor = False
        Me.btnAutoUpdate.Visible = False
        '
        'btnCheckForUpdate
        '
        Me.btnCheckForUpdate.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCheckForUpdate.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnCheckForUpdate.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnCheckForUpdate.FlatAppearance.BorderSize = 4
        Me.btnCheckForUpdate.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCheckForUpdate.ForeColor = System.Drawing.Color.White
        Me.btnCheckForUpdate.Location = New System.Drawing.Point(3, 35)
        Me.btnCheckForUpdate.Name = "btnCheckForUpdate"
        Me.btnCheckForUpdate.Size = New System.Drawing.Size(164, 29)
        Me.btnCheckForUpdate.TabIndex = 39
        Me.btnCheckForUpdate.Text = "Check For Update"
        Me.btnCheckForUpdate.UseVisualStyleBackColor = False
        Me.btnCheckForUpdate.Visible = False
        '
        'btnReadMe
        '
        Me.btnReadMe.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnReadMe.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnReadMe.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnReadMe.FlatAppearance.BorderSize = 4
        Me.btnReadMe.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReadMe.ForeColor = System.Drawing.Color.White
        Me.btnReadMe.Location = New System.Drawing.Point(707, 78)
        Me.btnReadMe.Name = "btnReadMe"
        Me.btnReadMe.Size = New System.Drawing.Size(164, 29)
        Me.btnReadMe.TabIndex = 38
        Me.btnReadMe.Text = "Steps To Update"
        Me.btnReadMe.UseVisualStyleBackColor = False
        Me.btnReadMe.Visible = False
        '
        'btnDownload
        '
        Me.btnDownload.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnDownload.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnDownload.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnDownload.FlatAppearance.BorderSize = 4
        Me.btnDownload.Font = New System.Drawing.Font("Arial Rounded MT Bold", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDownload.ForeColor = System.Drawing.Color.White
        Me.btnDownload.Location = New System.Drawing.Point(519, 55)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(164, 29)
        Me.btnDownload.TabIndex = 37
        Me.btnDownload.Text = "Download"
        Me.btnDownload.UseVisualStyleBackColor = False
        Me.btnDownload.Visible = False
        '
        'btnVersionNotes
        '
        Me.btnVersionNotes.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnVersionNotes.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnVersionNotes.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnVersionNotes.FlatAppearance.BorderSize = 4
        Me.btnVersionNotes.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVersionNotes.ForeColor = System.Drawing.Color.White
        Me.btnVersionNotes.Location = New System.Drawing.Point(877, 34)
        Me.btnVersionNotes.Name = "btnVersionNotes"
        Me.btnVersionNotes.Size = New System.Drawing.Size(133, 50)
        Me.btnVersionNotes.TabIndex = 34
        Me.btnVersionNotes.Text = "VERSION NOTES"
        Me.btnVersionNotes.UseVisualStyleBackColor = False
        Me.btnVersionNotes.Visible = False
        '
        'lblUpdate
        '
        Me.lblUpdate.AutoSize = True
        Me.lblUpdate.BackColor = System.Drawing.Color.Silver
        Me.lblUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUpdate.ForeColor = System.Drawing.SystemColors.InfoText
        Me.lblUpdate.Location = New System.Drawing.Point(515, 35)
        Me.lblUpdate.Name = "lblUpdate"
        Me.lblUpdate.Size = New System.Drawing.Size(356, 20)
        Me.lblUpdate.TabIndex = 33
        Me.lblUpdate.Text = "Recommended Update Available: Version 2.1.0.0"
        Me.lblUpdate.Visible = False
        '
        'fgRawData
        '
        Me.fgRawData.ColumnInfo = "10,1,0,0,0,95,Columns:"
        Me.fgRawData.Location = New System.Drawing.Point(18, 696)
        Me.fgRawData.Name = "fgRawData"
        Me.fgRawData.Rows.DefaultSize = 19
        Me.fgRawData.Size = New System.Drawing.Size(57, 42)
        Me.fgRawData.TabIndex = 32
        Me.fgRawData.Visible = False
        '
        'btnLogOff
        '
        Me.btnLogOff.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnLogOff.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnLogOff.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btnLogOff.FlatAppearance.BorderSize = 4
        Me.btnLogOff.Font = New System.Drawing.Font("Arial Rounded MT Bold", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLogOff.ForeColor = System.Drawing.Color.White
        Me.btnLogOff.Location = New System.Drawing.Point(413, 696)
        Me.btnLogOff.Name = "btnLogOff"
        Me.btnLogOff.Size = New System.Drawing.Size(190, 58)
        Me.btnLogOff.TabIndex = 31
        Me.btnLogOff.Text = "LOG OFF"
        Me.btnLogOff.UseVisualStyleBackColor = False
        Me.btnLogOff.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.EvviVik.My.Resources.Resources.RF1100logo
        Me.PictureBox1.Location = New System.Drawing.Point(217, 113)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(582, 203)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 29
        Me.PictureBox1.TabStop = False
        '
        'btnExit
        '
        Me.btnExit.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnExit.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnExit.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.Location = New System.Drawing.Point(413, 526)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(190, 96)
        Me.btnExit.TabIndex = 28
        Me.btnExit.Text = "EXIT"
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'btnHomeAxis
        '
        Me.btnHomeAxis.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnHomeAxis.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnHomeAxis.Enabled = False
        Me.btnHomeAxis.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHomeAxis.ForeColor = System.Drawing.Color.White
        Me.btnHomeAxis.Location = New System.Drawing.Point(609, 424)
        Me.btnHomeAxis.Name = "btnHomeAxis"
        Me.btnHomeAxis.Size = New System.Drawing.Size(190, 96)
        Me.btnHomeAxis.TabIndex = 27
        Me.btnHomeAxis.UseVisualStyleBackColor = False
        '
        'btnMachineSetup
        '
        Me.btnMachineSetup.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnMachineSetup.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnMachineSetup.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMachineSetup.ForeColor = System.Drawing.Color.White
        Me.btnMachineSetup.Location = New System.Drawing.Point(413, 322)
        Me.btnMachineSetup.Name = "btnMachineSetup"
        Me.btnMachineSetup.Size = New System.Drawing.Size(190, 96)
        Me.btnMachineSetup.TabIndex = 26
        Me.btnMachineSetup.Text = "MACHINE SETUP"
        Me.btnMachineSetup.UseVisualStyleBackColor = False
        '
        'btnManualCutting
        '
        Me.btnManualCutting.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnManualCutting.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnManualCutting.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnManualCutting.ForeColor = System.Drawing.Color.White
        Me.btnManualCutting.Location = New System.Drawing.Point(217, 424)
        Me.btnManualCutting.Name = "btnManualCutting"
        Me.btnManualCutting.Size = New System.Drawing.Size(190, 96)
        Me.btnManualCutting.TabIndex = 24
        Me.btnManualCutting.Text = "MANUAL CUTTING"
        Me.btnManualCutting.UseVisualStyleBackColor = False
        '
        'btnDatabases
        '
        Me.btnDatabases.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnDatabases.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnDatabases.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDatabases.ForeColor = System.Drawing.Color.White
        Me.btnDatabases.Location = New System.Drawing.Point(609, 322)
        Me.btnDatabases.Name = "btnDatabases"
        Me.btnDatabases.Size = New System.Drawing.Size(190, 96)
        Me.btnDatabases.TabIndex = 22
        Me.btnDatabases.Text = "DATABASES"
        Me.btnDatabases.UseVisualStyleBackColor = False
        '
        'btnFabJob
        '
        Me.btnFabJob.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFabJob.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnFabJob.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFabJob.ForeColor = System.Drawing.Color.White
        Me.btnFabJob.Location = New System.Drawing.Point(217, 322)
        Me.btnFabJob.Name = "btnFabJob"
        Me.btnFabJob.Size = New System.Drawing.Size(190, 96)
        Me.btnFabJob.TabIndex = 23
        Me.btnFabJob.Text = "FAB JOB"
        Me.btnFabJob.UseVisualStyleBackColor = False
        '
        'btnSystemSettings
        '
        Me.btnSystemSettings.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSystemSettings.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnSystemSettings.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSystemSettings.ForeColor = System.Drawing.Color.White
        Me.btnSystemSettings.Location = New System.Drawing.Point(413, 424)
        Me.btnSystemSettings.Name = "btnSystemSettings"
        Me.btnSystemSettings.Size = New System.Drawing.Size(190, 96)
        Me.btnSystemSettings.TabIndex = 25
        Me.btnSystemSettings.Text = "SYSTEM SETTINGS"
        Me.btnSystemSettings.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Gray
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1022, 29)
        Me.Panel1.TabIndex = 59
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(1022, 29)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "MAIN MENU"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tmrDownload
        '
        '
        'ctlMainMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Silver
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.SSPanel4)
        Me.Name = "ctlMainMenu"
        Me.Size = New System.Drawing.Size(1022, 766)
        Me.SSPanel4.ResumeLayout(False)
        Me.SSPanel4.PerformLayout()
        CType(Me.fgRawData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SSPanel4 As Panel
    Friend WithEvents btnExit As Button
    Friend WithEvents btnHomeAxis As Button
    Friend WithEvents btnMachineSetup As Button
    Friend WithEvents btnManualCutting As Button
    Friend WithEvents btnDatabases As Button
    Friend WithEvents btnFabJob As Button
    Friend WithEvents btnSystemSettings As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents btnLogOff As Button
    Friend WithEvents fgRawData As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnVersionNotes As Button
    Friend WithEvents lblUpdate As Label
    Friend WithEvents btnDownload As Button
    Friend WithEvents tmrDownload As Timer
    Friend WithEvents btnReadMe As Button
    Friend WithEvents btnCheckForUpdate As Button
    Friend WithEvents btnAutoUpdate As Button
    Friend WithEvents txtCalibrationValue As TextBox
    Friend WithEvents btnCalibrationValue As Button
End Class
