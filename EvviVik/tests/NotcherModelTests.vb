Imports System.Windows.Forms
Imports EvviVik
Imports EvviVik.modScreens
Imports EvviVik.modTPSGlobals
Imports EvviVik.YASKAWA

''' <summary>
''' The notcher models, each run in a child test process on the fixture's stand-ins
''' (MachineFixture.RunAsModel): model 20 (RV.vNotcher), which the code runs as a machine with drills,
''' and model 6 (RV.v900_2_5), whose eyes and outputs are on the Moxa.
''' </summary>
<Collection("Machine")>
Public Class NotcherModelTests
    Private ReadOnly Machine As MachineFixture

    Public Sub New(ByVal Machine As MachineFixture)
        Me.Machine = Machine
    End Sub

    <Fact>
    Public Sub Notcher_model_homes_all_and_opens_and_leaves_manual_cutting()
        Try
            Machine.RunAsModel(RV.vNotcher, GetType(NotcherModel20Tests))
        Finally
            ShowScreen(ShowScreenTypes.MainMenu)
        End Try
    End Sub

    <Fact>
    Public Sub Moxa_notcher_manual_START_loads_cuts_and_ejects_a_piece()
        Try
            Machine.RunAsModel(RV.v900_2_5, GetType(NotcherModel6Tests))
        Finally
            ShowScreen(ShowScreenTypes.MainMenu)
        End Try
    End Sub
End Class

''' <summary>
''' Model 20 (Type=20), run by NotcherModelTests in a child test process; in any other process it
''' does nothing.
''' </summary>
Public Class NotcherModel20Tests
    Private Shared bHomed As Boolean

    ''' <summary>
    ''' True in the child process, once the program has started as model 20 and HOME ALL on the HOME
    ''' AXIS screen it opens on has homed the drill heads, the pusher and the saw stroke, with no
    ''' error shown from the start on.
    ''' </summary>
    Private Shared Function Started() As Boolean
        If bHomed Then Return True
        Dim Seen As New List(Of String)
        Dim tmr As Timer = Dialogs.Prompts(Seen)
        Try
            If Not MachineFixture.InModel(GetType(NotcherModel20Tests)) Then Return False
            bHomed = True
            Assert.Equal(RV.vNotcher, RhinoVersion)
            MachineFixture.MainWindow()
            Assert.Equal(ShowScreenTypes.HomeAxis, CurScreen)
            Dim Home As ctlHomeMultiThreading = CType(ScreenList(ShowScreenTypes.HomeAxis), ctlHomeMultiThreading)
            Home.btnHomeAll.PerformClick()
            Assert.Equal({"TOPZ", "TOPX", "TOPY", "BOTTOMZ", "BOTTOMX", "BOTTOMY", "FRONTX", "FRONTZ", "FRONTY", "PUSHER", "STROKE"}.Select(Function(s) s & " - HOMED"), Home.lstAxes.Items.Cast(Of String))
        Finally
            tmr.Dispose()
        End Try
        Assert.Empty(Seen)
        Return True
    End Function

    ''' <summary>
    ''' The start shows HOME AXIS, where HOME ALL homes the drill heads, the pusher and the saw
    ''' stroke; MANUAL CUTTING then opens from the main menu and BACK leaves it. No error is shown
    ''' from the start on.
    ''' </summary>
    <Fact>
    Public Sub Start_home_all_and_manual_cutting_show_no_error()
        Dim Seen As New List(Of String)
        Dim tmr As Timer = Dialogs.Prompts(Seen)
        Try
            If Not Started() Then Return
            Dim Main As frmMain = MachineFixture.MainWindow()

            ShowScreen(ShowScreenTypes.MainMenu)
            Main.ctlMainMenu1.btnManualCutting.PerformClick()
            Assert.Equal(ShowScreenTypes.Manual, CurScreen)
            CType(ScreenList(ShowScreenTypes.Manual), ctlManualCutting).ctlBackButton1.btnBack.PerformClick()
            Assert.Equal(ShowScreenTypes.MainMenu, CurScreen)
        Finally
            tmr.Dispose()
        End Try
        Assert.Empty(Seen)
    End Sub

    ''' <summary>
    ''' MANUAL CUTTING of 2 × 20 from a 120 stick, the saw motor switched on: the stick loads to the
    ''' out eye, and the saw trims the lead end and cuts each part, 20 plus one kerf apart (the
    ''' saw's down switch follows SAW_EXTEND); nothing is asked (a prompt is refused and the machine
    ''' stopped, as MotionTests does).
    ''' </summary>
    <Fact>
    Public Sub Manual_cut_trims_and_cuts_both_parts()
        If Not Started() Then Return
        Dim Seen As New List(Of String)
        Dim tmr As Timer = MotionTests.AnswerPrompts(Seen, True)
        Try
            ShowScreen(ShowScreenTypes.MainMenu)
            MachineFixture.MainWindow().ctlMainMenu1.btnManualCutting.PerformClick()
            Dim scr As ctlManualCutting = CType(ScreenList(ShowScreenTypes.Manual), ctlManualCutting)
            Dialogs.KeyIn("20")
            scr.btnCutLen.PerformClick()
            scr.txtStkLen.Text = "120"
            scr.txtRepeat.Text = "2"
            For Each i As Integer In {EYE_IN, EYE_FAB_IN, EYE_SAW_IN, MOTOR_ON}
                MachineFixture.SetModelInput("127.0.0.1", i, True)
            Next
            ' The pusher's first motion feeds the stick to the out eye.
            Dim w As New MotionTests.Watcher With {.OnFirstMotion = Sub() MachineFixture.SetModelInput("127.0.0.1", EYE_OUT, True)}
            Try
                scr.btnStart.PerformClick()
            Finally
                w.Finish()
                For Each i As Integer In {EYE_IN, EYE_FAB_IN, EYE_OUT, EYE_SAW_IN, MOTOR_ON}
                    MachineFixture.SetModelInput("127.0.0.1", i, Nothing)
                Next
            End Try
            Assert.Empty(Seen)
            Assert.Equal("CUTS COMPLETE -- EMPTY MACHINE", scr.lblStatusBar.Text)
            Assert.Equal(3, w.SawCuts.Count)
            Assert.All({w.SawCuts(0) - w.SawCuts(1), w.SawCuts(1) - w.SawCuts(2)}, Sub(d) Assert.Equal(20 + Saw_Kerf, d, 2))
        Finally
            tmr.Dispose()
        End Try
    End Sub
End Class

''' <summary>
''' Model 6 (Type=6), run by NotcherModelTests in a child test process; in any other process it
''' does nothing. Its eyes and outputs are on the Moxa stand-in at 127.0.0.3.
''' </summary>
Public Class NotcherModel6Tests
    Private Const Moxa As String = "127.0.0.3"

    ''' <summary>
    ''' MANUAL CUTTING on this model is the manual notcher screen. With a stick at the in eye, START
    ''' feeds it to the out eye and sets home there, moves it one cut length past the saw and fires
    ''' the saw out on the Moxa, then jogs the rest out under the roller; nothing is asked and no
    ''' error is shown from the start on.
    ''' </summary>
    <Fact>
    Public Sub Manual_notcher_START_loads_cuts_and_ejects_a_piece()
        Dim Seen As New List(Of String)
        Dim tmr As Timer = Dialogs.Prompts(Seen)
        Dim Cuts As New List(Of Single)
        Dim bEjected As Boolean
        Try
            If Not MachineFixture.InModel(GetType(NotcherModel6Tests)) Then Return
            Assert.Equal(RV.v900_2_5, RhinoVersion)
            Assert.True(MoxaIO)
            ShowScreen(ShowScreenTypes.MainMenu)
            MachineFixture.MainWindow().ctlMainMenu1.btnManualCutting.PerformClick()
            Dim scr As ctlManualnotcher = CType(ScreenList(ShowScreenTypes.Manual), ctlManualnotcher)
            Dialogs.KeyIn("12")
            scr.btnLength.PerformClick()
            Dialogs.KeyIn("2")
            scr.btnQty.PerformClick()

            MachineFixture.SetModelInput(Moxa, EYE_IN, True)
            ' Watches the pusher and the Moxa's saw-out coil: the first motion feeds the stick to
            ' the out eye, and the first motion after the second cut is the eject, which clears it.
            Dim bStop As Boolean, bFed As Boolean, bOut As Boolean
            Dim thd As New Threading.Thread(
                Sub()
                    Do Until bStop
                        Dim bMoving As Boolean = Math.Abs(YasReadVelocity(mPusher)) > 0.035
                        modMoxa.MXReadOutputs()
                        If Output_Array(SAW_OUT) And Not bOut Then Cuts.Add(YasReadPosition(mPusher))
                        bOut = Output_Array(SAW_OUT)
                        If bMoving And Not bFed Then
                            MachineFixture.SetModelInput(Moxa, EYE_OUT, True)
                            bFed = True
                        ElseIf bMoving And Cuts.Count = 2 And Not bOut And Not bEjected Then
                            MachineFixture.SetModelInput(Moxa, EYE_OUT, False)
                            bEjected = True
                        End If
                        Threading.Thread.Sleep(20)
                    Loop
                End Sub) With {.IsBackground = True}
            thd.Start()
            Try
                scr.btnStart.PerformClick()
            Finally
                bStop = True
                thd.Join()
                For Each i As Integer In {EYE_IN, EYE_OUT}
                    MachineFixture.SetModelInput(Moxa, i, Nothing)
                Next
            End Try
            Assert.Equal("CUTTING COMPLETE", scr.lblStatusBar.Text)
        Finally
            tmr.Dispose()
        End Try
        Assert.Empty(Seen)
        Assert.Equal(2, Cuts.Count)
        Assert.Equal(Eye_to_SawOUT + 12.0F, Cuts(0), 2)
        Assert.Equal(12.0F + Saw_Kerf, Cuts(1) - Cuts(0), 2)
        Assert.True(bEjected)
    End Sub
End Class
