' Provides the load-time setup, layout centering and value-entry handlers for the manual cutting
' screen. On load it turns off the machine's outputs and drills, clamps and conveyor, then
' switches Automatic to AM.ManualCut and keeps the old mode in AutomaticSave. It then fills the
' entry boxes with defaults, records them in the dPrev* fields and shows or hides panels to suit
' RhinoVersion. The miter and bevel option handlers keep the shared MiterCut and BevelCut flags in
' step with the radio buttons. Each entry button edits its text box through the modal frmKeypad
' and then calls that box's leave handler directly, so the same checks run as when focus leaves
' the box.
Partial Public Class ctlManualCutting
    Inherits BaseUC

    Private Sub ctlManualCutting_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Any failure while centering is skipped, so one bad control does not stop the rest from
        ' being centered.
        On Error Resume Next
        ' Centers each label in its panel, e.g. Panel3 width 400 and Label3 width 100 gives Left =
        ' 200 - 50 = 150; odd results such as 150.5 are rounded when converted to the Integer
        ' Left.
        Label3.Left = (Panel3.Width / 2) - (Label3.Width / 2)
        Label4.Left = (Panel9.Width / 2) - (Label4.Width / 2)
        Label5.Left = (Panel10.Width / 2) - (Label5.Width / 2)
        Label1.Left = (Panel1.Width / 2) - (Label1.Width / 2)
        lblStatusBar.Left = (pnlStatusBar.Width / 2) - (lblStatusBar.Width / 2)
    End Sub

    Private Sub ctlManualCutting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo PROC_ERR
        ' Publishes this instance and its bottom menu through shared fields so code outside the
        ' control can reach them.
        CurctlManualCutting = Me
        BottomMenu = tlpBottomMenu
        ' bLoading stays True for the whole setup and is cleared only at the end, so an error that
        ' jumps to PROC_ERR leaves it True.
        bLoading = True

        ' Animation is turned off so toggleOil can be set checked below without animating, then
        ' turned back on.
        toggleOil.UseAnimation = False
        ' Outputs, conveyor, drills and clamps are all switched off before the screen is set up,
        ' followed by a half-second wait.
        YASKAWA.TurnOffAllOutput()
        ConveyorOFF()
        AllDrillsOff()
        AllClampsOff()

        TPSUTIL.Wait(0.5)
        ' For left-to-right feed the lead and trail controls trade places so the screen matches
        ' the direction the stock travels.
        If FEED_LEFT_TO_RIGHT Then
            SwapControlLocations(TableLayoutPanelLead, TableLayoutPanelTrail)
            SwapControlLocations(picLead, picTrail)
            SwapControlLocations(TableLayoutPanelLTrim, TableLayoutPanelTTrim)
        Else

        End If

        Timer1.Enabled = True
        toggleOil.Checked = True
        SetupToggleSwitches(toggleOil, False)
        toggleOil.UseAnimation = True

        ' The previous mode is kept in AutomaticSave before Automatic is forced to manual cutting.
        AutomaticSave = Automatic
        Automatic = AM.ManualCut

        Ready2Cut = False
        BlockCut = False

        ' These versions, and any machine with a miter, take SawIndex from the tool index of
        ' YASKAWA.mStroke; all others use 0.
        If RhinoVersion = RV.v545 Or RhinoVersion = RV.v145 Or RhinoVersion = RV.vNotcher Or RhinoVersion = RV.vNotcher_Sigma5 Then
            SawIndex = ToolIndex(YASKAWA.mStroke)
        ElseIf bHasMiter Then
            SawIndex = ToolIndex(YASKAWA.mStroke)
        Else
            SawIndex = 0
        End If

        SawStop = False
        ' On a notcher, optMiter is not checked here and MiterCut is left as it was, although
        ' optMiter still turns green.
        If NOTCHER = False Then
            optMiter.Checked = True
        End If

        optMiter.BackColor = Color.Green
        If NOTCHER = False Then
            MiterCut = True
        End If
        txtPart.Text = Part_Name(0)

        New_Stock = True
        LastStkLen = 0

        lblStatusBar.Text = "Enter information -- Press Start..."
        txtPart.Text = Part_Name(0)
        txtHeight.Text = "5"
        txtDepth.Text = "10"
        txtStkLen.Text = "100"
        txtRepeat.Text = "1"
        txtCutLength.Text = "10"
        txtLAngle.Text = "90"
        txtTAngle.Text = "90"
        txtLTrim.Text = "0.5"
        txtTTrim.Text = "0.5"
        txtBarcode.Text = ""

        ' Val returns 0 for text that does not start with a number, so a blank txtSawFeed gives
        ' dPrevSawFeed = 0. txtSawFeed is set per version only further down, so this value comes
        ' from the box's designer text.
        dPrevCutLen = Val(txtCutLength.Text)
        dPrevStockLen = Val(txtStkLen.Text)
        dPrevLAngle = Val(txtLAngle.Text)
        dPrevTAngle = Val(txtTAngle.Text)

        dPrevHeight = Val(txtHeight.Text)
        dPrevDepth = Val(txtDepth.Text)
        dPrevSawFeed = Val(txtSawFeed.Text)
        dPrevRepeat = Val(txtRepeat.Text)
        dPrevTTrim = Val(txtTTrim.Text)

        EngineProcess(0) = 0

        ' Select Case True takes the first case that holds: 45 to under 90, exactly 90, or over 90
        ' up to 135. With the default of 90 both pictures get A90, and an angle outside 45 to 135
        ' leaves the image unchanged.
        Select Case True
            Case Val(txtLAngle.Text) >= 45 And Val(txtLAngle.Text) < 90
                ' For the angled ranges the lead picture is changed only for right-to-left feed,
                ' and the trail picture below only for left-to-right feed.
                If FEED_LEFT_TO_RIGHT Then
                Else
                    picLead.Image = My.Resources.L135
                End If
            Case Val(txtLAngle.Text) = 90
                picLead.Image = My.Resources.A90
            Case Val(txtLAngle.Text) > 90 And Val(txtLAngle.Text) <= 135

                If FEED_LEFT_TO_RIGHT Then
                Else
                    picLead.Image = My.Resources.L45
                End If
        End Select

        Select Case True
            Case Val(txtTAngle.Text) >= 45 And Val(txtTAngle.Text) < 90
                If FEED_LEFT_TO_RIGHT Then
                    picTrail.Image = My.Resources.L135
                Else
                End If
            Case Val(txtTAngle.Text) = 90
                picTrail.Image = My.Resources.A90
            Case Val(txtTAngle.Text) > 90 And Val(txtTAngle.Text) <= 135
                If FEED_LEFT_TO_RIGHT Then
                    picTrail.Image = My.Resources.L45
                Else
                End If
        End Select

        ' RotateFlip changes the bitmap in place, and switching SizeMode away and back makes the
        ' box redraw it. If the box has no image this throws and goes to PROC_ERR.
        pic.SizeMode = PictureBoxSizeMode.AutoSize
        pic.Image.RotateFlip(RotateFlipType.RotateNoneFlipX)
        pic.SizeMode = PictureBoxSizeMode.Zoom

        PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize
        PictureBox1.Image.RotateFlip(RotateFlipType.RotateNoneFlipX)
        PictureBox1.SizeMode = PictureBoxSizeMode.Zoom

        ' The dPrev* values are recorded a second time from the same default text.
        dPrevStockLen = Val(txtStkLen.Text)
        dPrevCutLen = Val(txtCutLength.Text)
        dPrevDepth = Val(txtDepth.Text)
        dPrevHeight = Val(txtHeight.Text)
        dPrevLAngle = Val(txtLAngle.Text)
        dPrevRepeat = Val(txtRepeat.Text)
        dPrevSawFeed = Val(txtSawFeed.Text)
        dPrevTAngle = Val(txtTAngle.Text)

        ' Both cut-type lists offer MITER and BEVEL and start on MITER; they are disabled here and
        ' enabled only for v1350 below.
        cboLeadType.Items.Add("MITER")
        cboLeadType.Items.Add("BEVEL")
        cboLeadType.Text = "MITER"
        cboTrailType.Items.Add("MITER")
        cboTrailType.Items.Add("BEVEL")
        cboTrailType.Text = "MITER"
        cboLeadType.Enabled = False
        cboTrailType.Enabled = False

        ' Sets which controls are shown for each RhinoVersion; a version not listed keeps the
        ' designer settings. The same btnSawFeed entry is labelled SAW FEED or SAW HEIGHT
        ' depending on the version.
        Select Case RhinoVersion

            Case RV.v1500, RV.v14EUR, RV.v16


                Panel10.Visible = True
                pic.Visible = True
                optBevel.Visible = True
                optMiter.Visible = True
                Panel12.Visible = True
                btnLeadAngle.Enabled = True
                btnTrailAngle.Enabled = True
                txtLAngle.Enabled = True
                txtTAngle.Enabled = True
                txtAngle.Enabled = True

                btnClear.Visible = False
                txtBarcode.Visible = False

                btnSawFeed.Text = "SAW FEED"
                txtSawFeed.Text = "1"

            Case RV.v1000, RV.v145, RV.vNotcher, RV.vNotcher_Sigma5, RV.v545, RV.v445
                Panel10.Visible = False
                pic.Visible = False
                optBevel.Visible = False
                optMiter.Visible = False
                Panel12.Visible = False
                btnLeadAngle.Enabled = False
                btnTrailAngle.Enabled = False
                txtLAngle.Enabled = False
                txtTAngle.Enabled = False
                txtAngle.Enabled = False

                btnClear.Visible = False
                txtBarcode.Visible = False

                btnSawFeed.Text = "SAW HEIGHT"
                txtSawFeed.Text = "3"

            Case RV.v215, RV.v245, RV.v290

                Panel10.Visible = False
                pic.Visible = False
                optBevel.Visible = False
                optMiter.Visible = False
                Panel12.Visible = False

                btnLeadAngle.Enabled = False
                btnTrailAngle.Enabled = False
                txtLAngle.Enabled = False
                txtTAngle.Enabled = False
                txtAngle.Enabled = False

                btnClear.Visible = False
                txtBarcode.Visible = False

                btnSawFeed.Text = "SAW HEIGHT"
                txtSawFeed.Text = "1"

                Panel8.Visible = False

            Case RV.v1400, RV.v1300

                Panel10.Visible = True
                pic.Visible = True
                optBevel.Visible = True
                optMiter.Visible = True
                Panel12.Visible = False
                btnLeadAngle.Enabled = True
                btnTrailAngle.Enabled = True
                txtLAngle.Enabled = True
                txtTAngle.Enabled = True
                txtAngle.Enabled = True

                btnClear.Visible = False
                txtBarcode.Visible = False

                btnSawFeed.Text = "SAW FEED"
                txtSawFeed.Text = "3"

            ' These versions hide the lead and trail tables, the angle pictures and Panel1 instead
            ' of the angle controls.
            Case RV.v12, RV.v156, RV.v145OA

                TableLayoutPanel8.Visible = False
                TableLayoutPanel10.Visible = False
                TableLayoutPanelLead.Visible = False
                TableLayoutPanelTrail.Visible = False

                picLead.Visible = False
                picTrail.Visible = False

                Panel1.Visible = False


            ' These versions also hide the saw feed entry, the oil toggle and TableLayoutPanel5.
            Case RV.v19, RV.vNotcher_NG
                Panel10.Visible = False
                pic.Visible = False
                optBevel.Visible = False
                optMiter.Visible = False
                Panel12.Visible = False

                btnLeadAngle.Enabled = False
                btnTrailAngle.Enabled = False
                txtLAngle.Enabled = False
                txtTAngle.Enabled = False
                txtAngle.Enabled = False

                btnClear.Visible = False
                txtBarcode.Visible = False

                btnSawFeed.Visible = False
                txtSawFeed.Visible = False
                Label9.Visible = False
                toggleOil.Visible = False
                TableLayoutPanel5.Visible = False

            ' Only v1350 enables the lead and trail type lists and shows the bevel feed entry.
            Case RV.v1350
                Panel10.Visible = True
                pic.Visible = True
                optBevel.Visible = True
                optMiter.Visible = True
                Panel8.Visible = False
                Panel12.Visible = True
                btnLeadAngle.Enabled = True
                btnTrailAngle.Enabled = True
                txtLAngle.Enabled = True
                txtTAngle.Enabled = True
                txtAngle.Enabled = True

                btnClear.Visible = False
                txtBarcode.Visible = False

                btnSawFeed.Text = "SAW FEED"
                txtSawFeed.Text = "1"

                cboLeadType.Enabled = True
                cboTrailType.Enabled = True
                btnBevelFeed.Visible = True
                txtBevelFeed.Visible = True


        End Select

        bLoading = False

        Return

