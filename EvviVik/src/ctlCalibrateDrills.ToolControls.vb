' Sets up and drives the drill calibration panel for the top, front, bottom and back sides.
' ResetControls restores the default values and then overlays them with the first saved row of
' CalibrateDrillsSettings. Four LOAD/PARK buttons either call LoadTools or run SMMove sequences.
' Each button's caption is the only state its handler checks to pick a branch. Choosing a tool
' name looks up DrillLib to fill in the diameter and collet, and ResetControls calls those same
' handlers directly. TextChanged handlers copy the nominal coordinates into the matching measured
' boxes, so loading settings also seeds the measured entries.
Imports System.Data.OleDb
Imports Google.Apis.Sheets.v4
Imports Google.Apis.Auth.OAuth2
Imports Google.Apis.Services
Imports Google.Apis.Util.Store
Imports Google.Apis.Sheets.v4.Data

Partial Public Class ctlCalibrateDrills
    Inherits BaseUC

    ''' <summary>
    ''' Runs in three stages: hard-coded defaults, then values from the database where a settings
    ''' row exists, then fixed dimple depths. Because the dimple depths come last, those four boxes
    ''' are never taken from the table. The start controls end up enabled and the value-entry panel
    ''' disabled.
    ''' </summary>
    Private Sub ResetControls()
        On Error GoTo Handler
        TableLayoutPanel2.Enabled = True
        btnStart.Enabled = True
        TableLayoutPanel9.Enabled = True
        TableLayoutPanel3.Enabled = False
        btnEnterValues.Enabled = False

        ' The measured boxes are re-enabled on every reset, and each is paired with one of the
        ' TextChanged mirrors at the end of the class.
        txtBackMeasuredY.Enabled = True
        txtBackMeasuredZ.Enabled = True
        txtTopMeasuredX.Enabled = True
        txtTopMeasuredY.Enabled = True
        txtFrontMeasuredY.Enabled = True
        txtFrontMeasuredZ.Enabled = True
        txtBottomMeasuredX.Enabled = True
        txtBottomMeasuredY.Enabled = True
        txtMeasuredLength.Text = "0"

        lblStatus.Text = ""

        ' The default comes from the box name. "Depth" is checked before "Dia", so a name
        ' containing both gets .375. For example, txtTopDepth gets .375, txtTopDia gets 0 and
        ' txtTopX gets 1.
        For Each C As Control In TableLayoutPanel2.Controls
            If TypeOf C Is TextBox Then
                If C.Name.Contains("Depth") Then
                    C.Text = ".375"
                Else
                    If C.Name.Contains("Dia") Then
                        C.Text = "0"
                    Else
                        C.Text = "1"
                    End If
                End If
            End If
        Next

        ' These part size defaults last only when CalibrateDrillsSettings has no rows; otherwise
        ' the block below replaces them.
        txtStockSize.Text = "289"
        txtHeight.Text = "5"
        txtDepth.Text = "10"

        txtTrim.Text = "0.5"

        For Each C As Control In TableLayoutPanel3.Controls
            If TypeOf C Is TextBox Then
                C.Text = "1"
            End If
        Next


        ' Only row 0 is read. If the table is empty the whole block is skipped and the defaults
        ' above remain.
        Dim DV As DataView = modAlnoviaUtils.GetDataView("SELECT * FROM CalibrateDrillsSettings", DataDB, "", True)
        If DV.Count > 0 Then
            ' Rounds every Single or Double column of row 0 to three decimals in place, turning
            ' nulls into 0 first. For example, 1.23456 becomes 1.235 before it reaches any text
            ' box.
            For i As Integer = 0 To DV.Table.Columns.Count - 1
                If DV.Table.Columns(i).DataType Is GetType(Single) OrElse DV.Table.Columns(i).DataType Is GetType(Double) Then
                    DV.Item(0)(i) = Math.Round(NullCheckNum(DV(0)(i), 0), 3)
                End If
            Next
            tsTopON.Checked = NullCheckBool(DV.Item(0)("TopOn"))
            cboToolNameTOP.Text = NullCheckStr(DV.Item(0)("TopTool"))
            ' Calls the handler directly so that diameter and collet are filled from DrillLib for
            ' the saved name, whether or not setting Text raised the event. The chuck is set only
            ' after this, and the same pattern repeats for the other three sides.
            If NullCheckStr(cboToolNameTOP.Text) <> "" Then cboToolNameTOP_SelectedValueChanged(Nothing, Nothing)
            cboHSKChuckTOP.Text = NullCheckStr(DV.Item(0)("TopChuck"))
            tsTopTap.Checked = NullCheckBool(DV.Item(0)("TopTap"))
            txtTopX.Text = NullCheckNum(DV.Item(0)("TopX"), 3)
            txtTopY.Text = NullCheckNum(DV.Item(0)("TopY"), 3)
            txtTopZ.Text = NullCheckNum(DV.Item(0)("TopZ"), 3)
            txtTopDepth.Text = NullCheckNum(DV.Item(0)("TopDepth"), 3)

            tsFrontON.Checked = NullCheckBool(DV.Item(0)("FrontOn"))
            cboToolNameFront.Text = NullCheckStr(DV.Item(0)("FrontTool"))
            If NullCheckStr(cboToolNameFront.Text) <> "" Then cboToolNameFront_SelectedValueChanged(Nothing, Nothing)
            cboHSKChuckFront.Text = NullCheckStr(DV.Item(0)("FrontChuck"))
            tsFrontTap.Checked = NullCheckBool(DV.Item(0)("FrontTap"))
            txtFrontX.Text = NullCheckNum(DV.Item(0)("FrontX"), 3)
            txtFrontY.Text = NullCheckNum(DV.Item(0)("FrontY"), 3)
            txtFrontZ.Text = NullCheckNum(DV.Item(0)("FrontZ"), 3)
            txtFrontDepth.Text = NullCheckNum(DV.Item(0)("FrontDepth"), 3)

            tsBottomON.Checked = NullCheckBool(DV.Item(0)("BottomOn"))
            cboToolNameBottom.Text = NullCheckStr(DV.Item(0)("BottomTool"))
            If NullCheckStr(cboToolNameBottom.Text) <> "" Then cboToolNameBottom_SelectedValueChanged(Nothing, Nothing)
            cboHSKChuckBottom.Text = NullCheckStr(DV.Item(0)("BottomChuck"))
            tsBottomTap.Checked = NullCheckBool(DV.Item(0)("BottomTap"))
            txtBottomX.Text = NullCheckNum(DV.Item(0)("BottomX"), 3)
            txtBottomY.Text = NullCheckNum(DV.Item(0)("BottomY"), 3)
            txtBottomZ.Text = NullCheckNum(DV.Item(0)("BottomZ"), 3)
            txtBottomDepth.Text = NullCheckNum(DV.Item(0)("BottomDepth"), 3)

            tsBackON.Checked = NullCheckBool(DV.Item(0)("BackOn"))
            cboToolNameBack.Text = NullCheckStr(DV.Item(0)("BackTool"))
            If NullCheckStr(cboToolNameBack.Text) <> "" Then cboToolNameBack_SelectedValueChanged(Nothing, Nothing)
            cboHSKChuckBack.Text = NullCheckStr(DV.Item(0)("BackChuck"))
            tsBackTap.Checked = NullCheckBool(DV.Item(0)("BackTap"))
            txtBackX.Text = NullCheckNum(DV.Item(0)("BackX"), 3)
            txtBackY.Text = NullCheckNum(DV.Item(0)("BackY"), 3)
            txtBackZ.Text = NullCheckNum(DV.Item(0)("BackZ"), 3)
            txtBackDepth.Text = NullCheckNum(DV.Item(0)("BackDepth"), 3)

            txtStockSize.Text = NullCheckNum(DV.Item(0)("PartLength"), 3)
            txtHeight.Text = NullCheckNum(DV.Item(0)("PartHeight"), 3)
            txtDepth.Text = NullCheckNum(DV.Item(0)("PartDepth"), 3)

            txtTopIPlane.Text = NullCheckNum(DV.Item(0)("IPlaneTop"), 3)
            txtFrontIPlane.Text = NullCheckNum(DV.Item(0)("IPlaneFront"), 3)
            txtBottomIPlane.Text = NullCheckNum(DV.Item(0)("IPlaneBottom"), 3)
            txtBackIPlane.Text = NullCheckNum(DV.Item(0)("IPlaneBack"), 3)
            txtTrim.Text = NullCheckNum(DV.Item(0)("Trim"), 3)
            txtCutLength.Text = NullCheckNum(DV.Item(0)("CutLength"), 3)
            txtSawSetting.Text = NullCheckNum(DV.Item(0)("SawSetting"), 3)
            ' Quantity is formatted with 0 decimals, while every other number here uses 3.
            txtQty.Text = NullCheckNum(DV.Item(0)("Quantity"), 0)


        End If
        ' Applied whether or not a settings row was found.
        txtTopDimpleDepth.Text = ".02"
        txtFrontDimpleDepth.Text = ".02"
        txtBottomDimpleDepth.Text = ".02"
        txtBackDimpleDepth.Text = ".02"

        Me.Enabled = True
        Exit Sub
