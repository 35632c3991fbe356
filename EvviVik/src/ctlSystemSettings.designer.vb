<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ctlSystemSettings
    Inherits EvviVik.BaseUC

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

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents Panel9 As Panel
    Friend WithEvents tlpBottomMenu As TableLayoutPanel
    Friend WithEvents btnExit As Button
    Friend WithEvents TableLayoutPanel15 As TableLayoutPanel
    Friend WithEvents btnUpdate As Button
    Friend WithEvents ctlMainMenuButton1 As ctlMainMenuButton
    Friend WithEvents ctlBackButton1 As ctlBackButton
    Friend WithEvents Panel7 As Panel
    Friend WithEvents Label3 As Label
    Friend WithEvents TableLayoutPanel4 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel6 As TableLayoutPanel
    Friend WithEvents tsMeasureStock As JCS.ToggleSwitch
    Friend WithEvents tsMotionLog As JCS.ToggleSwitch
    Friend WithEvents Label17 As Label
    Friend WithEvents tsCheckForUpdate As JCS.ToggleSwitch
    Friend WithEvents Label8 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents tsCutDropsFirst As JCS.ToggleSwitch
    Friend WithEvents tsFishMouth As JCS.ToggleSwitch
    Friend WithEvents Label19 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents tsDropTracking As JCS.ToggleSwitch
    Friend WithEvents tsDoubleLabels As JCS.ToggleSwitch
    Friend WithEvents tsDepleteDrops As JCS.ToggleSwitch
    Friend WithEvents Label9 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents tsConveyor As JCS.ToggleSwitch
    Friend WithEvents tsPrintBarcode As JCS.ToggleSwitch
    Friend WithEvents tsPrintMiterLabel As JCS.ToggleSwitch
    Friend WithEvents Label10 As Label
    Friend WithEvents tsPrintLabels As JCS.ToggleSwitch
    Friend WithEvents Label12 As Label
    Friend WithEvents Panel5 As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents TableLayoutPanel7 As TableLayoutPanel
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents txtCompanyName As TextBox
    Friend WithEvents txtMergePath As TextBox
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents TableLayoutPanel9 As TableLayoutPanel
    Friend WithEvents txtAccountNumber As TextBox
    Friend WithEvents btnAccountNumber As Button
    Friend WithEvents txtDustFabTime As TextBox
    Friend WithEvents btnDustFabTime As Button
    Friend WithEvents txtSawExtend As TextBox
    Friend WithEvents btnSawXTend As Button
    Friend WithEvents txtDustSawTime As TextBox
    Friend WithEvents btnDustSawTime As Button
    Friend WithEvents txtPreSawOffset As TextBox
    Friend WithEvents btnPreSawOffset As Button
    Friend WithEvents txtMeasureVelocity As TextBox
    Friend WithEvents btnMeasureVelocity As Button
    Friend WithEvents txtFrontYOffset As TextBox
    Friend WithEvents btnFrontYOffset As Button
    Friend WithEvents txtJigTool As TextBox
    Friend WithEvents btnJigTool As Button
    Friend WithEvents txtSawXOffset As TextBox
    Friend WithEvents btnSawXOffset As Button
    Friend WithEvents txtOutfeedTableLength As TextBox
    Friend WithEvents btnOutfeedTable As Button
    Friend WithEvents txtBackupVelocity As TextBox
    Friend WithEvents btnBackupVelocity As Button
    Friend WithEvents txtFirstPassDeduction As TextBox
    Friend WithEvents btnFirstPassDeduction As Button
    Friend WithEvents txtBevelKerf As TextBox
    Friend WithEvents btnBevelKerf As Button
    Friend WithEvents txtMinAutoload As TextBox
    Friend WithEvents btnMinAutoload As Button
    Friend WithEvents txtSawToEyeIn As TextBox
    Friend WithEvents btnSawToEyeIn As Button
    Friend WithEvents txtSawToDrill As TextBox
    Friend WithEvents btnSawToDrill As Button
    Friend WithEvents txtBevelZOffset As TextBox
    Friend WithEvents btnBevelZOffset As Button
    Friend WithEvents txtPreDrillOffset As TextBox
    Friend WithEvents btnPreDrillOffset As Button
    Friend WithEvents txtSawBladeDia As TextBox
    Friend WithEvents btnSawBladeDia As Button
    Friend WithEvents txtBevelRPM As TextBox
    Friend WithEvents btnBevelRPM As Button
    Friend WithEvents txtSawRPM As TextBox
    Friend WithEvents btnSawRPM As Button
    Friend WithEvents txtDefaultStockLength As TextBox
    Friend WithEvents btnDefaultStockLength As Button
    Friend WithEvents txtSawKerf As TextBox
    Friend WithEvents btnBackupDistance As Button
    Friend WithEvents txtBackupDistance As TextBox
    Friend WithEvents btnSawKerf As Button
    Friend WithEvents txtMachineID As TextBox
    Friend WithEvents Label21 As Label
    Friend WithEvents tsMultithreading As JCS.ToggleSwitch
    Friend WithEvents TableLayoutPanel8 As TableLayoutPanel
    Friend WithEvents Label7 As Label
    Friend WithEvents txtMaxDrop As TextBox
    Friend WithEvents txtMinYield As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents tsRemoveEachPart As JCS.ToggleSwitch
    Friend WithEvents tsTurnOffDrills As JCS.ToggleSwitch
    Friend WithEvents Label23 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents tsUnlimitedStock As JCS.ToggleSwitch
    Friend WithEvents TableLayoutPanel5 As TableLayoutPanel
    Friend WithEvents btnLabelSetup As Button
    Friend WithEvents btnViewTotals As Button
    Friend WithEvents btnMergeFormat As Button
    Friend WithEvents btnUserList As Button
    Friend WithEvents btnClampPositions As Button
    Friend WithEvents btnQCSettings As Button
    Friend WithEvents btnRSSettings As Button
    Friend WithEvents tsFabOnlyLabels As JCS.ToggleSwitch
    Friend WithEvents Label25 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents tsSendData As JCS.ToggleSwitch
    Friend WithEvents Label20 As Label
End Class
