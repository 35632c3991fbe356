Imports System.IO
Imports System.Windows.Forms
Imports EvviVik
Imports EvviVik.modAlnoviaUtils
Imports EvviVik.modScreens
Imports EvviVik.modTPSGlobals
Imports EvviVik.YASKAWA

''' <summary>
''' The bevel saw's machine, model 18 (RV.v1350), run in a child test process on the fixture's
''' stand-ins (MachineFixture.RunAsModel): its axes are on the one controller at 127.0.0.1.
''' </summary>
<Collection("Machine")>
Public Class BevelModelTests
    Private ReadOnly Machine As MachineFixture

    Public Sub New(ByVal Machine As MachineFixture)
        Me.Machine = Machine
    End Sub

    <Fact>
    Public Sub Bevel_model_calibrates_its_bevel_and_cuts_bevels()
        Try
            Machine.RunAsModel(RV.v1350, GetType(BevelModel18Tests))
        Finally
            ShowScreen(ShowScreenTypes.MainMenu)
        End Try
    End Sub
End Class

''' <summary>
''' Model 18 (Type=18), run by BevelModelTests in a child test process; in any other process it
''' does nothing.
''' </summary>
Public Class BevelModel18Tests
    Private Shared Main As frmMain
    Private Shared bStarted As Boolean

    ''' <summary>
    ''' True in the child process, once the program has started as model 18, HOME ALL on the HOME
    ''' AXIS screen it opens on has homed every axis listed, and SET on CALIBRATE SAW (MACHINE SETUP,
    ''' CALIBRATION) has set the bevel's origin at 90, with no prompt on the way.
    ''' </summary>
    Private Shared Function Started() As Boolean
        If Not MachineFixture.InModel(GetType(BevelModel18Tests)) Then Return False
        Main = MachineFixture.MainWindow()
        If bStarted Then
            ShowScreen(ShowScreenTypes.MainMenu)
            Return True
        End If
        bStarted = True
        Assert.Equal(RV.v1350, RhinoVersion)
        Dim Seen As New List(Of String)
        Dim tmr As Timer = Dialogs.Prompts(Seen)
        Try
            Dim Home As ctlHomeAxisLR = CType(ScreenList(ShowScreenTypes.HomeAxis), ctlHomeAxisLR)
            Home.btnHomeAll.PerformClick()
            Assert.Equal({"PUSHER", "STROKE", "ANGLE", "BEVELSTROKE"}.Select(Function(s) s & " - HOMED"), Home.lstAxes.Items.Cast(Of String))

            ShowScreen(ShowScreenTypes.MainMenu)
            Main.ctlMainMenu1.btnMachineSetup.PerformClick()
            CType(ScreenList(ShowScreenTypes.MachineSetupMenu), ctlMachineSetupMenu).btnCalibration.PerformClick()
            CType(ScreenList(ShowScreenTypes.CalibrationMenu), ctlCalibrationMenu).btnCalibrateSaw.PerformClick()
            CType(ScreenList(ShowScreenTypes.CalibrateSaw), ctlCalibrateSaw).btnSet.PerformClick()
        Finally
            tmr.Dispose()
        End Try
        Assert.Empty(Seen)
        Assert.True(home_complete(mBevel))
        Assert.Equal(90.0F, YasReadPosition(mBevel), 2)
        ShowScreen(ShowScreenTypes.MainMenu)
        Return True
    End Function

    ''' <summary>
    ''' A cut list whose part has a BEVEL trail end (45) goes on from the cut list to the fab list.
    ''' </summary>
    <Fact>
    Public Sub Bevel_cut_list_goes_on_to_the_fab_list()
        If Not Started() Then Return
        Dim sFile As String = Path.Combine(Path.GetTempPath(), "BEVELJOB.DAT")
        File.WriteAllText(sFile, "B1,TEST-100,WHITE,1,50,IN,JOB^FS1^FR1^^^HEAD^S1^2^^^0^0^45^^2^BEVEL,4471,C1,1" & vbCrLf)
        Main.ctlMainMenu1.btnFabJob.PerformClick()
        Dim Fab1 As ctlFab1JobSelect = CType(ScreenList(ShowScreenTypes.Fab1Job), ctlFab1JobSelect)
        Dialogs.Answer("Open", sFile)
        Fab1.btnMergeList.PerformClick()
        Dim Seen As New List(Of String)
        Dim tmr As Timer = Dialogs.Prompts(Seen)
        Try
            Dim fg1 As C1.Win.C1FlexGrid.C1FlexGrid = CType(Fab1.Controls.Find("fg1", True)(0), C1.Win.C1FlexGrid.C1FlexGrid)
            fg1.Select(Enumerable.Range(1, fg1.Rows.Count - 1).Single(Function(r) CStr(fg1(r, "NAME")) = "BEVELJOB"), 1)
            Fab1.btnSelectList.PerformClick()
            Assert.Equal("BEVEL", CStr(GetParamDataView("SELECT TrailAngleType FROM CUTLIST WHERE OrderName = @p0", "BEVELJOB")(0)(0)))
            CType(ScreenList(ShowScreenTypes.Fab2CutList), ctlFab2Cutlist).btnFabList.PerformClick()
        Finally
            tmr.Dispose()
        End Try
        Assert.Empty(Seen)
        Assert.Equal(ShowScreenTypes.Fab3SelectPart, CurScreen)
        ShowScreen(ShowScreenTypes.MainMenu)
    End Sub

    ''' <summary>
    ''' BEVEL CUT (MACHINE SETUP) at 45 on a part 2 high and at 30 on one 1.5 high: while the bevel
    ''' stroke is at its deepest, the bevel stands at the angle, its drive turns at 3000 RPM (50 rev/s)
    ''' and the stroke is where the stroke table puts it (3.2 short of the tool index at 2 high; the
    ''' full tool index at 40 degrees or less); each cut ends with CUT COMPLETE.
    ''' </summary>
    <Fact>
    Public Sub Bevel_cut_turns_the_bevel_runs_its_drive_and_strokes_to_the_height_s_position()
        If Not Started() Then Return
        Main.ctlMainMenu1.btnMachineSetup.PerformClick()
        CType(ScreenList(ShowScreenTypes.MachineSetupMenu), ctlMachineSetupMenu).btnBevelCut.PerformClick()
        Dim scr As ctlBevelCut = CType(ScreenList(ShowScreenTypes.BevelCut), ctlBevelCut)
        For Each c As Single() In {New Single() {45, 2, ToolIndex(mBevelStroke) - 3.2F}, New Single() {30, 1.5, ToolIndex(mBevelStroke)}}
            scr.txtAngle.Text = c(0).ToString
            scr.txtHeight.Text = c(1).ToString
            ' The stroke's deepest point, with the bevel's angle and its drive's speed there.
            Dim Deepest As Single() = {0, 0, 0}
            Dim bDone As Boolean = False
            Dim thd As New Threading.Thread(
                Sub()
                    Do Until bDone
                        Dim Stroke As Single = YasReadPosition(mBevelStroke)
                        If Stroke > Deepest(2) Then Deepest = {YasReadPosition(mBevel), YasReadVelocity(mBevelDrive), Stroke}
                        Threading.Thread.Sleep(20)
                    Loop
                End Sub) With {.IsBackground = True}
            thd.Start()
            scr.btnCut.PerformClick()
            bDone = True
            thd.Join()
            Assert.Equal("CUT COMPLETE", scr.lblStatusBar.Text)
            Assert.Equal(c(0), Deepest(0), 2)
            Assert.Equal(50.0F, Deepest(1), 2)
            Assert.Equal(c(2), Deepest(2), 2)
        Next
        ShowScreen(ShowScreenTypes.MainMenu)
    End Sub

    ''' <summary>
    ''' STOP on BEVEL CUT while the bevel turns from 90 to 45 halts it where it is: it stands still
    ''' while the stop is handled. (The turn's own miss-and-retry then aims it again; any prompt on
    ''' the way is closed.)
    ''' </summary>
    <Fact>
    Public Sub Stop_while_the_bevel_turns_halts_it()
        If Not Started() Then Return
        Main.ctlMainMenu1.btnMachineSetup.PerformClick()
        CType(ScreenList(ShowScreenTypes.MachineSetupMenu), ctlMachineSetupMenu).btnBevelCut.PerformClick()
        Dim scr As ctlBevelCut = CType(ScreenList(ShowScreenTypes.BevelCut), ctlBevelCut)
        Stop_Button(0) = False
        SMBevelAngleMove(90)
        scr.txtAngle.Text = "45"
        Dim Drift As Single = -1
        Dim tmr As New Timer With {.Interval = 20}
        AddHandler tmr.Tick, Sub()
                                 If YasReadPosition(mBevel) < 80 Then
                                     tmr.Stop()
                                     scr.btnStop.PerformClick()
                                     Dim Halted As Single = YasReadPosition(mBevel)
                                     Threading.Thread.Sleep(300)
                                     Drift = Math.Abs(YasReadPosition(mBevel) - Halted)
                                 End If
                             End Sub
        Dim Closer As Timer = MotionTests.AnswerPrompts(New List(Of String))
        tmr.Start()
        Try
            scr.btnCut.PerformClick()
        Finally
            tmr.Dispose()
            Closer.Dispose()
            Stop_Button(0) = False
            FabCancel = False
            SystemHalt = False
            ShowScreen(ShowScreenTypes.MainMenu)
        End Try
        Assert.InRange(Drift, 0.0F, 0.01F)
    End Sub

    ''' <summary>
    ''' MANUAL CUTTING of 2 × 20 square from a 100 stick, with the stick at the in eye and the saw's
    ''' in eye: the load sees the stick and feeds it to the out eye without asking, and the miter
    ''' saw's stroke trims the lead end and cuts each part (a prompt is refused and the machine
    ''' stopped, as MotionTests does).
    ''' </summary>
    <Fact>
    Public Sub Manual_cut_loads_the_stick_at_the_in_eye_and_cuts_both_parts()
        If Not Started() Then Return
        Dim Seen As New List(Of String)
        Dim tmr As Timer = MotionTests.AnswerPrompts(Seen, True)
        Dim Strokes As New List(Of Single)
        Dim bDone As Boolean = False
        Dim thd As New Threading.Thread(
            Sub()
                Do Until bDone
                    Strokes.Add(YasReadPosition(mStroke))
                    Threading.Thread.Sleep(20)
                Loop
            End Sub) With {.IsBackground = True}
        Try
            Main.ctlMainMenu1.btnManualCutting.PerformClick()
            Dim scr As ctlManualCutting = CType(ScreenList(ShowScreenTypes.Manual), ctlManualCutting)
            Dialogs.KeyIn("20")
            scr.btnCutLen.PerformClick()
            scr.txtStkLen.Text = "100"
            scr.txtRepeat.Text = "2"
            For Each i As Integer In {EYE_IN, EYE_SAW_IN}
                MachineFixture.SetModelInput("127.0.0.1", i, True)
            Next
            thd.Start()
            ' The pusher's first motion feeds the stick to the out eye. A load that waits on for the
            ' in eye is stopped after two minutes.
            Dim w As New MotionTests.Watcher With {.OnFirstMotion = Sub() MachineFixture.SetModelInput("127.0.0.1", EYE_OUT, True)}
            Dim bTimedOut As Boolean = False
            Dim tmrStop As New Threading.Timer(Sub()
                                                   bTimedOut = True
                                                   Stop_Button(0) = True
                                               End Sub, Nothing, 120000, Threading.Timeout.Infinite)
            Try
                scr.btnStart.PerformClick()
            Finally
                tmrStop.Dispose()
                w.Finish()
                bDone = True
                thd.Join()
                For Each i As Integer In {EYE_IN, EYE_OUT, EYE_SAW_IN}
                    MachineFixture.SetModelInput("127.0.0.1", i, Nothing)
                Next
            End Try
            Assert.False(bTimedOut)
            Assert.Empty(Seen)
            Assert.Equal("CUTS COMPLETE -- EMPTY MACHINE", scr.lblStatusBar.Text)
            ' The stroke goes in once for the trim and once for each part.
            Dim Middle As Single = (Strokes.Min() + Strokes.Max()) / 2
            Assert.Equal(3, Enumerable.Range(1, Strokes.Count - 1).Count(Function(k) Strokes(k - 1) < Middle And Strokes(k) >= Middle))
        Finally
            tmr.Dispose()
            ShowScreen(ShowScreenTypes.MainMenu)
        End Try
    End Sub
End Class
