Imports System.Data.SqlClient
Imports System.Threading
Imports System.Windows.Forms
Imports EvviVik
Imports EvviVik.modScreens
Imports EvviVik.YASKAWA

''' <summary>
''' Homing, manual cutting and the motion log on the machine the fixture started (model 4: the
''' pusher on the controller at 127.0.0.1, whose IO block carries the saw's outputs and switches).
''' The eyes and the saw motor switch are set through the stand-in as the material and the operator
''' would set them; the saw's down and up switches follow its SAW_EXTEND output by the fixture's
''' --io rules. Each test ends on the main menu with the inputs handed back.
''' </summary>
<Collection("Machine")>
Public Class MotionTests
    Private Const Controller As String = "127.0.0.1"
    Private ReadOnly Machine As MachineFixture

    Public Sub New(ByVal Machine As MachineFixture)
        Me.Machine = Machine
    End Sub

    ''' <summary>A screen shown as its menu button shows it, on the main window.</summary>
    Private Shared Function ShowOn(ByVal Type As ShowScreenTypes) As BaseUC
        ShowScreen(Type)
        If Not ScreenList(Type).FindForm.Visible Then ScreenList(Type).FindForm.Show()
        Return ScreenList(Type)
    End Function

    ''' <summary>
    ''' Watches the machine from another thread every 20 ms while a job runs on the test's thread:
    ''' the pusher position, and the pusher positions at which the saw left its down switch.
    ''' </summary>
    Friend Class Watcher
        Public ReadOnly Positions As New List(Of Single)
        Public ReadOnly SawCuts As New List(Of Single)
        ''' <summary>Runs once, on the first sample that finds the pusher moving.</summary>
        Public OnFirstMotion As Action
        Private bStop As Boolean
        Private ReadOnly thd As Thread

        Public Sub New()
            thd = New Thread(AddressOf Run) With {.IsBackground = True}
            thd.Start()
        End Sub

        Private Sub Run()
            Dim bDown As Boolean = True
            Do Until bStop
                Dim Pos As Single = YasReadPosition(mPusher)
                SyncLock Positions
                    Positions.Add(Pos)
                End SyncLock
                If OnFirstMotion IsNot Nothing AndAlso Math.Abs(YasReadVelocity(mPusher)) > 0.035 Then
                    OnFirstMotion()
                    OnFirstMotion = Nothing
                End If
                Dim bIsDown As Boolean = Yas_ReadInput(SAW_DOWN)
                If bDown And Not bIsDown Then SawCuts.Add(Pos)
                bDown = bIsDown
                Thread.Sleep(20)
            Loop
        End Sub

        Public Sub Finish()
            bStop = True
            thd.Join()
        End Sub
    End Class

    ''' <summary>
    ''' Answers every modal prompt as an operator would and notes its text: the program's message
    ''' box (frmOPTMSG) with its negative button (NO, EXIT), any other box by closing it; with bStop
    ''' the operator then also presses the machine's stop button. Stop it with Dispose.
    ''' </summary>
    Friend Shared Function AnswerPrompts(ByVal Seen As List(Of String), Optional ByVal bStop As Boolean = False) As Windows.Forms.Timer
        Dim tmr As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler tmr.Tick,
            Sub()
                Dim dlg As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso f.Modal AndAlso Not TypeOf f Is frmKeypad)
                If dlg Is Nothing Then Exit Sub
                If TypeOf dlg Is frmOPTMSG Then
                    Seen.Add(CType(dlg, frmOPTMSG).lblMessageLabel.Text)
                    CType(dlg, frmOPTMSG).btnNegative.PerformClick()
                Else
                    Seen.Add(dlg.GetType.Name & " " & dlg.Text)
                    dlg.Close()
                End If
                If bStop Then Stop_Button(0) = True
            End Sub
        tmr.Start()
        Return tmr
    End Function

    ''' <summary>Types Digits on the keypad when it opens and presses ENTER.</summary>
    Private Shared Sub KeyIn(ByVal Digits As String)
        Dim tmr As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler tmr.Tick,
            Sub()
                Dim dlg As frmKeypad = Application.OpenForms.OfType(Of frmKeypad).FirstOrDefault(Function(f) f.Visible)
                If dlg Is Nothing Then Exit Sub
                tmr.Stop()
                tmr.Dispose()
                Dim pad As ctlKeypad2 = dlg.ctlKeypad21
                pad.btnClear.PerformClick()
                For Each c As Char In Digits
                    CType(If(c = "."c, pad.btnDot, pad.Controls.Find("btn" & c, True)(0)), Button).PerformClick()
                Next
                pad.btnEnter.PerformClick()
            End Sub
        tmr.Start()
    End Sub

    ''' <summary>
    ''' HOME ALL on the Home Axis screen: the pusher, sent out first, goes to its origin (MinDim)
    ''' with home complete set, parks at the backup distance, and the screen lists it as homed.
    ''' </summary>
    <Fact>
    Public Sub Home_all_homes_the_pusher_and_parks_it()
        SMMove(50, mPusher, False, False, 0, False)
        Assert.Equal(50.0F, YasReadPosition(mPusher), 2)
        aHomeStatus(mPusher) = Nothing
        Dim scr As ctlHomeAxisLR = CType(ShowOn(ShowScreenTypes.HomeAxis), ctlHomeAxisLR)

        Dim w As New Watcher
        scr.btnHomeAll.PerformClick()
        w.Finish()

        Assert.Equal(MinDim(mPusher), w.Positions.Min(), 2)
        Assert.True(home_complete(mPusher))
        Assert.Equal(Backup, YasReadPosition(mPusher), 2)
        Assert.Contains("PUSHER - HOMED", scr.lstAxes.Items.Cast(Of String))
        ShowScreen(ShowScreenTypes.MainMenu)
    End Sub

    ''' <summary>
    ''' A move's target is corrected by the zone it lies in: 15.8, in zone 1 (under 16), gets
    ''' Zone1Adjust alone even where that takes it past 16.
    ''' </summary>
    <Fact>
    Public Sub Move_takes_only_the_adjustment_of_its_targets_zone()
        Dim Kept() As Single = {Zone1Adjust, Zone2Adjust}
        Zone1Adjust = 0.5F
        Zone2Adjust = 1.0F
        Try
            SMMove(15.8F, mPusher, False, False, 0, False)
            Assert.Equal(16.3F, YasReadPosition(mPusher), 2)
        Finally
            Zone1Adjust = Kept(0)
            Zone2Adjust = Kept(1)
        End Try
    End Sub

    ''' <summary>
    ''' MANUAL CUTTING of a length typed on the keypad, from a 100 stick (the screen's own part depth
    ''' of 10 takes the optimiser's wide-part rule): the material loads to the out eye and the pusher
    ''' is set home there, the saw trims the lead end and then cuts once more, the length plus one
    ''' kerf further on; each time the saw leaves its down switch, reaches its height and comes back
    ''' down with SAW_EXTEND off; the run ends with CUTS COMPLETE.
    ''' </summary>
    <Fact>
    Public Sub Manual_cut_moves_the_pusher_by_the_typed_length_and_runs_the_saw()
        Dim scr As ctlManualCutting = CType(ShowOn(ShowScreenTypes.Manual), ctlManualCutting)
        KeyIn("25.5")
        scr.btnCutLen.PerformClick()
        Assert.Equal("25.5", scr.txtCutLength.Text)
        scr.txtStkLen.Text = "100"
        scr.txtRepeat.Text = "1"

        ' The stick is in at the in eye and the saw eye; the saw motor is switched on.
        Machine.SetInput(Controller, EYE_IN, True)
        Machine.SetInput(Controller, EYE_SAW_IN, True)
        Machine.SetInput(Controller, MOTOR_ON, True)
        Stop_Button(0) = False
        Dim Prompts As New List(Of String)
        Dim tmr As Windows.Forms.Timer = AnswerPrompts(Prompts, True)
        Dim w As New Watcher
        ' The pusher's first motion feeds the stick to the out eye.
        w.OnFirstMotion = Sub() Machine.SetInput(Controller, EYE_OUT, True)
        Try
            scr.btnStart.PerformClick()
        Finally
            w.Finish()
            tmr.Dispose()
            For Each i As Integer In {EYE_IN, EYE_OUT, EYE_SAW_IN, MOTOR_ON}
                Machine.SetInput(Controller, i, Nothing)
            Next
        End Try

        Assert.Empty(Prompts)
        Assert.Equal("CUTS COMPLETE -- EMPTY MACHINE", scr.lblStatusBar.Text)
        Assert.Equal(2, w.SawCuts.Count)
        Assert.Equal(CSng(25.5 + Saw_Kerf), w.SawCuts(0) - w.SawCuts(1), 2)
        Read_Inputs()
        Assert.True(Input_Array(SAW_DOWN))
        Assert.False(Output_Array(SAW_EXTEND))
        ShowScreen(ShowScreenTypes.MainMenu)
    End Sub

    ''' <summary>
    ''' With the saw motor switched off the saw does not extend: RunUpcutSaw asks TURN ON SAW MOTOR!
    ''' and EXIT ends the cycle with SAW_EXTEND never set.
    ''' </summary>
    <Fact>
    Public Sub Saw_does_not_run_with_its_motor_off()
        Stop_Button(0) = False
        Dim Prompts As New List(Of String)
        Dim tmr As Windows.Forms.Timer = AnswerPrompts(Prompts)
        Dim w As New Watcher
        Dim bRan As Boolean
        Try
            bRan = RunUpcutSaw(1)
        Finally
            w.Finish()
            tmr.Dispose()
        End Try

        Assert.False(bRan)
        Assert.Equal({"TURN ON SAW MOTOR!"}, Prompts)
        Assert.Empty(w.SawCuts)
        Assert.False(Output_Array(SAW_EXTEND))
    End Sub

    ''' <summary>
    ''' With the System Settings screen's Motion Log switched on, a pusher move adds a MotionLog row
    ''' when the program goes to the main menu.
    ''' </summary>
    <Fact>
    Public Sub Motion_log_saves_the_moves_on_the_way_to_the_main_menu()
        Dim scr As ctlSystemSettings = CType(ShowOn(ShowScreenTypes.SystemSettings), ctlSystemSettings)
        scr.tsMotionLog.Checked = True
        scr.btnUpdate.PerformClick()
        Try
            ShowOn(ShowScreenTypes.Manual)
            SMMove(42.5, mPusher, False, False, 0, False)
            ShowScreen(ShowScreenTypes.MainMenu)
        Finally
            scr = CType(ShowOn(ShowScreenTypes.SystemSettings), ctlSystemSettings)
            scr.tsMotionLog.Checked = False
            scr.btnUpdate.PerformClick()
        End Try

        Dim cmd As New SqlCommand("SELECT MotorName, AxisName, ScreenName FROM MotionLog WHERE Position = @p0", modAlnoviaUtils.DataDB)
        cmd.Parameters.AddWithValue("@p0", 42.5)
        Dim dt As New DataTable
        Using da As New SqlDataAdapter(cmd)
            da.Fill(dt)
        End Using
        Assert.Equal({"PUSHER 0 Manual"}, dt.Rows.Cast(Of DataRow).Select(Function(r) r("MotorName") & " " & r("AxisName") & " " & r("ScreenName")))
    End Sub

    ''' <summary>
    ''' EjectMaterial asks to insert material first; CANCEL on that prompt ends it as a stop, and the
    ''' pusher does not jog, even with the out eye blocked. A jog would carry the stick out of the
    ''' eye, which then clears.
    ''' </summary>
    <Fact>
    Public Sub Cancelling_the_insert_material_prompt_leaves_the_pusher_still()
        SMMove(100, mPusher, False, False, 0, False)
        Machine.SetInput(Controller, EYE_OUT, True)
        Dim tmr As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler tmr.Tick,
            Sub()
                Dim Prompt As frmOPTMSG = Application.OpenForms.OfType(Of frmOPTMSG).FirstOrDefault(Function(f) f.Visible)
                If Prompt IsNot Nothing Then Prompt.btnNegative.PerformClick()
                If Math.Abs(YasReadPosition(mPusher) - 100) > 1 Then Machine.SetInput(Controller, EYE_OUT, False)
            End Sub
        tmr.Start()
        Try
            Assert.False(EjectMaterial(False))
        Finally
            tmr.Dispose()
            Machine.SetInput(Controller, EYE_OUT, Nothing)
            Stop_Button(0) = False
        End Try
        Assert.Equal(100.0F, YasReadPosition(mPusher), 2)
    End Sub
End Class
