Imports System.Windows.Forms
Imports EvviVik
Imports EvviVik.modAlnoviaUtils
Imports EvviVik.modScreens
Imports EvviVik.modTPSGlobals
Imports EvviVik.YASKAWA

''' <summary>
''' The settings screens on the fixture's machine (model 4): SYSTEM SETTINGS with its clamp
''' positions form, and the pusher calibration. Their saves go through Update_defaults into
''' SystemSettings and MotorSettings, and a restart reads them back through Load_Defaults. Each
''' test puts back the settings it changed and ends on the main menu.
''' </summary>
<Collection("Machine")>
Public Class SettingsTests
    Private ReadOnly Machine As MachineFixture

    Public Sub New(ByVal Machine As MachineFixture)
        Me.Machine = Machine
    End Sub

    ''' <summary>A screen shown as its menu button shows it, on the main window.</summary>
    Friend Shared Function ShowOn(ByVal Type As ShowScreenTypes) As BaseUC
        ShowScreen(Type)
        If Not ScreenList(Type).FindForm.Visible Then ScreenList(Type).FindForm.Show()
        Return ScreenList(Type)
    End Function

    ''' <summary>This machine's SystemSettings row as the table holds it.</summary>
    Private Shared Function SettingsRow() As DataRowView
        Return GetParamDataView("SELECT * FROM SystemSettings WHERE MachineNumber = @p0", CInt(RhinoVersion))(0)
    End Function

    ''' <summary>
    ''' UPDATE on SYSTEM SETTINGS saves a switch (Use Plunger) and a value keyed in through its
    ''' button (saw kerf) into SystemSettings with no error shown, sends the saw speed only where
    ''' there is a saw axis, and goes back to the main menu; after a restart (Load_Defaults and a
    ''' new screen) both show as saved. The row also holds REAL values a float cannot hold exactly
    ''' (0.01, 0.9), which the save must write back without a concurrency error.
    ''' </summary>
    <Fact>
    Public Sub System_settings_UPDATE_saves_a_switch_and_a_keyed_value_for_the_next_start()
        Dim OldKerf As Single = Saw_Kerf
        Dim OldPlunger As Boolean = FishMouth
        Dim scr As ctlSystemSettings = CType(ShowOn(ShowScreenTypes.SystemSettings), ctlSystemSettings)
        Dim bPlunger As Boolean = Not scr.tsFishMouth.Checked
        Dim Seen As New List(Of String)
        Try
            scr.tsFishMouth.Checked = bPlunger
            Dialogs.KeyIn("0.135")
            scr.btnSawKerf.PerformClick()
            Assert.Equal("0.135", scr.txtSawKerf.Text)

            Dim tmr As Timer = Dialogs.Prompts(Seen)
            Try
                scr.btnUpdate.PerformClick()
            Finally
                tmr.Dispose()
            End Try
            Assert.Empty(Seen)
            Assert.Equal(ShowScreenTypes.MainMenu, CurScreen)
            Dim dr As DataRowView = SettingsRow()
            Assert.Equal(bPlunger, CBool(dr("fishmouth")))
            Assert.Equal(0.135F, CSng(dr("Saw_Kerf")))

            FishMouth = Not bPlunger
            Saw_Kerf = 0
            PID_TPS.Load_Defaults()
            scr = CType(ShowOn(ShowScreenTypes.SystemSettings), ctlSystemSettings)
            Assert.Equal(bPlunger, scr.tsFishMouth.Checked)
            Assert.Equal("0.135", scr.txtSawKerf.Text)
        Finally
            Saw_Kerf = OldKerf
            FishMouth = OldPlunger
            PID_TPS.Update_defaults()
            ShowScreen(ShowScreenTypes.MainMenu, True, True, True)
        End Try
    End Sub

    ''' <summary>
    ''' SET CLAMP POSITIONS opens the clamp form on the saved offsets; its Update saves the typed
    ''' offsets into SystemSettings and closes, and Load_Defaults reads them back.
    ''' </summary>
    <Fact>
    Public Sub Clamp_positions_updated_on_their_form_are_loaded_again()
        Dim Names As String() = {"SawToHFabIn", "SawToVFabIn", "SawToVFabOut", "SawToHFabOut", "SawToHSawIn", "SawToBlackSawIn", "SawToVSawIn", "SawToVSawOut", "SawToBlackSawOut", "SawToHSawOut"}
        Dim Old As Single() = {SawToHFabIn, SawToVFabIn, SawToVFabOut, SawToHFabOut, SawToHSawIn, SawToBlackSawIn, SawToVSawIn, SawToVSawOut, SawToBlackSawOut, SawToHSawOut}
        Dim scr As ctlSystemSettings = CType(ShowOn(ShowScreenTypes.SystemSettings), ctlSystemSettings)
        Dim Shown As New List(Of String)
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick,
            Sub()
                Dim frm As frmClampPositions = Application.OpenForms.OfType(Of frmClampPositions).FirstOrDefault(Function(f) f.Visible)
                If frm Is Nothing Then Exit Sub
                tmr.Stop()
                Dim Boxes As TextBox() = {frm.txtHFabIn, frm.txtVFabIn, frm.txtVFabOut, frm.txtHFabOut, frm.txtHSawIn, frm.txtBlackSawIn, frm.txtVSawIn, frm.txtVSawOut, frm.txtBlackSawOut, frm.txtHSawOut}
                For i As Integer = 0 To Boxes.Length - 1
                    Shown.Add(Boxes(i).Text)
                    Boxes(i).Text = (i + 11).ToString & ".5"
                Next
                frm.btnUpdate.PerformClick()
            End Sub
        tmr.Start()
        Try
            scr.btnClampPositions.PerformClick()
            tmr.Dispose()
            Assert.Equal(Old.Select(Function(v) v.ToString).ToArray, Shown.ToArray)
            Assert.False(Application.OpenForms.OfType(Of frmClampPositions).Any(Function(f) f.Visible))
            Dim dr As DataRowView = SettingsRow()
            For i As Integer = 0 To Names.Length - 1
                Assert.Equal(i + 11.5F, CSng(dr(Names(i))))
            Next

            SawToHFabIn = 0
            SawToHSawOut = 0
            PID_TPS.Load_Defaults()
            Assert.Equal(11.5F, SawToHFabIn)
            Assert.Equal(20.5F, SawToHSawOut)
        Finally
            tmr.Dispose()
            SawToHFabIn = Old(0) : SawToVFabIn = Old(1) : SawToVFabOut = Old(2) : SawToHFabOut = Old(3) : SawToHSawIn = Old(4)
            SawToBlackSawIn = Old(5) : SawToVSawIn = Old(6) : SawToVSawOut = Old(7) : SawToBlackSawOut = Old(8) : SawToHSawOut = Old(9)
            PID_TPS.Update_defaults()
            ShowScreen(ShowScreenTypes.MainMenu, True, True, True)
        End Try
    End Sub

    ''' <summary>
    ''' Pusher calibration: 1. MOVE TO and 3. MOVE TO bring the pusher to the two marks, and ADJUST
    ''' CALIBRATION scales the pusher's calibration by the measured over the commanded travel,
    ''' shows the old and new values and saves the new one into MotorSettings, from which
    ''' Load_Defaults reads it.
    ''' </summary>
    <Fact>
    Public Sub Pusher_calibration_saves_the_calibration_scaled_by_the_measured_travel()
        Dim OldCal As Integer = YasCalibration(mPusher)
        Dim scr As ctlCalibratePusher = CType(ShowOn(ShowScreenTypes.CalibratePusher), ctlCalibratePusher)
        Dim Seen As New List(Of String)
        Dim tmr As Timer = Dialogs.Prompts(Seen)
        Try
            scr.txtMoveTo1.Text = "10"
            scr.txtMoveTo2.Text = "210"
            scr.btnMoveTo1.PerformClick()
            Assert.Equal(10.0F, YasReadPosition(mPusher), 2)
            scr.btnMoveTo.PerformClick()
            Assert.Equal(210.0F, YasReadPosition(mPusher), 2)
            scr.txtMeasuredMove.Text = "200.5"
            scr.btnAdjustCalibration.PerformClick()
        Finally
            tmr.Dispose()
        End Try

        Try
            Dim NewCal As Integer = CInt(CSng(OldCal * 200.5 / 200))
            Assert.Equal({"OLD CALIBRATION VALUE: " & OldCal & " NEW CALIBRATION VALUE: " & CSng(OldCal * 200.5 / 200)}, Seen.ToArray)
            Dim dv As DataView = GetParamDataView("SELECT calibration FROM MotorSettings WHERE MachineNumber = @p0 AND motor_number = @p1", CInt(RhinoVersion), mPusher)
            Assert.Equal(NewCal, CInt(dv(0)(0)))
            YasCalibration(mPusher) = 0
            PID_TPS.Load_Defaults()
            Assert.Equal(NewCal, YasCalibration(mPusher))
        Finally
            YasCalibration(mPusher) = OldCal
            PID_TPS.Update_defaults()
            ShowScreen(ShowScreenTypes.MainMenu, True, True, True)
        End Try
    End Sub

    ''' <summary>
    ''' Load_Defaults adds a SystemSettings column the table lacks (an older database), fills it with
    ''' its default and reads it; here MinAutoLoad, default 72.
    ''' </summary>
    <Fact>
    Public Sub Load_Defaults_adds_a_missing_settings_column_with_its_default()
        modAlnoviaUtils.ExecuteSQL("EXEC sp_rename 'SystemSettings.MinAutoLoad', 'MinAutoLoadBefore', 'COLUMN'", DataDB)
        Assert.False(SettingsRow().Row.Table.Columns.Contains("MinAutoLoad"))
        MinAutoloadLength = 0

        PID_TPS.Load_Defaults()

        Assert.Equal(72.0F, CSng(SettingsRow()("MinAutoLoad")))
        Assert.Equal(72.0F, MinAutoloadLength)
    End Sub

    ''' <summary>
    ''' Update_defaults saves the input and output names and states as well: a renamed input and an
    ''' inverted output are in their tables afterwards.
    ''' </summary>
    <Fact>
    Public Sub Update_defaults_saves_the_input_and_output_names_and_states()
        Dim OldName As String = INPUT_NAME(0)
        Dim OldDir As Short = OUTPUT_DIR(0)
        Try
            INPUT_NAME(0) = "EYE RENAMED"
            OUTPUT_DIR(0) = CShort(1 - OldDir)
            PID_TPS.Update_defaults()
            Assert.Equal("EYE RENAMED", CStr(GetParamDataView("SELECT InputName FROM Inputs WHERE MachineNumber = @p0 ORDER BY InputNumber", CInt(RhinoVersion))(0)(0)))
            Assert.Equal(CShort(1 - OldDir), CShort(GetParamDataView("SELECT State FROM Outputs WHERE MachineNumber = @p0 ORDER BY OutputNumber", CInt(RhinoVersion))(0)(0)))
        Finally
            INPUT_NAME(0) = OldName
            OUTPUT_DIR(0) = OldDir
            PID_TPS.Update_defaults()
        End Try
    End Sub

    ''' <summary>
    ''' Calibrate Drills needs the drill model, which this process did not start: DrillModelTests
    ''' runs as model 10 in a child test process on these same stand-ins.
    ''' </summary>
    <Fact>
    Public Sub Calibrate_drills_saves_the_keyed_values_and_runs_on_them_on_the_drill_model()
        Try
            Machine.RunAsModel(RV.v1100, GetType(DrillModelTests))
        Finally
            ShowScreen(ShowScreenTypes.MainMenu)
        End Try
    End Sub
End Class

''' <summary>
''' Calibrate Drills on the drill model (Type=10: the drill heads on the second controller).
''' SettingsTests.Calibrate_drills_saves_the_keyed_values_and_runs_on_them_on_the_drill_model runs
''' this class as model 10 in a child test process (MachineFixture.RunAsModel); run in any other
''' process, it does nothing.
''' </summary>
Public Class DrillModelTests
    Private Const Controller As String = "127.0.0.1"

    ''' <summary>True in the child process, once the program has started as the drill model.</summary>
    Private Shared Function Started() As Boolean
        If Not MachineFixture.InModel(GetType(DrillModelTests)) Then Return False
        Assert.Equal(RV.v1100, RhinoVersion)
        Return True
    End Function

    ''' <summary>Sets an input of the controller at 127.0.0.1 through the parent.</summary>
    Private Shared Sub SetInput(ByVal Input As Integer, ByVal Value As Boolean?)
        MachineFixture.SetModelInput(Controller, Input, Value)
    End Sub

    ''' <summary>Calibrate Drills, reached from the main menu through MACHINE SETUP and CALIBRATION.</summary>
    Private Shared Function ShowCalibrateDrills() As ctlCalibrateDrills
        ShowScreen(ShowScreenTypes.MachineSetupMenu)
        If Not ScreenList(ShowScreenTypes.MachineSetupMenu).FindForm.Visible Then ScreenList(ShowScreenTypes.MachineSetupMenu).FindForm.Show()
        CType(ScreenList(ShowScreenTypes.MachineSetupMenu), ctlMachineSetupMenu).btnCalibration.PerformClick()
        CType(ScreenList(ShowScreenTypes.CalibrationMenu), ctlCalibrationMenu).btnCalibrateDrills.PerformClick()
        Assert.Equal(ShowScreenTypes.CalibrateDrills, CurScreen)
        Return CType(ScreenList(ShowScreenTypes.CalibrateDrills), ctlCalibrateDrills)
    End Function

    ''' <summary>Keys Digits in through Button, as the operator does.</summary>
    Private Shared Sub KeyIn(ByVal Button As Button, ByVal Digits As String)
        Dialogs.KeyIn(Digits)
        Button.PerformClick()
    End Sub

    ''' <summary>
    ''' The keypad buttons put the keyed values in their boxes; SAVE AS DEFAULT VALUES writes them,
    ''' with a head's switch and tool, into CalibrateDrillsSettings; RESET TO DEFAULTS brings them
    ''' back over later edits, and so does the screen built anew after a restart.
    ''' </summary>
    <Fact>
    Public Sub Values_keyed_in_and_saved_come_back_on_Reset_and_after_a_restart()
        If Not Started() Then Return
        Dim scr As ctlCalibrateDrills = ShowCalibrateDrills()
        Dim Keyed As New Dictionary(Of Button, String) From {{scr.btnCutLength, "12"}, {scr.btnQty, "2"}, {scr.btnTrim, "0.75"}, {scr.btnSawSetting, "4"},
            {scr.btnTopIPlane, "1.1"}, {scr.btnFrontIPlane, "2.2"}, {scr.btnBottomIPlane, "3.3"}, {scr.btnBackIPlane, "4.4"}}
        Dim Boxes As TextBox() = {scr.txtCutLength, scr.txtQty, scr.txtTrim, scr.txtSawSetting, scr.txtTopIPlane, scr.txtFrontIPlane, scr.txtBottomIPlane, scr.txtBackIPlane}
        For Each kv As KeyValuePair(Of Button, String) In Keyed
            KeyIn(kv.Key, kv.Value)
        Next
        Assert.Equal(Keyed.Values.ToArray, Boxes.Select(Function(t) t.Text).ToArray)
        scr.tsTopON.Checked = True
        scr.cboToolNameTOP.SelectedIndex = 0
        Dim sTool As String = scr.cboToolNameTOP.Text

        scr.btnSave.PerformClick()

        Dim dr As DataRowView = modAlnoviaUtils.GetDataView("SELECT * FROM CalibrateDrillsSettings", DataDB)(0)
        Assert.Equal({12.0F, 2, 0.75F, 4, 1.1F, 2.2F, 3.3F, 4.4F}, {CSng(dr("CutLength")), CInt(dr("Quantity")), CSng(dr("Trim")), CInt(dr("SawSetting")), CSng(dr("IPlaneTop")), CSng(dr("IPlaneFront")), CSng(dr("IPlaneBottom")), CSng(dr("IPlaneBack"))})
        Assert.True(CBool(dr("TopOn")))
        Assert.Equal(sTool, CStr(dr("TopTool")))

        For Each t As TextBox In Boxes
            t.Text = "9"
        Next
        scr.tsTopON.Checked = False
        scr.btnReset.PerformClick()
        Assert.Equal(Keyed.Values.ToArray, Boxes.Select(Function(t) t.Text).ToArray)
        Assert.True(scr.tsTopON.Checked)
        Assert.Equal(sTool, scr.cboToolNameTOP.Text)

        DisposeScreen(ShowScreenTypes.CalibrateDrills)
        ShowScreen(ShowScreenTypes.MainMenu)
        scr = ShowCalibrateDrills()
        Assert.Equal(Keyed.Values.ToArray, {scr.txtCutLength, scr.txtQty, scr.txtTrim, scr.txtSawSetting, scr.txtTopIPlane, scr.txtFrontIPlane, scr.txtBottomIPlane, scr.txtBackIPlane}.Select(Function(t) t.Text).ToArray)
        Assert.True(scr.tsTopON.Checked)
        ShowScreen(ShowScreenTypes.MainMenu)
    End Sub

    ''' <summary>
    ''' START with the heads switched off runs the calibration part of the run on the keyed values:
    ''' the stick is loaded and measured, the saw trims the keyed trim off its end and then cuts the
    ''' keyed quantity of parts of the keyed cut length (plus one kerf each), at the keyed saw feed;
    ''' the only prompts ask to remove the parts.
    ''' </summary>
    <Fact>
    Public Sub Calibration_run_cuts_the_keyed_trim_cut_length_and_quantity()
        If Not Started() Then Return
        Dim scr As ctlCalibrateDrills = ShowCalibrateDrills()
        KeyIn(scr.btnCutLength, "10")
        KeyIn(scr.btnQty, "3")
        KeyIn(scr.btnTrim, "1.5")
        KeyIn(scr.btnSawSetting, "2")
        For Each ts As JCS.ToggleSwitch In {scr.tsTopON, scr.tsFrontON, scr.tsBottomON, scr.tsBackON}
            ts.Checked = False
        Next

        ' The stick is at the in eyes and the saw motor is on; it reaches the out eye once the
        ' pusher feeds it.
        SetInput(EYE_IN, True)
        SetInput(EYE_SAW_IN, True)
        SetInput(EYE_FAB_IN, True)
        SetInput(MOTOR_ON, True)
        Dim Seen As New List(Of String)
        Dim tmr As Timer = Dialogs.Prompts(Seen)
        Dim bStop As Boolean
        Dim Cuts As New List(Of Single)
        ' Pusher positions at which the saw leaves its down switch.
        Dim thd As New Threading.Thread(
            Sub()
                Dim bDown As Boolean = True
                Dim bFed As Boolean
                Do Until bStop
                    Dim Pos As Single = YasReadPosition(mPusher)
                    If Not bFed AndAlso Math.Abs(YasReadVelocity(mPusher)) > 0.035 Then
                        SetInput(EYE_OUT, True)
                        bFed = True
                    End If
                    Dim bIsDown As Boolean = Yas_ReadInput(SAW_DOWN)
                    If bDown And Not bIsDown Then Cuts.Add(Pos)
                    bDown = bIsDown
                    Threading.Thread.Sleep(20)
                Loop
            End Sub) With {.IsBackground = True}
        thd.Start()
        Try
            scr.btnStart.PerformClick()
        Finally
            bStop = True
            thd.Join()
            tmr.Dispose()
            For Each i As Integer In {EYE_IN, EYE_OUT, EYE_SAW_IN, EYE_FAB_IN, MOTOR_ON}
                SetInput(i, Nothing)
            Next
        End Try

        Assert.All(Seen, Sub(sMsg) Assert.Equal("REMOVE PART", sMsg))
        Assert.Equal(2.0, Sawfeed)
        Dim Length As Single = CSng(scr.txtMeasuredLength.Text)
        Assert.Equal(4, Cuts.Count)
        For i As Integer = 0 To 3
            Assert.Equal(CDbl(Length - 1.5F - i * (10 + Saw_Kerf)), CDbl(Cuts(i)), 0.005)
        Next
        ShowScreen(ShowScreenTypes.MainMenu)
    End Sub
End Class
