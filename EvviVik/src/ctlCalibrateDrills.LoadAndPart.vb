' Runs the drill-calibration screen: it sets up the layout for the machine model, fills the tool
' and chuck lists from the database, loads part data and applies the operator's measured offsets
' to the tool indexes. LoadScreen runs on Load and sets FabRun.Oil from Mfg, hides back-head and
' chuck controls for some RhinoVersion values and reads the per-motor calibration torques. Part
' selection opens the parts library, and UpdatePartParam copies the SelectedPart record into the
' text boxes and replaces FabRun.Oil. Start calls StartCalibrationNoY when mTY is -1 and
' StartCalibration otherwise. btnEnterValues_Click then changes ToolIndex, YOffset and
' SAW_TO_DRILL_OFFSET from target-minus-measured differences before it calls
' PID_TPS.Update_defaults.
Partial Public Class ctlCalibrateDrills
    Inherits BaseUC



#Region "LOAD SCREEN"
    ''' <summary>
    ''' Steps run in a fixed order: layout per model, torques, tool list, chuck list with default,
    ''' toggle setup and finally ResetControls. An error at any step jumps to SafelyDisplayError and
    ''' skips every step after it.
    ''' </summary>
    Sub LoadScreen()
        On Error GoTo errHandler

        Dim sChuck As String
        Dim sValue As String = ""

        ' Hidden by default; only the v1000 case makes it visible again.
        btnLoadBack.Visible = False

        ' Oil is on unless Mfg contains BRIVATIA in any case. UpdatePartParam later replaces it
        ' with the part's Oil value.
        If Not Mfg.ToUpper.Contains("BRIVATIA") Then
            FabRun.Oil = True
        Else
            FabRun.Oil = False
        End If

        ' v1000 gives the back-head row a height of 25. The other listed models collapse row 3 of
        ' TableLayoutPanel3 to zero and hide the back-head inputs. Models in no case, such as
        ' v1400, keep the designer layout.
        Select Case RhinoVersion
            Case RV.v1000
                'BACK VISIBLE
                TableLayoutPanel2.RowStyles(3).Height = 25
                TableLayoutPanel3.RowStyles(3).Height = 25

                ' The saw setting is a feed with default 1 on the v1000 and v1200 groups, and a
                ' height with default 3 on the 3000/2000/84 group.
                btnSawSetting.Text = "SAW FEED"
                txtSawSetting.Text = "1"
                btnLoadBack.Visible = True
            Case RV.v1200, RV.v600, RV.v6000
                'only 3 toolhs
                TableLayoutPanel3.RowStyles(3).Height = 0

                btnSawSetting.Text = "SAW FEED"
                txtSawSetting.Text = "1"

                btnBackIPlane.Visible = False
                txtBackIPlane.Visible = False

                Label27.Visible = False
                tsBackON.Visible = False
                cboToolNameBack.Visible = False
                txtBackCollet.Visible = False
                txtBackDia.Visible = False
                cboHSKChuckBack.Visible = False
                tsBackTap.Visible = False
                txtBackX.Visible = False
                txtBackY.Visible = False
                txtBackZ.Visible = False
                txtBackDepth.Visible = False

                btnBackIPlane.Visible = False
                txtBackIPlane.Visible = False

            ' This group also hides Label7 and all four HSK chuck combos, so no chuck choice is
            ' shown on these models.
            Case RV.v3001, RV.v3000, RV.v2000, RV.v84v3, RV.v84ET
                'only 3 toolhs
                TableLayoutPanel3.RowStyles(3).Height = 0

                btnSawSetting.Text = "SAW HEIGHT"
                txtSawSetting.Text = "3"

                Label7.Visible = False
                cboHSKChuckBack.Visible = False
                cboHSKChuckBottom.Visible = False
                cboHSKChuckFront.Visible = False
                cboHSKChuckTOP.Visible = False
                btnLoadBack.Visible = False


                Label27.Visible = False
                tsBackON.Visible = False
                cboToolNameBack.Visible = False
                txtBackCollet.Visible = False
                txtBackDia.Visible = False
                cboHSKChuckBack.Visible = False
                tsBackTap.Visible = False
                txtBackX.Visible = False
                txtBackY.Visible = False
                txtBackZ.Visible = False
                txtBackDepth.Visible = False

                btnBackIPlane.Visible = False
                txtBackIPlane.Visible = False

        End Select

        ' When mTY is -1 the dimple-depth inputs are hidden. btnEnterValues_Click then corrects
        ' the top head through YOffset and never reads txtTopDimpleDepth.
        If mTY = -1 Then
            Label6.Visible = False
            Label9.Visible = False
            Label10.Visible = False
            Label11.Visible = False
            txtTopDimpleDepth.Visible = False
            txtFrontDimpleDepth.Visible = False
            txtBottomDimpleDepth.Visible = False
            txtBackDimpleDepth.Visible = False
        End If

        ' Lets the form repaint the layout changes before the database queries run.
        My.Application.DoEvents()

        Dim sDrill As String
        Dim dv As DataView

        ' Motor rows are filtered to this machine number. The sort on Motor_Number is required
        ' because DataView.Find searches on the sort key.
        dv = GetDataView("SELECT PKey, Motor_Number, CalibrationTorque FROM MotorSettings WHERE MachineNumber = " & RhinoVersion, DataDB, "", True)
        dv.Sort = "Motor_Number"

        Dim iRecIdx As Integer
        ' Find looks up the row whose Motor_Number equals the motor index. Top torque comes from
        ' the top Z motor, front from front X and bottom from bottom Z. A null torque becomes 0.
        iRecIdx = dv.Find(mTZ)
        TopTorque = NullCheckNum(dv.Item(iRecIdx).Item("CalibrationTorque"), 0)

        iRecIdx = dv.Find(mFX)
        FrontTorque = NullCheckNum(dv.Item(iRecIdx).Item("CalibrationTorque"), 0)

        iRecIdx = dv.Find(mBZ)
        BottomTorque = NullCheckNum(dv.Item(iRecIdx).Item("CalibrationTorque"), 0)

        ' Back torque is read only when a back X motor exists; otherwise BackTorque keeps whatever
        ' value it already had.
        If mBackX <> -1 Then
            iRecIdx = dv.Find(mBackX)
            BackTorque = NullCheckNum(dv.Item(iRecIdx).Item("CalibrationTorque"), 0)
        End If

        ' Cleared first so that loading the screen again does not add every entry twice.
        cboToolNameTOP.Items.Clear()
        cboToolNameFront.Items.Clear()
        cboToolNameBottom.Items.Clear()
        cboToolNameBack.Items.Clear()

        cboHSKChuckTOP.Items.Clear()
        cboHSKChuckFront.Items.Clear()
        cboHSKChuckBottom.Items.Clear()
        cboHSKChuckBack.Items.Clear()

        ' Kept in the dvDrillLibrary field along with DrillLen. Names are ordered, and each one
        ' goes into all four tool combos in the same order.
        dvDrillLibrary = GetDataView("SELECT DrillName, DrillLen FROM DrillLib ORDER BY DrillName", DataDB, "", True)


        Dim i As Integer
        For i = 0 To dvDrillLibrary.Count - 1
            sDrill = NullCheckStr(dvDrillLibrary.Item(i).Item("DrillName"))
            cboToolNameTOP.Items.Add(sDrill)
            cboToolNameFront.Items.Add(sDrill)
            cboToolNameBottom.Items.Add(sDrill)
            cboToolNameBack.Items.Add(sDrill)
        Next

        dv = GetDataView("SELECT * FROM ChuckLibrary2", DataDB, "", True)

        Dim o As Integer
        ' Every chuck is offered on all four heads. If several rows have IsDefault true, the last
        ' one read becomes sValue.
        For o = 0 To dv.Count - 1
            sChuck = NullCheckStr(dv.Item(o).Item("ChuckName"))
            cboHSKChuckTOP.Items.Add(sChuck)
            cboHSKChuckFront.Items.Add(sChuck)
            cboHSKChuckBottom.Items.Add(sChuck)
            cboHSKChuckBack.Items.Add(sChuck)

            If dv.Item(o).Item("IsDefault") = True Then
                sValue = sChuck
            End If
        Next
        dv.Dispose()
        dv = Nothing
        ' With no default chuck in the library, the fallback is HSK4001 on v1400 and HSK3201 on
        ' every other model.
        If sValue = "" Then
            If RhinoVersion = RV.v1400 Then
                cboHSKChuckTOP.Text = "HSK4001"
                cboHSKChuckFront.Text = "HSK4001"
                cboHSKChuckBottom.Text = "HSK4001"
                cboHSKChuckBack.Text = "HSK4001"
            Else
                cboHSKChuckTOP.Text = "HSK3201"
                cboHSKChuckFront.Text = "HSK3201"
                cboHSKChuckBottom.Text = "HSK3201"
                cboHSKChuckBack.Text = "HSK3201"
            End If
        Else
            cboHSKChuckTOP.Text = sValue
            cboHSKChuckFront.Text = sValue
            cboHSKChuckBottom.Text = sValue
            cboHSKChuckBack.Text = sValue
        End If

        ' Only toggle switches placed directly in TableLayoutPanel2 are set up here, each with
        ' animation turned on.
        Dim ct As Control
        For Each ct In TableLayoutPanel2.Controls
            If TypeOf ct Is JCS.ToggleSwitch Then
                With CType(ct, JCS.ToggleSwitch)
                    .UseAnimation = True
                    SetupToggleSwitches(CType(ct, JCS.ToggleSwitch), False)
                End With
            End If
        Next

        ' Runs last so that it acts on the lists and defaults filled above.
        ResetControls()

        Exit Sub
errHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    Private Sub ctlCalibrateDrills_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The instance is stored in CurctlCalibrateDrills before LoadScreen runs.
        CurctlCalibrateDrills = Me
        LoadScreen()
    End Sub
#End Region

#Region "SELECT PART"
    Private Sub btnPartLength_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPartLength.Click
        On Error GoTo errHandler

        ' The keypad opens with the current stock size, and whatever it returns is written back
        ' unchecked.
        frmKeypad.sValue = txtStockSize.Text
        frmKeypad.ShowDialog()
        txtStockSize.Text = frmKeypad.sValue
        txtStockSize.Focus()

        Exit Sub
errHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    Private Sub btnStart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStart.Click
        On Error GoTo errHandler

        ' Picks the routine by whether the top head has a Y motor. The handler re-enables the form
        ' so an error never leaves it disabled.
        If mTY = -1 Then
            StartCalibrationNoY()
        Else
            StartCalibration()

        End If

        Exit Sub
errHandler:
        SafelyDisplayError(Err.Description, "")
        Me.Enabled = True
        Exit Sub
        Resume
    End Sub

    Private Sub btnSelectPart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelectPart.Click
        ' The flag is set before the parts library screen is shown.
        SelectPartBool = True
        ShowScreen(ShowScreenTypes.PartsLibrary, True, False, True)
    End Sub

    ''' <summary>
    ''' Returns True when SelectedPart is empty, since nothing changes, or when the part is found
    ''' and its values are copied. Returns False when no row matches or an error occurs. Nulls
    ''' become 0, and every value is rounded to three decimals.
    ''' </summary>
    Public Function UpdatePartParam() As Boolean
        'get part record

        On Error GoTo errHandler

        If SelectedPart <> "" Then
            Dim dv As DataView
            ' Single quotes in the part name are doubled so the SQL string literal stays intact.
            dv = GetDataView("SELECT * FROM EXTRUSION WHERE PART_NAME = '" & SelectedPart.Replace("'", "''") & "'", DataDB, "", True)
            If dv.Table.Rows.Count > 0 Then
                ' Lead trim is written only when it rounds to a nonzero value. For example 0.0004
                ' rounds to 0, so the trim already on screen stays.
                If (Math.Round(NullCheckNum(dv.Item(0).Item("LeadTrim"), 0), 3)) <> 0 Then
                    txtTrim.Text = Math.Round(NullCheckNum(dv.Item(0).Item("LeadTrim"), 0), 3)
                End If
                txtHeight.Text = Math.Round(NullCheckNum(dv.Item(0).Item("HEIGHT"), 0), 3)
                txtDepth.Text = Math.Round(NullCheckNum(dv.Item(0).Item("DEPTH"), 0), 3)
                txtTopIPlane.Text = Math.Round(NullCheckNum(dv.Item(0).Item("IPLANETOP"), 0), 3)
                txtFrontIPlane.Text = Math.Round(NullCheckNum(dv.Item(0).Item("IPLANEFRONT"), 0), 3)
                txtBottomIPlane.Text = Math.Round(NullCheckNum(dv.Item(0).Item("IPLANEBOTTOM"), 0), 3)
                txtBackIPlane.Text = Math.Round(NullCheckNum(dv.Item(0).Item("IPLANEBACK"), 0), 3)
                ' This replaces the Mfg-based default that LoadScreen set.
                FabRun.Oil = NullCheckBool(dv.Item(0).Item("Oil"))
            Else
                ' No matching part leaves every field as it was.
                Return False
            End If
            dv.Dispose()
            dv = Nothing
        End If

        Return True
