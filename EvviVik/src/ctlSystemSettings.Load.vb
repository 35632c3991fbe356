' Fills the system-settings screen when it loads. It registers the screen in modScreens and resets
' the machine-dependent setting buttons and text boxes to defaults. It then adjusts captions and
' availability according to the machine version in RhinoVersion and the manufacturer text in Mfg.
' Next it copies global Boolean flags into the toggle switches with animation off and writes the
' stored numeric settings into the text boxes. Finally it puts "0" back into every disabled text
' box in TableLayoutPanel9. The order matters because captions and enabled states must be settled
' before values are written, and the final pass depends on them.
Option Explicit On
Imports System.ComponentModel
Imports System.Data.OleDb
Partial Public Class ctlSystemSettings
    Inherits BaseUC


    Private Sub ctlSystemSettings_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Any runtime error from here on jumps to Err_Handler, including a Nothing Mfg reaching
        ' ToUpper. The steps after the failing one are skipped, so the screen stays partly filled.
        On Error GoTo Err_Handler

        ' Publishes this instance through modScreens so other code can reach the screen now
        ' loaded. It runs first, so it holds even if a later step fails.
        modScreens.CurrentCtlSystemSettings = Me
        BottomMenu = tlpBottomMenu

        ' Animation is switched off on every toggle switch in TableLayoutPanel6. Setting Checked
        ' below then snaps each switch to its stored state instead of playing a transition.
        For Each ctl As Control In TableLayoutPanel6.Controls
            If TypeOf (ctl) Is JCS.ToggleSwitch Then
                Dim toggle As JCS.ToggleSwitch = ctl
                toggle.UseAnimation = False
            End If
        Next

        ' The label setup button is shown and enabled only on the workstation whose computer name
        ' equals this exact literal. On any other machine it keeps its designer state.
        If My.Computer.Name = "BENCH-PC01" Then
            btnLabelSetup.Visible = True
            btnLabelSetup.Enabled = True
        End If

        ' Bevel and dust timer settings start disabled, with a "NONE" caption and a "0" value.
        ' Only the machine branches below that need them turn them back on, so a version not
        ' listed in the Select keeps them off.
        btnBevelRPM.Enabled = False
        btnBevelRPM.Text = "NONE"
        txtBevelRPM.Enabled = False
        txtBevelRPM.Text = "0"
        btnBevelZOffset.Enabled = False
        btnBevelZOffset.Text = "NONE"
        txtBevelZOffset.Enabled = False
        txtBevelZOffset.Text = "0"
        tsCheckForUpdate.Enabled = True


        btnDustSawTime.Text = "NONE"
        txtDustSawTime.Text = "0"
        btnDustSawTime.Enabled = False
        txtDustSawTime.Enabled = False

        btnDustFabTime.Text = "NONE"
        txtDustFabTime.Text = "0"
        btnDustFabTime.Enabled = False
        txtDustFabTime.Enabled = False

        ' ToUpper makes the match ignore letter case, and Contains matches anywhere in the text.
        ' The button therefore shows whenever either name appears anywhere in Mfg. Or evaluates
        ' both tests.
        If Mfg.ToUpper.Contains("NORTHPANE") Or Mfg.ToUpper.Contains("CLEARFRAME") Then
            btnRSSettings.Visible = True
        Else
            btnRSSettings.Visible = False
        End If

        txtBevelRPM.Text = "0"
        txtBevelRPM.Enabled = False
        txtBevelZOffset.Text = "0"
        txtBevelZOffset.Enabled = False
        btnBevelZOffset.Enabled = False
        btnBevelZOffset.Text = "NONE"


        ' Select Case runs only the first Case that matches. v1000_STD and v1000_XP are listed
        ' both here and in a later branch, so they land in the legacy branch and never reach the
        ' later one.
        Select Case RhinoVersion
            Case RV.v3600, RV.v3600_WIN7 'Evo 18 --------------------------------
                btnSawRPM.Text = "SAW RPM"
                btnFrontYOffset.Text = "SAW Y-OFFSET"
                btnSawXOffset.Enabled = True
                btnSawXTend.Enabled = False
                btnSawXTend.Text = "NONE"
            ' This is the only branch that enables bevel RPM, bevel Z-offset and both dust timers
            ' together. It also recaptions the blade diameter and extend buttons as miter and
            ' bevel diameter.
            Case RV.v3600XP, RV.v3600XP_WIN7
                btnSawRPM.Text = "SAW RPM"
                btnFrontYOffset.Text = "SAW Y-OFFSET"
                btnSawXOffset.Enabled = True
                btnSawBladeDia.Text = "MITER DIAMETER"
                btnBevelRPM.Enabled = True
                btnBevelRPM.Text = "BEVEL RPM"
                txtBevelRPM.Enabled = True
                txtBevelZOffset.Enabled = True
                btnBevelZOffset.Enabled = True
                btnBevelZOffset.Text = "BEVEL Z-OFFSET"
                btnDustSawTime.Text = "DUST SAW TIMER"
                btnDustSawTime.Enabled = True
                txtDustSawTime.Enabled = True
                btnDustFabTime.Text = "DUST FAB TIMER"
                btnDustFabTime.Enabled = True
                txtDustFabTime.Enabled = True
                btnSawXTend.Text = "BEVEL DIAMETER"
                btnSawXTend.Enabled = True
                txtSawExtend.Enabled = True

            Case RV.v2600_slx, RV.v3600_slx, RV.v2400_slx, RV.v1600_slx    'RhinoSLX -----------------------------------
                btnSawRPM.Text = "SAW RPM"
                btnFrontYOffset.Text = "SAW Y-OFFSET"
                btnSawXOffset.Enabled = False
                btnSawXTend.Enabled = False
                btnSawXTend.Text = "NONE"
            Case RV.v1000, RV.v1000_STD, RV.v1000_XP    'RHINO LEGACY
                btnSawRPM.Text = "SAW RPM"
                btnFrontYOffset.Text = "FRONT Y-OFFSET"
                btnFrontYOffset.Enabled = True
                btnSawXOffset.Enabled = False
                btnSawXTend.Enabled = False
                btnSawXTend.Text = "NONE"
            ' v1350 enables the X-extend pair, whose text box is later filled from BevelDia
            ' instead of SawExtend. It blanks the pre-drill, saw-to-drill and bevel RPM pairs.
            Case RV.v1350
                btnSawRPM.Text = "SAW RPM"
                btnFrontYOffset.Text = "SAW Y-OFFSET"
                btnFrontYOffset.Enabled = True
                btnSawXOffset.Enabled = True
                btnSawXTend.Enabled = True
                btnSawXTend.Text = "SAW X-EXTEND"
                txtSawExtend.Enabled = True

                btnPreDrillOffset.Text = "NONE"
                btnPreDrillOffset.Enabled = False
                txtPreDrillOffset.Text = "0"
                txtPreDrillOffset.Enabled = False
                btnSawToDrill.Text = "NONE"
                btnSawToDrill.Enabled = False
                txtSawToDrill.Text = "0"
                txtSawToDrill.Enabled = False

                btnBevelRPM.Text = "NONE"
                btnBevelRPM.Enabled = False
                txtBevelRPM.Text = "0"
                txtBevelRPM.Enabled = False

            ' v8000 disables the saw RPM, front Y-offset, pre-drill, saw-to-drill and first-pass
            ' deduction pairs, plus three toggles. Only when Mfg contains the first manufacturer
            ' literal is the dust saw timer enabled again, while the dust fab timer stays off.
            Case RV.v8000
                btnSawRPM.Text = "NONE"
                btnSawRPM.Enabled = False
                txtSawRPM.Enabled = False
                txtSawRPM.Text = "0"
                btnSawXOffset.Enabled = True ''gotta do this one cuz it sets the stop in the plc
                btnFrontYOffset.Enabled = False
                txtFrontYOffset.Enabled = False
                btnFrontYOffset.Text = "NONE"
                txtFrontYOffset.Text = "0"
                btnSawXTend.Enabled = False
                btnSawXTend.Text = "NONE"

                btnPreDrillOffset.Text = "NONE"
                btnPreDrillOffset.Enabled = False
                txtPreDrillOffset.Text = "0"
                txtPreDrillOffset.Enabled = False
                btnSawToDrill.Text = "NONE"
                btnSawToDrill.Enabled = False
                txtSawToDrill.Text = "0"
                txtSawToDrill.Enabled = False

                btnFirstPassDeduction.Text = "NONE"
                btnFirstPassDeduction.Enabled = False
                txtFirstPassDeduction.Text = "0"
                txtFirstPassDeduction.Enabled = False

                tsTurnOffDrills.Enabled = False
                tsMultithreading.Enabled = False
                tsFishMouth.Enabled = False
                If Mfg.ToUpper.Contains("NORTHPANE") Then
                    btnDustSawTime.Text = "DUST SAW TIMER"
                    btnDustSawTime.Enabled = True
                    txtDustSawTime.Enabled = True
                End If

            ' v1000_PSS blanks every text box and button in TableLayoutPanel9 except the backup
            ' distance, saw kerf, jig tool and default stock length pairs. Controls are matched by
            ' Name, so renaming one of these four in the designer would disable it here.
            Case RV.v1000_PSS
                btnMergeFormat.Visible = True

                For Each ctl As Control In TableLayoutPanel9.Controls
                    If TypeOf (ctl) Is TextBox Then
                        Dim txt As TextBox = ctl
                        If txt.Name <> "txtBackupDistance" And _
                        txt.Name <> "txtSawKerf" And _
                        txt.Name <> "txtJigTool" And _
                        txt.Name <> "txtDefaultStockLength" Then

                            txt.Text = "0"
                            txt.Enabled = False
                        End If
                    End If
                Next

                For Each ctl As Control In TableLayoutPanel9.Controls
                    If TypeOf (ctl) Is Button Then
                        Dim btn As Button = ctl
                        If btn.Name <> "btnBackupDistance" And _
                        btn.Name <> "btnSawKerf" And _
                        btn.Name <> "btnJigTool" And _
                        btn.Name <> "btnDefaultStockLength" Then

                            btn.Text = "NONE"
                            btn.Enabled = False
                        End If
                    End If
                Next

                tsFishMouth.Enabled = False
                tsMeasureStock.Enabled = False
                tsConveyor.Enabled = False
                btnJigTool.Enabled = True
                txtJigTool.Enabled = True

                ' For this manufacturer literal the measure-stock toggle is recaptioned as a color
                ' menu, and later it mirrors bUseColorMenu. For other makers it is unchecked here,
                ' but its Checked state is set again from bMeasureStock further down.
                If Mfg.ToUpper.Contains("CLEARFRAME") Then
                    Label14.Text = "Color Menu"
                    tsMeasureStock.Enabled = True
                    btnUserList.Visible = True
                    btnUserList.Enabled = True
                Else
                    tsMeasureStock.Checked = False
                End If

                ' These toggles are disabled and unchecked here. Each Checked state is set again
                ' from its own flag after the Select, and tsPrintMiterLabel is also enabled again
                ' there.
                tsMultithreading.Enabled = False
                tsMultithreading.Checked = False
                tsTurnOffDrills.Enabled = False
                tsTurnOffDrills.Checked = False
                tsPrintMiterLabel.Checked = False
                tsPrintMiterLabel.Enabled = False
                tsRemoveEachPart.Checked = False
                tsRemoveEachPart.Enabled = False

                btnViewTotals.Enabled = True
                btnViewTotals.Visible = True
                btnClampPositions.Visible = False
            ' v1600 disables every offset, bevel, drill and deduction pair and turns off the fish
            ' mouth and drill toggles. It also enables the unlimited stock toggle.
            Case RV.v1600 'RHINO NO TOOLCHANGER ------------------------------------
                btnSawXOffset.Enabled = False
                btnSawXOffset.Text = "NONE"
                txtSawXOffset.Enabled = False
                txtSawXOffset.Text = "0"
                btnFrontYOffset.Enabled = False
                txtFrontYOffset.Enabled = False
                btnFrontYOffset.Text = "NONE"
                btnSawXTend.Enabled = False
                btnSawXTend.Text = "NONE"
                txtSawExtend.Enabled = False
                txtSawExtend.Text = "0"
                btnBevelRPM.Text = "NONE"
                txtBevelRPM.Text = "0"
                btnBevelRPM.Enabled = False
                txtBevelRPM.Enabled = False
                btnPreDrillOffset.Text = "NONE"
                txtPreDrillOffset.Text = "0"
                btnPreDrillOffset.Enabled = False
                txtPreDrillOffset.Enabled = False
                btnSawToDrill.Text = "NONE"
                txtSawToDrill.Text = "0"
                btnSawToDrill.Enabled = False
                txtSawToDrill.Enabled = False
                btnFirstPassDeduction.Text = "NONE"
                txtFirstPassDeduction.Text = "0"
                btnFirstPassDeduction.Enabled = False
                txtFirstPassDeduction.Enabled = False

                btnBevelZOffset.Text = "NONE"
                txtBevelZOffset.Text = "0"
                btnBevelZOffset.Enabled = False
                txtBevelZOffset.Enabled = False

                btnFrontYOffset.Text = "NONE"
                txtFrontYOffset.Text = "0"
                btnFrontYOffset.Enabled = False
                txtFrontYOffset.Enabled = False

                tsMultithreading.Enabled = False

                tsFishMouth.Enabled = False
                tsFishMouth.Checked = False

                tsUnlimitedStock.Enabled = True

                tsTurnOffDrills.Enabled = False
                tsTurnOffDrills.Checked = False

            ' Because Select Case uses the first match, this branch takes effect only for v1000_XL
            ' and v1000_CSB.
            Case RV.v1000_XP, RV.v1000_STD, RV.v1000_XL, RV.v1000_CSB
                tsFishMouth.Enabled = False
                tsFishMouth.Checked = False
                If Mfg.ToUpper.Contains("NORTHPANE") Then
                    btnDustSawTime.Text = "DUST SAW TIMER"
                    btnDustSawTime.Enabled = True
                    txtDustSawTime.Enabled = True
                    btnDustFabTime.Text = "DUST FAB TIMER"
                    btnDustFabTime.Enabled = True
                    txtDustFabTime.Enabled = True
                End If
            ' v1000_OBO and v2400 blank TableLayoutPanel9 the same way as the v1000_PSS branch,
            ' but they also keep the saw RPM and bevel RPM pairs.
            Case RV.v1000_OBO, RV.v2400 ' RhinoOBO
                For Each ctl As Control In TableLayoutPanel9.Controls
                    If TypeOf (ctl) Is TextBox Then
                        Dim txt As TextBox = ctl
                        If txt.Name <> "txtBackupDistance" And _
                        txt.Name <> "txtSawKerf" And _
                        txt.Name <> "txtJigTool" And _
                        txt.Name <> "txtSawRPM" And _
                        txt.Name <> "txtBevelRPM" And _
                        txt.Name <> "txtDefaultStockLength" Then

                            txt.Text = "0"
                            txt.Enabled = False
                        End If
                    End If
                Next

                For Each ctl As Control In TableLayoutPanel9.Controls
                    If TypeOf (ctl) Is Button Then
                        Dim btn As Button = ctl
                        If btn.Name <> "btnBackupDistance" And _
                        btn.Name <> "btnSawKerf" And _
                        btn.Name <> "btnDefaultStockLength" And _
                        btn.Name <> "btnSawRPM" And _
                        btn.Name <> "btnBevelRPM" Then

                            btn.Text = "NONE"
                            btn.Enabled = False
                        End If
                    End If
                Next
                ' These captions are set after the loops so the machine-specific names replace
                ' "NONE". Enabled states left by the loops are not touched here. For example,
                ' btnBevelRPM was kept by the loop, so it reads NOTCH TO SAW OUT and stays usable.
                btnBackupDistance.Text = "EYE TO SAW OUT"
                btnDefaultStockLength.Text = "NOTCH OFFSET"
                btnBevelRPM.Text = "NOTCH TO SAW OUT"
                btnPreDrillOffset.Text = "SAW SPACING"
                btnBevelZOffset.Text = "NOTCH WIDTH"
                btnSawToDrill.Text = "SAW OUT DELAY"
                btnMinAutoload.Text = "SAW IN DELAY"
                btnBevelKerf.Text = "NOTCH DELAY"
                tsFishMouth.Enabled = True

        End Select

        ' Without drills the fab-only labels toggle is locked, but its Checked state is still
        ' loaded from bPrintFabOnlyLabels below.
        If Not bHasDrills Then
            tsFabOnlyLabels.Enabled = False
        End If

        ' These three toggles are enabled for every version after the Select, which undoes the
        ' v1000_PSS disabling of tsPrintMiterLabel. tsPrintBarcode can be disabled again by the
        ' Print_Tags step.
        tsDoubleLabels.Enabled = True
        tsPrintBarcode.Enabled = True
        tsPrintMiterLabel.Enabled = True

        If bForceLogin Then
            btnUserList.Visible = True
        End If

        If bPrintMiterLabel Then
            tsPrintMiterLabel.Checked = True
        Else
            tsPrintMiterLabel.Checked = False
        End If

        ' Barcode printing depends on label printing. When Print_Tags is False the barcode toggle
        ' is disabled, overriding the enable a few lines up, though its Checked state still
        ' follows bPrintBarcode.
        If Print_Tags Then
            tsPrintLabels.Checked = True
            tsPrintBarcode.Enabled = True
        Else
            tsPrintLabels.Checked = False
            tsPrintBarcode.Enabled = False
        End If

        If bPrintBarcode Then
            tsPrintBarcode.Checked = True
        Else
            tsPrintBarcode.Checked = False
        End If

        If Drop_Tracking Then
            tsDropTracking.Checked = True
        Else
            tsDropTracking.Checked = False
        End If

        If Drops_First Then
            tsCutDropsFirst.Checked = True
        Else
            tsCutDropsFirst.Checked = False
        End If

        If DoubleLabels Then
            tsDoubleLabels.Checked = True
        Else
            tsDoubleLabels.Checked = False
        End If

        If CONVEYOR_ENABLED Then
            tsConveyor.Checked = True
        Else
            tsConveyor.Checked = False
        End If
        ' For makers whose name contains this literal, the measure-stock toggle mirrors
        ' bUseColorMenu, matching the Color Menu caption set in the v1000_PSS branch. For all
        ' other makers it mirrors bMeasureStock.
        If Mfg.ToUpper.Contains("CLEARFRAME") Then
            If bUseColorMenu Then
                tsMeasureStock.Checked = True
            Else
                tsMeasureStock.Checked = False
            End If
        Else
            If bMeasureStock Then
                tsMeasureStock.Checked = True
            Else
                tsMeasureStock.Checked = False
            End If
        End If

        If FishMouth Then
            tsFishMouth.Checked = True
        Else
            tsFishMouth.Checked = False
        End If

        If bMotionLog Then
            tsMotionLog.Checked = True
        Else
            tsMotionLog.Checked = False
        End If

        If bMultiThreading Then
            tsMultithreading.Checked = True
        Else
            tsMultithreading.Checked = False
        End If

        If bDepleteDrops_Cannibalize Then
            tsDepleteDrops.Checked = True
        Else
            tsDepleteDrops.Checked = False
        End If

        If bRemoveEachPart Then
            tsRemoveEachPart.Checked = True
        Else
            tsRemoveEachPart.Checked = False
        End If

        If bTurnOffDrillsWhenCutting Then
            tsTurnOffDrills.Checked = True
        Else
            tsTurnOffDrills.Checked = False
        End If

        If bUnlimitedStock Then
            tsUnlimitedStock.Checked = True
        Else
            tsUnlimitedStock.Checked = False
        End If

        If bPrintFabOnlyLabels Then
            tsFabOnlyLabels.Checked = True
        Else
            tsFabOnlyLabels.Checked = False
        End If

        If bCheckForUpdate Then
            tsCheckForUpdate.Checked = True
        Else
            tsCheckForUpdate.Checked = False
        End If

        If bSendData Then
            tsSendData.Checked = True
        Else
            tsSendData.Checked = False
        End If

        ' Each switch is handed to SetupToggleSwitches with False only after its Checked state has
        ' been set from the global flags.
        SetupToggleSwitches(tsCheckForUpdate, False)

        SetupToggleSwitches(tsConveyor, False)
        SetupToggleSwitches(tsPrintBarcode, False)
        SetupToggleSwitches(tsPrintLabels, False)
        SetupToggleSwitches(tsDoubleLabels, False)
        SetupToggleSwitches(tsCutDropsFirst, False)
        SetupToggleSwitches(tsDropTracking, False)
        SetupToggleSwitches(tsPrintMiterLabel, False)
        SetupToggleSwitches(tsMeasureStock, False)
        SetupToggleSwitches(tsFishMouth, False)
        SetupToggleSwitches(tsMotionLog, False)
        SetupToggleSwitches(tsDepleteDrops, False)
        SetupToggleSwitches(tsMultithreading, False)
        SetupToggleSwitches(tsDepleteDrops, False)
        SetupToggleSwitches(tsRemoveEachPart, False)
        SetupToggleSwitches(tsTurnOffDrills, False)
        SetupToggleSwitches(tsUnlimitedStock, False)
        SetupToggleSwitches(tsFabOnlyLabels, False)
        SetupToggleSwitches(tsSendData, False)

        ' Animation comes back only after every Checked state is applied. User clicks then
        ' animate, while the load itself did not.
        For Each ctl As Control In TableLayoutPanel6.Controls
            If TypeOf (ctl) Is JCS.ToggleSwitch Then
                Dim toggle As JCS.ToggleSwitch = ctl
                toggle.UseAnimation = True
            End If
        Next

        ' Values are written after the Select so the stored numbers replace the "0" placeholders
        ' in enabled boxes. The format "0.0##" keeps at least one and at most three decimals: a
        ' Backup of 3 shows 3.0, 12.5 shows 12.5, and 1.23456 shows 1.235.
        txtBackupDistance.Text = Format(Backup, "0.0##")
        txtSawToEyeIn.Text = PhotoEYE_to_SAW
        txtSawToDrill.Text = SAW_TO_DRILL_OFFSET
        txtPreDrillOffset.Text = PreDrillOffset
        txtSawKerf.Text = Saw_Kerf
        txtSawRPM.Text = SawRPM
        txtBevelRPM.Text = BevelRPM
        txtSawBladeDia.Text = SawDia
        txtPreSawOffset.Text = PreSawOffset
        txtSawXOffset.Text = FenceOffset
        txtFrontYOffset.Text = FrontYOffset
        txtBevelKerf.Text = BevelKerf
        ' Only v1350 shows BevelDia in the extend box, matching its SAW X-EXTEND caption. Every
        ' other version shows SawExtend.
        If RhinoVersion = RV.v1350 Then
            txtSawExtend.Text = BevelDia.ToString
        Else
            txtSawExtend.Text = SawExtend.ToString
        End If

        ' The company name box shows the same Mfg text that chose the manufacturer-specific layout
        ' above.
        txtCompanyName.Text = Mfg
        txtMergePath.Text = NetAddress
        txtMinAutoload.Text = MinAutoloadLength
        txtOutfeedTableLength.Text = OutfeedTableLength

        txtMachineID.Text = MachineIdentifier
        txtFirstPassDeduction.Text = FirstPassDeduction

        txtMinYield.Text = Cannibal_Min_Yield.ToString
        txtMaxDrop.Text = Cannibal_Max_Len.ToString

        txtJigTool.Text = Jigtool.ToString
        txtMeasureVelocity.Text = MeasureVelocity.ToString
        txtDustFabTime.Text = dDustFabTime.ToString
        txtDustSawTime.Text = dDustSawTime.ToString
        txtBackupVelocity.Text = dBackupVelocity.ToString
        txtDefaultStockLength.Text = dDefaultStockLength.ToString
        txtAccountNumber.Text = PursuitAccountNumber.ToString
        txtBevelZOffset.Text = NullCheckNum(dBevelZOffset, 3).ToString

        ' The assignments above also write stored values into disabled boxes, so this final pass
        ' puts "0" back into every disabled text box in TableLayoutPanel9. For example, a box
        ' blanked by the v1000_PSS or v1000_OBO loop shows 0 again rather than its stored value.
        ' This pass must stay after the value assignments.
        For Each ctrl As Control In TableLayoutPanel9.Controls
            If TypeOf (ctrl) Is TextBox Then
                Dim txt As TextBox = ctrl
                If txt.Enabled = False Then
                    txt.Text = "0"
                End If
            End If
        Next

        Exit Sub
Err_Handler:
        ' The handler shows Err.Description with an empty second argument and leaves the sub.
        ' Controls set before the error keep their state.
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub


End Class
