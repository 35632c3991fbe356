Imports System.IO
Imports System.Windows.Forms
Imports EvviVik
Imports EvviVik.modAlnoviaUtils
Imports EvviVik.modScreens
Imports EvviVik.modTPSGlobals
Imports EvviVik.YASKAWA

''' <summary>
''' The stop machine's jobs need the stop model, which the fixture's process did not start:
''' StopModelTests runs as model 13 in a child test process on these same stand-ins.
''' </summary>
<Collection("Machine")>
Public Class StopMachineTests
    Private ReadOnly Machine As MachineFixture

    Public Sub New(ByVal Machine As MachineFixture)
        Me.Machine = Machine
    End Sub

    <Fact>
    Public Sub Stop_machine_runs_its_fab_job_manual_cut_and_measuring_calibration()
        Try
            Machine.RunAsModel(RV.vRhinoStop_1, GetType(StopModelTests))
        Finally
            ShowScreen(ShowScreenTypes.MainMenu)
        End Try
    End Sub
End Class

''' <summary>
''' The stop machine (Type=13, RV.vRhinoStop_1): the pusher is a stop the operator pushes the stick
''' against and cuts at, pressing CONTINUE (input 0 of the controller at 127.0.0.1) for each move.
''' StopMachineTests runs this class in a child test process (MachineFixture.RunAsModel); run in
''' any other process, it does nothing.
''' </summary>
Public Class StopModelTests
    Private Shared ReadOnly Property Main As frmMain
        Get
            Return EvviVik.My.MyProject.Forms.frmMain
        End Get
    End Property

    Private Shared bHomed As Boolean

    ''' <summary>
    ''' True in the child process, once the program has started as the stop model and HOME ALL on
    ''' the HOME AXIS screen it opens on has homed every axis.
    ''' </summary>
    Private Shared Function Started() As Boolean
        If Not MachineFixture.InModel(GetType(StopModelTests)) Then Return False
        Assert.Equal(RV.vRhinoStop_1, RhinoVersion)
        If Not bHomed Then
            bHomed = True
            Assert.Equal(ShowScreenTypes.HomeAxis, CurScreen)
            Dim scr As ctlHomeMultiThreading = CType(ScreenList(ShowScreenTypes.HomeAxis), ctlHomeMultiThreading)
            scr.btnHomeAll.PerformClick()
            Assert.All(scr.lstAxes.Items.Cast(Of String), Sub(s) Assert.EndsWith(" - HOMED", s))
        End If
        If Not Main.Visible Then Main.Show()
        ShowScreen(ShowScreenTypes.MainMenu)
        Return True
    End Function

    ''' <summary>TotalsLog's counts (zeros while the table has no row).</summary>
    Private Shared Function Totals() As Integer()
        Dim dv As DataView = GetDataView("SELECT PatternsCompleted, CutsCompleted, PartsCreated, ManualCuts FROM TotalsLog", DataDB)
        Return Enumerable.Range(0, 4).Select(Function(i) If(dv.Count = 0, 0, CInt(dv(0)(i)))).ToArray
    End Function

    ''' <summary>
    ''' The operator at the machine: while a job runs on the test's thread, each time Status asks
    ''' to press CONTINUE it notes where the pusher stands and presses CONTINUE until the job goes on.
    ''' </summary>
    Private Class Machinist
        Public ReadOnly Waits As New List(Of Single)
        Private bStop As Boolean
        Private ReadOnly thd As Threading.Thread

        Public Sub New(ByVal Status As Label)
            thd = New Threading.Thread(
                Sub()
                    Do Until bStop
                        Dim sAsk As String = Status.Text
                        If sAsk.StartsWith("PRESS CONTINUE") Then
                            Waits.Add(CSng(Math.Round(YasReadPosition(mPusher), 2)))
                            MachineFixture.SetModelInput("127.0.0.1", CONTINU, True)
                            Do While Status.Text = sAsk And Not bStop
                                Threading.Thread.Sleep(20)
                            Loop
                            MachineFixture.SetModelInput("127.0.0.1", CONTINU, False)
                        End If
                        Threading.Thread.Sleep(20)
                    Loop
                End Sub) With {.IsBackground = True}
            thd.Start()
        End Sub

        Public Sub Finish()
            bStop = True
            thd.Join()
        End Sub
    End Class

    ''' <summary>
    ''' START on the fab job of an order of two TEST-100 parts, 50 and 30 long, runs StopEngine: the
    ''' stop goes to each part's length and waits there for CONTINUE twice (cut, then back up by
    ''' Backup); each part counts in CUTLIST.QTY_CUT, TotalsLog gets a row counting the cuts, parts
    ''' and the pattern, and the order ends with JOB COMPLETED. and is marked complete. TEST-100
    ''' here has two matched parts (TEST-200 twice): the stick takes one TEST-100 from STOCK and one
    ''' TEST-200 for each matched part, and each matched part counts as a part and a pattern more.
    ''' </summary>
    <Fact>
    Public Sub Fab_job_runs_the_stop_engine_to_job_completed()
        If Not Started() Then Return
        ExecuteSQL("UPDATE Extrusion SET MatchPart = 'TEST-200|TEST-200', MatchFinish = 'WHITE|WHITE' WHERE PART_NAME = 'TEST-100'", DataDB)
        Dim StockBefore As Integer() = Stock()
        Dim sFile As String = Path.Combine(Path.GetTempPath(), "STOPJOB.DAT")
        File.WriteAllText(sFile, "S1,TEST-100,WHITE,1,50,IN,JOB^FS1^FR1^^^HEAD^S1^0^,4471,C1,1" & vbCrLf &
                                 "S2,TEST-100,WHITE,1,30,IN,JOB^FS1^FR2^^^HEAD^S2^0^,4471,C1,1" & vbCrLf)
        ' TotalsLog empty, as on a fresh machine: the job starts its row.
        ExecuteSQL("DELETE FROM TotalsLog", DataDB)
        Main.ctlMainMenu1.btnFabJob.PerformClick()
        Dim Fab1 As ctlFab1JobSelect = CType(ScreenList(ShowScreenTypes.Fab1Job), ctlFab1JobSelect)
        Dialogs.Answer("Open", sFile)
        Fab1.btnMergeList.PerformClick()
        Dim Seen As New List(Of String)
        Dim tmr As Timer = Dialogs.Prompts(Seen)
        Dim op As Machinist = Nothing
        Try
            Dim fg1 As C1.Win.C1FlexGrid.C1FlexGrid = CType(Fab1.Controls.Find("fg1", True)(0), C1.Win.C1FlexGrid.C1FlexGrid)
            fg1.Select(Enumerable.Range(1, fg1.Rows.Count - 1).Single(Function(r) CStr(fg1(r, "NAME")) = "STOPJOB"), 1)
            Fab1.btnSelectList.PerformClick()
            CType(ScreenList(ShowScreenTypes.Fab2CutList), ctlFab2Cutlist).btnFabList.PerformClick()
            Dim Fab3 As ctlFab3SelectPart = CType(ScreenList(ShowScreenTypes.Fab3SelectPart), ctlFab3SelectPart)
            Fab3.dgvParts.CurrentCell = Fab3.dgvParts.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("NAME").Value) = "TEST-100").Cells("NAME")
            Fab3.btnSelect.PerformClick()
            CType(ScreenList(ShowScreenTypes.Fab4LoadTools), ctlFab4LoadToolsNew).btnNext.PerformClick()
            CType(ScreenList(ShowScreenTypes.Fab5PullList), ctlFab5PullList).btnNext.PerformClick()
            Assert.Equal(ShowScreenTypes.Fab6FabJob, CurScreen)
            Dim Fab6 As ctlFab6FabJob = CType(ScreenList(ShowScreenTypes.Fab6FabJob), ctlFab6FabJob)
            Assert.Equal({"frmMatchPart MATCH PARTS"}, Seen)
            Seen.Clear()

            op = New Machinist(Fab6.lblStatus)
            Fab6.btnStart.PerformClick()
        Finally
            If op IsNot Nothing Then op.Finish()
            tmr.Dispose()
        End Try

        Assert.Equal({"JOB COMPLETED."}, Seen)
        Assert.Equal({50.0F, 50.0F, 30.0F, 30.0F}, op.Waits)
        Assert.Equal(30 + Backup, YasReadPosition(mPusher), 2)
        Dim dt As DataTable = GetParamDataView("SELECT LENGTH, QTY_CUT FROM CUTLIST WHERE OrderName = @p0 ORDER BY LENGTH", "STOPJOB").Table
        Assert.Equal({"30:1", "50:1"}, dt.Rows.Cast(Of DataRow).Select(Function(r) CSng(r(0)) & ":" & CInt(r(1))))
        Assert.Equal({3, 2, 6, 0}, Totals())
        Assert.Equal({StockBefore(0) - 1, StockBefore(1) - 2}, Stock())
        Assert.True(CBool(GetParamDataView("SELECT IsComplete FROM ORDERS WHERE Name = @p0", "STOPJOB")(0)(0)))
        ExecuteSQL("UPDATE Extrusion SET MatchPart = NULL, MatchFinish = NULL WHERE PART_NAME = 'TEST-100'", DataDB)
        ShowScreen(ShowScreenTypes.MainMenu)
    End Sub

    ''' <summary>The STOCK quantities of TEST-100 and TEST-200.</summary>
    Private Shared Function Stock() As Integer()
        Return GetDataView("SELECT QTY FROM STOCK WHERE PARTNAME IN ('TEST-100', 'TEST-200') ORDER BY PARTNAME", DataDB).Cast(Of DataRowView).Select(Function(r) CInt(r(0))).ToArray
    End Function

    ''' <summary>
    ''' MANUAL CUTTING takes the stop path: stock under 26 is refused by its field checks with the
    ''' stop unmoved and nothing counted; 3 cuts of 20 from a 100 stick each wait for CONTINUE, send
    ''' the stop to 20, wait for CONTINUE again and back it up by Backup, and count 3 manual cuts in
    ''' TotalsLog.
    ''' </summary>
    <Fact>
    Public Sub Manual_cut_steps_the_stop_for_each_cut_on_continue_and_counts_it()
        If Not Started() Then Return
        Main.ctlMainMenu1.btnManualCutting.PerformClick()
        Dim scr As ctlManualCutting = CType(ScreenList(ShowScreenTypes.Manual), ctlManualCutting)
        Dialogs.KeyIn("20")
        scr.btnCutLen.PerformClick()
        scr.txtRepeat.Text = "3"
        scr.txtStkLen.Text = "20"
        Dim Before As Integer() = Totals()
        Dim Pos As Single = CSng(Math.Round(YasReadPosition(mPusher), 2))
        Dim Seen As New List(Of String)
        Dim tmr As Timer = Dialogs.Prompts(Seen)
        Dim op As Machinist = Nothing
        Try
            scr.btnStart.PerformClick()
            Assert.Equal({"STOCK LENGTH IS TOO SMALL!" & vbNewLine & vbNewLine & "STOCK LENGTH MUST BE AT LEAST 26"}, Seen)
            Assert.Equal(Pos, YasReadPosition(mPusher), 2)
            Assert.Equal(Before, Totals())

            Seen.Clear()
            scr.txtStkLen.Text = "100"
            op = New Machinist(scr.lblStatusBar)
            scr.btnStart.PerformClick()
        Finally
            If op IsNot Nothing Then op.Finish()
            tmr.Dispose()
        End Try

        Assert.Empty(Seen)
        Assert.Equal("CUT COMPLETED", scr.lblStatusBar.Text)
        Dim Back As Single = 20 + Backup
        Assert.Equal({Pos, 20, Back, 20, Back, 20}, op.Waits)
        Assert.Equal(Back, YasReadPosition(mPusher), 2)
        Assert.Equal({Before(0), Before(1), Before(2), Before(3) + 3}, Totals())
        ShowScreen(ShowScreenTypes.MainMenu)
    End Sub

    ''' <summary>
    ''' CALIBRATE MEASURING, reached through MACHINE SETUP and CALIBRATION, shows the positioner and
    ''' MinDim panels in place of the notcher's; ADJUST CALIBRATION after moves to 10 and 110 and a
    ''' measured 100.5 saves calibration × 100.5 ÷ 100 into MotorSettings.
    ''' </summary>
    <Fact>
    Public Sub Calibrate_measuring_saves_the_calibration_scaled_by_the_measured_travel()
        If Not Started() Then Return
        Main.ctlMainMenu1.btnMachineSetup.PerformClick()
        CType(ScreenList(ShowScreenTypes.MachineSetupMenu), ctlMachineSetupMenu).btnCalibration.PerformClick()
        CType(ScreenList(ShowScreenTypes.CalibrationMenu), ctlCalibrationMenu).btnCalibratePusher.PerformClick()
        Assert.Equal(ShowScreenTypes.CalibratePusher, CurScreen)
        Dim scr As ctlCalibratePusher = CType(ScreenList(ShowScreenTypes.CalibratePusher), ctlCalibratePusher)
        Assert.False(scr.Panel7.Visible)
        Assert.Equal(43.7F, scr.TableLayoutPanel3.ColumnStyles(0).Width)
        Assert.Equal("BACKUP PUSHER", scr.btnExecuteCut.Text)

        Dim OldCal As Integer = YasCalibration(mPusher)
        Dim Seen As New List(Of String)
        Dim tmr As Timer = Dialogs.Prompts(Seen)
        Try
            scr.txtMoveTo1.Text = "10"
            scr.btnMoveTo1.PerformClick()
            Assert.Equal(10.0F, YasReadPosition(mPusher), 2)
            scr.txtMoveTo2.Text = "110"
            scr.btnMoveTo.PerformClick()
            Assert.Equal(110.0F, YasReadPosition(mPusher), 2)
            scr.txtMeasuredMove.Text = "100.5"
            scr.btnAdjustCalibration.PerformClick()
        Finally
            tmr.Dispose()
        End Try

        Try
            Assert.Equal({"OLD CALIBRATION VALUE: " & OldCal & " NEW CALIBRATION VALUE: " & CSng(OldCal * 100.5 / 100)}, Seen)
            Dim dv As DataView = GetParamDataView("SELECT calibration FROM MotorSettings WHERE MachineNumber = @p0 AND motor_number = @p1", CInt(RhinoVersion), mPusher)
            Assert.Equal(CInt(CSng(OldCal * 100.5 / 100)), CInt(dv(0)(0)))
        Finally
            YasCalibration(mPusher) = OldCal
            PID_TPS.Update_defaults()
            ShowScreen(ShowScreenTypes.MainMenu)
        End Try
    End Sub
End Class
