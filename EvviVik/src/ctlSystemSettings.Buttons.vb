' Settings screen handlers that move operator-edited values between on-screen fields and the
' program's shared machine settings. Each numeric field is edited the same way: its text is copied
' into frmKeypad.sValue, the keypad opens as a modal dialog, and whatever sValue holds afterwards
' is copied back into the field. Edited text stays on the screen until btnUpdate is pressed. That
' handler checks saw RPM, parses every field into the shared variables, sends a new saw jog
' velocity to the drive where the version allows it, persists through Update_defaults and returns
' to the main menu. btnExit returns to the main menu without copying any field into the shared
' variables.
Partial Public Class ctlSystemSettings
    Inherits BaseUC

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        On Error GoTo ErrHandler
        ' A blank company name prompts once through InputBox. If the operator cancels or enters
        ' nothing, the field stays empty and saving still goes ahead.
        If txtCompanyName.Text = "" Then
            txtCompanyName.Text = NullCheckStr(InputBox("Please enter your company name: "))
        End If
        ' The RPM range check applies only to versions other than the four Pusher/Stop ones. On
        ' those four versions any RPM text is accepted as typed.
        If RhinoVersion <> RV.vRhinoPusher_1 And RhinoVersion <> RV.vRhinoPusher_2 And RhinoVersion <> RV.vRhinoStop_1 And RhinoVersion <> RV.vRhinoStop_2 Then
            ' Val reads the leading number and gives 0 for text with no number in it. For example,
            ' "2500" or an empty field (0) is rejected, "2800" passes, and "3000" passes because
            ' both limits are inclusive. The Exit Sub comes before any assignment, so a rejected
            ' RPM leaves every shared setting unchanged.
            If Val(txtSawRPM.Text) < 2550 Or Val(txtSawRPM.Text) > 3000 Then
                OPTMSG("SAW RPM MUST BE BETWEEN 2550 and 3000", False)
                Exit Sub
            End If
        End If

        ' From here on, numeric fields go through Val, so unparseable text stores 0 rather than
        ' raising an error. Nothing below range-checks these values.
        PhotoEYE_to_SAW = Val(txtSawToEyeIn.Text)
        Backup = Val(txtBackupDistance.Text)
        SAW_TO_DRILL_OFFSET = Val(txtSawToDrill.Text)
        PreDrillOffset = Val(txtPreDrillOffset.Text)

        Saw_Kerf = Val(txtSawKerf.Text)
        ' SawRPM still holds the previous value here because it is reassigned just after this
        ' check. The warning appears only when the RPM actually changes while the drive reports
        ' the saw motor running. It is advisory: the new value is still stored and written.
        If SawRPM <> (Val(txtSawRPM.Text)) Then
            If YASKAWA.SAW_MOTOR_IS_ON() Then
                OPTMSG("SAW MOTOR MUST BE TURNED OFF FOR RPM CHANGE TO TAKE EFFECT", False)
            End If

        End If
        SawRPM = Val(txtSawRPM.Text)

        ' Saw_Hertz is derived from the RPM just stored, so the velocity written below always
        ' matches the saved RPM.
        Saw_Hertz = SawHertz(SawRPM)

        ' Sigma7 drives get the new jog velocity on every version. Without Sigma7, v545, v145,
        ' v100, the four Pusher/Stop versions and a machine with no saw axis (SAW_MOTOR -1, and no
        ' second controller without drills) get no velocity write from this screen.
        If bIsSigma7 Then
            YASKAWA.YasControlSigma7.xWriteMotionSetVelocityJog(SAW_MOTOR, Saw_Hertz)
        Else
            If RhinoVersion <> RV.v545 And RhinoVersion <> RV.v145 Then
                If RhinoVersion = RV.v100 Then
                ElseIf RhinoVersion <> RV.vRhinoPusher_1 And RhinoVersion <> RV.vRhinoStop_1 _
                    And RhinoVersion <> RV.vRhinoPusher_2 And RhinoVersion <> RV.vRhinoStop_2 And SAW_MOTOR <> -1 Then
                    YASKAWA.YasControl2.xWriteMotionSetVelocityJog(SAW_MOTOR, Saw_Hertz)
                End If
            End If
        End If


        SawDia = Val(txtSawBladeDia.Text)
        PreSawOffset = Val(txtPreSawOffset.Text)
        MinAutoloadLength = Val(txtMinAutoload.Text)
        OutfeedTableLength = Val(txtOutfeedTableLength.Text)
        ' MachineIdentifier, FirstPassDeduction and PursuitAccountNumber take the field text
        ' directly instead of going through Val.
        MachineIdentifier = txtMachineID.Text
        FirstPassDeduction = txtFirstPassDeduction.Text

        Cannibal_Max_Len = Val(txtMaxDrop.Text)
        Cannibal_Min_Yield = Val(txtMinYield.Text)
        Jigtool = Val(txtJigTool.Text)
        MeasureVelocity = Val(txtMeasureVelocity.Text)
        dDustFabTime = Val(txtDustFabTime.Text)
        dDustSawTime = Val(txtDustSawTime.Text)
        dBackupVelocity = Val(txtBackupVelocity.Text)
        dDefaultStockLength = Val(txtDefaultStockLength.Text)
        PursuitAccountNumber = txtAccountNumber.Text
        BevelRPM = Val(txtBevelRPM.Text)
        dBevelZOffset = Val(txtBevelZOffset.Text)
        ' FrontYOffset keeps the typed value only when Is600 is set. Otherwise it is forced to 0,
        ' whatever the field shows.
        If Is600 Then
            FrontYOffset = Val(txtFrontYOffset.Text)
        Else
            FrontYOffset = 0
        End If

        ' SawExtend keeps the typed value only on v545 and is zeroed on every other version.
        If RhinoVersion = RV.v545 Then
            SawExtend = Val(txtSawExtend.Text)
        Else
            SawExtend = 0
        End If

        ' On v1350, txtSawExtend supplies BevelDia instead. On any other version BevelDia keeps
        ' its previous value.
        If RhinoVersion = RV.v1350 Then
            BevelDia = Val(txtSawExtend.Text)
        End If

        FenceOffset = Val(txtSawXOffset.Text)
        BevelKerf = Val(txtBevelKerf.Text)
        ' Each toggle switch below maps one to one onto a shared Boolean, copying its Checked
        ' state at the moment of saving.
        If tsPrintMiterLabel.Checked Then
            bPrintMiterLabel = True
        Else
            bPrintMiterLabel = False
        End If


        If tsPrintLabels.Checked Then
            Print_Tags = True
        Else
            Print_Tags = False
        End If

        If tsPrintBarcode.Checked Then
            bPrintBarcode = True
        Else
            bPrintBarcode = False
        End If

        If tsDropTracking.Checked Then
            Drop_Tracking = True
        Else
            Drop_Tracking = False
        End If

        If tsCutDropsFirst.Checked Then
            Drops_First = True
        Else
            Drops_First = False
        End If

        If tsDoubleLabels.Checked Then
            DoubleLabels = True
        Else
            DoubleLabels = False
        End If

        If tsConveyor.Checked Then
            CONVEYOR_ENABLED = True
        Else
            CONVEYOR_ENABLED = False
        End If
        ' Mfg still holds the previously saved company name here, because it is reassigned from
        ' txtCompanyName only further down. A name change therefore affects this branch only from
        ' the next save onward. The match ignores case. The same tsMeasureStock switch sets
        ' bUseColorMenu in one branch and bMeasureStock in the other, so only one of the two flags
        ' changes on a given save.
        If Mfg.ToUpper.Contains("EVLETIA") Then
            If tsMeasureStock.Checked Then
                bUseColorMenu = True
            Else
                bUseColorMenu = False
            End If
        Else
            If tsMeasureStock.Checked Then
                bMeasureStock = True
            Else
                bMeasureStock = False
            End If
        End If

        If tsFishMouth.Checked Then
            FishMouth = True
        Else
            FishMouth = False
        End If

        If tsMotionLog.Checked Then
            bMotionLog = True
        Else
            bMotionLog = False
        End If

        If tsMultithreading.Checked Then
            bMultiThreading = True
        Else
            bMultiThreading = False
        End If

        If tsDepleteDrops.Checked Then
            bDepleteDrops_Cannibalize = True
        Else
            bDepleteDrops_Cannibalize = False
        End If

        If tsRemoveEachPart.Checked Then
            bRemoveEachPart = True
        Else
            bRemoveEachPart = False
        End If

        If tsTurnOffDrills.Checked Then
            bTurnOffDrillsWhenCutting = True
        Else
            bTurnOffDrillsWhenCutting = False
        End If

        If tsUnlimitedStock.Checked Then
            bUnlimitedStock = True
        Else
            bUnlimitedStock = False
        End If

        If tsFabOnlyLabels.Checked Then
            bPrintFabOnlyLabels = True
        Else
            bPrintFabOnlyLabels = False
        End If

        If tsCheckForUpdate.Checked Then
            bCheckForUpdate = True
        Else
            bCheckForUpdate = False
        End If
        If tsSendData.Checked Then
            bSendData = True
        Else
            bSendData = False
        End If
        ' The company name and merge path are taken last. This includes any name entered through
        ' the InputBox prompt at the top.
        Mfg = txtCompanyName.Text
        NetAddress = txtMergePath.Text

        ' bCheckForUpdate was set from its switch a few lines earlier, so this call follows the
        ' state just chosen, not the previously saved one.
        If bCheckForUpdate Then GetCustomerData(False)
        ' Update_defaults runs only after every shared variable has been assigned, so it sees the
        ' complete new set of values.
        Update_defaults()
        ' The control is disabled and hidden before switching to the main menu.
        Me.Enabled = False
        Me.Visible = False

        ShowScreen(ShowScreenTypes.MainMenu, True, True, True)
        Exit Sub
