' Settings screen that moves machine values between the shared YASKAWA object, a few module-level
' values and the text boxes and toggle switches shown here. The Load handler stores this instance
' in CurctlNotcherSettings, fills the company name and merge path boxes, then calls LoadScreen.
' LoadScreen runs PID_TPS.Load_Defaults and copies the results into the controls. Each small
' button opens the modal frmKeypad on one text box and writes the typed value back into that box
' only. Nothing reaches YASKAWA until btnUpdate copies every control back and calls
' PID_TPS.Update_defaults; Exit and the merge format button leave without copying.
Partial Public Class ctlNotcherSettings
    Inherits EvviVik.BaseUC

    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click

        ' If any conversion below raises, control jumps to CatchError. Fields already assigned
        ' keep their new values and the rest keep their old ones, Update_defaults is not called,
        ' and the screen stays open.
        On Error GoTo CatchError


        ' Each numeric box goes through NullCheckNum, with 0 as its second argument, before it
        ' replaces the YASKAWA value.
        YASKAWA.Eye_to_SawOUT = NullCheckNum(txtEyeToSawOut.Text, 0)
        YASKAWA.NotchOffset = NullCheckNum(txtNotchOffset.Text, 0)
        YASKAWA.Notch_to_SawOut = NullCheckNum(txtNotchToSawOut.Text, 0)
        YASKAWA.Saw_Spacing = NullCheckNum(txtSawSpacing.Text, 0)
        YASKAWA.Notch_Width = NullCheckNum(txtNotchWidth.Text, 0)
        YASKAWA.SawOutDelay = NullCheckNum(txtSawOutDelay.Text, 0)
        YASKAWA.SawInDelay = NullCheckNum(txtSawInDelay.Text, 0)
        YASKAWA.NotchDelay = NullCheckNum(txtNotchDelay.Text, 0)
        YASKAWA.Zone1Adjust = NullCheckNum(TxtZone1Adjust.Text, 0)
        YASKAWA.Zone2Adjust = NullCheckNum(TxtZone2Adjust.Text, 0)
        YASKAWA.Zone3Adjust = NullCheckNum(TxtZone3Adjust.Text, 0)
        YASKAWA.Zone4Adjust = NullCheckNum(TxtZone4Adjust.Text, 0)
        YASKAWA.Zone5Adjust = NullCheckNum(TxtZone5Adjust.Text, 0)
        YASKAWA.Zone6Adjust = NullCheckNum(TxtZone6Adjust.Text, 0)

        dDefaultStockLength = NullCheckNum(txtDefaultStockLength.Text, 0)

        ' Company name and merge path are copied as raw text with no conversion.
        Mfg = txtCompanyName.Text
        NetAddress = txtMergePath.Text


        ' Each toggle maps straight to its Boolean: checked sets True and unchecked sets False.
        If tsExtEncoder.Checked Then
            YASKAWA.ExtEncoder = True
        Else
            YASKAWA.ExtEncoder = False
        End If
        If tsFishMouth.Checked Then
            YASKAWA.FishMouth = True
        Else
            YASKAWA.FishMouth = False
        End If

        If tsOptimize.Checked Then
            bOptimize = True
        Else
            bOptimize = False
        End If
        ' Runs only after every field above is assigned, so it works on the complete new set. The
        ' return to the main menu comes after it, so an error here leaves the user on this screen
        ' with the message shown.
        PID_TPS.Update_defaults()
        ShowScreen(ShowScreenTypes.MainMenu, True, False, True) 'go back to the main menu

        Exit Sub

        'show the error in the message box
CatchError:
        SafelyDisplayError(Err.Description, "")
        Exit Sub

    End Sub


    ''' <summary>
    ''' Public so the screen can be refilled outside the Load handler. It does not touch
    ''' txtCompanyName or txtMergePath, which only the Load handler fills.
    ''' </summary>
    Public Sub LoadScreen()

        On Error GoTo catcherror

        ' Called before any box is filled, so the boxes show whatever YASKAWA and
        ' dDefaultStockLength hold once it returns.
        PID_TPS.Load_Defaults()
        ' Numbers are assigned to Text by implicit conversion; btnUpdate_Click converts them back
        ' through NullCheckNum.
        txtEyeToSawOut.Text = YASKAWA.Eye_to_SawOUT
        txtNotchOffset.Text = YASKAWA.NotchOffset
        txtNotchToSawOut.Text = YASKAWA.Notch_to_SawOut
        txtSawSpacing.Text = YASKAWA.Saw_Spacing
        txtNotchWidth.Text = YASKAWA.Notch_Width
        txtSawOutDelay.Text = YASKAWA.SawOutDelay
        txtSawInDelay.Text = YASKAWA.SawInDelay
        txtNotchDelay.Text = YASKAWA.NotchDelay
        txtDefaultStockLength.Text = dDefaultStockLength
        TxtZone1Adjust.Text = YASKAWA.Zone1Adjust
        TxtZone2Adjust.Text = YASKAWA.Zone2Adjust
        TxtZone3Adjust.Text = YASKAWA.Zone3Adjust
        TxtZone4Adjust.Text = YASKAWA.Zone4Adjust
        TxtZone5Adjust.Text = YASKAWA.Zone5Adjust
        TxtZone6Adjust.Text = YASKAWA.Zone6Adjust

        ' Switch states are set from the flags here, the reverse of the mapping in
        ' btnUpdate_Click.
        If YASKAWA.FishMouth Then
            tsFishMouth.Checked = True
        Else
            tsFishMouth.Checked = False
        End If

        If YASKAWA.ExtEncoder Then
            tsExtEncoder.Checked = True
        Else
            tsExtEncoder.Checked = False
        End If


        If bOptimize Then
            tsOptimize.Checked = True
        Else
            tsOptimize.Checked = False
        End If

        Exit Sub

        'show the error in the message box
