<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmTesting
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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

    Friend WithEvents btnHomePusher As Button
    Friend WithEvents btnHomeDrills As Button
    Friend WithEvents btnHomeSaw As Button
    Friend WithEvents btnTestPusher As Button
    Friend WithEvents txtPusherQty As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txtStrokeQty As TextBox
    Friend WithEvents btnTestStroke As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents txtTopQty As TextBox
    Friend WithEvents btnTestTop As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents txtAngleQty As TextBox
    Friend WithEvents btnTestAngle As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents txtFrontQty As TextBox
    Friend WithEvents btnTestFront As Button
    Friend WithEvents Label6 As Label
    Friend WithEvents txtBottomQty As TextBox
    Friend WithEvents btnTestBottom As Button
    Friend WithEvents Label7 As Label
    Friend WithEvents txtBackQty As TextBox
    Friend WithEvents btnTestBack As Button
    Friend WithEvents Label8 As Label
    Friend WithEvents txtDrillsQty As TextBox
    Friend WithEvents btnTestAllDrills As Button
    Friend WithEvents Label9 As Label
    Friend WithEvents txtPlungerQty As TextBox
    Friend WithEvents btnPlunger As Button
    Friend WithEvents tsTestRun As JCS.ToggleSwitch
    Friend WithEvents Label21 As Label
    Friend WithEvents txtTestRunQty As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents txtSawOilerQty As TextBox
    Friend WithEvents btnSawOiler As Button
    Friend WithEvents Label10 As Label
    Friend WithEvents txtFabOilerQty As TextBox
    Friend WithEvents btnFabOilers As Button
    Friend WithEvents Label12 As Label
    Friend WithEvents txtTopOilerQty As TextBox
    Friend WithEvents btnTopOiler As Button
    Friend WithEvents Label13 As Label
    Friend WithEvents txtFrontOilerQty As TextBox
    Friend WithEvents btnFrontOiler As Button
    Friend WithEvents Label14 As Label
    Friend WithEvents txtBottomOilerQty As TextBox
    Friend WithEvents btnBottomOiler As Button
    Friend WithEvents Label15 As Label
    Friend WithEvents txtBackOilerQty As TextBox
    Friend WithEvents btnBackOiler As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents txtAngleAcc As TextBox
    Friend WithEvents btnAngleAcc As Button
    Friend WithEvents txtAngleVel As TextBox
    Friend WithEvents btnAngleVel As Button
    Friend WithEvents txtStrokeAcc As TextBox
    Friend WithEvents btnStrokeAcc As Button
    Friend WithEvents txtStrokeVel As TextBox
    Friend WithEvents btnStrokeVel As Button
    Friend WithEvents txtZAcc As TextBox
    Friend WithEvents btnZAcc As Button
    Friend WithEvents txtZVel As TextBox
    Friend WithEvents btnZVel As Button
    Friend WithEvents txtXYAcc As TextBox
    Friend WithEvents btnXYAcc As Button
    Friend WithEvents txtXYVel As TextBox
    Friend WithEvents btnXYVel As Button
    Friend WithEvents txtPusherAcc As TextBox
    Friend WithEvents btnPusherAcc As Button
    Friend WithEvents txtPusherVel As TextBox
    Friend WithEvents btnPusherVel As Button
    Friend WithEvents TableLayoutPanel5 As TableLayoutPanel
    Friend WithEvents lblBackRPM As Label
    Friend WithEvents btnBackDrill As Button
    Friend WithEvents txtBackDrill As TextBox
    Friend WithEvents btnTopDrill As Button
    Friend WithEvents btnFrontDrill As Button
    Friend WithEvents btnBottomDrill As Button
    Friend WithEvents txtTopDrill As TextBox
    Friend WithEvents lblTopRPM As Label
    Friend WithEvents lblFrontRPM As Label
    Friend WithEvents txtFrontDrill As TextBox
    Friend WithEvents lblBottomRPM As Label
    Friend WithEvents txtBottomDrill As TextBox
    Friend WithEvents Timer1 As Timer
    Friend WithEvents Label16 As Label
    Friend WithEvents txtConveyorQty As TextBox
    Friend WithEvents btnTestConveyor As Button
    Friend WithEvents Label17 As Label
    Friend WithEvents txtVClampQty As TextBox
    Friend WithEvents btnTestVClamps As Button
    Friend WithEvents Label18 As Label
    Friend WithEvents txtHClampsQty As TextBox
    Friend WithEvents btnTestHClamps As Button
End Class