' Resume Next continues at the statement after the one that failed. An error in one assignment is
' shown, and the remaining fields are still saved and the screen still closes. The only way out
' before saving is the RPM check's Exit Sub.
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    ''' <summary>
    ''' Edits txtDefaultStockLength.
    ''' </summary>
    Private Sub btnDefaultStockLength_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaultStockLength.Click
        On Error GoTo ErrHandler
        ' bPassCode is cleared on every call because frmKeypad is a shared default instance and
        ' may have been opened in pass-code mode elsewhere. If the dialog leaves sValue unchanged,
        ' the field is simply rewritten with its own text.
        frmKeypad.sValue = txtDefaultStockLength.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtDefaultStockLength.Text = frmKeypad.sValue
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub


    Private Sub btnBevelRPM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBevelRPM.Click
        On Error GoTo ErrHandler
        ' Same keypad round trip as the other numeric fields. The bevel RPM is not range-checked
        ' here or on save.
        frmKeypad.sValue = txtBevelRPM.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtBevelRPM.Text = frmKeypad.sValue
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    Private Sub btnPreDrillOffset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreDrillOffset.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = txtPreDrillOffset.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtPreDrillOffset.Text = frmKeypad.sValue
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    Private Sub btnSawToDrill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSawToDrill.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = txtSawToDrill.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtSawToDrill.Text = frmKeypad.sValue
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    Private Sub btnSawKerf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSawKerf.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = txtSawKerf.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtSawKerf.Text = frmKeypad.sValue
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    Private Sub btnSawRPM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSawRPM.Click
        On Error GoTo ErrHandler
        ' The keypad accepts any text for RPM. The 2550–3000 limit is enforced only when btnUpdate
        ' is pressed.
        frmKeypad.sValue = txtSawRPM.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtSawRPM.Text = frmKeypad.sValue
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    Private Sub btnSawBladeDia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSawBladeDia.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = txtSawBladeDia.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtSawBladeDia.Text = frmKeypad.sValue
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    ''' <summary>
    ''' Edits txtBevelZOffset through the keypad.
    ''' </summary>
    Private Sub btnBevelZOffset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBevelZOffset.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = txtBevelZOffset.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtBevelZOffset.Text = frmKeypad.sValue
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    Private Sub btnSawToEyeIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSawToEyeIn.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = txtSawToEyeIn.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtSawToEyeIn.Text = frmKeypad.sValue
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    Private Sub btnPreSawOffset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreSawOffset.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = txtPreSawOffset.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtPreSawOffset.Text = frmKeypad.sValue
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    Private Sub btnBackupDistance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackupDistance.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = txtBackupDistance.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtBackupDistance.Text = frmKeypad.sValue
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    ''' <summary>
    ''' Edits txtBevelKerf through the keypad.
    ''' </summary>
    Private Sub btnBevelKerf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBevelKerf.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = txtBevelKerf.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtBevelKerf.Text = frmKeypad.sValue
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    Private Sub btnSawXOffset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSawXOffset.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = txtSawXOffset.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtSawXOffset.Text = frmKeypad.sValue
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    Private Sub btnFrontYOffset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFrontYOffset.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = txtFrontYOffset.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtFrontYOffset.Text = frmKeypad.sValue
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    ''' <summary>
    ''' Pending field edits are left unsaved. The shared variables keep the values they had before
    ''' this screen was edited.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ShowScreen(ShowScreenTypes.MainMenu, True, True, True)
    End Sub

    Private Sub btnMinAutoload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMinAutoload.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = txtMinAutoload.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtMinAutoload.Text = frmKeypad.sValue
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    Private Sub btnOutfeedTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutfeedTable.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = txtOutfeedTableLength.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtOutfeedTableLength.Text = frmKeypad.sValue
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    Private Sub tsPrintLabels_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsPrintLabels.CheckedChanged

        ' Turning label printing off only disables the barcode switch; its Checked state stays as
        ' it was. btnUpdate still copies tsPrintBarcode.Checked into bPrintBarcode even while the
        ' switch is disabled.
        If tsPrintLabels.Checked = False Then
            tsPrintBarcode.Enabled = False
        Else
            tsPrintBarcode.Enabled = True
        End If
    End Sub

    Private Sub btnMeasureVelocity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMeasureVelocity.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = txtMeasureVelocity.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtMeasureVelocity.Text = frmKeypad.sValue
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    Private Sub btnClampPositions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClampPositions.Click
        ' The remaining buttons open their dialogs modally, so this screen waits until the dialog
        ' closes. None of them has an error handler.
        frmClampPositions.ShowDialog()
    End Sub

    Private Sub btnDustSawTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDustSawTime.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = txtDustSawTime.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtDustSawTime.Text = frmKeypad.sValue
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    Private Sub btnDustFabTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDustFabTime.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = txtDustFabTime.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtDustFabTime.Text = frmKeypad.sValue
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    Private Sub btnBackupVelocity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackupVelocity.Click
        On Error GoTo ErrHandler
        frmKeypad.sValue = txtBackupVelocity.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtBackupVelocity.Text = frmKeypad.sValue
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Resume Next
    End Sub

    Private Sub btnQCSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQCSettings.Click
        frmQCSettings.ShowDialog()
    End Sub

    Private Sub btnViewTotals_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewTotals.Click
        frmTotals.ShowDialog()
    End Sub

    Private Sub btnLabelSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLabelSetup.Click
        frmLabelSetup.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens the RS login dialog from btnRSSettings.
    ''' </summary>
    Private Sub btnRSSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRSSettings.Click
        ' No field on this screen is read or changed around this dialog.
        frmRSLogin.ShowDialog()
    End Sub
End Class
