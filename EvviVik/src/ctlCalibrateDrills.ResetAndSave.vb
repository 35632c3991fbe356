Partial Public Class ctlCalibrateDrills
    Inherits BaseUC

    ''' <summary>
    ''' The keypad buttons beside the run settings and the IPlane boxes work as btnHeight_Click does:
    ''' the keypad opens on the box's value and what it hands back replaces the text. StartCalibration
    ''' reads cut length, quantity, trim and saw setting from these boxes.
    ''' </summary>
    Private Sub KeypadButton_Click(sender As Object, e As EventArgs) Handles btnCutLength.Click, btnQty.Click, btnTrim.Click, btnSawSetting.Click, btnTopIPlane.Click, btnFrontIPlane.Click, btnBottomIPlane.Click, btnBackIPlane.Click
        On Error GoTo ErrorHandler

        Dim txtBox As TextBox
        If sender Is btnCutLength Then
            txtBox = txtCutLength
        ElseIf sender Is btnQty Then
            txtBox = txtQty
        ElseIf sender Is btnTrim Then
            txtBox = txtTrim
        ElseIf sender Is btnSawSetting Then
            txtBox = txtSawSetting
        ElseIf sender Is btnTopIPlane Then
            txtBox = txtTopIPlane
        ElseIf sender Is btnFrontIPlane Then
            txtBox = txtFrontIPlane
        ElseIf sender Is btnBottomIPlane Then
            txtBox = txtBottomIPlane
        Else
            txtBox = txtBackIPlane
        End If

        frmKeypad.sValue = txtBox.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txtBox.Text = frmKeypad.sValue
        txtBox.Focus()

        Exit Sub
ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Back to the saved defaults: ResetControls sets the start values and then the first
    ''' CalibrateDrillsSettings row over them.
    ''' </summary>
    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        ResetControls()
    End Sub

    ''' <summary>
    ''' Saves the screen's values as the defaults: into the first CalibrateDrillsSettings row, the
    ''' one ResetControls reads, or into a new row when the table has none.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        On Error GoTo ErrorHandler

        Dim dc As DataCls
        Dim dr As DataRow

        dc = New DataCls("SELECT * FROM CalibrateDrillsSettings", DataDB, True, True, False)
        If dc.DT.Rows.Count > 0 Then
            dr = dc.DT.Rows(0)
        Else
            dr = dc.DT.NewRow
        End If

        dr("TopOn") = tsTopON.Checked
        dr("TopTool") = cboToolNameTOP.Text
        dr("TopChuck") = cboHSKChuckTOP.Text
        dr("TopTap") = tsTopTap.Checked
        dr("TopX") = Val(txtTopX.Text)
        dr("TopY") = Val(txtTopY.Text)
        dr("TopZ") = Val(txtTopZ.Text)
        dr("TopDepth") = Val(txtTopDepth.Text)

        dr("FrontOn") = tsFrontON.Checked
        dr("FrontTool") = cboToolNameFront.Text
        dr("FrontChuck") = cboHSKChuckFront.Text
        dr("FrontTap") = tsFrontTap.Checked
        dr("FrontX") = Val(txtFrontX.Text)
        dr("FrontY") = Val(txtFrontY.Text)
        dr("FrontZ") = Val(txtFrontZ.Text)
        dr("FrontDepth") = Val(txtFrontDepth.Text)

        dr("BottomOn") = tsBottomON.Checked
        dr("BottomTool") = cboToolNameBottom.Text
        dr("BottomChuck") = cboHSKChuckBottom.Text
        dr("BottomTap") = tsBottomTap.Checked
        dr("BottomX") = Val(txtBottomX.Text)
        dr("BottomY") = Val(txtBottomY.Text)
        dr("BottomZ") = Val(txtBottomZ.Text)
        dr("BottomDepth") = Val(txtBottomDepth.Text)

        dr("BackOn") = tsBackON.Checked
        dr("BackTool") = cboToolNameBack.Text
        dr("BackChuck") = cboHSKChuckBack.Text
        dr("BackTap") = tsBackTap.Checked
        dr("BackX") = Val(txtBackX.Text)
        dr("BackY") = Val(txtBackY.Text)
        dr("BackZ") = Val(txtBackZ.Text)
        dr("BackDepth") = Val(txtBackDepth.Text)

        dr("PartLength") = Val(txtStockSize.Text)
        dr("PartHeight") = Val(txtHeight.Text)
        dr("PartDepth") = Val(txtDepth.Text)
        dr("IPlaneTop") = Val(txtTopIPlane.Text)
        dr("IPlaneFront") = Val(txtFrontIPlane.Text)
        dr("IPlaneBottom") = Val(txtBottomIPlane.Text)
        dr("IPlaneBack") = Val(txtBackIPlane.Text)
        dr("Trim") = Val(txtTrim.Text)
        dr("CutLength") = Val(txtCutLength.Text)
        ' SawSetting and Quantity are int columns.
        dr("SawSetting") = CInt(Val(txtSawSetting.Text))
        dr("Quantity") = CInt(Val(txtQty.Text))

        If dc.DT.Rows.Count = 0 Then dc.DT.Rows.Add(dr)
        dc.UpdateTable()
        dc.Dispose()

        Exit Sub
ErrorHandler:
        SafelyDisplayError(Err.Description, "")
        Exit Sub
        Resume
    End Sub

End Class