PROC_ERR:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub optBevel_CheckedChanged(sender As Object, e As EventArgs) Handles optBevel.CheckedChanged
        On Error GoTo PROC_ERR
        Dim bstr As String

        ' Both flags are read back from both buttons because CheckedChanged fires on both checking
        ' and unchecking.
        BevelCut = optBevel.Checked
        MiterCut = optMiter.Checked
        ' On v1350 the picture and the height and depth values are left alone when switching
        ' between bevel and miter.
        If RhinoVersion <> RV.v1350 Then
            If optBevel.Checked = True Then

                optBevel.BackColor = Color.Green
                pic.SizeMode = PictureBoxSizeMode.AutoSize
                ' Checking bevel turns the picture 90 degrees and unchecking turns it 270, so a
                ' check followed by an uncheck returns it to where it started.
                pic.Image.RotateFlip(RotateFlipType.Rotate90FlipNone)
                pic.SizeMode = PictureBoxSizeMode.Zoom

                ' Height and depth trade values, e.g. Height 5 and Depth 10 become Height 10 and
                ' Depth 5; the swap in the Else branch puts them back.
                bstr = txtDepth.Text
                txtDepth.Text = txtHeight.Text
                txtHeight.Text = bstr
            Else

                optBevel.BackColor = Color.Gray

                pic.SizeMode = PictureBoxSizeMode.AutoSize
                pic.Image.RotateFlip(RotateFlipType.Rotate270FlipNone)
                pic.SizeMode = PictureBoxSizeMode.Zoom

                bstr = txtDepth.Text
                txtDepth.Text = txtHeight.Text
                txtHeight.Text = bstr
            End If
        End If

        Return

