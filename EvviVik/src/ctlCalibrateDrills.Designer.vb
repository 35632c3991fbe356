<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ctlCalibrateDrills
    Inherits BaseUC

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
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

    Friend WithEvents Label3 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label8 As Label
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents tlpBottomMenu As TableLayoutPanel
    Friend WithEvents btnExit As Button
    Friend WithEvents TableLayoutPanel7 As TableLayoutPanel
    Friend WithEvents ctlMainMenuButton2 As ctlMainMenuButton
    Friend WithEvents ctlBackButton2 As ctlBackButton
    Friend WithEvents Panel3 As Panel
    Friend WithEvents pnlStatusBar As Panel
    Friend WithEvents lblStatus As Label
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents cboToolNameBack As ComboBox
    Friend WithEvents cboToolNameBottom As ComboBox
    Friend WithEvents cboToolNameTOP As ComboBox
    Friend WithEvents cboToolNameFront As ComboBox
    Friend WithEvents Label7 As Label
    Friend WithEvents cboHSKChuckTOP As ComboBox
    Friend WithEvents cboHSKChuckBack As ComboBox
    Friend WithEvents cboHSKChuckBottom As ComboBox
    Friend WithEvents cboHSKChuckFront As ComboBox
    Friend WithEvents Label12 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents txtBackDepth As TextBox
    Friend WithEvents txtBottomDepth As TextBox
    Friend WithEvents txtFrontDepth As TextBox
    Friend WithEvents txtTopDepth As TextBox
    Friend WithEvents Label20 As Label
    Friend WithEvents txtBackY As TextBox
    Friend WithEvents txtBottomY As TextBox
    Friend WithEvents txtFrontY As TextBox
    Friend WithEvents txtTopY As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents txtBackZ As TextBox
    Friend WithEvents txtTopX As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents txtFrontZ As TextBox
    Friend WithEvents txtBottomX As TextBox
    Friend WithEvents tsBackON As JCS.ToggleSwitch
    Friend WithEvents tsBottomON As JCS.ToggleSwitch
    Friend WithEvents tsFrontON As JCS.ToggleSwitch
    Friend WithEvents tsTopON As JCS.ToggleSwitch
    Friend WithEvents btnEnterValues As Button
    Friend WithEvents btnStart As Button
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents Label28 As Label
    Friend WithEvents Label29 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents txtBackMeasuredY As TextBox
    Friend WithEvents txtBottomMeasuredY As TextBox
    Friend WithEvents txtFrontMeasuredY As TextBox
    Friend WithEvents txtTopMeasuredY As TextBox
    Friend WithEvents Label36 As Label
    Friend WithEvents Label37 As Label
    Friend WithEvents Label38 As Label
    Friend WithEvents Label39 As Label
    Friend WithEvents txtBackMeasuredZ As TextBox
    Friend WithEvents Label48 As Label
    Friend WithEvents txtTopMeasuredX As TextBox
    Friend WithEvents Label49 As Label
    Friend WithEvents Label50 As Label
    Friend WithEvents Label51 As Label
    Friend WithEvents txtFrontMeasuredZ As TextBox
    Friend WithEvents txtBottomMeasuredX As TextBox
    Friend WithEvents TableLayoutPanel9 As TableLayoutPanel
    Friend WithEvents txtDepth As TextBox
    Friend WithEvents btnDepth As Button
    Friend WithEvents txtHeight As TextBox
    Friend WithEvents btnHeight As Button
    Friend WithEvents txtStockSize As TextBox
    Friend WithEvents btnPartLength As Button
    Friend WithEvents btnSelectPart As Button
    Friend WithEvents btnLoadBack As Button
    Friend WithEvents btnLoadTop As Button
    Friend WithEvents txtTopDia As TextBox
    Friend WithEvents txtFrontDia As TextBox
    Friend WithEvents txtBottomDia As TextBox
    Friend WithEvents txtBackDia As TextBox
    Friend WithEvents btnLoadFront As Button
    Friend WithEvents btnLoadBottom As Button
    Friend WithEvents Label33 As Label
    Friend WithEvents txtMeasuredLength As TextBox
    Friend WithEvents btnBackIPlane As Button
    Friend WithEvents btnTopIPlane As Button
    Friend WithEvents txtTopIPlane As TextBox
    Friend WithEvents btnFrontIPlane As Button
    Friend WithEvents txtFrontIPlane As TextBox
    Friend WithEvents btnBottomIPlane As Button
    Friend WithEvents txtBottomIPlane As TextBox
    Friend WithEvents txtBackIPlane As TextBox
    Friend WithEvents tsBackTap As JCS.ToggleSwitch
    Friend WithEvents tsBottomTap As JCS.ToggleSwitch
    Friend WithEvents tsFrontTap As JCS.ToggleSwitch
    Friend WithEvents tsTopTap As JCS.ToggleSwitch
    Friend WithEvents Label4 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label34 As Label
    Friend WithEvents txtBackX As TextBox
    Friend WithEvents txtBottomZ As TextBox
    Friend WithEvents txtFrontX As TextBox
    Friend WithEvents txtTopZ As TextBox
    Friend WithEvents Label32 As Label
    Friend WithEvents btnSave As Button
    Friend WithEvents txtBackDimpleDepth As TextBox
    Friend WithEvents txtBottomDimpleDepth As TextBox
    Friend WithEvents txtFrontDimpleDepth As TextBox
    Friend WithEvents txtTopDimpleDepth As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents btnReset As Button
    Friend WithEvents txtTopCollet As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents txtFrontCollet As TextBox
    Friend WithEvents txtBottomCollet As TextBox
    Friend WithEvents txtBackCollet As TextBox
    Friend WithEvents btnTrim As Button
    Friend WithEvents txtTrim As TextBox
    Friend WithEvents txtCutLength As TextBox
    Friend WithEvents btnCutLength As Button
    Friend WithEvents txtSawSetting As TextBox
    Friend WithEvents btnSawSetting As Button
    Friend WithEvents txtQty As TextBox
    Friend WithEvents btnQty As Button
End Class
