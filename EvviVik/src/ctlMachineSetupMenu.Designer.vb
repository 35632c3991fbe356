<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlMachineSetupMenu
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
        Me.btnHomeAxis = New System.Windows.Forms.Button()
        Me.btnJogAxis = New System.Windows.Forms.Button()
        Me.btnIOTesting = New System.Windows.Forms.Button()
        Me.btnAxisParameters = New System.Windows.Forms.Button()
        Me.btnCalibration = New System.Windows.Forms.Button()
        Me.btnMachineTest = New System.Windows.Forms.Button()
        Me.btnChangeSawBlade = New System.Windows.Forms.Button()
        Me.btnSecurity = New System.Windows.Forms.Button()
        Me.btnFabTest = New System.Windows.Forms.Button()
        Me.btnBevelCut = New System.Windows.Forms.Button()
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
        Me.Label3.Text = "MACHINE SETUP"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Silver
        Me.Panel1.Controls.Add(Me.btnHomeAxis)
        Me.Panel1.Controls.Add(Me.btnJogAxis)
        Me.Panel1.Controls.Add(Me.btnIOTesting)
        Me.Panel1.Controls.Add(Me.btnAxisParameters)
        Me.Panel1.Controls.Add(Me.btnCalibration)
        Me.Panel1.Controls.Add(Me.btnMachineTest)
        Me.Panel1.Controls.Add(Me.btnChangeSawBlade)
        Me.Panel1.Controls.Add(Me.btnSecurity)
        Me.Panel1.Controls.Add(Me.btnFabTest)
        Me.Panel1.Controls.Add(Me.btnBevelCut)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 36)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1016, 667)
        Me.Panel1.TabIndex = 1
        '
        'btnHomeAxis
        '
        Me.btnHomeAxis.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnHomeAxis.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHomeAxis.ForeColor = System.Drawing.Color.White
        Me.btnHomeAxis.Location = New System.Drawing.Point(90, 90)
        Me.btnHomeAxis.Name = "btnHomeAxis"
        Me.btnHomeAxis.Size = New System.Drawing.Size(190, 96)
        Me.btnHomeAxis.TabIndex = 1
        Me.btnHomeAxis.Text = "HOME AXIS"
        Me.btnHomeAxis.UseVisualStyleBackColor = False
        '
        'btnJogAxis
        '
        Me.btnJogAxis.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnJogAxis.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnJogAxis.ForeColor = System.Drawing.Color.White
        Me.btnJogAxis.Location = New System.Drawing.Point(305, 90)
        Me.btnJogAxis.Name = "btnJogAxis"
        Me.btnJogAxis.Size = New System.Drawing.Size(190, 96)
        Me.btnJogAxis.TabIndex = 2
        Me.btnJogAxis.Text = "JOG AXIS"
        Me.btnJogAxis.UseVisualStyleBackColor = False
        '
        'btnIOTesting
        '
        Me.btnIOTesting.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnIOTesting.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnIOTesting.ForeColor = System.Drawing.Color.White
        Me.btnIOTesting.Location = New System.Drawing.Point(520, 90)
        Me.btnIOTesting.Name = "btnIOTesting"
        Me.btnIOTesting.Size = New System.Drawing.Size(190, 96)
        Me.btnIOTesting.TabIndex = 3
        Me.btnIOTesting.Text = "IO TESTING"
        Me.btnIOTesting.UseVisualStyleBackColor = False
        '
        'btnAxisParameters
        '
        Me.btnAxisParameters.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnAxisParameters.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAxisParameters.ForeColor = System.Drawing.Color.White
        Me.btnAxisParameters.Location = New System.Drawing.Point(735, 90)
        Me.btnAxisParameters.Name = "btnAxisParameters"
        Me.btnAxisParameters.Size = New System.Drawing.Size(190, 96)
        Me.btnAxisParameters.TabIndex = 4
        Me.btnAxisParameters.Text = "AXIS PARAMETERS"
        Me.btnAxisParameters.UseVisualStyleBackColor = False
        '
        'btnCalibration
        '
        Me.btnCalibration.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnCalibration.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCalibration.ForeColor = System.Drawing.Color.White
        Me.btnCalibration.Location = New System.Drawing.Point(90, 211)
        Me.btnCalibration.Name = "btnCalibration"
        Me.btnCalibration.Size = New System.Drawing.Size(190, 96)
        Me.btnCalibration.TabIndex = 5
        Me.btnCalibration.Text = "CALIBRATION"
        Me.btnCalibration.UseVisualStyleBackColor = False
        '
        'btnMachineTest
        '
        Me.btnMachineTest.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnMachineTest.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMachineTest.ForeColor = System.Drawing.Color.White
        Me.btnMachineTest.Location = New System.Drawing.Point(305, 211)
        Me.btnMachineTest.Name = "btnMachineTest"
        Me.btnMachineTest.Size = New System.Drawing.Size(190, 96)
        Me.btnMachineTest.TabIndex = 6
        Me.btnMachineTest.Text = "MACHINE TEST"
        Me.btnMachineTest.UseVisualStyleBackColor = False
        '
        'btnChangeSawBlade
        '
        Me.btnChangeSawBlade.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnChangeSawBlade.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChangeSawBlade.ForeColor = System.Drawing.Color.White
        Me.btnChangeSawBlade.Location = New System.Drawing.Point(520, 211)
        Me.btnChangeSawBlade.Name = "btnChangeSawBlade"
        Me.btnChangeSawBlade.Size = New System.Drawing.Size(190, 96)
        Me.btnChangeSawBlade.TabIndex = 7
        Me.btnChangeSawBlade.Text = "CHANGE SAW BLADE"
        Me.btnChangeSawBlade.UseVisualStyleBackColor = False
        '
        'btnSecurity
        '
        Me.btnSecurity.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnSecurity.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSecurity.ForeColor = System.Drawing.Color.White
        Me.btnSecurity.Location = New System.Drawing.Point(735, 211)
        Me.btnSecurity.Name = "btnSecurity"
        Me.btnSecurity.Size = New System.Drawing.Size(190, 96)
        Me.btnSecurity.TabIndex = 8
        Me.btnSecurity.Text = "SECURITY"
        Me.btnSecurity.UseVisualStyleBackColor = False
        '
        'btnFabTest
        '
        Me.btnFabTest.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnFabTest.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFabTest.ForeColor = System.Drawing.Color.White
        Me.btnFabTest.Location = New System.Drawing.Point(90, 332)
        Me.btnFabTest.Name = "btnFabTest"
        Me.btnFabTest.Size = New System.Drawing.Size(190, 96)
        Me.btnFabTest.TabIndex = 9
        Me.btnFabTest.Text = "FAB TEST"
        Me.btnFabTest.UseVisualStyleBackColor = False
        '
        'btnBevelCut
        '
        Me.btnBevelCut.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnBevelCut.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBevelCut.ForeColor = System.Drawing.Color.White
        Me.btnBevelCut.Location = New System.Drawing.Point(305, 332)
        Me.btnBevelCut.Name = "btnBevelCut"
        Me.btnBevelCut.Size = New System.Drawing.Size(190, 96)
        Me.btnBevelCut.TabIndex = 10
        Me.btnBevelCut.Text = "BEVEL CUT"
        Me.btnBevelCut.UseVisualStyleBackColor = False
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
        'ctlMachineSetupMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ctlMachineSetupMenu"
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
    Friend WithEvents btnHomeAxis As Button
    Friend WithEvents btnJogAxis As Button
    Friend WithEvents btnIOTesting As Button
    Friend WithEvents btnAxisParameters As Button
    Friend WithEvents btnCalibration As Button
    Friend WithEvents btnMachineTest As Button
    Friend WithEvents btnChangeSawBlade As Button
    Friend WithEvents btnSecurity As Button
    Friend WithEvents btnFabTest As Button
    Friend WithEvents btnBevelCut As Button
End Class