catchError:
        ' After an error part way through, the boxes filled so far show the loaded values and the
        ' rest keep their previous text.
        SafelyDisplayError(Err.Description, "")
        Exit Sub


    End Sub


    Private Sub ctlNotcherSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Stores this instance in CurctlNotcherSettings before anything else runs, so it is set
        ' even if LoadScreen reports an error.
        CurctlNotcherSettings = Me
        txtCompanyName.Text = Mfg
        txtMergePath.Text = NetAddress
        ' Called last, after the two text values are set, so its own error handler covers only the
        ' numeric fields and switches.
        LoadScreen()

    End Sub

    ''' <summary>
    ''' Leaves without copying the boxes back, so edits made on this screen are not applied to
    ''' YASKAWA.
    ''' </summary>
    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click

        ShowScreen(ShowScreenTypes.MainMenu, True, False, True)

    End Sub

    ''' <summary>
    ''' Shows the keypad modally, with the current text as its starting value and bPassCode cleared.
    ''' Whatever sValue holds when it closes replaces the box text. Nothing is saved until Update is
    ''' pressed.
    ''' </summary>
    Private Sub btnEyeToSawOut_Click(sender As Object, e As EventArgs) Handles btnEyeToSawOut.Click

        On Error GoTo CatchError

        frmKeypad.sValue = txtEyeToSawOut.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtEyeToSawOut.Text = frmKeypad.sValue
        Exit Sub

        'show the error in the message box
CatchError:
        SafelyDisplayError(Err.Description, "")
        Exit Sub

    End Sub

    Private Sub btnNotchToSawOut_Click(sender As Object, e As EventArgs) Handles btnNotchToSawOut.Click

        On Error GoTo CatchError
        frmKeypad.sValue = txtNotchToSawOut.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtNotchToSawOut.Text = frmKeypad.sValue

        Exit Sub

        'show the error in the message box
CatchError:
        SafelyDisplayError(Err.Description, "")
        Exit Sub

    End Sub

    Private Sub btnNotchOffset_Click(sender As Object, e As EventArgs) Handles btnNotchOffset.Click

        On Error GoTo CatchError
        frmKeypad.sValue = txtNotchOffset.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtNotchOffset.Text = frmKeypad.sValue
        Exit Sub

        'show the error in the message box
CatchError:
        SafelyDisplayError(Err.Description, "")
        Exit Sub

    End Sub

    Private Sub btnNotchWidth_Click(sender As Object, e As EventArgs) Handles btnNotchWidth.Click

        On Error GoTo CatchError
        frmKeypad.sValue = txtNotchWidth.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtNotchWidth.Text = frmKeypad.sValue
        Exit Sub

        'show the error in the message box
CatchError:
        SafelyDisplayError(Err.Description, "")
        Exit Sub

    End Sub

    Private Sub btnSawSpacing_Click(sender As Object, e As EventArgs) Handles btnSawSpacing.Click

        On Error GoTo CatchError
        frmKeypad.sValue = txtSawSpacing.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtSawSpacing.Text = frmKeypad.sValue
        Exit Sub

        'show the error in the message box
CatchError:
        SafelyDisplayError(Err.Description, "")
        Exit Sub

    End Sub

    Private Sub btnNotchDelay_Click(sender As Object, e As EventArgs) Handles btnNotchDelay.Click

        On Error GoTo CatchError
        frmKeypad.sValue = txtNotchDelay.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtNotchDelay.Text = frmKeypad.sValue
        Exit Sub

        'show the error in the message box
CatchError:
        SafelyDisplayError(Err.Description, "")
        Exit Sub

    End Sub

    Private Sub btnSawInDelay_Click(sender As Object, e As EventArgs) Handles btnSawInDelay.Click

        On Error GoTo CatchError
        frmKeypad.sValue = txtSawInDelay.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtSawInDelay.Text = frmKeypad.sValue
        Exit Sub

        'show the error in the message box
CatchError:
        SafelyDisplayError(Err.Description, "")
        Exit Sub

    End Sub

    Private Sub btnSawOutDelay_Click(sender As Object, e As EventArgs) Handles btnSawOutDelay.Click

        On Error GoTo CatchError
        frmKeypad.sValue = txtSawOutDelay.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtSawOutDelay.Text = frmKeypad.sValue
        Exit Sub

        'show the error in the message box
CatchError:
        SafelyDisplayError(Err.Description, "")
        Exit Sub

    End Sub


    ''' <summary>
    ''' Switches screens without running btnUpdate_Click, so unsaved edits here are not written to
    ''' YASKAWA.
    ''' </summary>
    Private Sub btnMergeFormat_Click(sender As Object, e As EventArgs) Handles btnMergeFormat.Click

        ShowScreen(ShowScreenTypes.MergeFileFormat, True, False, True)

    End Sub

    ''' <summary>
    ''' Each of the six zone adjust buttons uses the same keypad round trip on its own text box. No
    ''' range check is made here, so any value the keypad returns lands in the box.
    ''' </summary>
    Private Sub BtnZone1Adjust_Click(sender As Object, e As EventArgs) Handles BtnZone1Adjust.Click

        On Error GoTo CatchError
        frmKeypad.sValue = TxtZone1Adjust.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        TxtZone1Adjust.Text = frmKeypad.sValue

        Exit Sub

        'show the error in the message box
CatchError:
        SafelyDisplayError(Err.Description, "")
        Exit Sub

    End Sub

    Private Sub BtnZone2Adjust_Click(sender As Object, e As EventArgs) Handles BtnZone2Adjust.Click

        On Error GoTo CatchError
        frmKeypad.sValue = TxtZone2Adjust.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        TxtZone2Adjust.Text = frmKeypad.sValue
        Exit Sub

        'show the error in the message box
CatchError:
        SafelyDisplayError(Err.Description, "")
        Exit Sub

    End Sub

    Private Sub BtnZone3Adjust_Click(sender As Object, e As EventArgs) Handles BtnZone3Adjust.Click

        On Error GoTo CatchError
        frmKeypad.sValue = TxtZone3Adjust.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        TxtZone3Adjust.Text = frmKeypad.sValue
        Exit Sub

        'show the error in the message box
CatchError:
        SafelyDisplayError(Err.Description, "")
        Exit Sub

    End Sub


    Private Sub BtnZone4Adjust_Click(sender As Object, e As EventArgs) Handles BtnZone4Adjust.Click

        On Error GoTo CatchError
        frmKeypad.sValue = TxtZone4Adjust.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        TxtZone4Adjust.Text = frmKeypad.sValue
        Exit Sub

        'show the error in the message box
CatchError:
        SafelyDisplayError(Err.Description, "")
        Exit Sub

    End Sub

    Private Sub BtnZone5Adjust_Click(sender As Object, e As EventArgs) Handles BtnZone5Adjust.Click

        On Error GoTo CatchError
        frmKeypad.sValue = TxtZone5Adjust.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        TxtZone5Adjust.Text = frmKeypad.sValue
        Exit Sub

        'show the error in the message box
CatchError:
        SafelyDisplayError(Err.Description, "")
        Exit Sub

    End Sub

    ''' <summary>
    ''' Stock length edits land in txtDefaultStockLength and reach dDefaultStockLength only through
    ''' btnUpdate_Click.
    ''' </summary>
    Private Sub btnDefaultStockLength_Click(sender As Object, e As EventArgs) Handles btnDefaultStockLength.Click

        On Error GoTo CatchError
        frmKeypad.sValue = txtDefaultStockLength.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtDefaultStockLength.Text = frmKeypad.sValue

        Exit Sub

        'show the error in the message box
CatchError:
        SafelyDisplayError(Err.Description, "")
        Exit Sub

    End Sub

    ''' <summary>
    ''' Last of the zone buttons. It writes only TxtZone6Adjust, which btnUpdate_Click maps to
    ''' YASKAWA.Zone6Adjust.
    ''' </summary>
    Private Sub BtnZone6Adjust_Click(sender As Object, e As EventArgs) Handles BtnZone6Adjust.Click

        On Error GoTo CatchError
        frmKeypad.sValue = TxtZone6Adjust.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        TxtZone6Adjust.Text = frmKeypad.sValue
        Exit Sub

        'show the error in the message box
CatchError:
        SafelyDisplayError(Err.Description, "")
        Exit Sub

    End Sub

End Class
