Public Class ctlFABTest

    Private Sub ctlFABTest_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurCtlFABTest = Me
        BottomMenu = tlpBottomMenu
        Call SetupScreen()
    End Sub

    ''' <summary>
    ''' Lists the drill heads this machine has and the tools of the drill library, and clears the
    ''' entries.
    ''' </summary>
    Public Sub SetupScreen()
        On Error GoTo ErrHandler
        cboFace.Items.Clear()
        If mTZ <> -1 Then cboFace.Items.Add("TOP")
        If mFX <> -1 Then cboFace.Items.Add("FRONT")
        If mBZ <> -1 Then cboFace.Items.Add("BOTTOM")
        If mBackX <> -1 Then cboFace.Items.Add("BACK")
        If cboFace.Items.Count > 0 Then cboFace.SelectedIndex = 0

        cboTool.Items.Clear()
        Dim dv As DataView = GetDataView("SELECT DrillName FROM DrillLib ORDER BY DrillName", DataDB, "", False)
        For i As Integer = 0 To dv.Count - 1
            cboTool.Items.Add(NullCheckStr(dv(i)("DrillName")))
        Next
        dv.Dispose()
        If cboTool.Items.Count > 0 Then cboTool.SelectedIndex = 0

        txtXLocation.Text = "0"
        txtYLocation.Text = "0"
        txtDepth.Text = "0.25"
        lblStatusBar.Text = ""
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    ''' <summary>
    ''' Takes the height and depth of the part picked in the parts library (SelectedPart).
    ''' </summary>
    Public Function UpdatePartParam() As Boolean
        On Error GoTo ErrHandler
        Dim dv As DataView = GetParamDataView("SELECT * FROM EXTRUSION WHERE PART_NAME = @p0", SelectedPart)
        If dv.Count = 0 Then Return False
        lblPart.Text = SelectedPart
        FabRun.PartHeight = NullCheckSingle(dv(0)("HEIGHT"))
        FabRun.PartDepth = NullCheckSingle(dv(0)("DEPTH"))
        dv.Dispose()
        Return True
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        Return False
    End Function

    Private Sub btnSelectPart_Click(sender As Object, e As EventArgs) Handles btnSelectPart.Click
        SelectPartBool = True
        ShowScreen(ShowScreenTypes.PartsLibrary, True, False, True)
    End Sub

    Private Sub KeypadEntry(ByVal txt As TextBox)
        frmKeypad.sValue = txt.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        txt.Text = frmKeypad.sValue
    End Sub

    Private Sub btnXLocation_Click(sender As Object, e As EventArgs) Handles btnXLocation.Click
        KeypadEntry(txtXLocation)
    End Sub

    Private Sub btnYLocation_Click(sender As Object, e As EventArgs) Handles btnYLocation.Click
        KeypadEntry(txtYLocation)
    End Sub

    Private Sub btnDepth_Click(sender As Object, e As EventArgs) Handles btnDepth.Click
        KeypadEntry(txtDepth)
    End Sub

    ''' <summary>
    ''' Drills one hole with the chosen head and tool into the clamped part: the head goes to X
    ''' across the face and Y along the part from its tool indexes, the drill comes to the part
    ''' surface less PreDrillOffset (the surface estimated as in the drill calibration, from the
    ''' tool length and the part height or depth), drills Depth into it, and parks.
    ''' </summary>
    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        On Error GoTo ErrHandler
        If cboFace.SelectedIndex < 0 Or cboTool.SelectedIndex < 0 Then Exit Sub
        Dim Face As Integer
        Dim mAcross, mAlong, mPlunge As Integer
        Dim Surface As Single
        Select Case cboFace.Text
            Case "TOP"
                Face = 1 : mAcross = mTX : mAlong = mTY : mPlunge = mTZ
            Case "FRONT"
                Face = 2 : mAcross = mFZ : mAlong = mFY : mPlunge = mFX
            Case "BOTTOM"
                Face = 3 : mAcross = mBX : mAlong = mBY : mPlunge = mBZ
            Case "BACK"
                Face = 4 : mAcross = mBackZ : mAlong = mBackY : mPlunge = mBackX
        End Select

        btnStart.Enabled = False
        Stop_Button(0) = False
        SystemHalt = False
        GetFabData(cboTool.Text, Face, "")
        Select Case Face
            Case 1 : Surface = ToolIndex(mPlunge) - tool(Face).DrillLen - FabRun.PartHeight - chuck(Face).Dim2
            Case 2 : Surface = ToolIndex(mPlunge) - tool(Face).DrillLen - FabRun.PartDepth - chuck(Face).Dim2
            Case Else : Surface = ToolIndex(mPlunge) - tool(Face).DrillLen - chuck(Face).Dim2
        End Select

        lblStatusBar.Text = "CLAMPING PART"
        ParkDrills()
        ClampsON()
        lblStatusBar.Text = "MOVING TO HOLE POSITION"
        SMDualMove(mAlong, ToolIndex(mAlong) + CSng(Val(txtYLocation.Text)), mAcross, ToolIndex(mAcross) + CSng(Val(txtXLocation.Text)))
        If Stop_Button(0) Or SystemHalt Then GoTo Done
        SMMove(Surface - PreDrillOffset, mPlunge)
        If Stop_Button(0) Or SystemHalt Then GoTo Done
        Drill_ON(Face, tool(Face).DrillRPM)
        lblStatusBar.Text = "DRILLING"
        SMDrillMove(mPlunge, Surface + CSng(Val(txtDepth.Text)), tool(Face).DrillFeed, tool(Face).DrillRPM)
        SMMove(MinDim(mPlunge) + 0.125, mPlunge)
        Drill_OFF(Face)
Done:
        ClampsOFF()
        lblStatusBar.Text = If(Stop_Button(0) Or SystemHalt, "FAB TEST STOPPED", "FAB TEST COMPLETE")
        btnStart.Enabled = True
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
        btnStart.Enabled = True
    End Sub

    Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click
        Stop_Button(0) = True
        HaltAllMotors()
        AllDrillsOff()
    End Sub

End Class