' Any error jumps here and skips all remaining assignments, leaving a mix of defaults and loaded
' values. The control is still re-enabled on both paths.
Handler:
        modAlnoviaUtils.SafelyDisplayError(Err.Description, "")
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' The caption toggles between LOAD and PARK. LOAD clears Stop_Button(0) and calls
    ''' LoadTools("TOP"); PARK passes 0.125 and mTX to SMMove. The button stays disabled until the
    ''' branch finishes, so a second click cannot start another run.
    ''' </summary>
    Private Sub btnLoadTop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoadTop.Click
        On Error GoTo Handler
        frmMain.Cursor = Cursors.WaitCursor
        btnLoadTop.Enabled = False
        ' SMStop(0, False) is always evaluated. SystemHalt is set to False only when that call
        ' returns False and SystemHalt is True at that moment; in every other case SystemHalt is
        ' left unchanged.
        If Not (SMStop(0, False) OrElse SystemHalt = False) Then SystemHalt = False
        If btnLoadTop.Text = "LOAD" Then
            Stop_Button(0) = False
            LoadTools("TOP")
            btnLoadTop.BackColor = Color.Red
            btnLoadTop.Text = "PARK"
        Else
            SMMove(0.125F, mTX, False, False, 0.0F, False)
            btnLoadTop.BackColor = Color.DimGray
            btnLoadTop.Text = "LOAD"
        End If
        btnLoadTop.Enabled = True
        frmMain.Cursor = Cursors.Default
        Exit Sub
Handler:
        modAlnoviaUtils.SafelyDisplayError(Err.Description, "")
        btnLoadTop.Enabled = True
        frmMain.Cursor = Cursors.Default
    End Sub

    Private Sub btnLoadFront_Click(sender As Object, e As EventArgs) Handles btnLoadFront.Click
        On Error GoTo Handler
        frmMain.Cursor = Cursors.WaitCursor
        btnLoadFront.Enabled = False
        If Not (SMStop(0, False) OrElse SystemHalt = False) Then SystemHalt = False
        ' Unlike the top handler, this SMMove on mFX runs before the branch, so it happens on both
        ' LOAD and PARK.
        SMMove(0.125F, mFX, False, False, 0.0F, False)

        If btnLoadFront.Text = "LOAD" Then
            Stop_Button(0) = False
            LoadTools("FRONT")
            btnLoadFront.BackColor = Color.Red
            btnLoadFront.Text = "PARK"
        Else
            btnLoadFront.BackColor = Color.DimGray
            btnLoadFront.Text = "LOAD"
        End If
        btnLoadFront.Enabled = True
        frmMain.Cursor = Cursors.Default
        Exit Sub
Handler:
        modAlnoviaUtils.SafelyDisplayError(Err.Description, "")
        btnLoadFront.Enabled = True
        frmMain.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Like the front handler, it first sends 0.125 on mFX. In the LOAD branch, machines where
    ''' Is600 is True get fixed offsets on mBX and mBZ instead of LoadTools("BOTTOM").
    ''' </summary>
    Private Sub btnLoadBottom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoadBottom.Click
        On Error GoTo Handler
        frmMain.Cursor = Cursors.WaitCursor
        btnLoadBottom.Enabled = False
        If Not (SMStop(0, False) OrElse SystemHalt = False) Then SystemHalt = False
        SMMove(0.125F, mFX, False, False, 0.0F, False)

        If btnLoadBottom.Text = "LOAD" Then
            Stop_Button(0) = False
            ' Raises mPusher to Backup only when its reported position is below Backup; a position
            ' at or above Backup is left alone.
            If SMPosition(mPusher, False) < Backup Then SMMove(Backup, mPusher, False, False, 0.0F, False)
            If Is600 Then
                ' Targets are measured back from the axis limit. If MaxDim(mBX) were 100, the
                ' target would be 96.45.
                SMMove(MaxDim(mBX) - 3.55, mBX, False, False, 0.0F, False)
                SMMove(MaxDim(mBZ) - 0.25, mBZ, False, False, 0.0F, False)

            Else
                LoadTools("BOTTOM")
            End If
            btnLoadBottom.BackColor = Color.Red
            btnLoadBottom.Text = "PARK"
        Else
            ' Parks in a fixed order: mBZ first, then mBX, then mFY, each to 0.125.
            SMMove(0.125F, mBZ, False, False, 0.0F, False)
            SMMove(0.125F, mBX, False, False, 0.0F, False)
            SMMove(0.125F, mFY, False, False, 0.0F, False)
            btnLoadBottom.BackColor = Color.DimGray
            btnLoadBottom.Text = "LOAD"
        End If
        btnLoadBottom.Enabled = True
        frmMain.Cursor = Cursors.Default
        Exit Sub
Handler:
        modAlnoviaUtils.SafelyDisplayError(Err.Description, "")
        btnLoadBottom.Enabled = True
        frmMain.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Disables the whole control rather than only the button. The caption is flipped before any
    ''' move, so if a move raises an error the caption has already changed.
    ''' </summary>
    Private Sub btnLoadBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoadBack.Click
        On Error GoTo Handler
        frmMain.Cursor = Cursors.WaitCursor
        Me.Enabled = False
        ' The operands are in the opposite order from the other handlers. SystemHalt is tested
        ' first, so SMStop(0, False) is called only while SystemHalt is True.
        If Not (SystemHalt = False OrElse SMStop(0, False)) Then SystemHalt = False
        If btnLoadBack.Text = "LOAD" Then
            btnLoadBack.Text = "PARK"
            btnLoadBack.BackColor = Color.Red
            SMMove(MaxDim(mTX) - 0.125, mTX, False, False, 0.0F, False)
            SMMove(MaxDim(mBackX) - 0.125, mBackX, False, False, 0.0F, False)
            ' The mBackZ target is MaxDim(mBackZ) minus 2.5; with a limit of 20 this gives 17.5.
            SMMove(MaxDim(mBackZ) - (3.25 - 0.75), mBackZ, False, False, 0.0F, False)
        Else
            btnLoadBack.Text = "LOAD"
            btnLoadBack.BackColor = Color.DimGray
            SMMove(0.125F, mBackX, False, False, 0.0F, False)
            SMMove(0.125F, mBackZ, False, False, 0.0F, False)
            SMMove(0.125F, mTX, False, False, 0.0F, False)
        End If
        Me.Enabled = True
        frmMain.Cursor = Cursors.Default
        Exit Sub
Handler:
        Me.Enabled = True
        frmMain.Cursor = Cursors.Default
        modAlnoviaUtils.SafelyDisplayError(Err.Description, "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Doubling single quotes keeps the name valid inside the SQL literal, so 5mm 'A' becomes 5mm
    ''' ''A''. If no row matches, DV.Item(0) fails, Resume Next skips both assignments, and the
    ''' diameter and collet boxes keep their previous values.
    ''' </summary>
    Private Sub cboToolNameTOP_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboToolNameTOP.SelectedValueChanged
        On Error Resume Next
        Dim DV As DataView = modAlnoviaUtils.GetDataView("SELECT * FROM DrillLib WHERE DrillName = '" & Replace(cboToolNameTOP.Text, "'", "''") & "'", DataDB, "", True)
        txtTopDia.Text = NullCheckNum(DV.Item(0)("DrillDia"), 3)
        txtTopCollet.Text = NullCheckStr(DV.Item(0)("Collet"))
    End Sub

    ''' <summary>
    ''' Same lookup as the top handler, but it fills the front diameter and collet boxes.
    ''' </summary>
    Private Sub cboToolNameFront_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboToolNameFront.SelectedValueChanged
        On Error Resume Next
        Dim DV As DataView = modAlnoviaUtils.GetDataView("SELECT * FROM DrillLib WHERE DrillName = '" & Replace(cboToolNameFront.Text, "'", "''") & "'", DataDB, "", True)
        txtFrontDia.Text = NullCheckNum(DV.Item(0)("DrillDia"), 3)
        txtFrontCollet.Text = NullCheckStr(DV.Item(0)("Collet"))
    End Sub

    ''' <summary>
    ''' Same lookup as the top handler, but it fills the bottom diameter and collet boxes.
    ''' </summary>
    Private Sub cboToolNameBottom_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboToolNameBottom.SelectedValueChanged
        On Error Resume Next
        Dim DV As DataView = modAlnoviaUtils.GetDataView("SELECT * FROM DrillLib WHERE DrillName = '" & Replace(cboToolNameBottom.Text, "'", "''") & "'", DataDB, "", True)
        txtBottomDia.Text = NullCheckNum(DV.Item(0)("DrillDia"), 3)
        txtBottomCollet.Text = NullCheckStr(DV.Item(0)("Collet"))
    End Sub

    ''' <summary>
    ''' Same lookup as the top handler, but it fills the back diameter and collet boxes.
    ''' </summary>
    Private Sub cboToolNameBack_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboToolNameBack.SelectedValueChanged
        On Error Resume Next
        Dim DV As DataView = modAlnoviaUtils.GetDataView("SELECT * FROM DrillLib WHERE DrillName = '" & Replace(cboToolNameBack.Text, "'", "''") & "'", DataDB, "", True)
        txtBackDia.Text = NullCheckNum(DV.Item(0)("DrillDia"), 3)
        txtBackCollet.Text = NullCheckStr(DV.Item(0)("Collet"))
    End Sub

    ''' <summary>
    ''' Top and bottom mirror X and Y, while front and back mirror Y and Z, matching the measured
    ''' boxes that ResetControls enables. Each change to a nominal value overwrites whatever was
    ''' typed in its measured box.
    ''' </summary>
    Private Sub txtTopX_TextChanged(sender As Object, e As EventArgs) Handles txtTopX.TextChanged
        txtTopMeasuredX.Text = txtTopX.Text
    End Sub

    Private Sub txtTopY_TextChanged(sender As Object, e As EventArgs) Handles txtTopY.TextChanged
        txtTopMeasuredY.Text = txtTopY.Text
    End Sub

    Private Sub txtFrontZ_TextChanged(sender As Object, e As EventArgs) Handles txtFrontZ.TextChanged
        txtFrontMeasuredZ.Text = txtFrontZ.Text
    End Sub

    Private Sub txtFrontY_TextChanged(sender As Object, e As EventArgs) Handles txtFrontY.TextChanged
        txtFrontMeasuredY.Text = txtFrontY.Text
    End Sub

    Private Sub txtBottomX_TextChanged(sender As Object, e As EventArgs) Handles txtBottomX.TextChanged
        txtBottomMeasuredX.Text = txtBottomX.Text
    End Sub

    Private Sub txtBottomY_TextChanged(sender As Object, e As EventArgs) Handles txtBottomY.TextChanged
        txtBottomMeasuredY.Text = txtBottomY.Text
    End Sub

    Private Sub txtBackZ_TextChanged(sender As Object, e As EventArgs) Handles txtBackZ.TextChanged
        txtBackMeasuredZ.Text = txtBackZ.Text
    End Sub

    Private Sub txtBackY_TextChanged(sender As Object, e As EventArgs) Handles txtBackY.TextChanged
        txtBackMeasuredY.Text = txtBackY.Text
    End Sub

End Class
