Imports System.Windows.Forms
Imports EvviVik
Imports EvviVik.modScreens
Imports EvviVik.modTPSGlobals
Imports EvviVik.YASKAWA

''' <summary>
''' MACHINE TEST (frmTesting, a modal form opened from MACHINE SETUP) on the fixture's machine,
''' model 4, which has no drills.
''' </summary>
<Collection("Machine")>
Public Class MachineTestTests
    Private ReadOnly Machine As MachineFixture

    Public Sub New(ByVal Machine As MachineFixture)
        Me.Machine = Machine
    End Sub

    ''' <summary>
    ''' TEST PUSHER with a quantity of 2 runs the pusher twice between its two ends (0.125 inside
    ''' its range) and parks it at the backup distance, with no error: the drill speed boxes, left
    ''' at their designer values on a machine without drills, are not applied.
    ''' </summary>
    <Fact>
    Public Sub Test_pusher_runs_its_cycles_on_a_model_without_drills()
        Assert.False(bHasDrills)
        Dim Seen As New List(Of String)
        Dim w As MotionTests.Watcher = Nothing
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick,
            Sub()
                Dim frm As frmTesting = Application.OpenForms.OfType(Of frmTesting).FirstOrDefault(Function(f) f.Visible)
                If frm Is Nothing Then Exit Sub
                tmr.Stop()
                frm.txtPusherQty.Text = "2"
                w = New MotionTests.Watcher
                frm.btnTestPusher.PerformClick()
                w.Finish()
                frm.Close()
            End Sub
        Dim tmrPrompts As Timer = Dialogs.Prompts(Seen)
        ShowScreen(ShowScreenTypes.MachineSetupMenu)
        If Not ScreenList(ShowScreenTypes.MachineSetupMenu).FindForm.Visible Then ScreenList(ShowScreenTypes.MachineSetupMenu).FindForm.Show()
        tmr.Start()
        Try
            CType(ScreenList(ShowScreenTypes.MachineSetupMenu), ctlMachineSetupMenu).btnMachineTest.PerformClick()
        Finally
            tmr.Dispose()
            tmrPrompts.Dispose()
            ShowScreen(ShowScreenTypes.MainMenu)
        End Try

        Assert.Empty(Seen)
        ' Arrivals at each end of the pusher's range.
        For Each sEnd As Single In {MinDim(mPusher) + 0.125F, MaxDim(mPusher) - 0.125F}
            Dim Visits As Integer = 0
            Dim bAt As Boolean = False
            For Each p As Single In w.Positions
                If Math.Abs(p - sEnd) < 0.01 And Not bAt Then Visits += 1
                bAt = Math.Abs(p - sEnd) < 0.01
            Next
            Assert.Equal(2, Visits)
        Next
        Assert.Equal(Backup, YasReadPosition(mPusher), 2)
    End Sub

    ''' <summary>
    ''' A halt met at TEST PUSHER's first stop and halt poll ends the test with the form usable
    ''' again: enabled, the cursor back to normal and the button reading TEST PUSHER.
    ''' </summary>
    <Fact>
    Public Sub A_halt_ends_the_pusher_test_with_the_form_usable()
        Dim frm As New frmTesting
        frm.Show()
        Try
            frm.txtPusherQty.Text = "1"
            SystemHalt = True
            frm.btnTestPusher.PerformClick()

            Assert.False(SystemHalt)
            Assert.True(frm.Enabled)
            Assert.Equal(Cursors.Default, MachineFixture.MainWindow().Cursor)
            Assert.Equal("TEST PUSHER", frm.btnTestPusher.Text)
        Finally
            SystemHalt = False
            frm.Close()
        End Try
    End Sub
End Class
