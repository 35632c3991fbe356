<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlNotcherSettings
    Inherits BaseUC

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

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

    Friend WithEvents Label26 As Label
    Friend WithEvents tsFabOnlyLabels As JCS.ToggleSwitch
    Friend WithEvents tsTurnOffDrills As JCS.ToggleSwitch
    Friend WithEvents tsMeasureStock As JCS.ToggleSwitch
    Friend WithEvents tsMotionLog As JCS.ToggleSwitch
    Friend WithEvents tsCheckForUpdate As JCS.ToggleSwitch
    Friend WithEvents Label8 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents tsPrintMiterLabel As JCS.ToggleSwitch
    Friend WithEvents txtNotchToSawOut As TextBox
    Friend WithEvents btnEyeToSawOut As Button
    Friend WithEvents txtEyeToSawOut As TextBox
    Friend WithEvents btnNotchToSawOut As Button
    Friend WithEvents tsDepleteDrops As JCS.ToggleSwitch
    Friend WithEvents Label15 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents tsPrintLabels As JCS.ToggleSwitch
    Friend WithEvents Label12 As Label
    Friend WithEvents tsDoubleLabels As JCS.ToggleSwitch
    Friend WithEvents tsDropTracking As JCS.ToggleSwitch
    Friend WithEvents txtSawOutDelay As TextBox
    Friend WithEvents btnSawOutDelay As Button
    Friend WithEvents txtSawInDelay As TextBox
    Friend WithEvents btnSawInDelay As Button
    Friend WithEvents txtNotchDelay As TextBox
    Friend WithEvents btnNotchDelay As Button
    Friend WithEvents txtSawSpacing As TextBox
    Friend WithEvents btnSawSpacing As Button
    Friend WithEvents txtNotchWidth As TextBox
    Friend WithEvents btnNotchWidth As Button
    Friend WithEvents txtNotchOffset As TextBox
    Friend WithEvents btnNotchOffset As Button
    Friend WithEvents tsCutDropsFirst As JCS.ToggleSwitch
    Friend WithEvents tsFishMouth As JCS.ToggleSwitch
    Friend WithEvents tsOptimize As JCS.ToggleSwitch
    Friend WithEvents tsExtEncoder As JCS.ToggleSwitch
    Friend WithEvents tsRemoveEachPart As JCS.ToggleSwitch
    Friend WithEvents Label21 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents tsUnlimitedStock As JCS.ToggleSwitch
    Friend WithEvents Label22 As Label
    Friend WithEvents btnViewTotals As Button
    Friend WithEvents btnMergeFormat As Button
    Friend WithEvents btnUserList As Button
    Friend WithEvents btnQCSettings As Button
    Friend WithEvents btnExit As Button
    Friend WithEvents btnLabelSetup As Button
    Friend WithEvents TableLayoutPanel15 As TableLayoutPanel
    Friend WithEvents btnUpdate As Button
    Friend WithEvents TableLayoutPanel5 As TableLayoutPanel
    Friend WithEvents btnClampPositions As Button
    Friend WithEvents ctlMainMenuButton1 As ctlMainMenuButton
    Friend WithEvents TableLayoutPanel4 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel8 As TableLayoutPanel
    Friend WithEvents Label7 As Label
    Friend WithEvents txtMaxDrop As TextBox
    Friend WithEvents txtMinYield As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Panel5 As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents TableLayoutPanel6 As TableLayoutPanel
    Friend WithEvents tsMultithreading As JCS.ToggleSwitch
    Friend WithEvents Label25 As Label
    Friend WithEvents tsSendData As JCS.ToggleSwitch
    Friend WithEvents TableLayoutPanel7 As TableLayoutPanel
    Friend WithEvents Label4 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents txtCompanyName As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents txtMergePath As TextBox
    Friend WithEvents txtMachineID As TextBox
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel9 As TableLayoutPanel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents ctlBackButton1 As ctlBackButton
    Friend WithEvents Panel7 As Panel
    Friend WithEvents Label3 As Label
    Friend WithEvents tlpBottomMenu As TableLayoutPanel
    Friend WithEvents Panel9 As Panel
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents TxtZone1Adjust As TextBox
    Friend WithEvents BtnZone1Adjust As Button
    Friend WithEvents TxtZone2Adjust As TextBox
    Friend WithEvents BtnZone2Adjust As Button
    Friend WithEvents TxtZone3Adjust As TextBox
    Friend WithEvents BtnZone3Adjust As Button
    Friend WithEvents TxtZone4Adjust As TextBox
    Friend WithEvents BtnZone4Adjust As Button
    Friend WithEvents TxtZone5Adjust As TextBox
    Friend WithEvents BtnZone5Adjust As Button
    Friend WithEvents TxtZone6Adjust As TextBox
    Friend WithEvents BtnZone6Adjust As Button
    Friend WithEvents txtDefaultStockLength As TextBox
    Friend WithEvents btnDefaultStockLength As Button
End Class