PROC_ERR:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub optMiter_CheckedChanged(sender As Object, e As EventArgs) Handles optMiter.CheckedChanged
        On Error GoTo PROC_ERR

        ' Only the button colour depends on the state here; the flags are set the same way as in
        ' optBevel_CheckedChanged.
        BevelCut = optBevel.Checked
        MiterCut = optMiter.Checked
        If optMiter.Checked = True Then
            optMiter.BackColor = Color.Green

        Else
            optMiter.BackColor = Color.Gray
        End If

        Return

PROC_ERR:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnHeight_Click(sender As Object, e As EventArgs) Handles btnHeight.Click
        On Error GoTo PROC_ERR
        ' The keypad opens with the current text and writes back whatever sValue holds when it
        ' closes. This handler does not reset bPassCode, so it keeps its last setting.
        frmKeypad.sValue = txtHeight.Text
        frmKeypad.ShowDialog()
        txtHeight.Text = frmKeypad.sValue
        txtHeight.Focus()
        ' Calling the leave handler directly applies the same handling as when focus leaves the
        ' box.
        txtHeight_leave(Nothing, Nothing)

        Return

PROC_ERR:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnDepth_Click(sender As Object, e As EventArgs) Handles btnDepth.Click
        On Error GoTo PROC_ERR
        frmKeypad.sValue = txtDepth.Text
        ' bPassCode is cleared before showing the keypad.
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtDepth.Text = frmKeypad.sValue
        txtDepth.Focus()
        txtDepth_leave(Nothing, Nothing)

        Return

