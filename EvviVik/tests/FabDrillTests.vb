Imports System.IO
Imports System.Windows.Forms
Imports EvviVik
Imports EvviVik.modScreens
Imports EvviVik.YASKAWA

''' <summary>
''' The fab job on the drill model: FabJobDrillTests runs as model 10 in a child test process on
''' the stand-ins of this collection's fixture.
''' </summary>
<Collection("Machine")>
Public Class FabDrillTests
    Private ReadOnly Machine As MachineFixture

    Public Sub New(ByVal Machine As MachineFixture)
        Me.Machine = Machine
    End Sub

    <Fact>
    Public Sub Fab_job_drills_the_holes_on_the_drill_model()
        Machine.RunAsModel(RV.v1100, GetType(FabJobDrillTests))
    End Sub
End Class

''' <summary>
''' START on the fab job of an order of one part of length 60 with its fabs (a TOP hole; routed
''' rows), walked to as the operator walks it: FAB JOB, SELECT LIST, FAB LIST, the part, the tools, the
''' pull list. Run in any other process than the one FabDrillTests starts, it does nothing.
''' </summary>
Public Class FabJobDrillTests
    Private Const Controller As String = "127.0.0.1"

    Private Shared Sub SetInput(ByVal Input As Integer, ByVal Value As Boolean?)
        MachineFixture.SetModelInput(Controller, Input, Value)
    End Sub

    ''' <summary>
    ''' Imports a job of one part of length 60 with the fab records Fab (split by Chr(255), their
    ''' fields by Chr(250), as tests/data/JOB.DAT writes them) as the order Name, and presses START
    ''' on its fab job with the stick at the in eye and the saw motor on, calling Sample every 10 ms
    ''' until the job ends; the prompts it met are returned and the pusher's watcher is handed back
    ''' in w.
    ''' </summary>
    Private Shared Function RunJob(ByVal Name As String, ByVal Fab As String, ByVal Sample As Action, ByRef w As MotionTests.Watcher) As List(Of String)
        Dim Main As frmMain = MachineFixture.MainWindow()
        Dim sFile As String = Path.Combine(Path.GetTempPath(), Name & ".DAT")
        File.WriteAllText(sFile, "P300-1,TEST-200,WHITE,1,60,IN,JOB^FS1^FR1^^^SILL^S1^0^" & Fab & "ÿ^^0^0^0^^0^,4473,C1,1" & vbCrLf, Text.Encoding.GetEncoding(28591))
        ShowScreen(ShowScreenTypes.MainMenu)
        Main.ctlMainMenu1.btnFabJob.PerformClick()
        Dialogs.Answer("Open", sFile)
        CType(ScreenList(ShowScreenTypes.Fab1Job), ctlFab1JobSelect).btnMergeList.PerformClick()
        File.Delete(sFile)
        Dim Seen As New List(Of String)
        Dim tmr As Timer = Dialogs.Prompts(Seen)
        Try
            Dim Fab1 As ctlFab1JobSelect = CType(ScreenList(ShowScreenTypes.Fab1Job), ctlFab1JobSelect)
            Dim fg1 As C1.Win.C1FlexGrid.C1FlexGrid = CType(Fab1.Controls.Find("fg1", True)(0), C1.Win.C1FlexGrid.C1FlexGrid)
            fg1.Select(Enumerable.Range(1, fg1.Rows.Count - 1).Single(Function(r) CStr(fg1(r, "NAME")) = Name), 1)
            Fab1.btnSelectList.PerformClick()
            CType(ScreenList(ShowScreenTypes.Fab2CutList), ctlFab2Cutlist).btnFabList.PerformClick()
            Dim Fab3 As ctlFab3SelectPart = CType(ScreenList(ShowScreenTypes.Fab3SelectPart), ctlFab3SelectPart)
            Fab3.dgvParts.CurrentCell = Fab3.dgvParts.Rows(0).Cells("NAME")
            Fab3.btnSelect.PerformClick()
            CType(ScreenList(ShowScreenTypes.Fab4LoadTools), ctlFab4LoadToolsNew).btnNext.PerformClick()
            CType(ScreenList(ShowScreenTypes.Fab5PullList), ctlFab5PullList).btnNext.PerformClick()
            Dim StopSampling As Action = Sampling(Sample)
            ' The stick is in at the in eye and the saw motor is switched on; the stick reaches the
            ' saw and out eyes once the pusher feeds it.
            SetInput(EYE_IN, True)
            SetInput(MOTOR_ON, True)
            w = New MotionTests.Watcher
            w.OnFirstMotion = Sub()
                                  SetInput(EYE_SAW_IN, True)
                                  SetInput(EYE_OUT, True)
                              End Sub
            Try
                CType(ScreenList(ShowScreenTypes.Fab6FabJob), ctlFab6FabJob).btnStart.PerformClick()
            Finally
                w.Finish()
                StopSampling()
            End Try
        Finally
            tmr.Dispose()
            For Each i As Integer In {EYE_IN, EYE_OUT, EYE_SAW_IN, MOTOR_ON}
                SetInput(i, Nothing)
            Next
        End Try
        ShowScreen(ShowScreenTypes.MainMenu)
        Return Seen
    End Function

    ''' <summary>Sets Multi Threading in SYSTEM SETTINGS and homes every axis.</summary>
    Private Shared Sub SetUp(ByVal MultiThreading As Boolean)
        ShowScreen(ShowScreenTypes.SystemSettings)
        CType(ScreenList(ShowScreenTypes.SystemSettings), ctlSystemSettings).tsMultithreading.Checked = MultiThreading
        CType(ScreenList(ShowScreenTypes.SystemSettings), ctlSystemSettings).btnUpdate.PerformClick()
        ShowScreen(ShowScreenTypes.HomeAxis)
        CType(ScreenList(ShowScreenTypes.HomeAxis), ctlHomeMultiThreading).btnHomeAll.PerformClick()
    End Sub

    ''' <summary>Calls Sample every 10 ms on a thread of its own until the returned action is called.</summary>
    Private Shared Function Sampling(ByVal Sample As Action) As Action
        Dim bStop As Boolean
        Dim thd As New Threading.Thread(
            Sub()
                Do Until bStop
                    Sample()
                    Threading.Thread.Sleep(10)
                Loop
            End Sub) With {.IsBackground = True}
        thd.Start()
        Return Sub()
                   bStop = True
                   thd.Join()
               End Sub
    End Function

    ''' <summary>The spindle axis Spindle of head Head (1 top, 2 front) stands 0.5 past the part's
    ''' surface (0 on that face), which lies under its tool index less the head's tool length and
    ''' chuck, as the drill calibration finds it.</summary>
    Private Shared Function SpindleAtDepth(ByVal Spindle As Integer, ByVal Head As Integer) As Boolean
        Return Math.Abs(YasReadPosition(Spindle) - (ToolIndex(Spindle) - tool(Head).DrillLen - chuck(Head).Dim2 + 0.5F)) < 0.001
    End Function

    ''' <summary>
    ''' The top head comes across to the hole (X 0.75, depth 0.5, a 0.250 drill; Y 48 from the
    ''' part's lead end, which the drills reach after the trim) and drills it 0.5 past the part's
    ''' surface; the DRILL row lands in FabLog done, with its times; the part is cut and the job
    ''' ends with JOB COMPLETED. With Multi Threading on (SYSTEM SETTINGS) the face runs on its own
    ''' thread, with it off the single-thread engine runs it, which feeds the stick from the trim,
    ''' where it sets the pusher's home, to the hole's Pusher Position, and fires the saw at each
    ''' cut.
    ''' </summary>
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub Start_drills_the_hole_logs_it_done_and_completes_the_job(ByVal MultiThreading As Boolean)
        If Not MachineFixture.InModel(GetType(FabJobDrillTests)) Then Return
        Dim sName As String = If(MultiThreading, "DRILLMT", "DRILLST")
        SetUp(MultiThreading)
        ' The top head's X and the pusher whenever the spindle stands at the hole's depth.
        Dim AtDepth As New List(Of Single)
        Dim w As MotionTests.Watcher = Nothing
        Dim PusherAtDepth As New List(Of Single)
        Dim SawOuts As New List(Of Single)
        Dim bSawOut As Boolean
        Dim Seen As List(Of String) = RunJob(sName, "0.75ú48ú0úTOPúDRILL-0.250ú0.25ú0.5ú0.5ú2.5ú1.5ú0ú0úDRúúDRILL",
            Sub()
                If SpindleAtDepth(mTZ, 1) Then AtDepth.Add(YasReadPosition(mTX)) : PusherAtDepth.Add(YasReadPosition(mPusher))
                If Output_Array(SAW_OUT) And Not bSawOut Then SawOuts.Add(YasReadPosition(mPusher))
                bSawOut = Output_Array(SAW_OUT)
            End Sub, w)

        Assert.Equal({"JOB COMPLETED."}, Seen)
        Assert.NotEmpty(AtDepth)
        Assert.All(AtDepth, Sub(X) Assert.InRange(X, ToolIndex(mTX) + 0.75 - Tol(mTX), ToolIndex(mTX) + 0.75 + Tol(mTX)))
        Dim dt As DataTable = GetParamDataView("SELECT IsComplete, StartTime, EndTime FROM FabLog WHERE JobName = @p0 AND Type = 'DRILL'", sName).Table
        Assert.Equal(1, dt.Rows.Count)
        Assert.True(CBool(dt.Rows(0)("IsComplete")))
        Assert.True(DateTime.Parse(CStr(dt.Rows(0)("StartTime"))) <= DateTime.Parse(CStr(dt.Rows(0)("EndTime"))))
        ' The pusher stands at the hole's Pusher Position as it drills, and the saw fires at the trim
        ' and at the cut's (with Multi Threading off through SAW_OUT). The default engine's pusher
        ' reads the positions as they are. The single-thread engine sets the pusher's home after
        ' the trim (row 0), where the pusher then reads MinDim, and feeds it from there the
        ' positions' distance from the trim.
        Dim Pos As DataTable = GetParamDataView("SELECT [Pusher Position] FROM FabLog WHERE JobName = @p0 AND Type IN ('TRIM', 'DRILL', 'CUT') ORDER BY [Pusher Position] DESC", sName).Table
        Dim At As Func(Of Integer, Single) = Function(Row) If(MultiThreading, CSng(Pos.Rows(Row)(0)), MinDim(mPusher) + CSng(Pos.Rows(0)(0)) - CSng(Pos.Rows(Row)(0)))
        Assert.All(PusherAtDepth, Sub(P) Assert.InRange(P, At(1) - Tol(mPusher), At(1) + Tol(mPusher)))
        Dim Cuts As List(Of Single) = If(MultiThreading, w.SawCuts, SawOuts)
        Assert.Equal(2, Cuts.Count)
        Assert.InRange(Cuts(1), At(2) - Tol(mPusher), At(2) + Tol(mPusher))
    End Sub

    ''' <summary>
    ''' With the default engine, the same part is run in two jobs of one session, so the second (if
    ''' not the first) has GroupFabs place each routed row CenterOffset before its centre: a TOP
    ''' DRILL at X 2 and a TOP CIRCLE (import field CL, centre X 0.75, diameter 0.75) at Y 48, and a
    ''' FRONT SLOT (OR, Width 1 along, Height the 0.250 drill) at Z 0.75, Y 40, all 0.5 deep. The
    ''' pusher's position plus the head's along position past its tool index is the same for one
    ''' point of the part, so, taken at depth, the drill's gives the circle's centre, and the slot's
    ''' lies 8 from it. The circle's centre is plunged and its tool-centre circle (radius 0.25)
    ''' routed round it, the slot is routed to both its ends (0.375 either side), no along
    ''' position at depth leaves its axis' travel, the rows land in FabLog done and the job ends
    ''' with JOB COMPLETED.
    ''' </summary>
    <Fact>
    Public Sub Start_routs_a_circle_and_a_slot_round_their_centres_in_every_job()
        If Not MachineFixture.InModel(GetType(FabJobDrillTests)) Then Return
        SetUp(True)
        Dim X As Single = ToolIndex(mTX) + 0.75F
        For Each sName As String In {"ROUTED1", "ROUTED2"}
            ' At depth: the top head's X and its along position past its tool index, and the front
            ' head's, each with the pusher's position added; and the along positions as they are.
            Dim Top As New List(Of Drawing.PointF)
            Dim Front As New List(Of Single)
            Dim Along As New List(Of Single)
            Dim Seen As List(Of String) = RunJob(sName, "2ú48ú0úTOPúDRILL-0.250ú0.25ú0.5ú0.5ú2.5ú1.5ú0ú0úDRúúDRILLÿ" &
                "0.75ú48ú0úTOPúDRILL-0.250ú0.25ú0.5ú0.5ú2.5ú1.5ú0ú0úCLú0ü0ü0ü0ü0.75üúCIRCLEÿ" &
                "0ú40ú0.75úFRONTúDRILL-0.250ú0.25ú0.5ú0.5ú2.5ú1.5ú0ú0úORú0ü0ü1ü0.25ü0üúSLOT",
                Sub()
                    Dim A As Single
                    If SpindleAtDepth(mTZ, 1) Then
                        A = YasReadPosition(mTY)
                        Top.Add(New Drawing.PointF(YasReadPosition(mTX), YasReadPosition(mPusher) + A - ToolIndex(mTY)))
                        Along.Add(A)
                    ElseIf SpindleAtDepth(mFX, 2) Then
                        A = YasReadPosition(mFY)
                        Front.Add(YasReadPosition(mPusher) + A - ToolIndex(mFY))
                        Along.Add(A)
                    End If
                End Sub, Nothing)

            Assert.Equal({"JOB COMPLETED."}, Seen)
            Dim K As Single = Top.First(Function(T) Math.Abs(T.X - (ToolIndex(mTX) + 2)) < Tol(mTX)).Y
            Dim Circle As List(Of Drawing.PointF) = Top.Where(Function(T) T.X < X + 0.5F).ToList
            Assert.Contains(Circle, Function(T) Math.Abs(T.X - X) < Tol(mTX) And Math.Abs(T.Y - K) < Tol(mTY))
            For Each d As Single In {-0.25F, 0.25F}
                Assert.Contains(Circle, Function(T) Math.Abs(T.X - (X + d)) < 0.05)
                Assert.Contains(Circle, Function(T) Math.Abs(T.Y - (K + d)) < 0.05)
            Next
            Assert.All(Circle, Sub(T) Assert.InRange(T.Y, K - 0.25F - Tol(mTY), K + 0.25F + Tol(mTY)))
            For Each d As Single In {-0.375F, 0.375F}
                Assert.Contains(Front, Function(F) Math.Abs(F - (K + 8 + d)) < Tol(mFY))
            Next
            Assert.All(Front, Sub(F) Assert.InRange(F, K + 8 - 0.375F - Tol(mFY), K + 8 + 0.375F + Tol(mFY)))
            Assert.All(Along, Sub(A) Assert.InRange(A, MinDim(mTY), MaxDim(mTY)))
            Dim dt As DataTable = GetParamDataView("SELECT IsComplete FROM FabLog WHERE JobName = @p0 AND Type IN ('DRILL', 'CIRCLE', 'SLOT')", sName).Table
            Assert.Equal(3, dt.Rows.Count)
            Assert.All(dt.Rows.Cast(Of DataRow), Sub(r) Assert.True(CBool(r("IsComplete"))))
        Next
    End Sub

    ''' <summary>
    ''' A rectangle routed round its centre on the BOTTOM face through the path queue, with the
    ''' bottom's clockwise flag equal to the feed direction, goes out to its long side and along it
    ''' toward -Height/2 first, as its stepped moves do, round the other sides and back past its
    ''' start to -Height/4 (Width 1 across on Y, Height 2 along X).
    ''' </summary>
    <Fact>
    Public Sub Bottom_rectangle_on_the_path_queue_is_cut_round_all_its_sides()
        If Not MachineFixture.InModel(GetType(FabJobDrillTests)) Then Return
        SetUp(True)
        SMMove(5, mBX, False, False, 0, False)
        SMMove(3, mBY, False, False, 0, False)
        Dim KeptClockwise As Boolean = ClockwiseBottom
        ClockwiseBottom = FEED_LEFT_TO_RIGHT
        Dim Trace As New List(Of Drawing.PointF)
        Dim StopSampling As Action = Sampling(Sub() Trace.Add(New Drawing.PointF(YasReadPosition(mBX) - 5, YasReadPosition(mBY) - 3)))
        Dim Seen As New List(Of String)
        Dim tmr As Timer = Dialogs.Prompts(Seen)
        Try
            RoutRectangleCenter("BOTTOM", 1, 2, 0.5, 10000, True)
        Finally
            tmr.Dispose()
            StopSampling()
            ClockwiseBottom = KeptClockwise
        End Try

        Assert.Empty(Seen)
        Assert.True(Trace.First(Function(T) Math.Abs(T.X) > 0.9).X < 0)
        Assert.Contains(Trace, Function(T) Math.Abs(T.X - 1) < 0.01)
        Assert.Equal(-0.5F, YasReadPosition(mBX) - 5, 2)
        Assert.Equal(0.5F, YasReadPosition(mBY) - 3, 2)
    End Sub

    ''' <summary>
    ''' A halt raised while a dual drill move's two heads travel (here before it starts) ends the
    ''' move: the first head is not sent on to its target again and again until it gets there.
    ''' </summary>
    <Fact>
    Public Sub A_halt_ends_a_dual_drill_move()
        If Not MachineFixture.InModel(GetType(FabJobDrillTests)) Then Return
        SetUp(True)
        SystemHalt = True
        Try
            DrillMoveDual(8, mTX, 1, 8, mBX, 1)
            Assert.InRange(YasReadPosition(mTX), MinDim(mTX), 7)
        Finally
            SystemHalt = False
            SMHalt(mTX, False)
            SMHalt(mBX, False)
        End Try
    End Sub

    ''' <summary>
    ''' A top pocket routed along its width steps the router down its height in whole passes of
    ''' the drill less 0.02 and then the part pass left over, so it goes down the pocket's height and
    ''' no further (here 4.6 passes).
    ''' </summary>
    <Fact>
    Public Sub Pocket_is_routed_down_its_height_and_no_further()
        If Not MachineFixture.InModel(GetType(FabJobDrillTests)) Then Return
        SetUp(True)
        SMMove(5, mTX, False, False, 0, False)
        SMMove(3, mTY, False, False, 0, False)
        Dim Height As Single = (tool(1).DrillDia - 0.02F) * 4.6F
        Dim Lowest As Single = 5
        Dim StopSampling As Action = Sampling(Sub() Lowest = Math.Min(Lowest, YasReadPosition(mTX)))
        Try
            RoutRectanglePocket("TOP", 1, Height, "WIDTH")
        Finally
            StopSampling()
        End Try

        Assert.Equal(5 - Height, Lowest, 2)
    End Sub
End Class