errHandler:
        SafelyDisplayError(Err.Description, "")
        Return False
        Resume
    End Function
#End Region

#Region "MISC"
    ''' <summary>
    ''' Turns off the input panel and this button so the values cannot be applied twice. Each
    ''' enabled head is corrected by target minus measured, and Val returns 0 for empty or
    ''' non-numeric text.
    ''' </summary>
    Private Sub btnEnterValues_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEnterValues.Click
        On Error GoTo errHandler

        TableLayoutPanel3.Enabled = False
        btnEnterValues.Enabled = False


        Dim dLocation As Single
        Dim sMsg As String

        If tsTopON.Checked Then
            ' Example: target X 10.000 and measured 10.012 give -0.012, so ToolIndex(mTX) drops by
            ' 0.012. The arithmetic is Single precision.
            dLocation = Val(txtTopX.Text) - Val(txtTopMeasuredX.Text)
            ToolIndex(mTX) += dLocation

            If FEED_LEFT_TO_RIGHT Then
                If mTY = -1 Then
                    dLocation = Val(txtTopY.Text) - Val(txtTopMeasuredY.Text)
                    YOffset(mTX) -= dLocation
                Else
                    dLocation = Val(txtTopY.Text) - Val(txtTopMeasuredY.Text)
                    ' Y is subtracted: target 5.00 and measured 5.01 give -0.01, so the Y index
                    ' rises by 0.01.
                    ToolIndex(mTY) -= dLocation


                    ' The dimple target is 0.02. A measured depth of 0.015 gives +0.005 on the top
                    ' Z index.
                    dLocation = 0.02 - Val(txtTopDimpleDepth.Text)
                    ToolIndex(mTZ) += dLocation
                End If
            Else
                If mTY = -1 Then
                    dLocation = Val(txtTopY.Text) - Val(txtTopMeasuredY.Text)
                    YOffset(mTX) -= dLocation
                Else
                    dLocation = 0.02 - Val(txtTopDimpleDepth.Text)
                    ToolIndex(mTZ) += dLocation

                    dLocation = Val(txtTopY.Text) - Val(txtTopMeasuredY.Text)
                    ' A zero difference skips the Y update and its guard.
                    If dLocation <> 0 Then
                        ' The top Y index must stay above zero. For example, an index of 0.5 with
                        ' a difference of 0.6 leaves -0.1, which falls to the Else branch.
                        If ToolIndex(mTY) - dLocation > 0 Then
                            ToolIndex(mTY) -= dLocation
                        Else
                            ' The top Y index is left alone. The saw-to-drill offset and the other
                            ' heads' Y indexes are shifted instead, and the operator is warned.
                            ' Exiting here skips the remaining heads and Update_defaults, although
                            ' the changes already made stay in ToolIndex.
                            SAW_TO_DRILL_OFFSET -= (dLocation)
                            ToolIndex(mFY) += dLocation
                            ToolIndex(mBY) += dLocation
                            If mBackY <> -1 Then
                                ToolIndex(mBackY) += dLocation
                            End If

                            sMsg = "SAW TO DRILL OFFSET WAS INCORRECT, YOU MUST RECALIBRATE"
                            OPTMSG(sMsg, False)
                            ResetControls()
                            Exit Sub
                        End If
                        'we COULD reset the top and bototm tool indexes to the offset.
                        'We'd have to set the saw offset, front tool, and bottom tool index all with the opposite vaule.
                        'Let the operator recalibrate though
                    End If
                End If
            End If
        End If

        If tsFrontON.Checked Then
            ' Front Z is corrected the same way as top X. Both feed directions handle the front
            ' head identically, and with a Y motor the dimple correction goes to the front X
            ' index.
            dLocation = Val(txtFrontZ.Text) - Val(txtFrontMeasuredZ.Text)
            ToolIndex(mFZ) += dLocation

            If FEED_LEFT_TO_RIGHT Then
                If mFY = -1 Then
                    dLocation = Val(txtFrontY.Text) - Val(txtFrontMeasuredY.Text)
                    YOffset(mFX) -= dLocation
                Else
                    dLocation = Val(txtFrontY.Text) - Val(txtFrontMeasuredY.Text)
                    ToolIndex(mFY) -= dLocation

                    dLocation = 0.02 - Val(txtFrontDimpleDepth.Text)
                    ToolIndex(mFX) += dLocation
                End If
            Else
                If mFY = -1 Then
                    dLocation = Val(txtFrontY.Text) - Val(txtFrontMeasuredY.Text)
                    YOffset(mFX) -= dLocation
                Else
                    dLocation = Val(txtFrontY.Text) - Val(txtFrontMeasuredY.Text)
                    ToolIndex(mFY) -= dLocation

                    dLocation = 0.02 - Val(txtFrontDimpleDepth.Text)
                    ToolIndex(mFX) += dLocation
                End If
            End If
        End If

        If tsBottomON.Checked Then
            ' The bottom head mirrors the top head, but the dimple correction on bottom Z comes
            ' before the Y correction.
            dLocation = Val(txtBottomX.Text) - Val(txtBottomMeasuredX.Text)
            ToolIndex(mBX) += dLocation

            If FEED_LEFT_TO_RIGHT Then
                If mBY = -1 Then
                    dLocation = Val(txtBottomY.Text) - Val(txtBottomMeasuredY.Text)
                    YOffset(mBX) -= dLocation
                Else
                    dLocation = 0.02 - Val(txtBottomDimpleDepth.Text)
                    ToolIndex(mBZ) += dLocation

                    dLocation = Val(txtBottomY.Text) - Val(txtBottomMeasuredY.Text)
                    ToolIndex(mBY) -= dLocation
                End If
            Else
                If mBY = -1 Then
                    dLocation = Val(txtBottomY.Text) - Val(txtBottomMeasuredY.Text)
                    YOffset(mBX) -= dLocation
                Else
                    dLocation = 0.02 - Val(txtBottomDimpleDepth.Text)
                    ToolIndex(mBZ) += dLocation

                    dLocation = Val(txtBottomY.Text) - Val(txtBottomMeasuredY.Text)
                    If dLocation <> 0 Then
                        ' Same guard as the top head, except that the top, front and back Y
                        ' indexes move while the bottom Y index stays.
                        If ToolIndex(mBY) - dLocation > 0 Then
                            ToolIndex(mBY) -= dLocation
                        Else
                            SAW_TO_DRILL_OFFSET -= (dLocation)
                            ToolIndex(mFY) += dLocation
                            ToolIndex(mTY) += dLocation
                            If mBackY <> -1 Then
                                ToolIndex(mBackY) += dLocation
                            End If

                            sMsg = "SAW TO DRILL OFFSET WAS INCORRECT, YOU MUST RECALIBRATE"
                            OPTMSG(sMsg, False)
                            ResetControls()
                            Exit Sub
                        End If
                        'we COULD reset the top and bototm tool indexes to the offset.
                        'We'd have to set the saw offset, front tool, and bottom tool index all with the opposite vaule.
                        'Let the operator recalibrate though
                    End If
                End If
            End If
        End If

        ' The back head ignores feed direction. Without a back Y motor the Y difference goes to
        ' YOffset, and with one the dimple correction goes to the back X index.
        If tsBackON.Checked Then
            dLocation = Val(txtBackZ.Text) - Val(txtBackMeasuredZ.Text)
            ToolIndex(mBackZ) += dLocation

            If mBackY = -1 Then
                dLocation = Val(txtBackY.Text) - Val(txtBackMeasuredY.Text)
                YOffset(mBackX) -= dLocation
            Else
                dLocation = 0.02 - Val(txtBackDimpleDepth.Text)
                ToolIndex(mBackX) += dLocation

                dLocation = Val(txtBackY.Text) - Val(txtBackMeasuredY.Text)
                ToolIndex(mBackY) -= dLocation
            End If
        End If

        ' Defaults are saved only after every enabled head has been applied; the early exits above
        ' never reach this call.
        Call PID_TPS.Update_defaults()

        sMsg = "TOOL INDEXES CALIBRATED"
        OptOK(sMsg, False)

        ResetControls()

        Exit Sub
errHandler:
        SafelyDisplayError(Err.Description, "")
        Me.Enabled = True
        Exit Sub
        Resume
    End Sub


#End Region

End Class