PROC_ERR:
        SafelyDisplayError(Err.Description, "")
    End Sub


    Private Sub btnSawFeed_Click(sender As Object, e As EventArgs) Handles btnSawFeed.Click
        On Error GoTo PROC_ERR
        frmKeypad.sValue = txtSawFeed.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtSawFeed.Text = frmKeypad.sValue
        txtSawFeed.Focus()
        txtSawFeed_leave(Nothing, Nothing)

        Return

PROC_ERR:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnStkLen_Click(sender As Object, e As EventArgs) Handles btnStkLen.Click
        On Error GoTo PROC_ERR
        frmKeypad.sValue = txtStkLen.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtStkLen.Text = frmKeypad.sValue
        txtStkLen.Focus()
        txtStkLen_leave(Nothing, Nothing)

        ' A new stock length sets New_Stock after the leave handler has run, as Load also does.
        New_Stock = True

        Return

PROC_ERR:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnRepeat_Click(sender As Object, e As EventArgs) Handles btnRepeat.Click
        On Error GoTo PROC_ERR
        frmKeypad.sValue = txtRepeat.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtRepeat.Text = frmKeypad.sValue
        txtRepeat.Focus()
        txtRepeat_leave(Nothing, Nothing)

        Return

PROC_ERR:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnCutLen_Click(sender As Object, e As EventArgs) Handles btnCutLen.Click
        On Error GoTo PROC_ERR
        frmKeypad.sValue = txtCutLength.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtCutLength.Text = frmKeypad.sValue
        txtCutLength.Focus()
        txtCutLength_leave(Nothing, Nothing)

        Return

PROC_ERR:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnLeadAngle_Click(sender As Object, e As EventArgs) Handles btnLeadAngle.Click
        On Error GoTo PROC_ERR
        frmKeypad.sValue = txtLAngle.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtLAngle.Text = frmKeypad.sValue
        txtLAngle.Focus()
        ' The lead angle is entered the same way; when the angle controls are disabled for some
        ' versions, this button is disabled as well.
        txtLAngle_leave(Nothing, Nothing)

        Return

PROC_ERR:
        SafelyDisplayError(Err.Description, "")
    End Sub

End Class
